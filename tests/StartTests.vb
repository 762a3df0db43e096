Public Class StartTests
    <Fact>
    Public Sub StartsWithTheSavedMap()
        PutMap(Tuple.Create(184, 194, New Square(7) With {.creature1 = 2}))
        Dim started = StartApp()
        Using main = started.App
            Assert.Empty(started.Messages)
            Assert.Equal(7, main.MapViewer2.mapData.MapArray(184, 194).terrain)
            Assert.Equal(2, main.MapViewer2.mapData.MapArray(184, 194).creature1)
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
