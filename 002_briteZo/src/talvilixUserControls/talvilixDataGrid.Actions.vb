' Implements the user actions of the talvilixDataGrid control: deleting or restoring the active
' row, dispatching toolbar commands, refreshing with an optional save, print preview and Excel
' export, and reading cell values from the active, selected or all rows. ProcessToolbarClick is
' the main entry point: it offers each command to the application override first, routes known
' target names to methods of this class, and hands any unmatched target back to the override. Most
' methods read the shared _DataViewInst for its ID, key field, display field and delete settings,
' and act on grdData's active row or selection. Override hooks on talvilixAppVars.ThisApp run
' around deletes, during toolbar dispatch and when the print footer is built.
Imports fenmeVex
Imports briteZo.briteZoForms.talvilixGridForm
Imports briteZo.briteZoForms
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.Printing

Namespace talvilixUserControls
    Partial Public Class talvilixDataGrid
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Deletes the active row, marks it deleted or restores it, after a confirmation. In a
        ''' read-only grid the item is deleted through the data view and the data is reloaded. In an
        ''' editable grid only the grid row is deleted, after the override's validation.
        ''' </summary>
        Public Sub DeleteCurrent()
            ' Nothing happens, and no prompt is shown, when no row is selected.
            If HasRowSelected Then
                Dim key As String = ""
                Dim Idx As Integer = 0
                ' Only read-only grids read the key and remember the row index; in an editable
                ' grid key stays empty and Idx stays 0. An empty key stops the delete silently,
                ' for example when the data view has no key field or the key cell is null.
                If Not Me.IsEditable Then
                    key = GetSelectedKey()
                    If key = "" Then Exit Sub
                    Idx = grdData.ActiveRow.Index
                End If
                Dim msgToShow As String = "{Conf_DelSel}"
                'Check if the role is system protected
                If _DataViewInst.Type = fenmeVex.talvilixDataViewBase.DataViewTypes.Security_Roles Then
                    ' Security roles carry a Protected column, and a true value blocks the delete
                    ' before any prompt appears.
                    Dim isSysProtected As Boolean = GetBoolean(GetSelected("Protected"))
                    If isSysProtected Then
                        briteZoGeneral.ShowError("The selected user role cannot be deleted because it is a system role")
                        Exit Sub
                    End If
                End If

                'Setting the message to 'restore' if data has already been marked as deleted ie.: trying to restore 
                If _DeleteMethod = talvilixEnum.DeleteMethod.VirtualDelete AndAlso _VirtualDeleteStatus = talvilixEnum.VirtualDeleteStatus.IsDeleted Then
                    ' With virtual deletes the prompt wording follows the current virtual delete
                    ' status. Hard deletes keep the default confirmation text.
                    msgToShow = "Are you sure you wish to restore the selected item(s)?"
                ElseIf _DeleteMethod = talvilixEnum.DeleteMethod.VirtualDelete AndAlso _VirtualDeleteStatus = talvilixEnum.VirtualDeleteStatus.NotDeleted Then
                    msgToShow = "Are you sure you wish to mark the selected item(s) as deleted?"
                End If

                ' Only Yes goes ahead with the delete or restore; No or closing the box keeps the row.
                If briteZoGeneral.talvilixMsg(msgToShow, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' The row is captured now so that the validation steps receive the row the
                    ' user confirmed.
                    Dim deleteRow As UltraWinGrid.UltraGridRow = grdData.ActiveRow
                    If Not Me.IsEditable Then
                        ' The before-delete hook runs ahead of ValidateDelete, so it is called
                        ' even when validation then refuses the delete.
                        talvilixAppVars.ThisApp.Override.DataView_BeforeDelete(_DataViewInst.ID, key)
                        If ValidateDelete(deleteRow) Then
                            If _DataViewInst.DeleteItem(key, _DeleteMethod) Then
                                talvilixAppVars.ThisApp.Override.DataView_AfterDelete(_DataViewInst.ID, key)
                                ' After a successful delete the data is reloaded and a row is
                                ' re-activated using the index the deleted row had.
                                GetData(False)
                                GridActivateFirstVisible(Idx)
                            Else
                                briteZoGeneral.ShowSystemError() ' Usually the success flag itself was false, hence no exception detail will be showing in the UnhandledException
                                ' For virtual delete methods a false result is explained by a
                                ' suggestion about the Status column on the target SQL object.
                                If _DeleteMethod <> talvilixEnum.DeleteMethod.HardDelete Then
                                    briteZoGeneral.SuggestErrorInDebug(String.Format("The underlying DataForm has been set with DeleteMethod: {0}. Has the Status column been added to the target SQL object?", _DeleteMethod.ToString()))
                                End If
                            End If
                        End If
                    Else
                        Dim broken As New fenmeVex.talvilixErrorCollection
                        Dim hadError As Boolean = False
                        ' In editable mode the override decides the outcome. If hadError is set, a
                        ' system error is shown. If broken has any entries, they are shown as
                        ' messages. Only when both are clear is the active row removed.
                        talvilixAppVars.ThisApp.Override.DataView_ValidateDelete(_DataViewInst.ID, key, broken, hadError, deleteRow)
                        If hadError Then
                            briteZoGeneral.ShowSystemError()
                        ElseIf broken IsNot Nothing AndAlso broken.Count > 0 Then
                            briteZoGeneral.ShowError(broken)
                        ElseIf grdData.ActiveRow IsNot Nothing Then
                            ' Delete(False) suppresses the grid's own confirmation prompt because
                            ' the user has already answered Yes above.
                            grdData.ActiveRow.Delete(False)
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Runs the toolbar command named by target. The override hook receives the command first,
        ''' along with the active row's band index, which is 0 when no row is active. When Override
        ''' is True after that call, none of the built-in handling runs.
        ''' </summary>
        Public Sub ProcessToolbarClick(ByVal target As String, ByVal parameter As String)
            Dim Override As Boolean = False
            Dim bandIndex As Byte = 0
            If grdData.ActiveRow IsNot Nothing Then bandIndex = CByte(grdData.ActiveRow.Band.Index)
            talvilixAppVars.ThisApp.Override.DataView_ToolbarClickInitiate(_DataViewInst, target, parameter, Me, bandIndex, Override)
            If Not Override Then
                Select Case target
                    Case "talvilix_AddNew"
                        OpenDetailView(True)
                    Case "talvilix_Delete"
                        DeleteCurrent()
                    Case "talvilix_Print"
                        PrintPreview()
                    Case "talvilix_ExportExcel"
                        ExportToExcel()
                    Case "talvilix_ExportExcel_A"
                        ExportToExcel(True)
                    Case "talvilix_ViewDetails"
                        OpenDetailView(False)
                    Case "talvilix_Clone"
                        OpenDetailView(False, True)
                    Case "talvilix_OpenDataView"
                        OpenDataView(parameter)
                    Case "talvilix_SaveGrid"
                        ' These targets convert parameter with CBool, so it must be text such as
                        ' "True" or "False"; any other text makes the conversion throw.
                        SaveGridData(CBool(parameter))
                    Case "talvilix_SaveAndRefreshGrid"
                        SaveAndRefreshGridData(CBool(parameter))
                    Case "talvilix_RefreshData"
                        RefreshData(CBool(parameter))
                    Case "talvilix_RefreshDataWithoutSaving"
                        ' Passing False for ForceSilentSaveWithoutPrompt means that, with
                        ' parameter "True", the grid reloads with neither a prompt nor a save.
                        RefreshData(CBool(parameter), False)

                    Case "talvilix_RunRep"
                        OpenReport()
                    Case "talvilix_RunRepView"
                        OpenReportView()

                    Case "talvilix_ToggleFormAss"
                        ParentGridForm.ToggleFormAssistant()

                    Case "talvilix_AdvSearch"
                        ParentGridForm.SetAdvancedSearch(Me)

                    Case "talvilix_AdvSearchLevelDown"
                        ' The advanced search commands do nothing until an advanced search has
                        ' been attached.
                        If Me.AdvancedSearch Is Nothing Then Exit Sub
                        Me.AdvancedSearch.MoveLevelDown()
                    Case "talvilix_AdvSearchLevelUp"
                        If Me.AdvancedSearch Is Nothing Then Exit Sub
                        Me.AdvancedSearch.MoveLevelUp()
                    Case "talvilix_AdvSearchTag"
                        If Me.AdvancedSearch Is Nothing Then Exit Sub
                        Me.AdvancedSearch.TagSelectedItems()
                    Case "talvilix_ToggleGridPanel"
                        ToggleCustomGridPanel()
                    Case "talvilix_ShowGridPanel"
                        ShowCustomGridPanel()
                    Case "talvilix_HideGridPanel"
                        HideCustomGridPanel()
                    Case "talvilix_ToggleFilterBar"
                        ToggleFilterBar()
                    Case "talvilix_ShowFilterBar"
                        ShowFilterBar()
                    Case "talvilix_HideFilterBar"
                        HideFilterBar()
                    Case "talvilix_RebuildDataGrid"
                        ' The full configuration is reloaded first and this view's data view is
                        ' fetched again by ID, so Rebuild works from the fresh definition rather
                        ' than the old instance.
                        talvilixAppVars.ThisApp.SetFullConfigurationData()
                        _DataViewInst = talvilixAppVars.ThisApp.DataViews(_DataViewInst.ID)
                        Rebuild()
                    Case "talvilix_ResetPassword"
                        ' This command only acts on the users data view, and the ID comparison
                        ' ignores case.
                        If Me.DataViewInst.ID.ToLower = "talvilix_users" Then
                            ' This needs an active row with a numeric key. Otherwise nothing
                            ' happens.
                            Dim UserID As Integer
                            If Not Integer.TryParse(GetSelectedKey, UserID) Then Exit Sub
                            Dim sNewPass As String = ""
                            ' The company setting picks the path. Either a random password is
                            ' generated and emailed, or the interactive ChangePassword runs for
                            ' that user.
                            If talvilixAppVars.ThisApp.CurrentUser.Company.PasswordRegExRandomReset Then 'if password reset is random
                                If briteZoGeneral.talvilixMsg("This will generate a random password, and send it to the User by email. Please make sure the User has a valid email address. Do you wish to proceed?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, "Password Reset") = DialogResult.Yes Then
                                    'get a random password from our api
                                    Try
                                        ' GetRandomPassword fills sNewPass and returns error text;
                                        ' any non-empty text stops the command before a reset is
                                        ' attempted.
                                        Dim sErrMsg As String = talvilixAppVars.ThisApp.CurrentUser.Company.GetRandomPassword(sNewPass)
                                        If sErrMsg <> "" Then
                                            sNewPass = ""
                                            briteZoGeneral.talvilixMsg(sErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, "Error")
                                            Exit Sub
                                        Else
                                            'reset password and get user details
                                            Dim bError As Boolean = False
                                            ' ResetPassword returns the user's email address and
                                            ' sets bError on failure. An empty address stops the
                                            ' command before anything is sent.
                                            Dim sEmail As String = talvilixAppVars.ThisApp.CurrentUser.ResetPassword(UserID.ToString, sNewPass, bError)
                                            If bError Then
                                                briteZoGeneral.talvilixMsg("An error occurred while resetting the password", MessageBoxButtons.OK, MessageBoxIcon.Error, "Error")
                                            ElseIf sEmail = "" Then
                                                briteZoGeneral.talvilixMsg("The User record does not have a valid email address. Please update the recipient User record with a valid email address, and retry.", MessageBoxButtons.OK, MessageBoxIcon.Error, "Error")
                                            Else
                                                'send the email
                                                Dim sFromEmail As String = talvilixAppVars.ThisApp.CurrentUser.EMail
                                                ' When the current user has no email address, a
                                                ' fixed sender address is used instead.
                                                If sFromEmail = "" Then sFromEmail = "support@mailhost.example"
                                                ' The mail body carries the new password. A failed
                                                ' send is reported, and no step here reverses the
                                                ' reset already made.
                                                If Not talvilixAppVars.ThisApp.SendEmail(sFromEmail, talvilixAppVars.ThisApp.ProgramName, New ArrayList(New String() {sEmail}), Nothing, Nothing, "Your password has been reset", "Your password has been reset to " & sNewPass & vbNewLine & vbNewLine & "Please change your password when prompted on next login.") Then
                                                    briteZoGeneral.talvilixMsg("Error sending email. Please check that the user has a valid email address, and try again.", MessageBoxButtons.OK, MessageBoxIcon.Error, "Error")
                                                Else
                                                    briteZoGeneral.talvilixMsg("Password reset successful", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                End If

                                            End If
                                        End If
                                    Catch ex As Exception
                                        'just in case
                                        briteZoGeneral.talvilixMsg("An error occurred while generating the random password.", MessageBoxButtons.OK, MessageBoxIcon.Error, "Error")
                                        ' Any exception during generation, reset or sending lands
                                        ' here and produces one generic message.
                                        sNewPass = ""
                                    End Try
                                End If
                            Else
                                talvilixAppVars.ThisApp.ChangePassword(, UserID)
                            End If
                        End If
                    Case Else
                        ' Unmatched targets go to the override, so the application can handle
                        ' toolbar commands of its own.
                        talvilixAppVars.ThisApp.Override.DataView_ToolbarClick(_DataViewInst, target, parameter, Me, bandIndex)
                End Select
            End If
        End Sub

        ''' <summary>
        ''' Clears the data view filter, updates the grid form's header, handles unsaved edits and
        ''' then reloads. In an editable grid, OmitSavePrompt True saves silently unless
        ''' ForceSilentSaveWithoutPrompt is False, in which case nothing is saved; OmitSavePrompt
        ''' False asks the user first. A read-only grid goes straight to reloading.
        ''' </summary>
        Public Sub RefreshData(Optional ByVal OmitSavePrompt As Boolean = False, Optional ByVal ForceSilentSaveWithoutPrompt As Boolean = True)
            _DataViewInst.ClearFilter()
            If TypeOf Me.ParentForm Is talvilixGridForm Then ParentGridForm.SetHeader()

            If IsEditable Then
                'If not OmitSavePrompt check for unsaved data and give the user
                'the chance to save before refreshing
                If OmitSavePrompt Then
                    If ForceSilentSaveWithoutPrompt Then SaveGridData(False)
                Else

                    Dim promptTarget As String = "" 'The Target to always be prompted when a save occurs
                    ' The parent form's caption becomes the prompt title; without a parent form
                    ' the title stays empty.
                    If Me.ParentForm IsNot Nothing Then promptTarget = Me.ParentForm.Text
                    If briteZoGeneral.talvilixMsg("{Prmpt_RfshSvGrd}", MessageBoxButtons.YesNo, MessageBoxIcon.Question, promptTarget) = DialogResult.Yes Then SaveGridData(False)
                End If
            End If

            ' In-cell combo boxes are rebound before GetData runs, and both run whatever the save
            ' choice was.
            RebindInCellComboBoxes()
            GetData()
        End Sub

        Public Sub PrintPreview()
            ugpDialog.ShowDialog()
        End Sub

        ''' <summary>
        ''' Sets the page header and a footer of three tab-separated parts: the current user's full
        ''' name, the footer text and "Page &lt;#&gt;", where &lt;#&gt; is the grid printing
        ''' page-number placeholder. The footer text is the application name unless the override
        ''' returns non-empty text, which is translated first.
        ''' </summary>
        Private Sub grdData_InitializePrint(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelablePrintEventArgs) Handles grdData.InitializePrint
            Dim footerText As String = talvilixAppVars.ThisApp.Name
            Dim txt As String = talvilixAppVars.ThisApp.Override.DataView_GetCustomPrintPreviewFooterText(DataViewInst, Me)
            If Not String.IsNullOrEmpty(txt) Then footerText = talvilixAppVars.ThisApp.TranslateText(txt)
            With e.DefaultLogicalPageLayoutInfo
                .PageHeader = GetPrintHeader()
                .PageFooter = talvilixAppVars.ThisApp.CurrentUser.FullName & vbTab & footerText & vbTab & "Page <#>"
            End With
            ' _FirstPrint limits the orientation setting to the first print from this control, so
            ' later prints keep the page settings the print document already has.
            If _FirstPrint Then
                e.PrintDocument.DefaultPageSettings.Landscape = _DataViewInst.PrintLandscape
                _FirstPrint = False
            End If
        End Sub

        ''' <summary>
        ''' Builds the header from three parts: the detail view form's header when hosted in one and
        ''' otherwise the data view title, then any translated grid panel text after "; ", then two
        ''' tabs and the current short date and time. Example: a title of Orders with panel text
        ''' Open gives "Orders; Open" followed by the tabs and the timestamp.
        ''' </summary>
        Private Function GetPrintHeader() As String
            Dim HeaderText As String = String.Empty
            If TypeOf ParentForm Is talvilixDetailViewForm Then
                HeaderText = CType(ParentForm, talvilixDetailViewForm).Header
            Else
                HeaderText = _DataViewInst.Title
            End If

            If _GridPanel IsNot Nothing Then
                Dim sText As String = _GridPanel.GetPrintHeaderText()
                If sText <> "" Then
                    HeaderText &= "; " & talvilixAppVars.ThisApp.TranslateText(sText)
                End If
            End If
            HeaderText &= vbTab & vbTab & DateTime.Now.ToString("g")
            Return HeaderText
        End Function

        ''' <summary>
        ''' Exports grdData to the file chosen in fleSaveExport; cancelling the dialog exports
        ''' nothing. ExportHiddenColumns is stored in _exportHiddenColumns before the export starts.
        ''' </summary>
        Public Sub ExportToExcel(Optional ByVal ExportHiddenColumns As Boolean = False)
            If fleSaveExport.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                _exportHiddenColumns = ExportHiddenColumns
                Try
                    ' Band 0's header placement is cached and set to Default for the export, and
                    ' the Finally block puts it back even when the export fails.
                    _HeaderPlacementCache = grdData.DisplayLayout.Bands(0).Override.HeaderPlacement
                    grdData.DisplayLayout.Bands(0).Override.HeaderPlacement = HeaderPlacement.Default

                    expExcelExport.Export(grdData, fleSaveExport.FileName)
                Catch ioe As System.IO.IOException
                    ' An IOException is reported as the target file possibly being open elsewhere.
                    briteZoGeneral.ShowError("The target file may be open. Please make sure the target file is closed, and then retry. Note, you may need to close and reopen the application to clear the problem.")
                Catch ex As Exception
                    ' The row limit is detected by searching the exception text for
                    ' MaxExcelRowCount; every other failure shows the generic system error.
                    If ex.ToString.Contains("MaxExcelRowCount") Then
                        briteZoGeneral.ShowError("Failed to export data. The maximum number of rows that can be exported is 65,536")
                    Else
                        briteZoGeneral.ShowSystemError()
                    End If
                Finally
                    grdData.DisplayLayout.Bands(0).Override.HeaderPlacement = _HeaderPlacementCache
                End Try
            End If
        End Sub

        ' Returns the key column for the selected (active) row
        Public Function GetSelectedKey() As String
            ' Returns an empty string when the data view has no key field, the same result as no
            ' active row.
            If _DataViewInst.KeyField = "" Then Return ""
            Return GetSelected(_DataViewInst.KeyField)
        End Function

        ''' <summary>
        ''' Returns the key cell's raw value rather than a string. A missing row, an empty key field
        ''' or any failure reading the cell gives String.Empty.
        ''' </summary>
        Private Function GetRowKey(ByVal row As Infragistics.Win.UltraWinGrid.UltraGridRow) As Object
            If row Is Nothing Then Return String.Empty
            If String.IsNullOrEmpty(DataViewInst.KeyField) Then Return String.Empty
            Try
                Return row.Cells(DataViewInst.KeyField).Value
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function

        ' Returns the display column for the selected (active) row
        Public Function GetSelectedDisplay() As String
            If _DataViewInst.DisplayField = "" Then Return ""
            Return GetSelected(_DataViewInst.DisplayField)
        End Function

        ''' <summary>
        ''' Follows the same pattern as GetRowKey, but for the display field.
        ''' </summary>
        Private Function GetRowDisplay(ByVal row As Infragistics.Win.UltraWinGrid.UltraGridRow) As Object
            If row Is Nothing Then Return String.Empty
            If String.IsNullOrEmpty(DataViewInst.DisplayField) Then Return String.Empty
            Try
                Return row.Cells(DataViewInst.DisplayField).Value
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function

        ' Generic support function for GetSelected(Column), GetSelectedKey and GetSelectedDisplay
        Public Function GetSelected(ByVal Column As String) As String
            Return DoGetSelected(Column)
        End Function

        Public Function GetSelected(ByVal Column As Integer) As String
            Return DoGetSelected(Column)
        End Function

        ''' <summary>
        ''' Column may be a name or an index. The cell value is converted to String on return, so a
        ''' DBNull value fails the conversion and the general handler returns String.Empty. A
        ''' missing named column raises an ArgumentException whose "key not found" text triggers the
        ''' app-structure error naming the column.
        ''' </summary>
        Private Function DoGetSelected(ByVal Column As Object) As String
            If grdData.ActiveRow Is Nothing Then Return String.Empty
            Try
                Return grdData.ActiveRow.Cells(Column).Value
            Catch ex As ArgumentException
                If ex.Message.ToLowerInvariant.Contains("key not found") Then
                    briteZoGeneral.ShowAppStructureMissingColumnError(DataViewInst.ID, CStr(Column), briteZoGeneral.AppStructureDataViewColumnRequiredReason.KeyFieldOrDisplayField)
                End If
                Return String.Empty
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function

        ' Generic support function for GetMultiSelected(Column), GetMultiSelectedKey() and GetMultiSelectedDisplay()
        Public Overloads Function GetMultiSelected(ByVal Column As String) As String()
            Return DoGetMultiSelected(Column)
        End Function

        ''' <summary>
        ''' The Short overload picks the column by index.
        ''' </summary>
        Public Overloads Function GetMultiSelected(ByVal Column As Short) As String()

            Return DoGetMultiSelected(Column)
        End Function

        ' Returns an array containing the key values for the selected rows
        Public Function GetMultiSelectedKey() As String()
            ' Unlike GetSelectedKey, this returns Nothing rather than an empty string when there
            ' is no key field.
            If _DataViewInst.KeyField = "" Then Return Nothing
            Return DoGetMultiSelected(_DataViewInst.KeyField)
        End Function

        ' Returns an array containing the display values for the selected rows
        Public Function GetMultiSelectedDisplay() As String()
            If _DataViewInst.DisplayField = "" Then Return Nothing
            Return DoGetMultiSelected(_DataViewInst.DisplayField)
        End Function

        ''' <summary>
        ''' Builds one string per selected row, in the order of grdData.Selected.Rows. No selection
        ''' gives Nothing, and DBNull cells leave Nothing at their position. An error on any row
        ''' discards the whole array and returns Nothing. Example: three selected rows with a null
        ''' second cell give an array of three whose middle entry is Nothing.
        ''' </summary>
        Private Function DoGetMultiSelected(ByVal Column As Object) As String()
            Dim selCount As Integer = SelectedRowCount
            If selCount <= 0 Then Return Nothing
            Dim arrDat(selCount - 1) As String
            Try
                For i As Integer = 0 To selCount - 1
                    If grdData.Selected.Rows(i).Cells(Column).Value IsNot System.DBNull.Value Then arrDat(i) = grdData.Selected.Rows(i).Cells(Column).Value
                Next
            Catch ex As Exception
                Return Nothing
            End Try
            Return arrDat
        End Function


        Public Overloads Function GetAll(ByVal column As String) As String()
            Return DoGetAll(column)
        End Function

        Public Overloads Function GetAllVisible(ByVal column As Short) As String()
            Return DoGetAllVisible(column)
        End Function

        Public Overloads Function GetAllVisible(ByVal column As String) As String()
            Return DoGetAllVisible(column)
        End Function

        Public Overloads Function GetAll(ByVal column As Short) As String()
            Return DoGetAll(column)
        End Function

        ' Returns an array containing all the key values in the grid
        Public Function GetAllKey() As String()
            ' In Visual Basic, comparing Nothing with "" gives True, so this check and
            ' GetAllDisplay's comparison reject the same empty field values.
            If String.IsNullOrEmpty(_DataViewInst.KeyField) Then Return Nothing
            Return DoGetAll(_DataViewInst.KeyField)
        End Function

        ' Returns an array containing all the display values in the grid
        Public Function GetAllDisplay() As String()
            If _DataViewInst.DisplayField = "" Then Return Nothing
            Return DoGetAll(_DataViewInst.DisplayField)
        End Function
    End Class
End Namespace
