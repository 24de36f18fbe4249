Imports System.Windows.Forms

Friend Class BigMessageBoxDialog

    'Icon codes should be kept in sync with designer
    Private Const ICON_INDEX_NONE As Integer = -1
    ''' <summary>
    ''' These indices must match the SetKeyName order of ilIcons in the designer.
    ''' </summary>
    Private Const ICON_INDEX_STOP As Integer = 0
    Private Const ICON_INDEX_QUESTION As Integer = 1
    Private Const ICON_INDEX_EXCLAMATION As Integer = 2
    Private Const ICON_INDEX_INFORMATION As Integer = 3

    Private mCaption As String
    Private mText As String
    Private mButtons As MessageBoxButtons
    Private mIcon As MessageBoxIcon
    Private mDefaultButton As MessageBoxDefaultButton
    Private mOptions As MessageBoxOptions

    Sub New(ByVal text As String,
                       ByVal caption As String,
                       ByVal buttons As MessageBoxButtons,
                       ByVal icon As MessageBoxIcon,
                       ByVal defaultButton As MessageBoxDefaultButton,
                       ByVal options As MessageBoxOptions)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        If (caption Is Nothing) Then
            ' Only Nothing is replaced by the assembly name; an empty caption is kept as given.
            caption = My.Application.Info.AssemblyName
        End If

        mCaption = caption
        mText = text
        mButtons = buttons
        mIcon = icon
        mDefaultButton = defaultButton
        mOptions = options

    End Sub

    ''' <summary>
    ''' Values are applied here rather than in the constructor, so the fields hold them until the
    ''' form is shown.
    ''' </summary>
    Private Sub BigMessageBoxDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Text = mCaption

        ' An index of -1 leaves the label with no image.
        Me.lblIcon.ImageIndex = GetIconImageIndex(mIcon)

        Me.lblText.Text = mText
        Me.lblText.TextAlign = GetTextAlign(mOptions)
        Me.lblText.RightToLeft = GetTextRightToLeft(mOptions)

        Me.SetButtons(mButtons, mDefaultButton)

    End Sub

    Private Sub btnAny_Click(sender As Object, e As EventArgs) Handles btn1.Click, btn2.Click, btn3.Click

        ' The result is the DialogResult that SetButtons gave the clicked button.
        Me.DialogResult = DirectCast(sender, Button).DialogResult
        Me.Close()

    End Sub

    Private Sub SetButtons(ByVal Buttons As MessageBoxButtons, ByVal DefaultButton As MessageBoxDefaultButton)

        'The visible buttons are filled from the right end of this list
        Dim buttonList As Button() = {Me.btn1, Me.btn2, Me.btn3}
        Dim resultList As List(Of DialogResult)
        Dim defaultResultIndex As Integer
        Dim firstBtnIndex As Integer

        ' All buttons are hidden first, because the loop below only makes the needed ones visible.
        For Each btn As Button In buttonList
            btn.Visible = False
        Next

        ' Clear the previous accept and cancel buttons so that none stays from an earlier call.
        Me.AcceptButton = Nothing
        Me.CancelButton = Nothing

        resultList = GetButtonResultList(mButtons)
        defaultResultIndex = GetDefaultButtonIndex(mDefaultButton)
        ' The buttons are right-anchored and filled from the right, so with two results this is 3
        ' - 2 = 1 and btn2 and btn3 are used while btn1 stays hidden.
        firstBtnIndex = buttonList.Length - resultList.Count
        For loopIx As Integer = 0 To resultList.Count - 1
            Dim btn As Button = buttonList(firstBtnIndex + loopIx)
            btn.Text = LookupButtonText(resultList(loopIx))
            btn.DialogResult = resultList(loopIx)
            btn.Visible = True
            ' If the default index is not less than the number of buttons, for example Button3
            ' with OK only, no button matches and AcceptButton stays Nothing.
            If (loopIx = defaultResultIndex) Then
                Me.AcceptButton = btn
                ' The default button also receives the initial focus.
                btn.Select()
            End If
        Next

    End Sub

    Private Shared Function GetIconImageIndex(ByVal Icon As MessageBoxIcon) As Integer

        'We do not simply validate the value, because other values are valid.

        Select Case Icon

            Case MessageBoxIcon.Asterisk
                Return ICON_INDEX_INFORMATION

                'MessageBoxIcon.Error has an alias of MessageBoxIcon.Hand, so they have the same value
            Case MessageBoxIcon.Hand
                Return ICON_INDEX_STOP

            Case MessageBoxIcon.Warning
                Return ICON_INDEX_EXCLAMATION

            Case MessageBoxIcon.None
                Return ICON_INDEX_NONE

            Case MessageBoxIcon.Question
                Return ICON_INDEX_QUESTION

            ' Any other value shows the stop icon.
            Case Else
                'Other values are valid, so we do not validate input
                Return ICON_INDEX_STOP

        End Select

    End Function

    Private Shared Function GetButtonResultList(ByVal Buttons As MessageBoxButtons) As List(Of DialogResult)

        Dim result As New List(Of DialogResult)

        Select Case Buttons

            Case MessageBoxButtons.AbortRetryIgnore
                result.Add(DialogResult.Abort)
                result.Add(DialogResult.Retry)
                result.Add(DialogResult.Ignore)

            Case MessageBoxButtons.OK
                result.Add(DialogResult.OK)

            Case MessageBoxButtons.OKCancel
                result.Add(DialogResult.OK)
                result.Add(DialogResult.Cancel)

            Case MessageBoxButtons.RetryCancel
                result.Add(DialogResult.Retry)
                result.Add(DialogResult.Cancel)

            Case MessageBoxButtons.YesNo
                result.Add(DialogResult.Yes)
                result.Add(DialogResult.No)

            Case MessageBoxButtons.YesNoCancel
                result.Add(DialogResult.Yes)
                result.Add(DialogResult.No)
                result.Add(DialogResult.Cancel)

            ' Any other value falls back to a single OK button.
            Case Else
                'Other values are valid, so we do not validate input
                result.Add(DialogResult.OK)
        End Select

        Return result

    End Function

    ''' <summary>
    ''' The enum is passed as an Integer, and its values are mapped to positions 0 to 2.
    ''' </summary>
    Private Shared Function GetDefaultButtonIndex(ByVal DefaultButton As Integer) As Integer

        'We do not simply validate the value, because other values are valid.

        Select Case DefaultButton
            Case MessageBoxDefaultButton.Button1
                Return 0
            Case MessageBoxDefaultButton.Button2
                Return 1
            Case MessageBoxDefaultButton.Button3
                Return 2
            Case Else
                'Other values are valid, so we do not validate input
                Return 0
        End Select

    End Function

    Private Shared Function LookupButtonText(ByVal DialogResult As DialogResult) As String

        Select Case DialogResult
            Case DialogResult.Abort
                ' The ampersand makes the next letter the button's access key.
                Return "&Abort"
            Case DialogResult.Cancel
                Return "&Cancel"
            Case DialogResult.Ignore
                Return "&Ignore"
            Case DialogResult.No
                Return "&No"
            Case DialogResult.None
                Return "Close"
            Case DialogResult.OK
                Return "&OK"
            Case DialogResult.Retry
                Return "&Retry"
            Case DialogResult.Yes
                Return "&Yes"
            ' Any result without its own text gets a plain "Close".
            Case Else
                Return "Close"
        End Select

    End Function

    Private Shared Function GetTextAlign(ByVal Options As MessageBoxOptions) As System.Drawing.ContentAlignment

        'Only the RightAlign option has effect on the TextAlign property of the displayed MessageBox

        If (Options And MessageBoxOptions.RightAlign) <> Nothing Then
            'Test for the RightAlign option
            Return Drawing.ContentAlignment.TopRight
        Else
            Return Drawing.ContentAlignment.TopLeft
        End If

    End Function

    Private Shared Function GetTextRightToLeft(ByVal Options As MessageBoxOptions) As System.Windows.Forms.RightToLeft

        ' Nothing for this enum is zero, so the test is true when the RtlReading flag is set.
        If (Options And MessageBoxOptions.RtlReading) <> Nothing Then
            'The RtlReading option represents right to left reading of the text.
            '   The MessageBoxOptions.RtlReading Field 
            '   Specifies that all text should be displayed with right-to-left reading order.
            Return RightToLeft.Yes
        Else
            ' Inherit takes the reading order of the form.
            Return RightToLeft.Inherit
        End If

    End Function

End Class
