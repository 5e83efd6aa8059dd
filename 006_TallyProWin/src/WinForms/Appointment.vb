' Own dialog (missing from the tree): edits one schedule appointment for Scheduler (type 1) and WeeklyTime (type 2).
' The tag holds the posting codes as Resource.TransferToWeeklyTimePostings and WeeklyTime read them: client|main|sub|worktype|memo.
Imports Sched = Infragistics.Win.UltraWinSchedule

Namespace WinForms
''' <summary>
''' Edits one schedule appointment in a dialog built entirely in code, with the visible rows
''' depending on the type. Show copies the appointment's fields into the controls, opens the dialog
''' modally, and acts on the result. OK writes the fields back and adds a new appointment to the
''' calendar, Delete (Abort) removes it, and Cancel changes nothing. btnOk_Click checks the times
''' before letting OK close the dialog.
''' </summary>
Public Class Appointment
    Inherits Form

    ''' <summary>
    ''' Type 1 shows and saves the owner, all-day and description fields. Any other value hides
    ''' those rows and never writes them.
    ''' </summary>
    Private ReadOnly _type As Integer
    Private ReadOnly cboOwner As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 300}
    Private ReadOnly txtSubject As New TextBox With {.Width = 300}
    Private ReadOnly dtpStart As New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy HH:mm", .Width = 160}
    Private ReadOnly dtpEnd As New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy HH:mm", .Width = 160}
    Private ReadOnly chkAllDay As New CheckBox With {.Text = "All day"}
    ''' <summary>
    ''' The five boxes follow the tag's field order. The last one, memo, is wider.
    ''' </summary>
    Private ReadOnly txtCodes() As TextBox = {New TextBox, New TextBox, New TextBox, New TextBox, New TextBox With {.Width = 300}}
    Private ReadOnly txtDescription As New TextBox With {.Multiline = True, .Width = 300, .Height = 60}
    ''' <summary>
    ''' Its Abort result tells Show to remove the appointment.
    ''' </summary>
    Private ReadOnly btnDelete As New Button With {.Text = "Delete", .DialogResult = DialogResult.Abort}

    ''' <summary>1: a scheduler appointment (owner, all day, description); 2: a weekly time posting of the form's own employee.</summary>
    Public Sub New(ByVal appointmentType As Integer)
        _type = appointmentType
        Text = "Appointment"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True : AutoSizeMode = AutoSizeMode.GrowAndShrink
        Dim grid As New TableLayoutPanel With {.AutoSize = True, .ColumnCount = 2, .Padding = New Padding(8)}
        ' The two-column grid fills left to right, so a label and its control share a row.
        ' Skipping both keeps every later pair aligned.
        Dim addRow = Sub(caption As String, ctl As Control, show As Boolean)
                         If Not show Then Return
                         grid.Controls.Add(New Label With {.Text = caption, .AutoSize = True, .Anchor = AnchorStyles.Left})
                         grid.Controls.Add(ctl)
                     End Sub
        addRow("Owner", cboOwner, _type = 1)
        addRow("Subject", txtSubject, True)
        addRow("Start", dtpStart, True)
        addRow("End", dtpEnd, True)
        addRow("", chkAllDay, _type = 1)
        addRow("Client", txtCodes(0), True)
        addRow("Main code", txtCodes(1), True)
        addRow("Sub code", txtCodes(2), True)
        addRow("Work type", txtCodes(3), True)
        addRow("Memo", txtCodes(4), True)
        addRow("Description", txtDescription, _type = 1)
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True, .FlowDirection = FlowDirection.RightToLeft, .Dock = DockStyle.Fill}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Dim btnOk As New Button With {.Text = "OK"}
        AddHandler btnOk.Click, AddressOf btnOk_Click
        buttons.Controls.AddRange(New Control() {btnCancel, btnOk, btnDelete})
        ' This blank label fills the caption column, so the buttons land in the second column.
        grid.Controls.Add(New Label)
        grid.Controls.Add(buttons)
        Controls.Add(grid)
        AcceptButton = btnOk : CancelButton = btnCancel
        AddHandler chkAllDay.CheckedChanged, Sub() dtpEnd.Enabled = Not chkAllDay.Checked
    End Sub

    ''' <summary>Edits the appointment; OK adds a new one to the calendar, Delete removes an existing one.</summary>
    Public Overloads Sub Show(ByVal appt As Sched.Appointment, ByVal calendarInfo As Sched.UltraCalendarInfo)
        ' This decides whether Delete is offered and whether OK adds the appointment.
        Dim existing As Boolean = calendarInfo.Appointments.Contains(appt)
        btnDelete.Visible = existing
        For Each o As Sched.Owner In calendarInfo.Owners
            cboOwner.Items.Add(o.Name)
            If appt.Owner Is o Then cboOwner.SelectedIndex = cboOwner.Items.Count - 1
        Next
        txtSubject.Text = appt.Subject
        dtpStart.Value = appt.StartDateTime
        ' An end earlier than the start is shown as the start.
        dtpEnd.Value = If(appt.EndDateTime < appt.StartDateTime, appt.StartDateTime, appt.EndDateTime)
        chkAllDay.Checked = appt.AllDayEvent
        ' With a limit of five parts, extra pipes stay in the memo, so "A|B|C|D|x|y" gives the
        ' memo "x|y". A shorter tag leaves the later boxes unchanged.
        Dim codes() As String = CStr(If(appt.Tag, "")).Split(New Char() {"|"c}, txtCodes.Length)
        For i As Integer = 0 To Math.Min(codes.Length, txtCodes.Length) - 1
            txtCodes(i).Text = codes(i)
        Next
        txtDescription.Text = appt.Description

        Select Case ShowDialog()
            Case DialogResult.OK
                ' The index matches Owners because the items were added in that order.
                If _type = 1 AndAlso cboOwner.SelectedIndex >= 0 Then appt.Owner = calendarInfo.Owners(cboOwner.SelectedIndex)
                appt.Subject = txtSubject.Text
                appt.AllDayEvent = _type = 1 AndAlso chkAllDay.Checked
                ' For an all-day event, 14/03 09:30 becomes 14/03 00:00 to 15/03 00:00, and the
                ' end picker is ignored.
                appt.StartDateTime = If(appt.AllDayEvent, dtpStart.Value.Date, dtpStart.Value)
                appt.EndDateTime = If(appt.AllDayEvent, dtpStart.Value.Date.AddDays(1), dtpEnd.Value)
                ' Pipes are stripped from the first four codes so they cannot shift the fields.
                ' The memo keeps its pipes because the split puts everything after the fourth pipe
                ' into it.
                appt.Tag = String.Join("|", txtCodes.Select(Function(t, i) If(i < txtCodes.Length - 1, t.Text.Replace("|", ""), t.Text)))
                If _type = 1 Then appt.Description = txtDescription.Text
                If Not existing Then calendarInfo.Appointments.Add(appt)
            Case DialogResult.Abort
                calendarInfo.Appointments.Remove(appt)
        End Select
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Returning without setting DialogResult keeps the dialog open. All-day events skip this
        ' check because their end is computed.
        If Not chkAllDay.Checked AndAlso dtpEnd.Value <= dtpStart.Value Then
            MessageBox.Show(Me, "The end must be after the start.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        DialogResult = DialogResult.OK
    End Sub
End Class
End Namespace
