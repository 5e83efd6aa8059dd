' Applies data-view-specific behaviour to grids in the Windows client, chosen by matching the
' DataViewId string in a Select Case within each handler. DataView_InitialiseRow sets row colours,
' fonts, images and edit locks from cell values and company config flags. DataView_Closing saves
' grid data and, for journals, restores the earlier 'Posting For' employee.
' DataView_ValidateDelete adds reasons to block a delete, after the base class's shared checks.
' DataView_AfterDelete runs follow-up work such as clearing periods, writing audit entries or
' refreshing a grid. Option Strict Off lets the Object cell values be compared late-bound with
' strings, numbers and booleans throughout.
Option Strict Off
Option Explicit On

Imports fenmeVex

Partial Public Class EventOverride
    Inherits TallyProCommon.EventOverride

#Region "Instance Variables"

#End Region

#Region "DataView_InitialiseRow()"

  ''' <summary>
  ''' Runs for each grid row. Most branches check for DBNull before comparing, so the late-bound
  ''' comparisons only see real values. A DataViewId that matches no case leaves the row unchanged.
  ''' </summary>
  Public Overrides Sub DataView_InitialiseRow(ByVal DataViewId As String, ByVal Row As Object)
    'Called when new record being added from a grid.
    'Defaults can be applied here dependent on the gridview or column.

    With DirectCast(Row, Infragistics.Win.UltraWinGrid.UltraGridRow)
      Select Case DataViewId
        Case "DTV_ProcessExpenseClaims"
          'Set the foreground colour if the row cannot be processed
          If Not IsDBNull(.Cells("ValidationResult").Value) Then
            ' Any non-null value other than exactly "OK" turns the text red, so blank or
            ' differently cased results are also flagged.
            If .Cells("ValidationResult").Value <> "OK" Then
              .Appearance.ForeColor = Color.Red
            End If
          End If

        Case "Adhoc_JR"
          'Set the background colour if the row is a 'base' record.
          If Not IsDBNull(.Cells("IsBase").Value) Then
            If .Cells("IsBase").Value = True Then
              .Appearance.BackColor = Color.PaleGoldenrod
            End If
          End If

        Case "Adhoc_EX", "Adhoc_EX_Review", "ExpPast"
          ' Both the EXCRV and EX_SLS config items default to False when not set, so with neither
          ' configured these three views get no extra formatting.
          If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EXCRV", False) Then
            'Expense Claims colour coding
            Select Case DataViewId
              Case "Adhoc_EX"
                If Not IsDBNull(.Cells("EXCRV_ResultID").Value) Then
                  ' Result IDs 2, 3 or 4 turn the text red. Active and selected appearances are
                  ' switched off on the band layout so the highlight does not hide the red text.
                  ' This is a band-wide setting, so once one row triggers it, it applies to every
                  ' row of the band.
                  If .Cells("EXCRV_ResultID").Value = 2 OrElse .Cells("EXCRV_ResultID").Value = 3 OrElse .Cells("EXCRV_ResultID").Value = 4 Then
                    .Band.Layout.Override.ActiveAppearancesEnabled = Infragistics.Win.DefaultableBoolean.False
                    .Band.Layout.Override.SelectedAppearancesEnabled = Infragistics.Win.DefaultableBoolean.False
                    .Appearance.ForeColor = Color.Red
                  End If
                End If

              Case "Adhoc_EX_Review"
                If Not IsDBNull(.Cells("EXCRV_ResultID").Value) Then
                  'Do not let the user click the single line submit button as these will already have been submitted.
                  If .Cells("EXCRV_ResultID").Value = 2 OrElse .Cells("EXCRV_ResultID").Value = 4 Then
                    ' The underlying DataTable column is made writable first, because assigning to
                    ' a cell whose DataColumn is ReadOnly raises an exception. The checkbox is
                    ' then cleared and the row disabled, so results 2 and 4 can't be picked for
                    ' single-line submit.
                    .Band.Layout.Grid.DataSource.Tables(0).Columns("SingleLineSubmit").ReadOnly = False
                    .Cells("SingleLineSubmit").Value = CBool(0)
                    .Activation = Infragistics.Win.UltraWinGrid.Activation.Disabled
                  End If
                End If

                ' When EX_SLS is also on, the same lock is applied to result IDs 2 and 4, leaving
                ' the row in the same state.
                If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EX_SLS", False) Then
                  'Do not allow selection if not authorised and not affected by the single-line submit
                  If Not IsDBNull(.Cells("EXCRV_ResultID").Value) Then
                    If .Cells("EXCRV_ResultID").Value = 2 OrElse .Cells("EXCRV_ResultID").Value = 4 Then
                      .Band.Layout.Grid.DataSource.Tables(0).Columns("SingleLineSubmit").ReadOnly = False
                      .Cells("SingleLineSubmit").Value = CBool(0)
                      .Activation = Infragistics.Win.UltraWinGrid.Activation.Disabled
                    End If
                  End If
                End If
            End Select
          End If

          ' This block depends only on EX_SLS, so status colouring also runs when EXCRV is off.
          If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EX_SLS", False) Then
            If DataViewId = "Adhoc_EX_Review" Then
              'Make the single line submit column read/write in this data view
              .Band.Layout.Grid.DataSource.Tables(0).Columns("SingleLineSubmit").ReadOnly = False
            End If

            If Not IsDBNull(.Cells("StatusColour").Value) Then
              If .Cells("StatusColour").Value <> "" Then
                ' Colours are stored as HTML colour strings and converted with
                ' ColorTranslator.FromHtml. Null and empty values keep the grid's default colour.
                .Appearance.BackColor = System.Drawing.ColorTranslator.FromHtml(CType(.Cells("StatusColour").Value, String))
              End If
            End If

            If Not IsDBNull(.Cells("StatusTextColour").Value) Then
              If .Cells("StatusTextColour").Value <> "" Then
                .Appearance.ForeColor = System.Drawing.ColorTranslator.FromHtml(CType(.Cells("StatusTextColour").Value, String))
              End If
            End If

            If Not IsDBNull(.Cells("StatusID").Value) Then
              ' BypassPostingInput reverses which statuses get locked in Adhoc_EX_Review. With
              ' bypass true, Saved (1) and Approved (3) rows are disabled. With bypass false, only
              ' Submitted (2) rows are. Submitted rows in Adhoc_EX are disabled in either case.
              Select Case .Cells("StatusID").Value
                Case 1 'Saved
                  If DataViewId = "Adhoc_EX_Review" AndAlso TpWinApp.BypassPostingInput(DataViewId) Then
                    'Bypass the edit capability of any submitted item
                    .Cells("SingleLineSubmit").Value = CBool(0)
                    .Activation = Infragistics.Win.UltraWinGrid.Activation.Disabled
                  End If

                Case 2 'Submitted
                  If DataViewId = "Adhoc_EX_Review" AndAlso Not TpWinApp.BypassPostingInput(DataViewId) Then
                    .Cells("SingleLineSubmit").Value = CBool(0)
                    .Activation = Infragistics.Win.UltraWinGrid.Activation.Disabled
                  End If

                  If DataViewId = "Adhoc_EX" Then
                    .Activation = Infragistics.Win.UltraWinGrid.Activation.Disabled
                  End If

                Case 3 'Approved
                  If DataViewId = "Adhoc_EX_Review" AndAlso TpWinApp.BypassPostingInput(DataViewId) Then
                    'Bypass the edit capability if carrying out a Bulk Post from Expense Claim Review, as this
                    'is purely viewing in a bulk situation.
                    .Cells("SingleLineSubmit").Value = CBool(0)
                    .Activation = Infragistics.Win.UltraWinGrid.Activation.Disabled
                  End If
              End Select
            End If
          End If

        Case "DTV_Jobs_All"
          ' The translated text is written back into the cell, so the grid shows it in place of
          ' the stored status text.
          If IsDBNull(.Cells("StatusDescription").Value) = False Then
            'Translate the Status
            .Cells("StatusDescription").Value = cslAppVars.ThisApp.TranslateText(CType(.Cells("StatusDescription").Value, String))
          End If

        Case "DTV_Apportionments"
          If Not IsDBNull(.Cells("AllowSelection").Value) Then
            ' The value is passed as a string to MakeBool. A false result turns the text red.
            If Not (Tools.DataIO.CslData.MakeBool(.Cells("AllowSelection").Value.ToString)) Then
              .Appearance.ForeColor = System.Drawing.Color.Red
            End If
          End If

        Case "DTV_ApportionmentLinks"
          If Not IsDBNull(.Cells("AcceptRoundingHit").Value) Then
            If Tools.DataIO.CslData.MakeBool(.Cells("AcceptRoundingHit").Value.ToString) Then
              .Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            End If
          End If

        Case "DTV_PostingsForBatch"

        Case "TsPast"
          ' Only rows in band 1, the child band, are coloured. Rows in other bands keep the
          ' default look.
          If .Band.Index = 1 Then
            Dim la_JournalID As Integer = Tools.CslGeneral.CNullInteger(.Cells("JournalID").Value)
            Dim la_isSourceForJournal As Integer = Tools.CslGeneral.CNullInteger(.Cells("isSourceForJournal").Value)
            Dim la_Hours = Tools.CslGeneral.CNullDecimal(.Cells("Hours").Value)

            ' The source-for-journal flag takes priority. Otherwise a row with a journal ID is
            ' grey for negative hours and pale goldenrod for all other hours. For example,
            ' JournalID 12 with Hours -1.5 is grey, and with Hours 2 it is goldenrod.
            If la_isSourceForJournal > 0 Then
              .Appearance.BackColor = Color.Gainsboro

            ElseIf la_JournalID > 0 Then
              If la_Hours < 0 Then
                .Appearance.BackColor = Color.Gainsboro

              Else
                .Appearance.BackColor = Color.PaleGoldenrod

              End If
            End If
          End If

        Case "PostPast"
          ' Same colour rule as TsPast, but applied to every row, with no band check.
          Dim la_JournalID As Integer = Tools.CslGeneral.CNullInteger(.Cells("JournalID").Value)
          Dim la_isSourceForJournal As Integer = Tools.CslGeneral.CNullInteger(.Cells("isSourceForJournal").Value)
          Dim la_Hours = Tools.CslGeneral.CNullDecimal(.Cells("Hours").Value)

          If la_isSourceForJournal > 0 Then
            .Appearance.BackColor = Color.Gainsboro

          ElseIf la_JournalID > 0 Then
            If la_Hours < 0 Then
              .Appearance.BackColor = Color.Gainsboro

            Else
              .Appearance.BackColor = Color.PaleGoldenrod

            End If
          End If

        Case "Stopwatch"
          ' A null EndTime marks a timer that is still running. It is highlighted, given a run
          ' icon, and its Hours cell made non-editable.
          If IsDBNull(.Cells("EndTime").Value) Then
            With .Appearance
              .ForeColor = Color.MediumBlue
              .BackColor = Color.Honeydew
            End With

            With .Cells("EndTime")
              .Appearance.Image = briteZo.cslAppVars.ThisApp.GetImage("csl_Run.png")
              .Appearance.ImageHAlign = Infragistics.Win.HAlign.Center
            End With

            .Cells("Hours").Activation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
          End If

        Case "ClientContacts", "ClientContactsAll"
          ' Compared directly with 1 without a DBNull check, as are DefaultDoc, Draft and
          ' ActionRequired below.
          If .Cells("DefaultContact").Value = 1 Then
            .Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
          End If

        Case "Documents"
          If .Cells("DefaultDoc").Value = 1 Then
            .Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
          End If

        Case "Invoicing"
          If .Cells("Draft").Value = True Then
            .Appearance.BackColor = System.Drawing.Color.LightPink
          End If

        Case "DTV_WelnetixImport"
          If .Cells("ActionRequired").Value = True Then
            .Appearance.BackColor = System.Drawing.Color.LightPink
          End If
      End Select
    End With

  End Sub

