Imports System.Drawing
Imports System.Threading
Imports NUnit.Framework
Imports RenleTro.Windows.Forms

''' <summary>
''' Exercises two form helpers on a single-threaded apartment, which WinForms controls and modal
''' dialogs need. The first test registers the fields of a shown form with a FormValidator, then
''' checks each rule, the back color each check paints and the first-invalid lookup, which follows
''' registration order. The second test cannot act after BigMessageBox.Show, which blocks, so a UI
''' timer finds the dialog while it is open. The timer records its icon and visible buttons and
''' clicks its accept button, so the value Show returns is the default button's answer.
''' </summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class FormsTests

    <Test>
    Public Sub FormValidator_EditAssetRules()
        ' The validators frmEditAsset registers: not-blank text and drop-down lists, a cost and an interval.
        Using F As New Form()
            Dim txtToolID As New TextBox(), txtUnitCost As New TextBox(), txtMaintInterval As New TextBox()
            Dim cboDisposition As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList}
            cboDisposition.Items.AddRange(New Object() {"Active", "Retired"})
            F.Controls.AddRange(New Control() {txtToolID, cboDisposition, txtUnitCost, txtMaintInterval})
            F.Show()
            ' Captured before any validation runs, so a later check can prove that a control which
            ' passes gets its original color back.
            Dim ValidColor As Color = txtToolID.BackColor

            Dim V As New FormValidator()
            V.AddNotBlank(txtToolID)
            V.AddNotBlank(cboDisposition)
            ' The checks below show that this sets MaxLength to 11 and accepts 0 but rejects
            ' 10000001.
            V.AddDouble(txtUnitCost, 1, 0, 10000000, 11)
            ' The checks below show an inclusive range: 365 passes, while 366 and 0 fail.
            V.AddInteger(txtMaintInterval, 12, 1, 365)

            ' Checking a blank box also paints it InvalidBackColor. As the first registered
            ' control that is still invalid, it is the one GetFirstInvalidControl returns.
            Assert.IsFalse(V.IsControlValid(txtToolID))
            Assert.AreEqual(FormValidator.InvalidBackColor, txtToolID.BackColor)
            Assert.AreSame(txtToolID, V.GetFirstInvalidControl())
            ' Text of spaces only counts as blank.
            txtToolID.Text = "   "
            Assert.IsFalse(V.IsControlValid(txtToolID))
            txtToolID.Text = "T-100"
            Assert.IsTrue(V.IsControlValid(txtToolID))
            Assert.AreEqual(ValidColor, txtToolID.BackColor)

            ' With the tool ID now valid, the first invalid control in registration order is the
            ' drop-down list, which was registered before the two number boxes.
            Assert.AreSame(cboDisposition, V.GetFirstInvalidControl())
            ' Selecting an item gives the drop-down list non-blank text.
            cboDisposition.SelectedIndex = 1
            Assert.IsTrue(V.AllControlsAreValid())

            ' The values are above the maximum, below the minimum, blank and non-numeric. Each is
            ' passed as the assertion message, so a failure names it.
            For Each Bad As String In {"366", "0", "", "x"}
                txtMaintInterval.Text = Bad
                Assert.IsFalse(V.IsControlValid(txtMaintInterval), Bad)
            Next
            txtMaintInterval.Text = "365"
            Assert.IsTrue(V.IsControlValid(txtMaintInterval))

            Assert.AreEqual(11, txtUnitCost.MaxLength)
            txtUnitCost.Text = "10000001"
            Assert.IsFalse(V.IsControlValid(txtUnitCost))
            txtUnitCost.Text = "abc"
            Assert.IsFalse(V.IsControlValid(txtUnitCost))
            txtUnitCost.Text = "0"
            Assert.IsTrue(V.IsControlValid(txtUnitCost))

            ' A control that was never registered is reported invalid.
            Assert.IsFalse(V.IsControlValid(New TextBox()))
            ' After RemoveControl the box is reported invalid, even though its text "T-100" passed
            ' before.
            V.RemoveControl(txtToolID)
            Assert.IsFalse(V.IsControlValid(txtToolID))
        End Using
    End Sub

    ' frmSetup asks "Cart Id is blank!  Continue?" and goes on only on Yes.
    <TestCase(MessageBoxButtons.YesNo, MessageBoxDefaultButton.Button2, "-|&Yes|&No", DialogResult.No)>
    <TestCase(MessageBoxButtons.AbortRetryIgnore, MessageBoxDefaultButton.Button3, "&Abort|&Retry|&Ignore", DialogResult.Ignore)>
    Public Sub BigMessageBox_ShowsButtonsFromTheRightAndReturnsTheDefaultButtonsAnswer(buttons As MessageBoxButtons, defaultButton As MessageBoxDefaultButton, expectedButtons As String, expected As DialogResult)
        Dim Found As Form = Nothing
        Dim Icon As String = Nothing
        Dim Shown As String = Nothing
        Dim Ticks As Integer = 0
        ' A WinForms timer ticks on this thread inside the dialog's modal message loop, so its
        ' handler can reach the dialog's controls while Show is still blocked.
        Dim T As New System.Windows.Forms.Timer() With {.Interval = 50}
        AddHandler T.Tick, Sub()
                               Ticks += 1
                               For Each Frm As Form In Application.OpenForms
                                   If Frm.Text = "Warning..." AndAlso Frm.Visible Then Found = Frm
                               Next
                               ' Polls every 50 ms for up to 100 ticks, about 5 seconds, before it
                               ' stops looking.
                               If Found Is Nothing AndAlso Ticks < 100 Then Return
                               T.Stop()
                               If Found Is Nothing Then Return
                               Dim L As Label = DirectCast(Found.Controls("lblIcon"), Label)
                               ' Records which image of the label's list the icon uses, how many
                               ' images the list has and their size. Exclamation is expected to
                               ' show image 2 of four 48x48 images.
                               Icon = String.Format("{0} of {1} at {2}", L.ImageIndex, L.ImageList.Images.Count, L.ImageList.ImageSize)
                               ' Reads the three button slots from left to right and writes "-"
                               ' for a hidden one. With YesNo the leftmost slot stays hidden,
                               ' because buttons fill from the right.
                               Shown = String.Join("|", From Name In {"btn1", "btn2", "btn3"}
                                                        Let B = Found.Controls(Name)
                                                        Select If(B.Visible, B.Text, "-"))
                               ' Clicking the accept button closes the dialog and makes Show
                               ' return that button's answer: Button2 of YesNo gives No, and
                               ' Button3 of AbortRetryIgnore gives Ignore.
                               DirectCast(Found.AcceptButton, Button).PerformClick()
                           End Sub
        T.Start()
        Dim Result As DialogResult = BigMessageBox.Show("Cart Id is blank!  Continue?", "Warning...",
            buttons, MessageBoxIcon.Exclamation, defaultButton)
        T.Dispose()

        Assert.IsNotNull(Found, "dialog not shown")
        Assert.AreEqual(expectedButtons, Shown)
        Assert.AreEqual(expected, Result)
        Assert.AreEqual("2 of 4 at " & New Size(48, 48).ToString(), Icon)
    End Sub
End Class
