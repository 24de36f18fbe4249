Namespace Utility
''' <summary>
''' Shared generic helpers for arrays. Methods that build a new array return Nothing for a Nothing
''' source. Methods that copy into a caller's array leave bounds checks to Array.Copy, which throws
''' when a range runs past either array.
''' </summary>
Public Class ArrayEx


#Region "Equality"

    ''' <summary>
    ''' Compares two arrays for equality.
    ''' </summary>
    Public Overloads Shared Function Equals(Of T As IComparable(Of T))(ByVal Data1 As T(), ByVal Data2 As T()) As Boolean
        ' Two Nothing arrays are equal, but Nothing and an empty array are not, because Compare
        ' orders Nothing first.
        Return (Compare(Of T)(Data1, Data2) = 0)
    End Function

#End Region


#Region "Cloning"

    ''' <summary>
    ''' Clones the contents of an array.
    ''' </summary>
    ''' <param name="Array">The array to clone.</param>
    ''' <returns>The cloned array.</returns>
    Public Overloads Shared Function Clone(Of T)(ByVal Array As T()) As T()
        ' Nothing in gives Nothing out, and an empty array gives a new empty array.
        If (Array Is Nothing) Then
            Return Nothing
        Else
            Dim NewArray(Array.Length() - 1) As T
            ' The copy is shallow: for reference types both arrays point to the same elements.
            Global.System.Array.Copy(Array, 0, NewArray, 0, NewArray.Length())
            Return NewArray
        End If
    End Function

#End Region


#Region "Comparison"

    ''' <summary>
    ''' Compares two arrays.
    ''' </summary>
    ''' <returns>
    ''' 0 if arrays equal,
    ''' -1 if Data1 is a prefix of Data2 or for the first non-matching byte Data1 is less than Data2,
    ''' then 1 for the opposite.
    ''' </returns>
    Public Overloads Shared Function Compare(Of T As IComparable(Of T))(ByVal Data1 As T(), ByVal Data2 As T()) As Integer

        'Reference equality
        If (Data1 Is Data2) Then
            Return 0
        End If

        'Nothing is always the smaller quantity
        If (Data1 Is Nothing) Then
            Return -1
        End If
        If (Data2 Is Nothing) Then
            Return 1
        End If

        ' The loop stops at the shorter length, e.g. lengths 3 and 5 compare indexes 0 to 2. The
        ' length test below settles ties.
        For i = 0 To Math.Min(Data1.Length(), Data2.Length()) - 1
            ' Only the sign is meaningful. The element's CompareTo result is returned unchanged,
            ' so it may be any negative or positive value rather than -1 or 1.
            Dim Cmp As Integer = Data1(i).CompareTo(Data2(i))
            If (Cmp <> 0) Then
                Return Cmp
            End If
        Next

        'If equal up to the shorter array, the shorter array is less than the longer
        If (Data1.Length() < Data2.Length()) Then
            Return -1
        ElseIf (Data1.Length() > Data2.Length()) Then
            Return 1
        Else
            Return 0
        End If

    End Function

#End Region


#Region "Reversed Return"

    ''' <summary>
    ''' Copies and reverses the complete contents of an array to another array
    ''' </summary>
    ''' <param name="SrcArray">The source array</param>
    ''' <param name="DstArray">The destination array</param>
    Public Overloads Shared Sub CopyAndReverse(Of T)(ByVal SrcArray() As T, ByRef DstArray() As T)
        ' DstArray must already hold at least SrcArray.Length elements, and elements past that
        ' count keep their old values. Example: {1,2,3} into a five-element array gives
        ' {3,2,1,...} with the last two untouched.
        Global.System.Array.Copy(SrcArray, DstArray, SrcArray.Length())
        Global.System.Array.Reverse(DstArray, 0, SrcArray.Length())
    End Sub


    ''' <summary>
    ''' Copies the specified number of elements from the beginning of one array to the beginning of another in reverse order
    ''' </summary>
    ''' <param name="SrcArray">The source array</param>
    ''' <param name="DstArray">The destination array</param>
    Public Overloads Shared Sub CopyAndReverse(Of T)(ByVal SrcArray() As T, ByRef DstArray() As T, ByVal Length As Integer)
        ' Only the first Length elements of DstArray are reversed, so Length must not exceed
        ' either array's length.
        Global.System.Array.Copy(SrcArray, DstArray, Length)
        Global.System.Array.Reverse(DstArray, 0, Length)
    End Sub


    ''' <summary>
    ''' Copies and reverses the specified array
    ''' </summary>
    ''' <param name="SrcArray">The source array</param>
    ''' <param name="SrcIndex">The source index to start the copy at</param>
    ''' <param name="DstArray">The destination array</param>
    ''' <param name="DstIndex">The destination index to start the copy at</param>
    ''' <param name="Length">The number of bytes to copy</param>
    ''' <remark>DstIndex specifies the start of the reversed region copied to in DstArray</remark>
    Public Overloads Shared Sub CopyAndReverse(Of T)(ByVal SrcArray() As T, ByVal SrcIndex As Integer,
        ByRef DstArray() As T, ByVal DstIndex As Integer, ByVal Length As Integer)

        ' The copy lands first and is then reversed in place, so DstIndex to DstIndex+Length-1
        ' ends up in reverse source order. Example: source {1,2,3,4} from index 1 with Length 2 at
        ' DstIndex 0 gives {3,2}.
        Global.System.Array.Copy(SrcArray, SrcIndex, DstArray, DstIndex, Length)
        Global.System.Array.Reverse(DstArray, DstIndex, Length)
    End Sub

