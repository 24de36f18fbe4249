' Stores a fixed count of bits packed eight to a byte. Bit n sits in byte n \ 8 at position n Mod
' 8, so byte index 0 holds the least significant bits. A set is built from a bit count, another
' set, raw bytes or a hex string. The shift, flip, reset, set and field-write methods then change
' it in place. The shift operators, Clone and GetBytes work on copies, and the binary and hex
' string outputs print the most significant byte first.
Namespace Utility
Public Class BitSet
    Implements ICloneable
    Implements IComparable
    Implements IEquatable(Of BitSet)

    ''' <summary>
    ''' Logical bit count reported by Size; the last byte may have room for up to seven more bits,
    ''' and the whole-set Flip and Set use this count to mask that byte.
    ''' </summary>
    Private mNumBits As Integer
    Private mBitData() As Byte ' LSB is 0 in the ByteArray

#Region "Constructors"

    ''' <summary>
    ''' Rounds the byte count up: 12 bits need (12 + 7) \ 8 = 2 bytes, and 0 bits give an empty
    ''' array.
    ''' </summary>
    Public Sub New(ByVal NumBits As Integer)

        ' Store Number of Bits
        mNumBits = NumBits

        ' Determine how big to make the BitArray
        Dim nBytes As Integer = (NumBits + 7) \ 8
        ReDim mBitData(nBytes - 1)

        ' Clear All Bits
        Reset()

    End Sub

    ''' <summary>
    ''' Copies the byte array, so later changes to either set do not reach the other.
    ''' </summary>
    Public Sub New(ByVal BitSet As BitSet)

        ' Store Number of Bits
        mNumBits = BitSet.Size

        ReDim mBitData(BitSet.mBitData.Length - 1)
        Array.Copy(BitSet.mBitData, mBitData, BitSet.mBitData.Length)


    End Sub

    ''' <summary>
    ''' Takes the bytes in array order, index 0 least significant, and counts every bit of every
    ''' byte, so 3 bytes give Size 24.
    ''' </summary>
    Public Sub New(ByVal ByteArray() As Byte)

        ' Store Number of Bits
        mNumBits = ByteArray.Length * 8

        ' Determine how big to make the BitArray
        ReDim mBitData(ByteArray.Length - 1)

        ' Set all Bits
        Array.Copy(ByteArray, mBitData, ByteArray.Length)

    End Sub

    ''' <summary>
    ''' Reads the string most significant digit first: "ABC" gives Size 12, is padded to "0ABC",
    ''' parses to bytes 0A, BC and is reversed to BC, 0A, so byte 0 holds the last two digits. Any
    ''' non-hex character surfaces as an ArithmeticException, and an empty string gives an empty
    ''' set.
    ''' </summary>
    Public Sub New(ByVal HexString As String)

        ' Store Number of Bits
        mNumBits = HexString.Length * 4

        ' Handle Mod 2 Boundary
        If HexString.Length Mod 2 = 1 Then
            HexString = "0" & HexString
        End If

        ' Determine how big to make the BitArray
        ReDim mBitData(HexString.Length \ 2 - 1)

        ' Set all Bits
        For i As Integer = 0 To HexString.Length \ 2 - 1
            Try
                mBitData(i) = Byte.Parse(HexString.Substring(i * 2, 2), Globalization.NumberStyles.AllowHexSpecifier)
            Catch
                Throw New ArithmeticException("Invalid Character(s) in HexString")
            End Try
        Next

        Array.Reverse(mBitData)

    End Sub

#End Region


#Region "Properties"

    ''' <summary>
    ''' A nonzero byte converts to True, so the scan stops at the first byte with any bit set; None
    ''' is the same scan with the results swapped.
    ''' </summary>
    Public ReadOnly Property Any() As Boolean
        Get
            For Each b As Byte In mBitData
                If b Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property None() As Boolean
        Get
            For Each b As Byte In mBitData
                If b Then
                    Return False
                End If
            Next
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Tests eight masks per byte over the whole array, so a 12-bit set scans 16 bit positions.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Dim c As Integer = 0
            For i As Integer = 0 To mBitData.Length - 1
                For j As Integer = 0 To 7
                    Dim mask As Byte = 1 << (j And 7)
                    If (mBitData(i) And mask) Then c += 1
                Next
            Next
            Return c
        End Get
    End Property

    Public ReadOnly Property Size() As Integer
        Get
            Return mNumBits
        End Get
    End Property

#End Region

    ''' <summary>
    ''' ReDim Preserve keeps the low-order bytes: growing appends zero bytes above the existing
    ''' bits, and shrinking drops whole high bytes.
    ''' </summary>
    Public Sub Resize(ByVal NumBits As Integer)

        ' Store Number of Bits
        mNumBits = NumBits

        ' Determine how big to make the BitArray
        Dim NumBytes As Integer = (NumBits + 7) \ 8
        ReDim Preserve mBitData(NumBytes - 1)

    End Sub

#Region "Bit Operations"

    ''' <summary>
    ''' Both shift operators shift a copy and leave the operand unchanged; a negative amount shifts
    ''' the other way.
    ''' </summary>
    Public Shared Operator >>(ByVal Value As BitSet, ByVal Amount As Integer) As BitSet
        Dim temp As New BitSet(Value)
        temp.RightShift(Amount)
        Return temp
    End Operator

    Public Shared Operator <<(ByVal Value As BitSet, ByVal Amount As Integer) As BitSet
        Dim temp As New BitSet(Value)
        temp.LeftShift(Amount)
        Return temp
    End Operator

    ''' <summary>
    ''' Moves bits toward higher indices in two passes: whole bytes first, then the remaining 0 to 7
    ''' bits. Shifting by 10 moves each byte up one index, then moves each byte up two bits, taking
    ''' the top two bits of the byte below it. Bits pushed past the last byte are lost, and vacated
    ''' low bits become 0.
    ''' </summary>
    Public Sub LeftShift(ByVal ShiftBits As Integer)
        If ShiftBits > 0 Then
            Dim ByteShifts As Integer = ShiftBits \ 8
            If ByteShifts > 0 Then

                For i As Integer = mBitData.Length - 1 To ByteShifts Step -1
                    mBitData(i) = mBitData(i - ByteShifts)
                Next

                ' Math.Min keeps the clearing loop inside the array when the shift covers more
                ' bytes than exist.
                For i As Integer = Math.Min(ByteShifts, mBitData.Length) - 1 To 0 Step -1
                    mBitData(i) = 0
                Next

            End If

            ShiftBits = ShiftBits Mod 8
            If ShiftBits > 0 Then

                ' Runs from the top byte down, so byte i - 1 is still unshifted when its top bits
                ' are carried into byte i.
                For i As Integer = mBitData.Length - 1 To 0 Step -1

                    mBitData(i) = mBitData(i) << ShiftBits And 255

                    If i > 0 Then
                        ' Shifting right by 8 - ShiftBits brings the bits that left the top of
                        ' byte i - 1 into the low end of byte i.
                        mBitData(i) = mBitData(i) Or (mBitData(i - 1) >> (8 - ShiftBits) And 255)
                    End If

                Next

            End If
        ElseIf ShiftBits < 0 Then
            RightShift(-ShiftBits)
        End If

    End Sub

    ''' <summary>
    ''' Mirror of LeftShift: moves bits toward index 0, whole bytes first, then 0 to 7 bits, filling
    ''' vacated high bits with 0.
    ''' </summary>
    Public Sub RightShift(ByVal ShiftBits As Integer)

        If ShiftBits > 0 Then
            Dim ByteShifts As Integer = ShiftBits \ 8
            If ByteShifts > 0 Then

                For i As Integer = 0 To mBitData.Length - 1 - ByteShifts
                    mBitData(i) = mBitData(i + ByteShifts)
                Next

                ' Math.Max keeps the start index at 0 when the shift exceeds the byte count, so
                ' every byte is cleared.
                For i As Integer = Math.Max(mBitData.Length - ByteShifts, 0) To mBitData.Length - 1
                    mBitData(i) = 0
                Next

            End If

            ShiftBits = ShiftBits Mod 8
            If ShiftBits > 0 Then

                ' Runs upward, so byte i + 1 is still unshifted when its low bits are carried into
                ' the top of byte i.
                For i As Integer = 0 To mBitData.Length - 1

                    mBitData(i) = mBitData(i) >> ShiftBits And 255

                    If i < mBitData.Length - 1 Then
                        mBitData(i) = mBitData(i) Or (mBitData(i + 1) << (8 - ShiftBits) And 255)
                    End If

                Next

            End If
        ElseIf ShiftBits < 0 Then
            LeftShift(-ShiftBits)
        End If

    End Sub

#End Region

#Region "Flip bits"

    ''' <summary>
    ''' Inverts every full byte, then masks the last byte to the bits below Size. For Size 12, 12
    ''' Mod 8 = 4 gives 1 &lt;&lt; 4 = 16, and 16 - 1 = 15 covers the low four bits; a multiple of 8
    ''' uses 255.
    ''' </summary>
    Public Sub Flip()
        If mBitData.Length = 0 Then Return
        For i As Integer = 0 To mBitData.Length - 2
            mBitData(i) = mBitData(i) Xor &HFFUI
        Next

        Dim mask As Byte = 1 << (mNumBits Mod 8 And 7)
        If mNumBits Mod 8 = 0 Then
            mask = 255
        Else
            mask -= 1
        End If
        mBitData(mBitData.Length - 1) = mBitData(mBitData.Length - 1) Xor mask
    End Sub

    ''' <summary>
    ''' Bit 11 lives in byte 11 \ 8 = 1 under mask 1 &lt;&lt; 3 = 8. Reset, Set, SetState and Test
    ''' address bits the same way, and all throw IndexOutOfRangeException once the number reaches
    ''' Size.
    ''' </summary>
    Public Sub Flip(ByVal BitNum As Integer)
        If BitNum >= mNumBits Then Throw New IndexOutOfRangeException()
        Dim byteNum As Integer = BitNum \ 8
        Dim mask As Byte = 1 << (BitNum Mod 8 And 7)
        mBitData(byteNum) = mBitData(byteNum) Xor mask
    End Sub
#End Region

#Region "Unset bits, clear bits, set to 0"
    ''' <summary>
    ''' Clears every stored byte, including any bits above Size in the last byte.
    ''' </summary>
    Public Sub Reset()
        For i As Integer = 0 To mBitData.Length - 1
            mBitData(i) = 0
        Next
    End Sub

    Public Sub Reset(ByVal BitNum As Integer)
        If BitNum >= mNumBits Then Throw New IndexOutOfRangeException()
        Dim byteNum As Integer = BitNum \ 8
        Dim mask As Byte = 1 << (BitNum Mod 8 And 7)
        ' And Not mask clears the one bit and keeps the other seven.
        mBitData(byteNum) = mBitData(byteNum) And Not mask
    End Sub
