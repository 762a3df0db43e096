Imports System.Drawing.Drawing2D

''' <summary>
''' Draws the visible part of mapData as a grid of squares, with rows running upward from the bottom
''' edge and coordinate labels along the top and right.
''' </summary>
Public Class MapViewer
    Inherits System.Windows.Forms.Control

    Public mapData As MapFile
    Public xoffset As Integer = 0
    Public yOffset As Integer = 0
    Public selectedX As Integer = 0
    Public selectedY As Integer = 0
    Protected myImage As Image
    Public myTerrainStore As New TerrainStore
    Public HorizontalSquares As Integer = 24
    Public VerticalSquares As Integer = 24
    Public SquareSize As Int32 = 25



    ''' <summary>
    ''' Only stores the reference. The square counts are recalculated by refreshMe, which does
    ''' nothing until a map is loaded.
    ''' </summary>
    Public Sub LoadMapData(ByRef map As MapFile)
        mapData = map
    End Sub

    Public ReadOnly Property localX() As Integer
        Get
            Return X - xoffset
        End Get
    End Property

    Public ReadOnly Property localY() As Integer
        Get
            Return Y - yOffset
        End Get
    End Property

    Public ReadOnly Property SelectedLocalX() As Integer
        Get
            Return selectedX - xoffset
        End Get
    End Property

    Public ReadOnly Property SelectedLocalY() As Integer
        Get
            Return selectedY - yOffset
        End Get
    End Property

    Private _X As Int32 = 174
    Private _Y As Int32 = 187

    ''' <summary>
    ''' The setter repaints only when the value changes. centreOn writes _X and _Y directly and
    ''' repaints through refreshMe instead.
    ''' </summary>
    Public Property [X]() As Integer
        Get
            Return _X
        End Get
        Set(ByVal Value As Integer)
            If _X <> Value Then
                _X = Value
                refreshSquares()
                Invalidate()
            End If
        End Set
    End Property

    Public Property [Y]() As Integer
        Get
            Return _Y
        End Get
        Set(ByVal Value As Integer)
            If _Y <> Value Then
                _Y = Value
                refreshSquares()
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' At 650 by 625 pixels and SquareSize 25 there are 26 squares across and 25 down. CInt rounds
    ''' 12.5 to 12, so _X becomes x - 13 and _Y becomes y - 12.
    ''' </summary>
    Public Sub centreOn(ByVal x As Integer, ByVal y As Integer)
        _X = x - CInt(squaresOnScreenX / 2)
        _Y = y - CInt(squaresOnScreenY / 2)
        refreshMe()
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        DoubleBuffered = True
        BackColor = System.Drawing.Color.White
        refreshSquares()
    End Sub

    Public Sub refreshSquares()
    End Sub

    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pe)

        'Draw toolbar, etc

        'draw visible squares
        If Not mapData Is Nothing Then

            ' Rows are drawn from the bottom edge upward, so a larger map y appears higher on
            ' screen.
            Dim drawX As Integer = 0
            Dim drawY As Integer = Me.Height

            Dim xx, yy As Integer
            Dim xmax, ymax As Integer

            ' Away from the right edge H + 2 columns are drawn, and near it H - 1. With H 24 and
            ' _X 174 on a 300-wide map, xmax is 199 (26 columns). On a 190-wide map, 198 exceeds
            ' 188, so xmax is 196, which the limit below brings back to the last column, 189.
            If _X + HorizontalSquares > mapData.Width - 2 Then
                xmax = _X + HorizontalSquares - 2
            Else
                xmax = _X + HorizontalSquares + 1
            End If
            ' Same rule for rows, but the edge test uses Height - 1.
            If _Y + VerticalSquares > mapData.Height - 1 Then
                ymax = _Y + VerticalSquares - 2
            Else
                ymax = _Y + VerticalSquares + 1
            End If
            ' Near the map's edge the rules above can pass its last column or row, so both stop there.
            xmax = Math.Min(xmax, mapData.Width - 1)
            ymax = Math.Min(ymax, mapData.Height - 1)
            ' Any exception inside the loops ends drawing of the remaining squares without an
            ' error. The labels below are still drawn.
            Try
                For yy = _Y To ymax
                    For xx = _X To xmax
                        ' Squares with no map entry get only their outline.
                        If Not mapData._mapArray(xx, yy) Is Nothing Then
                            With mapData.MapArray(xx, yy)
                                'obviously this get's complex. eventually, smaller squares should have
                                ' arrows indicating change. Later still we should have terrain border based
                                ' on the other terrains around them, with any creatures or plant life, and
                                'locations or buildings water other surface effects on them
                                'BAsically each type of object should be drawn with handlers, and all objects should
                                'be layered from the base up, and possibly animated
                                'eg. caves, ruins, farms,
                                'grass, snow, dirt, and paths can be set on limited terrains
                                'pastures, bodies of water(lakes, streams, etc ) can overwrite any terrains
                                'wild creatures and plants, are placed on any terrain, areipn, and can simulate pastures
                                ' (graze in fields)
                                'signs & inns can be on any terrain

                                Select Case SquareSize
                                    ' At 25 pixels one image stands for the whole square, picked
                                    ' in the order location, plant, creature, then bare terrain.
                                    Case 25
                                        If .location1 > 0 Or .location2 > 0 Or .location3 > 0 Then
                                            myTerrainStore.setLocation(myImage, mapData.MapArray(xx, yy))
                                        ElseIf .plant1 > 0 Or .plant2 > 0 Or .plant3 > 0 Then
                                            myTerrainStore.setPlant(myImage)
                                        ElseIf .creature1 > 0 Or .creature2 > 0 Or .creature3 > 0 Then
                                            myTerrainStore.setCreature(myImage)
                                        Else
                                            myTerrainStore.SetTerrain(myImage, mapData.MapArray(xx, yy).terrain)
                                        End If
                                        ' A location with no image, as for location1 0, leaves the square bare.
                                        If Not myImage Is Nothing Then pe.Graphics.DrawImage(myImage, drawX, drawY, SquareSize, SquareSize)

                                    ' At 75 pixels the terrain is the base, with plant, creature
                                    ' and location icons drawn over it at fixed offsets inside the
                                    ' square.
                                    Case 75
                                        myTerrainStore.SetTerrain(myImage, mapData.MapArray(xx, yy).terrain)
                                        pe.Graphics.DrawImage(myImage, drawX, drawY, SquareSize, SquareSize)


                                        If .plant1 > 0 Or .plant2 > 0 Or .plant3 > 0 Then
                                            myTerrainStore.setPlant(myImage)
                                            pe.Graphics.DrawImage(myImage, drawX + 50, drawY + 49, 15, 15)
                                        End If
                                        If .creature1 > 0 Or .creature2 > 0 Or .creature3 > 0 Then
                                            myTerrainStore.setCreature(myImage)
                                            pe.Graphics.DrawImage(myImage, drawX + 10, drawY + 10, 20, 20)
                                        End If
                                        If .location1 > 0 Or .location2 > 0 Or .location3 > 0 Then
                                            myTerrainStore.setLocation(myImage, mapData.MapArray(xx, yy))
                                            If Not myImage Is Nothing Then
                                                pe.Graphics.DrawImage(myImage, drawX + 10, drawY + 46, 20, 20)
                                            End If
                                        End If
                                    ' At 5 pixels only a flat terrain colour is filled, and no
                                    ' outline follows because outlines need SquareSize above 5.
                                    ' Any size other than 25, 75 or 5 draws outlines only.
                                    Case 5
                                        pe.Graphics.FillRectangle(myTerrainStore.getTerrainBrush(mapData._mapArray(xx, yy).terrain), drawX, drawY, SquareSize, SquareSize)
                                End Select
                            End With
                        End If
                        ' Zero in either selected coordinate counts as no selection.
                        If selectedX <> 0 AndAlso selectedY <> 0 Then
                            If selectedX = xx AndAlso selectedY = yy Then
                                ' Two red rectangles inset by 2 and 3 pixels give a thicker box
                                ' than one 1-pixel pen.
                                If SquareSize > 5 Then pe.Graphics.DrawRectangle(Pens.Red, (drawX + 2), (drawY + 2), (SquareSize - 3), (SquareSize - 3))
                                'make a bigger box
                                If SquareSize > 5 Then pe.Graphics.DrawRectangle(Pens.Red, (drawX + 3), (drawY + 3), (SquareSize - 5), (SquareSize - 5))
                            Else
                                If SquareSize > 5 Then pe.Graphics.DrawRectangle(Pens.Black, drawX, drawY, SquareSize, SquareSize)
                            End If
                        Else
                            If SquareSize > 5 Then pe.Graphics.DrawRectangle(Pens.Black, drawX, drawY, SquareSize, SquareSize)
                        End If
                        drawX = drawX + SquareSize
                    Next
                    drawX = 0
                    drawY = drawY - SquareSize
                Next
            Catch
            End Try
        End If
        'underlay a filled box so we can draw over it
        If SquareSize >= 25 Then
            ' White strips across the top and down the right edge cover the squares there so the
            ' labels stay readable.
            pe.Graphics.FillRectangle(Brushes.White, 0, 0, Width, 25)
            pe.Graphics.FillRectangle(Brushes.White, Width - SquareSize, 0, SquareSize, Height)

            Dim myFont As New Font("Arial", 12, FontStyle.Regular, GraphicsUnit.Pixel)
            Dim i As Integer
            For i = 0 To VerticalSquares
                ' Row labels go upward from the bottom, matching the order the rows are drawn in.
                pe.Graphics.DrawString(_Y + i - yOffset, myFont, Brushes.Black, Width - SquareSize, Height + 5 - (i * SquareSize))
            Next
            For i = 0 To HorizontalSquares
                pe.Graphics.DrawString(_X + i - xoffset, myFont, Brushes.Black, (i * (SquareSize)) + 5, 0)
            Next
            myFont.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Resized fires before the square counts are recalculated, so handlers still see the old
    ''' HorizontalSquares and VerticalSquares.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        RaiseEvent Resized(Me, EventArgs.Empty)
        MyBase.OnResize(e)
        refreshMe()
    End Sub

    Public Sub refreshMe()
        If Not mapData Is Nothing Then
            Me.Invalidate()
            ' Two columns and one row are left for the labels. At 650 by 625 pixels and SquareSize
            ' 25 this gives 26 - 2 = 24 across and 25 - 1 = 24 down.
            HorizontalSquares = Int(Width / SquareSize) - 2
            VerticalSquares = Int(Height / SquareSize) - 1
            ' Only SquareSize 75 uses the large images. 25 and 5 both use medium.
            If SquareSize = 75 Then
                myTerrainStore.size = "Large"
            Else
                myTerrainStore.size = "Medium"
            End If
            refreshSquares()
            Invalidate()
        End If
    End Sub

    Public Event Resized(ByVal s As Object, ByVal e As EventArgs)

    Protected Overrides Sub OnMouseClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseClick(e)

        'Which square did we click on
        Dim clickX As Int32 = Int(e.X / SquareSize) + [X]
        ' Mirrors the upward row order. With Height 625 and SquareSize 25, a click at e.Y 610
        ' gives Int(40 / 25) = 1, so the row is Y + 1.
        Dim clickY As Int32 = Int((Me.Height + SquareSize - e.Y) / SquareSize) + [Y]
        selectedX = clickX : selectedY = clickY
        ' selectedX and selectedY are updated before squareChanged fires, so handlers can read
        ' them.
        Invalidate()
        'fire both this and the owner?
        RaiseEvent squareChanged(Me, New squareChangedEventArgs(clickX, clickY, xoffset, yOffset))
    End Sub

    Public Event squareChanged(ByVal s As Object, ByVal e As squareChangedEventArgs)

    ''' <summary>
    ''' CInt rounds, unlike the Int in refreshMe, so 640 pixels at SquareSize 25 gives 26 here but
    ''' 25 - 2 = 23 there.
    ''' </summary>
    Public ReadOnly Property squaresOnScreenX() As Integer
        Get
            Return CInt(Width / SquareSize)
        End Get
    End Property
    Public ReadOnly Property squaresOnScreenY() As Integer
        Get
            Return CInt(Height / SquareSize)
        End Get
    End Property
End Class

Public Class squareChangedEventArgs
    Inherits EventArgs
    Public X, Y, xOffset, yOffset As Integer
    Public Sub New(ByVal xcoord As Integer, ByVal ycoord As Integer, ByVal xcoordOffset As Integer, ByVal ycoordOffset As Integer)
        X = xcoord
        Y = ycoord
        xOffset = xcoordOffset
        yOffset = ycoordOffset
    End Sub
End Class
