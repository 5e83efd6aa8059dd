' Extends the talvilixDataGrid user control around the UltraGrid grdData with the cell-notes
' editor, combo value lists, an optional custom grid panel, filter-bar switching, row drag and
' drop, and the build sequence. Cell notes are kept in a hidden notes field per column. They
' surface through two shared editor controls (txtCellNotes_Empty and txtCellNotes_HasNotes), one
' memo editor (txtCellNotesEditor) and a tooltip, with the _CurrentInCellMemoChanged flag linking
' dropdown and close-up. Showing and hiding the custom panel shift the grid's bounds by matching
' amounts, so the two must stay in step. Build runs panel setup, layout hooks, key mappings, data
' loading and column setup in that order.
Imports System.ComponentModel
Imports fenmeVex
Imports briteZo.talvilixUserControls.talvilixGridPanels
Imports briteZo.briteZoForms
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolTip

Namespace talvilixUserControls
Partial Public Class talvilixDataGrid
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds a talvilixGridComboBox from the column's EditControl lookup and null settings and
    ''' loads it with the data view's ID, or with an empty id when there is no data view. It then
    ''' attaches it as the column's value list. DropDownValidate makes the grid check typed entries
    ''' against that list.
    ''' </summary>
    Private Sub AddComboBox(ByRef GridCol As UltraGridColumn, ByVal ControlInst As talvilixDataViewColumn)
        Dim TalvilixCombo As New talvilixGridComboBox()
        With TalvilixCombo
            .LookupId = ControlInst.EditControl.LookupId
            .AllowNull = ControlInst.EditControl.AllowNull
            .MaxDropDownItems = 15
            If Not IsNothing(DataViewInst) Then .GetData(DataViewInst.ID) Else .GetData("")
        End With
        With GridCol
            .ValueList = TalvilixCombo
            .Style = ColumnStyle.DropDownValidate
        End With
    End Sub

    ''' <summary>
    ''' Walks every band and every column and reloads only the columns whose value list is a
    ''' talvilixGridComboBox. Unlike AddComboBox, it always passes an empty id. Columns with another
    ''' value list or none are left untouched.
    ''' </summary>
    Private Sub RebindInCellComboBoxes()
        ' from an inCell combo data grid case
        Dim bEnum As BandEnumerator = grdData.DisplayLayout.Bands.GetEnumerator
        While bEnum.MoveNext
            Dim cEnum As ColumnEnumerator = bEnum.Current.Columns.GetEnumerator
            While cEnum.MoveNext
                Dim col As UltraGridColumn = cEnum.Current
                If TypeOf (col.ValueList) Is talvilixGridComboBox Then
                    DirectCast(col.ValueList, talvilixGridComboBox).GetData("")
                End If
            End While
        End While
    End Sub

#Region  "Cell Notes Logic"
    ''' <summary>
    ''' Works in two passes. First every notes-capable column in band 0 gets the empty-notes editor
    ''' with its button always visible. Then each row overrides single cells that hold a note. The
    ''' column default must be set before the per-row pass, or the cell overrides would have nothing
    ''' to fall back from.
    ''' </summary>
    Private Sub SetCellNotes()
        ' this function sets the existing [Note_] fields with cell notes, if they exist - when the grid itself is first displayed
        If HasCellNotes Then
            For Each c In _DataViewInst.Columns.Items
                If c.NotesField <> "" Then ' there is a notesfield defined
                    With grdData.DisplayLayout.Bands(0).Columns(c.DataField)
                        .EditorControl = txtCellNotes_Empty
                        .ButtonDisplayStyle = ButtonDisplayStyle.Always
                    End With ' column
                End If ' there is a cell notes
            Next c ' all columns
            ' grdData.Rows holds only the top-level rows. Group-by rows beneath them are reached
            ' through the recursion in SetCellNotesForRow.
            For Each r As UltraGridRow In grdData.Rows
                SetCellNotesForRow(r)
            Next r ' base rows
        End If ' has cell notes
    End Sub

    ''' <summary>
    ''' Sets the has-notes editor on a cell only when its hidden notes field is non-empty. Cells
    ''' without a note keep the column's empty-notes editor from SetCellNotes, so this never
    ''' switches a cell back to empty.
    ''' </summary>
    Private Sub SetCellNotesForRow(ByVal Row As UltraGridRow)
        If Not Row.IsDataRow Then
            ' A non-data row with no children has nothing to mark, so it stops here.
            If Not Row.HasChild Then Exit Sub
            ' A non-data row (such as a group-by row) passes each of its children on. It then
            ' still runs the column loop itself, where the Try absorbs any failure reading its
            ' cells.
            Dim child As UltraGridRow = Row.GetChild(ChildRow.First) ' spin off a child row for each parent row (could be group by or based on grid filter criteria)
            While child IsNot Nothing
                SetCellNotesForRow(child)
                child = child.GetSibling(SiblingRow.Next)
            End While
        End If
        For Each c In _DataViewInst.Columns.Items ' columns
            If c.NotesField <> "" Then ' there is a notesfield defined
                Try
                    ' A notes column missing from this row, or a failing read, falls into the
                    ' empty Catch. That cell then keeps the column editor and the loop carries on.
                    If NotNull(Row.Cells(c.NotesField).Value) <> "" Then
                        Row.Cells(c.DataField).EditorControl = txtCellNotes_HasNotes ' show the edit memo button
                    End If ' there is a value in the hidden notes field, so show Note_ button
                Catch ex As Exception
                End Try
            End If ' there is a notesfield defined
        Next c ' loop through columns
    End Sub

    ''' <summary>
    ''' Loads the current row's note into the shared memo editor before it drops down, but only on
    ''' an editable grid. The changed flag is cleared after the text is set. Setting Text fires
    ''' TextChanged, which would otherwise mark a just-opened, untouched note as changed.
    ''' </summary>
    Private Sub CellEditors_BeforeEditorButtonDropDown(ByVal sender As Object, ByVal e As BeforeEditorButtonDropDownEventArgs) Handles txtCellNotes_Empty.BeforeEditorButtonDropDown, txtCellNotes_HasNotes.BeforeEditorButtonDropDown
        If IsEditable Then
            With DirectCast(e.Context, UltraGridCell)
                Dim col As talvilixDataViewColumn = _DataViewInst.Columns.Item(.Column.Key)
                txtCellNotesEditor.Text = GetSelected(col.NotesField)
                _CurrentInCellMemoChanged = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Writes back only when the memo text changed since drop-down. The text goes into the notes
    ''' field of the grid's active row. The cell's editor is then switched to match, so clearing a
    ''' note to "" moves the cell back to the empty-notes editor. Finally edit mode is ended.
    ''' </summary>
    Private Sub txtCellNotes_Empty_AfterEditorButtonCloseUp(ByVal sender As Object, ByVal e As EditorButtonEventArgs) Handles txtCellNotes_Empty.AfterEditorButtonCloseUp, txtCellNotes_HasNotes.AfterEditorButtonCloseUp
        If _CurrentInCellMemoChanged Then
            With DirectCast(e.Context, UltraGridCell)
                Dim col As talvilixDataViewColumn = _DataViewInst.Columns.Item(.Column.Key)
                grdData.ActiveRow.Cells(col.NotesField).Value = txtCellNotesEditor.Text()
                If txtCellNotesEditor.Text <> "" Then .EditorControl = txtCellNotes_HasNotes Else .EditorControl = txtCellNotes_Empty
                grdData.PerformAction(UltraGridAction.ExitEditMode)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Any change sets the flag, including programmatic ones. That is why the drop-down handler
    ''' resets the flag after loading the text.
    ''' </summary>
    Private Sub txtCellNotesEditor_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtCellNotesEditor.TextChanged
        _CurrentInCellMemoChanged = True
    End Sub

    ''' <summary>
    ''' Only cells whose column has a notes field and a non-empty note get a tooltip. The caption
    ''' comes from the notes column's header, or "{Note_P}" when that header is empty. The tooltip
    ''' is attached to the shared has-notes editor control, so each entry replaces the previous
    ''' note's content.
    ''' </summary>
    Private Sub grdData_MouseEnterElement(ByVal sender As Object, ByVal e As UIElementEventArgs) Handles grdData.MouseEnterElement
        If TypeOf e.Element Is CellUIElement Then
            Dim CellElement As CellUIElement = DirectCast(e.Element, CellUIElement)
            Dim Col As talvilixDataViewColumn = GetColumnInst(CellElement)
            If Col.NotesField <> "" Then ' there is a hidden notes field for the given column
                Dim CellNote As String = CStr(NotNull(CellElement.Row.Cells(Col.NotesField).Value))
                If CellNote <> "" Then ' there is a value in the hidden notes field, so show it in the edit memo button's tooltip
                    Dim CaptionText As String = _DataViewInst.Columns(Col.NotesField).Header
                    If CaptionText = "" Then CaptionText = "{Note_P}"
                    With tlpCellNotes
                        .SetUltraToolTip(txtCellNotes_HasNotes, New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(CellNote, Infragistics.Win.ToolTipImage.Warning, CaptionText, Infragistics.Win.DefaultableBoolean.True))
                        .ShowToolTip(txtCellNotes_HasNotes)
                    End With ' show c Notes_ tooltip
                End If ' the hidden notes field has a note value
            End If ' the column has a hidden notes field
        End If ' is a cell ui element
    End Sub

    ''' <summary>
    ''' Hides on leaving any element, not just cells. A cell tooltip therefore closes as soon as the
    ''' pointer crosses into another element.
    ''' </summary>
    Private Sub grdData_MouseLeaveElement(ByVal sender As Object, ByVal e As UIElementEventArgs) Handles grdData.MouseLeaveElement
        tlpCellNotes.HideToolTip()
    End Sub

    ''' <summary>
    ''' F4 opens the notes dropdown only when the active cell's column has a notes field. Other F4
    ''' presses are left to the grid.
    ''' </summary>
    Private Sub grdData_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles grdData.KeyDown
        If e.KeyCode = Keys.F4 Then
            If GetColumnInst(grdData.ActiveCell).NotesField <> "" Then ShowNotesEditor()
        End If
    End Sub

    ''' <summary>
    ''' In the memo editor, both F4 and Enter close the dropdown, which then runs the close-up
    ''' write-back.
    ''' </summary>
    Private Sub txtCellNotesEditor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtCellNotesEditor.KeyDown
        If e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter Then ShowNotesEditor(True)
    End Sub

    ''' <summary>
    ''' When opening, the cell is put into edit mode first, and then its first right-hand editor
    ''' button is used. That button must be a DropDownEditorButton, or the DirectCast throws. With
    ''' CloseUp True the edit-mode step is skipped and the button is only closed.
    ''' </summary>
    Private Sub ShowNotesEditor(Optional ByVal CloseUp As Boolean = False)
        With grdData.ActiveCell
            If Not CloseUp AndAlso Not .IsInEditMode Then grdData.PerformAction(UltraGridAction.EnterEditMode)
            Dim btn As DropDownEditorButton = DirectCast(DirectCast(.EditorResolved, EmbeddableEditorButtonBase).ButtonsRight(0), DropDownEditorButton)
            If Not CloseUp Then
                btn.DropDown()
            Else
                btn.CloseUp()
            End If
        End With
    End Sub
#End Region ' Cell Notes Logic

#Region "Custom Grid Panel"
    ''' <summary>
    ''' Runs its body only while no panel is held, so repeated calls add nothing. The panel is
    ''' resolved by name under "UserControls.GridPanels.". With no panel, HideCustomGridPanel(True)
    ''' applies the hide offsets regardless of pnlCustom.Visible. A found panel is filled into
    ''' pnlCustom and given this grid and data view, but it is not made visible here.
    ''' </summary>
    Private Sub AddCustomGridPanel()
        If _GridPanel Is Nothing Then
            If Not String.IsNullOrEmpty(_DataViewInst.CustomGridPanel) Then
                _GridPanel = DirectCast(ThisApp.GetObjectRef("UserControls.GridPanels." & _DataViewInst.CustomGridPanel), talvilixGridPanel)
            End If
            If _GridPanel Is Nothing Then
                HideCustomGridPanel(True)
            Else
                If ThisApp IsNot Nothing AndAlso ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
                    TweakGridForVisibleCustomGridPanel()
                End If
                pnlCustom.Controls.Add(_GridPanel)
                With _GridPanel
                    .DataGrid = Me
                    .DataViewInst = _DataViewInst
                    .Dock = DockStyle.Fill
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides by pnlCustom.Visible, not by whether a panel exists. ShowCustomGridPanel still
    ''' refuses when _GridPanel is Nothing.
    ''' </summary>
    Public Sub ToggleCustomGridPanel()
        If pnlCustom.Visible Then HideCustomGridPanel() Else ShowCustomGridPanel()
    End Sub

    ''' <summary>
    ''' The guard stops the offsets being applied twice when the panel is already visible or absent.
    ''' </summary>
    Public Sub ShowCustomGridPanel()
        If _GridPanel IsNot Nothing AndAlso Not pnlCustom.Visible Then
            pnlCustom.Visible = True
            ' Show and Hide must mirror each other. For a 60 px panel, Show moves the grid down 60
            ' and, on a talvilixGridForm, shrinks it by 60; Hide reverses both.
            grdData.Top += pnlCustom.Height
            ' The IG2016 style adds its own offsets on top of the panel height: 2 down, 5 shorter,
            ' 2 narrower, 1 right. Hide undoes exactly these.
            If ThisApp IsNot Nothing AndAlso ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
                grdData.Top += 2
                grdData.Height -= 5
                grdData.Width -= 2
                grdData.Location = New Point(grdData.Location.X + 1, grdData.Location.Y)
            End If
            If TypeOf Me.ParentForm Is talvilixGridForm Then
                grdData.Height -= pnlCustom.Height
            End If
        End If
    End Sub

    Public Sub HideCustomGridPanel()
        HideCustomGridPanel(False)
    End Sub

    ''' <summary>
    ''' firstLoad skips the Visible check, so the grid moves up and grows even when the panel is
    ''' already hidden. Each call with True shifts the grid again.
    ''' </summary>
    Private Sub HideCustomGridPanel(ByVal firstLoad As Boolean)
        If firstLoad OrElse pnlCustom.Visible Then
            pnlCustom.Visible = False
            grdData.Top -= pnlCustom.Height
            If ThisApp IsNot Nothing AndAlso ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
                grdData.Top -= 2
                grdData.Height += 5
                grdData.Width += 2
                grdData.Location = New Point(grdData.Location.X - 1, grdData.Location.Y)
            End If
            If TypeOf Me.ParentForm Is talvilixGridForm Then
                grdData.Height += pnlCustom.Height
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies only when there is no ParentDetailViewForm: 3 up, 6 taller, 2 wider, 1 left. Nothing
    ''' in Show or Hide reverses these amounts.
    ''' </summary>
    Private Sub TweakGridForVisibleCustomGridPanel()
        If IsNothing(ParentDetailViewForm) Then
            grdData.Top -= 3
            grdData.Height += 6
            grdData.Width += 2
            grdData.Location = New Point(grdData.Location.X - 1, grdData.Location.Y)
        End If
    End Sub
