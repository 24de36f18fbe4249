''' <summary>
''' Modal prompt that waits for a badge or tag read. The caller reads CancelClicked, TID or
''' frmMain.RFIDCancel_ManualEntry after it closes to see how the wait ended. Any change to the text
''' box closes the form. LabelText must be set before the form loads, or the label keeps its default
''' wording.
''' </summary>
Public Class frmWaitForBadgeTag
    Private Const LABELPREFIX As String = "Waiting For "
    Private mLabelText As String = "Employee Badge"
    Public Property LabelText() As String
        Get
            Return mLabelText
        End Get
        Set(ByVal value As String)
            mLabelText = value
        End Set
    End Property

    Public CancelClicked As Boolean = False
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        CancelClicked = True
        Me.Close()
    End Sub

    Private Sub frmWaitForBadgeTag_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Resetting the flags on every load lets one instance be shown again without carrying over
        ' an earlier cancel or ID.
        Me.lblText.Text = LABELPREFIX & mLabelText
        CancelClicked = False
        TID = ""
    End Sub

    Public TID As String = ""
    Private Sub txtTID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTID.TextChanged
        ' Any input into the box ends the wait at once, even a single keystroke.
        Me.Close()
    End Sub

    Private Sub ManuallyEnterNumberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManuallyEnterNumberToolStripMenuItem.Click
        ' Manual entry is reported through the flag on frmMain. CancelClicked stays False, so the
        ' caller can tell this exit apart from a cancel.
        frmMain.RFIDCancel_ManualEntry = True
        Me.Close()
    End Sub

End Class
