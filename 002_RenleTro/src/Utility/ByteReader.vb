' Reads numbers from an in-memory byte array, big-endian unless the constructor or IsLittleEndian
' says otherwise. Each multi-byte read takes the raw bytes, passes them to ReverseIfBigEndian and
' decodes them with BitConverter. The peek, array and list readers route through these overrides,
' so they follow the byte order in force at the time of the call. Position, length and remaining
' counts come from the underlying MemoryStream, which the peeks also rewind.
Imports System.IO
Imports System.Text

Namespace Utility
''' <summary>
''' A binary reader that also supports little-endian reading.
''' </summary>
Public Class ByteReader
    Inherits BinaryReader

    ''' <summary>
    ''' False means big-endian; it may be changed between reads and affects only later calls.
    ''' </summary>
    Protected mIsLittleEndian As Boolean = False

    Public Sub New(data As Byte())
        MyBase.New(New MemoryStream(data))
    End Sub

    Public Sub New(data As Byte(), isLittleEndian As Boolean)
        MyBase.New(New MemoryStream(data))
        mIsLittleEndian = isLittleEndian
    End Sub

    Public Property IsLittleEndian() As Boolean
        Get
            Return mIsLittleEndian
        End Get
        Set(value As Boolean)
            mIsLittleEndian = value
        End Set
    End Property

    ''' <summary>
    ''' True once the position reaches the stream length; BytesRemaining gives the same fact as a
    ''' count.
    ''' </summary>
    Public ReadOnly Property EndOfData() As Boolean
        Get
            Return BaseStream.Position = BaseStream.Length
        End Get
    End Property

    Public ReadOnly Property Position() As Long
        Get
            Return BaseStream.Position
        End Get
    End Property

    Public ReadOnly Property Length() As Long
        Get
            Return BaseStream.Length
        End Get
    End Property

    Public ReadOnly Property BytesRemaining() As Long
        Get
            Return Length - Position
        End Get
    End Property

    ''' <summary>
    ''' Saves the stream position, reads through the normal read path and seeks back, so the next
    ''' read returns the same value; this relies on the MemoryStream being seekable. PeekUInt16 and
    ''' PeekUInt32 follow the same pattern and honour the byte order.
    ''' </summary>
    Public Overridable Function PeekByte() As Byte
        Dim restorePosition As Long = BaseStream.Position
        Dim value As Byte = ReadByte()
        BaseStream.Position = restorePosition
        Return value
    End Function

    Public Overridable Function PeekUInt16() As UInt16
        Dim restorePosition As Long = BaseStream.Position
        Dim value As UInt16 = ReadUInt16()
        BaseStream.Position = restorePosition
        Return value
    End Function

    Public Overridable Function PeekUInt32() As UInt32
        Dim restorePosition As Long = BaseStream.Position
        Dim value As UInt32 = ReadUInt32()
        BaseStream.Position = restorePosition
        Return value
    End Function

    ''' <summary>
    ''' Reads exactly count raw bytes with no length prefix, unlike the base ReadString, and decodes
    ''' them as UTF-8 unless an encoding is given; near the end of the data fewer bytes come back
    ''' and the string is shorter.
    ''' </summary>
    Public Overloads Function ReadString(count As UInt16, Optional encoding As Encoding = Nothing) As String
        If encoding Is Nothing Then encoding = Encoding.UTF8
        Dim bytes() As Byte = ReadBytes(count)
        Return encoding.GetString(bytes, 0, bytes.Length)
    End Function

    ''' <summary>
    ''' On a little-endian machine the stream bytes 00 01 decode as 1 in big-endian mode, after
    ''' reversal to 01 00, and as 256 in little-endian mode. The other integer reads differ only in
    ''' width. With fewer than two bytes left, ReadBytes returns a short array and BitConverter
    ''' throws an ArgumentException.
    ''' </summary>
    Public Overrides Function ReadInt16() As Short
        Dim bytes() As Byte = ReadBytes(2)
        ReverseIfBigEndian(bytes)
        Return BitConverter.ToInt16(bytes, 0)
    End Function

    Public Overrides Function ReadInt32() As Integer
        Dim bytes() As Byte = ReadBytes(4)
        ReverseIfBigEndian(bytes)
        Return BitConverter.ToInt32(bytes, 0)
    End Function

    Public Overrides Function ReadInt64() As Long
        Dim bytes() As Byte = ReadBytes(8)
        ReverseIfBigEndian(bytes)
        Return BitConverter.ToInt64(bytes, 0)
    End Function

    Public Overrides Function ReadUInt16() As UInt16
        Dim bytes() As Byte = ReadBytes(2)
        ReverseIfBigEndian(bytes)
        Return BitConverter.ToUInt16(bytes, 0)
    End Function

    Public Overrides Function ReadUInt32() As UInt32
        Dim bytes() As Byte = ReadBytes(4)
        ReverseIfBigEndian(bytes)
        Return BitConverter.ToUInt32(bytes, 0)
    End Function

    Public Overrides Function ReadUInt64() As UInt64
        Dim bytes() As Byte = ReadBytes(8)
        ReverseIfBigEndian(bytes)
        Return BitConverter.ToUInt64(bytes, 0)
    End Function

    ''' <summary>
    ''' Reads count values one after another through the endian-aware reader, and count 0 returns an
    ''' empty array; the other array and list readers follow the same pattern.
    ''' </summary>
    Public Function ReadInt16Array(count As Integer) As Short()
        Dim values(count - 1) As Short
        For i As Integer = 0 To count - 1
            values(i) = ReadInt16()
        Next
        Return values
    End Function

    Public Function ReadInt32Array(count As Integer) As Integer()
        Dim values(count - 1) As Integer
        For i As Integer = 0 To count - 1
            values(i) = ReadInt32()
        Next
        Return values
    End Function

    Public Function ReadInt64Array(count As Integer) As Long()
        Dim values(count - 1) As Long
        For i As Integer = 0 To count - 1
            values(i) = ReadInt64()
        Next
        Return values
    End Function

    Public Function ReadUInt16Array(count As Integer) As UInt16()
        Dim values(count - 1) As UInt16
        For i As Integer = 0 To count - 1
            values(i) = ReadUInt16()
        Next
        Return values
    End Function

    Public Function ReadUInt32Array(count As Integer) As UInt32()
        Dim values(count - 1) As UInt32
        For i As Integer = 0 To count - 1
            values(i) = ReadUInt32()
        Next
        Return values
    End Function

    Public Function ReadUInt64Array(count As Integer) As UInt64()
        Dim values(count - 1) As UInt64
        For i As Integer = 0 To count - 1
            values(i) = ReadUInt64()
        Next
        Return values
    End Function

    ''' <summary>
    ''' Uses the base ReadChar, which decodes by the reader's text encoding, so one character may
    ''' consume more than one byte and the endianness flag does not apply.
    ''' </summary>
    Public Function ReadCharList(count As Integer) As List(Of Char)
        Dim values As New List(Of Char)
        For i As Integer = 0 To count - 1
            values.Add(ReadChar())
        Next
        Return values
    End Function

    Public Function ReadInt16List(count As Integer) As List(Of Short)
        Dim values As New List(Of Short)
        For i As Integer = 0 To count - 1
            values.Add(ReadInt16())
        Next
        Return values
    End Function

    Public Function ReadInt32List(count As Integer) As List(Of Integer)
        Dim values As New List(Of Integer)
        For i As Integer = 0 To count - 1
            values.Add(ReadInt32())
        Next
        Return values
    End Function

    Public Function ReadInt64List(count As Integer) As List(Of Long)
        Dim values As New List(Of Long)
        For i As Integer = 0 To count - 1
            values.Add(ReadInt64())
        Next
        Return values
    End Function

    ''' <summary>
    ''' Reads single bytes, so the byte order does not matter here.
    ''' </summary>
    Public Function ReadByteList(count As Integer) As List(Of Byte)
        Dim values As New List(Of Byte)
        For i As Integer = 0 To count - 1
            values.Add(ReadByte())
        Next
        Return values
    End Function

    Public Function ReadUInt16List(count As Integer) As List(Of UInt16)
        Dim values As New List(Of UInt16)
        For i As Integer = 0 To count - 1
            values.Add(ReadUInt16())
        Next
        Return values
    End Function

    Public Function ReadUInt32List(count As Integer) As List(Of UInt32)
        Dim values As New List(Of UInt32)
        For i As Integer = 0 To count - 1
            values.Add(ReadUInt32())
        Next
        Return values
    End Function

    Public Function ReadUInt64List(count As Integer) As List(Of UInt64)
        Dim values As New List(Of UInt64)
        For i As Integer = 0 To count - 1
            values.Add(ReadUInt64())
        Next
        Return values
    End Function

    ''' <summary>
    ''' Reverses in place. BitConverter decodes in the machine's own order, so on little-endian
    ''' hardware this reversal is what yields big-endian values.
    ''' </summary>
    Private Sub ReverseIfBigEndian(data As Byte())
        If Not mIsLittleEndian Then Array.Reverse(data)
    End Sub
End Class
End Namespace
