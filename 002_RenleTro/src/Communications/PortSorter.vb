' Orders serial port names for IComparer-based sorts. Names of the form COM followed by one to
' three digits sort numerically and ahead of any other name, and other names compare ordinally
' among themselves.
Imports System.Text.RegularExpressions

Namespace Communications
    Public Class PortSorter
        Implements IComparer

        Private Const COMPORT_PATTERN As String = "\ACOM[0-9]{1,3}\Z"

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

            ' Make sure these are COM port names.
            Dim com1 As String = CStr(x)
            Dim com2 As String = CStr(y)
            If Not Regex.IsMatch(com1, COMPORT_PATTERN) Then
                If Not Regex.IsMatch(com2, COMPORT_PATTERN) Then
                    Return String.CompareOrdinal(com1, com2)
                End If
                Return 1
            End If
            If Not Regex.IsMatch(com2, COMPORT_PATTERN) Then
                Return -1
            End If
            ' The digits after "COM" are compared as numbers, so COM2 sorts before COM10, which
            ' plain string order would reverse.
            Dim num1 As Integer = CInt(com1.Substring(3))
            Dim num2 As Integer = CInt(com2.Substring(3))
            Return num1.CompareTo(num2)

        End Function

    End Class

End Namespace
