''' <summary>
''' Checks start-up with and without a saved map. A 20×20 block of terrain 1 over columns 150–169
''' and rows 0–19 must paint DarkGreen at column 160, row 10, and white at row 40, with rows counted
''' up from the overview's bottom edge and scaled by its size over 330. The app must also list three
''' coordinate origins and three bookmarks. With no map file, a "No Map Data Found" box appears and
''' the viewer has no map data.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartsWithTheSavedMap()
        ' With a block of terrain on the bottom rows, from row 0 up.
        PutMap(Enumerable.Range(0, 400).Select(Function(n) Tuple.Create(150 + n \ 20, n Mod 20, New Square(1))).Append(Tuple.Create(184, 194, New Square(7) With {.creature1 = 2})).ToArray())
        Dim started = StartApp()
        Using main = started.App
            Assert.Empty(started.Messages)
            Assert.Equal(7, main.MapViewer2.mapData.MapArray(184, 194).terrain)
            Assert.Equal(2, main.MapViewer2.mapData.MapArray(184, 194).creature1)
            ' The overview shows the block at its bottom, and white above it.
            Dim overview = Painted(main.Overview1)
            Dim x = CInt(160 * main.Overview1.Width / 330)
            Assert.Equal(Color.DarkGreen.ToArgb(), overview.GetPixel(x, main.Overview1.Height - 1 - CInt(10 * main.Overview1.Height / 330)).ToArgb())
            Assert.Equal(Color.White.ToArgb(), overview.GetPixel(x, main.Overview1.Height - 1 - CInt(40 * main.Overview1.Height / 330)).ToArgb())
            Assert.Equal(3, main.ComboBox2.Items.Count)
            Assert.Equal(3, main.BookmarksMenu.DropDownItems.Count)
        End Using
    End Sub

    <Fact>
    Public Sub StartsWithoutAMapAndSaysSo()
        PutMap()
        Dim started = StartApp()
        Using main = started.App
            Assert.Contains(started.Messages, Function(m) m.Contains("No Map Data Found"))
            Assert.Null(main.MapViewer2.mapData)
        End Using
    End Sub
End Class
