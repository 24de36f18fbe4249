Option Explicit On
Option Strict On

''' <summary>
''' The last known state of a service the program depends on, such as the SQL Server connection.
''' </summary>
Public Class ServiceStatus

    Public Sub New(ByVal ServiceName As String, ByVal IsOpen As Boolean, ByVal ErrMsg As String)
        Me.ServiceName = ServiceName
        Me.IsOpen = IsOpen
        Me.ErrMsg = ErrMsg
    End Sub

    Public ReadOnly Property ServiceName As String
    Public Property IsOpen As Boolean
    Public Property ErrMsg As String

    Public ReadOnly Property state As ConnectionState
        Get
            Return If(IsOpen, ConnectionState.Open, ConnectionState.Closed)
        End Get
    End Property

End Class
