' Shows a grid of pending fixes for the records passed in as extra object data, lets the user edit
' the value to be set, and posts each fix back through the helper. BuildForm binds the helper's
' fix list to the UltraGrid and lays out the columns. The toolbar's UpdateData click runs
' UpdateData, which handles new-employee rows together with the other rows for the same payroll
' number first, then resolves every remaining row with audit logging. ResolveRow serves both
' passes, writes each outcome into the row's Result cell and updates running counters passed by
' reference. DataProcessed records whether any fix succeeded and sets the dialog result on
' closing.
Option Explicit On
Imports TallyProCommon
Imports TallyProCommon.Classes
Imports TallyProCommon.Classes.BusinessLogic.QUARIZO
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.ComponentModel
Imports briteZo
Imports briteZo.briteZoForms
Namespace WinForms
Public Class WelnetixResolver

#Region "Fields"

    ''' <summary>
    ''' Supplies both the fix list (GetResolvables) and the posting of each fix (PostFix).
    ''' </summary>
    Public Helper As New QUARIZOWelnetixResolver
    ''' <summary>
    ''' Set by ResolveRow after any successful fix and never reset, so it covers every run while the
    ''' form is open.
    ''' </summary>
    Public DataProcessed As Boolean = False

    ''' <summary>
    ''' Grid data source; grid cells edit these objects' properties through binding.
    ''' </summary>
    Private Resolvables As List(Of QUARIZOWelnetixFix)

    Private Const ERR_NOTNULL As String = "Error updating data. The new value must not be blank"
    Private Const ERR_FORMAT As String = "Error updating data. Please check the format of the new value"
    ''' <summary>
    ''' Also a marker: ResolveRow treats a row whose Result already equals this text as done and
    ''' counts it as skipped, so a second run does not repost it.
    ''' </summary>
    Private Const MSG_DUPD As String = "Data updated"

    ''' <summary>
    ''' Translated once at construction; ResolveRow writes these into the Action cell and
    ''' grdData_ClickCell compares the cell text with the same fields to choose which grid to open.
    ''' </summary>
    Private ACT_USRGRD As String = fenmeVex.talvilixAppVars.ThisApp.TranslateText("Open {User_P} Grid")
    Private ACT_CATGRD As String = fenmeVex.talvilixAppVars.ThisApp.TranslateText("Open {Cat_P} Grid")
    Private ACT_DEPGRD As String = fenmeVex.talvilixAppVars.ThisApp.TranslateText("Open {Dep_P} Grid")

#End Region

    ''' <summary>
    ''' Returns ExtraObjectData only when it is a List(Of Hashtable); any other type gives Nothing,
    ''' which BuildForm passes straight to GetResolvables.
    ''' </summary>
    Public Overloads ReadOnly Property Data As List(Of Hashtable)
        Get
            If TypeOf ExtraObjectData Is List(Of Hashtable) Then Return ExtraObjectData
            Return Nothing
        End Get
    End Property