#End Region

#Region "File Download Logic"
    ''' <summary>
    ''' Each opener acts only when the data view is of its own type and a key is selected. In Visual
    ''' Basic, Key &lt;&gt; "" is False for Nothing too, so this check and IsNullOrEmpty below
    ''' behave alike.
    ''' </summary>
    Private Sub OpenReport()
        If _DataViewInst.Type = talvilixDataViewBase.DataViewTypes.Report Then
            Dim Key As String = GetSelectedKey()
            If Key <> "" Then ThisApp.LoadReportParameterForm(Key)
        End If
    End Sub

    Private Sub OpenReportView()
        If _DataViewInst.Type = talvilixDataViewBase.DataViewTypes.Reportview Then
            Dim Key As String = GetSelectedKey()
            If Not String.IsNullOrEmpty(Key) Then
                ThisApp.LoadReportView(Key)
            End If
        End If
    End Sub

    Private Sub OpenConfigurationForm()
        If _DataViewInst.Type = talvilixDataViewBase.DataViewTypes.Config Then
            Dim Key As String = GetSelectedKey()
            If Key <> "" Then ThisApp.LoadConfigurationForm(Key)
        End If
    End Sub

    ''' <summary>
    ''' Kept with an empty body, so any call does nothing. The attribute makes call sites warn.
    ''' </summary>
    <Obsolete("This method is deprecated, as part of new data export on April 2017")>
    Private Sub DownloadDataExportFile()
        ' now obsolete
    End Sub