#End Region

#Region "DataView_Closing()"
  ''' <summary>
  ''' Nothing is saved when the app is closing because of an authentication error. ControlRef is
  ''' expected to be a cslDataGrid.
  ''' </summary>
  Public Overrides Sub DataView_Closing(ByVal DataViewId As String, ByRef ControlRef As Object, ByRef Cancel As Boolean)
    'Called just before a data view closes.
    'Prior data save/checking can be done here and the changes wrapped into the current transaction killed.
    If Not briteZo.cslAppVars.ThisApp.IsClosingThroughAuthenticationError Then
      With DirectCast(ControlRef, briteZo.cslUserControls.cslDataGrid)
        Select Case DataViewId
          Case "TsWeekly", "Adhoc_TS", "Adhoc_EC", "Adhoc_PC", "Adhoc_WO", "Adhoc_BL", "Stopwatch", "Adhoc_EX"
            ' These views save any pending grid changes when the view is closed.
            .SaveGridData(False, Nothing)

          Case "Adhoc_JR"
            ' The save is skipped while _NewJournalInvoked is set. The posting-employee reset
            ' below runs either way.
            If Not _NewJournalInvoked Then .SaveGridData(False, Nothing)

            ' A value above 0 is the employee recorded before the journal was opened. Closing the
            ' journal switches 'Posting For' back to that employee and refreshes the home page.
            If AppVars.PostingForBeforeJournalOpen > 0 Then
              If TallyProCommon.TpApp.ChangePostingEmployee(AppVars.PostingForBeforeJournalOpen) Then
                briteZo.cslAppVars.ThisApp.RefreshHomePage()

                If AppVars.PostingForBeforeJournalOpen_NotifyOnChange Then
                  ' The doubled braces produce a literal {Emp} in the message, while the
                  ' employee's full name is interpolated.
                  briteZo.briteZoGeneral.cslMsg($"The 'Posting For' {{Emp}} has now been reset back to {TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.FullName}", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk, "", System.Windows.Forms.MessageBoxDefaultButton.Button1)
                End If
              Else
                ' If the switch fails, the stored ID is cleared so the reset isn't attempted
                ' again, and a system error is shown.
                AppVars.PostingForBeforeJournalOpen = 0
                briteZo.briteZoGeneral.ShowSystemError()
              End If
            End If
        End Select
      End With
    End If
  End Sub
