' A lookup drop-down built on the Infragistics UltraCombo grid, filled from a named application
' data view. GetData is the entry point: on first use it fetches the view from ThisApp.DataViews
' and applies LookupFilter, builds grid columns from the view's column definitions once, and lets
' the application override cancel the load. It then binds the returned DataSet and maps the value
' and display members to the view's key and display fields. GetValue, SetValue and GetDisplayText
' read and write the selection through those same fields, relying on the data view instance that
' only GetData assigns.
Namespace talvilixUserControls
Public Class talvilixComboBox
    Inherits Infragistics.Win.UltraWinGrid.UltraCombo

#Region " Private variables "

    Private _LookupId As String
    Private _LookupFilter As String
    ''' <summary>
    ''' Assigned once, by the first GetData call with a LookupId that resolves; it is never replaced
    ''' afterwards, so later changes to LookupId or LookupFilter do not change which view this
    ''' control loads.
    ''' </summary>
    Private _DataViewInst As fenmeVex.talvilixDataView
    ''' <summary>
    ''' Cleared by every successful GetData so the next BeforeDropDown auto-sizes columns against
    ''' the freshly bound rows.
    ''' </summary>
    Private _ColumnsAutoSized As Boolean
    ''' <summary>
    ''' Guards AddColumns so repeated GetData calls do not add the data view's columns to band 0 a
    ''' second time.
    ''' </summary>
    Private _ColumnsAdded As Boolean
    ''' <summary>
    ''' When set, GetData puts an empty row at the top of the list, and GetValue reports a key of
    ''' "-1" as no selection.
    ''' </summary>
    Private _IncludeBlankRow As Boolean

#End Region

#Region " Properties "

    <System.ComponentModel.Category("TALVILIX")> _
    Public Property LookupId() As String
        Get
            Return _LookupId
        End Get
        Set(ByVal value As String)
            _LookupId = value
        End Set
    End Property

    <System.ComponentModel.Category("TALVILIX")> _
    Public Property LookupFilter() As String
        Get
            Return _LookupFilter
        End Get
        Set(ByVal value As String)
            ' Read only when GetData first obtains the data view, so setting it after the first
            ' successful load has no effect.
            _LookupFilter = value
        End Set
    End Property

    <System.ComponentModel.Category("TALVILIX")> _
    Public Property IncludeBlankRow() As Boolean
        Get
            Return _IncludeBlankRow
        End Get
        Set(ByVal value As Boolean)
            _IncludeBlankRow = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until GetData has resolved LookupId.
    ''' </summary>
    Public ReadOnly Property DataViewInst() As fenmeVex.talvilixDataView
        Get
            Return _DataViewInst
        End Get
    End Property

#End Region