#End Region

#Region "HideShowFilterBar"
    Public Sub ToggleFilterBar()
        If FilterBarIsShown Then HideFilterBar() Else ShowFilterBar()
    End Sub

    ''' <summary>
    ''' Band 0 is switched when the data view enables a filter bar, and band 1 when the child band
    ''' does. A band that does not enable one keeps its current filter settings.
    ''' </summary>
    Public Sub ShowFilterBar()
        If DataViewInst.ShowFilterBar Then ShowFilterBar(0, True)
        If DataViewInst.ChildBand IsNot Nothing AndAlso DataViewInst.ChildBand.ShowFilterBar Then ShowFilterBar(1, True)
    End Sub

    Public Sub HideFilterBar()
        If DataViewInst.ShowFilterBar Then ShowFilterBar(0, False)
        If DataViewInst.ChildBand IsNot Nothing AndAlso DataViewInst.ChildBand.ShowFilterBar Then ShowFilterBar(1, False)
    End Sub

    ''' <summary>
    ''' The filter row appears only when requested on a non-editable grid. Any other case turns row
    ''' filtering off and falls back to header icons, so on an editable grid even a show request
    ''' removes filtering.
    ''' </summary>
    Private Sub ShowFilterBar(ByVal band As Integer, ByVal showFilterBar As Boolean)
        With grdData.DisplayLayout.Bands(band).Override
            If showFilterBar AndAlso Not IsEditable Then
                .AllowRowFiltering = DefaultableBoolean.True
                .FilterUIType = FilterUIType.FilterRow
            Else
                .AllowRowFiltering = DefaultableBoolean.False
                .FilterUIType = FilterUIType.HeaderIcons
            End If
        End With
    End Sub
#End Region ' hide/show filter bar

#Region "DRAG / DROP (Export / Import)"

    ''' <summary>
    ''' Starts a Move drag of the selected rows only when the data view allows dragging. The payload
    ''' also carries the data view and this grid.
    ''' </summary>
    Private Sub grdData_SelectionDrag(ByVal sender As Object, ByVal e As CancelEventArgs) Handles grdData.SelectionDrag
        If DataViewInst.AllowDrag Then
            Dim dat As talvilixDataViewDragData = GetSourceDragDropData()
            grdData.DoDragDrop(dat, DragDropEffects.Move)
        End If
    End Sub

    ''' <summary>
    ''' Zips three selection arrays by index, so they must share length and order. Three selected
    ''' rows give indices 0 to 2 and three row entries. An empty key array has upper bound -1, so
    ''' the loop is skipped. A shorter Displays or RowsData throws.
    ''' </summary>
    Private Function GetSourceDragDropData() As talvilixDataViewDragData
        Dim Keys() As String = GetMultiSelectedKey()
        Dim Displays() As String = GetMultiSelectedDisplay()
        Dim RowsData As List(Of Hashtable) = GetMultiSelectedRowData()
        Dim lst As New List(Of talvilixDataViewRowData)
        For i As Integer = 0 To Keys.GetUpperBound(0)
            lst.Add(New talvilixDataViewRowData(Keys(i), Displays(i), RowsData(i)))
        Next
        Return New talvilixDataViewDragData(DataViewInst, Me, lst)
    End Function

    ''' <summary>
    ''' Always offers Move, whatever the payload. The pointer is converted to grid coordinates, and
    ''' within 20 px of the top or bottom edge the grid scrolls one line. For a 300 px grid, Y 290
    ''' is above 280, so it scrolls down.
    ''' </summary>
    Private Sub grdData_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles grdData.DragOver
        e.Effect = DragDropEffects.Move
        Dim g As UltraGrid = TryCast(sender, UltraGrid)
        Dim p As Point = g.PointToClient(New Point(e.X, e.Y))
        If p.Y < 20 Then
            grdData.ActiveRowScrollRegion.Scroll(RowScrollAction.LineUp)
        ElseIf p.Y > g.Height - 20 Then
            grdData.ActiveRowScrollRegion.Scroll(RowScrollAction.LineDown)
        End If
    End Sub

    Private Sub grdData_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles grdData.DragDrop
        ' Only drops carrying talvilixDataViewDragData are handled. Anything else dropped here is
        ' ignored.
        If DataViewInst.AllowDrop AndAlso e.Data.GetDataPresent(GetType(talvilixDataViewDragData)) Then
            Dim sourceDat As talvilixDataViewDragData = DirectCast(e.Data.GetData(GetType(talvilixDataViewDragData)), talvilixDataViewDragData)
            Dim destDat As talvilixDataViewDropData = GetDestinationDragDropData(e.X, e.Y)
            ' pass both the source and the destination data to the client to act on the drop
            ThisApp.Override.DataView_RowDropped(sourceDat, destDat)
        End If
    End Sub

    ''' <summary>
    ''' Hit-tests the drop point in grid coordinates and walks up the element's parents to find a
    ''' row. Over empty space the row is Nothing, so the drop data is still built but with no row
    ''' data.
    ''' </summary>
    Private Function GetDestinationDragDropData(ByVal x As Integer, ByVal y As Integer) As talvilixDataViewDropData
        Dim rowData As talvilixDataViewRowData = Nothing
        Dim row As UltraGridRow = TryCast(grdData.DisplayLayout.UIElement.ElementFromPoint(grdData.PointToClient(New Point(x, y))) _
            .GetContext(GetType(UltraGridRow), True), UltraGridRow)
        If row IsNot Nothing Then
            rowData = New talvilixDataViewRowData(CStr(GetRowKey(row)),
                                             CStr(GetRowDisplay(row)),
                                             GetRowData(row))
        End If

        Return New talvilixDataViewDropData(DataViewInst, Me, rowData)

    End Function

