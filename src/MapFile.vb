Imports System.IO
Imports System.Text

''' <summary>
''' Holds a grid of Square objects and saves it to, or loads it from, a binary file at one fixed
''' path under the application folder.
''' </summary>
Public Class MapFile
    ''' <summary>
    ''' Public field behind MapArray; Load fills the grid through this field after resizing it
    ''' through the property.
    ''' </summary>
    Public _mapArray As Square(,)

    Private MAP_FILE As String = Application.StartupPath & "\map\map.mimap"

    Public Property MapArray() As Square(,)
        Get
            Return _mapArray
        End Get
        Set(ByVal value As Square(,))
            _mapArray = value
        End Set
    End Property

    ''' <summary>
    ''' Width and Height read the lengths of the array's dimensions, so both throw if no grid has
    ''' been set.
    ''' </summary>
    Public ReadOnly Property Width() As Integer
        Get
            Return MapArray.GetLength(0)
        End Get
    End Property

    Public ReadOnly Property Height() As Integer
        Get
            Return MapArray.GetLength(1)
        End Get
    End Property

    ''' <summary>
    ''' Writes a 5-byte ASCII signature, the last x index and last y index as two bytes each, the
    ''' record size 13, and then one 13-byte record per cell, column by column with y changing
    ''' fastest. Cells that are Nothing are written as an all-zero Square.
    ''' </summary>
    Public Sub Save()
        Using mapFileStream As New FileStream(MAP_FILE, FileMode.Create, FileAccess.Write)
            mapFileStream.Position = 0

            Dim ascii As New ASCIIEncoding

            mapFileStream.Write(ascii.GetBytes("MIMAP"), 0, 5)

            ' The last index of each dimension, which Load reads back as the array's bounds.
            mapFileStream.Write(BitConverter.GetBytes(Width - 1), 0, 2)
            ' Only the low two bytes of each Integer are kept; on a little-endian machine 329 is
            ' written as 73 and then 1.
            mapFileStream.Write(BitConverter.GetBytes(Height - 1), 0, 2)
            ' This byte equals the length of the array returned by Square.toByteArray, and Load
            ' reads it back as the record size.
            mapFileStream.WriteByte(13)

            Dim nullSquare As New Square

            For i = 0 To Width - 1
                For j = 0 To Height - 1
                    If MapArray(i, j) Is Nothing Then
                        mapFileStream.WriteByte(nullSquare.toByteArray()(0))
                        mapFileStream.WriteByte(nullSquare.toByteArray()(1))
                        mapFileStream.WriteByte(nullSquare.toByteArray()(2))
                        mapFileStream.WriteByte(nullSquare.toByteArray()(3))
                        mapFileStream.WriteByte(nullSquare.toByteArray()(4))
                        mapFileStream.WriteByte(nullSquare.toByteArray()(5))
                        mapFileStream.WriteByte(nullSquare.toByteArray()(6))
                        mapFileStream.WriteByte(nullSquare.toByteArray()(7))
                        mapFileStream.WriteByte(nullSquare.toByteArray()(8))
                        mapFileStream.WriteByte(nullSquare.toByteArray()(9))
                        mapFileStream.WriteByte(nullSquare.toByteArray()(10))
                        mapFileStream.WriteByte(nullSquare.toByteArray()(11))
                        mapFileStream.WriteByte(nullSquare.toByteArray()(12))
                    Else
                        mapFileStream.WriteByte(MapArray(i, j).toByteArray()(0))
                        mapFileStream.WriteByte(MapArray(i, j).toByteArray()(1))
                        mapFileStream.WriteByte(MapArray(i, j).toByteArray()(2))
                        mapFileStream.WriteByte(MapArray(i, j).toByteArray()(3))
                        mapFileStream.WriteByte(MapArray(i, j).toByteArray()(4))
                        mapFileStream.WriteByte(MapArray(i, j).toByteArray()(5))
                        mapFileStream.WriteByte(MapArray(i, j).toByteArray()(6))
                        mapFileStream.WriteByte(MapArray(i, j).toByteArray()(7))
                        mapFileStream.WriteByte(MapArray(i, j).toByteArray()(8))
                        mapFileStream.WriteByte(MapArray(i, j).toByteArray()(9))
                        mapFileStream.WriteByte(MapArray(i, j).toByteArray()(10))
                        mapFileStream.WriteByte(MapArray(i, j).toByteArray()(11))
                        mapFileStream.WriteByte(MapArray(i, j).toByteArray()(12))
                    End If
                Next
            Next

        End Using
    End Sub

    ''' <summary>
    ''' Reads the header, resizes the grid to the stored bounds, and fills it in the same
    ''' column-by-column order that Save used. The signature bytes are skipped, not compared.
    ''' </summary>
    Public Sub Load()
        Dim dimensionByte(1) As Byte
        dimensionByte(0) = 0
        dimensionByte(1) = 0

        Using mapFileStream As New FileStream(MAP_FILE, FileMode.Open, FileAccess.Read)

            mapFileStream.Position = 5

            dimensionByte(0) = mapFileStream.ReadByte
            dimensionByte(1) = mapFileStream.ReadByte

            Dim lastX As Integer = BitConverter.ToInt16(dimensionByte, 0)

            dimensionByte(0) = mapFileStream.ReadByte
            dimensionByte(1) = mapFileStream.ReadByte

            Dim lastY As Integer = BitConverter.ToInt16(dimensionByte, 0)

            ' A record longer than 13 bytes can still be read, but only its first 13 bytes become
            ' Square fields.
            Dim structureSize As Byte = mapFileStream.ReadByte()

            Dim currentByte(structureSize - 1) As Byte
            Dim currentSquare As New Square

            Dim xvar As Integer = 0
            Dim yvar As Integer = 0

            ReDim MapArray(lastX, lastY)

            ' The record count is (lastX + 1) * (lastY + 1), which is 108900 for a 330 by 330
            ' grid.
            For i = 0 To ((lastX + 1) * (lastY + 1)) - 1
                For j = 0 To structureSize - 1
                    currentByte(j) = mapFileStream.ReadByte()
                Next

                currentSquare = New Square

                currentSquare.terrain = currentByte(0)
                currentSquare.location1 = currentByte(1)
                currentSquare.location2 = currentByte(2)
                currentSquare.location3 = currentByte(3)

                currentSquare.plant1 = currentByte(4)
                currentSquare.plant2 = currentByte(5)
                currentSquare.plant3 = currentByte(6)

                ' Each creature id takes two bytes, starting at offsets 7, 9 and 11.
                currentSquare.creature1 = BitConverter.ToInt16(currentByte, 7)
                currentSquare.creature2 = BitConverter.ToInt16(currentByte, 9)
                currentSquare.creature3 = BitConverter.ToInt16(currentByte, 11)

                _mapArray(xvar, yvar) = currentSquare

                ' y advances first and wraps to 0 after passing lastY, which moves on to the next
                ' x: with lastY 329, record number 330, counting from 0, lands at (1, 0).
                yvar += 1
                If yvar > lastY Then
                    yvar = 0
                    xvar += 1
                End If
            Next

        End Using
    End Sub
End Class
