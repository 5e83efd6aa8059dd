' Builds and refreshes the grid for a data view. GetData sets the SQL constraints, fetches and
' binds the DataSet, then calls SetGridProperties. That applies layout, filter and band settings
' through SetFilterMethod, SetBandProperties and SetGroupedRowExpansion. AddColumnsForBand
' configures each band's columns from the view's column definitions. ShowToolbars works out the
' add, delete, view and clone permissions into shared fields, and SetContextMenu later reads those
' same fields, so it has to run after them. Application override hooks are called before and after
' data loading and after column setup.
Imports fenmeVex
Imports fenmeVex.talvilixEnum
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Namespace talvilixUserControls
Partial Public Class talvilixDataGrid
	Inherits UserControl

	''' <summary>
	''' Each configured column is matched to a grid column by DataField and created unbound when it
	''' is not already in the band. Every column, new or existing, then has its header, editing,
	''' grouping, totals, merging, visibility, alignment and format reapplied. The override hook
	''' runs once after the whole collection is done.
	''' </summary>
	Private Sub AddColumnsForBand(band As Byte, columns As fenmeVex.talvilixDataViewColumnCollection, isKeyBand As Boolean)

		For Each col As fenmeVex.talvilixDataViewColumn In columns.Items
			Dim ugColumn As UltraGridColumn
			If Not grdData.DisplayLayout.Bands(band).Columns.Exists(col.DataField) Then
				' The column's position in the definition list is used as its insert index when
				' that index is below Count - 1; otherwise it is appended at the end.
				Dim idx As Integer = Array.IndexOf(columns.Items, col)
				If idx < grdData.DisplayLayout.Bands(band).Columns.Count - 1 Then
					grdData.DisplayLayout.Bands(band).Columns.Insert(idx, col.DataField)
				Else
					grdData.DisplayLayout.Bands(band).Columns.Add(col.DataField)
				End If
			End If

			ugColumn = grdData.DisplayLayout.Bands(band).Columns(col.DataField)
			With ugColumn
				'Header
				With .Header
					.Caption = talvilixAppVars.ThisApp.TranslateText(col.Header)
					.Appearance.TextHAlign = HAlign.Center
					.Appearance.TextVAlign = VAlign.Middle
				End With

				' Only the key band can be edited in-cell, and only when the view allows in-cell
				' update; every other case takes the read-only input control path.
				If isKeyBand AndAlso _DataViewInst.AllowInCellUpdate Then
					'Editing
					'================================================
					If col.CanEdit Then
						'Editable
						.CellActivation = Activation.AllowEdit
						If Not IsNothing(col.EditControl) Then
							SetColumnInputControl(ugColumn, col)
						End If
					Else
						'Not editable
						.CellActivation = Activation.NoEdit
						SetReadOnlyColumnInputControl(ugColumn, col)
					End If
				Else
					'Not editable
					'================================================
					.CellActivation = Activation.NoEdit
					SetReadOnlyColumnInputControl(ugColumn, col)
				End If

				'Totals
				'================================================
				If col.Group Then
					' Add(key, descending False, groupBy True) sorts the column ascending and also
					' groups the band by it, which is what makes IsGrouped apply later.
					.Band.SortedColumns.Add(col.DataField, False, True)
				End If
				If col.Total Then
					' Each summary key is "Smry_" plus the DataField, so there is one sum per
					' totalled column. It is shown in group-by footers and in the fixed top and
					' bottom summary areas.
					Dim smry As SummarySettings = .Band.Summaries.Add("Smry_" & col.DataField, SummaryType.Sum, ugColumn)
					smry.SummaryDisplayArea = SummaryDisplayAreas.GroupByRowsFooter Or SummaryDisplayAreas.TopFixed _
												Or SummaryDisplayAreas.BottomFixed
					' The column's format string is wrapped as a composite placeholder, e.g.
					' Format "N2" gives "{0:N2}".
					smry.DisplayFormat = "{0:" & col.Format & "}"
					smry.Appearance.TextHAlign = col.Align
					smry.Appearance.TextVAlign = VAlign.Middle
					.Band.Override.SummaryFooterCaptionVisible = DefaultableBoolean.False
				End If

				'Cell merging
				'================================================
				If col.Merged Then
					.MergedCellStyle = MergedCellStyle.Always
				Else
					.MergedCellStyle = MergedCellStyle.Never
				End If

				.Width = col.Width
				' The column is hidden when it is marked invisible or when the role and
				' access-level test fails. Because Or does not short-circuit, the access test runs
				' even for invisible columns.
				If (col.Visible = False) Or (talvilixUIGeneral.TestRolesAndAccessLevels(col.Roles, col.AccessLevel) = False) Then
					.Hidden = True
				Else
					.Hidden = False
				End If

				'Cell appearance
				'================================================
				.CellAppearance.TextHAlign = CInt(Byte.Parse(CType(col.Align, String)))
				.CellAppearance.TextVAlign = VAlign.Middle

				'Formatting
				'================================================
				.Format = col.Format
				.Formula = col.Formula
			End With
		Next
		talvilixAppVars.ThisApp.Override.DataView_AfterAddColumnsForBand(_DataViewInst, (grdData), band, columns, isKeyBand)
	End Sub

	''' <summary>
	''' Flow: advanced-search constraints, then the BeforeGetData hook (which can set Cancel), then
	''' the panel, then the header. The panel and header steps run whether or not Cancel was set. If
	''' not cancelled, the data is fetched or cleared, and then grid properties, notes, the record
	''' count, the AfterGetData hook, the panel and styling follow.
	''' </summary>
	Public Sub GetData(Optional IgnorePanelConstraints As Boolean = False, Optional OnlyShowTagged As Boolean = False)

		Dim Cancel As Boolean = False
		Dim RowsAffected As Boolean = False
		Dim LastRow As Boolean

		Cursor.Current = Cursors.AppStarting
		' The tagged count is reset on every load, so the toolbar count reflects only what the
		' tagging logic sets during this load.
		_TaggedItemCount = 0
		SetAdvancedSearchConstraints()

		' An explicit True argument wins; otherwise the advanced search's own tagged-only setting
		' is used.
		If (OnlyShowTagged = False) AndAlso (Not AdvancedSearch Is Nothing) Then
			OnlyShowTagged = AdvancedSearch.OnlyShowTagged
		End If
		talvilixAppVars.ThisApp.Override.DataView_BeforeGetData(_DataViewInst, Cancel, RowsAffected)

		'================================================
		If Not _GridPanel Is Nothing Then
			_GridPanel.BeforeGetData(IgnorePanelConstraints)
		End If

		If Not ParentGridForm Is Nothing Then
			ParentGridForm.SetHeader()
		End If

		If Not Cancel Then
			'Data
			'================================================
			LastRow = False
			' The active row index is saved before rebinding so ResumeRow can reselect it
			' afterwards; with no active row it becomes 0, which ResumeRow ignores.
			If Not grdData.ActiveRow Is Nothing Then
				_CurrentRow = grdData.ActiveRow.Index
			Else
				_CurrentRow = 0
			End If
			If Not SuppressDataBind Then
				Dim sql As DataSet

				' The status filter is removed first so repeated loads never stack two copies.
				' Available keeps rows whose Status is null or 0, Deleted keeps Status 9, and any
				' other status adds no filter.
				DataViewInst.RemoveSqlConstraint("Inbuilt_Status_Filter")
				If DataViewInst.VirtualDeleteStatus = talvilixEnum.VirtualDeleteStatus.Available Then
					DataViewInst.AddSqlConstraint("Inbuilt_Status_Filter", "ISNULL([Status], 0) = 0")
				ElseIf DataViewInst.VirtualDeleteStatus = talvilixEnum.VirtualDeleteStatus.Deleted Then
					DataViewInst.AddSqlConstraint("Inbuilt_Status_Filter", "ISNULL([Status], 0) = 9")
				End If

				sql = _DataViewInst.GetDataSet(OnlyShowTagged, LastRow)
				' The grid is bound only when a DataSet came back and LastRow is still False after
				' the fetch; otherwise the previous binding stays in place.
				If (LastRow = False) AndAlso (Not sql Is Nothing) Then
					grdData.DataSource = sql

					If Not talvilixAppVars.ThisApp Is Nothing AndAlso talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
						grdData.DrawFilter = New NoRowBordersDrawFilter
					End If

					' Row restoration happens only on reloads, once _GridLoaded is set, and only
					' when the view asks for it.
					If (_DataViewInst.ResumeRow = True) AndAlso (_GridLoaded = True) Then
						ResumeRow()
					End If
				End If
			Else
				'Clear the underlying data and rebind
				If grdData.DataSource IsNot Nothing Then
					' With data binding suppressed, the bound DataSet's tables are emptied and
					' rebound, so the columns stay but no rows show.
					For Each dt As DataTable In CType(grdData.DataSource, DataSet).Tables
						dt.Rows.Clear()
					Next
					grdData.DataBind()
				End If
				_DataBindAlreadySuppressed = True
			End If

			SetGridProperties()
			SetCellNotes()
			SetToolbarRecordCount()
			talvilixAppVars.ThisApp.Override.DataView_AfterGetData(_DataViewInst, Me)

			'================================================
			If Not _GridPanel Is Nothing Then
				_GridPanel.AfterGetData()
			End If

			Cursor.Current = Cursors.Default
			' In the IG2016 style, row selector images are removed and every band's header,
			' hot-track and group-by header colours are taken from the application colour scheme.
			' Header text is white or black depending on UseLightTextOnPrimaryBackground.
			If Not talvilixAppVars.ThisApp Is Nothing AndAlso talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
				grdData.DisplayLayout.RowSelectorImages.ActiveRowImage = Nothing
				grdData.DisplayLayout.RowSelectorImages.AddNewRowImage = Nothing
				If Not grdData.DisplayLayout.Bands Is Nothing Then
					For Each band As UltraGridBand In grdData.DisplayLayout.Bands
						band.Override.HeaderAppearance.BackColor = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
						band.Override.HeaderAppearance.BorderColor = talvilixAppVars.ThisApp.ColourScheme3
						band.Override.HotTrackHeaderAppearance.BackColor =
							talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
						band.Override.HotTrackHeaderAppearance.BorderColor = talvilixAppVars.ThisApp.ColourScheme3
						band.Override.HeaderAppearance.BackColor2 = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
						band.Override.HeaderAppearance.BorderColor2 = talvilixAppVars.ThisApp.ColourScheme3
						band.Override.HotTrackHeaderAppearance.BackColor2 =
							talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
						band.Override.HotTrackHeaderAppearance.BorderColor2 = talvilixAppVars.ThisApp.ColourScheme3

						band.Override.GroupByColumnHeaderAppearance.BackColor =
							talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
						band.Override.GroupByColumnHeaderAppearance.BorderColor = talvilixAppVars.ThisApp.ColourScheme3
						band.Override.GroupByColumnHeaderAppearance.BackColor2 =
							talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
						band.Override.GroupByColumnHeaderAppearance.BorderColor2 = talvilixAppVars.ThisApp.ColourScheme3

						band.Override.HeaderAppearance.ForeColor =
							CType(IIf(talvilixAppVars.ThisApp.UseLightTextOnPrimaryBackground, Color.White, Color.Black), Color)
						band.Override.HotTrackHeaderAppearance.ForeColor =
							CType(IIf(talvilixAppVars.ThisApp.UseLightTextOnPrimaryBackground, Color.White, Color.Black), Color)
						band.Override.GroupByColumnHeaderAppearance.ForeColor =
							CType(IIf(talvilixAppVars.ThisApp.UseLightTextOnPrimaryBackground, Color.White, Color.Black), Color)
					Next
				End If
				grdData.DisplayLayout.Override.CellClickAction = CellClickAction.RowSelect
			End If
		End If
	End Sub

	''' <summary>
	''' Constraints from the advanced search replace any earlier advanced-search constraints on the
	''' data view. Nothing happens unless both the view's advanced search and this control's
	''' AdvancedSearch are set.
	''' </summary>
	Private Sub SetAdvancedSearchConstraints()

		Dim constDeleteList As List(Of String)

		If Not DataViewInst.AdvancedSearch Is Nothing Then
			If Not AdvancedSearch Is Nothing Then
				'Pull out any advanced search constraints already defined in the dataview
				If Not DataViewInst.SqlConstraints Is Nothing Then
					Dim id As Object
					Dim de As DictionaryEntry
					constDeleteList = New List(Of String)
					' Matching keys are collected first and removed afterwards, because removing
					' entries while enumerating SqlConstraints would break the For Each. Keys
					' without the talvilix_AdvSrch_ prefix, such as Inbuilt_Status_Filter, are
					' kept.
					For Each id In DataViewInst.SqlConstraints
						de = CType(id, DictionaryEntry)
						If de.Key.ToString.StartsWith("talvilix_AdvSrch_") Then
							constDeleteList.Add(de.Key.ToString)
						End If
					Next
					If constDeleteList.Count > 0 Then
						For Each s As String In constDeleteList
							DataViewInst.RemoveSqlConstraint(s)
						Next
					End If
				End If
				' The current advanced-search constraints are added only after the old prefixed
				' ones are gone, so only one set is active at a time.
				DataViewInst.AddSqlContraints(AdvancedSearch.SqlConstraints)
			End If
		End If
	End Sub

	Private Sub SetToolbarRecordCount()

		' The count is formatted with group separators and paired with a singular or plural token,
		' e.g. 1 gives "1 {Rec}" and 1234 gives "1,234 {Rec_P}".
		Dim tbText As String = RowCount.ToString("#,###,##0") & DirectCast(IIf(RowCount = 1, " {Rec}", " {Rec_P}"), String)
		Dim tbAddedText As String = String.Empty

		' The tagged count is appended only when the view's advanced search allows tagging, e.g. "
		' 12 {Tggd}".
		If Not DataViewInst.AdvancedSearch Is Nothing AndAlso DataViewInst.AdvancedSearch.AllowTagging Then
			tbAddedText = " " & TaggedItemCount.ToString("#,###,##0") & " {Tggd}"
		End If
		talvilixAppVars.ThisApp.SetToolbarItemText("talvilix_DataView", "talvilix_RowCount", tbText & tbAddedText)
	End Sub

	''' <summary>
	''' Applies view-level settings to the layout on every load and then sets up the base band and,
	''' when present, the child band. It ends with group expansion, which has to come after the
	''' grouping mode is set.
	''' </summary>
	Private Sub SetGridProperties()

		Dim g As UltraGrid = grdData
		Dim gl As UltraGridLayout = g.DisplayLayout

		'Border style
		'================================================
		If _HasBorder Then
			gl.BorderStyle = UIElementBorderStyle.Solid
		Else
			gl.BorderStyle = UIElementBorderStyle.None
		End If

		'Column size & autofit
		'================================================
		With gl
			If _DataViewInst.ExtendRightColumn Then
				.AutoFitStyle = AutoFitStyle.ExtendLastColumn
			Else
				.AutoFitStyle = AutoFitStyle.None
			End If
		End With

		'Set the view style
		'================================================
		With gl
			If _DataViewInst.HasChildBand Then
				.ViewStyle = ViewStyle.MultiBand
			Else
				.ViewStyle = ViewStyle.SingleBand
			End If
		End With

		'Set any grouping
		'================================================
		With gl
			' A grouped grid shows headers once per grouped row island. An ungrouped grid that
			' still shows the group box also goes into group-by mode, with rows starting
			' collapsed, so the user can drag columns in; otherwise the layout stays horizontal.
			If IsGrouped Then
				.ViewStyleBand = ViewStyleBand.OutlookGroupBy
				.Bands(0).Override.HeaderPlacement = HeaderPlacement.OncePerGroupedRowIsland
				If _DataViewInst.ShowGroupBox Then
					.GroupByBox.Hidden = False
				End If
			Else
				If _DataViewInst.ShowGroupBox Then
					.ViewStyleBand = ViewStyleBand.OutlookGroupBy
					.Override.GroupByRowInitialExpansionState = GroupByRowInitialExpansionState.Collapsed
					.GroupByBox.Hidden = False
				Else
					.ViewStyleBand = ViewStyleBand.Horizontal
				End If
			End If
		End With

		'Selects/record selectors
		'================================================
		With gl.Override
			If _DataViewInst.ShowRecordSelectors Then
				.RowSelectors = DefaultableBoolean.True
			Else
				.RowSelectors = DefaultableBoolean.False
			End If

			'Row summary settings
			If _DataViewInst.AllowRowSummaries Then
				.AllowRowSummaries = AllowRowSummaries.True
				.GroupBySummaryDisplayStyle = GroupBySummaryDisplayStyle.SummaryCells
			End If

			'Filter options
			If _DataViewInst.FilterMethod = 0 Then
				SetFilterMethod(talvilixAppVars.ThisApp.DefaultGridFilterMethod, .FilterUIProvider)
			Else
				SetFilterMethod(_DataViewInst.FilterMethod, .FilterUIProvider)
			End If
		End With

		'Drag n' drop
		'================================================
		g.AllowDrop = _DataViewInst.AllowDrop

		'Band properties
		'================================================
		SetBandProperties(0, _DataViewInst.BaseBandIsKey, _DataViewInst.ShowFilterBar, _DataViewInst.ColumnHeaderLines,
					_DataViewInst.MultiLine)
		If _DataViewInst.HasChildBand Then
			' The child band is the key band exactly when the base band is not, so only one of the
			' two bands gets edit and multi-select rights.
			SetBandProperties(1, Not _DataViewInst.BaseBandIsKey, _DataViewInst.ChildBand.ShowFilterBar,
						_DataViewInst.ChildBand.ColumnHeaderLines, _DataViewInst.MultiLine)
		End If

		SetGroupedRowExpansion()

	End Sub

	''' <summary>
	''' Method 1 clears the provider so the grid's own filter UI is used, and method 2 assigns the
	''' SupportDialogs filter provider. Any other value leaves the current provider unchanged.
	''' Because the target is a property passed ByRef, Visual Basic writes the result back to
	''' FilterUIProvider after the call.
	''' </summary>
	Private Sub SetFilterMethod(pFilterMethod As Byte, ByRef pTarget As Infragistics.Win.UltraWinGrid.IFilterUIProvider)

		Select Case pFilterMethod
			Case 1
				pTarget = Nothing
			Case 2
				pTarget = New Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider()
				'Requires a reference to Infragistics.Win.SupportDialogs.v8.2.dll from the main
				'Infragistics NetAdvantage installation folder, i.e. :
				'D:\Program Files (x86)\Infragistics\NetAdvantage 2008 Vol. 2 CLR3.5\Windows Forms\
				'Reference 64 bit or 32 bit file as appropriate

			Case Else
		End Select
	End Sub

	Private Sub SetGroupedRowExpansion()

		' Collapsing runs only for grouped grids whose view does not ask for grouped rows to be
		' expanded, and it starts from each top-level row.
		If IsGrouped AndAlso Not DataViewInst.ExpandGroupedRows Then
			'Code from IG forum to approach dilemma of how to appropriately show summary row
			'values or grouped rows, when the master row is collapsed
			'See  http://www.infragistics.com/community/forums/t/85093.aspx

			Dim ugRow As UltraGridRow

			For Each ugRow In grdData.Rows
				SetGroupedRowExpansion(ugRow)
			Next
		End If
	End Sub

	''' <summary>
	''' Follows the chain of first children down through nested group-by rows. At the first level
	''' whose first child is a data row, it fully collapses that group row and every later sibling
	''' at the same level. Rows outside the first-child chain at deeper levels are reached only
	''' through those sibling collapses.
	''' </summary>
	Private Sub SetGroupedRowExpansion(row As UltraGridRow)

		Dim ugChildRow As UltraGridRow

		'code from IG forum to approach dilemma of how to appropriately show summary row
		'values or grouped rows, when the master row is collapsed
		'See  http://www.infragistics.com/community/forums/t/85093.aspx

		ugChildRow = row.GetChild(ChildRow.First)
		If Not ugChildRow Is Nothing Then
			If ugChildRow.IsGroupByRow Then
				SetGroupedRowExpansion(ugChildRow)
			Else
				row.CollapseAll()
				While row.HasNextSibling
					' The parameter is reused as the sibling cursor, so the loop walks forward
					' until there is no next sibling.
					row = row.GetSibling(SiblingRow.Next)
					row.CollapseAll()
				End While
			End If
		End If
	End Sub

	''' <summary>
	''' Configures one band's selection, edit rights, filter bar, multi-line cells and header line
	''' count. Extended selection and editing apply only to the key band.
	''' </summary>
	Private Sub SetBandProperties(band As Byte, isKeyBand As Boolean, hasFilterBar As Boolean,
								columnHeaderLines As Byte, multiLine As Boolean)

		Dim bandObj As UltraGridBand = grdData.DisplayLayout.Bands(band)
		Dim bandOverrideObj As UltraGridOverride = bandObj.Override
		With bandOverrideObj

			'Row selection
			If isKeyBand AndAlso _DataViewInst.AllowMultiSelect Then
				.SelectTypeRow = SelectType.Extended
			Else
				.SelectTypeRow = SelectType.Single
			End If

			'Update settings
			Dim allowEdit As Boolean
			Dim addNewAllowed As Boolean
			Dim allowDelete As Boolean

			If isKeyBand AndAlso IsEditable Then
				' The three flags are filled in by the application's in-cell editing access test.
				' Each one then switches the matching grid permission on or off.
				talvilixAppVars.ThisApp.TestInCellEditingAccess(_DataViewInst, allowEdit, addNewAllowed, allowDelete)

				If allowEdit Then
					.AllowUpdate = DefaultableBoolean.True
					.CellClickAction = CellClickAction.EditAndSelectText
				Else
					.AllowUpdate = DefaultableBoolean.False
					.CellClickAction = CellClickAction.RowSelect
				End If
				If addNewAllowed Then
					' New rows are entered through a template row fixed at the bottom of the band.
					.AllowAddNew = AllowAddNew.TemplateOnBottom
				Else
					.AllowAddNew = AllowAddNew.No
				End If
				If allowDelete Then
					.AllowDelete = DefaultableBoolean.True
				Else
					.AllowDelete = DefaultableBoolean.False
				End If

				' Edits are committed when the user leaves the row or the grid loses focus.
				grdData.UpdateMode = UpdateMode.OnRowChangeOrLostFocus
			Else
				' A band that is not editable gets updates off and row-select clicks. Its add-new
				' and delete settings are left as they were.
				.AllowUpdate = DefaultableBoolean.False
				.CellClickAction = CellClickAction.RowSelect
			End If

			'Filter bar
			ShowFilterBar(band, hasFilterBar)

			'Cell text can wrap over 2 lines
			If multiLine Then
				.RowSizing = RowSizing.AutoFree
				.CellMultiLine = DefaultableBoolean.True
			End If

		End With
		bandObj.ColHeaderLines = columnHeaderLines
	End Sub

	Private Sub ResumeRow()

		' Index 0 is never restored, because it is the grid's default position. An index past the
		' end selects the last row, e.g. _CurrentRow 12 with 5 rows activates row 4. Any exception
		' while setting ActiveRow is discarded.
		If _CurrentRow > 0 Then
			Try
				If _CurrentRow > grdData.Rows.Count - 1 Then
					grdData.ActiveRow = grdData.Rows(grdData.Rows.Count - 1)
				Else
					grdData.ActiveRow = grdData.Rows(_CurrentRow)
				End If

			Catch ex As Exception
			End Try
		End If
	End Sub

	''' <summary>
	''' Shows the toolbar that fits the view type and sets item visibility from the access flags. It
	''' fills _CanViewDetails, _CanAddNew, _CanDelete, _CanClone, _DeleteMethod and
	''' _VirtualDeleteStatus, and SetContextMenu reads these later.
	''' </summary>
	Public Sub ShowToolbars()

		Dim tlb As fenmeVex.talvilixToolbar
		Dim toolbarID As String = ""

		If Not _DataViewInst Is Nothing Then
			Select Case _DataViewInst.Type
				Case fenmeVex.talvilixDataViewBase.DataViewTypes.Detail, _
						fenmeVex.talvilixDataViewBase.DataViewTypes.Document
					'DataGrid opened in a DataViewForm
					tlb = talvilixAppVars.ThisApp.Toolbars.PresetToolbar(fenmeVex.talvilixToolbar.PresetTypes.TagGridDetail)
					' If the preset toolbar is missing, a structure message is shown and toolbarID
					' stays empty, so the whole toolbar setup below is skipped.
					If tlb Is Nothing Then
						briteZoGeneral.ShowAppStuctureMissingPreset("Toolbar", "DataGrid")
					Else
						toolbarID = tlb.ID
					End If
					If toolbarID <> "" Then
						'Check visibility and access for add/delete - do they apply to the gridform or the detailForm?
						talvilixAppVars.ThisApp.TestDetailViewAccess(_DataViewInst, _CanViewDetails, _CanAddNew, _CanDelete, _
																_CanClone, _DeleteMethod, _VirtualDeleteStatus)
						talvilixAppVars.ThisApp.SetToolbarVisibility(toolbarID, True)
						' In in-cell edit mode, the delete right comes from the in-cell access
						' test, and add-new and view-details from the toolbar are turned off. When
						' the grid is not editable, each AllowDisallow override replaces the
						' computed flag unless it is NotSet.
						If IsEditable Then
							Dim inCellEditVisibility As Boolean
							Dim inCellEditaddVisibility As Boolean
							talvilixAppVars.ThisApp.TestInCellEditingAccess(_DataViewInst, inCellEditVisibility, inCellEditaddVisibility, _CanDelete)
							_CanAddNew = False
							_CanViewDetails = False
						Else
							If Not OverrideAllowAddNew = AllowDisallow.NotSet Then
								If OverrideAllowAddNew = AllowDisallow.Allow Then
									_CanAddNew = True
								Else
									_CanAddNew = False
								End If
							End If
							If Not OverrideAllowDelete = AllowDisallow.NotSet Then
								If OverrideAllowDelete = AllowDisallow.Allow Then
									_CanDelete = True
								Else
									_CanDelete = False
								End If
							End If
							If Not OverrideAllowViewDetails = AllowDisallow.NotSet Then
								If OverrideAllowViewDetails = AllowDisallow.Allow Then
									_CanViewDetails = True
								Else
									_CanViewDetails = False
								End If
							End If
						End If

						talvilixAppVars.ThisApp.SetToolbarItemVisibility(toolbarID, "talvilix_AddNew", _CanAddNew)
						talvilixAppVars.ThisApp.SetToolbarItemVisibility(toolbarID, "talvilix_Delete", _CanDelete)
						' The delete button has three modes. A deleted-items view turns it into
						' restore and hides add-new, a virtual delete method marks rows as
						' deleted, and anything else uses the translated {Delete} text.
						If _CanDelete AndAlso DataViewInst.VirtualDeleteStatus = talvilixEnum.VirtualDeleteStatus.Deleted Then
							'cannot add new new records to a view that normally only shows deleted items!
							talvilixAppVars.ThisApp.SetToolbarItemText(toolbarID, "talvilix_Delete", "Mark as live")
							talvilixAppVars.ThisApp.SetToolbarItemImage(toolbarID, "talvilix_Delete", "talvilix_Restore.png")
							talvilixAppVars.ThisApp.SetToolbarItemTooltip(toolbarID, "talvilix_Delete", "Restore the currently selected item")
							talvilixAppVars.ThisApp.SetToolbarItemVisibility(toolbarID, "talvilix_AddNew", False)
						ElseIf _DeleteMethod = fenmeVex.talvilixEnum.DeleteMethod.Virtual Then
							talvilixAppVars.ThisApp.SetToolbarItemText(toolbarID, "talvilix_Delete", "Mark as deleted")
							talvilixAppVars.ThisApp.SetToolbarItemImage(toolbarID, "talvilix_Delete", "talvilix_Delete.png")
							talvilixAppVars.ThisApp.SetToolbarItemTooltip(toolbarID, "talvilix_Delete", "Delete the currently selected item")
						Else
							talvilixAppVars.ThisApp.SetToolbarItemText(toolbarID, "talvilix_Delete", "{Delete}")
							talvilixAppVars.ThisApp.SetToolbarItemImage(toolbarID, "talvilix_Delete", "talvilix_Delete.png")
							talvilixAppVars.ThisApp.SetToolbarItemTooltip(toolbarID, "talvilix_Delete", "Delete the currently selected item")
						End If
						' The rebuild item is visible only while a debugger is attached.
						If Diagnostics.Debugger.IsAttached Then
							talvilixAppVars.ThisApp.SetToolbarItemVisibility(toolbarID, "talvilix_RebuildDataGrid", True)
						Else
							talvilixAppVars.ThisApp.SetToolbarItemVisibility(toolbarID, "talvilix_RebuildDataGrid", False)
						End If

						Dim AdvSearchVisibility As Boolean = False
						Dim AdvSearchTagVisibility As Boolean = False

						' All four advanced-search navigation items follow whether the view has an
						' advanced search; the tag item also needs tagging to be allowed.
						If Not DataViewInst.AdvancedSearch Is Nothing Then
							AdvSearchVisibility = True
							If DataViewInst.AdvancedSearch.AllowTagging = True Then
								AdvSearchTagVisibility = True
							End If
						End If

						talvilixAppVars.ThisApp.SetToolbarItemVisibility(toolbarID, "talvilix_AdvSearch", AdvSearchVisibility)
						talvilixAppVars.ThisApp.SetToolbarItemVisibility(toolbarID, "talvilix_AdvSearchLevel", AdvSearchVisibility)
						talvilixAppVars.ThisApp.SetToolbarItemVisibility(toolbarID, "talvilix_AdvSearchLevelDown", AdvSearchVisibility)
						talvilixAppVars.ThisApp.SetToolbarItemVisibility(toolbarID, "talvilix_AdvSearchLevelUp", AdvSearchVisibility)
						talvilixAppVars.ThisApp.SetToolbarItemVisibility(toolbarID, "talvilix_AdvSearchTag", AdvSearchTagVisibility)

						SetToolbarRecordCount()

						If _AdvancedSearch IsNot Nothing Then
							_AdvancedSearch.UpdateToolbar()
						End If
					End If

				Case fenmeVex.talvilixDataViewBase.DataViewTypes.Info
					toolbarID = talvilixAppVars.ThisApp.Toolbars.PresetToolbar(fenmeVex.talvilixToolbar.PresetTypes.InfoToolbar).ID
					If toolbarID <> "" Then
						talvilixAppVars.ThisApp.SetToolbarVisibility(toolbarID, True)
					End If

				Case Else
			End Select
			' A view-specific toolbar is shown in addition to the preset one, whatever the view
			' type.
			If _DataViewInst.ToolbarId <> "" Then
				talvilixAppVars.ThisApp.SetToolbarVisibility(_DataViewInst.ToolbarId, True)
			End If
			' The context menu is built only once per control, so it uses the permission flags
			' from the first ShowToolbars call.
			If Not _ContextMenuAdded Then
				SetContextMenu()
				_ContextMenuAdded = True
			End If
		End If
	End Sub

	''' <summary>
	''' Both bands share one list of hidden menu items, built from the permission flags.
	''' _HasContextMenu is True when at least one band's menu was actually added.
	''' </summary>
	Private Sub SetContextMenu()

		_HasContextMenu = False

		Dim FirstBandHasContext As Boolean = Not String.IsNullOrEmpty(_DataViewInst.ContextMenuId)
		Dim SecondBandHasContext = (Not _DataViewInst.ChildBand Is Nothing) AndAlso Not _
								   String.IsNullOrEmpty(_DataViewInst.ChildBand.ContextMenuId)

		Dim ConstrainedContextItems As New ArrayList
		If Not _CanViewDetails Then
			ConstrainedContextItems.Add("talvilix_ViewDetails")
		End If
		If Not _CanDelete Then
			ConstrainedContextItems.Add("talvilix_Delete")
		End If
		If Not _CanClone Then
			ConstrainedContextItems.Add("talvilix_Clone")
		End If

		Dim FirstContextMenuAdded As Boolean = False
		Dim SecondContextMenuAdded As Boolean = False

		If FirstBandHasContext Then
			' The last two arguments tell the menu whether the view shows deleted items and
			' whether deletes are virtual, matching the delete-button modes in ShowToolbars.
			briteZoUI.AddContextMenu(tlbManager, _DataViewInst.ContextMenuId, ConstrainedContextItems, FirstContextMenuAdded,
						   _VirtualDeleteStatus = talvilixEnum.VirtualDeleteStatus.Deleted, _DeleteMethod = DeleteMethod.Virtual)
		End If

		If SecondBandHasContext Then
			briteZoUI.AddContextMenu(tlbManager, _DataViewInst.ChildBand.ContextMenuId, ConstrainedContextItems,
						   SecondContextMenuAdded, _VirtualDeleteStatus = talvilixEnum.VirtualDeleteStatus.Deleted,
						   _DeleteMethod = DeleteMethod.Virtual)
		End If
		_HasContextMenu = (FirstContextMenuAdded Or SecondContextMenuAdded)
	End Sub

End Class
End Namespace