#End Region

#Region "Set to 1"
    ''' <summary>
    ''' Fills every full byte with ones and writes the last byte as the same partial mask Flip uses,
    ''' so bits past Size are 0 after this call.
    ''' </summary>
    Public Sub [Set]()
        If mBitData.Length = 0 Then Return
        For i As Integer = 0 To mBitData.Length - 2
            mBitData(i) = &HFFUI
        Next

        Dim mask As Byte = 1 << (mNumBits Mod 8 And 7)
        If mNumBits Mod 8 = 0 Then
            mask = 255
        Else
            mask -= 1
        End If
        mBitData(mBitData.Length - 1) = mask

    End Sub

    Public Sub [Set](ByVal BitNum As Integer)
        If BitNum >= mNumBits Then Throw New IndexOutOfRangeException()
        Dim byteNum As Integer = BitNum \ 8
        Dim mask As Byte = 1 << (BitNum Mod 8 And 7)
        mBitData(byteNum) = mBitData(byteNum) Or mask
    End Sub

#End Region

#Region "Set State"

    ''' <summary>
    ''' Clears the bit first and sets it again only when State is nonzero, so any nonzero State, not
    ''' just 1, sets the bit.
    ''' </summary>
    Public Sub SetState(ByVal BitNum As Integer, ByVal State As Integer)
        If BitNum >= mNumBits Then Throw New IndexOutOfRangeException()
        Dim ByteNum As Integer = BitNum \ 8
        Dim Mask As Byte = 1 << (BitNum Mod 8 And 7)

        Dim B As Byte = mBitData(ByteNum)
        B = B And Not Mask
        If State Then B = B Or Mask
        mBitData(ByteNum) = B
    End Sub

