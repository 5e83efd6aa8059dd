' Saves grid edits and wires the grid's keyboard, edit, delete and Excel-export events to the
' application's override layer. SaveGridData first calls GetGridData, which copies the non-deleted
' rows of the grid's first bound table into a new DataSet. It then passes that copy to the
' override for validation, and only if validation passes does it pass the copy on for saving. Cell
' updates, row updates and row deletions are each checked through the same override before the
' grid accepts them. NoRowBordersDrawFilter is a separate draw filter that suppresses the borders
' of grid elements.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Math
Imports System.Drawing.Printing
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports fenmeVex
Imports fenmeVex.talvilixGeneral
Imports briteZo.briteZoForms
Imports briteZo.talvilixCustomDialogs
Imports briteZo.briteZoGeneral

Namespace talvilixUserControls
Partial Public Class talvilixDataGrid
    Inherits System.Windows.Forms.UserControl

#Region "Variables"
#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Save/update grid data
    ''' </summary>
    ''' <param name="Errors">Errors: if updates fail, the CODE returns the error message from
    ''' the database and this procedure sets the Errors object to this message.</param>
    ''' <returns>True if success</returns>
    Public Function SaveGridData(Optional ByVal LeaveInEditMode As Boolean = False, Optional ByRef Errors As talvilixErrorCollection = Nothing) _
    As Boolean
        ' Validation runs before saving. A non-Nothing collection from the override counts as
        ' failure: it is shown, handed back to the caller through the ByRef Errors, and the save
        ' is skipped. When validation passes, Errors is Nothing on return and the result comes
        ' from the override's save call.
        Dim ds As DataSet
        ds = GetGridData(LeaveInEditMode)
        Errors = talvilixAppVars.ThisApp.Override.DataView_ValidateGridData(_DataViewInst.ID, ds)
        If Errors IsNot Nothing Then
            ShowError(Errors)
            Return False
        End If
        Return talvilixAppVars.ThisApp.Override.DataView_SaveGridData(_DataViewInst.ID, ds)
    End Function

    Public Function SaveAndRefreshGridData(Optional leaveInEditMode As Boolean = False, Optional ByRef errors As talvilixErrorCollection = Nothing) As Boolean
        Dim result As Boolean = SaveGridData(leaveInEditMode, errors)
        If result Then
            ' The refresh happens only after a successful save, so a failed save leaves the user's
            ' edits on screen for correction.
            RefreshData(True, True)
        End If
        Return result
    End Function


    ''' <summary>
    ''' Builds a detached table with the same name and with each column's name and data type, but
    ''' nothing else from the bound table. Returns Nothing when the grid has no data source.
    ''' Otherwise it expects the data source to be a DataSet and reads only that DataSet's first
    ''' table.
    ''' </summary>
    Private Function GetGridData(Optional ByVal LeaveInEditMode As Boolean = False) As DataSet
        Dim values() As Object
        Dim i As Byte
        Dim dt, dtNew As DataTable
        Dim ds As New DataSet
        Dim cnt As Byte
        Dim col As DataColumn
        Dim row As DataRow

        If grdData.DataSource Is Nothing Then
            Return Nothing
        End If

        dt = CType(grdData.DataSource, DataSet).Tables(0)
        dtNew = New DataTable(dt.TableName)
        cnt = CByte(dt.Columns.Count)
        For Each col In dt.Columns
            dtNew.Columns.Add(col.ColumnName, col.DataType)
        Next
        ' Leaving edit mode and committing the row pushes any pending cell edit into the DataTable
        ' before the copy is made. With LeaveInEditMode True, the edit is not forced in.
        If Not LeaveInEditMode Then
            grdData.PerformAction(UltraGridAction.ExitEditMode)
            grdData.PerformAction(UltraGridAction.CommitRow)
        End If
        For Each row In dt.Rows
            ' Deleted rows are skipped, so the copy holds only current rows. Reading the fields of
            ' a deleted DataRow would also raise an exception.
            If row.RowState <> DataRowState.Deleted Then
                ' The buffer is re-created for each row and filled in column order. For example,
                ' with 3 columns it is indexed 0 to 2, and dtNew has the same column order as dt.
                ReDim values(cnt - 1)
                i = 0
                For Each col In dtNew.Columns
                    values(i) = row(col.ColumnName)
                    i = CByte(i + 1)
                Next
                dtNew.Rows.Add(values)
            End If
        Next
        ds.Tables.Add(dtNew)
        Return ds
    End Function

    Public Sub LoadFormAssistant(FormAssistant As talvilixFormAssistant)
        ParentGridForm.LoadFormAssistant(FormAssistant, Me)
    End Sub

#End Region

