' Shows employee schedules in day, week and month calendar views, loading owners and appointments
' into ultraCalendarInfo1 through a Resource object on load and saving them back when the form
' closes. The form assistant lets the user check employees and pick a display mode, and
' SetControls applies that choice by switching owner visibility and view grouping. Toolbar targets
' switch the visible panel and keep the print document's look and style in step with that view.
' _owner is the shared link: new appointments, Delete and the header all use it. Load must fill
' the list and the owners before SetControls runs.
Option Strict On
Option Explicit On
Imports Infragistics.Win.UltraWinSchedule
Namespace WinForms
Public Class Scheduler
#Region "Form Constructor"
#End Region

#Region "Class Variables"
	''' <summary>
	''' Set from the current employee on load, then overwritten in mode 0 by SetControls from the
	''' first checked list item, where 0 means the unassigned owner.
	''' </summary>
	Private _empNumber As Integer
	''' <summary>
	''' Stays Nothing until LoadData or SetControls finds a matching owner key, and while it is
	''' Nothing the Delete toolbar action does nothing.
	''' </summary>
	Private _owner As Owner = Nothing
	''' <summary>
	''' Holds the rblSelect index: 0 shows one owner, 1 groups the selected owners and 2 merges
	''' them. It starts at 0, so the SetControls call on load uses single-owner mode.
	''' </summary>
	Private _grouped As Byte = 0
	''' <summary>
	''' Created on load with Number 0 and released on close only after SaveData has used it.
	''' </summary>
	Private _res As TallyProCommon.Resource
#End Region

#Region "Form Events"
	Private Sub Scheduler_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		' SaveData reports failures but never sets e.Cancel, so the form closes even when the save
		' fails.
		SaveData()
		_res = Nothing
	End Sub

    Private Sub Scheduler_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set Fill and Anchor Design Properties for calendar control
        svwDay.Dock = DockStyle.Fill
        svwWeek.Dock = DockStyle.Fill
        svwMonth.Dock = DockStyle.Fill
        pnlDay.Dock = DockStyle.Fill
        pnlWeek.Dock = DockStyle.Fill
        pnlMonth.Dock = DockStyle.Fill
        pnlMonth.Visible = True     'Monthly is standard
        ' The print document starts in month style to match the month panel, which is visible by
        ' default.
        ultraSchedulePrintDocument1.CalendarInfo = ultraCalendarInfo1
        ultraSchedulePrintDocument1.CalendarLook = svwMonth.CalendarLook
        ultraSchedulePrintDocument1.PrintStyle = SchedulePrintStyle.Month
        UltraPrintPreviewDialog1.Document = ultraSchedulePrintDocument1
        _empNumber = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.Number
        ' The current employee is checked here, so the SetControls call below selects that
        ' employee's owner.
        PopulateInputControls()
        _res = New TallyProCommon.Resource
        _res.Number = 0
        ' LoadData must run before SetControls so the Owners collection is filled when the checked
        ' items are matched.
        LoadData()
        SetControls()
    End Sub
#End Region

#Region "Toolbar functions"
    Public Overrides Sub SetToolbars()
        MyBase.SetToolbars()
        briteZo.cslAppVars.ThisApp.SetToolbarVisibility("res_Scheduler", True)
    End Sub
    Private Sub PopulateInputControls()
        Dim nRow As Integer
        Dim bAsOfDate As Boolean = False
        ' Each column of the returned array is one employee, with row 0 holding the key and row 1
        ' the display text, so the loop runs over dimension 1.
        Dim aEmpList(,) As String = TallyProCommon.TpApp.GetPostingDelegates(bAsOfDate)
        Me.rblSelect.CheckedIndex = 0
        ' Populate the Employee listview
        Me.ulvEmployees.Items.Clear()
        ' The Unassigned item is added first with key "0", and SetControls maps that key to the
        ' {unassigned_owner} owner.
        Me.ulvEmployees.Items.Add("0", "Unassigned")
        Me.ulvEmployees.Items(0).Appearance.ForeColor = Color.Red
        If Not IsNothing(aEmpList) Then
            For nRow = 0 To aEmpList.GetUpperBound(1)
                'Add the item to the listview
                Me.ulvEmployees.Items.Add(aEmpList(0, nRow), aEmpList(1, nRow))
            Next
        End If
        ' Any exception from looking up the current employee's key is ignored and nothing is
        ' checked, so SetControls falls back to the unassigned owner.
        Try
            ulvEmployees.Items(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.Number.ToString()).CheckState = CheckState.Checked
        Catch ex As Exception

        End Try

        ' The defaults go into both the views and the editors, because btnOk copies the editor
        ' values back into the views.
        svwWeek.MaximumOwnersInView = 4
        umeWeek.Value = 4
        'Day View Defaults to Time Group view
        svwMonth.MaximumOwnersInView = 2
        umeMonth.Value = 2

        aEmpList = Nothing
    End Sub

    Public Overrides Sub ProcessToolbarClick(ByVal Target As String, ByVal Parameter As String)
        Select Case Target
            Case "Daily", "WorkWeek", "Weekly", "Monthly"
                SetVisibility(Target)
            Case "AddNew"
                ' The request passes through BeforeDisplayAppointmentDialog, which replaces the
                ' built-in dialog with the Appointment form.
                ultraCalendarInfo1.DisplayAppointmentDialog(Now, Now.AddHours(1), False)
            Case "Delete"
                If IsNothing(_owner) Then Exit Select
                Dim d As New AppointmentsDelete
                d.Header = "Delete Appointments For " & _owner.Name
                ' These dates are only defaults. The range cleared is whatever the pickers hold
                ' when the user presses OK.
                d.dtpFromDate.Value = DateSerial(1980, 1, 1)
                d.dtpToDate.Value = DateTime.Today
                If d.ShowDialog = DialogResult.OK Then
                    _owner.GetAppointmentsInRange(CDate(d.dtpFromDate.Value), CDate(d.dtpToDate.Value)).Clear()
                End If
                d.Dispose()
                d = Nothing
            Case "Print"
                UltraPrintPreviewDialog1.ShowDialog(Me)
            Case "Options"
                ToggleFormAssistant()
        End Select
    End Sub
    ''' <summary>
    ''' All three panels are hidden first, so exactly one is visible afterwards. Daily and WorkWeek
    ''' share the day panel and differ only in which days are selected.
    ''' </summary>
    Private Sub SetVisibility(ByVal tType As String)
        pnlDay.Visible = False
        pnlWeek.Visible = False
        pnlMonth.Visible = False
        Select Case tType
            Case "Daily"
                ' Clearing the earlier ranges leaves only the active day selected.
                ultraCalendarInfo1.SelectedDateRanges.Clear()
                Me.ultraCalendarInfo1.ActiveDay.Selected = True
                pnlDay.Visible = True
                ultraSchedulePrintDocument1.CalendarLook = svwDay.CalendarLook
                ultraSchedulePrintDocument1.PrintStyle = SchedulePrintStyle.Day
            Case "WorkWeek"
                Dim dDate, dFirstdate As Date
                Dim nDay As Integer
                Dim aDay As Day
                ultraCalendarInfo1.SelectedDateRanges.Clear()

                ' Walks the seven days from the first date of the active day's week and selects
                ' only the work days. For example, if Monday to Friday are work days, five of the
                ' seven end up selected.
                dFirstdate = Me.ultraCalendarInfo1.ActiveDay.Week.FirstDate
                For nDay = 0 To 6
                    dDate = dFirstdate.AddDays(nDay)
                    aDay = Me.ultraCalendarInfo1.GetDay(dDate, True)
                    If aDay.DayOfWeek.IsWorkDay Then
                        aDay.Selected = True
                    Else
                        aDay.Selected = False
                    End If
                Next
                pnlDay.Visible = True
                ultraSchedulePrintDocument1.CalendarLook = svwWeek.CalendarLook
                ultraSchedulePrintDocument1.PrintStyle = SchedulePrintStyle.Week
            Case "Weekly"
                ' Weekly and Monthly leave the date selection as it is and change only the panel
                ' and the print settings.
                pnlWeek.Visible = True
                ultraSchedulePrintDocument1.CalendarLook = svwWeek.CalendarLook
                ultraSchedulePrintDocument1.PrintStyle = SchedulePrintStyle.Week
            Case "Monthly"
                pnlMonth.Visible = True
                ultraSchedulePrintDocument1.CalendarLook = svwMonth.CalendarLook
                ultraSchedulePrintDocument1.PrintStyle = SchedulePrintStyle.Month
        End Select
    End Sub
#End Region

#Region "Functions"
    Private Sub LoadData()
        ' The owners are changed only when GetData returns True. On False, _owner can stay
        ' Nothing.
        If (_res.GetData(Me.ultraCalendarInfo1)) Then
            Dim o As Owner
            For Each o In ultraCalendarInfo1.Owners
                ' Each owner is unlocked, and only the {unassigned_owner} owner is left visible
                ' and made _owner until SetControls applies the user's choice.
                o.Locked = False
                If o.Key = "{unassigned_owner}" Then
                    _owner = o
                    o.Visible = True
                Else
                    o.Visible = False
                End If
            Next
        End If
    End Sub
    Private Sub SaveData()
        ' A failed save is shown, and the form still closes.
        Try
            ' A False return and an exception both produce the same message.
            If Not _res.SaveData(Me.ultraCalendarInfo1) Then briteZo.briteZoGeneral.ShowError("Error in saving the schedule")
        Catch
            briteZo.briteZoGeneral.ShowError("Error in saving the schedule")
        End Try
    End Sub
    Private Sub SetOwner()
        ' When _owner is Nothing the views and the header keep their previous owner.
        If Not IsNothing(_owner) Then
            Me.svwDay.ActiveOwner = _owner
            Me.svwWeek.ActiveOwner = _owner
            Me.svwMonth.ActiveOwner = _owner
            Me.Header = _owner.Name
        End If
    End Sub
#End Region

#Region "Form Assistant"
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        _grouped = CByte(Me.rblSelect.CheckedIndex)
        ' An empty selection is always rejected, and mode 0 needs exactly one checked item. Three
        ' checked items pass in modes 1 and 2.
        Dim nCount As Integer = Me.ulvEmployees.CheckedItems.Count
        If nCount = 0 Then
            MsgBox("Please select at least one employee")
            Exit Sub
        ElseIf nCount > 1 AndAlso _grouped = 0 Then
            MsgBox("Please select only one employee")
            Exit Sub
        End If
        'Set owner display
        svwWeek.MaximumOwnersInView = CInt(umeWeek.Value)
        svwMonth.MaximumOwnersInView = CInt(umeMonth.Value)
        SetControls()
        HideFormAssistant()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        HideFormAssistant()
    End Sub
    ''' <summary>
    ''' Applies _grouped to the three views and to the visibility of each owner.
    ''' </summary>
    Private Sub SetControls()
        Dim sOwnerKey As String

        Select Case _grouped
            Case 0
                Me.svwDay.GroupingStyle = DayViewGroupingStyle.TimeGroupPerOwner
                Me.svwWeek.OwnerDisplayStyle = OwnerDisplayStyle.Separate
                Me.svwMonth.OwnerDisplayStyle = OwnerDisplayStyle.Separate
                ' With nothing checked the unassigned owner is used; btnOk enforces exactly one for
                ' mode 0. Key "0" is the Unassigned list item, and other keys are employee numbers
                ' that double as owner keys.
                If Me.ulvEmployees.CheckedItems.Count = 0 Then
                    _empNumber = 0
                Else
                    ' For example, a checked item with key "17" selects the owner keyed "17",
                    ' while key "0" selects {unassigned_owner}.
                    _empNumber = CInt(Me.ulvEmployees.CheckedItems(0).Key)
                End If
                If _empNumber = 0 Then
                    sOwnerKey = "{unassigned_owner}"
                Else
                    sOwnerKey = _empNumber.ToString
                End If
                Dim o As Owner
                For Each o In ultraCalendarInfo1.Owners
                    ' Only the matching owner stays visible. If no key matches, _owner keeps its
                    ' previous value.
                    o.Locked = False
                    If o.Key = sOwnerKey Then
                        _owner = o
                        o.Visible = True
                    Else
                        o.Visible = False
                    End If
                Next
                Me.SetOwner()

            ' Modes 1 and 2 match owners by display text rather than by key, and they leave _owner
            ' unchanged. New appointments and Delete therefore still target the last owner chosen
            ' in single mode.
            Case 1
                Me.svwDay.GroupingStyle = DayViewGroupingStyle.TimeGroupPerSelectedOwners
                Me.svwWeek.OwnerDisplayStyle = OwnerDisplayStyle.Separate
                Me.svwMonth.OwnerDisplayStyle = OwnerDisplayStyle.Separate
                Dim o As Owner
                For Each o In ultraCalendarInfo1.Owners
                    ' Set all not visible then set the visible ones visible
                    o.Visible = False
                    Dim li As Infragistics.Win.UltraWinListView.UltraListViewItem
                    For Each li In ulvEmployees.CheckedItems
                        ' VB evaluates And before Or, so this reads as: the text equals the name,
                        ' or the Unassigned item meets the owner named "[Unassigned]".
                        If li.Text = o.Name Or li.Text = "Unassigned" And o.Name = "[Unassigned]" Then
                            o.Visible = True

                            Exit For
                        End If
                    Next
                Next
                Me.Header = "Grouped"
            Case 2
                ' Mode 2 differs from mode 1 only by showing the owners ungrouped in the day view
                ' and merged in the week and month views.
                Me.svwDay.GroupingStyle = DayViewGroupingStyle.UnGrouped
                Me.svwWeek.OwnerDisplayStyle = OwnerDisplayStyle.Merged
                Me.svwMonth.OwnerDisplayStyle = OwnerDisplayStyle.Merged

                Dim o As Owner
                For Each o In ultraCalendarInfo1.Owners
                    ' Set all not visible then set the visible ones visible
                    o.Visible = False
                    Dim li As Infragistics.Win.UltraWinListView.UltraListViewItem
                    For Each li In ulvEmployees.CheckedItems
                        If li.Text = o.Name Or li.Text = "Unassigned" And o.Name = "[Unassigned]" Then
                            o.Visible = True
                            Exit For
                        End If
                    Next
                Next
                Me.Header = "Grouped"
        End Select
    End Sub

    Private Sub ultraCalendarInfo1_BeforeDisplayAppointmentDialog(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinSchedule.DisplayAppointmentDialogEventArgs) Handles ultraCalendarInfo1.BeforeDisplayAppointmentDialog
        ' Cancelling suppresses the built-in dialog, and the Appointment form is shown in its
        ' place.
        e.Cancel = True
        If e.Cancel Then
            Dim dlg As New Appointment(1)
            ' Only new appointments get _owner. Existing ones keep their own owner.
            If Not e.IsExistingAppointment Then e.Appointment.Owner = _owner
            dlg.Show(e.Appointment, Me.ultraCalendarInfo1)
        End If
    End Sub
#End Region

End Class
End Namespace
