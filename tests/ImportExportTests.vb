Imports System.Xml

''' <summary>
''' Imports a KLN file, exports to XML and writes and reads the binary map file, each on a saved
''' map.
''' </summary>
Public Class ImportExportTests
    <Fact>
    Public Sub ImportsAKlnFileFromTheMenuAndShowsIt()
        PutMap()
        Dim kln = Path.Combine(Path.GetTempPath(), "mimap-test.kln")
        ' Holds two square blocks, each a "[x, y]" header followed by a line of fields. The
        ' unknown plant "bogus" and the unknown feature "Nowhere" each raise one message box, and
        ' Answering collects those texts in order.
        File.WriteAllLines(kln, {"[0, 0]", "Se,Pcauldiplant,C300,FTemple Ruins,T|Hj", "[1, 2]", "Cr,Pbogus,FNowhere"})
        Using main = StartApp().App
            ' Passing kln makes Answering type that path into the file dialog and confirm it.
            Dim messages = Answering(Sub() main.FromKLNFileToolStripMenuItem.PerformClick(), kln)

            Assert.Equal({"Plant: ""bogus"" is unknown. It has been ignored.", "Feature: ""Nowhere"" is unknown. It has been ignored."}, messages.Select(Function(m) m.Trim()))
            Assert.True(File.Exists(MapPath))
            ' KLN (0,0) lands at MapArray(59,276), the "KLN File" origin that
            ' CoordinatesDropDownShiftsTheShownCoordinates checks.
            Dim s As Square = main.MapViewer2.mapData.MapArray(59, 276)
            Assert.Equal({1, 4, 1, 0, 12, 0, 0, 300, 0, 0}, {s.terrain, s.location1, s.location2, s.location3, s.plant1, s.plant2, s.plant3, s.creature1, s.creature2, s.creature3}.Select(Function(v) CInt(v)))
            Assert.Equal(8, main.mapData.MapArray(60, 276).terrain)
            Assert.Equal({9, 0, 0}, {main.mapData.MapArray(61, 277).terrain, main.mapData.MapArray(61, 277).plant1, main.mapData.MapArray(61, 277).location1}.Select(Function(v) CInt(v)))
        End Using
    End Sub

    <Fact>
    Public Sub ExportsTheLoadedMapToXml()
        ' Puts one square at (10,20): terrain 3, plant2 5, creature3 1000.
        PutMap(Tuple.Create(10, 20, New Square(3) With {.plant2 = 5, .creature3 = 1000}))
        Dim xml = Path.Combine(Path.GetTempPath(), "mimap-test.xml")
        File.Delete(xml)
        Using main = StartApp().App
            ' Without a file name, Answering cancels the save dialog, so no XML file may appear.
            Answering(Sub() main.ToXMLToolStripMenuItem.PerformClick())
            Assert.False(File.Exists(xml))

            Answering(Sub() main.ToXMLToolStripMenuItem.PerformClick(), xml)
        End Using

        Dim doc As New XmlDocument
        doc.Load(xml)
        ' The map has 330×330 cells but only one set square, so exactly one square element shows
        ' that empty squares are not exported.
        Dim squares = doc.SelectNodes("/map/square")
        Assert.Equal(1, squares.Count)
        Assert.Equal("10,20,3,5,1000", String.Join(",", {"@x", "@y", "terrain", "plant2", "creature3"}.Select(Function(p) squares(0).SelectSingleNode(p).InnerText)))
    End Sub

    <Fact>
    Public Sub MapFileKeepsEverySlotOfASquare()
        ' Every slot is non-zero, and the creatures are 256, 300 and Short.MaxValue. Any slot
        ' stored narrower than a Short would then differ in the byte comparison.
        Dim full As New Square(9) With {.location1 = 1, .location2 = 2, .location3 = 3, .plant1 = 4, .plant2 = 5, .plant3 = 6, .creature1 = 256, .creature2 = 300, .creature3 = Short.MaxValue}
        ' Fills the opposite corners (0,329) and (329,0), the far ends of the 330×330 grid.
        PutMap(Tuple.Create(0, 329, full), Tuple.Create(329, 0, New Square(1)))
        Dim loaded As New MapFile
        loaded.Load()
        Assert.Equal(full.toByteArray(), loaded.MapArray(0, 329).toByteArray())
        Assert.Equal(1, loaded.MapArray(329, 0).terrain)
        Assert.Equal(New Square().toByteArray(), loaded.MapArray(5, 5).toByteArray())

        ' A map of another size comes back with its own size.
        Dim small(2, 1) As Square
        ' The array's upper bounds are (2,1), so Width and Height must read back as 3 and 2.
        small(2, 1) = full
        Call New MapFile With {.MapArray = small}.Save()
        loaded.Load()
        Assert.Equal({3, 2}, {loaded.Width, loaded.Height})
        Assert.Equal(full.toByteArray(), loaded.MapArray(2, 1).toByteArray())
    End Sub
End Class
