' Writes numbers into a MemoryStream, big-endian unless set to little-endian, and hands back the
' result through Data. Each multi-byte integer is turned into bytes by BitConverter, passed to
' CheckEndianness and written raw. Single-byte, Boolean and character writes go straight to
' BinaryWriter. The array and list overloads loop over, or convert to, these writers, so every
' element follows the current byte order.
Imports System.IO
Imports System.Text

Namespace Utility
''' <summary>
''' A binary writer that also supports little-endian writing.
''' </summary>
Public Class ByteWriter
    Inherits BinaryWriter

    ''' <summary>
    ''' False means big-endian; changing it affects only later writes.
    ''' </summary>
    Protected mIsLittleEndian As Boolean = False


    Public Sub New()
        MyBase.New(New MemoryStream())
    End Sub

    Public Sub New(isLittleEndian As Boolean)
        MyBase.New(New MemoryStream())
        mIsLittleEndian = isLittleEndian
    End Sub

    ''' <summary>
    ''' Wrapping a caller's array gives a fixed-size MemoryStream: writes overwrite it from position
    ''' 0 and cannot extend past its length.
    ''' </summary>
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
    ''' ToArray returns a new array of everything written so far, independent of the current
    ''' position.
    ''' </summary>
    Public ReadOnly Property Data() As Byte()
        Get
            Return CType(BaseStream, MemoryStream).ToArray()
        End Get
    End Property

    Public Overrides Sub Write(value As Boolean)
        MyBase.Write(value)
    End Sub

    Public Overrides Sub Write(value As Byte)
        MyBase.Write(value)
    End Sub

    Public Overrides Sub Write(buffer() As Byte)
        MyBase.Write(buffer)
    End Sub

    Public Overrides Sub Write(buffer() As Byte, index As Integer, count As Integer)
        MyBase.Write(buffer, index, count)
    End Sub

    Public Overrides Sub Write(ch As Char)
        MyBase.Write(ch)
    End Sub

    Public Overrides Sub Write(chars() As Char)
        MyBase.Write(chars)
    End Sub

    Public Overrides Sub Write(chars() As Char, index As Integer, count As Integer)
        MyBase.Write(chars, index, count)
    End Sub

    ''' <summary>
    ''' BitConverter gives the machine's byte order; on a little-endian machine the value 1 becomes
    ''' 01 00 00 00, and big-endian mode reverses it to 00 00 00 01. The other integer writes differ
    ''' only in width.
    ''' </summary>
    Public Overrides Sub Write(value As Integer)
        Dim bytes() As Byte = BitConverter.GetBytes(value)
        CheckEndianness(bytes)
        MyBase.Write(bytes)
    End Sub

    Public Overrides Sub Write(value As Long)
        Dim bytes() As Byte = BitConverter.GetBytes(value)
        CheckEndianness(bytes)
        MyBase.Write(bytes)
    End Sub

    Public Overrides Sub Write(value As SByte)
        MyBase.Write(value)
    End Sub

    Public Overrides Sub Write(value As Short)
        Dim bytes() As Byte = BitConverter.GetBytes(value)
        CheckEndianness(bytes)
        MyBase.Write(bytes)
    End Sub

    ''' <summary>
    ''' Writes the encoded bytes with no length prefix, UTF-8 by default, so a reader must already
    ''' know the byte count, as ByteReader.ReadString(count) expects.
    ''' </summary>
    Public Overloads Sub Write(value As String, Optional encoding As Encoding = Nothing)
        If encoding Is Nothing Then encoding = Encoding.UTF8
        Write(encoding.GetBytes(value))
    End Sub

    Public Overrides Sub Write(value As UInteger)
        Dim bytes() As Byte = BitConverter.GetBytes(value)
        CheckEndianness(bytes)
        MyBase.Write(bytes)
    End Sub

    Public Overrides Sub Write(value As ULong)
        Dim bytes() As Byte = BitConverter.GetBytes(value)
        CheckEndianness(bytes)
        MyBase.Write(bytes)
    End Sub

    Public Overrides Sub Write(value As UShort)
        Dim bytes() As Byte = BitConverter.GetBytes(value)
        CheckEndianness(bytes)
        MyBase.Write(bytes)
    End Sub

    ''' <summary>
    ''' Writes each element in turn through the endian-aware scalar overload; the other typed array
    ''' overloads do the same.
    ''' </summary>
    Public Overloads Sub Write(values() As Short)
        For Each value As Int16 In values
            Write(value)
        Next
    End Sub

    Public Overloads Sub Write(values() As Integer)
        For Each value As Int32 In values
            Write(value)
        Next
    End Sub

    Public Overloads Sub Write(values() As Long)
        For Each value As Int64 In values
            Write(value)
        Next
    End Sub

    Public Overloads Sub Write(values() As UShort)
        For Each value As UInt16 In values
            Write(value)
        Next
    End Sub

    Public Overloads Sub Write(values() As UInteger)
        For Each value As UInt32 In values
            Write(value)
        Next
    End Sub

    Public Overloads Sub Write(values() As ULong)
        For Each value As UInt64 In values
            Write(value)
        Next
    End Sub

    ''' <summary>
    ''' A byte list is written as one raw block, while the wider lists go to their array overloads
    ''' so each element is byte-order adjusted.
    ''' </summary>
    Public Overloads Sub Write(values As List(Of Byte))
        Write(values.ToArray())
    End Sub

    Public Overloads Sub Write(values As List(Of UInt16))
        Write(values.ToArray())
    End Sub

    Public Overloads Sub Write(values As List(Of UInt32))
        Write(values.ToArray())
    End Sub

    Public Overloads Sub Write(values As List(Of UInt64))
        Write(values.ToArray())
    End Sub

    ''' <summary>
    ''' Reverses the array in place when big-endian, before it reaches the base write.
    ''' </summary>
    Private Sub CheckEndianness(data As Byte())
        If Not mIsLittleEndian Then Array.Reverse(data)
    End Sub
End Class
End Namespace
