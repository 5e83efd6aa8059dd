' Fills a dashboard form with the current user's details, period alerts, to-do, workflow and
' appointment counts, and timesheet hours, and lets the user pick a posting delegate. GetData
' populates every control, with the _Loading flag raised so that filling the delegate combo does
' not trigger a delegate change. A later selection in the combo runs ChangePostingEmployee, which
' refuses the change while posting forms are open. Otherwise it switches the employee and
' refreshes the dashboard. The link handlers each open one target form, the support page or the
' help desk.
Imports briteZo.briteZoGeneral
Imports briteZo.briteZoUI
Imports fenmeVex
Imports fenmeVex.talvilixApplication
Imports briteZo
Imports TallyProCommon
Imports TallyProCommon.TpApp

Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.FormattedLinkLabel

Namespace WinForms
Public Class talvilixDashboard : Inherits briteZo.briteZoForms.cslDashboard
  ''' <summary>
  ''' True while GetData is writing to controls, so cmbDelegates_ValueChanged ignores the value
  ''' changes GetData itself causes.
  ''' </summary>
  Private _Loading As Boolean = True
  ''' <summary>
  ''' Cleared briefly by ChangePostingEmployee while it puts the old delegate back, so that reset
  ''' does not start another change.
  ''' </summary>
  Private _RaiseDelPostValueChanged As Boolean = True

  Public Overrides Sub GetData()
    '-------------------------------------------------------
    ' Get the data for the dashboard.
    '-------------------------------------------------------
    Dim DelegateList(,) As String
    Dim RetrievalError As Boolean = False
    Dim Index As Short
    Dim Amount As Decimal
    Dim AmountUnits As Decimal

    ' Raised first so that nothing below, above all the combo refill, reaches
    ' ChangePostingEmployee; it is lowered only at the very end.
    _Loading = True

    'Force refresh of TallyPro data.
    If Not FirstLoad Then
      ' Skipped on the first load and done on every later call, such as Refresh link clicks.
      TallyProCommon.TpApp.RefreshTallyProData()
    End If

    With ThisApp.CurrentUser
      lblUserFullName.Text = .FullName
      lblCompanyName.Text = .Company.Name
      lblAccessRoles.Text = .AccessLevelName
      lblLastLogin.Text = .LastLogin.ToString("dd MMMM yyyy HH:mm")
    End With

    'Alerts
    With TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany
      If .PeriodUsage = TpCompany.PeriodUsageEnum.UseYearsAndPeriods Then
        lnkPYEnd.Value = "{Period} " & .PeriodNumber.ToString & " - " & .CurrentPeriodEnd.ToString("dd MMMM yyyy")
      Else
        UltraLabel18.Text = ""
        ' When the company does not use years and periods, the period alert row is collapsed to
        ' zero height and its label blanked.
        tblMain.RowStyles(6).Height = 0
      End If
    End With

    'ToDo items.
    lnkToDoItems.Value = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpUser.GetToDoListCount.ToString & " {Item_P}"

    lnkWorkflows.Value = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpUser.GetWorkflowsOverdue.ToString & " {Item_P}"

    'Scheduled appointments
    lnkScheduler.Value = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpUser.GetAppointmentsCount.ToString

    'This/Last Week
    If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee Is Nothing = False Then
      With TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee
        lblWeekStart.Text = .TimesheetStartString
        ' Last week's hours come from the week starting seven days before TimesheetStart using
        ' Live postings, while this week's use Weekly postings from TimesheetStart.
        Amount = .GetHoursForWeek(.TimesheetStart.AddDays(-7), LiveTransaction.TimesheetPostingTypes.Live)
        AmountUnits = .GetHoursForWeek(.TimesheetStart, LiveTransaction.TimesheetPostingTypes.Weekly)

        'Check how entered time should be displayed
        If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.TimePostingUnits = TpCompany.TimePostingUnitsEnum.AsHoursAndMinutes Then
          'Time entry
          lblHoursLastWeek.Text = String.Format("{0:0.00}", Fix(Amount) + (((Amount * 100 Mod 100) / 100 * 60) / 100))
          ' Turns decimal hours into an hours.minutes display. For 7.5: Fix gives 7, 750 Mod 100
          ' gives 50, 50/100*60 gives 30, and 30/100 gives 0.3, so it shows "7.30", meaning 7
          ' hours 30 minutes.
          lblHoursThisWeek.Text = String.Format("{0:0.00}", Fix(AmountUnits) + (((AmountUnits * 100 Mod 100) / 100 * 60) / 100))
        Else
          'Units entry
          lblHoursLastWeek.Text = Amount.ToString("0.##")
          ' In units mode the raw total is shown with up to two decimals and no trailing zeros.
          lblHoursThisWeek.Text = AmountUnits.ToString("0.##")
        End If
      End With
    Else
      ' With no employee linked to the user, the weekly section is left blank.
      lblWeekStart.Text = ""
      lblHoursLastWeek.Text = ""
      lblHoursThisWeek.Text = ""
    End If

    'Fetch Posting Employees
    cmbDelegates.Items.Clear()

    'For this company the delegate list can be typed into, with auto-complete.
    If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.Number = 788 Then
      ' For this one company number the combo accepts typed text with suggest-and-append
      ' completion; otherwise it keeps its existing style.
      cmbDelegates.DropDownStyle = DropDownStyle.DropDown
      cmbDelegates.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
    End If

    ' GetPostingDelegates sets RetrievalError by reference; a retrieval failure and an empty
    ' result (Nothing) are each shown as a message in the disabled combo.
    DelegateList = GetPostingDelegates(RetrievalError)
    If RetrievalError Then
      With cmbDelegates
        .Text = ThisApp.TranslateText("<{Errors_RetrieveData}>")
        .Enabled = False
      End With
    ElseIf DelegateList Is Nothing = True Then
      With cmbDelegates
        .Text = ThisApp.TranslateText("<{Warn_NoPostEmp}>")
        .Enabled = False
      End With
    Else
      With cmbDelegates
        ' DelegateList holds one delegate per column: row 0 is the stored value and row 1 the
        ' display text.
        For Index = 0 To CShort(DelegateList.GetUpperBound(1))
          cmbDelegates.Items.Add(DelegateList(0, Index), DelegateList(1, Index))
        Next
        If Not TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee Is Nothing Then
          ' Preselects the current employee by number, and _Loading stops this from counting as a
          ' user change.
          .Value = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.Number
        Else
          .Text = ThisApp.TranslateText("<{EmpSel}>")
        End If
        .Enabled = True
      End With
    End If

    ' Runs after all labels and link values are set, so the {…} tokens written above are in place
    ' when the table is translated.
    TranslateTable(tblMain)

    'Set Header banner background colour
    UltraLabel2.Appearance.BackColor = Color.FromArgb(202, 206, 209)
    UltraLabel6.Appearance.BackColor = Color.FromArgb(202, 206, 209)
    UltraLabel12.Appearance.BackColor = Color.FromArgb(202, 206, 209)
    UltraLabel20.Appearance.BackColor = Color.FromArgb(202, 206, 209)
    _Loading = False
  End Sub

  Private Sub cmbDelegates_ValueChanged(sender As Object, e As EventArgs) Handles cmbDelegates.ValueChanged
    ' Acts only on user changes: not during GetData, and not while ChangePostingEmployee is
    ' restoring the old value.
    If _Loading = False AndAlso _RaiseDelPostValueChanged Then
      Cursor = Cursors.WaitCursor
      ' DoEvents lets the wait cursor appear before the possibly slow change runs; the same call
      ' afterwards restores the normal cursor at once.
      Application.DoEvents()

      ChangePostingEmployee()

      Cursor = Cursors.Default
      Application.DoEvents()
    End If
  End Sub

  Private Sub ChangePostingEmployee()
    '------------------------------------------------------------
    ' Changes the Posting Employee while working at the
    ' top-level menu. The Posting Employee is not changed
    ' if journals or forms are in the process of being posted
    ' on a data-entry form.
    '------------------------------------------------------------
    Dim PostingForms As ArrayList
    Dim Message As System.Text.StringBuilder

    'If a journal is in the process of being posted then
    '1. Display a message to the user that Posting Delegate cannot be changed.
    '2. Reset the value in the Posting Employee drop-down to its previous value.
    '3. Exit the sub so that the Posting Employee remains unchanged.
    PostingForms = TpWinApp.PostingFormsOpen(True, True)
    ' Any open posting form blocks the change. The combo is put back to the current employee, or
    ' cleared if there is none, and the blocking forms are listed in an error.
    If PostingForms.Count > 0 Then
      'Refresh the value of cmbDelgates to the original delegate.
      _RaiseDelPostValueChanged = False
      If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee Is Nothing = False Then
        cmbDelegates.Value = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.Number
      Else
        cmbDelegates.Value = Nothing
      End If
      _RaiseDelPostValueChanged = True

      'Display an error messages as to why the delegates cannot be changed.
      Message = New System.Text.StringBuilder("{Errors_DelPostForms}")
      Message.Append(vbCrLf)
      For Index As Integer = 0 To PostingForms.Count - 1
        Message.Append(vbCrLf & "      " & PostingForms(Index))
      Next
      ShowError(Message.ToString)
      Message = Nothing
      Exit Sub
    End If

    'If the posting employee has been selected then set as current.
    If IsNumeric(cmbDelegates.Value) Then
      ' A non-numeric value, such as free text typed in the editable combo, is ignored. A numeric
      ' value is passed as a Short employee number.
      If TpApp.ChangePostingEmployee(CType(cmbDelegates.Value, Short)) Then
        ' On success the new employee number is stored in PostingForBeforeJournalOpen and the
        ' dashboard is reloaded; on failure a system error is shown.
        AppVars.PostingForBeforeJournalOpen = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.Number
        RefreshData()
      Else
        ShowSystemError()
      End If
    End If
  End Sub

  Private Sub lnkHelpSupp_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles lnkHelpSupp.LinkClicked
    ThisApp.OpenSupportWebPage()
  End Sub

  Private Sub lnkRefresh_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles lnkRefresh.LinkClicked
    RefreshData()
  End Sub

  Private Sub lnkToDoItems_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles lnkToDoItems.LinkClicked
    ThisApp.OpenLinkTarget(fenmeVex.cslMenuItemBase.ItemTypes.Form, "ToDo", "", "", "", "", Nothing)
  End Sub

  Private Sub lnkScheduler_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles lnkScheduler.LinkClicked
    ' Appointments belong to an employee, so with none linked the scheduler is not opened and the
    ' user is told to choose a delegate first.
    If IsNothing(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee) Then
      ShowError("No {Emp} record is linked to your User record. If you are a Posting Delegate, you can select an Employee here on the home page, and then you can view their appointments.")
    Else
      ThisApp.OpenLinkTarget(fenmeVex.cslMenuItemBase.ItemTypes.Form, "res_Scheduler", "", "", "", "", Nothing)
    End If
  End Sub

  Private Sub lnkPYEnd_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles lnkPYEnd.LinkClicked
    ThisApp.OpenLinkTarget(fenmeVex.cslMenuItemBase.ItemTypes.Form, "PrdYrEnd", "", "", "", "", Nothing)
  End Sub

  Private Sub lnkWorkflows_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles lnkWorkflows.LinkClicked
    ThisApp.OpenLinkTarget(fenmeVex.cslMenuItemBase.ItemTypes.Form, "WFOverdue", "", "", "", "", Nothing)
  End Sub

  Private Sub UltraFormattedLinkLabel1_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles UltraFormattedLinkLabel1.LinkClicked
    ThisApp.OpenHelpDesk()
  End Sub
End Class
End Namespace
