' Imports Infragistics grid, toolbar, printing, Excel export and tooltip components, then defines
' properties and row double-click handling for a grid user control driven by a talvilixDataView
' definition. Many read-only properties derive their answer either from the grid's live state
' (active row, selected rows, bands) or from the data view's column list. Several of those
' properties read _DataViewInst without a null check, so DataViewInst must be assigned before they
' are used. A double-click travels DoubleClickRow, then RowDoubleClick, then a cancellable
' override hook, then dispatch by data view type. Detail and user-role views go through
' OpenDetailView, and if that returns False the application override receives the row instead.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.Printing
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinToolTip
Imports fenmeVex
Imports briteZo.briteZoForms
Imports briteZo.talvilixUserControls.talvilixGridPanels
Imports briteZo.talvilixUserControls.talvilixRichTextBox
Imports Infragistics.Win.UltraWinEditors

Namespace talvilixUserControls
Partial Public Class talvilixDataGrid
    Inherits System.Windows.Forms.UserControl

#Region "Properties.  "

    Private WithEvents ugpDoc As UltraGridPrintDocument


    Private WithEvents ugpDialog As UltraPrintPreviewDialog


    Private WithEvents expExcelExport As UltraGridExcelExporter
    Private WithEvents tlbManager As UltraToolbarsManager

    Private WithEvents _talvilixDataGrid_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Private WithEvents _talvilixDataGrid_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Private WithEvents _talvilixDataGrid_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Private WithEvents _talvilixDataGrid_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Private WithEvents txtCellNotes_Empty As UltraTextEditor
    Private WithEvents txtCellNotesEditor As UltraTextEditor
    Private WithEvents txtCellNotes_HasNotes As UltraTextEditor
    Private WithEvents tlpCellNotes As UltraToolTipManager

    ''' <summary>
    ''' Backing field for HasBorder; it is only stored and returned in this code.
    ''' </summary>
    Private _HasBorder As Boolean

    Public WithEvents grdData As UltraGrid

    Public Property ParentGridForm() As talvilixGridForm
        Get
            Return _ParentGridForm
        End Get
        Set(ByVal value As talvilixGridForm)
            _ParentGridForm = value
        End Set
    End Property

    Public Property ParentDetailViewForm() As talvilixDetailViewForm
        Get
            Return _ParentDetailViewForm
        End Get
        Set(ByVal value As talvilixDetailViewForm)
            _ParentDetailViewForm = value
        End Set
    End Property

    Public Property DataViewInst() As talvilixDataView
        Get
            Return _DataViewInst
        End Get
        Set(ByVal value As talvilixDataView)
            ' Keeps the grid panel, when one exists, pointing at the same data view as this
            ' control.
            _DataViewInst = value
            If _GridPanel IsNot Nothing Then
                _GridPanel.DataViewInst = _DataViewInst
            End If
        End Set
    End Property

    ''' <summary>
    ''' Tests the grid's active row, not the selection, so it can disagree with SelectedRowCount.
    ''' </summary>
    Public ReadOnly Property HasRowSelected() As Boolean
        Get
            If grdData.ActiveRow IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Property HasBorder() As Boolean
        Get
            Return _HasBorder
        End Get
        Set(ByVal value As Boolean)
            _HasBorder = value
        End Set
    End Property

    ''' <summary>
    ''' True only if in-cell update is allowed and at least one column has CanEdit; with
    ''' AllowInCellUpdate True but every column's CanEdit False, the result is False.
    ''' </summary>
    Public ReadOnly Property IsEditable() As Boolean
        Get
            If _DataViewInst.AllowInCellUpdate Then
                For Each col As talvilixDataViewColumn In _DataViewInst.Columns.Items
                    If col.CanEdit Then Return True
                Next
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' True as soon as any column has Group set; an empty column list gives False.
    ''' </summary>
    Public ReadOnly Property IsGrouped() As Boolean
        Get
            For Each col As talvilixDataViewColumn In _DataViewInst.Columns.Items
                If col.Group Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' In VB, Nothing compares equal to "", so a column whose NotesField is Nothing counts as
    ''' having no notes.
    ''' </summary>
    Private ReadOnly Property HasCellNotes() As Boolean
        Get
            For Each col As talvilixDataViewColumn In _DataViewInst.Columns.Items
                If col.NotesField <> "" Then Return True
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property DataSource() As DataSet
        Get
            ' CType returns Nothing for a Nothing data source and raises InvalidCastException if
            ' the grid is bound to something other than a DataSet.
            Return CType(grdData.DataSource, DataSet)
        End Get
    End Property

    Public ReadOnly Property RowCount() As Integer
        Get
            ' A Nothing row collection and an empty one both report 0.
            If grdData.Rows Is Nothing OrElse grdData.Rows.Count <= 0 Then
                Return 0
            Else
                Return grdData.Rows.Count
            End If
        End Get
    End Property

    Public ReadOnly Property SelectedRowCount() As Integer
        Get
            If grdData.Selected.Rows IsNot Nothing Then
                Return grdData.Selected.Rows.Count
            Else
                Return 0
            End If
        End Get
    End Property

    Public Property AdvancedSearch() As talvilixAdvancedSearch
        Get
            Return _AdvancedSearch
        End Get
        Set(ByVal value As talvilixAdvancedSearch)
            _AdvancedSearch = value
        End Set
    End Property

    Public ReadOnly Property TaggedItemCount() As Integer
        Get
            Return _TaggedItemCount
        End Get
    End Property

    Public Property OverrideAllowAddNew() As talvilixEnum.AllowDisallow
        Get
            Return _OverrideAllowAddNew
        End Get
        Set(ByVal value As talvilixEnum.AllowDisallow)
            ' Calls ShowToolbars so the toolbar reflects the new add-new setting immediately.
            _OverrideAllowAddNew = value
            ShowToolbars()
        End Set
    End Property

    Public Property OverrideAllowDelete() As talvilixEnum.AllowDisallow
        Get
            Return _OverrideAllowDelete
        End Get
        Set(ByVal value As talvilixEnum.AllowDisallow)
            ' Calls ShowToolbars so the toolbar reflects the new delete setting immediately; the
            ' view-details setter below does not refresh toolbars.
            _OverrideAllowDelete = value
            ShowToolbars()
        End Set
    End Property

    Public Property OverrideAllowViewDetails() As talvilixEnum.AllowDisallow
        Get
            Return _OverrideAllowViewDetails
        End Get
        Set(ByVal value As talvilixEnum.AllowDisallow)
            _OverrideAllowViewDetails = value
        End Set
    End Property

    Public ReadOnly Property SuppressDataBind() As Boolean
        Get
            ' Suppression is reported only once. If the data view asks for suppression but
            ' _DataBindAlreadySuppressed is already True, the result is False.
            If _DataViewInst.SuppressDataBind AndAlso Not _DataBindAlreadySuppressed Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property IsUsingCustomDpiSettings() As Boolean
        Get
            ' Compares horizontal DPI with 96. At 125% scaling DpiX is 120, so this returns True.
            ' The Using block disposes the Graphics even though it returns from inside.
            Using g As System.Drawing.Graphics = Me.CreateGraphics()
                Return Not (g.DpiX = 96)
            End Using
        End Get
    End Property

    Public ReadOnly Property FilterBarIsShown() As Boolean
        Get
            ' Checks band 0 and, only when the data view has a child band, band 1. Any band whose
            ' AllowRowFiltering is explicitly True counts as showing the filter bar, while Default
            ' or False do not.
            For i As Integer = 0 To 1
                If i = 1 AndAlso Not DataViewInst.HasChildBand Then Exit For
                If grdData.DisplayLayout.Bands(i) IsNot Nothing AndAlso grdData.DisplayLayout.Bands(i).Override.AllowRowFiltering = DefaultableBoolean.True Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property CustomGridPanel() As talvilixGridPanel
        Get
            Return _GridPanel
        End Get
    End Property

    Public Property SkipAfterCellUpdate() As Boolean
        Get
            Return _SkipAfterCellUpdate
        End Get
        Set(ByVal value As Boolean)
            _SkipAfterCellUpdate = value
        End Set
    End Property

    Public Property SkipBeforeCellUpdate() As Boolean
        Get
            Return _SkipBeforeCellUpdate
        End Get
        Set(ByVal value As Boolean)
            _SkipBeforeCellUpdate = value
        End Set
    End Property

    ''' <summary>
    ''' Runs on every selection change the grid reports, passing the data view ID and this control
    ''' to the application override.
    ''' </summary>
    Private Sub grdData_AfterSelectChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles grdData.AfterSelectChange
        'DO NOT REMOVE THIS
        'In 13.2 upgrade, this is keeping the insert dates from going into the wrong field
        'To find this, go into the open grid and try clicking on the insert date column. Fields will enter into other fields
        Call talvilixAppVars.ThisApp.Override.DataView_RowSelectionChanged(_DataViewInst.ID, Me)
    End Sub

    Private Sub grdData_DoubleClickRow(ByVal sender As Object, ByVal e As DoubleClickRowEventArgs) Handles grdData.DoubleClickRow
        RowDoubleClick(e.Row)
    End Sub


    ''' <summary>
    ''' Order matters. First the before-hook may cancel. Rows outside the key band go to the
    ''' override hook and stop there. Otherwise the action is logged, dispatched by data view type,
    ''' and logged again.
    ''' </summary>
    Private Sub RowDoubleClick(ByRef Row As UltraGridRow)
        Dim bCancel As Boolean = False
        ' bCancel becomes True only if the override sets it; with no selected rows the hook is
        ' skipped and the double-click proceeds.
        RaiseBeforeDoubleclickOverride(bCancel)
        If bCancel = True Then Exit Sub

        ' Child-band or other non-key rows never open a form here; only the application override
        ' sees them.
        If Row.Band.Index <> _DataViewInst.KeyBand Then
            RaiseDoubleClickOverride()
            Exit Sub
        End If

        Cursor.Current = Cursors.AppStarting

        ' The login ID stays 0 here and is passed to both audit entries.
        Dim iLoginID As Integer = 0

        'log the action to the audit log.
        talvilixAuditLog.LogEvent("USER CLICKED: " & _DataViewInst.ID, Now, iLoginID)

        ' Data view types not listed fall through with no action but are still logged as loaded.
        Select Case _DataViewInst.Type
            Case fenmeVex.talvilixDataViewBase.DataViewTypes.DetailView, _
                 talvilixDataViewBase.DataViewTypes.UserRoleView
                HandleNormalRecordDoubleClick()
            Case talvilixDataViewBase.DataViewTypes.Report
                OpenReport()
            Case talvilixDataViewBase.DataViewTypes.ConfigurationView
                OpenConfigurationForm()
            Case talvilixDataViewBase.DataViewTypes.ReportView
                OpenReportView()
        End Select

        'log the form being loaded to the audit log.
        talvilixAuditLog.LogEvent("DATA FORM LOADED FOR: " & _DataViewInst.ID, Now, iLoginID)

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub HandleNormalRecordDoubleClick()
        ' A False result covers an invalid row, missing permission, a protected role or a failed
        ' load, and each of these hands the row to the override hook.
        If OpenDetailView(False) = False Then
            RaiseDoubleClickOverride()
        End If
    End Sub

    ''' <summary>
    ''' For an existing record, sKey is the selected row's key. For add-new, sKey stays empty and
    ''' only _CanAddNew is checked. isClone is passed straight to the form loader.
    ''' </summary>
    Public Function OpenDetailView(ByVal isAddNew As Boolean, Optional ByVal isClone As Boolean = False) As Boolean
        Dim sKey As String = String.Empty
        If isAddNew = False Then
            If TestForValidDoubleClickedRow() = False Then Return False  'no need to show error because it should not occur
            If _CanViewDetails = False Then Return False
            sKey = GetSelectedKey()

            If _DataViewInst.Type = talvilixDataViewBase.DataViewTypes.UserRoleView Then
                ' User-role rows whose Protected column reads as True are refused with a message
                ' instead of opening.
                If talvilixGeneral.GetBoolean(GetSelected("Protected")) = True Then
                    ShowError("The selected user role cannot be edited because it is a system role")
                    Return False
                End If
            End If
        Else
            If _CanAddNew = False Then Return False
        End If

        ' The loader's Boolean becomes this function's result, which HandleNormalRecordDoubleClick
        ' uses to decide on the fallback.
        Return talvilixAppVars.ThisApp.LoadDetailViewForm(_DataViewInst.DetailViewId, sKey, _DataViewInst.DataFormStaticValues, Me, isClone)
    End Function

    Private Sub RaiseDoubleClickOverride()
        ' Only the first selected row's band is examined. A band-0 row whose DetailViewId resolves
        ' to a registered detail view ends here without notifying the override.
        If Me.SelectedRowCount = 0 Then Exit Sub
        If Me.grdData.Selected.Rows(0).Band.Index = 0 Then
            If String.IsNullOrEmpty(Me.DataViewInst.DetailViewId) = False Then
                If talvilixAppVars.ThisApp.DetailViews.Item(Me.DataViewInst.DetailViewId) IsNot Nothing Then
                    'if we already can open the form, why send this too?
                    Exit Sub
                End If
            End If
        End If
        ' Packs the selected key, display value and row data so the override gets a snapshot of
        ' the row.
        Dim rowData As New talvilixDataViewRowData(Me.GetSelectedKey, Me.GetSelectedDisplay, Me.GetSelectedRowData)
        talvilixAppVars.ThisApp.Override.DataView_RowDoubleClick(rowData, Me.DataViewInst, Me)
    End Sub


    ''' <summary>
    ''' cancel is passed ByRef so the application override can veto the double-click; it stays False
    ''' when nothing is selected.
    ''' </summary>
    Private Sub RaiseBeforeDoubleclickOverride(ByRef cancel As Boolean)
        If Me.SelectedRowCount = 0 Then Exit Sub

        Dim rowData As New talvilixDataViewRowData(Me.GetSelectedKey, Me.GetSelectedDisplay, Me.GetSelectedRowData)
        talvilixAppVars.ThisApp.Override.DataView_BeforeRowDoubleClick(rowData, Me.DataViewInst, Me, cancel)
    End Sub

    ''' <summary>
    ''' Rejects the double-click when there is no active row, when it is a group-by header row, or
    ''' when the selected key is empty.
    ''' </summary>
    Private Function TestForValidDoubleClickedRow() As Boolean
        If Me.HasRowSelected = False Then Return False
        If Me.grdData.ActiveRow.IsGroupByRow = True Then Return False
        If String.IsNullOrEmpty(GetSelectedKey) = True Then Return False
        Return True
    End Function

#End Region

End Class
End Namespace
