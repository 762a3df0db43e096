Imports System.Drawing.Drawing2D

''' <summary>
''' Small view of the whole map, one pixel per square scaled to the control, with a red box marking
''' the area on view.
''' </summary>
Public Class overview
    Inherits System.Windows.Forms.Control

    Private _mapData As MapFile
    Private miniBitMap As Bitmap
    Private miniMap As Image
    Public CentrePointX, CentrePointY As Integer
    Public BoxWidth As Integer = 11
    Public BoxHeight As Integer = 7

    Public Sub LoadMapData(ByRef mapData As MapFile)
        _mapData = mapData
        'first we create a bitmap
        Dim myImage, miniMapCache As Bitmap
        Dim i, j As Integer
        Dim usingTerrainColours As Boolean = False
        ' One pixel per map square. Every square goes to row Height - 1 - j so a larger y sits
        ' higher, as in MapViewer.
        If miniBitMap IsNot Nothing Then miniBitMap.Dispose()
        miniBitMap = New Bitmap(_mapData.Width, _mapData.Height)
        For i = 0 To _mapData.Width - 1
            For j = 0 To _mapData.Height - 1
                If _mapData._mapArray(i, j) Is Nothing Then
                    miniBitMap.SetPixel(i, _mapData.Height - 1 - j, Color.White)
                ElseIf _mapData.MapArray(i, j).terrain = 0 Then
                    miniBitMap.SetPixel(i, _mapData.Height - 1 - j, Color.White)
                ElseIf usingTerrainColours Then
                    miniBitMap.SetPixel(i, _mapData.Height - 1 - j, getTerrainColour(_mapData._mapArray(i, j).terrain))
                Else
                    miniBitMap.SetPixel(i, _mapData.Height - 1 - j, Color.DarkGreen)
                End If
            Next
        Next
        'the creat a graphic object
        myImage = New Bitmap(miniBitMap)
        ' The bitmap is scaled once to 188 by 188, and OnPaint stretches that cache to the control
        ' size.
        miniMapCache = New Bitmap(188, 188)
        Dim g As Graphics = Graphics.FromImage(miniMapCache)
        g.DrawImage(myImage, 0, 0, miniMapCache.Width, miniMapCache.Height)
        g.Dispose()
        myImage.Dispose()
        BackColor = System.Drawing.Color.White
        If miniMap IsNot Nothing Then miniMap.Dispose()
        miniMap = miniMapCache
    End Sub

    Public Sub reDraw()
        Invalidate()
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        DoubleBuffered = True
    End Sub

    ''' <summary>
    ''' Covers types 0 to 9 only. Any other value returns an empty Color.
    ''' </summary>
    Protected Function getTerrainColour(ByVal terrainType As Byte) As Color
        Select Case terrainType
            Case 0
                Return Color.White
            Case 1
                Return Color.DarkBlue
            Case 2
                Return Color.Aqua
            Case 3
                Return Color.Yellow
            Case 4
                Return Color.Orange
            Case 5
                Return Color.BurlyWood
            Case 6
                Return Color.Beige
            Case 7
                Return Color.Green
            Case 8
                Return Color.Black
            Case 9
                Return Color.Pink
        End Select
    End Function

    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pe)
        ' The box is drawn after the map so it stays on top, and it is drawn even with no map
        ' loaded. CentrePointY is its bottom edge, since the top sits BoxHeight above it.
        If Not miniMap Is Nothing Then pe.Graphics.DrawImage(miniMap, 0, 0, Width, Height)
        'Draw a red box
        pe.Graphics.DrawRectangle(Pens.Red, CentrePointX, CentrePointY - BoxHeight, BoxWidth, BoxHeight)
    End Sub

    Public Event AreaChanged(ByVal sender As Object, ByVal e As System.EventArgs)

End Class
