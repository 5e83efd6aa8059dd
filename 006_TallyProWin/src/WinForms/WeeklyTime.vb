' Shows one employee's seven-day week of time postings as appointments in a day-view scheduler and
' writes them back to storage. On load it fixes the week start, limits the calendar to those seven
' days and calls LoadData. LoadData rebuilds the appointments from the posting table and packs the
' codes and memo into each appointment's Tag as pipe-separated text. SaveData and TransferData
' read that Tag back, so all three depend on the same five-field layout. Saving runs on close and
' from the toolbar, and transferring runs before the review form opens.
Imports TallyProCommon
Imports TallyProCommon.Classes
Imports Infragistics.Win.UltraWinSchedule
Imports briteZo
Imports Tools

Namespace WinForms
Public Class WeeklyTime

    ''' <summary>
    ''' Set only when a current employee exists, so it stays 0 otherwise.
    ''' </summary>
    Private _empNumber As Integer
    ''' <summary>
    ''' Stays 0 without a current employee; it is passed on only by btnOk_Click.
    ''' </summary>
    Private _stdHours As Decimal
    Private _firstDateOfWeek As Date

    ''' <summary>
    ''' Every appointment loaded or created here gets this owner, and LoadData clears appointments
    ''' by it.
    ''' </summary>
    Private _owner As Infragistics.Win.UltraWinSchedule.Owner = Nothing

    Private Sub WeeklyTime_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every close writes, including the close after Post_Review, so a save then follows the
        ' transfer.
        SaveData()
    End Sub

    Private Sub WeeklyTime_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Without an employee, the week falls back to the current Monday-based week.
        If AppVars.ThisTpApp.CurrentEmployee Is Nothing Then
            ShowError("User Is Not An Employee")
            _firstDateOfWeek = GetFirstDayOfWeek()
        Else
            With AppVars.ThisTpApp.CurrentEmployee
                ' CType converts using the current culture; a string that is not a date throws.
                _firstDateOfWeek = CType(.TimesheetStartString, Date)
                _stdHours = .StandardHours
            End With
        End If

        svwDay.Dock = DockStyle.Fill
        pnlDay.Dock = DockStyle.Fill
        pnlDay.Visible = True

        ultraSchedulePrintDocument1.CalendarInfo = ultraCalendarInfo1
        ultraSchedulePrintDocument1.CalendarLook = Me.svwDay.CalendarLook
        ultraSchedulePrintDocument1.PrintStyle = Infragistics.Win.UltraWinSchedule.SchedulePrintStyle.DayView
        Me.UltraPrintPreviewDialog1.Document = ultraSchedulePrintDocument1

        ultraCalendarInfo1.SelectedDateRanges.Clear()
        ' The calendar is bounded to seven days, e.g. a start of 3 March gives a MaxDate of 9
        ' March.
        ultraCalendarInfo1.MinDate = _firstDateOfWeek
        ultraCalendarInfo1.MaxDate = DateAdd(DateInterval.Day, 6, _firstDateOfWeek)

        ultraCalendarInfo1.SelectedDateRanges.Add(_firstDateOfWeek, 7)

        pnlDay.Visible = True

        If AppVars.ThisTpApp.CurrentEmployee IsNot Nothing Then _empNumber = AppVars.ThisTpApp.CurrentEmployee.Number
        Me.Header = "Week Commencing " & Format(_firstDateOfWeek, "dd MMMM yyyy")
        TranslateLabel(lblPopulate)
        TranslatePanel(pnlContent)
        LoadData()
    End Sub

    Public Overrides Sub SetToolbars()

        MyBase.SetToolbars()
        ThisApp.SetToolbarVisibility("TsWeeklyTime", True)
    End Sub

    Public Overrides Sub ProcessToolbarClick(ByVal Target As String, ByVal Parameter As String)

        Select Case Target
            Case "AddNew"
                Dim timesheetStart As Date = AppVars.ThisTpApp.CurrentEmployee.TimesheetStart
                ' Opens a 15-minute slot at the timesheet start; the dialog request is routed
                ' through BeforeDisplayAppointmentDialog.
                ultraCalendarInfo1.DisplayAppointmentDialog(timesheetStart, timesheetStart.AddMinutes(15), False)

            Case "Print"
                UltraPrintPreviewDialog1.ShowDialog(Me)

            Case "SavePostings"
                SaveData()

            Case "Post_Review"
                ' The transfer must finish before the review form loads, so that form sees the
                ' transferred postings.
                TransferData()
                ThisApp.LoadChildForm("TsWeekly_Review", "", "", "", "", Nothing, Nothing)
                Me.Close()
            Case "PopulateTs"
                ToggleFormAssistant()
        End Select
    End Sub


    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim objResource As New Resource

        ' On failure the form assistant stays open and nothing is reloaded.
        If Not objResource.TransferToWeeklyTimePostings(Me._empNumber, Me._firstDateOfWeek, _stdHours, tPostingSrcType.Scheduler) Then
            ShowSystemError()
            Exit Sub
        End If

        ' Reloads so the postings created by the transfer appear as appointments.
        LoadData()
        HideFormAssistant()
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        HideFormAssistant()
    End Sub

    Private Sub LoadData()
        Dim dtPostings As DataTable
        Dim objSched As New TimeTransaction

        dtPostings = objSched.GetWeeklyTimePostings(Me._empNumber, Me._firstDateOfWeek)
        ' This check comes before the removal, so a Nothing table leaves the current appointments
        ' untouched.
        If IsNothing(dtPostings) Then Exit Sub
        Dim startDate As DateTime
        Dim endDate As DateTime
        Dim Subject As String
        Dim Memo As String

        ' Clearing first stops a reload from duplicating appointments.
        ultraCalendarInfo1.Appointments.RemoveAllAppointmentsForOwner(_owner)

        For Each objapt As DataRow In dtPostings.Rows
            startDate = Convert.ToDateTime(objapt("StartDate"))
            endDate = Convert.ToDateTime(objapt("EndDate"))

            Memo = NullS(objapt("Memo"))
            Dim apt As New Infragistics.Win.UltraWinSchedule.Appointment(startDate, endDate)

            apt.Owner = _owner
            apt.Subject = NullS(objapt("Subject"))
            ' Tag layout is Client|Main|Sub|WorkType|Memo, e.g. "C1|M2|S3|WT|note".
            apt.Tag = NullS(objapt("ClientCode")) + "|" + NullS(objapt("MainCode")) + "|" + NullS(objapt("SubCode")) +
                             "|" + NullS(objapt("WorkType")) + "|" + NullS(objapt("Memo"))
            ultraCalendarInfo1.Appointments.Add(apt)


        Next
    End Sub

    Private Sub SaveData()
        Dim s() As String
        Dim tpString As String
        Dim objtp As TimeTransaction

        ' With no appointments this is an empty array, so an empty week is still sent to the save
        ' call.
        Dim sa(ultraCalendarInfo1.Appointments.Count - 1) As String

        For i = 0 To ultraCalendarInfo1.Appointments.Count - 1

            Dim objapp As Infragistics.Win.UltraWinSchedule.Appointment = ultraCalendarInfo1.Appointments.Item(i)
            objtp = New TimeTransaction
            ' The limit of 5 keeps any pipes inside the memo, e.g. "C1|M2|S3|WT|a|b" gives s(4) =
            ' "a|b". Each Tag needs at least four separators or the indexing below fails.
            s = objapp.Tag.ToString.Split(New Char() {"|"c}, 5)

            objtp.EmployeePosting = Me._empNumber
            objtp.StartDate = objapp.StartDateTime
            objtp.EndDate = objapp.EndDateTime

            objtp.ClientCode = s(0)
            objtp.MainCode = s(1)
            objtp.SubCode = s(2)
            objtp.WorkType = s(3)
            objtp.Memo = s(4)

            objtp.Subject = objapp.Subject
            ' Records the logged-in user, who may differ from the employee whose week is shown.
            objtp.UserPosting = AppVars.ThisTpApp.CurrentTpUser.Number
            ' Each posting is sent as one XML string in the array.
            tpString = TalvilixXml.SerialiseToXml(objtp)

            sa(i) = tpString
        Next
        Dim objTrans As New TimeTransaction
        If Not objTrans.SaveWeeklyTimePostings(Me._empNumber, sa) Then
            ShowError("Error in saving time postings")
        End If


    End Sub

    ''' <summary>
    ''' Builds the same XML array as SaveData but also passes the week start.
    ''' </summary>
    Private Sub TransferData()
        Dim s() As String
        Dim tpString As String
        Dim objtp As TimeTransaction

        Dim sa(ultraCalendarInfo1.Appointments.Count - 1) As String

        For i = 0 To ultraCalendarInfo1.Appointments.Count - 1

            Dim objapp As Infragistics.Win.UltraWinSchedule.Appointment = ultraCalendarInfo1.Appointments.Item(i)
            objtp = New TimeTransaction
            s = objapp.Tag.ToString.Split(New Char() {"|"c}, 5)

            objtp.EmployeePosting = Me._empNumber
            objtp.StartDate = objapp.StartDateTime
            objtp.EndDate = objapp.EndDateTime

            objtp.ClientCode = s(0)
            objtp.MainCode = s(1)
            objtp.SubCode = s(2)
            objtp.WorkType = s(3)
            objtp.Memo = s(4)

            objtp.Subject = objapp.Subject
            objtp.UserPosting = AppVars.ThisTpApp.CurrentTpUser.Number
            tpString = TalvilixXml.SerialiseToXml(objtp)

            sa(i) = tpString
        Next
        Dim objTrans As New TimeTransaction
        If Not objTrans.TransferWeeklyTimePostings(Me._empNumber, Me._firstDateOfWeek, sa) Then
            ShowError("Error in transferring time postings")
        End If
    End Sub


    Private Sub SetOwner()
        ' Does nothing while _owner is Nothing; otherwise it replaces the week-commencing header
        ' with the owner's name.
        If Not IsNothing(_owner) Then
            svwDay.ActiveOwner = _owner
            Header = _owner.Name
        End If
    End Sub


    Private Sub ultraCalendarInfo1_BeforeDisplayAppointmentDialog(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinSchedule.DisplayAppointmentDialogEventArgs) Handles ultraCalendarInfo1.BeforeDisplayAppointmentDialog
        '***** disable builtin infragistics showappointment form and use our own
        e.Cancel = True
        If e.Cancel Then
            Dim ShowAppointmentForm As New Appointment(2)

            ' Setting the owner before showing the form keeps new appointments under the owner
            ' LoadData clears by.
            e.Appointment.Owner = _owner
            ShowAppointmentForm.Show(e.Appointment, ultraCalendarInfo1)
        End If
    End Sub


    Private Function GetFirstDayOfWeek() As Date
        ' DayOfWeek runs from Sunday = 0 to Saturday = 6.
        Dim dow As Integer = System.DateTime.Today.DayOfWeek
        If dow = 0 Then
            ' Sunday steps back six days to the previous Monday.
            GetFirstDayOfWeek = DateAdd(DateInterval.Day, -6, System.DateTime.Today)
        Else
            ' For a Wednesday, dow is 3, so 1 - 3 = -2 gives the Monday.
            GetFirstDayOfWeek = DateAdd(DateInterval.Day, 1 - dow, System.DateTime.Today)
        End If
    End Function

End Class
End Namespace
