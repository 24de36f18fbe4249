' Sends each formatted message as one line to the System.Diagnostics.Trace listeners.
Imports System.Text.Encoding

Namespace Logger
    Public Class TraceLogger
        Inherits Logger

        ''' <summary>
        ''' The parameterless Logger base constructor runs implicitly here.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal LogLevel As LogLevel)
            MyBase.new(LogLevel)
        End Sub

        Protected Friend Overrides Function LogMessage(ByVal Timestamp As Date, ByVal Level As LogLevel, ByVal Fmt As String, ByVal ParamArray Params() As Object) As Boolean
            Try
                System.Diagnostics.Trace.WriteLine(FormatMessage(Timestamp, Level, Fmt, Params))

                Return True
            Catch ex As Exception
                ' On failure, a note with the exception message is written to Trace instead, and
                ' False is returned.
                System.Diagnostics.Trace.WriteLine("Exception in TraceLogger.LogMessage: " & ex.Message)

                Return False
            End Try
        End Function
    End Class
End Namespace
