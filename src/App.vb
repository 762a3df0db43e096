Imports System.IO
Imports System.Text

Public Class App
    ''' <summary>
    ''' Pixels per map square, given to MapViewer2.SquareSize; the mouse handler divides pointer
    ''' pixels by this value to find the square.
    ''' </summary>
    Private Enum squaresize
        Large = 75
        Medium = 25
        Small = 5
    End Enum

    ''' <summary>
    ''' The one map model for the form, handed to both the viewer and the overview by Init and
    ''' reloaded in place after each import.
    ''' </summary>
    Public mapData As New MapFile
    ''' <summary>
    ''' Remembers whether the overview was on when the left panel was hidden, so showing the panel
    ''' again can restore it.
    ''' </summary>
    Protected overviewchecked As Boolean = True
    Protected myTerrainStore As TerrainStore
    ''' <summary>
    ''' While True, scrollMe does nothing, so a scrollbar value set inside resetScrollBars does not
    ''' write back into the viewer.
    ''' </summary>
    Private Pausescrolling As Boolean = False
    ''' <summary>
    ''' Named coordinates listed in ComboBox2; choosing one makes its X and Y the offsets subtracted
    ''' from every coordinate shown to the user.
    ''' </summary>
    Private allCoords As New settings.Coordinates
    ''' <summary>
    ''' Bookmarked squares, listed by name in BookmarksMenu and named in the status text when the
    ''' pointer is over one.
    ''' </summary>
    Private bookmarks As New settings.Bookmarks

    ''' <summary>
    ''' setSquareSize runs before any map is loaded; its scrollMe call does nothing then, because
    ''' the viewer has no map data yet.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ToolStripStatusLabel1.Text = "MIMAP"
        ' Indices 0 to 329 in each direction, matching the scrollbar maxima set in
        ' resetScrollBars.
        mapData.MapArray = New Square(329, 329) {}

        SplashScreen1.Show()
        ' Fills in the splash screen's texts, then pumps messages so it can paint before the load
        ' blocks the thread.
        SplashScreen1.SetTexts()
        Application.DoEvents()

        'Load the bookmarks
        setSquareSize(squaresize.Medium)
        allCoords.Load()
        bookmarks.Load()

        ' Entries or names that are Nothing are skipped, so ComboBox2 holds only usable names for
        ' getCoord.
        For Each CO As settings.Coordinates.coord In allCoords.coordList
            If CO IsNot Nothing Then
                If CO.Name IsNot Nothing Then
                    ComboBox2.Items.Add(CO.Name)
                End If
            End If
        Next

        ' Each "&" is doubled so the menu shows it literally instead of taking it as a mnemonic;
        ' BookmarksMenu_Click undoes this before looking the name up.
        For Each c As settings.Coordinates.coord In bookmarks.coordList
            BookmarksMenu.DropDownItems.Add(c.Name.Replace("&", "&&"))
        Next


        ' Created before the map loads; the mouse and selection handlers use it to turn Square ids
        ' into names.
        myTerrainStore = New TerrainStore

        ' Without the file, the viewer is never given map data, so scrollMe stays inert until an
        ' import succeeds.
        If File.Exists(Application.StartupPath & "\map\map.mimap") Then
            mapData.Load()
            Init()
        Else
            MessageBox.Show("No Map Data Found. Please import a map by using the 'File -> Import' option.")
        End If

        SplashScreen1.Hide()

    End Sub

    ''' <summary>
    ''' Connects the loaded map to the viewer and overview, then opens the view centred on square
    ''' (184, 194) with the scrollbars and overview box matching it.
    ''' </summary>
    Public Sub Init()
        MapViewer2.LoadMapData(mapData)
        Overview1.LoadMapData(mapData)
        resetScrollBars()
        ' The width is changed and then restored, which leaves the size as it was while taking the
        ' control through two resizes.
        MapViewer2.Width += 1
        MapViewer2.Width -= 1
        ' centreOn moves the viewer itself, so the bars are reset again afterwards, and scrollMe
        ' then redraws the overview box at the new place.
        MapViewer2.centreOn(184, 194)
        resetScrollBars()
        scrollMe()
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' The left panel is pinned on every resize of the form: to 200 pixels, or to 0 while the
        ' toolbar has it hidden.
        SplitContainer1.SplitterDistance = If(ToolStripButton2.Checked, 200, 0)
    End Sub

    Private Sub LoadMiniMap()
        Overview1.LoadMapData(mapData)
    End Sub

    ''' <summary>
    ''' Any change of either bar, whether made by the user or by code, goes through scrollMe unless
    ''' Pausescrolling is set.
    ''' </summary>
    Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged

        scrollMe()
    End Sub

    Private Sub VScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged
        scrollMe()
    End Sub

    ''' <summary>
    ''' A resize changes how many squares fit, so LargeChange and the clamped bar values must be
    ''' recomputed before the view is redrawn.
    ''' </summary>
    Private Sub MapViewer2_Resized(ByVal s As Object, ByVal e As System.EventArgs) Handles MapViewer2.Resized
        resetScrollBars()
        scrollMe()
    End Sub

    ''' <summary>
    ''' Turns a click on the overview into bar values that centre the viewer on the clicked spot.
    ''' The vertical bar is already flipped, so the overview's top-down e.Y maps straight onto it.
    ''' </summary>
    Private Sub Overview1_AreaChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Overview1.MouseClick
        Dim tempx As Integer
        Dim tempy As Integer
        Dim divisorX As Double
        Dim divisorY As Double

        divisorX = MapViewer2.mapData.Width / Overview1.Width
        divisorY = MapViewer2.mapData.Height / Overview1.Height

        ' Overview pixels are scaled to squares, then half the visible squares and one more are
        ' subtracted: with a 330-wide map, a 165-pixel overview and 20 squares across, a click at
        ' x 80 gives 160 - 10 - 1 = 149.
        tempx = CInt(e.X * divisorX - CInt(MapViewer2.HorizontalSquares / 2)) - 1
        tempy = CInt(e.Y * divisorY - CInt(MapViewer2.VerticalSquares / 2)) - 1

        ' The values are clamped only to Minimum and Maximum; the resetScrollBars call below pulls
        ' back any value that would put the view past the map's end.
        If (tempx > HScrollBar1.Maximum) Then
            tempx = HScrollBar1.Maximum
        End If

        If (tempx < HScrollBar1.Minimum) Then
            tempx = HScrollBar1.Minimum
        End If

        If (tempy > VScrollBar1.Maximum) Then
            tempy = VScrollBar1.Maximum
        End If

        If (tempy < VScrollBar1.Minimum) Then
            tempy = VScrollBar1.Minimum
        End If

        ' Each assignment raises ValueChanged, so the viewer moves here through scrollMe.
        HScrollBar1.Value = tempx
        VScrollBar1.Value = tempy

        resetScrollBars()

    End Sub

    ''' <summary>
    ''' Copies the viewer's X and Y into the bars and clamps them so a full screen of squares fits
    ''' below Maximum.
    ''' </summary>
    Public Sub resetScrollBars()
        ' The maxima differ by one, and the vertical flip in scrollMe and below relies on the 329.
        HScrollBar1.Maximum = 330
        VScrollBar1.Maximum = 329

        HScrollBar1.LargeChange = MapViewer2.squaresOnScreenX
        VScrollBar1.LargeChange = MapViewer2.squaresOnScreenY

        Pausescrolling = True
        ' The scrollbar grows downward but map Y grows upward, so the value is flipped: with
        ' Maximum 329, Y 100 and LargeChange 17 the bar sits at 213, which scrollMe reads back as
        ' Y 100. Pausescrolling stops the ValueChanged handler from writing Y back to the viewer
        ' halfway through this update. Each value here is kept at or above its bar's Minimum, which
        ' a view grown at the top of the map, centred near its left edge, or wider than the map
        ' would pass.
        VScrollBar1.Value = Math.Max(VScrollBar1.Minimum, VScrollBar1.Maximum + 1 - (MapViewer2.Y + VScrollBar1.LargeChange))
        Pausescrolling = False

        ' This assignment and the clamps below run with Pausescrolling off, so each change raises
        ' scrollMe and moves the viewer to the clamped position.
        HScrollBar1.Value = Math.Max(HScrollBar1.Minimum, MapViewer2.X)

        ' With 20 squares across and X at 320, 320 + 20 exceeds 330, so the value becomes 310.
        If HScrollBar1.Value + MapViewer2.squaresOnScreenX > HScrollBar1.Maximum Then
            HScrollBar1.Value = Math.Max(HScrollBar1.Minimum, HScrollBar1.Maximum - MapViewer2.squaresOnScreenX)
        End If

        If VScrollBar1.Value + MapViewer2.squaresOnScreenY > VScrollBar1.Maximum Then
            VScrollBar1.Value = Math.Max(VScrollBar1.Minimum, VScrollBar1.Maximum - MapViewer2.squaresOnScreenY)
        End If

    End Sub

    ''' <summary>
    ''' Pushes the bar values into the viewer's X and Y, then sizes and places the overview's box in
    ''' overview pixels.
    ''' </summary>
    Public Sub scrollMe()
        ' Scroll according to scrollbars
        Dim divisorY As Double
        Dim divisorX As Double

        If MapViewer2.mapData IsNot Nothing Then
            If Overview1 IsNot Nothing Then
                ' Skipped while resetScrollBars is partway through setting the vertical bar.
                If Pausescrolling = False Then
                    If Not MapViewer2 Is Nothing AndAlso Not MapViewer2.mapData Is Nothing Then
                        ' This is the inverse of the flip in resetScrollBars: with a map 330 high,
                        ' value 213 and LargeChange 17, Y becomes 330 - 213 - 17 = 100.
                        MapViewer2.Y = MapViewer2.mapData.Height - VScrollBar1.Value - VScrollBar1.LargeChange
                    End If

                    If Not MapViewer2 Is Nothing AndAlso Not MapViewer2.mapData Is Nothing Then
                        MapViewer2.X = HScrollBar1.Value
                    End If

                    divisorX = MapViewer2.mapData.Width / Overview1.Width
                    divisorY = MapViewer2.mapData.Height / Overview1.Height
                    ' The division is floating-point, so this is the visible square count plus
                    ' one, scaled down: 20 squares with divisor 2 give 21 / 2 = 10.5, and CInt
                    ' rounds that to 10.
                    Overview1.BoxWidth = CInt(((MapViewer2.HorizontalSquares / 2) * 2 + 1) / divisorX)
                    Overview1.BoxHeight = CInt(((MapViewer2.VerticalSquares / 2) * 2 + 1) / divisorY)

                    Overview1.CentrePointX = CInt(MapViewer2.X / divisorX)
                    ' Overview rows grow downward while map Y grows upward, so the scaled Y is
                    ' subtracted from the overview's height.
                    Overview1.CentrePointY = (Overview1.Height) - CInt(MapViewer2.Y / divisorY)
                    Overview1.reDraw()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The chosen coordinate becomes the viewer's offsets; the status bar and info panel subtract
    ''' these from every square they report, so the shown origin moves.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        MapViewer2.xoffset = allCoords.getCoord(ComboBox2.Text).X
        MapViewer2.yOffset = allCoords.getCoord(ComboBox2.Text).Y
        MapViewer2.refreshMe()
        scrollMe()
    End Sub

    ''' <summary>
    ''' Matches the clicked item's text exactly, so any item other than these three is ignored.
    ''' </summary>
    Private Sub ToolStripDropDownButton1_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStripDropDownButton1.DropDownItemClicked
        Select Case e.ClickedItem.Text
            Case "Large"
                setSquareSize(squaresize.Large)
            Case "Medium"
                setSquareSize(squaresize.Medium)
            Case "Small"
                setSquareSize(squaresize.Small)
        End Select
    End Sub

    ''' <summary>
    ''' GroupBox1 takes the panel's height less a 15-pixel margin, and less the overview's height
    ''' while the overview is visible.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        If ToolStripButton1.Checked Then
            Overview1.Visible = True
            GroupBox1.Height = SplitContainer1.Panel1.Height - Overview1.Height - 15
        Else
            Overview1.Visible = False
            GroupBox1.Height = SplitContainer1.Panel1.Height - 15
        End If
    End Sub

    ''' <summary>
    ''' Hiding the left panel also unchecks and disables the overview button; showing it again
    ''' re-enables the button and rechecks it only if overviewchecked says it was on before.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        If ToolStripButton2.Checked Then
            SplitContainer1.SplitterDistance = 200
            ToolStripButton1.Enabled = True
            If overviewchecked Then
                ToolStripButton1.Checked = True
            End If
        Else
            ' Saved before the button is forced off below, or the earlier state would be lost.
            overviewchecked = ToolStripButton1.Checked
            SplitContainer1.SplitterDistance = 0
            ToolStripButton1.Enabled = False
            ToolStripButton1.Checked = False
        End If
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        AboutBox1.Show()
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Writes the pointed square's shown coordinates, its contents and bookmark, and its distance
    ''' in turns from the selected square to the status bar.
    ''' </summary>
    Private Sub MapViewer2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MapViewer2.MouseMove
        Dim tempx As Integer
        Dim tempy As Integer
        Dim tileChange As String
        Dim message As New StringBuilder

        'get the coords of this mouse event
        tempx = Int(e.X / MapViewer2.SquareSize) + MapViewer2.X
        ' Pixel rows are flipped to map rows: with SquareSize 25 and a viewer 500 high, e.Y 490
        ' gives Int(35 / 25) = 1, plus the viewer's Y.
        tempy = Int((MapViewer2.Height + MapViewer2.SquareSize - e.Y) / MapViewer2.SquareSize) + MapViewer2.Y

        message.Append("(")
        message.Append((tempx - MapViewer2.xoffset).ToString)
        message.Append(",")
        message.Append((tempy - MapViewer2.yOffset).ToString)
        message.Append(")")

        ' Only the upper bounds are tested before the array is indexed.
        If tempx < mapData.Width AndAlso tempy < mapData.Height Then
            If mapData.MapArray(tempx, tempy) IsNot Nothing Then 'Make sure the square has content
                Dim s As Square = mapData.MapArray(tempx, tempy)
                ' An id of 0 means an empty slot, so only ids above zero are named; "&" in the
                ' terrain name is doubled so the status label shows it literally.
                message.Append(" " & myTerrainStore.getTerrain(s.terrain).Replace("&", "&&"))

                If s.creature1 > 0 Then
                    message.Append(", ")
                    message.Append(myTerrainStore.getCreature(s.creature1))
                End If

                If s.creature2 > 0 Then
                    message.Append(", ")
                    message.Append(myTerrainStore.getCreature(s.creature2))
                End If

                If s.creature3 > 0 Then
                    message.Append(", ")
                    message.Append(myTerrainStore.getCreature(s.creature3))
                End If

                If s.plant1 > 0 Then
                    message.Append(", ")
                    message.Append(myTerrainStore.getPlant(s.plant1))
                End If

                If s.plant2 > 0 Then
                    message.Append(", ")
                    message.Append(myTerrainStore.getPlant(s.plant2))
                End If

                If s.plant3 > 0 Then
                    message.Append(", ")
                    message.Append(myTerrainStore.getPlant(s.plant3))
                End If

                If s.location1 > 0 Then
                    message.Append(", ")
                    message.Append(myTerrainStore.getLocation(s.location1))
                End If

                If s.location2 > 0 Then
                    message.Append(", ")
                    message.Append(myTerrainStore.getLocation(s.location2))
                End If

                If s.location3 > 0 Then
                    message.Append(", ")
                    message.Append(myTerrainStore.getLocation(s.location3))
                End If

                ' getName returns an object whose Name is shown, or Nothing when the square has no
                ' bookmark.
                If bookmarks.getName(tempx, tempy) IsNot Nothing Then
                    message.Append(",")
                    message.Append(" Bookmark: " & bookmarks.getName(tempx, tempy).Name.Replace("&", "&&"))
                End If

                s = Nothing
            End If
        End If

        ' A selectedX of 0 is taken as no selection, and no distance is shown while the pointer is
        ' on the selected square itself.
        If Not MapViewer2.selectedX = 0 Then
            'Compare tempx/y with selected x/y
            Dim x As Integer
            Dim y As Integer
            If Not (MapViewer2.selectedX = tempx AndAlso MapViewer2.selectedY = tempy) Then
                x = tempx - MapViewer2.selectedX
                y = tempy - MapViewer2.selectedY
                tileChange = " (" & x.ToString & "," & y.ToString & ")"
                Dim units As Integer

                x = Math.Abs(x)
                y = Math.Abs(y)

                ' Distance is the larger of the two absolute deltas, divided by 8 and rounded up:
                ' a delta of (-10, 3) gives Ceiling(10 / 8) = 2, shown as "2 turns. (-10,3)".
                If x > y Then
                    If x = 0 Then
                        units = 0
                    Else
                        units = CInt(Math.Ceiling(x / 8))

                    End If
                Else
                    If y = 0 Then
                        units = 0
                    Else
                        units = CInt(Math.Ceiling(y / 8))
                    End If

                End If

                message.Append(". From selected square: ")
                message.Append(units)
                message.Append(" turn")
                If units <> 1 Then
                    message.Append("s")
                End If
                message.Append(".")
                message.Append(tileChange)
            End If
        End If
        ToolStripStatusLabel1.Text = message.ToString

    End Sub

    ''' <summary>
    ''' Fills the info panel with one line per item of the newly selected square, in the order
    ''' terrain, bookmark, features, creatures, plants, or "Unknown" for a square with no data.
    ''' </summary>
    Private Sub selectedSquareChanged(ByVal sender As Object, ByVal e As squareChangedEventArgs) Handles MapViewer2.squareChanged
        Dim message As New StringBuilder

        message.Append("Co-ordinates: ")
        message.Append((e.X - MapViewer2.xoffset).ToString)
        message.Append(",")
        message.Append((e.Y - MapViewer2.yOffset).ToString)
        message.Append(vbNewLine)

        message.Append("Terrain: ")
        ' e.X and e.Y index the array directly, without the offsets; the offsets only change the
        ' coordinates shown.
        If mapData.MapArray(e.X, e.Y) IsNot Nothing Then
            Dim s As Square = mapData.MapArray(e.X, e.Y)
            message.Append(" " & myTerrainStore.getTerrain(s.terrain))
            If bookmarks.getName(e.X, e.Y) IsNot Nothing Then
                message.Append(vbNewLine)
                message.Append("Bookmark: " & bookmarks.getName(e.X, e.Y).Name)
            End If
            If s.location1 > 0 Then
                message.Append(vbNewLine)
                message.Append("Feature: ")
                message.Append(myTerrainStore.getLocation(s.location1))
            End If

            If s.location2 > 0 Then
                message.Append(vbNewLine)
                message.Append("Feature: ")
                message.Append(myTerrainStore.getLocation(s.location2))
            End If

            If s.location3 > 0 Then
                message.Append(vbNewLine)
                message.Append("Feature: ")
                message.Append(myTerrainStore.getLocation(s.location3))
            End If

            If s.creature1 > 0 Then
                message.Append(vbNewLine)
                message.Append("Creature: ")
                message.Append(myTerrainStore.getCreature(s.creature1))
            End If

            If s.creature2 > 0 Then
                message.Append(vbNewLine)
                message.Append("Creature: ")
                message.Append(myTerrainStore.getCreature(s.creature2))
            End If

            If s.creature3 > 0 Then
                message.Append(vbNewLine)
                message.Append("Creature: ")
                message.Append(myTerrainStore.getCreature(s.creature3))
            End If

            If s.plant1 > 0 Then
                message.Append(vbNewLine)
                message.Append("Plant: ")
                message.Append(myTerrainStore.getPlant(s.plant1))
            End If

            If s.plant2 > 0 Then
                message.Append(vbNewLine)
                message.Append("Plant: ")
                message.Append(myTerrainStore.getPlant(s.plant2))
            End If

            If s.plant3 > 0 Then
                message.Append(vbNewLine)
                message.Append("Plant: ")
                message.Append(myTerrainStore.getPlant(s.plant3))
            End If

            s = Nothing
        Else
            message.Append("Unknown")
        End If

        info.Text = message.ToString
    End Sub

    ''' <summary>
    ''' The import dialog is modal; the map is reloaded afterwards only if the map file then exists,
    ''' so a cancelled import with no file leaves the view unchanged.
    ''' </summary>
    Private Sub FromBadCompanyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromBadCompanyToolStripMenuItem.Click

        BCImport.ShowDialog()

        If File.Exists(Application.StartupPath & "\map\map.mimap") Then
            ' A fresh TerrainStore replaces the old one before the map is read again.
            myTerrainStore = New TerrainStore
            mapData.Load()
            Init()
        End If
        Application.DoEvents()

    End Sub

    Private Sub ViewSquareSizeSmall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewSquareSizeSmall.Click
        setSquareSize(squaresize.Small)
    End Sub

    Private Sub ViewSquareSizeMedium_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewSquareSizeMedium.Click
        setSquareSize(squaresize.Medium)
    End Sub

    Private Sub ViewSquareSizeLarge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewSquareSizeLarge.Click
        setSquareSize(squaresize.Large)
    End Sub

    ''' <summary>
    ''' Sets the viewer's square size and keeps both sets of size menu items in step: the chosen
    ''' size is checked and disabled, and the other two are unchecked and enabled.
    ''' </summary>
    Private Sub setSquareSize(ByVal size As squaresize)
        ' Set, and the viewer's square counts refreshed, before the scrollbars are reset, so the
        ' reset and the overview's box below read the new viewer state.
        MapViewer2.SquareSize = size
        MapViewer2.refreshMe()
        Select Case size
            Case squaresize.Small
                SmallToolStripMenuItem1.Checked = True
                SmallToolStripMenuItem1.Enabled = False
                ViewSquareSizeSmall.Checked = True
                ViewSquareSizeSmall.Enabled = False

                MediumToolStripMenuItem1.Checked = False
                MediumToolStripMenuItem1.Enabled = True
                ViewSquareSizeMedium.Checked = False
                ViewSquareSizeMedium.Enabled = True

                LargeToolStripMenuItem1.Checked = False
                LargeToolStripMenuItem1.Enabled = True
                ViewSquareSizeLarge.Checked = False
                ViewSquareSizeLarge.Enabled = True
            Case squaresize.Medium
                SmallToolStripMenuItem1.Checked = False
                SmallToolStripMenuItem1.Enabled = True
                ViewSquareSizeSmall.Checked = False
                ViewSquareSizeSmall.Enabled = True

                MediumToolStripMenuItem1.Checked = True
                MediumToolStripMenuItem1.Enabled = False
                ViewSquareSizeMedium.Checked = True
                ViewSquareSizeMedium.Enabled = False


                LargeToolStripMenuItem1.Checked = False
                LargeToolStripMenuItem1.Enabled = True
                ViewSquareSizeLarge.Checked = False
                ViewSquareSizeLarge.Enabled = True
            Case squaresize.Large

                SmallToolStripMenuItem1.Checked = False
                SmallToolStripMenuItem1.Enabled = True
                ViewSquareSizeSmall.Checked = False
                ViewSquareSizeSmall.Enabled = True

                MediumToolStripMenuItem1.Checked = False
                MediumToolStripMenuItem1.Enabled = True
                ViewSquareSizeMedium.Checked = False
                ViewSquareSizeMedium.Enabled = True

                LargeToolStripMenuItem1.Checked = True
                LargeToolStripMenuItem1.Enabled = False
                ViewSquareSizeLarge.Checked = True
                ViewSquareSizeLarge.Enabled = False
        End Select
        resetScrollBars()
        scrollMe()
        ' Forces a repaint at the new square size after the scroll position has been settled.
        MapViewer2.Invalidate()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Writes every square that holds data to a chosen XML file; cancelling the dialog writes
    ''' nothing.
    ''' </summary>
    Private Sub ToXMLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToXMLToolStripMenuItem.Click
        Dim SF As New SaveFileDialog
        SF.AddExtension = True
        SF.DefaultExt = "xml"
        SF.Filter = "XML Document|*.xml"
        If SF.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If

        ' One square element for each square that holds something, with its array position and
        ' the values of the Square.
        Dim doc As New Xml.XmlDocument
        Dim root As Xml.XmlElement = doc.CreateElement("map")
        For x = 0 To mapData.Width - 1
            For y = 0 To mapData.Height - 1
                Dim s As Square = mapData.MapArray(x, y)
                ' Squares whose byte form is all zeros are left out along with missing ones.
                If s IsNot Nothing AndAlso s.toByteArray().Any(Function(b) b > 0) Then
                    Dim node As Xml.XmlElement = doc.CreateElement("square")
                    node.SetAttribute("x", x.ToString)
                    node.SetAttribute("y", y.ToString)
                    For Each item As String In {"terrain", "location1", "location2", "location3", "plant1", "plant2", "plant3", "creature1", "creature2", "creature3"}
                        ' CallByName reads each property by name at run time, so every name in
                        ' this list must match a member of Square, or the call fails when it runs.
                        node.AppendChild(doc.CreateElement(item)).InnerText = CallByName(s, item, CallType.Get).ToString
                    Next
                    root.AppendChild(node)
                End If
            Next
        Next

        ' An XmlDocument accepts the declaration only as its first node, so it is appended before
        ' the root; Save then writes the file in the declared encoding.
        doc.AppendChild(doc.CreateXmlDeclaration("1.0", "ISO-8859-1", Nothing))
        doc.AppendChild(root)
        doc.Save(SF.FileName)
    End Sub

    ''' <summary>
    ''' Reads a chosen .kln file, saves it as the current map, and reloads and re-displays it; the
    ''' terrain store is kept as it is.
    ''' </summary>
    Private Sub FromKLNFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromKLNFileToolStripMenuItem.Click

        Dim KLN As OpenFileDialog = New OpenFileDialog
        KLN.DefaultExt = "kln"
        KLN.AddExtension = True
        KLN.Filter = "KLN Map File|*.kln"

        If KLN.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If

        Dim importedFile As MapFile = Import.KLN(KLN.FileName)

        ' The imported MapFile is only saved; the form goes on using mapData, which Load fills
        ' from what was saved.
        importedFile.Save()

        mapData.Load()
        Init()

    End Sub

    ''' <summary>
    ''' Centres the viewer on the clicked bookmark and re-syncs the bars, whose value changes redraw
    ''' the overview through scrollMe.
    ''' </summary>
    Private Sub BookmarksMenu_Click(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles BookmarksMenu.DropDownItemClicked
        ' The menu text has "&&" where the bookmark name has "&", so it is turned back before the
        ' lookup.
        MapViewer2.centreOn(bookmarks.getCoord(e.ClickedItem.Text.Replace("&&", "&")).X, bookmarks.getCoord(e.ClickedItem.Text.Replace("&&", "&")).Y)
        resetScrollBars()
    End Sub

End Class
