' Adapts the shared application event hooks for the desktop client by overriding them in this
' partial class. The configuration hooks run in pairs: global variables are pushed to the common
' project before configuration data arrives, and again afterwards. After the second push the
' user's desktop access is checked, the Windows application object is installed and its auto-save
' timer is started. Later hooks resolve images and decide, through the ByRef Cancel flag, whether
' a child form may open or should be redirected to its review form. The remaining hooks pass
' document merge fields to the shared resolver and attach hours-and-minutes summaries to the
' weekly timesheet grids.
Imports fenmeVex.cslAppVars
Imports fenmeVex.cslDocument
Imports fenmeVex.cslLogger
Imports briteZo.briteZoGeneral
Imports briteZo.cslAppVars
Imports TallyProWin.Classes
Imports TallyProCommon.Classes.AppVars

Partial Public Class EventOverride
    Inherits TallyProCommon.EventOverride

    Private _NewJournalInvoked As Boolean = False
    Private _PrevJobParentForm As String = ""
    Private _PrevClientParentForm As String = ""
    Private _PrevJobFamilyParentForm As String = ""
    Private _PrevJobRoleParentForm As String = ""
    Private _SourceCode As String = ""
    Private _FinancialCodes(,) As String = Nothing
    Private _TaxCodes(,) As String = Nothing
    Private _InvExported As Boolean = False
    Private _InvDeleteDeclined As Boolean = False
    Private _ApportionmentChanged As Boolean = False
    Private _CurTransBatch As Integer = 0
    Private _CurTransYear As Integer = 0
    Private _CurTransPeriod As Integer = 0
    Private _CurBatchSource As String = ""
    ''' <summary>
    ''' Typed as Object, but set to False at the end of BeforeChildFormOpen whenever that method
    ''' reaches its end without an early Exit Sub.
    ''' </summary>
    Private _UserClickedEditPostings As Object
    Private _UpdatingExpenseValues As Boolean = False
    Private _UpdatingExpenseValues_Automatically As Boolean = False
    Private _CurrentApportionmentGrid As briteZo.cslUserControls.cslDataGrid
    Private _ApportioningNow As Boolean = False
    Private QUARIZO_Employees_Before_Rate_Change() As TallyProCommon.TpServer.AssociatedEmployeeData
    Private QUARIZO_Employees_Before_Employee_Change As TallyProCommon.TpServer.AssociatedEmployeeData
    Private QUARIZO_Employees_Before_JobFamily_Change() As TallyProCommon.TpServer.AssociatedEmployeeData
    Private QUARIZO_Employees_Before_JobRole_Change() As TallyProCommon.TpServer.AssociatedEmployeeData
    Private QUARIZO_Employees_Before_JobLevel_Change() As TallyProCommon.TpServer.AssociatedEmployeeData
    Private QUARIZO_Employees_Before_Department_Change() As TallyProCommon.TpServer.AssociatedEmployeeData
    Private EXCRV_PrepopSubCodes As List(Of String)
    Private EXCRV_NonVATSubCodes As List(Of String)
    Private EXCRV_SubCodesLocked As List(Of String)
    Private _PastExpenseClaims_ChangingAmounts As Boolean = False
    Private _PastExpenseClaims_PreventingMileageChange As Boolean = False
    Private _PastExpenseClaims_CurrentSelectedMainCode As String = ""
    Private _PastExpenseClaims_OriginalIsMileage As Boolean = False
    Private _PastExpenseClaims_CurrentSelectedSubCode As String = ""
    Private _PastExpenseClaims_ReversalInProgress As Boolean = False