#End Region

#Region "DataView_ValidateDelete()"
  Public Overrides Sub DataView_ValidateDelete(dataViewId As String, keyFieldData As String, ByRef validationErrors As cslErrorCollection, ByRef errors As Boolean, ByRef gridRow As Object)
    ' Shared base checks run first and add to the same validationErrors collection. The
    ' view-specific reasons below are added after them.
    MyBase.DataView_ValidateDelete_Shared(dataViewId, keyFieldData, validationErrors, errors)
    'Called just before a delete occurs to check there are no validation errors preventing the delete from proceeding.
    'Multiple errors can be added.
    Dim LR As Infragistics.Win.UltraWinGrid.UltraGridRow = gridRow
    Select Case dataViewId
      Case "Adhoc_EX"
        If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EX_SLS", False) AndAlso LR.HasCell("StatusID") Then
          ' Submitted entries (status 2) can't be deleted while single-line submit is enabled.
          If General.CNullI(LR.Cells("StatusID").Value) = 2 Then 'Submitted
            validationErrors.Add("The status of this entry does not permit deletion.")
          End If
        End If

      Case "Invoicing"
        ' The accounting warning of DataView_BeforeDelete was not answered Yes.
        If _InvDeleteDeclined Then validationErrors.Add("The invoice has not been deleted.")

      Case "Adhoc_JR"
        ' AndAlso short-circuits, so the boolean comparison only runs when the cell exists and
        ' holds a value.
        If LR.HasCell("IsBase") AndAlso Not IsDBNull(LR.Cells("IsBase").Value) AndAlso LR.Cells("IsBase").Value = True Then
          validationErrors.Add("This row is the base record for this journal entry, and therefore cannot be deleted.")
        End If
    End Select
  End Sub