#End Region

#Region "Test bit"
    ''' <summary>
    ''' Returns 1 or 0 rather than a Boolean; GetBits relies on the nonzero result converting to
    ''' True.
    ''' </summary>
    Public Function Test(ByVal BitNum As Integer) As Integer
        If BitNum >= mNumBits Then Throw New IndexOutOfRangeException()
        Dim result As Integer
        Dim byteNum As Integer = BitNum \ 8
        Dim mask As Byte = CByte(1 << (BitNum Mod 8))

        If mBitData(byteNum) And mask Then
            result = 1
        Else
            result = 0
        End If
        Return result
    End Function
#End Region

#Region "Get/Set Bits"

    ''' <summary>
    ''' Writes Data low bit first, from FirstBit up to LastBit. SetBits(5, 6, 4) puts 1 in bit 4, 0
    ''' in bit 5 and 1 in bit 6. Data bits above the range are ignored, and a range with FirstBit
    ''' above LastBit writes nothing.
    ''' </summary>
    Public Sub SetBits(ByVal Data As ULong, ByVal LastBit As Integer, ByVal FirstBit As Integer)
        For i As Integer = FirstBit To LastBit
            SetState(i, Data Mod 2)
            Data >>= 1
        Next
    End Sub

    Public Sub SetBits(ByVal Data As Byte, ByVal LastBit As Integer, ByVal FirstBit As Integer)
        SetBits(CULng(Data), LastBit, FirstBit)
    End Sub

    Public Sub SetBits(ByVal Data As Integer, ByVal LastBit As Integer, ByVal FirstBit As Integer)
        ' Masking with the Long &HFFFFFFFF keeps the two's-complement bit pattern, so -1 becomes
        ' 4294967295 instead of failing the unsigned conversion.
        SetBits(CULng(Data And &HFFFFFFFFL), LastBit, FirstBit)
    End Sub

    Public Sub SetBits(ByVal Data As UInteger, ByVal LastBit As Integer, ByVal FirstBit As Integer)
        SetBits(CULng(Data), LastBit, FirstBit)
    End Sub


    ''' <summary>
    ''' Reads from LastBit down to FirstBit, shifting the result left each step, so FirstBit lands
    ''' in bit 0 and this undoes SetBits over the same range; only the last 64 bits read survive the
    ''' shifts.
    ''' </summary>
    Public Function GetBits(ByVal LastBit As Integer, ByVal FirstBit As Integer) As ULong
        Dim Result As ULong = 0
        For i As Integer = LastBit To FirstBit Step -1
            Result <<= 1
            If Test(i) Then
                Result = Result Or 1
            End If
        Next
        Return Result
    End Function

