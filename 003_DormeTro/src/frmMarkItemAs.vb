' Shows every tool record in a sortable list and lets the user change the disposition, inspection
' and maintenance dates, or expected return date of one or more selected tools. LoadAllTools fills
' the list from ToolRecord.GetAllTools and stores each ToolRecord in its item's Tag. Column 2
' holds the Tool ID, and the save handlers and SetIncomingTool key on it. Changing the selection
' copies the focused tool's disposition and dates into the radio buttons and date pickers. Each
' save button confirms with the user, writes every selected tool, then rebuilds the list; a move
' into or out of repair also writes an activity log entry.
Imports System.ComponentModel
Imports Westwind.Utilities
Imports RenleTro.EPCglobal
Imports RenleTro.EPCglobal.TagData
Imports RenleTro.RFID.EPCglobal
Imports RenleTro.RFID
Imports RenleTro
Imports RenleTro.Logger
Imports System.Threading.Thread
Imports DormeTro.TorsaTiaCoreService

Public Class frmMarkItemAs
    ''' <summary>
    ''' Created in Load and read by lvAssets_ColumnClick, which keeps the current sort column and
    ''' direction in it between clicks.
    ''' </summary>
    Private lvwColumnSorter As ListViewColumnSorter
    Public IncomingTool As ToolRecord
    ''' <summary>
    ''' Set by dtpExpirationDAte_Validating when the expiration date is earlier than the inspection
    ''' date; btnSaveInspectionDate_Click refuses to save while it is True.
    ''' </summary>
    Private MaintenanceDateChkError As Boolean = False
    Private mTagID As String = ""
    Private mCurrentSelectedIndex As Integer = -1
    ''' <summary>
    ''' Must be assigned by the caller before btnStartRFID is clicked, because that handler calls
    ''' Enable_RFIDAutoScan on it directly.
    ''' </summary>
    Public SysMgr As SystemManager

    Public Property TagId As String
        Get
            Return mTagID
        End Get
        Set(value As String)
            mTagID = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the tool to preselect; the selection itself happens in Load, after the list has been
    ''' filled.
    ''' </summary>
    Public Sub New(TR As ToolRecord)
        InitializeComponent()
        IncomingTool = TR
    End Sub
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The list is filled before the sorter is attached and the incoming tool is selected last, so
    ''' the search in SetIncomingTool sees the complete, sorted list.
    ''' </summary>
    Private Sub frmMarkItemAs_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            LoadAllTools()
            lvwColumnSorter = New ListViewColumnSorter
            Me.lvAssets.ListViewItemSorter = lvwColumnSorter
            SetIncomingTool()
            tsslMessage.Text = ""

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Selects the first item whose Tool ID column equals IncomingTool.ToolId, scrolls it into view
    ''' and gives the list focus; with no incoming tool it only focuses the list. Selecting the item
    ''' raises ItemSelectionChanged, which loads that tool's values into the editors.
    ''' </summary>
    Public Sub SetIncomingTool()
        Try

            Me.lvAssets.Focus()
            ' Keeps the selection highlighted even while another control has focus, so the
            ' preselected tool stays visible.
            Me.lvAssets.HideSelection = False
            If IncomingTool IsNot Nothing Then

                For Each lvi As ListViewItem In lvAssets.Items
                    If lvi.SubItems(2).Text = IncomingTool.ToolId Then
                        lvi.Focused = True
                        lvi.Selected = True
                        Me.lvAssets.EnsureVisible(lvi.Index)
                        Me.lvAssets.Refresh()
                        Application.DoEvents()
                        Exit For
                    End If
                Next

            End If
            Me.lvAssets.Focus()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Example: a first click on column 0 sorts it ascending, a second click on column 0 sorts it
    ''' descending, and a click on column 1 then sorts column 1 ascending.
    ''' </summary>
    Private Sub lvAssets_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles lvAssets.ColumnClick
        ' Determine whether the column is the same as the last column clicked.
        If e.Column = lvwColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending Then
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Descending
            Else
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.lvAssets.Sort()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch, with the columns Description, TagID, ToolId and Disposition
    ''' in that order; other methods read SubItems(2) as the Tool ID, so this order must not change.
    ''' </summary>
    Private Sub LoadAllTools()
        Try

            lvAssets.Items.Clear()
            Dim ToolList = ToolRecord.GetAllTools
            Dim lvi As ListViewItem
            If ToolList IsNot Nothing Then
                For Each TR As ToolRecord In ToolList
                    lvi = New ListViewItem({TR.Description, TR.TagID, TR.ToolId, TR.Disposition.ToString})
                    ' The save handlers and the selection handler read the ToolRecord back from
                    ' Tag, so they update this same object.
                    lvi.Tag = TR
                    lvAssets.Items.Add(lvi)
                Next
            End If
            ' The label's Tag holds its prefix text and the selected count is appended to it;
            ' after Clear the new items are unselected, so the count shows 0 here.
            lblSelectedItemsCnt.Text = lblSelectedItemsCnt.Tag.ToString & Me.lvAssets.SelectedItems.Count.ToString
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Works out the new disposition from the checked radio button, asks for confirmation, then
    ''' sets that disposition on every selected tool. Tools that fail to update are collected into a
    ''' single message, and the list is reloaded at the end.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim TR As ToolRecord = Nothing
        Dim ntd As ToolDispositionEnum
        Dim ErrorMsgs As String = ""
        Try
            If rbUnKnown.Checked Then
                ntd = ToolDispositionEnum.Unknown
            ElseIf rbBroken.Checked Then
                ntd = ToolDispositionEnum.Broken
            ElseIf rbContaminated.Checked Then
                ntd = ToolDispositionEnum.Contaminated
            ElseIf rbICP.Checked Then
                ntd = ToolDispositionEnum.ICP
            ElseIf rbInService.Checked Then
                ntd = ToolDispositionEnum.InService
            ElseIf rbInstalled.Checked Then
                ntd = ToolDispositionEnum.Installed
            ElseIf rbLost.Checked Then
                ntd = ToolDispositionEnum.Lost
            ElseIf rbOnDemand.Checked Then
                ntd = ToolDispositionEnum.OnDemand
            ElseIf rbOutForMaint.Checked Then
                ntd = ToolDispositionEnum.OutForRepairMaintenance
            ElseIf rbOutOfService.Checked Then
                ntd = ToolDispositionEnum.OutOfService
            Else
                ntd = ToolDispositionEnum.Unknown
            End If

            ' The confirmation uses YesNoCancel, so both No and Cancel leave every tool unchanged.
            If Me.lvAssets.SelectedItems IsNot Nothing Then
                If Me.lvAssets.SelectedItems.Count > 1 Then

                    If MsgBox("This will change all " & Me.lvAssets.SelectedItems.Count.ToString &
                              " Selected items to a status of " & ntd.ToString & ".  " &
                              "Do you want to continue?", MsgBoxStyle.YesNoCancel, "Change Status?") <> MsgBoxResult.Yes Then
                        Exit Sub
                    End If

                ElseIf Me.lvAssets.SelectedItems.Count = 1 Then

                    If MsgBox("This will change the Selected item to a status of " &
                              ntd.ToString & ".  Do you want to continue?", MsgBoxStyle.YesNoCancel,
                              "Change Status?") <> MsgBoxResult.Yes Then
                        Exit Sub
                    End If

                ElseIf Me.lvAssets.SelectedItems.Count = 0 Then
                    MsgBox("There is nothing selected.  Select an item or items from the list to continue")
                    Exit Sub
                End If

                Dim SelectedItems As New List(Of ToolRecord)
                Dim ReturningToService As Boolean = False
                For Each lvi As ListViewItem In Me.lvAssets.SelectedItems
                    TR = CType(lvi.Tag, ToolRecord)
                    If TR IsNot Nothing Then

                        ' This test reads the tool's old disposition, so it has to run before the
                        ' assignment below. Example: a tool that is OutForRepairMaintenance and is
                        ' set to InService logs "R", and any tool set to OutForRepairMaintenance
                        ' logs "S". A tool going from InService to Broken logs nothing.
                        If ntd = ToolDispositionEnum.OutForRepairMaintenance Or
                       (ntd = ToolDispositionEnum.InService And TR.Disposition = ToolDispositionEnum.OutForRepairMaintenance) Then
                            Dim Al As String = ""

                            If ntd = ToolDispositionEnum.OutForRepairMaintenance Then
                                Al = "S"
                            Else
                                Al = "R"
                            End If
                            AddActivityLog(TR, ntd, Al)
                        End If
                        TR.Disposition = ntd

                        ' A failure does not stop the loop; each failing tool adds one line to
                        ' ErrorMsgs, and all of them are shown together after the loop.
                        If Not ToolRecord.UpdateTool(TR) Then
                            ErrorMsgs &= "Error Updating " & TR.Description & " - Tool ID = " & TR.ToolId & vbNewLine
                        End If

                    End If
                Next

                If ErrorMsgs <> "" Then
                    MsgBox("Something went wrong updating one or more records:  " & vbNewLine & ErrorMsgs)
                End If
                ' Reloading clears the selection and shows the new dispositions in column 3.
                LoadAllTools()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)

        End Try


    End Sub

    ''' <summary>
    ''' Builds an ActivityRecord for the tool with the station, the zone and the current time.
    ''' Action code "S" records the first current user as EmployeeIdOut, and any other code records
    ''' them as EmployeeIdIn. Returns True only when the insert succeeds.
    ''' </summary>
    Private Function AddActivityLog(pTR As ToolRecord, pNewDispo As Globals.ToolDispositionEnum, pNewActnCd As String) As Boolean
        AddActivityLog = False
        Dim AL As ActivityRecord = Nothing
        Try

            AL = New ActivityRecord(pTR)
            AL.Disposition = pNewDispo
            AL.ActionCode = pNewActnCd
            AL.CartId = App.Configuration.StationID
            AL.Zone = Globals.CurrentZone
            AL.Timestamp = Now
            AL.ToolId = AL.ToolRec.ToolId

            If pNewActnCd = "S" Then
                ' Globals.CurrentUsers must hold at least one user; an empty list throws here, the
                ' exception is logged below, and the function returns False.
                AL.FirstName = Globals.CurrentUsers(0).FirstName
                AL.LastName = Globals.CurrentUsers(0).LastName
                AL.EmployeeIdOut = Globals.CurrentUsers(0).EmployeeId
                AL.Remarks = "Tool Sent Out For Repair / Maintenance"
            Else
                AL.Remarks = "Tool Return from Repair / Maintenance"
                AL.FirstName = Globals.CurrentUsers(0).FirstName
                AL.LastName = Globals.CurrentUsers(0).LastName

                AL.EmployeeIdIn = Globals.CurrentUsers(0).EmployeeId
            End If

            AL.TagID = AL.ToolRec.TagID
            AL.Quantity = 1
            AL.DateOut = Now
            Dim ZoneName As String = Globals.CurrentZone
            Dim UserCnt As Integer = Globals.CurrentUsers.Count
            ' An insert failure is shown to the user, while exceptions are only written to the
            ' log.
            If Not ActivityRecord.InsertActivityRecord(AL) Then
                MsgBox("Error Inserting ActivityLog for Tool: " & pTR.ToolId, vbExclamation, "Data base Error")
            Else
                AddActivityLog = True
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error4, "Error in {0}.AddActivityLog():  {1}", Me.Name, ex.ToString)
        End Try
        Return AddActivityLog
    End Function
    Private Sub btnDone_Click(sender As Object, e As EventArgs) Handles btnDone.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' For each selected tool that has a record, the expiration picker is set from the inspection
    ''' date plus that tool's maintenance interval and unit. With several tools selected, each one
    ''' overwrites the picker, so the last one in SelectedItems decides the value.
    ''' </summary>
    Private Sub dtpInspectionDate_Validating(sender As Object, e As CancelEventArgs) Handles dtpInspectionDate.Validating

        Try

            'chk if item selected
            If Me.lvAssets.SelectedItems.Count > 0 Then
                For Each lvi As ListViewItem In Me.lvAssets.SelectedItems
                    Dim ToolRec As ToolRecord = CType(lvi.Tag, ToolRecord)
                    If ToolRec IsNot Nothing Then
                        ' Dates on or before 1 Jan 1900 are treated as unset and leave the
                        ' expiration date unchanged.
                        If dtpInspectionDate.Value > #1/1/1900# Then
                            dtpExpirationDAte.Value = Globals.SetMaintDueDate(dtpInspectionDate.Value, ToolRec.MaintInterval, ToolRec.MaintIntervalUnit)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error4, "Error in {0}.dtpInspectionDate_Validating():  {1}", Me.Name, ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Recomputes the expiration date first and refuses to save while the expiration check is
    ''' failing. After confirmation it writes both dates for each selected tool, keyed by the Tool
    ''' ID column.
    ''' </summary>
    Private Sub btnSaveInspectionDate_Click(sender As Object, e As EventArgs) Handles btnSaveInspectionDate.Click
        Dim msg As String = ""

        Try
            ' Called directly with Nothing arguments; this works because the validating handler
            ' never reads sender or e.
            dtpInspectionDate_Validating(Nothing, Nothing)
            If MaintenanceDateChkError Then
                MsgBox("The Expiration Date can not be before the Maintenance Date", vbCritical, "Maintenance Date Error")
                dtpExpirationDAte.Focus()
                Exit Sub
            End If

            If Me.lvAssets.SelectedItems IsNot Nothing Then
                If Me.lvAssets.SelectedItems.Count > 1 Then
                    msg = "This will Set the Inspection/Maintenance Dates for all " & Me.lvAssets.SelectedItems.Count.ToString & " items selected.  Do you want to continue?"
                ElseIf Me.lvAssets.SelectedItems.Count = 1 Then
                    msg = "This will set the Inspection/Maintenance Dates for the Selected Item.  Are you sure you want to continue?"

                ElseIf Me.lvAssets.SelectedItems.Count = 0 Then
                    MsgBox("There is nothing selected.  Select an item or items from the list to continue")
                    Exit Sub
                End If
            Else
                MsgBox("There is nothing selected in the list.  Select an item or items before trying to save")
                Exit Sub
            End If

            ' Only No cancels; any other answer goes on to save.
            If MsgBox(msg, MsgBoxStyle.YesNo, "Continue?") = MsgBoxResult.No Then
                Exit Sub
            End If

            For Each lvi As ListViewItem In lvAssets.SelectedItems
                If Not ToolRecord.SetMaintDates(lvi.SubItems(2).Text, dtpInspectionDate.Value, dtpExpirationDAte.Value) Then
                    tsslMessage.Text = "Update Failed"
                End If
                LoadAllTools()
            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the return date picker's value as the expected return date for each selected tool,
    ''' keyed by Tool ID. A failed update only shows "Update Failed" in the status strip, and the
    ''' list is reloaded once after the loop.
    ''' </summary>
    Private Sub btnSaveReturnDate_Click(sender As Object, e As EventArgs) Handles btnSaveReturnDate.Click
        Dim msg As String = ""

        Try
            If Me.lvAssets.SelectedItems IsNot Nothing Then
                If Me.lvAssets.SelectedItems.Count > 1 Then
                    msg = "This will Set the Expected Return Date for all " & Me.lvAssets.SelectedItems.Count.ToString & " items selected.  Do you want to continue?"
                ElseIf Me.lvAssets.SelectedItems.Count = 1 Then
                    msg = "This will set the Expected Return Date for the Selected Item.  Are you sure you want to continue?"

                Else
                    MsgBox("There is nothing selected in the list.  Select an item or items before trying to save")
                    Exit Sub
                End If
            Else
                MsgBox("There is nothing selected in the list.  Select an item or items before trying to save")
                Exit Sub
            End If

            If MsgBox(msg, MsgBoxStyle.YesNo, "Continue?") = MsgBoxResult.No Then
                Exit Sub
            End If

            For Each lvi As ListViewItem In lvAssets.SelectedItems
                If Not ToolStatusDBCmd.SetExpectedReturnDate(lvi.SubItems(2).Text, dtpReturnDate.Value) Then
                    tsslMessage.Text = "Update Failed"
                End If
            Next

            LoadAllTools()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs for every item selection change, so selecting several items raises it several times.
    ''' The editors are filled only from the selected item that also has focus; if no selected item
    ''' has focus, tr stays Nothing and the editors keep their values.
    ''' </summary>
    Private Sub lvAssets_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvAssets.ItemSelectionChanged
        Dim tr As ToolRecord = Nothing
        Try
            If Me.lvAssets.SelectedItems Is Nothing Then Exit Sub
            lblSelectedItemsCnt.Text = lblSelectedItemsCnt.Tag.ToString & Me.lvAssets.SelectedItems.Count.ToString


            If Me.lvAssets.SelectedItems.Count = 0 Then
                Exit Sub
            Else
                mCurrentSelectedIndex = -1
                For Each lvi As ListViewItem In lvAssets.SelectedItems
                    If lvi.Focused Then
                        tr = CType(lvi.Tag, ToolRecord)
                    End If
                Next
                If tr IsNot Nothing Then
                    lblToolID.Text = tr.ToolId
                    Select Case tr.Disposition
                        Case ToolDispositionEnum.Unknown
                            rbUnKnown.Checked = True
                        Case ToolDispositionEnum.Broken
                            rbBroken.Checked = True
                        Case ToolDispositionEnum.Contaminated
                            rbContaminated.Checked = True
                        Case ToolDispositionEnum.ICP
                            rbICP.Checked = True
                        Case ToolDispositionEnum.InService
                            rbInService.Checked = True
                        Case ToolDispositionEnum.Installed
                            rbInstalled.Checked = True
                        Case ToolDispositionEnum.Lost
                            rbLost.Checked = True
                        Case ToolDispositionEnum.OnDemand
                            rbOnDemand.Checked = True
                        Case ToolDispositionEnum.OutForRepairMaintenance
                            rbOutForMaint.Checked = True
                        Case ToolDispositionEnum.OutOfService
                            rbOutOfService.Checked = True
                        ' Any disposition not listed above shows as Unknown.
                        Case Else
                            rbUnKnown.Checked = True
                    End Select
                    dtpInspectionDate.Value = tr.LastMaintDate
                    dtpExpirationDAte.Value = tr.MaintDueDate

                    ' A return date not later than 1 Jan 1900 counts as no date set, so the picker
                    ' shows tomorrow instead; example: on 5 May an unset tool shows 6 May.
                    If tr.ExpectedReturnDate > "01/01/1900" Then
                        dtpReturnDate.Value = tr.ExpectedReturnDate
                    Else
                        dtpReturnDate.Value = Now.AddDays(1)
                    End If
                End If
                Application.DoEvents()
            End If


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Compares date parts only, so an expiration date on the same day as the inspection is
    ''' allowed, but one a day earlier is rejected. Cancelling keeps focus on the picker, and the
    ''' flag tells btnSaveInspectionDate_Click whether to save.
    ''' </summary>
    Private Sub dtpExpirationDAte_Validating(sender As Object, e As CancelEventArgs) Handles dtpExpirationDAte.Validating
        Try
            If dtpExpirationDAte.Value.Date < dtpInspectionDate.Value.Date Then
                MsgBox("The Expiration Date can not be less than the Inspection Date", vbCritical, "Maintenance Date Error")

                dtpExpirationDAte.Focus()
                MaintenanceDateChkError = True
                e.Cancel = True
            Else
                MaintenanceDateChkError = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the selection before starting RFID auto-scan through SysMgr.
    ''' </summary>
    Private Sub btnStartRFID_Click(sender As Object, e As EventArgs) Handles btnStartRFID.Click
        lvAssets.SelectedItems.Clear()
        SysMgr.Enable_RFIDAutoScan()
    End Sub

    ''' <summary>
    ''' Focus is set again once the form is shown, so keyboard input goes to the list.
    ''' </summary>
    Private Sub frmMarkItemAs_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.lvAssets.Focus()
    End Sub
End Class
