Imports NUnit.Framework
Imports RenleTro.Logger

''' <summary>
''' Checks the Logger's level filter and its handling of formats through ListLogger, which overrides
''' LogMessage to keep each formatted line in a list instead of writing it anywhere.
''' </summary>
<TestFixture>
Public Class LoggerTests

    Private Class ListLogger
        Inherits Logger.Logger
        Public ReadOnly Lines As New List(Of String)
        Public Sub New(ByVal Level As LogLevel)
            MyBase.New(Level)
        End Sub
        Protected Overrides Function LogMessage(ByVal Timestamp As Date, ByVal Level As LogLevel, ByVal Fmt As String, ByVal ParamArray Params() As Object) As Boolean
            Lines.Add(FormatMessage(Timestamp, Level, Fmt, Params))
            Return True
        End Function
    End Class

    <Test>
    Public Sub LogMsg_PassesLevelsAtOrBelowTheCurrentOne()
        ' At level Warning, Critical, Err and Warn pass while Information and Dbg are dropped.
        ' That leaves three lines, and the third is "c".
        Dim L As New ListLogger(LogLevel.Warning)
        L.LogMsg(LogLevel.Critical, "a {0}", 1)
        L.LogMsg(LogLevel.Err, "b")
        L.LogMsg(LogLevel.Warn, "c")
        L.LogMsg(LogLevel.Information, "d")
        L.LogMsg(LogLevel.Dbg, "e")
        Assert.AreEqual(3, L.Lines.Count)
        StringAssert.EndsWith(": a 1", L.Lines(0))
        StringAssert.EndsWith(": c", L.Lines(2))
    End Sub

    <Test>
    Public Sub LogMsgUncond_IgnoresTheLevelAndABadFormatStillLogs()
        Dim L As New ListLogger(LogLevel.None)
        ' "{5}" has no matching argument, so formatting fails. The line still logged names the
        ' exception and the format, and level None does not stop an unconditional message.
        L.LogMsgUncond(LogLevel.Debug, "{5}", 1)
        Assert.AreEqual(1, L.Lines.Count)
        StringAssert.Contains("Exception in Logger.FormatMessage (Fmt='{5}')", L.Lines(0))
    End Sub
End Class