#Region " Constructor and Overrides "

    Public Sub New()
        ' Noop
    End Sub

    ''' <summary>
    ''' The preset template is applied first and SetStaticProperties runs after it, so the static
    ''' settings win for any property both touch.
    ''' </summary>
    Protected Overrides Sub InitLayout()

        MyBase.InitLayout()

        If Not Me.DesignMode Then
            ' Any failure loading the template is ignored, so the control falls back to the
            ' settings from SetStaticProperties alone.
            Try
                ' The template file name is appended directly to ResourceFolder with no separator
                ' added here.
                Me.ApplyPresetFromXml(talvilixAppVars.ThisApp.ResourceFolder & "CtlTemplates\talvilix_ComboBox.xml")
            Catch ex As Exception
                ' Noop
            End Try
        End If

        SetStaticProperties()
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Fixed behaviour (drop-down-list style, 15 visible items, row filtering, last column
    ''' stretched) is set for every instance; the colour block only applies in the IG2016 UI style.
    ''' </summary>
    Private Sub SetStaticProperties()

        Me.AutoEdit = True
        Me.AutoSize = True
        Me.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.MaxDropDownItems = 15
        Me.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True

        ' ThisApp is checked for Nothing here, so the styling step is skipped when no application
        ' object exists.
        If talvilixAppVars.ThisApp IsNot Nothing AndAlso talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
            Me.DisplayLayout.Override.RowAppearance.BorderColor = talvilixAppVars.ThisApp.ColourScheme3
            Me.DisplayLayout.Override.CellAppearance.BorderColor = talvilixAppVars.ThisApp.ColourScheme3
            If Me.DisplayLayout.Bands IsNot Nothing Then
                ' Header colours are applied to every band present at this point, not just band 0.
                Dim bd As Infragistics.Win.UltraWinGrid.BandEnumerator = Me.DisplayLayout.Bands.GetEnumerator
                Do While bd.MoveNext
                    With bd.Current.Override
                        .HeaderAppearance.BackColor = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
                        .HeaderAppearance.BorderColor = talvilixAppVars.ThisApp.ColourScheme3
                        .HotTrackHeaderAppearance.BackColor = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
                        .HotTrackHeaderAppearance.BorderColor = talvilixAppVars.ThisApp.ColourScheme3
                        .HeaderAppearance.BackColor2 = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
                        .HeaderAppearance.BorderColor2 = talvilixAppVars.ThisApp.ColourScheme3
                        .HotTrackHeaderAppearance.BackColor2 = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
                        .HotTrackHeaderAppearance.BorderColor2 = talvilixAppVars.ThisApp.ColourScheme3
                        .GroupByColumnHeaderAppearance.BackColor = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
                        .GroupByColumnHeaderAppearance.BorderColor = talvilixAppVars.ThisApp.ColourScheme3
                        .GroupByColumnHeaderAppearance.BackColor2 = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
                        .GroupByColumnHeaderAppearance.BorderColor2 = talvilixAppVars.ThisApp.ColourScheme3
                        ' IIf evaluates both colours and returns Object, hence the CType back to
                        ' Color.
                        .HeaderAppearance.ForeColor = CType(IIf(talvilixAppVars.ThisApp.UseLightTextOnPrimaryBackground, Color.White, Color.Black), Color)
                        .HotTrackHeaderAppearance.ForeColor = CType(IIf(talvilixAppVars.ThisApp.UseLightTextOnPrimaryBackground, Color.White, Color.Black), Color)
                        .GroupByColumnHeaderAppearance.ForeColor = CType(IIf(talvilixAppVars.ThisApp.UseLightTextOnPrimaryBackground, Color.White, Color.Black), Color)
                    End With
                Loop
            End If
            Me.DisplayLayout.Override.CellPadding = 4
            Me.DisplayLayout.Bands(0).ColHeaderLines = 1
            Me.AutoSize = False
            Me.Height = Me.Height + 5
            Me.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.XPThemed
            Me.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        End If

    End Sub

    ''' <summary>
    ''' Adds one column to band 0 per data view column, keyed by DataField, in the view's column
    ''' order; _DataViewInst must already be set.
    ''' </summary>
    Private Sub AddColumns()

        For Each cmc As fenmeVex.talvilixDataViewColumn In _DataViewInst.Columns.Items
            Dim col As Infragistics.Win.UltraWinGrid.UltraGridColumn = Me.DisplayLayout.Bands(0).Columns.Add(cmc.DataField)
            With col.Header
                .Caption = cmc.Header
                ' Align is converted to a Byte and then cast to the HAlign enumeration, so its
                ' numeric value must match an HAlign member.
                .Appearance.TextHAlign = CType(Byte.Parse(CByte(cmc.Align)), Infragistics.Win.HAlign)
            End With
            col.Width = CType(cmc.Width, Integer)
            col.Hidden = Not cmc.Visible
            col.CellAppearance.TextHAlign = CType(Byte.Parse(CByte(cmc.Align)), Infragistics.Win.HAlign)
            col.Format = cmc.Format
        Next
        _ColumnsAdded = True

    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Returns False only when the data view fails to execute or yields no DataSet; a missing
    ''' LookupId, a missing data view and a cancelled load all return True.
    ''' </summary>
    Public Function GetData(Optional ByVal FormParentInfo As String = "") As Boolean

        ' Don't do anything if there is no _LookupId
        If _LookupId = "" Then Return True

        If _DataViewInst Is Nothing Then
            _DataViewInst = talvilixAppVars.ThisApp.DataViews.ItemCopy(_LookupId)
            If _DataViewInst IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_LookupFilter) Then
                _DataViewInst.AddSqlConstraint(_LookupFilter)
            End If

            If _DataViewInst Is Nothing Then
                ' Dataview missing from AppStructure.xml
                briteZoGeneral.ShowAppStructureMissingObjectError("DataView", _LookupId)
            End If

            ' Because the field stays Nothing, the next GetData call looks the view up again and
            ' shows the error again.
            If _DataViewInst Is Nothing Then Return True
        End If

        If FormParentInfo <> "" Then
            ' The parent form id is passed on every call that supplies one, so it is not cached
            ' like the data view itself.
            _DataViewInst.SetParentDataFormIdForComboBoxOnly(FormParentInfo)
        End If

        If Not _ColumnsAdded Then
            AddColumns()
        End If

        Dim Cancel As Boolean = False
        ' The application override may set Cancel to stop the load, leaving any previously bound
        ' data in place.
        talvilixAppVars.ThisApp.Override.DataView_BeforeGetData(_DataViewInst, Cancel, False)
        If Cancel Then Return True

        ' Get data
        Dim ExecOk As Boolean = False
        Dim ds As DataSet = _DataViewInst.GetDataSet(False, True, ExecOk)

        ' Add a blank row ?
        If _IncludeBlankRow AndAlso ds IsNot Nothing AndAlso ds.Tables(0) IsNot Nothing Then
            ' New rows get DBNull in each column without a default value, so every column must
            ' accept nulls before the empty row can be inserted.
            For Each dc As DataColumn In ds.Tables(0).Columns
                dc.AllowDBNull = True
            Next
            Dim tblId As DataTable = ds.Tables(0)
            Dim rw As DataRow = tblId.NewRow
            ' Inserting at index 0 makes the empty row the first item in the list.
            tblId.Rows.InsertAt(rw, 0)
        End If

        If ExecOk OrElse ds Is Nothing Then ' GetDataSet's last argument is set on an error
            Return False ' Problem executing dataview
        End If
        ' Binding uses the first table's name as the data member, so only ds.Tables(0) is shown.
        Me.SetDataBinding(ds, ds.Tables(0).TableName, False)

        ' Set more standard properties
        If Me.DisplayLayout.Bands(0).Columns.IndexOf(_DataViewInst.KeyField) > -1 Then
            Me.ValueMember = _DataViewInst.KeyField
        End If
        If Me.DisplayLayout.Bands(0).Columns.IndexOf(_DataViewInst.DisplayField) > -1 Then
            Me.DisplayMember = _DataViewInst.DisplayField
        End If

        _ColumnsAutoSized = False
        Return True

    End Function

    ''' <summary>
    ''' Reads the key field unless another column is named. The blank row's key is DBNull, whose
    ''' ToString is "", so selecting it also returns "".
    ''' </summary>
    Public Function GetValue(Optional ByVal DataField As String = "") As String
        If Me.SelectedRow Is Nothing Then Return ""
        If DataField = "" Then DataField = _DataViewInst.KeyField
        Try
            ' A key of "-1" counts as the blank entry only when IncludeBlankRow is set; without it
            ' "-1" is returned as a normal value.
            If _IncludeBlankRow AndAlso Me.SelectedRow.Cells.Item(DataField).Value.ToString = "-1" Then
                Return ""
            End If
            Return Me.SelectedRow.Cells.Item(DataField).Value.ToString

        Catch ex As Exception
            ' Check for missing DataField
            If ex.Message.ToLowerInvariant.Contains("key not found") Then
                ' When the named column is missing from the row, the application-structure error
                ' is shown before the exception is rethrown to the caller.
                briteZoGeneral.ShowAppStructureMissingColumnError(_DataViewInst.ID, DataField, briteZoGeneral.AppStructureDataViewColumnRequiredReason.KeyFieldOrDisplayField)
            End If
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Selects the first row whose key cell text equals Value exactly; with duplicate keys the
    ''' earliest row wins. For example, with keys 3, 7, 7 and Value "7", the second row is selected.
    ''' </summary>
    Public Sub SetValue(ByVal Value As String)

        Me.Value = Value
        For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In Me.Rows
            Try
                ' The comparison is on the key's string form, so "07" does not match a key of 7.
                If row.Cells.Item(_DataViewInst.KeyField).Value.ToString = Value Then
                    Me.SelectedRow = row
                    Return
                End If
            Catch aex As ArgumentException
                If aex.Message.ToLowerInvariant.Contains("key not found") Then
                    briteZoGeneral.ShowAppStructureMissingColumnError(_DataViewInst.ID, _DataViewInst.KeyField, briteZoGeneral.AppStructureDataViewColumnRequiredReason.KeyFieldOrDisplayField)
                End If
                ' The exception is always rethrown after the error message, so a missing key
                ' column aborts the whole search.
                Throw
            End Try
        Next
        ' Value was not found - de-select any selected value
        Me.SelectedRow = Nothing
        ' An unmatched value leaves nothing selected, so GetValue and GetDisplayText then return
        ' "".
        Me.Value = Nothing
    End Sub

    ''' <summary>
    ''' Uses the cell's Text rather than its Value, so the column's Format applies to the returned
    ''' string.
    ''' </summary>
    Public Function GetDisplayText(Optional ByVal DataField As String = "") As String
        If Me.SelectedRow Is Nothing Then Return ""
        If DataField = "" Then DataField = _DataViewInst.DisplayField
        Return Me.SelectedRow.Cells.Item(DataField).Text
    End Function

