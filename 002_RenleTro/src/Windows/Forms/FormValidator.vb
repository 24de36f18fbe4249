' Tracks a list of form controls, each paired with a rule object that decides from the control's
' text or selection whether its content is acceptable, and tints invalid controls with a warning
' back color. Each Add method builds a rule object, stores it in the control's Tag and in a list,
' sets the initial text, wires the control's events, then validates once. The event handlers find
' the rule object again through Tag. This lets keystrokes be filtered and lets every text or
' selection change revalidate, and leaving a control may trim and reformat it. Callers read the
' cached IsValid flags in registration order to test the whole form or to move focus to the first
' failing control.
Imports System.ComponentModel
Imports System.Text.RegularExpressions

Namespace Windows.Forms
  ''' <summary>
  ''' One instance serves one set of controls through its own list, while InvalidBackColor is shared
  ''' by all instances.
  ''' </summary>
  Public Class FormValidator

#Region "Documentation"
    'Convenience class for validating sets of controls on a form
#End Region

#Region "Interface"
    ''' <summary>
    ''' Raised just before focus is moved to an invalid control, so handlers run before Select is
    ''' called.
    ''' </summary>
    Public Delegate Sub MovingFocusToControlDelegate(ByVal Ctrl As Control)
    Public Event MovingFocusToControl As MovingFocusToControlDelegate

    ''' <summary>
    ''' Raised after every validation pass, including the one at registration, with the freshly
    ''' computed result; the control's back color has already been updated when it fires.
    ''' </summary>
    Public Delegate Sub ControlValidatedDelegate(ByVal Ctrl As Control, ByVal IsValid As Boolean)
    Public Event ControlValidated As ControlValidatedDelegate
    ''' <summary>
    ''' Signature for caller-supplied checks: return True when the control's content is acceptable.
    ''' </summary>
    Public Delegate Function CustomValidator(ByVal Ctrl As Control) As Boolean
    ''' <summary>
    ''' Signature for caller-supplied reformatting run on leave; the returned Boolean is not used by
    ''' the validator.
    ''' </summary>
    Public Delegate Function CustomReformatter(ByVal Ctrl As Control) As Boolean

    ''' <summary>
    ''' Back color painted on every invalid control; valid controls get back the color they had when
    ''' registered.
    ''' </summary>
    Public Shared ReadOnly InvalidBackColor As Color = Color.LightPink

    ''' <summary>
    ''' Passes -1 as the length limit, so the constructor leaves the control's MaxLength untouched.
    ''' </summary>
    Public Sub AddNotBlank(ByVal Ctrl As Control, Optional ByVal InitValue As String = "")
      Add(New NotBlankValidationControlInfo(Me, Ctrl, -1), InitValue)
    End Sub

    ''' <summary>
    ''' The two overloads of each Add method differ only in the initial text: the typed value is
    ''' converted with ToString, while the String form is used as is, so a blank or out-of-range
    ''' start value can be given and shows as invalid at once.
    ''' </summary>
    Public Sub AddInteger(ByVal Ctrl As Control, ByVal InitValue As Integer, ByVal MinValue As Integer, ByVal MaxValue As Integer, Optional ByVal AlwaysAllowZero As Boolean = False, Optional ByVal AllowBlank As Boolean = False)
      Add(New IntegerValidationControlInfo(Me, Ctrl, MinValue, MaxValue, AlwaysAllowZero, AllowBlank), InitValue.ToString)
    End Sub
    Public Sub AddInteger(ByVal Ctrl As Control, ByVal InitValue As String, ByVal MinValue As Integer, ByVal MaxValue As Integer, Optional ByVal AlwaysAllowZero As Boolean = False, Optional ByVal AllowBlank As Boolean = False)
      Add(New IntegerValidationControlInfo(Me, Ctrl, MinValue, MaxValue, AlwaysAllowZero, AllowBlank), InitValue)
    End Sub
    Public Sub AddUInteger(ByVal Ctrl As Control, ByVal InitValue As UInteger, ByVal MinValue As UInteger, ByVal MaxValue As UInteger, Optional ByVal AlwaysAllowZero As Boolean = False, Optional ByVal AllowBlank As Boolean = False)
      Add(New UIntegerValidationControlInfo(Me, Ctrl, MinValue, MaxValue, AlwaysAllowZero, AllowBlank), InitValue.ToString)
    End Sub
    Public Sub AddUInteger(ByVal Ctrl As Control, ByVal InitValue As String, ByVal MinValue As UInteger, ByVal MaxValue As UInteger, Optional ByVal AlwaysAllowZero As Boolean = False, Optional ByVal AllowBlank As Boolean = False)
      Add(New UIntegerValidationControlInfo(Me, Ctrl, MinValue, MaxValue, AlwaysAllowZero, AllowBlank), InitValue)
    End Sub

    Public Sub AddLong(ByVal Ctrl As Control, ByVal InitValue As Long, ByVal MinValue As Long, ByVal MaxValue As Long, Optional ByVal AlwaysAllowZero As Boolean = False, Optional ByVal AllowBlank As Boolean = False)
      Add(New LongValidationControlInfo(Me, Ctrl, MinValue, MaxValue, AlwaysAllowZero, AllowBlank), InitValue.ToString)
    End Sub
    Public Sub AddLong(ByVal Ctrl As Control, ByVal InitValue As String, ByVal MinValue As Long, ByVal MaxValue As Long, Optional ByVal AlwaysAllowZero As Boolean = False, Optional ByVal AllowBlank As Boolean = False)
      Add(New LongValidationControlInfo(Me, Ctrl, MinValue, MaxValue, AlwaysAllowZero, AllowBlank), InitValue)
    End Sub
    Public Sub AddULong(ByVal Ctrl As Control, ByVal InitValue As ULong, ByVal MinValue As ULong, ByVal MaxValue As ULong, Optional ByVal AlwaysAllowZero As Boolean = False, Optional ByVal AllowBlank As Boolean = False)
      Add(New ULongValidationControlInfo(Me, Ctrl, MinValue, MaxValue, AlwaysAllowZero, AllowBlank), InitValue.ToString)
    End Sub
    Public Sub AddULong(ByVal Ctrl As Control, ByVal InitValue As String, ByVal MinValue As ULong, ByVal MaxValue As ULong, Optional ByVal AlwaysAllowZero As Boolean = False, Optional ByVal AllowBlank As Boolean = False)
      Add(New ULongValidationControlInfo(Me, Ctrl, MinValue, MaxValue, AlwaysAllowZero, AllowBlank), InitValue)
    End Sub

    ''' <summary>
    ''' MaxLength defaults to 21 characters and is applied only when the control is a TextBox.
    ''' </summary>
    Public Sub AddDouble(ByVal Ctrl As Control, ByVal InitValue As Double, ByVal MinValue As Double, ByVal MaxValue As Double, Optional ByVal MaxLength As Integer = 21, Optional ByVal AlwaysAllowZero As Boolean = False, Optional ByVal AllowBlank As Boolean = False)
      Add(New DoubleValidationControlInfo(Me, Ctrl, MinValue, MaxValue, MaxLength, AlwaysAllowZero, AllowBlank), InitValue.ToString)
    End Sub
    Public Sub AddDouble(ByVal Ctrl As Control, ByVal InitValue As String, ByVal MinValue As Double, ByVal MaxValue As Double, Optional ByVal MaxLength As Integer = 21, Optional ByVal AlwaysAllowZero As Boolean = False, Optional ByVal AllowBlank As Boolean = False)
      Add(New DoubleValidationControlInfo(Me, Ctrl, MinValue, MaxValue, MaxLength, AlwaysAllowZero, AllowBlank), InitValue)
    End Sub
    ''' <summary>
    ''' No range or blank options here: an empty address is always invalid.
    ''' </summary>
    Public Sub AddIPAddress(ByVal Ctrl As Control, ByVal InitIPAdrs As String)
      Add(New IPAddressValidationControlInfo(Me, Ctrl), InitIPAdrs)
    End Sub
    ''' <summary>
    ''' The initial DateTime is turned into text with the current culture, the same culture TryParse
    ''' later reads it back with.
    ''' </summary>
    Public Sub AddDate(ByVal Ctrl As Control, ByVal InitValue As DateTime, ByVal MinValue As DateTime, ByVal MaxValue As DateTime, Optional ByVal AllowBlank As Boolean = False)
      Add(New DateValidationControlInfo(Me, Ctrl, MinValue, MaxValue, AllowBlank), InitValue.ToString)
    End Sub
    Public Sub AddDate(ByVal Ctrl As Control, ByVal InitValue As String, ByVal MinValue As DateTime, ByVal MaxValue As DateTime, Optional ByVal AllowBlank As Boolean = False)
      Add(New DateValidationControlInfo(Me, Ctrl, MinValue, MaxValue, AllowBlank), InitValue)
    End Sub
    ''' <summary>
    ''' AutoTrim only trims on leave, so the pattern first sees the text as typed; trimming then
    ''' raises TextChanged and the pattern is tested again on the trimmed text.
    ''' </summary>
    Public Sub AddCustomRegEx(ByVal Ctrl As Control, ByVal InitText As String, ByVal Pattern As String, Optional ByVal AutoTrim As Boolean = False)
      Dim info As New CustomRegExValidationControlInfo(Me, Ctrl, Pattern)
      info.AutoTrim = AutoTrim
      Add(info, InitText)
    End Sub
    ''' <summary>
    ''' A Nothing validator makes the control always valid; this overload has no reformatter.
    ''' </summary>
    Public Sub AddCustom(ByVal Ctrl As Control, ByVal InitText As String, ByVal Validator As CustomValidator, Optional ByVal AutoTrim As Boolean = False)
      Dim info As New CustomValidationControlInfo(Me, Ctrl, Validator, Nothing)
      info.AutoTrim = AutoTrim
      Add(info, InitText)
    End Sub
    ''' <summary>
    ''' This overload leaves AutoTrim False.
    ''' </summary>
    Public Sub AddCustom(ByVal Ctrl As Control, ByVal InitText As String, ByVal Validator As CustomValidator, ByVal Reformatter As CustomReformatter)
      Add(New CustomValidationControlInfo(Me, Ctrl, Validator, Reformatter), InitText)
    End Sub

    ''' <summary>
    ''' Reads cached IsValid flags only and re-runs no rule, so it relies on the event handlers or
    ''' ReValidateControl having kept them current.
    ''' </summary>
    Public Function AllControlsAreValid() As Boolean
      Return GetFirstInvalidControl() Is Nothing
    End Function
    ''' <summary>
    ''' The event is raised before Select so listeners can act first; nothing happens when every
    ''' control is valid.
    ''' </summary>
    Public Sub SetFocusToFirstInvalidControl()
      Dim ctrl As Control = GetFirstInvalidControl()
      If ctrl IsNot Nothing Then RaiseEvent MovingFocusToControl(ctrl) : ctrl.Select()
    End Sub
    ''' <summary>
    ''' Scans in registration order, so the earliest-added failing control is returned, not the one
    ''' first on screen or in tab order.
    ''' </summary>
    Public Function GetFirstInvalidControl() As Control
      For Each ctrl In mControls
        If Not ctrl.IsValid Then
          Return ctrl.Ctrl
        End If
      Next
      'All OK if get here...
      Return Nothing
    End Function
    ''' <summary>
    ''' Returns False for a control that was never registered, the same answer as for an invalid
    ''' one.
    ''' </summary>
    Public Function IsControlValid(ByVal Ctrl As Control) As Boolean
      For Each c In mControls
        If Ctrl Is c.Ctrl Then Return c.IsValid
      Next
      Return False 'Control not found
    End Function
    ''' <summary>
    ''' Every entry is checked without stopping early, so if the same control was registered more
    ''' than once, the last matching entry is the one removed.
    ''' </summary>
    Public Sub RemoveControl(ByVal Ctrl As Control)
      Dim i As ValidationControlInfo = Nothing

      For Each c In mControls
        If Ctrl Is c.Ctrl Then i = c
      Next

      ' Detaches exactly the handlers Add attached, including the ComboBox-only selection handler,
      ' then restores the back color captured at registration so no tint is left behind.
      If Not i Is Nothing Then
        RemoveHandler i.Ctrl.KeyPress, AddressOf OnKeyPress
        RemoveHandler i.Ctrl.TextChanged, AddressOf OnTextChanged
        If TypeOf i.Ctrl Is ComboBox Then RemoveHandler CType(i.Ctrl, ComboBox).SelectedIndexChanged, AddressOf OnSelectedIndexChanged
        RemoveHandler i.Ctrl.Leave, AddressOf OnLeave

        i.Ctrl.BackColor = i.ValidBackColor
        mControls.Remove(i)
      End If
    End Sub
    ''' <summary>
    ''' Use when a rule depends on something outside the control's own text; only the first entry
    ''' for the control is revalidated, which also raises ControlValidated.
    ''' </summary>
    Public Sub ReValidateControl(ByVal Ctrl As Control)
      For Each c In mControls
        If Ctrl Is c.Ctrl Then c.Validate() : Exit For
      Next
    End Sub
#End Region

#Region "Private"
    ''' <summary>
    ''' Entry point the nested rule objects call through their Owner field to raise the public
    ''' event.
    ''' </summary>
    Private Sub OnControlValidated(ByVal vci As ValidationControlInfo)
      RaiseEvent ControlValidated(vci.Ctrl, vci.IsValid)
    End Sub
    ''' <summary>
    ''' Order matters: Tag is set first because every handler finds the rule through it, and Text is
    ''' set before the handlers are attached so the initial assignment does not run them; the
    ''' explicit Validate at the end then sets IsValid and the back color and raises
    ''' ControlValidated once. Any earlier Tag value on the control is overwritten.
    ''' </summary>
    Private Sub Add(ByVal vci As ValidationControlInfo, ByVal InitText As String)
      vci.Ctrl.Tag = vci
      mControls.Add(vci)
      vci.Ctrl.Text = InitText

      AddHandler vci.Ctrl.KeyPress, AddressOf Me.OnKeyPress
      AddHandler vci.Ctrl.TextChanged, AddressOf Me.OnTextChanged
      ' Only ComboBoxes get the selection handler, so a change of SelectedIndex revalidates even
      ' when it does not come with a text change.
      If TypeOf vci.Ctrl Is ComboBox Then AddHandler CType(vci.Ctrl, ComboBox).SelectedIndexChanged, AddressOf Me.OnSelectedIndexChanged
      AddHandler vci.Ctrl.Leave, AddressOf Me.OnLeave

      vci.Validate()
    End Sub
    ''' <summary>
    ''' Every handler ignores senders whose Tag does not hold a rule object, such as a control whose
    ''' Tag was replaced after registration.
    ''' </summary>
    Private Sub OnSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Dim ctrl As Control = TryCast(sender, Control)
      If ctrl IsNot Nothing Then
        Dim info As ValidationControlInfo = TryCast(ctrl.Tag, ValidationControlInfo)
        If info IsNot Nothing Then info.Validate()
      End If
    End Sub
    ''' <summary>
    ''' Forwards to the rule so it can set e.Handled and swallow the keystroke before it reaches the
    ''' text.
    ''' </summary>
    Private Sub OnKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
      Dim ctrl As Control = TryCast(sender, Control)
      If ctrl IsNot Nothing Then
        Dim info As ValidationControlInfo = TryCast(ctrl.Tag, ValidationControlInfo)
        If info IsNot Nothing Then info.OnKeyPress(ctrl, e)
      End If
    End Sub
    Private Sub OnTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Dim ctrl As Control = TryCast(sender, Control)
      If ctrl IsNot Nothing Then
        Dim info As ValidationControlInfo = TryCast(ctrl.Tag, ValidationControlInfo)
        If info IsNot Nothing Then info.Validate()
      End If
    End Sub
    ''' <summary>
    ''' Trimming assigns Text, which raises TextChanged and revalidates when the text actually
    ''' changes, so IsValid is current when it is read next; reformatting runs only on valid
    ''' content.
    ''' </summary>
    Private Sub OnLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Dim ctrl As Control = TryCast(sender, Control)
      If ctrl IsNot Nothing Then
        Dim info As ValidationControlInfo = TryCast(ctrl.Tag, ValidationControlInfo)
        If info Is Nothing Then Exit Sub
        If info.AutoTrim Then ctrl.Text = ctrl.Text.Trim

        If info.IsValid Then info.Reformat()
      End If
    End Sub

    ''' <summary>
    ''' Registration-ordered list of rule objects; its order is the order GetFirstInvalidControl
    ''' reports in.
    ''' </summary>
    Private mControls As New List(Of ValidationControlInfo)

    ''' <summary>
    ''' Base for every rule: holds the control and its cached result, and turns a DoValidation
    ''' result into a back color and an event. Subclasses override DoValidation, and optionally
    ''' OnKeyPress and DoReformatting.
    ''' </summary>
    Private MustInherit Class ValidationControlInfo
      Public Sub New(ByVal Owner As FormValidator, ByVal Ctrl As Control)
        Me.Owner = Owner
        Me.Ctrl = Ctrl
        ' Captured before the first Validate can paint the control, so this is its original color,
        ' the one Validate and RemoveControl restore.
        Me.ValidBackColor = Ctrl.BackColor
        Me.AutoTrim = False
        ' Stays False until the first Validate, which Add always calls right after construction.
        Me.IsValid = False
      End Sub

      Public Sub Validate()
        Me.IsValid = DoValidation(Ctrl)
        If Me.IsValid Or InvalidBackColor = Color.Empty Then
          Me.Ctrl.BackColor = Me.ValidBackColor
        Else
          Me.Ctrl.BackColor = InvalidBackColor
        End If
        ' Raised after the color is set, so listeners see both the new IsValid and the new tint.
        Owner.OnControlValidated(Me)
      End Sub

      Public Sub Reformat()
        DoReformatting(Ctrl)
      End Sub

      Public Owner As FormValidator
      Public Ctrl As Control
      Public ValidBackColor As Color
      Public AutoTrim As Boolean
      Public IsValid As Boolean

      ''' <summary>
      ''' Default lets every key through.
      ''' </summary>
      Public Overridable Sub OnKeyPress(ByVal Ctrl As Control, ByVal e As System.Windows.Forms.KeyPressEventArgs)
      End Sub
      ''' <summary>
      ''' Default is never valid; each rule class in this file overrides it.
      ''' </summary>
      Public Overridable Function DoValidation(ByVal Ctrl As Control) As Boolean
        Return False
      End Function
      ''' <summary>
      ''' Default does nothing; only the custom rule overrides it, and Reformat discards the Boolean
      ''' either way.
      ''' </summary>
      Public Overridable Function DoReformatting(ByVal Ctrl As Control) As Boolean
        Return False
      End Function
    End Class

    ''' <summary>
    ''' Requires non-blank text, or for a ComboBox a selected list item.
    ''' </summary>
    Private Class NotBlankValidationControlInfo
      Inherits ValidationControlInfo

      Public Sub New(ByVal Owner As FormValidator, ByVal Ctrl As Control, Optional ByVal MaxLength As Integer = -1)
        MyBase.New(Owner, Ctrl)

        If MaxLength >= 0 Then
          Dim txtCtrl As TextBox = TryCast(Ctrl, TextBox)
          If txtCtrl IsNot Nothing Then txtCtrl.MaxLength = MaxLength
        End If

        ' AutoTrim is forced on, so leading and trailing spaces are removed when focus leaves.
        Me.AutoTrim = True
      End Sub

      Public Overrides Function DoValidation(ByVal Ctrl As Control) As Boolean
        Dim retVal As Boolean = False
        ' For a ComboBox only SelectedIndex is checked, so text typed into the box does not count
        ' unless an item is selected.
        If TypeOf Ctrl Is ComboBox Then
          retVal = CType(Ctrl, ComboBox).SelectedIndex > -1
        Else
          ' Whitespace-only text counts as blank: "   " trims to an empty string and fails.
          retVal = Not String.IsNullOrEmpty(Ctrl.Text.Trim)
        End If
        Return retVal
      End Function
    End Class
    Private Class IntegerValidationControlInfo
      Inherits ValidationControlInfo

      Public Sub New(ByVal Owner As FormValidator, ByVal Ctrl As Control, ByVal MinValue As Integer, ByVal MaxValue As Integer, ByVal AlwaysAllowZero As Boolean, ByVal AllowBlank As Boolean)
        MyBase.New(Owner, Ctrl)

        Dim txtCtrl As TextBox = TryCast(Ctrl, TextBox)
        ' MaxIntegerLen is the longer of the two extreme values' text, typically 11 for
        ' "-2147483648", so the longest Integer fits.
        If txtCtrl IsNot Nothing Then txtCtrl.MaxLength = MaxIntegerLen
        mMinValue = MinValue
        mMaxValue = MaxValue
        mAlwaysAllowZero = AlwaysAllowZero
        mAllowBlank = AllowBlank
      End Sub

      ''' <summary>
      ''' Overridden with no filtering, so any key, letters included, reaches the text and
      ''' DoValidation has to reject non-numbers.
      ''' </summary>
      Public Overrides Sub OnKeyPress(ByVal Ctrl As Control, ByVal e As System.Windows.Forms.KeyPressEventArgs)
      End Sub

      ''' <summary>
      ''' Integer.TryParse with its default styles also accepts surrounding whitespace and a leading
      ''' sign, so " +7 " parses to 7, whereas the Long and unsigned rules check the characters
      ''' first.
      ''' </summary>
      Public Overrides Function DoValidation(ByVal Ctrl As Control) As Boolean
        Dim val As String = Ctrl.Text
        If String.IsNullOrEmpty(val) Then Return mAllowBlank

        Dim intVal As Integer
        If Not Integer.TryParse(val, intVal) Then Return False
        ' The range is inclusive at both ends. AlwaysAllowZero admits 0 outside it: with Min 1 and
        ' Max 10, "0" fails this test and passes on the next line.
        If mMinValue <= intVal AndAlso intVal <= mMaxValue Then Return True
        If mAlwaysAllowZero AndAlso intVal = 0 Then Return True

        'Do'h -- nice try...
        Return False
      End Function

      Public ReadOnly MaxIntegerLen As Integer = Math.Max(Integer.MaxValue.ToString.Length, Integer.MinValue.ToString.Length)
      Protected mMinValue As Integer
      Protected mMaxValue As Integer
      Protected mAlwaysAllowZero As Boolean
      Protected mAllowBlank As Boolean
    End Class
    Private Class UIntegerValidationControlInfo
      Inherits ValidationControlInfo

      Public Sub New(ByVal Owner As FormValidator, ByVal Ctrl As Control, ByVal MinValue As UInteger, ByVal MaxValue As UInteger, ByVal AlwaysAllowZero As Boolean, ByVal AllowBlank As Boolean)
        MyBase.New(Owner, Ctrl)

        ' MaxLength is the longer of the two bounds' texts: Min 5 and Max 1000 give lengths 1 and
        ' 4, so MaxLength is 4.
        Dim txtCtrl As TextBox = TryCast(Ctrl, TextBox)
        If txtCtrl IsNot Nothing Then
          Dim minlen As Integer = 0
          Dim thislen As Integer = MinValue.ToString.Length
          If thislen > minlen Then minlen = thislen
          thislen = MaxValue.ToString.Length
          If thislen > minlen Then minlen = thislen
          txtCtrl.MaxLength = minlen
        End If
        mMinValue = MinValue
        mMaxValue = MaxValue
        mAlwaysAllowZero = AlwaysAllowZero
        mAllowBlank = AllowBlank
      End Sub

      Public Overrides Sub OnKeyPress(ByVal Ctrl As Control, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Setting Handled to True drops the character, so only digits and control characters such
        ' as Backspace get through.
        e.Handled = Not (Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar))
      End Sub

      Public Overrides Function DoValidation(ByVal Ctrl As Control) As Boolean
        Dim val As String = Ctrl.Text

        If String.IsNullOrEmpty(val) Then Return mAllowBlank

        ' Pasted text and the initial value bypass KeyPress; this check rejects the signs and
        ' spaces TryParse would accept and any non-ASCII digits Char.IsDigit let through.
        If Not Regex.IsMatch(val, "^[0123456789]+$") Then Return False

        Dim uintVal As UInteger
        ' Digits-only text can still overflow: "4294967296" is above UInteger.MaxValue, so
        ' TryParse fails and the control is invalid.
        If Not UInteger.TryParse(val, uintVal) Then Return False
        If mMinValue <= uintVal AndAlso uintVal <= mMaxValue Then Return True
        If mAlwaysAllowZero AndAlso uintVal = 0 Then Return True

        'Do'h -- nice try...
        Return False
      End Function

      Protected mMinValue As UInteger
      Protected mMaxValue As UInteger
      Protected mAlwaysAllowZero As Boolean
      Protected mAllowBlank As Boolean
    End Class
    Private Class LongValidationControlInfo
      Inherits ValidationControlInfo

      Public Sub New(ByVal Owner As FormValidator, ByVal Ctrl As Control, ByVal MinValue As Long, ByVal MaxValue As Long, ByVal AlwaysAllowZero As Boolean, ByVal AllowBlank As Boolean)
        MyBase.New(Owner, Ctrl)

        Dim txtCtrl As TextBox = TryCast(Ctrl, TextBox)
        ' Min -500 and Max 99 give lengths 4 for "-500" and 2 for "99", so MaxLength is 4, leaving
        ' room for the minus sign.
        If txtCtrl IsNot Nothing Then
          Dim minlen As Integer = 0
          Dim thislen As Integer = MinValue.ToString.Length
          If thislen > minlen Then minlen = thislen
          thislen = MaxValue.ToString.Length
          If thislen > minlen Then minlen = thislen
          txtCtrl.MaxLength = minlen
        End If
        mMinValue = MinValue
        mMaxValue = MaxValue
        mAlwaysAllowZero = AlwaysAllowZero
        mAllowBlank = AllowBlank
      End Sub

      Public Overrides Sub OnKeyPress(ByVal Ctrl As Control, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' The minus key is accepted only when the range allows negatives; it can still be typed at
        ' any position, and the pattern below then rejects it unless it comes first.
        e.Handled = Not (Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) OrElse (e.KeyChar = "-"c AndAlso mMinValue < 0))
      End Sub

      Public Overrides Function DoValidation(ByVal Ctrl As Control) As Boolean
        Dim val As String = Ctrl.Text

        If String.IsNullOrEmpty(val) Then Return mAllowBlank

        ' Allows one optional leading minus followed by ASCII digits, so "-12" passes while "1-2"
        ' and "+12" fail.
        If Not Regex.IsMatch(val, "^-?[0123456789]+$") Then Return False

        Dim longVal As Long
        If Not Long.TryParse(val, longVal) Then Return False
        If mMinValue <= longVal AndAlso longVal <= mMaxValue Then Return True
        If mAlwaysAllowZero AndAlso longVal = 0 Then Return True

        'Do'h -- nice try...
        Return False
      End Function

      Protected mMinValue As Long
      Protected mMaxValue As Long
      Protected mAlwaysAllowZero As Boolean
      Protected mAllowBlank As Boolean
    End Class
    Private Class ULongValidationControlInfo
      Inherits ValidationControlInfo

      Public Sub New(ByVal Owner As FormValidator, ByVal Ctrl As Control, ByVal MinValue As ULong, ByVal MaxValue As ULong, ByVal AlwaysAllowZero As Boolean, ByVal AllowBlank As Boolean)
        MyBase.New(Owner, Ctrl)

        Dim txtCtrl As TextBox = TryCast(Ctrl, TextBox)
        If txtCtrl IsNot Nothing Then
          Dim minlen As Integer = 0
          Dim thislen As Integer = MinValue.ToString.Length
          If thislen > minlen Then minlen = thislen
          thislen = MaxValue.ToString.Length
          If thislen > minlen Then minlen = thislen
          txtCtrl.MaxLength = minlen
        End If
        mMinValue = MinValue
        mMaxValue = MaxValue
        mAlwaysAllowZero = AlwaysAllowZero
        mAllowBlank = AllowBlank
      End Sub

      Public Overrides Sub OnKeyPress(ByVal Ctrl As Control, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = Not (Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar))
      End Sub

      Public Overrides Function DoValidation(ByVal Ctrl As Control) As Boolean
        Dim val As String = Ctrl.Text

        If String.IsNullOrEmpty(val) Then Return mAllowBlank

        If Not Regex.IsMatch(val, "^[0123456789]+$") Then Return False

        Dim ulongVal As ULong
        ' A 21-digit string passes the pattern but overflows ULong, so TryParse fails and the text
        ' is invalid.
        If Not ULong.TryParse(val, ulongVal) Then Return False
        If mMinValue <= ulongVal AndAlso ulongVal <= mMaxValue Then Return True
        If mAlwaysAllowZero AndAlso ulongVal = 0 Then Return True

        'Do'h -- nice try...
        Return False
      End Function

      Protected mMinValue As ULong
      Protected mMaxValue As ULong
      Protected mAlwaysAllowZero As Boolean
      Protected mAllowBlank As Boolean
    End Class
    Private Class DoubleValidationControlInfo
      Inherits ValidationControlInfo

      Public Sub New(ByVal Owner As FormValidator, ByVal Ctrl As Control, ByVal MinValue As Double, ByVal MaxValue As Double, ByVal MaxLength As Integer, ByVal AlwaysAllowZero As Boolean, ByVal AllowBlank As Boolean)
        MyBase.New(Owner, Ctrl)

        Dim txtCtrl As TextBox = TryCast(Ctrl, TextBox)
        ' Only the caller's MaxLength bounds typing, since this rule has no key filter.
        If txtCtrl IsNot Nothing Then txtCtrl.MaxLength = MaxLength
        mMinValue = MinValue
        mMaxValue = MaxValue
        mAlwaysAllowZero = AlwaysAllowZero
        mAllowBlank = AllowBlank
      End Sub

      Public Overrides Sub OnKeyPress(ByVal Ctrl As Control, ByVal e As System.Windows.Forms.KeyPressEventArgs)
      End Sub

      Public Overrides Function DoValidation(ByVal Ctrl As Control) As Boolean
        Dim val As String = Ctrl.Text
        If String.IsNullOrEmpty(val) Then Return mAllowBlank

        Dim dblVal As Double
        ' Double.TryParse uses the current culture and accepts exponent notation and group
        ' separators, so "1e3" reads as 1000; "NaN" parses but fails every comparison, including
        ' the zero test, so it is never valid.
        If Not Double.TryParse(val, dblVal) Then Return False
        If mMinValue <= dblVal AndAlso dblVal <= mMaxValue Then Return True
        If mAlwaysAllowZero AndAlso dblVal = 0 Then Return True

        Return False
      End Function

      Protected mMinValue As Double
      Protected mMaxValue As Double
      Protected mAlwaysAllowZero As Boolean
      Protected mAllowBlank As Boolean
    End Class
    Private Class IPAddressValidationControlInfo
      Inherits ValidationControlInfo

      Public Sub New(ByVal Owner As FormValidator, ByVal Ctrl As Control)
        MyBase.New(Owner, Ctrl)

        Dim txtCtrl As TextBox = TryCast(Ctrl, TextBox)
        If txtCtrl IsNot Nothing Then txtCtrl.MaxLength = 15
        Me.AutoTrim = True
      End Sub

      Public Overrides Function DoValidation(ByVal Ctrl As Control) As Boolean
        ' Blank text is always invalid for an address.
        If String.IsNullOrEmpty(Ctrl.Text) Then Return False

        Dim val As String = Ctrl.Text
        Dim stripped As String = Regex.Replace(val, "((?<![1-9])0+(?=[0-9])|0+(?=[1-9][0-9]))", "")

        'Assume 4 "quad" ranges of 3 or less digits -- if more than 3 digits, the next test will cull it out.
        Dim m As Match = Regex.Match(stripped, "(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)")
        If Not m.Success Then Return False

        'Make sure this a "clean" string as presented (no extra charaters on either end)...
        If m.Value <> stripped Then Return False

        'Now do system-level validation (most importantly, this means the all ranges are < 256, but does allow for either decimal or hex quad ranges)...
        Try
          ' Parse followed by ToString gives the address in dotted form; a parse failure leaves an
          ' empty string, which the pattern below cannot match, so the method returns False.
          stripped = System.Net.IPAddress.Parse(stripped).ToString
        Catch ex As Exception
          stripped = ""
        End Try

        'Repeat the above testings to set the match and catch all test cases (e.g. "0.0.0.0."; not sure if system parse allows but maybe)...
        m = Regex.Match(stripped, "(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)")
        If Not m.Success Then Return False

        'Make sure this a "clean" string as presented (no extra charaters on either end)...
        If m.Value <> stripped Then Return False

        'OK, looks all good...
        Return True
      End Function
    End Class
    Private Class DateValidationControlInfo
      Inherits ValidationControlInfo

      Public Sub New(ByVal Owner As FormValidator, ByVal Ctrl As Control, ByVal MinValue As DateTime, ByVal MaxValue As DateTime, ByVal AllowBlank As Boolean)
        MyBase.New(Owner, Ctrl)

        Dim txtCtrl As TextBox = TryCast(Ctrl, TextBox)
        ' MaxLength is the longer text of DateTime.MaxValue and DateTime.MinValue in the current
        ' culture's default format, so a date written that way fits.
        If txtCtrl IsNot Nothing Then txtCtrl.MaxLength = MaxIntegerLen
        mMinValue = MinValue
        mMaxValue = MaxValue
        mAllowBlank = AllowBlank
      End Sub

      Public Overrides Sub OnKeyPress(ByVal Ctrl As Control, ByVal e As System.Windows.Forms.KeyPressEventArgs)
      End Sub

      Public Overrides Function DoValidation(ByVal Ctrl As Control) As Boolean
        Dim val As String = Ctrl.Text
        If String.IsNullOrEmpty(val) Then Return mAllowBlank

        Dim dtVal As DateTime
        ' TryParse reads the text with the current culture; the range check is inclusive and,
        ' unlike the numeric rules, has no zero exception.
        If Not DateTime.TryParse(val, dtVal) Then Return False
        If mMinValue <= dtVal AndAlso dtVal <= mMaxValue Then Return True
        Return False
      End Function

      Public ReadOnly MaxIntegerLen As Integer = Math.Max(DateTime.MaxValue.ToString.Length, DateTime.MinValue.ToString.Length)
      Protected mMinValue As DateTime
      Protected mMaxValue As DateTime
      Protected mAllowBlank As Boolean
    End Class
    Private Class CustomRegExValidationControlInfo
      Inherits ValidationControlInfo

      Public Sub New(ByVal Owner As FormValidator, ByVal Ctrl As Control, ByVal Pattern As String)
        MyBase.New(Owner, Ctrl)

        mPattern = Pattern
      End Sub

      Public Overrides Function DoValidation(ByVal Ctrl As Control) As Boolean
        ' Regex.IsMatch finds the pattern anywhere in the text, so a pattern needs ^ and $ to
        ' constrain all of it; "[0-9]+" alone would accept "ab1".
        Return System.Text.RegularExpressions.Regex.IsMatch(Ctrl.Text, mPattern)
      End Function

      Protected mPattern As String
    End Class
    Private Class CustomValidationControlInfo
      Inherits ValidationControlInfo

      Public Sub New(ByVal Owner As FormValidator, ByVal Ctrl As Control, ByVal Validator As CustomValidator, ByVal Reformatter As CustomReformatter)
        MyBase.New(Owner, Ctrl)

        mValidator = Validator
        mReformatter = Reformatter
      End Sub

      Public Overrides Function DoValidation(ByVal Ctrl As Control) As Boolean
        ' With no validator the control is always valid.
        If mValidator IsNot Nothing Then Return mValidator(Ctrl)
        Return True
      End Function
      Public Overrides Function DoReformatting(ByVal Ctrl As Control) As Boolean
        ' With no reformatter nothing changes, and Reformat ignores the return value in both
        ' cases.
        If mReformatter IsNot Nothing Then Return mReformatter(Ctrl)
        Return True
      End Function

      Protected mValidator As CustomValidator
      Protected mReformatter As CustomReformatter
    End Class
#End Region

  End Class
End Namespace
