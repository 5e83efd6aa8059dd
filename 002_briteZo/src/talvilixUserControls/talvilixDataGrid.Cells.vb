' Handles the cell-level behaviour of a grid control built on an Infragistics UltraGrid (grdData).
' It reads and writes cell values by row and column, and turns rows into column-key hashtables. It
' also reacts to grid events: cell activation, cell edits, row initialisation, right-clicks and
' hyperlink clicks. Column definitions come from _DataViewInst, with Columns for band 0 and
' ChildBand for other bands. Cell events are passed on to the application's Override hooks and to
' an optional _GridPanel. _SkipAfterCellUpdate suppresses one AfterCellUpdate pass, and
' _TaggedItemCount counts tagged rows as they are first initialised.
Imports fenmeVex
Imports fenmeVex.talvilixGeneral
Imports briteZo.talvilixUserControls.talvilixGridPanels
Imports briteZo.briteZoExtensions
Imports briteZo.briteZoForms
Imports Infragistics.Documents.Excel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinCalcManager
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Namespace talvilixUserControls
Partial Public Class talvilixDataGrid
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Collects one column's value from every top-level row, where column is a key or an index
    ''' passed through to Cells.Item. It returns Nothing instead of an empty array when there are no
    ''' rows, and also when any lookup throws, so one bad row discards the whole result.
    ''' </summary>
    Private Function DoGetAll(column As Object) As String()
        If grdData.Rows.Count <= 0 Then Return Nothing
        Dim ReturnData As New List(Of String)(grdData.Rows.Count)
        Try
            For Each gridRow As UltraGridRow In grdData.Rows
                ReturnData.Add(gridRow.Cells.Item(column).Value)
            Next
            If ReturnData.Count > 0 Then Return ReturnData.ToArray
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Like DoGetAll, but skips rows hidden by column filters. If every row is filtered out, the
    ''' result is Nothing rather than an empty array.
    ''' </summary>
    Private Function DoGetAllVisible(column As Object) As String()
        If grdData.Rows.Count <= 0 Then Return Nothing
        Dim ReturnData As New List(Of String)(grdData.Rows.Count)
        Try
            For Each gridRow As UltraGridRow In grdData.Rows
                If Not gridRow.IsFilteredOut Then ReturnData.Add(gridRow.Cells.Item(column).Value)
            Next
            If ReturnData.Count > 0 Then Return ReturnData.ToArray
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' On a left release this clears the drag flag. On a right release, if a context menu is
    ''' enabled, it hit-tests the mouse point to find the row under it, chooses that band's menu id,
    ''' makes the row active and selected, and shows the popup through tlbManager.
    ''' </summary>
    Private Sub grdData_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdData.MouseUp
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left
                _leftMouseDown = False
            Case Windows.Forms.MouseButtons.Right
                If e.Button <> Windows.Forms.MouseButtons.Right OrElse Not _HasContextMenu Then Exit Sub
                Dim Location As New Point(e.X, e.Y)
                Dim UIE As UIElement = grdData.DisplayLayout.UIElement.ElementFromPoint(Location)
                If UIE Is Nothing Then Exit Sub

                Dim ClickedRow As UltraGridRow = Nothing
                ' GetContext yields a cell only when the click lands inside a cell. A click on the
                ' row selector has no cell context, so the row is taken from the
                ' RowSelectorUIElement ancestor instead.
                Dim Cell As UltraGridCell = UIE.GetContext(GetType(UltraGridCell))

                If Not Cell Is Nothing Then
                    ClickedRow = Cell.Row
                Else
                    Dim RowSelector As RowSelectorUIElement = _
                        UIE.GetAncestor(GetType(RowSelectorUIElement))
                    If Not RowSelector Is Nothing Then ClickedRow = RowSelector.Row
                End If

                If Not ClickedRow Is Nothing Then
                    Dim MenuId As String = String.Empty
                    ' Band 0 uses the data view's own menu and band 1 uses the child band's menu.
                    ' Any deeper band leaves MenuId empty, so no popup appears.
                    Select Case ClickedRow.Band.Index
                        Case 0
                            MenuId = _DataViewInst.ContextMenuId
                        Case 1
                            If Not _DataViewInst.ChildBand Is Nothing Then _
                            MenuId = _DataViewInst.ChildBand.ContextMenuId
                    End Select
                    If Not String.IsNullOrEmpty(MenuId) Then
                        ' The clicked row is activated and selected before the popup opens, so
                        ' menu commands that read the active or selected row act on the row that
                        ' was right-clicked.
                        grdData.ActiveRow = ClickedRow
                        ClickedRow.Selected = True
                        tlbManager.ShowPopup(MenuId)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' FilterID must contain at least one pipe. For example, "A|B" splits into Params(0)="A" and
    ''' Params(1)="B", which are passed with the selected row's key to open a filtered data view
    ''' form. Nothing happens if FilterID is empty or no key is selected.
    ''' </summary>
    Private Sub OpenDataView(ByVal FilterID As String)
        If FilterID = "" Then Exit Sub
        Dim SelectedKey As String = GetSelectedKey()
        If SelectedKey = "" Then Exit Sub
        Dim Params() As String = FilterID.Split("|".ToCharArray)
        talvilixAppVars.ThisApp.LoadFilteredDataViewForm(Params(0), Params(1), SelectedKey)
    End Sub

    ''' <summary>
    ''' Passes each in-edit change of a cell on to the attached grid panel, if there is one.
    ''' </summary>
    Private Sub grdData_CellChange(sender As Object, e As CellEventArgs) Handles grdData.CellChange
        If _GridPanel Is Nothing Then Exit Sub
        _GridPanel.CellChange()
    End Sub

    Private Sub grdData_AfterCellUpdate(ByVal sender As Object, ByVal e As _
                            Infragistics.Win.UltraWinGrid.CellEventArgs) Handles grdData.AfterCellUpdate
        ' This is a one-shot flag: while it is set, exactly one AfterCellUpdate is swallowed and
        ' the flag is reset. For that update the override, auto-populate and panel steps are all
        ' skipped.
        If _SkipAfterCellUpdate Then
            _SkipAfterCellUpdate = False
        Else
            If Not IsNothing(grdData.ActiveCell) Then
                ' The override receives the active column's key, or an empty string when no cell
                ' is active.
                talvilixAppVars.ThisApp.Override.DataView_AfterCellUpdate(Me, grdData.ActiveCell.Column.Key)
            Else
                talvilixAppVars.ThisApp.Override.DataView_AfterCellUpdate(Me, "")
            End If
            ' The override runs first, then dependent columns are filled from the combo selection,
            ' and the panel is notified last.
            AutoPopulateColumn()
            If Not _GridPanel Is Nothing Then _GridPanel.AfterCellUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Finds the column definition whose DataField matches the active cell's column key, looking in
    ''' band 0 or the child band. If its edit control defines populate columns, it copies values
    ''' from the combo drop-down's active row into other cells of the same grid row. For example, a
    ''' pair with Source "Price" and Destination "UnitPrice" copies the chosen item's Price into
    ''' this row's UnitPrice. Exceptions are swallowed, so a failure partway through keeps any
    ''' copies already made.
    ''' </summary>
    Private Sub AutoPopulateColumn()
        If Me.grdData.ActiveCell Is Nothing Then Exit Sub

        Dim Columns As talvilixDataViewColumnCollection
        If Me.grdData.ActiveCell.Column.Band.Index = 0 Then
            Columns = _DataViewInst.Columns
        Else
            Columns = _DataViewInst.ChildBand.Columns
        End If

        Try
            For Each C As talvilixDataViewColumn In Columns.Items
                If C.DataField = Me.grdData.ActiveCell.Column.Key Then
                    If C.EditControl Is Nothing OrElse C.EditControl.PopulateColumns Is Nothing Then Exit For

                    '-----------------------------------------------------
                    ' Set the value in the combobox again. This forces the 
                    ' list box to become visible, which will set the 
                    ' underlying collection to the underlying datarow.
                    ' This then allows those underlying column values
                    ' to be accessed if desired
                    '-----------------------------------------------------
                    Dim hlist As talvilixGridComboBox = CType(Me.grdData.ActiveCell.ValueListResolved, talvilixGridComboBox)
                    ' The cast expects the resolved value list to be a talvilixGridComboBox. Any
                    ' other list type throws here, and the empty catch ends the routine silently.
                    hlist.SetValue(CType(Me.grdData.ActiveCell.Value, String))

                    '-----------------------------------------------------
                    ' Check if the hidden list has an active row
                    '-----------------------------------------------------
                    If hlist.ActiveRow Is Nothing Then Exit For

                    '-----------------------------------------------------
                    ' If so, then populate the required columns
                    '-----------------------------------------------------
                    Dim SourceData As String = ""
                    For Each PopulateCol As fenmeVex.talvilixDataViewPopulateCol In C.EditControl.PopulateColumns.Items
                        ' Pairs with a blank source or a blank destination are skipped.
                        If Not (PopulateCol.Source = "" Or PopulateCol.Destination = "") Then
                            If Not hlist.ActiveRow.Cells(PopulateCol.Source) Is Nothing AndAlso _
                                Not Me.grdData.ActiveCell.Row.Cells(PopulateCol.Destination) Is Nothing Then
                                SourceData = hlist.ActiveRow.Cells(PopulateCol.Source).Value
                                Me.grdData.ActiveCell.Row.Cells(PopulateCol.Destination).Value = SourceData
                            End If
                        End If
                    Next
                    ' Only the first definition that matches the key is processed.
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds a key-to-value table from the active row, not from the selection. It returns Nothing
    ''' when HasRowSelected is false.
    ''' </summary>
    Public Function GetSelectedRowData() As Hashtable
        If Not HasRowSelected Then Return Nothing

        Return GetRowData(grdData.ActiveRow)
    End Function

    ''' <summary>
    ''' Returns one hashtable per row in grdData.Selected.Rows, in that collection's order.
    ''' SelectedRowCount is used only as the list's initial capacity.
    ''' </summary>
    Public Function GetMultiSelectedRowData() As List(Of Hashtable)
        If Not HasRowSelected Then Return Nothing

        Dim TableList As New List(Of Hashtable)(SelectedRowCount)
        For Each sRow As UltraGridRow In grdData.Selected.Rows
            TableList.Add(GetRowData(sRow))
        Next
        Return TableList
    End Function

    ''' <summary>
    ''' Maps each column key of the row to its raw cell value, with no string conversion. Every cell
    ''' in the row is included, visible or not. A null row returns Nothing.
    ''' </summary>
    Public Function GetRowData(ByVal row As UltraGridRow) As Hashtable
        If row Is Nothing Then Return Nothing

        Dim DataList As New Hashtable
        For Each Cell As UltraGridCell In row.Cells
            DataList.Add(Cell.Column.Key, Cell.Value)
        Next

        Return DataList
    End Function

    ''' <summary>
    ''' The search assistant is set before the drop-down is filtered, and both read the newly active
    ''' cell.
    ''' </summary>
    Private Sub grdData_AfterCellActivate(sender As Object, e As EventArgs) Handles grdData.AfterCellActivate
        SetFormAssistant_Search()
        FilterColumnDropDown()
    End Sub

    ''' <summary>
    ''' Runs only when the active cell's column has an edit control with a SearchId. The parent grid
    ''' form is then given that id together with the cell.
    ''' </summary>
    Private Sub SetFormAssistant_Search()
        Dim ActiveCell As UltraGridCell = grdData.ActiveCell
        If ActiveCell Is Nothing Then Exit Sub

        Dim Col As talvilixDataViewColumn = GetColumnInst(ActiveCell)
        If Col.EditControl Is Nothing OrElse Col.EditControl.SearchId = "" Then Exit Sub

        ParentGridForm.SetSearch(Col.EditControl.SearchId, ActiveCell, False)
    End Sub

    ''' <summary>
    ''' Narrows the active cell's combo drop-down to items whose FilterField equals the value that
    ''' GetSelected returns for FilterSource. For example, if GetSelected(FilterSource) gives
    ''' "North", only combo rows with FilterField = "North" remain. Existing filters are cleared
    ''' first so conditions don't build up across activations.
    ''' </summary>
    Private Sub FilterColumnDropDown()
        Dim ActiveCell As UltraGridCell = grdData.ActiveCell
        If ActiveCell Is Nothing Then Exit Sub
        If ActiveCell.ValueListResolved Is Nothing Then Exit Sub
        If Not TypeOf ActiveCell.ValueListResolved Is talvilixGridComboBox Then Exit Sub

        Dim Col As talvilixDataViewColumn = GetColumnInst(ActiveCell)
        Dim GridCBO As talvilixGridComboBox = CType(ActiveCell.ValueListResolved, talvilixGridComboBox)

        If Col.EditControl.FilterSource = "" OrElse Col.EditControl.FilterField = "" Then Exit Sub

        GridCBO.DisplayLayout.Bands(0).ColumnFilters.ClearAllFilters()
        If GridCBO.DisplayLayout.Bands(0).ColumnFilters.Exists(Col.EditControl.FilterField) Then
            GridCBO.DisplayLayout.Bands(0).ColumnFilters(Col.EditControl.FilterField).FilterConditions.Add(FilterComparisionOperator.Equals, GetSelected(Col.EditControl.FilterSource))
        Else
            ' If the combo has no FilterField column in its first band, an error is shown and the
            ' override hook is not called.
            briteZoGeneral.ShowError("Unable to filter drop down")
            Exit Sub
        End If
        ' The override receives the combo's filter conditions and can change them after the
        ' equality filter has been applied.
        talvilixAppVars.ThisApp.Override.DataView_AfterGridComboFilter(GridCBO, Me, GridCBO.DisplayLayout.Bands(0).ColumnFilters(Col.EditControl.FilterField).FilterConditions)
    End Sub

    ''' <summary>
    ''' When advanced search allows tagging, rows whose IsTagged cell is true are shown in bold.
    ''' Each row is counted only on its first initialisation, not when e.ReInitialize is set, so
    ''' refreshes don't count it twice. The per-row override runs only when FireInitRowEvent is set.
    ''' </summary>
    Private Sub grdData_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles grdData.InitializeRow
        If Not DataViewInst.AdvancedSearch Is Nothing AndAlso
            DataViewInst.AdvancedSearch.AllowTagging Then
            Try
                If GetBoolean(e.Row.Cells("IsTagged").Value) Then
                    e.Row.Appearance.FontData.Bold = DefaultableBoolean.True
                    If Not e.ReInitialize Then _TaggedItemCount += 1
                End If
            Catch ex As Exception
                ' Do nothing at this stage, this event gets triggered from other code
                ' before GridLoaded.
            End Try
        End If

        If Not _DataViewInst.FireInitRowEvent Then Exit Sub
        talvilixAppVars.ThisApp.Override.DataView_InitialiseRow(_DataViewInst.ID, e.Row)
    End Sub

    ''' <summary>
    ''' Resolves a cell's column definition by band and key: band 0 from _DataViewInst.Columns, and
    ''' every other band from ChildBand. Accepts an UltraGridCell or a CellUIElement, both of which
    ''' expose Column, and reads it late-bound.
    ''' </summary>
    Private Function GetColumnInst(ByVal Cell As Object) As talvilixDataViewColumn
        Dim ColumnIndex As String = ""
        If TypeOf Cell Is UltraGridCell Then
            ColumnIndex = CType(Cell, UltraGridCell).Column.Key
        ElseIf TypeOf Cell Is CellUIElement Then
            ColumnIndex = CType(Cell, CellUIElement).Column.Key
        End If

        If Cell.Column.Band.Index = 0 Then
            Return _DataViewInst.Columns.Item(Cell.Column.Key)
        Else
            Return _DataViewInst.ChildBand.Columns.Item(Cell.Column.Key)
        End If
    End Function

    ''' <summary>
    ''' Sets header captions to translated text for band 0, and for band 1 when a child band exists.
    ''' </summary>
    Public Sub UpdateColumnHeaders()
        UpdateColumnHeadersForBand(0, _DataViewInst.Columns)
        If _DataViewInst.HasChildBand() Then _
        UpdateColumnHeadersForBand(1, _DataViewInst.ChildBand.Columns)
    End Sub

    Private Sub UpdateColumnHeadersForBand(ByVal Band As Byte, ByVal Columns As talvilixDataViewColumnCollection)
        For Each ViewColumn As talvilixDataViewColumn In Columns.Items
            ' Each definition's DataField must be a column key in that band. Grid columns without
            ' a definition keep their current caption.
            grdData.DisplayLayout.Bands(Band).Columns.Item(ViewColumn.DataField).Header.Caption = talvilixAppVars.ThisApp.TranslateText(ViewColumn.Header)
        Next
    End Sub

    ''' <summary>
    ''' The string overload looks up the column by key and the Int16 overload by index. Both pass
    ''' the column as Object, so Cells.Item does the key or index lookup.
    ''' </summary>
    Public Sub UpdateCellValue(ByVal Row As Integer, ByVal Column As String, ByVal NewValue As Object)
        DoUpdateCellValue(Row, Column, NewValue)
    End Sub
    Public Sub UpdateCellValue(ByVal Row As Integer, ByVal Column As Int16, ByVal NewValue As Object)
        DoUpdateCellValue(Row, CObj(Column), NewValue)
    End Sub
    ''' <summary>
    ''' Row indexes the top-level rows. An out-of-range row or an unknown column is swallowed and
    ''' nothing changes. An empty grid exits at once.
    ''' </summary>
    Private Sub DoUpdateCellValue(ByVal Row As Integer, ByVal Column As Object, ByVal NewValue As Object)
        If Me.RowCount <= 0 Then Exit Sub
        If _DataViewInst.HasChildBand Then Dim zz As String = _DataViewInst.KeyBand
        Try
            grdData.Rows(Row).Cells.Item(Column).Value = NewValue
        Catch ex As Exception

        End Try
    End Sub
    Public Sub UpdateCellValueForAllRows(ByVal Column As String, ByVal NewValue As Object)
        DoUpdateCellValueForAllRows(Column, NewValue)
    End Sub
    Public Sub UpdateCellValueForAllRows(ByVal Column As Int16, ByVal NewValue As Object)
        DoUpdateCellValueForAllRows(CObj(Column), NewValue)
    End Sub
    ''' <summary>
    ''' Writes the same value into rows 0 to RowCount-1. If row n throws, the loop stops, rows
    ''' before n keep the new value and later rows stay as they were.
    ''' </summary>
    Private Sub DoUpdateCellValueForAllRows(ByVal Column As Object, ByVal NewValue As Object)
        If Me.RowCount <= 0 Then Exit Sub
        If _DataViewInst.HasChildBand Then Dim zz As String = _DataViewInst.KeyBand
        Try
            For RowNumber As Integer = 0 To (RowCount - 1)
                grdData.Rows(RowNumber).Cells.Item(Column).Value = NewValue
            Next
        Catch ex As Exception

        End Try
    End Sub
    Public Function GetCellValue(ByVal Row As Integer, ByVal Column As String) As String
        Return DoGetCellValue(Row, Column)
    End Function
    Public Function GetCellValue(ByVal Row As Integer, ByVal Column As Int16) As String
        Return DoGetCellValue(Row, CObj(Column))
    End Function
    ''' <summary>
    ''' Returns "" for an empty grid and for any row or column lookup that throws.
    ''' </summary>
    Private Function DoGetCellValue(ByVal Row As Integer, ByVal Column As Object) As String
        If Me.RowCount <= 0 Then Return ""
        If _DataViewInst.HasChildBand Then Dim zz As String = _DataViewInst.KeyBand
        Try
            Return grdData.Rows(Row).Cells.Item(Column).Value
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Each layout initialisation attaches a new UltraCalcManager to the grid, so column formulas
    ''' can be evaluated.
    ''' </summary>
    Private Sub grdData_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles grdData.InitializeLayout
        Dim ucm As New UltraCalcManager
        e.Layout.Grid.CalcManager = ucm
    End Sub
    Private Sub grdData_AfterRowInsert(sender As Object, e As RowEventArgs) Handles grdData.AfterRowInsert
        ' The cast expects the grid's CalcManager to be the UltraCalcManager attached in
        ' InitializeLayout. Every formula is marked dirty and recalculated so the inserted row
        ' gets computed values.
        Dim ucm As UltraCalcManager = CType(grdData.CalcManager, UltraCalcManager)
        ucm.DirtyAllFormulas()
        ucm.ReCalc()
    End Sub

    ''' <summary>
    ''' Combo-box edit controls get a value list through AddComboBox. Other controls have their
    ''' input type mapped to a column style, for example masked to Currency and Lookup to URL. The
    ''' Default input type leaves the style unchanged.
    ''' </summary>
    Private Overloads Sub SetColumnInputControl(ByRef GridCol As UltraGridColumn, ByVal ControlInst As talvilixDataViewColumn)
        Select Case ControlInst.EditControl.ControlType
            Case talvilixDataFormControl.ControlTypes.ComboBox
                AddComboBox(GridCol, ControlInst)
            Case Else
                If Not ControlInst.EditControl.InputType = talvilixDataViewEditControl.InputTypes.Default Then
                    Select Case ControlInst.EditControl.InputType
                        Case talvilixDataViewEditControl.InputTypes.masked
                            GridCol.Style = ColumnStyle.Currency
                        Case talvilixDataViewEditControl.InputTypes.DateOnly
                            GridCol.Style = ColumnStyle.Date
                        Case talvilixDataViewEditControl.InputTypes.TimeOnly
                            GridCol.Style = ColumnStyle.Time
                        Case talvilixDataViewEditControl.InputTypes.Lookup
                            GridCol.Style = ColumnStyle.URL
                        Case talvilixDataViewEditControl.InputTypes.DateTime
                            GridCol.Style = ColumnStyle.DateTime
                    End Select
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Link and Email columns are displayed as URL-style links. Their editor is cast to
    ''' FormattedLinkEditor so its LinkClicked event can be routed to GridHyperLinkClicked.
    ''' </summary>
    Private Overloads Sub SetReadOnlyColumnInputControl(ByRef GridCol As UltraGridColumn, ByVal ControlInst As talvilixDataViewColumn)
        Select Case ControlInst.Type
            Case talvilixDataViewColumn.ColumnTypes.Link, talvilixDataViewColumn.ColumnTypes.Email
                GridCol.Style = ColumnStyle.URL
                AddHandler DirectCast(GridCol.Editor, FormattedLinkLabel.FormattedLinkEditor).LinkClicked, AddressOf GridHyperLinkClicked
        End Select
    End Sub

    ''' <summary>
    ''' Reacts only to clicks whose context is a grid cell. The override is called first. For an
    ''' Email column, a mailto: link is started with the displayed text. If LinkTestDataColumn is
    ''' set, the link text is replaced by that column's value in the same row. If LinkDetailView is
    ''' set, GetLinkClickId is asked for an id, and the detail form opens only when IsTestData is
    ''' False after that call and the id is not empty. Definitions are looked up in band 0's columns
    ''' only.
    ''' </summary>
    Private Sub GridHyperLinkClicked(sender As Object, e As FormattedLinkLabel.LinkClickedEventArgs)
        Dim IsTestData As Boolean = False
        Dim LinkText As String = e.LinkText
        Dim ColumnKey As String
        '-----------------------------------------------------------------------------------------------------
        'get column inst
        '-----------------------------------------------------------------------------------------------------
        If TypeOf e.Context Is UltraGridCell Then
            ColumnKey = CType(e.Context, UltraGridCell).Column.Key
            If ColumnKey <> "" Then
                talvilixAppVars.ThisApp.Override.DataView_HyperLinkClicked(_DataViewInst, e.Context, Me, ColumnKey)
                Dim ColInst As talvilixDataViewColumn = _DataViewInst.Columns.Item(ColumnKey)
                If ColInst Is Nothing Then Exit Sub
                If ColInst.Type = talvilixDataViewColumn.ColumnTypes.Email Then
                    Process.Start(String.Format("mailto:{0}", LinkText))
                End If
                If Not String.IsNullOrWhiteSpace(ColInst.LinkTestDataColumn) Then
                    Try
                        ' Get test data from a different column instead of the displayed link data
                        LinkText = DirectCast(e.Context, UltraGridCell).Row.Cells(ColInst.LinkTestDataColumn).Value
                    Catch aex As ArgumentException
                        ' A missing column produces an app-structure error naming the data view
                        ' and the column before the exception is rethrown. Other
                        ' ArgumentExceptions are rethrown without a message.
                        If aex.Message.ToLowerInvariant().Contains("key not found") Then
                            briteZoGeneral.ShowAppStructureMissingColumnError(DataViewInst.ID, ColInst.LinkTestDataColumn, briteZoGeneral.AppStructureDataViewColumnRequiredReason.RequiredForLinkData)
                        End If
                        Throw ' rethrow
                    End Try
                End If

                If Not IsNothing(ColInst) AndAlso ColInst.LinkDetailView <> "" Then
                    Dim DetailViewId As String = _DataViewInst.GetLinkClickId(ColInst, LinkText, IsTestData)
                    If Not IsTestData AndAlso Not String.IsNullOrEmpty(DetailViewId) Then _
                     talvilixAppVars.ThisApp.LoadDetailViewForm(ColInst.LinkDetailView,
                                                           DetailViewId,
                                                           _DataViewInst.DataFormStaticValues,
                                                           Me,
                                                           False)
                End If
            End If
        End If
    End Sub

End Class
End Namespace