#End Region

#Region " Events "

    Private Sub talvilixComboBox_BeforeDropDown(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.BeforeDropDown

        ' if .AutoSize property is true, columns widths will be auto adjusted every time the dropdown list is opening
        '   (clomun widths are recalcuted depending on the cell content size)
        ' It is not possible to recalculate column width once the dropdown is open

        ' Auto size columns only if not previously done 
        If Not _ColumnsAutoSized Then
            Dim col As Infragistics.Win.UltraWinGrid.UltraGridColumn
            Dim enumCols As Infragistics.Win.UltraWinGrid.ColumnEnumerator = Me.DisplayLayout.Bands(0).Columns.GetEnumerator
            Do While enumCols.MoveNext
                col = enumCols.Current
                col.PerformAutoResize(Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)
            Loop
            _ColumnsAutoSized = True
        End If

        ' The drop-down is made as wide as all band 0 columns together plus 20 pixels, but never
        ' narrower than the control. For example, columns of 100 and 150 give 270; on a
        ' 300-pixel-wide control the drop-down stays 300 wide.
        Dim maxWidth As Int16
        Dim enumColsused As Infragistics.Win.UltraWinGrid.ColumnEnumerator = Me.DisplayLayout.Bands(0).Columns.GetEnumerator
        Do While enumColsused.MoveNext
            Dim col As Infragistics.Win.UltraWinGrid.UltraGridColumn = enumColsused.Current
            maxWidth += CType(col.Width, Int16)
        Loop

        maxWidth += 20 '(the vertical scrollbar width +  5 pixels as right margin)
        If maxWidth < Me.Width Then
            Me.DropDownWidth = Me.Width
        Else
            Me.DropDownWidth = maxWidth
        End If

    End Sub

    Private Sub talvilixComboBox_ItemNotInList(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.ValidationErrorEventArgs) Handles Me.ItemNotInList
        ' This event is fired by the UltraCombo control whenever an invalid entry is pressed by the user while in EDIT MODE (AutoEdit = True - Default)
        ' The UltraCombo control will automatically RESTORE to its previous state - ie: the currently selected value
        ' To prevent the above default from happening - we, in this method, set e.RetainFocus = false so that the control processes keyboard input 
        '   and does not try to restore back to the previous value. When this happens - SelectedRow returns nothing.
        Me.Text = ""
        e.RetainFocus = False
    End Sub

#End Region

    ''' <summary>
    ''' Pressing Delete clears both the value and the selected row, so GetValue then returns "".
    ''' </summary>
    Private Sub talvilixComboBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Delete Then
            ' De-select any currently selected value
            Me.Value = Nothing
            Me.SelectedRow = Nothing
        End If
    End Sub
End Class
End Namespace
