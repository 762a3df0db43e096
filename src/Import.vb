Imports System.Xml
Imports System.Net
Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Shared helpers that build a 330 by 330 grid of Square objects for a MapFile from either of two
''' sources: an HTTP map page (EdWebb) or a local text export (KLN). The lookup helpers below turn
''' the source's codes and names into the byte ids that a Square stores.
''' </summary>
Class Import
    ''' <summary>
    ''' Downloads the map page with the given credentials, copies every line to a temporary text
    ''' file, and turns each "row" line into a Square. bytesRead is added to, by the character count
    ''' of each line without its line break, so the caller's starting value is kept. On a failed
    ''' request a message box is shown, and because no Return is reached the function yields
    ''' Nothing. As a side effect it rewrites features.xml and creatures.xml in the config folder.
    ''' </summary>
    Shared Function EdWebb(ByVal userName As String, ByVal Password As String, ByRef bytesRead As Integer) As MapFile
        Dim rc As HttpWebRequest = DirectCast(WebRequest.Create("https://maps.example/Fort/MapReader.php?top=112&left=-45&width=330&height=330"), HttpWebRequest)
        Dim resp As WebResponse = Nothing
        rc.ProtocolVersion = HttpVersion.Version11
        rc.ContentType = "text/html"
        rc.UserAgent = "MIMAP v1.0 Alpha 2"
        rc.KeepAlive = True
        rc.Method = "GET"
        rc.Credentials = New NetworkCredential(userName, Password)

        Try
            resp = rc.GetResponse()
        Catch ex As System.Net.WebException
            ' A 401 status is recognised only by that code appearing in the exception message;
            ' every other failure, such as a timeout or a name lookup error, gets the generic
            ' message.
            If ex.Message.Contains("401") Then
                MessageBox.Show("Username And/Or Password Incorrect")
            Else
                MessageBox.Show("Unknown Error")
            End If
        End Try

        ' Everything below runs only after a successful response; the temporary copy is replaced
        ' on each import because it is opened with FileMode.Create.
        If Not resp Is Nothing Then

            Dim fs As New FileStream(Path.Combine(Path.GetTempPath(), "badcompanymap2.txt"), FileMode.Create, FileAccess.Write)
            Dim fswriter As New StreamWriter(fs)
            Dim f As New StreamReader(resp.GetResponseStream())

            Dim currentLine As String
            Dim currentSplit As String()
            Dim xpos, ypos, mapX, mapY As Integer
            Dim terrainNumber, currentLocation As Byte
            Dim currentData As String
            Dim currentCreature As String

            Dim creatureMatches As MatchCollection
            Dim plantMatches As MatchCollection
            Dim locationMatches As MatchCollection

            ' Indexes run from 0 to 329 in both dimensions; cells that no "row" line reaches stay
            ' Nothing, and MapFile.Save writes those as an all-zero square.
            Dim mapData(329, 329) As Square
            ' creatureHash maps a creature name to the id text first seen for it; locationHash
            ' maps a location image path to a byte id given out as 1, 2, 3 and so on in order of
            ' first appearance. Both tables are written out as XML after the loop.
            Dim creatureHash As New Hashtable
            Dim locationHash As New Hashtable
            Dim plantHash As New Hashtable
            Dim doc As New XmlDocument
            Dim node As XmlElement
            Dim root As XmlElement

            ' Creature links carry the name in the link target (group 1) and the numeric id as
            ' link text (group 2); plant links carry the plant name as link text; location links
            ' capture the image path without its .png extension.
            Dim creatureRegEx As New Regex("<a class=""c"" href=""\.\./Blurbs/(.+?)\.html"">([0-9]+)</a>")
            Dim plantRegEx As New Regex("<a class=""p"" href=""\.\./Items/AllPlants\.html"">(.+?)</a>")
            Dim locationRegEx As New Regex("<a href=""\.\./(?:Far|Locations)/.+?\.html""><img src=""\.\./(.+?)\.png")
            Dim counter As Integer

            While Not f.EndOfStream
                currentLine = f.ReadLine()
                fswriter.WriteLine(currentLine)
                bytesRead += currentLine.Length
                If Not currentLine Is Nothing Then
                    ' Lines of 7 characters or fewer are skipped before the "row" prefix test, and
                    ' that test ignores case.
                    If currentLine.Length > 7 Then
                        If currentLine.Substring(0, 3).ToLower = "row" Then
                            ' After splitting on every comma, field 1 is x, field 2 is y, field 3
                            ' is the terrain letter and field 4 is the HTML cell content; rows
                            ' with a blank x or y are skipped. Only the text of field 4 up to the
                            ' next comma is searched for creatures, plants and locations.
                            currentSplit = currentLine.Split(",")
                            If currentSplit(1).Trim.Length > 0 AndAlso currentSplit(2).Trim.Length > 0 Then
                                xpos = Integer.Parse(currentSplit(1).Trim())
                                ypos = Integer.Parse(currentSplit(2).Trim())
                                terrainNumber = GetTerrainNumber(currentSplit(3))
                                currentData = currentSplit(4)
                                Dim sq As New Square(terrainNumber)

                                creatureMatches = creatureRegEx.Matches(currentData)
                                locationMatches = locationRegEx.Matches(currentData)
                                plantMatches = plantRegEx.Matches(currentData)

                                For Each cMatch As Match In creatureMatches
                                    With sq
                                        ' creatureHash keeps the first id seen for a name, but the
                                        ' square always stores the id from the current match.
                                        If Not creatureHash.ContainsKey(cMatch.Groups(1).ToString) Then
                                            creatureHash.Add(cMatch.Groups(1).ToString, cMatch.Groups(2).ToString)
                                            currentCreature = cMatch.Groups(2).ToString
                                        Else
                                            currentCreature = cMatch.Groups(2).ToString
                                        End If

                                        ' Slots fill in order and 0 marks a free slot. A fourth
                                        ' creature is not stored and only increments counter; for
                                        ' example ids 12, 40, 7 and 3 give creature1 to creature3
                                        ' the values 12, 40 and 7 and drop 3. An id above 32767
                                        ' makes Int16.Parse throw.
                                        If .creature1 = 0 Then
                                            .creature1 = Int16.Parse(currentCreature)
                                        ElseIf .creature2 = 0 Then
                                            .creature2 = Int16.Parse(currentCreature)
                                        ElseIf .creature3 = 0 Then
                                            .creature3 = Int16.Parse(currentCreature)
                                        Else
                                            counter += 1
                                        End If
                                    End With
                                Next

                                For Each cMatch As Match In plantMatches
                                    With sq
                                        ' GetPlantNumber returns 0 for a name it does not list, so
                                        ' an unknown plant leaves its slot free for the next
                                        ' match.
                                        If .plant1 = 0 Then
                                            .plant1 = GetPlantNumber(cMatch.Groups(1).ToString())
                                        ElseIf .plant2 = 0 Then
                                            .plant2 = GetPlantNumber(cMatch.Groups(1).ToString())
                                        ElseIf .plant3 = 0 Then
                                            .plant3 = GetPlantNumber(cMatch.Groups(1).ToString())
                                        Else
                                            counter += 1
                                        End If
                                    End With
                                Next

                                For Each feature As Match In locationMatches
                                    With sq
                                        If Not locationHash.ContainsKey(feature.Groups(1).ToString()) Then
                                            ' Ids start at 1 so that 0 can still mean an empty
                                            ' slot; CByte throws an OverflowException once a 256th
                                            ' distinct location appears.
                                            locationHash.Add(feature.Groups(1).ToString(), CByte(locationHash.Count + 1))
                                        End If
                                        currentLocation = CByte(locationHash(feature.Groups(1).ToString))

                                        If .location1 = 0 Then
                                            .location1 = currentLocation
                                        ElseIf .location2 = 0 Then
                                            .location2 = currentLocation
                                        ElseIf .location3 = 0 Then
                                            .location3 = currentLocation
                                        Else
                                            ' Unlike creatures and plants, a fourth location ends
                                            ' the import with an exception that names the square
                                            ' and its raw data.
                                            Throw New System.Exception("There are too many locations at square " & xpos.ToString & "," & ypos.ToString & ". The data at this squares is: " & currentData)
                                        End If
                                    End With
                                Next

                                ' Shifts source coordinates into the array: x from -39 to 290 and
                                ' y from -209 to 120 map to 0 to 329. For example, a row at x 10,
                                ' y -5 lands in mapData(49, 204); coordinates outside that span
                                ' throw IndexOutOfRangeException.
                                mapX = xpos + 39
                                mapY = ypos + 209
                                mapData(mapX, mapY) = sq
                            End If
                        End If
                    End If
                End If
            End While
            ' The writer for the temporary copy stays open until both XML files are saved.
            resp.Close()
            f.Close()

            ' Each distinct location becomes a feature element holding its numeric id, a display
            ' name made by spacing the camel-case image path, and the image file name. The
            ' elements follow Hashtable enumeration order, not id order.
            root = doc.CreateElement("features")
            Dim docXmlDecl As XmlDeclaration = doc.CreateXmlDeclaration("1.0", "ISO-8859-1", Nothing)

            For Each item As String In locationHash.Keys
                node = doc.CreateElement("feature")
                Dim idAttrib As XmlAttribute = doc.CreateAttribute("id")
                Dim imageElement As XmlElement = doc.CreateElement("image")
                Dim nameElement As XmlElement = doc.CreateElement("name")

                idAttrib.Value = locationHash(item)
                nameElement.InnerText = CamelCaseToNormalText(item)
                imageElement.InnerText = item & ".png"

                node.Attributes.Append(idAttrib)
                node.AppendChild(nameElement)
                node.AppendChild(imageElement)

                root.AppendChild(node)
            Next

            ' The declaration is appended before the root so that it becomes the document's first
            ' node, as XML requires.
            doc.AppendChild(docXmlDecl)
            doc.AppendChild(root)
            ' Replaces any existing features.xml; if the config folder does not exist, Save
            ' throws.
            doc.Save(Application.StartupPath & "\config\features.xml")

            ' A fresh document is needed because an XmlDocument can hold only one root element.
            doc = New XmlDocument
            root = doc.CreateElement("creatures")

            ' Creature ids come from the link text, so the id attribute repeats the source's own
            ' numbering rather than a generated one.
            For Each item As String In creatureHash.Keys
                node = doc.CreateElement("creature")
                Dim idAttrib As XmlAttribute = doc.CreateAttribute("id")
                Dim nameElement As XmlElement = doc.CreateElement("name")

                idAttrib.Value = creatureHash(item)
                nameElement.InnerText = CamelCaseToNormalText(item)

                node.Attributes.Append(idAttrib)
                node.AppendChild(nameElement)

                root.AppendChild(node)
            Next

            doc.AppendChild(doc.CreateXmlDeclaration("1.0", "ISO-8859-1", Nothing))
            doc.AppendChild(root)
            doc.Save(Application.StartupPath & "\config\creatures.xml")

            fswriter.Close()
            fs.Close()

            ' The returned MapFile only wraps the grid; nothing reaches the .mimap file until its
            ' Save is called.
            Return New MapFile With {.MapArray = mapData}
        End If
    End Function

    ''' <summary>
    ''' Reads a local text map in which a "[y, x]" header line is followed by one line of squares
    ''' separated by "|", each square being a comma list of tokens. Consecutive squares fill
    ''' consecutive x positions. Plant and feature names are resolved through TerrainStore, and
    ''' unknown ones are reported in a message box and skipped.
    ''' </summary>
    Shared Function KLN(ByVal path As String) As MapFile
        Dim fs As New FileStream(path, FileMode.Open, FileAccess.Read)
        Dim f As New StreamReader(fs)
        Dim mapData(329, 329) As Square

        Dim terrains As New TerrainStore

        Dim currentLine As String
        Dim currentSquare As Square
        Dim cSpecies As Short
        Dim lSpecies, pSpecies As Byte
        Dim currentLocationString As String
        Dim currentTerrainString As String
        Dim bits() As String
        Dim moreBits() As String

        ' The trail id is looked up once and reused for every "T" token.
        Dim trail As Byte = terrains.getLocationNumber("trail")
        ' These are the offsets into the 330 by 330 array: x shifts by 59 and y by 276, so source
        ' x from -59 to 270 and y from -276 to 53 can be placed.
        Dim xmap As Integer = 59
        Dim ymap As Integer = 276
        Dim ypos As Integer
        Dim xpos As Integer

        ' Closes the reader and its file, also when a line fails to parse.
        Using f
            While Not f.EndOfStream
                currentLine = f.ReadLine()
                If currentLine.Length > 1 Then
                    If currentLine.Substring(0, 1) = "[" Then
                        ' Drops the first and last characters, which are the brackets, and reads
                        ' the y value first and the x value second. For example, "[3, -10]" gives
                        ' ypos 3 and xpos -10, so the first square of the next line goes to
                        ' mapData(49, 279) and the second to mapData(50, 279).
                        currentLocationString = currentLine.Substring(1, currentLine.Length - 2)
                        xpos = Int32.Parse(Split(currentLocationString, ",")(1).Trim)
                        ypos = Int32.Parse(Split(currentLocationString, ",")(0).Trim)

                        currentLine = f.ReadLine()
                        bits = currentLine.Split("|"c)
                        For Each terrainString As String In bits
                            currentSquare = New Square
                            moreBits = terrainString.Split(","c)
                            For Each individualString As String In moreBits
                                If individualString.Length > 0 Then
                                    ' Each token is classified by its first character: P is a
                                    ' plant, C a creature, F a feature, T a trail, and anything
                                    ' else a terrain code.
                                    If individualString.Substring(0, 1) = "P" Then
                                        'A plant
                                        pSpecies = terrains.getPlantNumber(cleanPlant(individualString.Substring(1, individualString.Length - 1)))
                                        ' getPlantNumber is taken to return 0 for an unmatched
                                        ' name, so 0 is treated here as an unknown plant.
                                        If pSpecies = 0 Then
                                            MessageBox.Show("Plant: """ & individualString.Substring(1, individualString.Length - 1) & """ is unknown. It has been ignored.")
                                        Else
                                            If currentSquare.plant1 = 0 Then
                                                currentSquare.plant1 = pSpecies
                                            ElseIf currentSquare.plant2 = 0 Then
                                                currentSquare.plant2 = pSpecies
                                            ElseIf currentSquare.plant3 = 0 Then
                                                currentSquare.plant3 = pSpecies
                                            End If
                                        End If
                                    ElseIf individualString.Substring(0, 1) = "C" AndAlso individualString.Substring(1, 1) <> "r" Then
                                        'A Creature
                                        cSpecies = Short.Parse(individualString.Substring(1, individualString.Length - 1))
                                        ' The "r" check above keeps the terrain code "Cr" from
                                        ' being read as a creature. A creature token's digits are
                                        ' parsed as a Short id, and a fourth creature, plant or
                                        ' feature on a square is silently dropped.
                                        If currentSquare.creature1 = 0 Then
                                            currentSquare.creature1 = cSpecies
                                        ElseIf currentSquare.creature2 = 0 Then
                                            currentSquare.creature2 = cSpecies
                                        ElseIf currentSquare.creature3 = 0 Then
                                            currentSquare.creature3 = cSpecies
                                        End If
                                    ElseIf individualString.Substring(0, 1) = "F" Then
                                        'A Location
                                        lSpecies = terrains.getLocationNumber(cleanLocation(individualString.Substring(1, individualString.Length - 1)))
                                        ' A zero id means the name produced by cleanLocation
                                        ' matched no feature in TerrainStore.
                                        If lSpecies = 0 Then
                                            MessageBox.Show("Feature: """ & individualString.Substring(1, individualString.Length - 1) & """ is unknown. It has been ignored.")
                                        Else
                                            If currentSquare.location1 = 0 Then
                                                currentSquare.location1 = lSpecies
                                            ElseIf currentSquare.location2 = 0 Then
                                                currentSquare.location2 = lSpecies
                                            ElseIf currentSquare.location3 = 0 Then
                                                currentSquare.location3 = lSpecies
                                            End If
                                        End If
                                    ElseIf individualString.Substring(0, 1) = "T" Then
                                        'A Trail
                                        If currentSquare.location1 <> trail AndAlso currentSquare.location2 <> trail AndAlso currentSquare.location3 <> trail Then
                                            ' The trail is added only when no slot already holds
                                            ' it, so repeated T tokens on one square use at most
                                            ' one slot.
                                            If currentSquare.location1 = 0 Then
                                                currentSquare.location1 = trail
                                            ElseIf currentSquare.location2 = 0 Then
                                                currentSquare.location2 = trail
                                            ElseIf currentSquare.location3 = 0 Then
                                                currentSquare.location3 = trail
                                            End If
                                        End If
                                    Else
                                        'Its currentTerrainString
                                        currentTerrainString = individualString.Substring(0, 2)
                                        ' Only the first two characters decide the terrain; an
                                        ' unlisted code leaves terrain at 0, the Square default.
                                        Select Case currentTerrainString
                                            Case "Se"
                                                currentSquare.terrain = 1
                                            Case "Sw"
                                                currentSquare.terrain = 2
                                            Case "Sa"
                                                currentSquare.terrain = 3
                                            Case "St"
                                                currentSquare.terrain = 4
                                            Case "Hh"
                                                currentSquare.terrain = 5
                                            Case "Lh"
                                                currentSquare.terrain = 6
                                            Case "Ju"
                                                currentSquare.terrain = 7
                                            Case "Hj"
                                                currentSquare.terrain = 8
                                            Case "Cr"
                                                currentSquare.terrain = 9
                                        End Select
                                    End If
                                End If
                            Next
                            ' Every square is placed even when it has no tokens, and xpos advances
                            ' once per square, so an empty entry between two "|" still takes up a
                            ' column.
                            mapData(xmap + xpos, ymap + ypos) = currentSquare
                            xpos += 1
                        Next
                    End If
                End If
            End While
        End Using

        Return New MapFile With {.MapArray = mapData}
    End Function

    ''' <summary>
    ''' Lower-cases the plant name and splits "cauldiplant" into two words before the TerrainStore
    ''' lookup; every other name passes through only lower-cased.
    ''' </summary>
    Private Shared Function cleanPlant(ByVal plant As String) As String
        plant = plant.ToLower.Replace("cauldiplant", "cauldi plant")
        Return plant
    End Function

    ''' <summary>
    ''' Lower-cases the name and applies each replacement in turn to substrings, so earlier rules
    ''' feed later ones: "Kabuki Temple Ruins" becomes "kabuki temple ruin" and then "kabuki ruin".
    ''' After the first line, the repeated ToLower calls change nothing.
    ''' </summary>
    Private Shared Function cleanLocation(ByVal location As String) As String
        location = location.ToLower.Replace("hidey-hole", "hidey hole")
        location = location.ToLower.Replace("fuvah shrine", "shrine of fuvah")
        location = location.ToLower.Replace("temple ruins", "temple ruin")
        location = location.ToLower.Replace("large boulder", "bolder")
        location = location.ToLower.Replace("fort ruins", "fort ruin")
        location = location.ToLower.Replace("water hole", "waterhole")
        location = location.ToLower.Replace("tower ruins", "tower ruin")
        location = location.ToLower.Replace("king ock mushroom grove", "king ock mushroom")
        location = location.ToLower.Replace("kabuki temple", "kabuki")
        location = location.ToLower.Replace("fuvah temple", "fuvah")
        location = location.ToLower.Replace("shroud temple", "shroud")

        Return location
    End Function

    ''' <summary>
    ''' Maps the one-letter terrain field of a web row to a terrain id: U gives 0, the nine other
    ''' listed letters give 1 to 9 in the order shown, and any other text gives 10. Because the
    ''' field is not trimmed, a value such as " A" also gives 10.
    ''' </summary>
    Shared Function GetTerrainNumber(ByVal terrain As String) As Byte
        Select Case terrain
            Case "U"
                Return 0
            Case "A"
                Return 1
            Case "S"
                Return 2
            Case "P"
                Return 3
            Case "X"
                Return 4
            Case "H"
                Return 5
            Case "L"
                Return 6
            Case "J"
                Return 7
            Case "N"
                Return 8
            Case "C"
                Return 9
            Case Else
                Return 10
        End Select

    End Function

    ''' <summary>
    ''' Maps three-letter plant codes to ids 1 to 27. The match is exact and case-sensitive; any
    ''' other text falls through the Select, so the function returns the Byte default of 0.
    ''' </summary>
    Shared Function GetPlantNumber(ByVal plant As String) As Byte
        Select Case plant
            Case "jut"
                Return 1
            Case "coc"
                Return 2
            Case "som"
                Return 3
            Case "tuv"
                Return 4
            Case "who"
                Return 5
            Case "cal"
                Return 6
            Case "shi"
                Return 7
            Case "phy"
                Return 8
            Case "blk"
                Return 9
            Case "blo"
                Return 10
            Case "bor"
                Return 11
            Case "cau"
                Return 12
            Case "cri"
                Return 13
            Case "fla"
                Return 14
            Case "hea"
                Return 15
            Case "kad"
                Return 16
            Case "lim"
                Return 17
            Case "pur"
                Return 18
            Case "pum"
                Return 19
            Case "roc"
                Return 20
            Case "spa"
                Return 21
            Case "str"
                Return 22
            Case "umb"
                Return 23
            Case "whi"
                Return 24
            Case "win"
                Return 25
            Case "yel"
                Return 26
            Case "zin"
                Return 27
        End Select
    End Function

    ''' <summary>
    ''' Inserts a space before every uppercase letter except a leading one: "KingOckMushroom"
    ''' becomes "King Ock Mushroom" and "ABC" becomes "A B C". All other characters, slashes
    ''' included, are copied unchanged.
    ''' </summary>
    Shared Function CamelCaseToNormalText(ByVal text As String) As String
        Dim newText As New System.Text.StringBuilder
        For Each c As Char In text.ToCharArray
            If Char.IsUpper(c) AndAlso newText.Length > 0 Then
                newText.Append(" ")
            End If
            newText.Append(c)
        Next
        Return newText.ToString
    End Function
End Class
