' Defines a Logger whose LogMessage reports success for every message without writing it anywhere.
Namespace Logger
    Public Class DebugLogger
        Inherits Logger

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the level on to the Logger base constructor.
        ''' </summary>
        Public Sub New(ByVal LogLevel As LogLevel)
            MyBase.new(LogLevel)
        End Sub

        Protected Friend Overrides Function LogMessage(ByVal Timestamp As Date, ByVal Level As LogLevel, ByVal Fmt As String, ByVal ParamArray Params() As Object) As Boolean
            Try
                Return True
            Catch
                Return False
            End Try
        End Function
    End Class
End Namespace
