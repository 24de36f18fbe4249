Namespace Windows.Forms
    ''' <summary>
    ''' A MessageBox with large text and buttons for touch screens. Show displays a modal
    ''' BigMessageBoxDialog and returns the DialogResult of the button pressed.
    ''' </summary>
    Public NotInheritable Class BigMessageBox

        Private Sub New()
        End Sub

        Public Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton) As DialogResult
            Using dlg As New BigMessageBoxDialog(text, caption, buttons, icon, defaultButton, CType(0, MessageBoxOptions))
                Return dlg.ShowDialog()
            End Using
        End Function

    End Class
End Namespace