#End Region

#Region "DataView_AfterDelete()"

  Public Overrides Sub DataView_AfterDelete(DataViewId As String, KeyFieldData As String)
    'Called just after a delete has occurred to do any processing (unconditional, so not rollback-able).
    Select Case DataViewId
      Case "Years"
        ' The key is parsed as a Byte, so a non-numeric key or a value outside 0–255 (for example
        ' "300") throws before periods are cleared. A False return shows a system error.
        If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.ClearPeriodsForYear(Byte.Parse(KeyFieldData)) = False Then briteZo.briteZoGeneral.ShowSystemError()

      Case "Dep"
        ' These audit entries are written only when the current company's number is 788. Each
        ' passes the matching employee list from before the change, together with a label for the
        ' action.
        If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.Number = 788 Then
          TallyProCommon.TpWs.QUARIZOEmployeeAudit_LogMultiple(QUARIZO_Employees_Before_Department_Change, "Department - deleted")
        End If

      Case "DTV_JobLevels"
        If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.Number = 788 Then
          TallyProCommon.TpWs.QUARIZOEmployeeAudit_LogMultiple(QUARIZO_Employees_Before_JobLevel_Change, "Job Title - deleted")
        End If

      Case "DTV_JobFamilies"
        If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.Number = 788 Then
          TallyProCommon.TpWs.QUARIZOEmployeeAudit_LogMultiple(QUARIZO_Employees_Before_JobFamily_Change, "Job Family - deleted")
        End If

      Case "DTV_EmployeeRates"
        If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.Number = 788 Then
          TallyProCommon.TpWs.QUARIZOEmployeeAudit_LogMultiple(QUARIZO_Employees_Before_Rate_Change, "Rate - deleted")
        End If

      Case "DTV_JobRoles"
        If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.Number = 788 Then
          TallyProCommon.TpWs.QUARIZOEmployeeAudit_LogMultiple(QUARIZO_Employees_Before_JobRole_Change, "Job Role - deleted")
        End If

      Case "DTV_Employees"
        If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.Number = 788 Then
          ' An employee delete uses LogSingle, while the other deletes above use LogMultiple.
          TallyProCommon.TpWs.QUARIZOEmployeeAudit_LogSingle(QUARIZO_Employees_Before_Employee_Change, "Employee - deleted")
        End If

      Case "DTV_ApportionmentLinks"
        ' The apportionment grid is reloaded after a link is deleted. Any exception from the
        ' reload is caught and ignored, and the delete itself stands.
        If _CurrentApportionmentGrid IsNot Nothing Then
          Try
            _CurrentApportionmentGrid.GetData()
          Catch ex As Exception
          End Try
        End If
    End Select
  End Sub

#End Region

End Class
