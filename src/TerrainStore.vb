' Loads and holds the map's artwork and names: terrain tiles, creature and plant marker images,
' location feature images, and name tables for creatures, plants, locations and terrains. The
' constructor fills everything from image files under the application folder and XML files in its
' config folder. Changing the size property reloads only the terrain and marker images, while
' location images are kept for both sizes and chosen when they are requested. Callers receive
' images through ByRef setter subs and names through get functions keyed by numeric id. Terrain
' ids 0 to 9 index both the image array and the name array, and also select a fixed colour or
' brush.
Imports System.Xml
Imports System.IO

Public Class TerrainStore

    'Declare variables
    Protected Terrains(9) As Image
    '          {Unknown, Water, Swamp, Desert, Barren, Hills, PlainHills, Jungle, DarkJungle, SnowHills}
    Protected TerrainNames() As String = {"Unknown", "Water", "Swamp", "Sand & Palms", "Sticks", "High Hills", "Low Hills", "Jungle", "High Jungle", "Crystal Hills"}
    ''' <summary>
    ''' Slot 0 holds the creature marker and slot 1 the plant marker; both are replaced whenever the
    ''' size changes.
    ''' </summary>
    Protected OtherImages(1) As Image
    ''' <summary>
    ''' Indexed directly by feature id from features.xml and sized in initLocations; a slot stays
    ''' Nothing when its medium image file is missing.
    ''' </summary>
    Protected Locations() As Image
    ''' <summary>
    ''' Same indexing as Locations; a slot is Nothing when no large image file exists for that
    ''' feature.
    ''' </summary>
    Protected LargeLocations() As Image
    Protected LocationNames() As String
    ''' <summary>
    ''' Keyed by the creature id boxed as a Short, so lookups must also use Short keys to match.
    ''' </summary>
    Protected CreatureNames As New Hashtable
    ''' <summary>
    ''' Indexed directly by plant id from plants.xml.
    ''' </summary>
    Protected PlantNames() As String

    ''' <summary>
    ''' True selects the medium image set and False the large one; the constructor starts it as
    ''' True.
    ''' </summary>
    Private _medium As Boolean

    Public Property size() As String 'medium or large
        Get

            If _medium Then Return "Medium"
            Return "Large"
        End Get
        Set(ByVal Value As String)
            ' Only "large", in any letter case, selects the large set; any other text, such as
            ' "Small", falls back to medium.
            If Value.ToLower = "large" Then _medium = False Else _medium = True

            'once an new value is set, default images for the new size must be updated
            initTerrains()
            initOtherImages()
        End Set
    End Property

    Public Sub New()

        ' Must be set before initAll, because initTerrains and initOtherImages read it to choose
        ' their folders.
        _medium = True

        'setup all of the different images
        initAll()
    End Sub

    ''' <summary>
    ''' Creature, plant and location data are loaded only here, so they are not reloaded when the
    ''' size changes.
    ''' </summary>
    Private Sub initAll()
        initTerrains()
        initCreatures()
        initPlants()
        initOtherImages()
        initLocations()
    End Sub

    ''' <summary>
    ''' A byte cannot be negative, so only the upper bound needs checking; for example, terrain 12
    ''' is above 9 and gets the unknown tile.
    ''' </summary>
    Public Sub SetTerrain(ByRef image As Image, ByVal terrain As Byte)
        If terrain > (Terrains.Length - 1) Then
            image = Terrains(0)
        Else
            image = Terrains(terrain)
        End If
    End Sub

    Private Sub initTerrains()

        Select Case _medium
            Case True ' Medium size
                'Set the terrain images
                Terrains(0) = Image.FromStream(New FileStream(Application.StartupPath + "\images\medium\unknown-u.bmp", FileMode.Open, FileAccess.Read), False)
                Terrains(1) = Image.FromStream(New FileStream(Application.StartupPath + "\images\medium\sea-a.bmp", FileMode.Open, FileAccess.Read), False)
                Terrains(2) = Image.FromStream(New FileStream(Application.StartupPath + "\images\medium\swamp-s.bmp", FileMode.Open, FileAccess.Read), False)
                Terrains(3) = Image.FromStream(New FileStream(Application.StartupPath + "\images\medium\sandandpalms-p.bmp", FileMode.Open, FileAccess.Read), False)
                Terrains(4) = Image.FromStream(New FileStream(Application.StartupPath + "\images\medium\sticks-x.bmp", FileMode.Open, FileAccess.Read), False)
                Terrains(5) = Image.FromStream(New FileStream(Application.StartupPath + "\images\medium\highhills-h.bmp", FileMode.Open, FileAccess.Read), False)
                Terrains(6) = Image.FromStream(New FileStream(Application.StartupPath + "\images\medium\lowhills-l.bmp", FileMode.Open, FileAccess.Read), False)
                Terrains(7) = Image.FromStream(New FileStream(Application.StartupPath + "\images\medium\jungle-j.bmp", FileMode.Open, FileAccess.Read), False)
                Terrains(8) = Image.FromStream(New FileStream(Application.StartupPath + "\images\medium\highjungle-n.bmp", FileMode.Open, FileAccess.Read), False)
                Terrains(9) = Image.FromStream(New FileStream(Application.StartupPath + "\images\medium\crystalhills-c.bmp", FileMode.Open, FileAccess.Read), False)
            Case Else ' Large size
                Terrains(0) = Image.FromStream(New FileStream(Application.StartupPath + "\images\medium\unknown-u.bmp", FileMode.Open, FileAccess.Read), False)
                Terrains(1) = Image.FromStream(New FileStream(Application.StartupPath + "\images\large\sea.png", FileMode.Open, FileAccess.Read), False)
                Terrains(2) = Image.FromStream(New FileStream(Application.StartupPath + "\images\large\swamp.png", FileMode.Open, FileAccess.Read), False)
                Terrains(3) = Image.FromStream(New FileStream(Application.StartupPath + "\images\large\sand-palms.png", FileMode.Open, FileAccess.Read), False)
                Terrains(4) = Image.FromStream(New FileStream(Application.StartupPath + "\images\large\sticks.png", FileMode.Open, FileAccess.Read), False)
                Terrains(5) = Image.FromStream(New FileStream(Application.StartupPath + "\images\large\high-hills.png", FileMode.Open, FileAccess.Read), False)
                Terrains(6) = Image.FromStream(New FileStream(Application.StartupPath + "\images\large\low-hills.png", FileMode.Open, FileAccess.Read), False)
                Terrains(7) = Image.FromStream(New FileStream(Application.StartupPath + "\images\large\jungle.png", FileMode.Open, FileAccess.Read), False)
                Terrains(8) = Image.FromStream(New FileStream(Application.StartupPath + "\images\large\high-jungle.png", FileMode.Open, FileAccess.Read), False)
                Terrains(9) = Image.FromStream(New FileStream(Application.StartupPath + "\images\large\crystal-hills.png", FileMode.Open, FileAccess.Read), False)
        End Select

    End Sub

    Private Sub initCreatures()
        Dim creaturesDoc As New XmlDocument
        creaturesDoc.Load(Application.StartupPath + "\config\creatures.xml")
        Dim creatureNodes As XmlNodeList = creaturesDoc.SelectNodes("/creatures/creature")
        For Each thisNode As XmlNode In creatureNodes
            ' The id is converted to Short so that its boxed key equals the Short that getCreature
            ' passes in; a duplicate id makes Hashtable.Add throw.
            CreatureNames.Add(CShort(thisNode.Attributes.GetNamedItem("id").InnerText), thisNode.SelectSingleNode("name").InnerText)

        Next
    End Sub

    Private Sub initPlants()
        Dim plantsDoc As New XmlDocument
        plantsDoc.Load(Application.StartupPath + "\config\plants.xml")
        Dim plantNodes As XmlNodeList = plantsDoc.SelectNodes("/plants/plant")
        ' ReDim with the node count gives count+1 slots; for example, three plants with ids 1, 2
        ' and 3 fill slots 1 to 3 and leave slot 0 as Nothing. An id above the count goes out of
        ' range.
        ReDim PlantNames(plantNodes.Count)
        For Each thisNode As XmlNode In plantNodes
            PlantNames(CInt(thisNode.Attributes.GetNamedItem("id").InnerText)) = thisNode.SelectSingleNode("name").InnerText
        Next
    End Sub

    Private Sub initLocations()
        Dim featuresDoc As New XmlDocument
        featuresDoc.Load(Application.StartupPath + "\config\features.xml")
        Dim featureNodes As XmlNodeList = featuresDoc.SelectNodes("/features/feature")
        ' All three arrays share the same count+1 sizing, so one feature id indexes the medium
        ' image, the large image and the name alike.
        ReDim Locations(featureNodes.Count)
        ReDim LargeLocations(featureNodes.Count)
        ReDim LocationNames(featureNodes.Count)
        For Each thisNode As XmlNode In featureNodes

            ' A missing medium image is reported to the user and leaves the slot as Nothing, but
            ' loading carries on with the next feature.
            If Not File.Exists(Application.StartupPath + "\images\medium\" + thisNode.SelectSingleNode("image").InnerText) Then
                MsgBox("File Not Found: " + thisNode.SelectSingleNode("image").InnerText)
            Else
                Locations(CInt(thisNode.Attributes.GetNamedItem("id").InnerText)) = Image.FromStream(New FileStream(Application.StartupPath + "\images\medium\" + thisNode.SelectSingleNode("image").InnerText, FileMode.Open, FileAccess.Read), False)
            End If

            ' A missing large image is not reported; its slot is set to Nothing, which setLocation
            ' then hands back in large mode.
            If Not File.Exists(Application.StartupPath + "\images\large\" + thisNode.SelectSingleNode("image").InnerText) Then
                LargeLocations(CInt(thisNode.Attributes.GetNamedItem("id").InnerText)) = Nothing
            Else
                LargeLocations(CInt(thisNode.Attributes.GetNamedItem("id").InnerText)) = Image.FromStream(New FileStream(Application.StartupPath + "\images\large\" + thisNode.SelectSingleNode("image").InnerText, FileMode.Open, FileAccess.Read), False)
            End If

            ' The name is stored whether or not either image was found, so name lookups still work
            ' for features without artwork.
            LocationNames(CInt(thisNode.Attributes.GetNamedItem("id").InnerText)) = thisNode.SelectSingleNode("name").InnerText
        Next
    End Sub

    ''' <summary>
    ''' The marker file names differ between the two folders, so each size names its own files.
    ''' </summary>
    Private Sub initOtherImages()

        Select Case _medium

            Case True ' Medium size
                OtherImages(0) = Image.FromStream(New FileStream(Application.StartupPath + "\images\medium\animal.png", FileMode.Open, FileAccess.Read), False)
                OtherImages(1) = Image.FromStream(New FileStream(Application.StartupPath + "\images\medium\plant.png", FileMode.Open, FileAccess.Read), False)
            Case Else
                OtherImages(0) = Image.FromStream(New FileStream(Application.StartupPath + "\images\large\creature.png", FileMode.Open, FileAccess.Read), False)
                OtherImages(1) = Image.FromStream(New FileStream(Application.StartupPath + "\images\large\plant.png", FileMode.Open, FileAccess.Read), False)
        End Select

    End Sub

    ''' <summary>
    ''' Every creature shares this one marker image for the current size.
    ''' </summary>
    Public Sub setCreature(ByRef image As Image)
        image = OtherImages(0)
    End Sub

    Public Sub setPlant(ByRef image As Image)
        image = OtherImages(1)
    End Sub

    ''' <summary>
    ''' The array is chosen at call time from the current size, so switching size needs no reload of
    ''' location images; location1 is used directly as the feature id.
    ''' </summary>
    Public Sub setLocation(ByRef image As Image, ByVal square As Square)
        Select Case _medium
            Case True ' Medium size
                image = Locations(square.location1)
            Case Else
                image = LargeLocations(square.location1)
        End Select
    End Sub

    Public Function getLocation(ByVal locID As Byte) As String
        Return LocationNames(locID)
    End Function

    Public Function getLocationNumber(ByVal locName As String) As Byte
        Dim locID As Byte
        ' Scanning starts at 1, so 0 can serve as the "not found" result. Both sides are trimmed
        ' and lowercased, so " Cave " matches "cave".
        For locID = 1 To LocationNames.Length - 1
            If locName.ToLower.Trim = LocationNames(locID).ToLower.Trim Then
                Return locID
            End If
        Next
        Return 0
    End Function

    Public Function getCreature(ByVal creID As Short) As String
        ' A Hashtable returns Nothing for a key it does not hold, so an unknown creature id gives
        ' Nothing.
        Return CreatureNames(creID)
    End Function

    Public Function getPlant(ByVal plaID As Byte) As String
        Return PlantNames(plaID)
    End Function

    Public Function getPlantNumber(ByVal plaName As String) As Byte
        Dim plaID As Byte
        ' Works like getLocationNumber: it skips slot 0, matches regardless of case and
        ' surrounding spaces, and returns 0 when no name matches.
        For plaID = 1 To PlantNames.Length - 1
            If plaName.ToLower.Trim = PlantNames(plaID).ToLower.Trim Then
                Return plaID
            End If
        Next
        Return 0
    End Function

    Public Function getTerrain(ByVal terrainID As Byte) As String
        ' Only ids 0 to 9 are in range of the ten terrain names.
        Return TerrainNames(terrainID)
    End Function

    Public Function getTerrainColour(ByVal terrainType As Byte) As Color
        ' Gives a fixed solid colour for each terrain id, independent of the current image size.
        Select Case terrainType
            Case 0 'Unknown
                Return Color.White
            Case 1 'Water
                Return Color.DarkBlue
            Case 2 'Swamp
                Return Color.Aqua
            Case 3 'Desert
                Return Color.Yellow
            Case 4 'Barren
                Return Color.Orange
            Case 5 'Hills
                Return Color.BurlyWood
            Case 6 'Plains Hills
                Return Color.Beige
            Case 7 'Jungle
                Return Color.Green
            Case 8 'Dark Jungle
                Return Color.Black
            Case 9 'Snow Hills
                Return Color.Pink
        End Select
    End Function

    ''' <summary>
    ''' This palette is separate from getTerrainColour and differs for ids 5 to 8; for example,
    ''' jungle (7) gives an Olive brush but a Green colour.
    ''' </summary>
    Public Function getTerrainBrush(ByVal terrainType As Byte) As Brush
        Select Case terrainType
            Case 0 'Unknown
                Return Brushes.White
            Case 1 'Water
                Return Brushes.DarkBlue
            Case 2 'Swamp
                Return Brushes.Aqua
            Case 3 'Desert
                Return Brushes.Yellow
            Case 4 'Barren
                Return Brushes.Orange
            Case 5 'Hills
                Return Brushes.Brown
            Case 6 'Plains Hills
                Return Brushes.BurlyWood
            Case 7 'Jungle
                Return Brushes.Olive
            Case 8 'Dark Jungle
                Return Brushes.Green
            Case 9 'Snow Hills
                Return Brushes.Pink


        End Select
        ' Ids above 9 get the same white brush as unknown terrain.
        Return Brushes.White
    End Function

End Class
