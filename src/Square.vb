''' <summary>
''' Holds one map cell: a terrain id, three location ids and three plant ids as bytes, and three
''' creature ids as shorts, where 0 marks an empty slot that the importers fill in order.
''' toByteArray packs these into the 13-byte record that MapFile.Save writes, and MapFile.Load reads
''' back the same offsets.
''' </summary>
Public Class Square
    Private _terrain As Byte = 0
    Private _location1 As Byte = 0, _location2 As Byte = 0, _location3 As Byte = 0
    Private _plant1 As Byte = 0, _plant2 As Byte = 0, _plant3 As Byte = 0
    ''' <summary>
    ''' Unlike the other fields these are Shorts, so creature ids up to 32767 fit; each takes two
    ''' bytes in the record.
    ''' </summary>
    Private _creature1 As Short = 0, _creature2 As Short = 0, _creature3 As Short = 0

    Sub New()

    End Sub

    ''' <summary>
    ''' Starts a square with only its terrain set, which is how EdWebb creates one before adding its
    ''' contents.
    ''' </summary>
    Sub New(ByVal bterrain As Byte)
        _terrain = bterrain
    End Sub

    ''' <summary>
    ''' The layout is byte 0 for terrain, 1 to 3 for locations and 4 to 6 for plants, then each
    ''' creature as two bytes in BitConverter's machine order at offsets 7, 9 and 11. For example,
    ''' creature1 = 300 gives bytes 44 and 1 on a little-endian machine.
    ''' </summary>
    Public Function toByteArray() As Byte()
        Dim retArray(12) As Byte

        retArray(0) = _terrain
        retArray(1) = _location1
        retArray(2) = _location2
        retArray(3) = _location3
        retArray(4) = _plant1
        retArray(5) = _plant2
        retArray(6) = _plant3

        retArray(7) = BitConverter.GetBytes(creature1)(0)
        retArray(8) = BitConverter.GetBytes(creature1)(1)
        retArray(9) = BitConverter.GetBytes(creature2)(0)
        retArray(10) = BitConverter.GetBytes(creature2)(1)
        retArray(11) = BitConverter.GetBytes(creature3)(0)
        retArray(12) = BitConverter.GetBytes(creature3)(1)

        Return retArray
    End Function

    Public Property terrain() As Byte
        Get
            Return _terrain
        End Get
        Set(ByVal value As Byte)
            _terrain = value
        End Set
    End Property

    Public Property location1() As Byte
        Get
            Return _location1
        End Get
        Set(ByVal value As Byte)
            _location1 = value
        End Set
    End Property

    Public Property location2() As Byte
        Get
            Return _location2
        End Get
        Set(ByVal value As Byte)
            _location2 = value
        End Set
    End Property

    Public Property location3() As Byte
        Get
            Return _location3
        End Get
        Set(ByVal value As Byte)
            _location3 = value
        End Set
    End Property

    Public Property plant1() As Byte
        Get
            Return _plant1
        End Get
        Set(ByVal value As Byte)
            _plant1 = value
        End Set
    End Property

    Public Property plant2() As Byte
        Get
            Return _plant2
        End Get
        Set(ByVal value As Byte)
            _plant2 = value
        End Set
    End Property

    Public Property plant3() As Byte
        Get
            Return _plant3
        End Get
        Set(ByVal value As Byte)
            _plant3 = value
        End Set
    End Property

    Public Property creature1() As Short
        Get
            Return _creature1
        End Get
        Set(ByVal value As Short)
            _creature1 = value
        End Set
    End Property

    Public Property creature2() As Short
        Get
            Return _creature2
        End Get
        Set(ByVal value As Short)
            _creature2 = value
        End Set
    End Property

    Public Property creature3() As Short
        Get
            Return _creature3
        End Get
        Set(ByVal value As Short)
            _creature3 = value
        End Set
    End Property
End Class