#End Region


#Region "Subset"

    ''' <summary>
    ''' Returns a subset of existing array
    ''' </summary>
    ''' <param name="Array">The existing array to get a subset from</param>
    ''' <param name="Index">The index to start the subset at</param>
    ''' <param name="Length">The length of the subset</param>
    ''' <returns>A new array containing the subset of elements</returns>
    Public Overloads Shared Function GetSubset(Of T)(ByVal Array() As T, ByVal Index As Integer, ByVal Length As Integer) As T()
        If (Array Is Nothing) Then Return Nothing
        ' Length 0 yields an empty array. Index+Length past the source end makes Array.Copy throw.
        Dim A(Length - 1) As T
        Global.System.Array.Copy(Array, Index, A, 0, Length)
        Return A
    End Function

#End Region


#Region "Get In Reverse"

    ''' <summary>
    ''' Returns a new array containing the contents of the entire supplied array reversed
    ''' </summary>
    ''' <param name="Array">The array to get the contents in reverse of</param>
    ''' <returns>A new array containing the contents of the supplied array in reverse order</returns>
    Public Overloads Shared Function GetInReverse(Of T)(ByVal Array() As T) As T()
        If (Array Is Nothing) Then Return Nothing
        ' This check is needed here because Array.Length is read before the three-argument
        ' overload runs its own check.
        Return GetInReverse(Array, 0, Array.Length())
    End Function


    ''' <summary>
    ''' Returns a new array of the specified length containing the contents of the beginning of the supplied array reversed
    ''' </summary>
    ''' <param name="Array">The array to get the contents in reverse of</param>
    ''' <param name="Length">The number of bytes from the beginning of the array to get the contents of</param>
    ''' <returns>A new array containing the contents of the supplied array in reverse order</returns>
    Public Overloads Shared Function GetInReverse(Of T)(ByVal Array() As T, ByVal Length As Integer) As T()
        If (Array Is Nothing) Then Return Nothing
        Return GetInReverse(Array, 0, Length)
    End Function


    ''' <summary>
    ''' Returns a new array of the specified length with the contents of the specified subset of bytes in reverse order
    ''' </summary>
    ''' <param name="Array">The array to get the contents in reverse of</param>
    ''' <param name="Index">The index of the first element to get the contents of</param>
    ''' <param name="Length">The number of bytes from the specifed to get the contents of</param>
    ''' <returns>A new array containing the contents of the supplied array in reverse order</returns>
    Public Overloads Shared Function GetInReverse(Of T)(ByVal Array() As T, ByVal Index As Integer, _
        ByVal Length As Integer) As T()

        If (Array Is Nothing) Then Return Nothing

        ' Example: {1,2,3,4,5} with Index 1 and Length 3 gives {4,3,2}.
        Dim DstArray(Length - 1) As T
        CopyAndReverse(Of T)(Array, Index, DstArray, 0, Length)
        Return DstArray
    End Function

#End Region


#Region "Put In Reverse"

    ''' <summary>
    ''' Put contents of an array into another in reverse order
    ''' </summary>
    ''' <param name="SrcArray">The source array</param>
    ''' <param name="DstArray">The destination array</param>
    ''' <param name="DstIndex">The index in the destination array to begin copying at</param>
    Public Overloads Shared Sub PutInReverse(Of T)(ByVal SrcArray() As T, ByVal DstArray() As T, ByVal DstIndex As Integer)
        ' SrcArray must not be Nothing, as its length is read here. DstArray needs room for
        ' SrcArray.Length elements from DstIndex. Example: {1,2} at DstIndex 3 writes 2 and 1 to
        ' positions 3 and 4.
        CopyAndReverse(Of T)(SrcArray, 0, DstArray, DstIndex, SrcArray.Length())
    End Sub

#End Region


#Region "Append"

    ''' <summary>
    ''' Append the contents of an array to another ("in place"). The destination array is increased in size.
    ''' </summary>
    ''' <param name="SrcArray">The source array</param>
    ''' <param name="DstArray">The destination array</param>
    Public Overloads Shared Sub Append(Of T)(ByVal SrcArray() As T, ByRef DstArray() As T)

        'Nothing to do?
        If (SrcArray Is Nothing OrElse SrcArray.Length() = 0) Then
            ' An empty or Nothing source leaves DstArray untouched, even when DstArray is Nothing.
            Return
        End If

        If (DstArray Is Nothing) Then
            ' A Nothing destination becomes an empty array so the resize below has a length to
            ' start from.
            DstArray = New T(-1) {}
        End If

        ' The old length is taken before ReDim, as it is where the appended elements start.
        Dim Index As Integer = DstArray.Length()
        ' ReDim Preserve allocates a new array and copies the old elements into it. The new array
        ' is handed back through ByRef, so other references to the old array do not see the
        ' appended data. Example: lengths 3 and 2 give upper bound 4, five elements, with the copy
        ' starting at index 3.
        ReDim Preserve DstArray(DstArray.Length() + SrcArray.Length() - 1)
        Global.System.Array.Copy(SrcArray, 0, DstArray, Index, SrcArray.Length())
    End Sub


    ''' <summary>
    ''' Append the reversed contents of an array to another ("in place"). The destination array is increased in size.
    ''' </summary>
    ''' <param name="SrcArray">The source array</param>
    ''' <param name="DstArray">The destination array</param>
    Public Overloads Shared Sub AppendAndReverse(Of T)(ByVal SrcArray() As T, ByRef DstArray() As T)

        'Nothing to do?
        If (SrcArray Is Nothing) Then
            ' Unlike Append, an empty source does not return early, so a Nothing DstArray comes
            ' back as an empty array.
            Return
        End If

        If (DstArray Is Nothing) Then
            DstArray = New T(-1) {}
        End If

        Dim Index As Integer = DstArray.Length()
        ReDim Preserve DstArray(DstArray.Length() + SrcArray.Length() - 1)
        ' Example: DstArray {1,2} and SrcArray {3,4} give {1,2,4,3}. Only the appended part is
        ' reversed.
        CopyAndReverse(Of T)(SrcArray, 0, DstArray, Index, SrcArray.Length())
    End Sub

#End Region


#Region "Concatenation"

    ''' <summary>
    ''' Concatenate the contents of two arrays to form a new array.
    ''' </summary>
    ''' <param name="Data1">The array to start with</param>
    ''' <param name="Data2">The array to follow with</param>
    ''' <returns>A new array containing the contents of both arrays (without change to the originals)</returns>
    ''' <remarks>Handles Nothing arrays. Good for concatenating optional array parameters to mandatory ones.</remarks>
    Public Overloads Shared Function Concat(Of T)(ByVal Data1() As T, ByVal Data2() As T) As T()
        ' Nothing on either side counts as empty, so the result is never Nothing.
        If (Data1 Is Nothing) Then Data1 = New T(-1) {}
        If (Data2 Is Nothing) Then Data2 = New T(-1) {}
        Return DoConcat(Data1, Data1.Length(), Data2, Data2.Length())
    End Function


    ''' <summary>
    ''' Concatenate the contents of an array and a value to form a new array.
    ''' </summary>
    ''' <param name="Data1">The array to start with</param>
    ''' <param name="Value2">The value to follow with</param>
    ''' <returns>A new array containing the contents of both (without change to the originals)</returns>
    ''' <remarks>Handles Nothing arrays. Good for concatenating optional array parameters to mandatory ones.</remarks>
    Public Overloads Shared Function Concat(Of T)(ByVal Data1() As T, ByVal Value2 As T) As T()
        If (Data1 Is Nothing) Then Data1 = New T(-1) {}
        Dim Data2TEMP() As T = New T(-1) {}
        ' For a value type T this test is always false, so the value is always appended. For a
        ' reference type, a Nothing value is dropped rather than stored.
        If (Not Value2 Is Nothing) Then Data2TEMP = New T() {Value2}
        Return DoConcat(Data1, Data1.Length(), Data2TEMP, Data2TEMP.Length())
    End Function


    ''' <summary>
    ''' Concatenate the contents of two arrays to form a new array.
    ''' </summary>
    ''' <param name="Value1">The value to start with</param>
    ''' <param name="Data2">The array to follow with</param>
    ''' <returns>A new array containing the contents of both arrays (without change to the originals)</returns>
    ''' <remarks>Handles Nothing arrays. Good for concatenating optional array parameters to mandatory ones.</remarks>
    Public Overloads Shared Function Concat(Of T)(ByVal Value1 As T, ByVal Data2() As T) As T()
        Dim Data1() As T = New T(-1) {}
        ' The same rule applies to the leading value: a Nothing of a reference type is left out.
        If (Not Value1 Is Nothing) Then Data1 = New T() {Value1}
        If (Data2 Is Nothing) Then Return Data1
        Return DoConcat(Data1, Data1.Length(), Data2, Data2.Length())
    End Function


    ''' <summary>
    ''' Concatenate the contents of three arrays to form a new array.
    ''' </summary>
    Public Overloads Shared Function Concat(Of T)(ByVal Data1() As T, ByVal Data2() As T, ByVal Data3() As T) As T()
        ' One intermediate array is built for the first two, then a second for the result. Nothing
        ' arrays count as empty.
        Return Concat(Of T)(Concat(Of T)(Data1, Data2), Data3)
    End Function


    ''' <summary>
    ''' Concatenate two arrays.
    ''' </summary>
    ''' <param name="Data1">The the array to start with</param>
    ''' <param name="Data1Count">Only concatenate this number of elements from Data1</param>
    ''' <param name="Data2">The array to follow with</param>
    ''' <param name="Data2Count">Only concatenate this number of elements from Data2</param>
    Public Overloads Shared Function Concat(Of T)(ByVal Data1() As T, ByVal Data1Count As Integer, _
        ByVal Data2() As T, ByVal Data2Count As Integer) As T()

        ' A Nothing array counts as empty, so only a count of 0 passes for it.
        If (Data1 Is Nothing) Then Data1 = New T(-1) {}
        If (Data2 Is Nothing) Then Data2 = New T(-1) {}
        If (Data1Count > Data1.Length()) Then _
            Throw New System.ArgumentOutOfRangeException("Data1Count", Data1Count, _
                "Data1Count must be less than or equal to length of Data1")
        If (Data2Count > Data2.Length()) Then _
            Throw New System.ArgumentOutOfRangeException("Data2Count", Data2Count, _
                "Data2Count must be less than or equal to length of Data2")
        Return DoConcat(Data1, Data1Count, Data2, Data2Count)
    End Function


    ''' <summary>
    ''' The worker method for concatenating arrays
    ''' </summary>
    ''' <param name="Data1">The the array to start with</param>
    ''' <param name="Data1Count">The number of elements to concatenate from Data1</param>
    ''' <param name="Data2">The array to follow with</param>
    ''' <param name="Data2Count">The number of elements to concatenate from Data2</param>
    Private Shared Function DoConcat(Of T)(ByVal Data1() As T, ByVal Data1Count As Integer, ByVal Data2() As T, _
        ByVal Data2Count As Integer) As T()

        ' There are no checks here, so callers must ensure each count fits its array. Example:
        ' counts 2 and 3 give a five-element array with Data2 starting at index 2.
        Dim Data(Data1Count + Data2Count - 1) As T
        Global.System.Array.Copy(Data1, 0, Data, 0, Data1Count)
        Global.System.Array.Copy(Data2, 0, Data, Data1Count, Data2Count)
        Return Data
    End Function


    ''' <summary>
    ''' Concatenate two arrays.
    ''' </summary>
    ''' <param name="Data1">The the array to start with</param>
    ''' <param name="Data2">The array to follow with</param>
    <Obsolete("The Join method is deprecated, use Concat instead.")> _
    Public Overloads Shared Function Join(Of T)(ByVal Data1() As T, ByVal Data2() As T) As T()
        Return Concat(Of T)(Data1, Data2)
    End Function


    ''' <summary>
    ''' Concatenate two arrays.
    ''' </summary>
    ''' <param name="Data1">The the array to start with</param>
    ''' <param name="Data1Count">Only concatenate this number of elements from Data1</param>
    ''' <param name="Data2">The array to follow with</param>
    ''' <param name="Data2Count">Only concatenate this number of elements from Data2</param>
    <Obsolete("The Join method is deprecated, use Concat instead.")> _
    Public Overloads Shared Function Join(Of T)(ByVal Data1() As T, ByVal Data1Count As Integer, _
        ByVal Data2() As T, ByVal Data2Count As Integer) As T()

        Return Concat(Of T)(Data1, Data1Count, Data2, Data2Count)
    End Function

#End Region


#Region "As String Methods"

    ''' <summary>
    ''' Format/string function
    ''' </summary>
    ''' <param name="CompositeFormat">
    ''' The string to format as each element of the array, for example "x2" for hex values,
    ''' or "E4" for exponential format. This cannot contain the Separator string.
    ''' </param>
    ''' <param name="Data">The array of items to format</param>
    ''' <param name="Separator">The optional separator (default is ", ")</param>
    Public Shared Function Format(Of T)(ByVal CompositeFormat As String, ByVal Data() As T, _
        Optional ByVal Separator As String = ", ") As String

        ' Nothing or empty Data gives an empty string. A Nothing Separator joins the items with
        ' nothing between them.
        If (Data Is Nothing OrElse Data.Length() = 0) Then Return ""
        If (Separator Is Nothing) Then Separator = ""
        Dim s As String = ""
        For i = 0 To Data.Length() - 1
            ' Each element is passed as argument {0} of CompositeFormat, using the current culture
            ' since no provider is given.
            s &= String.Format(Nothing, CompositeFormat, Data(i)) & Separator
        Next
        ' Every element gets a trailing separator, and the last one is cut here. Example: {1,2}
        ' with "{0}" and ", " builds "1, 2, " and returns "1, 2".
        If (Separator.Length() > 0) Then _
            s = s.Substring(0, s.Length() - Separator.Length())
        Return s
    End Function


    ''' <summary>
    ''' General purpose method to put the supplied numeric array to string
    ''' </summary>
    ''' <param name="Data">The data to put to string</param>
    ''' <param name="Format">The optional format (default is "G")</param>
    ''' <param name="Separator">The optional separator (default is ", ")</param>
    Public Shared Function AsString(Of T As IFormattable)(ByVal Data() As T, _
        Optional ByVal Format As String = Nothing, Optional ByVal Separator As String = ", ") As String

        If (Data Is Nothing OrElse Data.Length() = 0) Then Return ""
        If (Separator Is Nothing) Then Separator = ""
        Dim s As String = ""
        For i = 0 To Data.Length() - 1
            ' A Nothing Format gives the type's general format, and a Nothing provider uses the
            ' current culture.
            s &= Data(i).ToString(Format, Nothing) & Separator
        Next
        If (Separator.Length() > 0) Then _
            s = s.Substring(0, s.Length() - Separator.Length())
        Return s
    End Function


    ''' <summary>
    ''' Display the array as a Visual Basic array in hex: { &HFF, &H00, ... }
    ''' </summary>
    ''' <param name="Data">The data array to convert</param>
    ''' <returns>The string representation of the supplied array</returns>
    Public Shared Function AsVBHexArrayString(Of T As IFormattable)(ByVal Data() As T) As String

        ' Empty or Nothing Data gives "" rather than "{}".
        If (Data Is Nothing OrElse Data.Length() = 0) Then Return ""
        Dim Separator As String = ", "
        ' "X2" pads to at least two uppercase hex digits, and wider values print all their digits.
        ' Types without hex formatting throw FormatException. Example: {255, 10} gives "{&HFF,
        ' &H0A}".
        Dim Format As String = "X2"
        Dim s As String = "{"
        For i = 0 To Data.Length() - 1
            s &= "&H" & Data(i).ToString(Format, Nothing) & Separator
        Next
        If (Separator.Length() > 0) Then _
            s = s.Substring(0, s.Length() - Separator.Length())
        Return s & "}"
    End Function

#End Region

End Class
End Namespace