#End Region ' DRAG / DROP (MULTIPLE WAYS)

#Region "Standard Method Overrides"

    ''' <summary>
    ''' The base load runs first. Custom DPI settings make the grid fill the control. The IG2016
    ''' style drops the control border and uses ColourScheme3 for row and cell borders.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

        If IsUsingCustomDpiSettings Then
            grdData.Dock = DockStyle.Fill
        End If

        If ThisApp IsNot Nothing AndAlso ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
            grdData.DisplayLayout.Override.TemplateAddRowPrompt = "+ Add new, then press enter..."
            Me.BorderStyle = BorderStyle.None
            grdData.DisplayLayout.Override.RowAppearance.BorderColor = ThisApp.ColourScheme3
            grdData.DisplayLayout.Override.CellAppearance.BorderColor = ThisApp.ColourScheme3
        End If
    End Sub

#End Region

#Region "Build/Paint Grid"

    ''' <summary>
    ''' Order matters. The panel is added before the layout hook and its InitialiseLayout can run.
    ''' Data is loaded before AddColumns, which does nothing without a data source. _GridLoaded is
    ''' set only after everything else.
    ''' </summary>
    Public Sub Build()
        AddCustomGridPanel()
        ThisApp.Override.DataView_InitialiseLayout(_DataViewInst, Me)
        If _GridPanel IsNot Nothing Then _GridPanel.InitialiseLayout()
        SetStaticProperties()
        GetData(False, False)
        AddColumns()
        If DataViewInst.AdvancedSearch IsNot Nothing Then ParentGridForm.SetAdvancedSearch(Me, False)
        _GridLoaded = True
    End Sub

    ''' <summary>
    ''' Reloads data and columns after clearing the data source and band 0's unbound columns. It
    ''' does not rerun SetStaticProperties or panel setup, so key mappings are not added a second
    ''' time. _ContextMenuAdded is reset so code that checks it treats the menu as not yet added.
    ''' </summary>
    Public Sub Rebuild()
        grdData.DataSource = Nothing
        If grdData.DisplayLayout.Bands(0) IsNot Nothing AndAlso _
                grdData.DisplayLayout.Bands(0).Columns IsNot Nothing Then _
                grdData.DisplayLayout.Bands(0).Columns.ClearUnbound()

        GetData(False, False)

        AddColumns()

        _ContextMenuAdded = False

        ShowToolbars()
    End Sub

    ''' <summary>
    ''' Sets auto-preview indentation and a 30-line limit on band 0. On editable grids it remaps
    ''' keys: Enter while editing a non-multiline cell moves to the row below. Up or Down while
    ''' editing with no dropdown open move one cell and leave edit mode, and with a dropdown open
    ''' the keys are left to the list.
    ''' </summary>
    Private Sub SetStaticProperties()
        With grdData.DisplayLayout.Bands(0)
            .AutoPreviewIndentation = 6
            .AutoPreviewMaxLines = 30
        End With

        ' Flip over to Excel style mode brought on by going to 2012 grid
        If IsEditable Then
            grdData.KeyActionMappings.Add(New GridKeyActionMapping(Keys.Enter, UltraGridAction.ExitEditMode, UltraGridState.InEdit, 0, 0, 0))
            grdData.KeyActionMappings.Add(New GridKeyActionMapping(Keys.Enter, UltraGridAction.BelowRow, UltraGridState.CellMultiline, UltraGridState.InEdit, 0, 0))
            grdData.KeyActionMappings.Add(New GridKeyActionMapping(Keys.Down, UltraGridAction.BelowCell, UltraGridState.IsDroppedDown, UltraGridState.InEdit, 0, 0))
            grdData.KeyActionMappings.Add(New GridKeyActionMapping(Keys.Down, UltraGridAction.ExitEditMode, UltraGridState.IsDroppedDown, UltraGridState.InEdit, 0, 0))
            grdData.KeyActionMappings.Add(New GridKeyActionMapping(Keys.Up, UltraGridAction.AboveCell, UltraGridState.IsDroppedDown, UltraGridState.InEdit, 0, 0))
            grdData.KeyActionMappings.Add(New GridKeyActionMapping(Keys.Up, UltraGridAction.ExitEditMode, UltraGridState.IsDroppedDown, UltraGridState.InEdit, 0, 0))
        End If
    End Sub

#Region "paint grid"

    ''' <summary>
    ''' Without a data source nothing is set up. Band 1 receives the negation of BaseBandIsKey, so
    ''' exactly one of the two bands is flagged as the key band. Grouped-row expansion is applied
    ''' after the columns exist.
    ''' </summary>
    Private Sub AddColumns()
        If Not grdData.DataSource Is Nothing Then
            AddColumnsForBand(0, _DataViewInst.Columns, _DataViewInst.BaseBandIsKey)
            If _DataViewInst.HasChildBand Then AddColumnsForBand(1, _DataViewInst.ChildBand.Columns, Not _DataViewInst.BaseBandIsKey)
            SetGroupedRowExpansion()
        End If ' has a valid datasource to work with
    End Sub

#End Region

#End Region '    build/paint grid


End Class
End Namespace
