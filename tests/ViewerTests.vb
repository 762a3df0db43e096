Imports System.Reflection

''' <summary>
''' xUnit builds a new instance for each test, so each test gets its own map and App, and Dispose
''' closes that App.
''' </summary>
Public Class ViewerTests
    Implements IDisposable

    Private ReadOnly main As App

    Public Sub New()
        ' (184,194) is jungle holding creature 300, plant 12 and location1 4, shown as Dragon,
        ' Cauldi Plant and Temple Ruin. (185,194) is Sand & Palms. (179,189) has only a second
        ' feature. (120,240) is where a bookmark points.
        PutMap(Tuple.Create(184, 194, New Square(7) With {.creature1 = 300, .plant1 = 12, .location1 = 4}),
               Tuple.Create(185, 194, New Square(3)),
               Tuple.Create(179, 189, New Square(2) With {.location2 = 1}),
               Tuple.Create(120, 240, New Square(1)))
        main = StartApp().App
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        main.Dispose()
    End Sub

    ''' <summary>Raises a mouse event of the viewer at the middle of map square (x, y).</summary>
    Private Sub Mouse(eventName As String, x As Integer, y As Integer)
        Dim v = main.MapViewer2
        ' Pixel x counts from the view's left column. Pixel y counts up from the bottom, since map
        ' rows rise upward. Both land on the square's middle. With SquareSize 5, v.X = 180 and x =
        ' 184, the pixel x is 4*5 + 2 = 22.
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, (x - v.X) * v.SquareSize + v.SquareSize \ 2, v.Height + v.SquareSize \ 2 - (y - v.Y) * v.SquareSize, 0)
        ' OnMouseMove and OnMouseClick are protected, so reflection calls them as a real mouse
        ' would.
        GetType(Control).GetMethod(eventName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(v, {e})
    End Sub

    Private Function Hover(x As Integer, y As Integer) As String
        Mouse("OnMouseMove", x, y)
        Return main.ToolStripStatusLabel1.Text
    End Function

    Private Function InView(x As Integer, y As Integer) As Boolean
        Dim v = main.MapViewer2
        ' Both ranges are half-open: column v.X + HorizontalSquares is already outside the view.
        Return x >= v.X AndAlso x < v.X + v.HorizontalSquares AndAlso y >= v.Y AndAlso y < v.Y + v.VerticalSquares
    End Function

    ''' <summary>Where the viewer's OnPaint puts the top left corner of map square (x, y).</summary>
    Private Function Corner(x As Integer, y As Integer) As Point
        Dim v = main.MapViewer2
        ' The y pixel falls as the row number rises. The square spans from this corner down
        ' SquareSize pixels, which puts Mouse's point at Corner plus half a square.
        Return New Point((x - v.X) * v.SquareSize, v.Height - (y - v.Y) * v.SquareSize)
    End Function

    <Fact>
    Public Sub SquareSizeFromMenuAndToolbar()
        ' At Medium every square in view gets its outline, past one whose only feature is its
        ' second.
        Dim rowAbove = Corner(184, 191)
        Assert.Equal(Color.Black.ToArgb(), Painted(main.MapViewer2).GetPixel(rowAbove.X, rowAbove.Y + 12).ToArgb())

        ' Smaller squares fit more of the map in the viewer, so the overview's view box must grow.
        ' Larger squares must make it shrink.
        Dim mediumBox = main.Overview1.BoxWidth
        main.ViewSquareSizeSmall.PerformClick()
        Assert.Equal(5, main.MapViewer2.SquareSize)
        Assert.Equal({True, True, False, False}, {main.ViewSquareSizeSmall.Checked, main.SmallToolStripMenuItem1.Checked, main.ViewSquareSizeMedium.Checked, main.MediumToolStripMenuItem1.Checked})
        Assert.True(main.Overview1.BoxWidth > mediumBox)

        ' A window wide enough to show more columns than the map has: the view starts at column 0
        ' and the rows above the first are drawn too, in their terrain colours.
        Dim width = main.Width
        ' At 2000 pixels wide, more than 330 columns fit on screen. The scrollbar and the view's
        ' left column are then both held at 0.
        main.Width = 2000
        Assert.True(main.MapViewer2.squaresOnScreenX > 330)
        Assert.Equal({0, 0}, {main.HScrollBar1.Value, main.MapViewer2.X})
        Dim jungle = Corner(184, 194)
        ' Terrain 7 paints Olive, two pixels inside the square's corner.
        Assert.Equal(Color.Olive.ToArgb(), Painted(main.MapViewer2).GetPixel(jungle.X + 2, jungle.Y + 2).ToArgb())
        main.Width = width

        main.LargeToolStripMenuItem1.PerformClick()
        Assert.Equal(75, main.MapViewer2.SquareSize)
        Assert.Equal({True, True, False}, {main.ViewSquareSizeLarge.Checked, main.LargeToolStripMenuItem1.Checked, main.ViewSquareSizeSmall.Checked})
        ' The terrain store switches to the "Large" images along with the square size.
        Assert.Equal("Large", main.MapViewer2.myTerrainStore.size)
        Assert.True(main.Overview1.BoxWidth < mediumBox)

        main.ViewSquareSizeMedium.PerformClick()
        Assert.Equal("Medium", main.MapViewer2.myTerrainStore.size)
    End Sub

    <Fact>
    Public Sub ScrollbarsMoveTheView()
        main.HScrollBar1.Value = 100
        main.VScrollBar1.Value = 50
        Assert.Equal(100, main.MapViewer2.X)
        ' The vertical scrollbar counts from the top of the map: Y = 330 − Value − LargeChange.
        ' With Value 50, Y = 280 − LargeChange. The horizontal scrollbar maps straight to X.
        Assert.Equal(330 - 50 - main.VScrollBar1.LargeChange, main.MapViewer2.Y)

        ' At the top of the map a taller window keeps the top row in view.
        main.VScrollBar1.Value = 0
        ' Value stays 0 while LargeChange follows the new height, so Y recomputes and the top row
        ' stays in view.
        main.Height += 100
        Assert.Equal(0, main.VScrollBar1.Value)
        Assert.Equal(330 - main.VScrollBar1.LargeChange, main.MapViewer2.Y)
    End Sub

    <Fact>
    Public Sub OverviewClickMovesTheViewThere()
        ' A click at overview pixel (47,94) must bring map square (47·330/Width, 330 −
        ' 94·330/Height) into view. For a 165×165 overview, that is (94,142).
        GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main.Overview1, {New MouseEventArgs(MouseButtons.Left, 1, 47, 94, 0)})
        ' The overview draws map rows upward from its bottom edge.
        Assert.True(InView(CInt(47 * 330 / main.Overview1.Width), 330 - CInt(94 * 330 / main.Overview1.Height)))
        ' The overview's centre point is the view's X and Y scaled back to overview pixels, with Y
        ' flipped from the bottom edge.
        Assert.Equal(CInt(main.MapViewer2.X / (330 / main.Overview1.Width)), main.Overview1.CentrePointX)
        Assert.Equal(main.Overview1.Height - CInt(main.MapViewer2.Y / (330 / main.Overview1.Height)), main.Overview1.CentrePointY)
    End Sub

    <Fact>
    Public Sub ToggleOverviewAndSidePanel()
        ' ToolStripButton1 toggles the overview. While ToolStripButton2 has the side panel
        ' collapsed, ToolStripButton1 is disabled and unchecked.
        main.ToolStripButton1.PerformClick()
        Assert.False(main.Overview1.Visible)
        main.ToolStripButton1.PerformClick()
        Assert.True(main.Overview1.Visible)

        Dim view = (main.MapViewer2.X, main.MapViewer2.Y)
        main.ToolStripButton2.PerformClick()
        ' Mono keeps the splitter at Panel1MinSize, 1 pixel, for the 0 the code asks.
        Assert.True(main.SplitContainer1.SplitterDistance <= 1)
        Assert.False(main.ToolStripButton1.Enabled OrElse main.ToolStripButton1.Checked)
        main.ToolStripButton2.PerformClick()
        ' Reopening restores the splitter to 200, shows the overview again and leaves the view
        ' where it was.
        Assert.Equal(200, main.SplitContainer1.SplitterDistance)
        Assert.True(main.ToolStripButton1.Enabled AndAlso main.ToolStripButton1.Checked AndAlso main.Overview1.Visible)
        Assert.Equal(view, (main.MapViewer2.X, main.MapViewer2.Y))
    End Sub

    <Fact>
    Public Sub HoverAndClickShowTheSquare()
        main.MapViewer2.centreOn(184, 194)
        Assert.Equal("(184,194) Jungle, Dragon, Cauldi Plant, Temple Ruin, Bookmark: Crossroads Inn", Hover(184, 194))

        Mouse("OnMouseClick", 184, 194)
        Assert.Equal({184, 194}, {main.MapViewer2.selectedX, main.MapViewer2.selectedY})
        Assert.Equal(String.Join(vbNewLine, "Co-ordinates: 184,194", "Terrain:  Jungle", "Bookmark: Crossroads Inn", "Feature: Temple Ruin", "Creature: Dragon", "Plant: Cauldi Plant"), main.info.Text)
        ' Distance is measured from the selected square (184,194): one column east is 1 turn, with
        ' offset (1,0).
        Assert.Equal("(185,194) Sand && Palms. From selected square: 1 turn. (1,0)", Hover(185, 194))
    End Sub

    <Fact>
    Public Sub TurnsCountEightSquaresOnTheLongerAxisRoundedUp()
        main.MapViewer2.centreOn(184, 194)
        Mouse("OnMouseClick", 180, 190)
        Assert.EndsWith("(180,190) Unknown", Hover(180, 190))
        Assert.EndsWith(": 1 turn. (8,-3)", Hover(188, 187))
        Assert.EndsWith(": 2 turns. (9,2)", Hover(189, 192))
        Assert.EndsWith(": 2 turns. (-3,10)", Hover(177, 200))
    End Sub

    <Fact>
    Public Sub CoordinatesDropDownShiftsTheShownCoordinates()
        main.ComboBox2.SelectedItem = "KLN File"
        ' With the "KLN File" origin (59,276), square (184,194) shows as (184−59, 194−276) =
        ' (125,−82), in both the status bar and the info box.
        Assert.Equal({59, 276}, {main.MapViewer2.xoffset, main.MapViewer2.yOffset})
        main.MapViewer2.centreOn(184, 194)
        Assert.StartsWith("(125,-82) Jungle", Hover(184, 194))
        Mouse("OnMouseClick", 184, 194)
        Assert.StartsWith("Co-ordinates: 125,-82", main.info.Text)
    End Sub

    <Fact>
    Public Sub BookmarkCentresTheView()
        ' The second bookmark item is "Fish & Ferry Inn". Its menu text shows the ampersand
        ' doubled, and clicking it brings (120,240) into view.
        main.BookmarksMenu.DropDownItems(1).PerformClick()
        Assert.Equal("Fish && Ferry Inn", main.BookmarksMenu.DropDownItems(1).Text)
        Assert.True(InView(120, 240))
        Assert.EndsWith("Bookmark: Fish && Ferry Inn", Hover(120, 240))
    End Sub

    <Fact>
    Public Sub AboutBoxOpensFromMenuAndToolbarAndClosesOnOK()
        ' The menu item and the toolbar button must each open exactly one About box. After OK and
        ' one pass of DoEvents, none is left open.
        For Each opener As ToolStripItem In {main.AboutToolStripMenuItem, main.ToolStripButton3}
            opener.PerformClick()
            Dim about = Application.OpenForms.OfType(Of AboutBox1).Single()
            Assert.Equal({"MIMAP", "Version 1.0 Alpha 2", "©2007 IxnoDex"}, {about.LabelProductName.Text, about.LabelVersion.Text, about.LabelCopyright.Text})
            Assert.Contains("B&&W Squares - Adventures by Mail", about.Label1.Text)
            about.OKButton.PerformClick()
            Application.DoEvents()
            Assert.Empty(Application.OpenForms.OfType(Of AboutBox1))
        Next
    End Sub

    <Fact>
    Public Sub SettingsLookUpByNameAndByPosition()
        Dim origins As New settings.Coordinates
        origins.Load()
        ' getCoord matches names case-sensitively: "Server" gives (39,209) and "server" gives
        ' Nothing.
        Assert.Equal({39, 209}, {origins.getCoord("Server").X, origins.getCoord("Server").Y})
        Assert.Null(origins.getCoord("server"))
        Dim inns As New settings.Bookmarks
        inns.Load()
        ' getName finds a bookmark by its exact position. The swapped position (240,120) gives
        ' Nothing.
        Assert.Equal("Fish & Ferry Inn", inns.getName(120, 240).Name)
        Assert.Equal(250, inns.getCoord("Hilltop Inn").X)
        Assert.Null(inns.getName(240, 120))
    End Sub
End Class