#Region " App Specific Event Function Overrides "

    ''' <summary>
    ''' Runs before configuration data is downloaded, so ThisApp is shared with the common project
    ''' early; the True flag is the only difference from the call made in
    ''' AfterFullConfigurationDataRetrieved.
    ''' </summary>
    Public Overrides Sub BeforeFullConfigurationDataRetrieved()
        ' The results of this override will define the state of the app

        TallyProCommon.TpApp.SetGlobalVars(briteZo.cslAppVars.ThisApp, True) ' set ThisApp for Common project
        TallyProCommon.TpApp.SetGlobalVars(briteZo.cslAppVars.ThisApp, True)
    End Sub

    ''' <summary>
    ''' Pushes globals again with False, then checks desktop access roles before replacing ThisTpApp
    ''' with a TpWinApp, so the check reads the company settings from the object that exists before
    ''' the replacement.
    ''' </summary>
    Public Overrides Sub AfterFullConfigurationDataRetrieved()
        ' This override can be used to setup app tasks based on settings in the config DB.
        ' Use this function if an app initialisation routine requires settings downloaded from the config DB to be applied

        TallyProCommon.TpApp.SetGlobalVars(briteZo.cslAppVars.ThisApp, False) ' set ThisApp for Common project
        TallyProCommon.TpApp.SetGlobalVars(briteZo.cslAppVars.ThisApp, False)

        ' check user profile permissions for Desktop Client access
        If Not TallyProCommon.Classes.AppVars.ThisApp.UISecurity.AllowRoles(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.DesktopUserAccessRoles, TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.DesktopUserAccessLevel) Then
            ' Reached when the user's roles or access level fail the company's desktop access
            ' settings; the message is modal, so it shows before the exit is requested.
            cslMsg("You don't have permission to use the desktop version of this application." & vbNewLine & vbNewLine & "This application will now close.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", MessageBoxDefaultButton.Button1)
            ' Application.Exit only asks the message loop to close, so the method returns
            ' here to keep the lines below from running after the user is refused.
            Application.Exit()
            Exit Sub
        End If

        ' Only users who pass the access check get here, so the Windows-specific app object and
        ' its auto-save timer are never set up for refused users.
        AppVars.ThisTpApp = New TpWinApp()

        AppVars.ThisTpApp.SetAutoSaveTimer()
    End Sub

    ''' <summary>
    ''' Looks for the unresolved name as a file in the user folder first, then the program folder,
    ''' and returns that file's associated icon; only when neither file exists is ImageName looked
    ''' up in the embedded resources. Example: a file present in both folders is taken from the user
    ''' folder. If extracting the icon throws, the error is logged and Nothing is returned, without
    ''' falling back to the resources.
    ''' </summary>
    Public Overrides Function GetImage(ImageName As String, UnresolvedImageName As String) As Object
        If Not IsNothing(fenmeVex.cslAppVars.ThisApp) AndAlso IO.File.Exists(IO.Path.Combine(fenmeVex.cslAppVars.ThisApp.UserFolder, UnresolvedImageName)) Then
            Try
                Return System.Drawing.Icon.ExtractAssociatedIcon(IO.Path.Combine(fenmeVex.cslAppVars.ThisApp.UserFolder, UnresolvedImageName))
            Catch ex As Exception
                cslDatabase.LogError(ex, False)
            End Try
        ElseIf Not IsNothing(fenmeVex.cslAppVars.ThisApp) AndAlso IO.File.Exists(IO.Path.Combine(fenmeVex.cslAppVars.ThisApp.ProgramFolder, UnresolvedImageName)) Then
            Try
                Return System.Drawing.Icon.ExtractAssociatedIcon(IO.Path.Combine(fenmeVex.cslAppVars.ThisApp.ProgramFolder, UnresolvedImageName))
            Catch ex As Exception
                cslDatabase.LogError(ex, False)
            End Try
        Else
            ' Also reached when ThisApp is Nothing, because both file checks require ThisApp;
            ' ResourceManager.GetObject returns Nothing for an unknown name.
            Return My.Resources.Images.ResourceManager.GetObject(ImageName)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Setting Cancel to True stops the requested child form from opening; several branches open a
    ''' different review form first and then cancel the original request.
    ''' </summary>
    Public Overrides Sub BeforeChildFormOpen(ByRef ChildFormInst As fenmeVex.talvilixChildForm, ByRef Cancel As Boolean)
        Select Case ChildFormInst.ID
            ' These forms post for a specific employee, so every one of them is refused with a
            ' shared error when no current employee is selected.
            Case "TsWeekly", _
                 "Adhoc_TS", "Adhoc_EC", "Adhoc_EX", "Adhoc_JR", _
                 "Stopwatch", _
                 "CFV_MyJobs", "CFV_MyClients", "MyWorkTypes"
                If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee Is Nothing Then
                    briteZo.briteZoGeneral.ShowError("{Errors_FormNotEmp}")
                    Cancel = True
                    Exit Sub
                End If
                Select Case ChildFormInst.ID
                    Case "TsWeekly"
                        ' Normally opening the weekly TS form will display the TsWeekly_Review child form if one of the other child forms is open
                        ' Preventing this from happening while other child forms are open needs special handling.
                        If TpWinApp.BypassPostingInput(ChildFormInst.ID) Then
                            ' The review form is opened in place of the weekly entry form, but
                            ' with no Exit Sub the posting employee change below still runs.
                            briteZo.cslAppVars.ThisApp.LoadChildForm("TsWeekly_Review", "", "", "", "", Nothing, Nothing)
                            Cancel = True
                        End If

                        ' Runs whether or not the form was redirected; a False result shows a
                        ' system error but does not cancel the open.
                        If TallyProCommon.TpApp.ChangePostingEmployee(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.Number) Then
                            ' refresh the home page to reflect a possible change in working status
                            briteZo.cslAppVars.ThisApp.RefreshHomePage()
                        Else
                            ShowSystemError()
                        End If
                    Case "Adhoc_TS", "Adhoc_EC", "Adhoc_EX", "Adhoc_JR"
                        ' Journals depend only on CanOpenJournals; when it returns True the early
                        ' exit leaves Cancel unchanged and skips the reset of
                        ' _UserClickedEditPostings at the end.
                        If ChildFormInst.ID = "Adhoc_JR" Then
                            If TpWinApp.CanOpenJournals() Then Exit Sub
                            Cancel = True
                            Exit Sub
                        End If

                        If TpWinApp.BypassPostingInput(ChildFormInst.ID) Then
                            ' Characters 6 and 7 of the ID are the two-letter type after "Adhoc_",
                            ' so "Adhoc_EC" gives "EC" and opens "Adhoc_EC_Review".
                            Dim strAdHoc As String = ChildFormInst.ID.Substring(6, 2)
                            briteZo.cslAppVars.ThisApp.LoadChildForm("Adhoc_" & strAdHoc & "_Review", "", "", "", "", Nothing, Nothing)
                            Cancel = True
                        End If
                End Select
            ' Unlike the group above, these three types need no current employee before the review
            ' redirect.
            Case "Adhoc_PC", "Adhoc_WO", "Adhoc_BL"
                ' Normally opening one of the ad hoc form types data form will display the review child form if it too is open
                ' Preventing this from happening while the review child form is open needs special handling.
                If TpWinApp.BypassPostingInput(ChildFormInst.ID) Then
                    Dim strAdHoc As String = ChildFormInst.ID.Substring(6, 2)
                    briteZo.cslAppVars.ThisApp.LoadChildForm("Adhoc_" & strAdHoc & "_Review", "", "", "", "", Nothing, Nothing)
                    Cancel = True
                End If
            Case "TsWeekly_Review"
                ' Access is refused only when all three tests fail: the employee is not the
                ' current user, the user is not a posting delegate for them, and the user is not
                ' the employee's posting authority.
                If Not TallyProCommon.TpApp.CurrentEmployeeIsCurrentUser() AndAlso
                   Not TallyProCommon.TpApp.IsUserPostingDelegateForCurrentEmployee() AndAlso
                   TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.PostingAuthority <> TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpUser.Number Then
                    briteZo.briteZoGeneral.cslMsg("You are not authorised to post timesheets for this employee.", MessageBoxButtons.OK, MessageBoxIcon.Hand, "Access Restricted", MessageBoxDefaultButton.Button1)
                    Cancel = True
                    Exit Sub
                End If

                ' Even an authorised user is stopped when there is nothing to submit.
                If Not TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.HasWeeklyTimesheetData Then
                    ' Employee does not have any postings
                    cslMsg("There are currently no postings to be submitted", MessageBoxButtons.OK, MessageBoxIcon.Hand, "No postings", MessageBoxDefaultButton.Button1)
                    Cancel = True
                End If
            Case "Adhoc_TS_Review", "Adhoc_EC_Review", "Adhoc_PC_Review", "Adhoc_JR_Review", "Adhoc_WO_Review", "Adhoc_BL_Review", "Adhoc_EX_Review"
                ' Expense reviews get their own title and an authority check that uses
                ' ExpenseAuthority in place of PostingAuthority; other review types skip this
                ' block.
                If ChildFormInst.ID = "Adhoc_EX_Review" Then
                    If TpWinApp.BypassPostingInput(ChildFormInst.ID) Then ChildFormInst.Title = "{Exp}: Approve / Reject"

                    If Not TallyProCommon.TpApp.CurrentEmployeeIsCurrentUser() AndAlso
                       Not TallyProCommon.TpApp.IsUserPostingDelegateForCurrentEmployee() AndAlso
                       TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.ExpenseAuthority <> TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpUser.Number Then
                        briteZo.briteZoGeneral.cslMsg("You are not authorised to post expense claims for this employee.", MessageBoxButtons.OK, MessageBoxIcon.Hand, "Access Restricted", MessageBoxDefaultButton.Button1)
                        Cancel = True
                        Exit Sub
                    End If
                End If

                ' The same two-letter slice as above, for example "Adhoc_PC_Review" gives "PC",
                ' which selects the posting type to test for data.
                Dim strAdHocAbbrev As String = ChildFormInst.ID.Substring(6, 2)

                ' The empty-data check applies only when BypassPostingInput is True; otherwise the
                ' review form opens even with no postings.
                If TpWinApp.BypassPostingInput(ChildFormInst.ID) AndAlso Not TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.HasAdHocPostingsData(strAdHocAbbrev) Then
                    ' Employee does not have any postings
                    cslMsg("There are currently no postings to be submitted", MessageBoxButtons.OK, MessageBoxIcon.Hand, "No postings", MessageBoxDefaultButton.Button1)
                    Cancel = True
                End If
            ' The past timesheet form needs only a selected employee and skips the
            ' posting-employee change done for the weekly form.
            Case "TsPast"
                If IsNothing(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee) Then
                    briteZo.briteZoGeneral.ShowError("{Errors_FormNotEmp}")
                    Cancel = True
                End If
        End Select

        ' Need to ensure users click Edit Postings, or select an employee before posting to a child form
        _UserClickedEditPostings = False
    End Sub

    ''' <summary>
    ''' Hands each field to the shared document resolver, which can set IgnoreField through the
    ''' ByRef parameter passed along with it.
    ''' </summary>
    Public Overrides Function GetMergedDocumentFieldData(Field As MergeField, MergeData As DataSet, ByRef IgnoreField As Boolean) As String
        ' This override is used for 'post process' actions to merge document fields.
        ' It will be called when processing individual merge fields that appear in
        ' either the document text (not in a table) or a table's header/footer etc.
        Return Document.ResolveMergeField(Field, MergeData, IgnoreField)
    End Function

    ''' <summary>
    ''' Only the two weekly timesheet views get summaries; other data views leave the band as it is.
    ''' </summary>
    Public Overrides Sub DataView_AfterAddColumnsForBand(ByRef DataViewInst As fenmeVex.talvilixDataView, ByRef ControlRef As Object, ByRef BandNo As Object, ByRef Columns As Object, ByRef isKeyBand As Boolean)
        ' Custom summary calculation for hours and minutes, so the result is shown in the correct format for the user.
        ' PostingHoursAndMinutesSummary holds the code for calculating the hours and minutes summary.
        Dim ctlDataGrid As Infragistics.Win.UltraWinGrid.UltraGrid = CType(ControlRef, Infragistics.Win.UltraWinGrid.UltraGrid)

        Select Case DataViewInst.ID
            Case "TsWeekly", "TsWeekly_Review"
                Try
                    ' BandNo arrives as Object and is used directly as the band index.
                    Dim bndPostings As Infragistics.Win.UltraWinGrid.UltraGridBand = ctlDataGrid.DisplayLayout.Bands(BandNo)

                    Dim summary As Infragistics.Win.UltraWinGrid.SummarySettings
                    Dim summaryRef As String = ""
                    Dim summaryColumnName As String = ""

                    ' One summary per day column Hours1 to Hours7, keyed Smry_Hours1 to
                    ' Smry_Hours7, and then one for the TTL total column.
                    For i As Integer = 1 To 7
                        summaryRef = String.Format("Smry_Hours{0}", i)
                        summaryColumnName = String.Format("Hours{0}", i)
                        summary = Nothing
                        ' An existing summary with the same key is reused, so running the band
                        ' setup again updates it and does not add a second one.
                        If bndPostings.Summaries.Exists(summaryRef) Then
                            summary = bndPostings.Summaries.GetItem(bndPostings.Summaries.IndexOf(summaryRef))
                        ElseIf IsNothing(summary) Then
                            summary = bndPostings.Summaries.Add(summaryRef, Infragistics.Win.UltraWinGrid.SummaryType.Custom, New TallyProWin.UI.PostingHoursAndMinutesSummary(summaryColumnName, DataViewInst.ID), bndPostings.Columns(summaryColumnName), Infragistics.Win.UltraWinGrid.SummaryPosition.UseSummaryPositionColumn, Nothing)
                        End If

                        ' These settings are applied to reused and newly added summaries alike, so
                        ' both end up with a fresh calculator for the same column and the same
                        ' layout.
                        summary.SummaryType = Infragistics.Win.UltraWinGrid.SummaryType.Custom
                        summary.CustomSummaryCalculator = New TallyProWin.UI.PostingHoursAndMinutesSummary(summaryColumnName, DataViewInst.ID)
                        summary.SourceColumn = bndPostings.Columns(summaryColumnName)
                        summary.SummaryPosition = Infragistics.Win.UltraWinGrid.SummaryPosition.UseSummaryPositionColumn
                        summary.SummaryPositionColumn = Nothing
                        ' Totals show in the group-by row footers and in a footer fixed at the
                        ' bottom of the grid.
                        summary.SummaryDisplayArea = Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.GroupByRowsFooter Or Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.BottomFixed
                        ' The format has no specifier, so the value from the custom calculator is
                        ' shown in its default string form.
                        summary.DisplayFormat = ("{0:}")
                        summary.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
                        ' The footer caption is hidden on every pass; only the summary values are
                        ' shown.
                        bndPostings.Override.SummaryFooterCaptionVisible = Infragistics.Win.DefaultableBoolean.False
                    Next
                    ' add grand total 
                    summaryRef = "Smry_TTL"
                    ' The grand total uses the same set-up steps as the day columns, keyed
                    ' Smry_TTL against the TTL column.
                    summaryColumnName = "TTL"
                    summary = Nothing
                    If bndPostings.Summaries.Exists(summaryRef) Then
                        summary = bndPostings.Summaries.GetItem(bndPostings.Summaries.IndexOf(summaryRef))
                    ElseIf IsNothing(summary) Then
                        summary = bndPostings.Summaries.Add(summaryRef, Infragistics.Win.UltraWinGrid.SummaryType.Custom, New TallyProWin.UI.PostingHoursAndMinutesSummary(summaryColumnName, DataViewInst.ID), bndPostings.Columns(summaryColumnName), Infragistics.Win.UltraWinGrid.SummaryPosition.UseSummaryPositionColumn, Nothing)
                    End If

                    summary.SummaryType = Infragistics.Win.UltraWinGrid.SummaryType.Custom
                    summary.CustomSummaryCalculator = New TallyProWin.UI.PostingHoursAndMinutesSummary(summaryColumnName, DataViewInst.ID)
                    summary.SourceColumn = bndPostings.Columns(summaryColumnName)
                    summary.SummaryPosition = Infragistics.Win.UltraWinGrid.SummaryPosition.UseSummaryPositionColumn
                    summary.SummaryPositionColumn = Nothing
                    summary.SummaryDisplayArea = Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.GroupByRowsFooter Or Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.BottomFixed
                    summary.DisplayFormat = ("{0:}")
                    summary.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
                    bndPostings.Override.SummaryFooterCaptionVisible = Infragistics.Win.DefaultableBoolean.False
                Catch ex As Exception
                    ' Any exception stops the remaining summaries for this band; a "Key already
                    ' exists" failure is ignored without a message or log, and every other error
                    ' is shown and logged.
                    If Not ex.Message.Contains("Key already exists") Then
                        ShowError("An error occurred whilst calculating the hours")
                        cslDatabase.LogError(ex, False)
                    End If
                End Try
        End Select
    End Sub

#End Region

End Class
