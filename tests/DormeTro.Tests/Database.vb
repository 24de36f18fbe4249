Imports System.Data.SqlClient
Imports System.Threading
Imports DormeTro

''' <summary>What the fixtures share: SQL against the program's configured database, and waiting on the UI thread.</summary>
Friend Module Database

    ''' <summary>Runs SQL whose values are @p0, @p1, … in order.</summary>
    Friend Sub Exec(sql As String, ParamArray values() As Object)
        Using cn As New SqlConnection(App.Configuration.SQLConnectionString), cmd As New SqlCommand(sql, cn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The rows of a query, each as its columns' text (dates as yyyy-MM-dd, NULL as "") joined by "|".</summary>
    Friend Function Rows(sql As String, ParamArray values() As Object) As List(Of String)
        Dim result As New List(Of String)
        Using cn As New SqlConnection(App.Configuration.SQLConnectionString), cmd As New SqlCommand(sql, cn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cn.Open()
            Using r = cmd.ExecuteReader()
                While r.Read()
                    result.Add(String.Join("|", Enumerable.Range(0, r.FieldCount).Select(Function(i) If(TypeOf r(i) Is Date, CDate(r(i)).ToString("yyyy-MM-dd"), Convert.ToString(r(i))))))
                End While
            End Using
        End Using
        Return result
    End Function

    ''' <summary>A snapshot of Application.OpenForms, taken again when the splash's thread changed it meanwhile.</summary>
    Friend Function OpenForms() As List(Of Form)
        Do
            Try
                Return Application.OpenForms.Cast(Of Form).ToList()
            Catch ex As InvalidOperationException
            End Try
        Loop
    End Function

    ''' <summary>Pumps messages until the condition holds (True) or the seconds are up (False).</summary>
    Friend Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20) As Boolean
        Dim until = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > until Then Return False
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return True
    End Function

End Module
