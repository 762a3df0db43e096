' Loads named map positions from XML files in the application's config folder into one array, then
' finds an entry by name or by position. Coordinates reads /coordinates/coordinate entries with
' origin/x and origin/y. Bookmarks keeps the same array and lookups but reads /farinns/farinn
' entries with coordinate/x and coordinate/y. Load must run before getCoord or getName, because
' coordList is Nothing until it does.
Imports System.Xml

Public Class settings
    Public Class Coordinates
        Public Class coord
            Private _name As String
            Private _x, _y As Integer
            Public Property Name() As String
                Get
                    Return _name
                End Get
                Set(ByVal Value As String)
                    _name = Value
                End Set
            End Property
            Public Property X() As Integer
                Get
                    Return _x
                End Get
                Set(ByVal Value As Integer)
                    _x = Value
                End Set
            End Property
            Public Property Y() As Integer
                Get
                    Return _y
                End Get
                Set(ByVal Value As Integer)
                    _y = Value
                End Set
            End Property
        End Class
        Public coordList() As coord
        Public Sub New()

        End Sub
        Public Sub Load()
            Dim doc As New XmlDocument()
            ' Setting XmlResolver to Nothing stops the document from fetching external resources
            ' such as DTDs while it loads.
            doc.XmlResolver = Nothing
            doc.Load(Application.StartupPath & "\config\coordinates.xml")
            Dim lines As XmlNodeList = doc.SelectNodes("/coordinates/coordinate")
            ReDim coordList(0)
            Dim I As Int32 = 0
            ' With no matching nodes this becomes ReDim coordList(-1), which gives an empty array,
            ' so both lookups return Nothing.
            ReDim coordList(lines.Count - 1)
            For I = 0 To lines.Count - 1
                Dim newCoord As New coord
                newCoord.Name = lines(I).SelectSingleNode("name").InnerText
                ' A missing child node makes SelectSingleNode return Nothing, and reading
                ' InnerText then throws; non-numeric text makes Int32.Parse throw. Either way Load
                ' stops partway through.
                newCoord.X = Int32.Parse(lines(I).SelectSingleNode("origin/x").InnerText)
                newCoord.Y = Int32.Parse(lines(I).SelectSingleNode("origin/y").InnerText)
                coordList(I) = newCoord
            Next
        End Sub
        Public Function getCoord(ByVal name As String) As coord
            Dim I As Integer
            For I = 0 To coordList.Length - 1
                ' When names repeat, the first entry in file order is returned.
                If coordList(I).Name = name Then
                    Return coordList(I)
                End If
            Next
            Return Nothing
        End Function
        Public Function getName(ByVal x As Integer, ByVal y As Integer) As coord
            Dim I As Integer
            For I = 0 To coordList.Length - 1
                ' Both X and Y must match; when two entries share a position, only the first is
                ' found.
                If coordList(I).X = x AndAlso coordList(I).Y = y Then
                    Return coordList(I)
                End If
            Next
            Return Nothing
        End Function
    End Class
    Public Class Bookmarks
        Inherits Coordinates
        ''' <summary>
        ''' Overloads hides the base Load rather than overriding it, so a Bookmarks object held in a
        ''' Coordinates variable still loads coordinates.xml.
        ''' </summary>
        Public Overloads Sub Load()
            Dim doc As New XmlDocument()
            doc.XmlResolver = Nothing
            doc.Load(Application.StartupPath & "\config\farinns.xml")
            Dim lines As XmlNodeList = doc.SelectNodes("/farinns/farinn")
            ReDim coordList(0)
            Dim I As Int32 = 0
            ReDim coordList(lines.Count - 1)
            For I = 0 To lines.Count - 1
                Dim newCoord As New coord
                newCoord.Name = lines(I).SelectSingleNode("name").InnerText
                newCoord.X = Int32.Parse(lines(I).SelectSingleNode("coordinate/x").InnerText)
                newCoord.Y = Int32.Parse(lines(I).SelectSingleNode("coordinate/y").InnerText)
                coordList(I) = newCoord
            Next
        End Sub
    End Class
End Class