#Region "Public Methods"

    Public Overrides Sub SetToolbars()
        MyBase.SetToolbars()
        talvilixAppVars.ThisApp.SetToolbarVisibility("tb_WelnetixResolver", True)
    End Sub

    ''' <summary>
    ''' Only the "UpdateData" target is handled; any other target is ignored.
    ''' </summary>
    Public Overrides Sub ProcessToolbarClick(ByVal Target As String, ByVal Parameter As String)
        Select Case Target
            Case "UpdateData" : UpdateData()
        End Select
    End Sub

    Public Overrides Sub Build()
        MyBase.Build()
        BuildForm()
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Order matters: the fixes are fetched and bound before the layout is set, because the columns
    ''' looked up by key come from the bound list's properties.
    ''' </summary>
    Private Sub BuildForm()
        Resolvables = Helper.GetResolvables(Data)
        ' With no fixes the update button is disabled, but the empty list is still bound and laid
        ' out.
        If Resolvables.Count = 0 Then
            talvilixAppVars.ThisApp.SetToolbarItemEnabled("tb_WelnetixResolver", "UpdateData", False)
            Me.Header = "Status: No data to update"
            ' Lets the header text repaint before the slower grid setup runs.
            Application.DoEvents()
        Else
            talvilixAppVars.ThisApp.SetToolbarItemEnabled("tb_WelnetixResolver", "UpdateData", True)
            Me.Header = "Status: Ready"
            Application.DoEvents()
        End If

        grdData.DisplayLayout.Override.RowAppearance.BorderColor = AppVars.ThisApp.ColourScheme3
        grdData.DisplayLayout.Override.CellAppearance.BorderColor = AppVars.ThisApp.ColourScheme3

        grdData.DataSource = Resolvables
        grdData.DataBind()


        With grdData.DisplayLayout

            .BorderStyle = UIElementBorderStyle.Solid
            .AutoFitStyle = AutoFitStyle.ExtendLastColumn
            .ViewStyle = ViewStyle.SingleBand
            .ViewStyleBand = ViewStyleBand.Vertical
            .Override.RowSelectors = DefaultableBoolean.True
            With .Bands(0).Override
                .AllowRowFiltering = DefaultableBoolean.True
                .FilterUIType = FilterUIType.HeaderIcons
            End With
            grdData.DisplayLayout.RowSelectorImages.ActiveRowImage = Nothing
            grdData.DisplayLayout.RowSelectorImages.AddNewRowImage = Nothing

            ' Applies the same header colours to every band.
            For Each b As UltraGridBand In grdData.DisplayLayout.Bands
                With b.Override
                    .HeaderAppearance.BackColor = AppVars.ThisApp.ColourSchemePrimaryBackground
                    .HeaderAppearance.BorderColor = AppVars.ThisApp.ColourScheme3
                    .HotTrackHeaderAppearance.BackColor = AppVars.ThisApp.ColourSchemePrimaryBackground
                    .HotTrackHeaderAppearance.BorderColor = AppVars.ThisApp.ColourScheme3

                    .HeaderAppearance.BackColor2 = AppVars.ThisApp.ColourSchemePrimaryBackground
                    .HeaderAppearance.BorderColor2 = AppVars.ThisApp.ColourScheme3
                    .HotTrackHeaderAppearance.BackColor2 = AppVars.ThisApp.ColourSchemePrimaryBackground
                    .HotTrackHeaderAppearance.BorderColor2 = AppVars.ThisApp.ColourScheme3

                    .GroupByColumnHeaderAppearance.BackColor = AppVars.ThisApp.ColourSchemePrimaryBackground
                    .GroupByColumnHeaderAppearance.BorderColor = AppVars.ThisApp.ColourScheme3
                    .GroupByColumnHeaderAppearance.BackColor2 = AppVars.ThisApp.ColourSchemePrimaryBackground
                    .GroupByColumnHeaderAppearance.BorderColor2 = AppVars.ThisApp.ColourScheme3

                    ' White or black header text, chosen by the app's light-text setting.
                    .HeaderAppearance.ForeColor = CType(IIf(AppVars.ThisApp.UseLightTextOnPrimaryBackground, Color.White, Color.Black), Color)
                    .GroupByColumnHeaderAppearance.ForeColor = CType(IIf(AppVars.ThisApp.UseLightTextOnPrimaryBackground, Color.White, Color.Black), Color)

                    .ActiveRowAppearance.ForeColor = Control.DefaultForeColor

                End With

            Next

            ' Clicking a cell enters edit mode with its text selected, but the CellActivation
            ' settings below leave NewValue as the only editable column.
            grdData.DisplayLayout.Override.CellClickAction = CellClickAction.EditAndSelectText

            .Bands(0).ColHeaderLines = 2

            .Bands(0).Columns("EmployeeNumber").Header.Caption = "Payroll No."
            .Bands(0).Columns("EmployeeName").Header.Caption = "Employee Name"
            .Bands(0).Columns("FixDescription").Header.Caption = "Attribute"
            .Bands(0).Columns("CurrentValue").Header.Caption = "Current Value"
            .Bands(0).Columns("NewValue").Header.Caption = "Value To Be Set"
            .Bands(0).Columns("WelnetixUpdateResult").Header.Caption = "Result"

            .Bands(0).Columns("EmployeeNumber").Hidden = False
            .Bands(0).Columns("EmployeeName").Hidden = False
            .Bands(0).Columns("FixDescription").Hidden = False
            .Bands(0).Columns("CurrentValue").Hidden = False
            .Bands(0).Columns("NewValue").Hidden = False
            .Bands(0).Columns("WelnetixUpdateResult").Hidden = False
            .Bands(0).Columns("Action").Hidden = False

            .Bands(0).Columns("EmployeeNumber").Width = 90
            .Bands(0).Columns("EmployeeName").Width = 130
            .Bands(0).Columns("FixDescription").Width = 130
            .Bands(0).Columns("CurrentValue").Width = 180
            .Bands(0).Columns("NewValue").Width = 180
            .Bands(0).Columns("WelnetixUpdateResult").Width = 700
            .Bands(0).Columns("Action").Width = 80

            ' URL style shows these cells as links; grdData_ClickCell reacts to clicks on them.
            .Bands(0).Columns("EmployeeName").Style = ColumnStyle.URL
            .Bands(0).Columns("Action").Style = ColumnStyle.URL

            .Bands(0).Columns("EmployeeNumber").CellActivation = Activation.NoEdit
            .Bands(0).Columns("EmployeeName").CellActivation = Activation.NoEdit
            .Bands(0).Columns("FixDescription").CellActivation = Activation.NoEdit
            .Bands(0).Columns("CurrentValue").CellActivation = Activation.NoEdit
            ' Editing NewValue raises AfterCellUpdate, which clears the row's result so the row is
            ' posted again.
            .Bands(0).Columns("NewValue").CellActivation = Activation.AllowEdit
            .Bands(0).Columns("WelnetixUpdateResult").CellActivation = Activation.NoEdit

        End With

    End Sub

    ''' <summary>
    ''' Runs two passes. For example, with rows A (NewEmployee, 100), B (Hours, 100) and C (Job,
    ''' 200), the first pass resolves A, then B without per-fix audits and logs one creation audit.
    ''' The second pass resolves only C, with audit.
    ''' </summary>
    Private Sub UpdateData()
        ' Shared ByRef slot that ResolveRow resets and sets for each row it handles.
        Dim cache_pkID As Integer
        Dim ErrorCount As Integer = 0
        Dim SkipCount As Integer = 0
        Dim ChangeCount As Integer = 0

        ' Disabled so the button can't start a second run while DoEvents pumps messages. It is
        ' re-enabled on completion or in the Catch.
        talvilixAppVars.ThisApp.SetToolbarItemEnabled("tb_WelnetixResolver", "UpdateData", False)
        Me.Header = "Status: Updating"
        Application.DoEvents()

        ' Payroll numbers handled in the first pass; the second pass skips them so their rows are
        ' not posted twice or audited one by one.
        Dim PayrollList As New List(Of Integer)

        Try

            If IsNothing(grdData.Rows) OrElse grdData.Rows.Count = 0 Then
                briteZoGeneral.ShowError("No data to be updated")
                Exit Sub
            End If

            For Each dr As UltraGridRow In grdData.Rows

                Application.DoEvents()

                ' FixType must equal "NewEmployee" exactly to start the grouped handling.
                Dim description As String = dr.Cells("FixType").Value.ToString
                Dim payroll As Integer = dr.Cells("EmployeeNumber").Value

                If description = "NewEmployee" Then

                    PayrollList.Add(payroll)

                    Dim firstFail As Boolean = False
                    Dim originalAuditFail As Boolean = False

                    ' Snapshot of SkipCount. If ResolveRow raises it, the new-employee row already
                    ' showed "Data updated" from an earlier run, and originalAuditFail then stops
                    ' the creation audit being written again.
                    Dim AuditFailCount_pre As Integer = SkipCount

                    ' Audit is off here because a single creation audit is written after all of
                    ' this employee's rows.
                    If Not ResolveRow(dr, SkipCount, ErrorCount, cache_pkID, ChangeCount, False) Then
                        firstFail = True
                    End If

                    If SkipCount > AuditFailCount_pre Then originalAuditFail = True

                    ' create employee record
                    Dim DBfail As Boolean = False

                    ' Looks up the employee Number by payroll number for the creation audit;
                    ' GetScalarValue sets DBfail when the lookup fails.
                    Dim newEmpId As Integer = fenmeVex.talvilixWsHelper.GetScalarValue(String.Format("SELECT TOP 1 [Number] FROM [Employees] WHERE [csl_Company] = 788 AND [PayrollNumber] = {0}", Tools.DataIO.TalvilixData.MakeStr(payroll)), DBfail)

                    If DBfail Then
                        dr.Cells("WelnetixUpdateResult").Value = "Error verifying new employee record"
                        dr.Appearance.ForeColor = Color.Red
                        ErrorCount += 1
                        firstFail = True
                    End If

                    ' apply other data
                    For Each dr_r As UltraGridRow In grdData.Rows

                        Dim EmpNumber_r As Integer = dr_r.Cells("EmployeeNumber").Value

                        If payroll = EmpNumber_r AndAlso dr_r.Cells("FixType").Value.ToString <> "NewEmployee" Then
                            If firstFail Then
                                dr_r.Cells("WelnetixUpdateResult").Value = "Skipped due to error creating new employee"
                                dr_r.Appearance.ForeColor = Color.Red
                                ErrorCount += 1
                            Else
                                If Not ResolveRow(dr_r, SkipCount, ErrorCount, cache_pkID, ChangeCount, False) Then
                                    firstFail = True
                                End If
                            End If
                        End If
                    Next

                    ' The creation audit is written only when the new-employee row and all its
                    ' sibling rows succeeded, and the new-employee row was not already done before
                    ' this run.
                    If Not firstFail AndAlso Not originalAuditFail Then
                        If Not TpWs.QUARIZOEmployeeAudit_LogSingle(TpWs.QUARIZOEmployeeAudit_GetEmployeeData(newEmpId), "Employee - created") Then
                            dr.Cells("WelnetixUpdateResult").Value = "Error creating ""new employee"" audit log"
                            dr.Appearance.ForeColor = Color.Red
                            ErrorCount += 1
                            firstFail = True
                        End If

                    End If

                End If

            Next

            ' process all other data
            For Each dr As UltraGridRow In grdData.Rows
                Application.DoEvents()
                Dim payroll As Integer = dr.Cells("EmployeeNumber").Value
                ' Rows whose payroll number was grouped in the first pass are left untouched and
                ' uncounted here.
                If Not PayrollList.Contains(payroll) Then
                    ' The return value is ignored because ResolveRow has already written the row's
                    ' result and updated the counters.
                    ResolveRow(dr, SkipCount, ErrorCount, cache_pkID, ChangeCount, True)
                End If
            Next

            talvilixAppVars.ThisApp.SetToolbarItemEnabled("tb_WelnetixResolver", "UpdateData", True)
            Me.Header = "Status: Completed"
            Application.DoEvents()

            ' Success counts rows posted this run, Skipped counts rows already showing "Data
            ' updated", and Errors counts failures plus siblings skipped after a failed new
            ' employee. For example, one row done earlier, one posted and one blank give Success
            ' 1, Skipped 1, Errors 1.
            Dim message As String = String.Format("Update complete{0}Success: {1}{2}Skipped: {3}{4}Errors: {5}", vbCrLf & vbCrLf, ChangeCount, vbCrLf, SkipCount, vbCrLf, ErrorCount)
            briteZoGeneral.talvilixMsg(message, MessageBoxButtons.OK, MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1)

            ' Asks the import form to refresh its data now that fixes may have been applied.
            Call talvilixAppVars.ThisApp.SendChildFormLink("CFV_WelnetixImport", "", "talvilix_RefreshData", Boolean.TrueString)

        Catch ex As Exception
            ' An exception stops the remaining rows; rows already processed keep their results,
            ' and no summary is shown.
            fenmeVex.talvilixLogger.talvilixDatabase.LogError(ex, False)
            talvilixAppVars.ThisApp.SetToolbarItemEnabled("tb_WelnetixResolver", "UpdateData", True)
            Me.Header = "Status: Ready"
            Application.DoEvents()
            briteZoGeneral.ShowSystemError()
        End Try

    End Sub

    ''' <summary>
    ''' Returns True for a successful post or a row already marked "Data updated", and False for a
    ''' blank value or a failed post or audit. The Action link is cleared first so a stale link from
    ''' a previous run does not remain.
    ''' </summary>
    Private Function ResolveRow(ByVal dr As UltraGridRow, ByRef skipCount As Integer, ByRef errorCount As Integer, ByRef cache_pkID As Integer, ByRef successCount As Integer, ByVal audit As Boolean) As Boolean
        Dim cancelled As Boolean
        dr.Cells("Action").Value = Nothing
        ' In a single-line If, both statements after Then run only when the condition holds.
        If dr.Cells("WelnetixUpdateResult").Value = MSG_DUPD Then skipCount += 1 : Return True
        Dim fixType As String = dr.Cells("FixType").Value.ToString
        Dim welnetixPayroll As Integer = dr.Cells("EmployeeNumber").Value
        Dim tpPayroll As Integer = dr.Cells("TP_EmployeeNumber").Value
        Dim newValue As Object = dr.Cells("NewValue").Value
        Dim cacheValue As Object = dr.Cells("NewValue_BackRef").Value

        ' A blank new value held as DBNull is rejected before anything is posted.
        If IsDBNull(newValue) Then
            dr.Cells("WelnetixUpdateResult").Value = ERR_NOTNULL
            dr.Appearance.ForeColor = Color.Red
            Application.DoEvents()
            errorCount += 1 : Return False
        End If

        ' Reset on every call so a PKID never carries over from an earlier row. PostFix gets the
        ' row's PKID only when the user changed NewValue from NewValue_BackRef. For example, an
        ' unchanged "37.5" sends 0, while an edit to "40" sends the PKID.
        cache_pkID = 0

        If newValue <> cacheValue Then
            cache_pkID = dr.Cells("PKID").Value
        End If

        Dim errData As String = String.Empty
        ' PostFix reports success and may fill errData with a message that decides the text shown
        ' below.
        Dim result As Boolean = Helper.PostFix(fixType, welnetixPayroll, tpPayroll, newValue, cache_pkID, errData)

        If result Then
            ' ==== BEGIN AUDIT ENTRIES 
            If audit Then
                ' Only these four fix types get an "Employee - modified" audit entry, and only
                ' when audit is on, as in the second pass.
                If fixType = "Hours" OrElse fixType = "Manager" OrElse fixType = "EmploymentType" OrElse fixType = "Job" Then

                    If cancelled Then
                        errData = "Error verifying new employee record"
                        result = False
                    End If

                    If Not cancelled Then
                        ' A failed audit turns the row into an error even though PostFix has
                        ' already applied the fix.
                        If Not TpWs.QUARIZOEmployeeAudit_LogSingle(TpWs.QUARIZOEmployeeAudit_GetEmployeeData(tpPayroll), "Employee - modified") Then
                            errData = "Error creating corresponding audit entry"
                            result = False
                        End If
                    End If
                End If

            End If
            ' ==== END AUDIT ENTRIES
        End If


        If result Then
            DataProcessed = True 'now we have resolved at least one fix we will invalidate the cached data in the calling form when closed
            dr.Cells("WelnetixUpdateResult").Value = MSG_DUPD
            dr.Appearance.ForeColor = Color.DarkGreen
            successCount += 1 : Return True
        Else
            ' A blank error or the literal "error" shows the generic format message; any other
            ' text from PostFix is shown as it stands.
            If String.IsNullOrWhiteSpace(errData) OrElse errData = "error" Then
                'if sql lets out an error, return a generic error message
                dr.Cells("WelnetixUpdateResult").Value = ERR_FORMAT
            Else
                'otherwise return the error from the extended details for specific errors
                dr.Cells("WelnetixUpdateResult").Value = errData
                ' Only these three exact messages add an Action link; any difference in wording
                ' leaves the Action cell empty.
                Select Case errData
                    Case "Cannot find corresponding user number. Please check that the record exists" : dr.Cells("Action").Value = ACT_USRGRD
                    Case "Cannot find corresponding resource type code. Please check that the record exists" : dr.Cells("Action").Value = ACT_CATGRD
                    Case "Cannot find corresponding department code. Please check that the record exists" : dr.Cells("Action").Value = ACT_DEPGRD
                End Select
            End If

            dr.Appearance.ForeColor = Color.Red
            errorCount += 1 : Return False
        End If

    End Function

#End Region

    Private Sub WelnetixResolver_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' The caller gets OK if any fix succeeded during this form's lifetime, otherwise Cancel.
        If DataProcessed Then Me.DialogResult = DialogResult.OK Else Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Resets the colour and clears Result when NewValue is edited, so the row no longer matches
    ''' "Data updated" and is posted on the next run. Exceptions are ignored.
    ''' </summary>
    Private Sub grdData_AfterCellUpdate(sender As Object, e As CellEventArgs) Handles grdData.AfterCellUpdate
        Try
            Dim cell As UltraGridCell = e.Cell
            If cell.Column.Key = "NewValue" Then
                Dim dr As UltraGridRow = cell.Row
                dr.Appearance.ForeColor = Color.Black
                dr.Cells("WelnetixUpdateResult").Value = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Employee name links open Employee_Detail for the row's TP_EmployeeNumber. Action links open
    ''' the grid whose translated caption matches the cell text. Nothing is opened when
    ''' TestIfFormOpen reports the target form as open, and exceptions are ignored.
    ''' </summary>
    Private Sub grdData_ClickCell(sender As Object, e As ClickCellEventArgs) Handles grdData.ClickCell
        Try
            Dim cell As UltraGridCell = e.Cell
            If cell.Column.Key = "EmployeeName" Then
                Dim payroll As Integer = cell.Row.Cells("TP_EmployeeNumber").Value
                If talvilixAppVars.ThisApp.TestIfFormOpen("Employee_Detail", "", Nothing, True, False, False) Then
                Else
                    Call talvilixAppVars.ThisApp.OpenLinkTarget(fenmeVex.talvilixMenuItemBase.ItemTypes.Report, "Employee_Detail", "", "", "", payroll, Nothing)
                End If
            ElseIf cell.Column.Key = "Action" Then
                If cell.Value = ACT_USRGRD Then
                    If talvilixAppVars.ThisApp.TestIfFormOpen("talvilix_Users", "", Nothing, True, False, False) Then
                    Else
                        Call talvilixAppVars.ThisApp.OpenLinkTarget(fenmeVex.talvilixMenuItemBase.ItemTypes.Report, "talvilix_Users", "", "", "", "", Nothing)
                    End If
                ElseIf cell.Value = ACT_CATGRD Then
                    If talvilixAppVars.ThisApp.TestIfFormOpen("Cat_Employees", "", Nothing, True, False, False) Then
                    Else
                        Call talvilixAppVars.ThisApp.OpenLinkTarget(fenmeVex.talvilixMenuItemBase.ItemTypes.Report, "Cat_Employees", "", "", "", "", Nothing)
                    End If
                ElseIf cell.Value = ACT_DEPGRD Then
                    If talvilixAppVars.ThisApp.TestIfFormOpen("Dep", "", Nothing, True, False, False) Then
                    Else
                        Call talvilixAppVars.ThisApp.OpenLinkTarget(fenmeVex.talvilixMenuItemBase.ItemTypes.Report, "Dep", "", "", "", "", Nothing)
                    End If
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