#Region "Private Functions - Export Excel"
    ''' <summary>
    ''' When hidden columns are to be exported, every column of the first band is unhidden in the
    ''' export layout. Each column has its own Try, so one failure does not stop the remaining
    ''' columns.
    ''' </summary>
    Private Sub expExcelExport_BeginExport(sender As Object, e As Infragistics.Win.UltraWinGrid.ExcelExport.BeginExportEventArgs) Handles expExcelExport.BeginExport
        If _exportHiddenColumns Then
            For i As Integer = 0 To e.Layout.Bands(0).Columns.Count - 1
                Try
                    e.Layout.Bands(0).Columns(i).Hidden = False
                Catch ex As Exception
                    'may have already unhidden
                End Try
            Next
        End If
    End Sub

    Private Sub expExcelExport_InitializeColumn(sender As Object, e As Infragistics.Win.UltraWinGrid.ExcelExport.InitializeColumnEventArgs) Handles expExcelExport.InitializeColumn
        ' The format is looked up in the data view's top-level columns first and then in its child
        ' band. Any exception leaves the exporter's default format for that column.
        Try
            If Not IsNothing(_DataViewInst.Columns(e.Column.Key)) Then
                e.ExcelFormatStr = _DataViewInst.Columns(e.Column.Key).Format
            ElseIf Not IsNothing(_DataViewInst.ChildBand.Columns(e.Column.Key)) Then
                e.ExcelFormatStr = _DataViewInst.ChildBand.Columns(e.Column.Key).Format
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Private Functions"
    Private Sub tlbManager_ToolClick(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles tlbManager.ToolClick
        talvilixAppVars.MainFormRef.ProcessToolbarLink(e.Tool)
    End Sub
    Private Sub grdData_KeyUp(ByVal sender As Object, ByVal e As  _
        System.Windows.Forms.KeyEventArgs) Handles grdData.KeyUp
        Dim Row As UltraGridRow

        ' Ctrl+S saves only when in-cell updating is allowed. The Return stops the same keystroke
        ' from also reaching the Enter and Delete handling below.
        If e.Control AndAlso e.KeyCode = Keys.S AndAlso _DataViewInst.AllowInCellUpdate Then
            SaveGridData()
            Return
        End If

        ' Enter acts like a double-click, but only when exactly one row is selected.
        If e.KeyCode = Keys.Enter Then
            If grdData.Selected.Rows.Count = 1 Then
                Row = grdData.Selected.Rows(0)
                If Not IsNothing(Row) Then
                    RowDoubleClick(Row)
                End If
            End If
        Else
            ' The Delete key removes rows only when deletion is permitted and the grid is not in
            ' in-cell update mode, so pressing Delete while editing cells does not remove rows.
            If e.KeyCode = Keys.Delete AndAlso _CanDelete And Not _DataViewInst.AllowInCellUpdate Then
                DeleteCurrent()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns on detail viewing whatever its earlier state was, pointing it at the given detail
    ''' view. ForceDisableViewDetail reverses this and blanks the id.
    ''' </summary>
    Public Sub ForceEnableViewDetail(ByVal _DetailViewID As String)
        _CanViewDetails = True
        _DataViewInst.DetailViewId = _DetailViewID
    End Sub

    Public Sub ForceDisableViewDetail()
        _CanViewDetails = False
        _DataViewInst.DetailViewId = ""
    End Sub

    ''' <summary>
    ''' Set-up the export layout
    ''' </summary>
    Private Sub expExcelExport_ExportStarted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ExcelExport.ExportStartedEventArgs) Handles expExcelExport.ExportStarted
        ' MultiBand places child rows under their parents in the export, and headers repeat after
        ' each page break.
        e.Layout.ViewStyle = ViewStyle.MultiBand
        e.Layout.Override.HeaderPlacement = HeaderPlacement.RepeatOnBreak
    End Sub

    ''' <summary>
    ''' Selects and activates the row at RowIndex, clamping an index past the end to the last row;
    ''' for example, with 5 rows an index of 7 picks row 4. If that row is hidden, the nearest
    ''' visible sibling is chosen, searching forward first and then backward. If no visible sibling
    ''' is found, the selection and the active row are cleared. All exceptions are swallowed.
    ''' </summary>
    Private Sub GridActivateFirstVisible(ByVal RowIndex As Integer)
        Dim rw As Infragistics.Win.UltraWinGrid.UltraGridRow

        Try
            If grdData.Rows.Count > 0 Then
                If grdData.Rows.Count <= RowIndex Then
                    grdData.Rows(grdData.Rows.Count - 1).Selected = True
                    grdData.Rows(grdData.Rows.Count - 1).Activate()
                Else
                    grdData.Rows(RowIndex).Selected = True
                    grdData.Rows(RowIndex).Activate()
                End If
                If grdData.Selected.Rows(0).HiddenResolved Then
                    Dim OK As Boolean
                    'first hidden row found - look forward
                    rw = grdData.Selected.Rows(0)
                    OK = False
                    Try
                        ' The forward walk stops at the first sibling that is not hidden and sets
                        ' OK only for that row.
                        Do
                            rw = rw.GetSibling(SiblingRow.Next)
                            If Not IsNothing(rw) Then
                                If Not rw.HiddenResolved Then
                                    OK = True
                                End If
                            End If
                        Loop While rw.HiddenResolved
                    Catch ex As Exception
                    End Try

                    If Not OK Then
                        rw = grdData.Selected.Rows(0)
                        Try
                            Do
                                rw = rw.GetSibling(SiblingRow.Previous)
                                If Not rw.HiddenResolved Then
                                    OK = True
                                End If
                            Loop While rw.HiddenResolved
                        Catch ex As Exception
                        End Try

                        'if none visible, then clear
                        If Not OK Then
                            grdData.Selected.Rows.Clear()
                            grdData.ActiveRow = Nothing
                        End If
                    End If
                    ' At this point rw is the visible row found by whichever search succeeded. It
                    ' replaces the hidden row in the selection.
                    If OK Then
                        grdData.Selected.Rows.Clear()
                        rw.Selected = True
                        rw.Activate()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Grid Events"
    Private Sub grdData_AfterRowUpdate(sender As Object, e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles grdData.AfterRowUpdate
        ' Add-row updates are excluded, so the override's after-update hook sees only existing
        ' rows.
        If Not e.Row.IsAddRow Then
            talvilixAppVars.ThisApp.Override.DataView_AfterRowUpdate(Me, e.Row)
        End If
    End Sub

    Private Sub grdData_CellDataError(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.CellDataErrorEventArgs) Handles grdData.CellDataError
        'cancel errors by restoring value
        e.RestoreOriginalValue = True
    End Sub

    Private Sub grdData_BeforeCellUpdate(sender As Object, e As BeforeCellUpdateEventArgs) Handles grdData.BeforeCellUpdate
        ' _SkipBeforeCellUpdate is a one-shot flag: it bypasses the override check for a single
        ' update and then resets itself. Otherwise the override receives the active cell's column
        ' key, or an empty string when no cell is active, and can set Cancel to reject the update.
        If _SkipBeforeCellUpdate Then
            _SkipBeforeCellUpdate = False
        Else
            Dim Cancel As Boolean = False
            If Not IsNothing(grdData.ActiveCell) Then
                talvilixAppVars.ThisApp.Override.DataView_BeforeCellUpdate(Me, grdData.ActiveCell.Column.Key, Cancel)
            Else
                talvilixAppVars.ThisApp.Override.DataView_BeforeCellUpdate(Me, "", Cancel)
            End If
            e.Cancel = Cancel
        End If
    End Sub

    ''' <summary>
    ''' A system error takes precedence and shows only the generic system message. Otherwise a
    ''' non-empty error collection is shown. Returns True only when neither occurs. The empty string
    ''' passed to the override is fixed here.
    ''' </summary>
    Private Function ValidateDelete(ByRef row As UltraGridRow) As Boolean
        Dim err As New talvilixErrorCollection
        Dim SystemError As Boolean = False
        talvilixAppVars.ThisApp.Override.DataView_ValidateDelete(_DataViewInst.ID, "", err, SystemError, row)
        If SystemError Then
            ShowSystemError()
            Return False
        End If
        If Not err Is Nothing Then
            If err.Count > 0 Then
                ShowError(err)
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub grdData_BeforeRowsDeleted(sender As Object, e As BeforeRowsDeletedEventArgs) Handles grdData.BeforeRowsDeleted
        'Cancel the delete if the validate function fails
        If Not e.Rows Is Nothing Then
            If e.Rows.Length > 0 Then
                ' Only the first row of the batch is passed to validation, and a failure cancels
                ' the deletion of every row in the batch.
                If Not ValidateDelete(e.Rows(0)) Then
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

#End Region

End Class


''' <summary>
''' Filters only the BeforeDrawBorders phase, for every element, and reports each one as handled
''' without drawing anything.
''' </summary>
Public Class NoRowBordersDrawFilter
    Implements IUIElementDrawFilter
    Function DrawElement(ByVal drawPhase As DrawPhase _
    , ByRef drawParams As UIElementDrawParams) _
    As Boolean Implements IUIElementDrawFilter.DrawElement
        Return True

    End Function
    Function GetPhasesToFilter(ByRef drawParams As _
    UIElementDrawParams) As Infragistics.Win.DrawPhase _
    Implements IUIElementDrawFilter.GetPhasesToFilter
        Return DrawPhase.BeforeDrawBorders
    End Function
End Class
End Namespace