#End Region

#Region "Get Bytes"

    ''' <summary>
    ''' Returns a copy in storage order, index 0 least significant, matching the byte-array
    ''' constructor.
    ''' </summary>
    Public Function GetBytes() As Byte()
        Dim ba(mBitData.Length - 1) As Byte
        Array.Copy(mBitData, ba, mBitData.Length)
        Return ba
    End Function

#End Region

#Region "Get/Set BinaryString"
    ''' <summary>
    ''' Prints the most significant byte and bit first and emits eight characters per byte, so a
    ''' 12-bit set yields 16 characters.
    ''' </summary>
    Public Function GetBinString() As String
        Dim s As String = ""
        For i As Integer = mBitData.Length - 1 To 0 Step -1
            For j As Integer = 7 To 0 Step -1
                Dim mask As Byte = CByte(1 << (j Mod 8))
                If mBitData(i) And mask Then
                    s &= "1"
                Else
                    s &= "0"
                End If
            Next
        Next
        Return s
    End Function

#End Region

#Region "Get/Set HexString"
    ''' <summary>
    ''' Emits two uppercase digits per byte from the top byte down, undoing the reversal in the hex
    ''' constructor; a set built from "ABC" returns "0ABC".
    ''' </summary>
    Public Function GetHexString() As String
        Dim s As String = ""
        For i As Integer = mBitData.Length - 1 To 0 Step -1
            s &= mBitData(i).ToString("X2")
        Next
        Return s
    End Function
#End Region

#Region "Implements ICloneable"

    Function Clone() As Object Implements System.ICloneable.Clone
        Return New BitSet(Me)
    End Function
#End Region

#Region "Implements IComparable"

    ''' <summary>
    ''' Orders by byte values starting at index 0, the least significant byte, and the first
    ''' differing byte decides. When one array is a prefix of the other, the shorter sorts first.
    ''' Nothing and non-BitSet arguments compare as smaller than this set.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Dim b As BitSet = TryCast(obj, BitSet)
        If b Is Nothing Then Return 1

        For i As Integer = 0 To Math.Min(mBitData.Length, b.mBitData.Length) - 1
            If mBitData(i) < b.mBitData(i) Then
                Return -1
            ElseIf mBitData(i) > b.mBitData(i) Then
                Return 1
            End If
        Next

        If mBitData.Length < b.mBitData.Length Then
            Return -1
        ElseIf mBitData.Length > b.mBitData.Length Then
            Return 1
        Else
            Return 0
        End If

    End Function
#End Region

#Region "Implements IEquatable"

    ''' <summary>
    ''' Equal means the same byte length and contents; the bit counts themselves are not compared.
    ''' </summary>
    Public Overloads Function Equals(ByVal other As BitSet) As Boolean Implements IEquatable(Of BitSet).Equals
        Return CompareTo(other) = 0
    End Function
#End Region

End Class
End Namespace
