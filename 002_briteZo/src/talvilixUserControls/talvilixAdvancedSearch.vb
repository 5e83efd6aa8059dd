Imports briteZo.talvilixUserControls.talvilixDefaultButtonManager
Imports briteZo.talvilixUserControls.talvilixFormManager
Imports Infragistics.Win
Imports fenmeVex
Imports C1.Win.C1FlexGrid

Namespace talvilixUserControls
Public Class talvilixAdvancedSearch

    Inherits talvilixFormAssistant

#Region "Enums (2)"

    Private Enum SearchTypes
        KeyWords = 1
        Document = 2
    End Enum

#End Region ' Enums (2)

#Region "Constants (1)"

    Public Const CONSTRAINTIDPREFIX As String = "talvilix_AdvSrch_"

#End Region ' Constants (1)

#Region "Constructor (0)"

    Public Sub New()

        InitializeComponent()

    End Sub

#End Region ' Constructor (0)

#Region "Properties (4)"

    Public Property GridControl() As talvilixDataGrid

        Get
            Return _gridControl
        End Get
        Set(ByVal value As talvilixDataGrid)
            _gridControl = value
        End Set
    End Property

    Public ReadOnly Property AdvancedSearch() As talvilixDataViewAdvancedSearch

        Get

            ' GridControl must be set before this or Build is used.
            Return GridControl.DataViewInst.AdvancedSearch

        End Get
    End Property

    Public ReadOnly Property SqlConstraints() As Hashtable

        Get

            Return GetConstraints()

        End Get
    End Property

    Public ReadOnly Property OnlyShowTagged() As Boolean

        Get

            ' Value "1" is the tagged item added in Build_KeyWords; a disabled list never filters.
            If ddlTagged.Enabled AndAlso ddlTagged.GetValue = "1" Then

                Return True
            End If

            Return False
        End Get
    End Property

    Private ReadOnly Property SearchType() As SearchTypes

        Get

            ' Tab keys "1" and "2" convert to KeyWords and Document; each tab key must stay a
            ' number in the enum.
            Return CType(tabMain.SelectedTab.Key, SearchTypes)

        End Get
    End Property 'Private ReadOnly Property SearchType() As SearchTypes

#End Region ' Properties (4)

#Region "Methods (27)"

    Public Sub Build_KeyWords()

        With AdvancedSearch

            If Not ((.ViewMode = talvilixDataViewAdvancedSearch.ViewModes.KeyWordSearch) _
             Or (.ViewMode = talvilixDataViewAdvancedSearch.ViewModes.Both)) Then

                ' Tab 0 is Key Words. When it is hidden, the user and tagged lists below are not
                ' filled.
                tabMain.Tabs(0).Visible = False

                Exit Sub

            End If 'If Not ((.ViewMode = talvilixDataViewAdvancedSearch.ViewModes.KeyWordSearch) _

            grdCriteria_KeyWords.Cols(0).Caption = talvilixAppVars.ThisApp.TranslateText("{Field}")
            grdCriteria_KeyWords.Cols(2).Caption = talvilixAppVars.ThisApp.TranslateText("{Criteria}")

            Dim col As Column = grdCriteria_KeyWords.Cols(0)

            'Fieldnames.
            For Each c As talvilixDataViewAdvancedSearchColumn In .Columns.Items

                ' ComboList is pipe-separated. Each name is appended with a trailing pipe, which
                ' is trimmed after the loop, e.g. "Name|City|" becomes "Name|City".
                col.ComboList = String.Format("{0}{1}{2}", col.ComboList, c.DisplayName, "|")

            Next 'For Each c As talvilixDataViewAdvancedSearchColumn In .Columns.Items

            col.ComboList = col.ComboList.TrimEnd("|"c)

            Dim MatchTypes As Dictionary(Of talvilixDataViewAdvancedSearch.MatchTypes,
                                            String) = talvilixDataViewAdvancedSearch.GetMatchTypes

            col = grdCriteria_KeyWords.Cols(1)

            'Match types.
            For Each k As KeyValuePair(Of talvilixDataViewAdvancedSearch.MatchTypes,
                                            String) In Matchtypes

                If k.Key = talvilixDataViewAdvancedSearch.MatchTypes.Exact Then

                    ' Display text of Exact; new rows get it in column 1.
                    _defaultMatchType = k.Value

                End If 'If k.Key = talvilixDataViewAdvancedSearch.MatchTypes.Exact Then

                col.ComboList = String.Format("{0}{1}{2}", col.ComboList, k.Value, "|")

            Next 'For Each k As KeyValuePair(Of talvilixDataViewAdvancedSearch.MatchTypes, String)...

            col.ComboList = col.ComboList.TrimEnd("|"c)
            col.Width = 23

            AdvancedSearch.SetFieldDataTypes()

            LoadUserAdvancedSearchDefinition()

            If AdvancedSearch.CanFilterByUser Then

                ddlUser.SetList(AdvancedSearch.UserFilter.GetUserList())
                ddlUser.SelectedIndex = 0
            Else

                ddlUser.Enabled = False
            End If 'If AdvancedSearch.CanFilterByUser Then

            If AdvancedSearch.AllowTagging Then

                ddlTagged.Items.Add(0, talvilixAppVars.ThisApp.TranslateText("{ShowAll}"))
                ddlTagged.Items.Add(1, talvilixAppVars.ThisApp.TranslateText("{Tggd}"))
                ddlTagged.SelectedIndex = 0
            Else

                ddlTagged.Enabled = False
            End If 'If AdvancedSearch.AllowTagging Then

            ' Runs after the saved layout is loaded, so the default match type lands on the
            ' trailing blank row, not on a restored row.
            grdCriteria_KeyWords.Rows(grdCriteria_KeyWords.Rows.Count - 1).Item(1) = _defaultMatchType

        End With 'With AdvancedSearch

    End Sub

    Private Sub grdCriteria_KeyWords_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) _
     Handles grdCriteria_KeyWords.StartEdit

        ' Entering column 0 of the last row appends a blank row, so the grid always ends with an
        ' empty row for the next criterion.
        If (e.Col = 0) And (e.Row = grdCriteria_KeyWords.Rows.Count - 1) Then

            'New row.
            grdCriteria_KeyWords.Rows.Add.Item(1) = _defaultMatchType

        End If 'If (e.Col = 0) And (e.Row = grdCriteria_KeyWords.Rows.Count - 1) Then

        ' Any edit of fields or match types makes PerformSearch offer to save the layout.
        If (e.Col = 0) Or (e.Col = 1) Then

            'The user is editing field names or  match types. 
            _gridFieldsUpdated = True

        End If 'If (e.Col = 0) Or (e.Col = 1) Then

    End Sub

    Private Sub btnSearch_KeyWords_Click(ByVal sender As Object, ByVal e As EventArgs) _
     Handles btnSearch_KeyWords.Click

        PerformSearch()

    End Sub

    Private Function ValidateInput_KeyWords(ByVal AllowEmptyGrid As Boolean) As Boolean

        Dim isValid As Boolean = True
        Dim NumCriteria As Int16 = 0

        For Each r As Row In grdCriteria_KeyWords.Rows

            ' Row 0 is the caption row.
            If r.Index <> 0 Then

                ' A row counts only when its criteria cell is filled; its field name must then
                ' match an advanced search column.
                If r.Item(2) <> String.Empty Then

                    If r.Item(0) = String.Empty Then

                        'No field name entered.
                        isValid = False

                        Exit For
                    End If 'If r.Item(0) = String.Empty Then

                    If GridControl.DataViewInst.AdvancedSearch.Columns.Item(r.Item(0)) Is Nothing Then

                        isValid = False

                        Exit For

                    Else

                        NumCriteria += 1

                    End If 'If GridControl.DataViewInst.AdvancedSearch.Columns.Item(r.Item(0)) Is Nothing Then
                End If 'If r.Item(2) <> String.Empty Then
            End If 'If r.Index <> 0 Then
        Next 'For Each r As Row In grdCriteria_KeyWords.Rows

        ' AllowEmptyGrid is True when saving a layout, so a layout without criteria can be saved
        ' but not searched.
        If isValid AndAlso (NumCriteria = 0) AndAlso (Not AllowEmptyGrid) Then

            isValid = False
        End If 'If isValid AndAlso (NumCriteria = 0) AndAlso (Not AllowEmptyGrid) Then

        If Not isValid Then

            briteZoGeneral.ShowError("{Err_AdvSrchInv}")

            Return False

        Else

            Return True
        End If 'If Not isValid Then

    End Function 'Private Function ValidateInput_KeyWords(ByVal AllowEmptyGrid As Boolean) As Boolean

    Private Function GetSqlConstraints_KeyWords() As List(Of String)

        Dim Constraints As New List(Of String)()
        Dim Field As talvilixDataViewAdvancedSearchColumn = Nothing
        Dim MatchType As talvilixDataViewAdvancedSearch.MatchTypes
        Dim Criteria As String = String.Empty

        For Each r As Row In grdCriteria_KeyWords.Rows

            If r.Index <> 0 Then

                If Not r.Item(2) = String.Empty Then

                    Field = GridControl.DataViewInst.AdvancedSearch.Columns.Item(r.Item(0))
                    MatchType = GridControl.DataViewInst.AdvancedSearch.GetMatchType(CStr(r.Item(1)))

                    Criteria = CStr(r.Item(2))

                    Constraints.Add(GetConstraint(Field, MatchType, Criteria))

                End If 'If Not r.Item(2) = String.Empty Then
            End If 'If r.Index <> 0 Then
        Next 'For Each r As Row In grdCriteria_KeyWords.Rows

        Return Constraints

    End Function

    Private Function GetConstraint(ByVal Field As talvilixDataViewAdvancedSearchColumn,
                                    ByVal MatchType As talvilixDataViewAdvancedSearch.MatchTypes,
                                    ByVal Criteria As String) As String

        ' Numbers and dates go in unquoted, only after the IsNumeric or IsDate check. "1 <> 1" is
        ' always false, so a mismatched criterion returns no rows.
        Select Case Field.DataType

            Case "Byte", "Int16", "Int32", "Int64", "Decimal", "Single", "Double", _
                "DateTime"

                'data types that need quotes removed.
                If Field.DataType = "DateTime" Then

                    If Not IsDate(Criteria) Then

                        'Criteria that is not a date can't match a date field.
                        Return "1 <> 1"

                    End If 'If Not IsDate(Criteria) Then

                    ' Formats the date for talvilixAppVars.ThisApp.DatabaseType so the literal
                    ' suits that database.
                    Criteria = talvilixData.MakeDateTime(talvilixAppVars.ThisApp.DatabaseType, Criteria)

                ElseIf Not IsNumeric(Criteria) Then

                    'Non-numeric criteria can't match a numeric field.
                    Return "1 <> 1"

                End If 'If Field.DataType = "DateTime" Then

                Select Case MatchType

                    Case talvilixDataViewAdvancedSearch.MatchTypes.Exact

                        Return String.Format("[{0}] = {1}", Field.DataField, Criteria)

                    Case talvilixDataViewAdvancedSearch.MatchTypes.GTET

                        Return String.Format("[{0}] >= {1}", Field.DataField, Criteria)

                    Case talvilixDataViewAdvancedSearch.MatchTypes.LTET

                        Return String.Format("[{0}] <= {1}", Field.DataField, Criteria)

                    Case talvilixDataViewAdvancedSearch.MatchTypes.NotEqual

                        Return String.Format("[{0}] <> {1}", Field.DataField, Criteria)

                End Select

            ' Every match type compares with = for Boolean fields.
            Case "Boolean"

                Return String.Format("[{0}] = {1}", Field.DataField, talvilixData.MakeBool(talvilixAppVars.ThisApp.DatabaseType, Criteria))

            Case Else

                'Escape quotes in text criteria.
                Criteria = Replace(Criteria, "'", "''")

                ' Single quotes are doubled, so O'Brien becomes 'O''Brien'.
                Select Case MatchType

                    Case talvilixDataViewAdvancedSearch.MatchTypes.Exact

                        Return String.Format("[{0}] = '{1}'", Field.DataField, Criteria)

                    Case talvilixDataViewAdvancedSearch.MatchTypes.GTET

                        Return String.Format("[{0}] >= '{1}'", Field.DataField, Criteria)

                    Case talvilixDataViewAdvancedSearch.MatchTypes.LTET

                        Return String.Format("[{0}] <= '{1}'", Field.DataField, Criteria)

                    Case talvilixDataViewAdvancedSearch.MatchTypes.NotEqual

                        Return String.Format("[{0}] <> '{1}'", Field.DataField, Criteria)

                    Case talvilixDataViewAdvancedSearch.MatchTypes.Like_Any

                        ' E.g. criteria ab gives [Name] LIKE '%ab%'; Like_Beginning gives 'ab%'.
                        Return String.Format("[{0}] LIKE '%{1}%'", Field.DataField, Criteria)

                    Case talvilixDataViewAdvancedSearch.MatchTypes.Like_Beginning

                        Return String.Format("[{0}] LIKE '{1}%'", Field.DataField, Criteria)

                End Select

        End Select

        ' Reached when the match type has no case in its branch, e.g. Like_Any on a numeric field.
        Return String.Empty

    End Function

    Private Sub LoadUserAdvancedSearchDefinition()

        Dim definition As String = AdvancedSearch.GetLayout

        If Not definition = String.Empty Then

            Dim rows() As String = definition.Split(ControlChars.Lf)
            Dim definitions(,) As String = Nothing
            Dim columns() As String = Nothing
            Dim numcolumns As Int16 = 0

            For y As Int16 = 1 To rows.GetUpperBound(0)
                columns = rows(y).Split(vbTab.ToCharArray)

                If Not columns(0) = "" Then

                    ' ReDim Preserve can only grow the last dimension, so rows go in the second
                    ' index and the three cells in the first.
                    ReDim Preserve definitions(2, numcolumns)

                    For x As Byte = 0 To 2

                        definitions(x, numcolumns) = columns(x)

                    Next 'For x As Byte = 0 To 2

                    numcolumns += 1

                End If 'If Not columns(0) = "" Then

            Next 'For y As Int16 = 1 To rows.GetUpperBound(0)

            rows = Nothing
            columns = Nothing

            If Not definitions Is Nothing Then

                For y As Int16 = 0 To definitions.GetUpperBound(1)

                    Me.grdCriteria_KeyWords.Rows.Add()

                    For x As Byte = 0 To 1

                        ' Only the field name and match type come back; the criteria read into
                        ' definitions(2, y) is not placed in the grid. Row y + 1 skips the caption
                        ' row. The grid's starting blank row is filled first, and each Rows.Add
                        ' leaves one blank row at the bottom.
                        grdCriteria_KeyWords(y + 1, x) = definitions(x, y)

                    Next 'For x As Byte = 0 To 1

                Next 'For y As Int16 = 0 To definitions.GetUpperBound(1)

                definitions = Nothing

            End If 'If Not definitions Is Nothing Then

        End If 'If Not definition = String.Empty Then

    End Sub 'Private Sub LoadUserAdvancedSearchDefinition()


    Private Function SaveUserAdvancedSearchDefinition() As Boolean

        If Not ValidateInput_KeyWords(True) Then

            Return False
        End If

        ' Copies the whole grid as text, caption row included.
        Dim cr As CellRange = grdCriteria_KeyWords.GetCellRange(0, 0, _
            grdCriteria_KeyWords.Rows.Count - 1, grdCriteria_KeyWords.Cols.Count - 1)

        If Not GridControl.DataViewInst.AdvancedSearch.SaveLayout(cr.Clip) Then

            briteZoGeneral.ShowSystemError()

            Return False
        End If

        Return True

    End Function

    Private Sub btnClear_KeyWords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles btnClear_KeyWords.Click

        ClearAdvancedSearchGrid()

    End Sub

    Private Sub ClearAdvancedSearchGrid()

        With grdCriteria_KeyWords

            ' Keeps row 0, the captions, and leaves one blank row.
            .Rows.RemoveRange(1, .Rows.Count - 1)
            .Rows.Add()

        End With

        grdCriteria_KeyWords.Rows(grdCriteria_KeyWords.Rows.Count - 1).Item(1) = _defaultMatchType
    End Sub

    Public Sub TagSelectedItems()

        Dim son() As String = GridControl.GetMultiSelectedKey

        ' No selected rows means nothing to tag.
        If son Is Nothing Then

            Exit Sub
        End If 'If son Is Nothing Then

        If AdvancedSearch.TagItems(son) Then

            GridControl.GetData(False, False)

        Else

            briteZoGeneral.ShowSystemError()
        End If

    End Sub


#Region "Control Events"

    Private Sub ddlUser_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles ddlUser.ValueChanged

        'This is to eliminate an execution of this event when the control is first initialized.
        If Not _uiBuilt Then

            Exit Sub

        End If

        GridControl.GetData(False, False)

    End Sub

    Private Sub ddlTagged_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles ddlTagged.ValueChanged

        'This is to eliminate an execution of this event when the control is first initialized.
        If Not _uiBuilt Then

            Exit Sub

        End If

        GridControl.GetData(False, False)

    End Sub

#End Region

    Public Sub Build_DocumentSearch()

        If Not (AdvancedSearch.ViewMode = talvilixDataViewAdvancedSearch.ViewModes.DocumentSearch Or _
                AdvancedSearch.ViewMode = talvilixDataViewAdvancedSearch.ViewModes.Both) Then

            tabMain.Tabs(1).Visible = False
            Exit Sub

        End If

        ' "false" starts the document search in AND mode.
        rblAndOr.Value = "false"
        grdCriteria_DocumentSearch.Cols(0).Caption = talvilixAppVars.ThisApp.TranslateText("{Criteria}")

    End Sub

    Private Sub grdCriteria_DocumentSearch_KeyWords_StartEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) _
     Handles grdCriteria_DocumentSearch.StartEdit

        If (e.Col = 0) And (e.Row = grdCriteria_DocumentSearch.Rows.Count - 1) Then

            'New row
            grdCriteria_DocumentSearch.Rows.Add()

        End If 'If (e.Col = 0) And (e.Row = grdCriteria_DocumentSearch.Rows.Count - 1) Then

    End Sub

    Private Sub btnSearch_DocumentSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles btnSearch_DocumentSearch.Click

        PerformSearch()

    End Sub

    Private Function ValidateInput_DocumentSearch() As Boolean

        Dim isValid As Boolean = True

        Dim numCriteria As Int16 = 0

        'Validates user criteria

        For Each r As Row In grdCriteria_DocumentSearch.Rows

            If r.Index <> 0 Then

                If Not String.IsNullOrEmpty(CStr(r.Item(0))) Then

                    numCriteria += 1

                End If 'If Not String.IsNullOrEmpty(CStr(r.Item(0))) Then

            End If 'If r.Index <> 0 Then

        Next 'For Each r As Row In grdCriteria_DocumentSearch.Rows

        If isValid AndAlso (numCriteria = 0) Then

            isValid = False

        End If

        If Not isValid Then

            briteZoGeneral.ShowError("{Err_AdvSrchInv}")
            Return False

        Else

            Return True

        End If

    End Function

    Private Function GetSqlConstraints_DocumentSearch() As List(Of String)

        Dim onError As Boolean = False

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        talvilixAppVars.ThisApp.ClearStatusBarText()
        Me.progressDocumentSearch.Value = 0
        Me.progressDocumentSearch.Visible = True
        ' The progress bar covers the criteria grid's area, so the grid is hidden while it shows.
        Me.grdCriteria_DocumentSearch.Visible = False

        Dim Recs As List(Of String) = GetRecordsWithMatchingDocumentsText(onError)

        talvilixAppVars.ThisApp.ClearStatusBarText()
        Me.progressDocumentSearch.Visible = False
        Me.grdCriteria_DocumentSearch.Visible = True


        If onError Then

            briteZoGeneral.ShowSystemError()
            ' On error an empty constraint list is returned for this level.
            Return New List(Of String)()

        Else

            Dim newconstraint As New List(Of String)()

            If Recs IsNot Nothing AndAlso Recs.Count > 0 Then

                ' Filters the grid to the matching keys, each quoted with single quotes doubled.
                ' E.g. keys 7 and O'Neil give KeyField IN ('7','O''Neil').
                Dim constraint As New System.Text.StringBuilder(Me.GridControl.DataViewInst.KeyField & " IN (")

                'This is how many keys we have from the SearchDocuments().
                'These are the keys that will be used to filter out the grid.
                For Each r As String In Recs

                    constraint.AppendFormat("'{0}'", Replace(r, "'", "''"))

                    If Recs.IndexOf(r) < Recs.Count - 1 Then

                        constraint.Append(",")

                    End If 'If Recs.IndexOf(r) < Recs.Count - 1 Then

                Next 'For Each r As String In Recs

                constraint.Append(")")
                newconstraint.Add(constraint.ToString)

            Else

                ' No matching key, or nothing to search, gives an always-false condition, so the
                ' grid shows no rows instead of ignoring this level.
                newconstraint.Add("1 <> 1")

            End If 'If Recs IsNot Nothing AndAlso Recs.Count > 0 Then

            Return newconstraint

        End If 'If onError Then

    End Function

    Private Function GetRecordsWithMatchingDocumentsText(ByRef errors As Boolean) As List(Of String)

        'Here we declare and populate our criteria list.
        Dim keysInGrid As String() = GridControl.GetAllKey

        ' Nothing also when the grid has no keys; the caller then adds "1 <> 1".
        If keysInGrid Is Nothing Then

            'No keys to search.
            Return Nothing

        Else

            Dim criteria As New List(Of String)

            For Each r As Row In grdCriteria_DocumentSearch.Rows

                If (r.Index <> 0) AndAlso (Not String.IsNullOrEmpty(CStr(r.Item(0)))) Then

                    criteria.Add(CStr(r.Item(0)))

                End If 'If (r.Index <> 0) AndAlso (Not String.IsNullOrEmpty(CStr(r.Item(0)))) Then

            Next 'For Each r As Row In grdCriteria_DocumentSearch.Rows

            Dim includeAll As Boolean = Convert.ToBoolean(rblAndOr.Value)

            Return talvilixAppVars.ThisApp.Override.DataView_GetDocumentsForDocumentTextSearch(keysInGrid,
                                                                                            criteria,
                                                                                            includeAll,
                                                                                            chkOnlyDefault.Checked,
                                                                                            GridControl.DataViewInst,
                                                                                            Me.GridControl,
                                                                                            errors)

        End If 'If keysInGrid Is Nothing Then

    End Function

    Private Function GetRecordsWithMatchingDocuments(ByRef errors As Boolean) As List(Of String)

        'Here we declare and populate our criteria list.
        Dim keysInGrid As String() = Me.GridControl.GetAllKey

        If keysInGrid Is Nothing Then

            'No keys to search.
            Return Nothing

        Else

            Dim criteria As New List(Of String)

            For Each r As Row In grdCriteria_DocumentSearch.Rows

                If (r.Index <> 0) AndAlso (Not String.IsNullOrEmpty(CStr(r.Item(0)))) Then

                    criteria.Add(CStr(r.Item(0)))

                End If 'If (r.Index <> 0) AndAlso (Not String.IsNullOrEmpty(CStr(r.Item(0)))) Then

            Next 'For Each r As Row In grdCriteria_DocumentSearch.Rows

            Dim HasRecords As New List(Of String)

            For Each key As String In keysInGrid

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                talvilixAppVars.ThisApp.SetStatusBarText(String.Format("Searching document(s) for '{0}' ({1} of {2}) ...", key,
                                                                      (Array.IndexOf(keysInGrid, key) + 1).ToString, keysInGrid.Length.ToString))
                ' Percent of keys processed. E.g. key 3 of 12 gives 3 / 12 * 100 = 25. The Double
                ' result is rounded to Integer on assignment.
                progressDocumentSearch.Value = (Array.IndexOf(keysInGrid, key) + 1) / (keysInGrid.Length) * 100

                'Get all the documents associated with key parameter.
                Dim Docs As List(Of Byte()) = talvilixAppVars.ThisApp.Override.DataView_GetDocumentsForDocumentSearch(key,
                                                                                                        chkOnlyDefault.Checked,
                                                                                                        GridControl.DataViewInst,
                                                                                                        Me.GridControl,
                                                                                                        errors)
                ' The first error ends the whole search and returns Nothing, dropping hits found
                ' so far.
                If errors Then

                    Return Nothing

                End If 'If errors Then

                If (Docs IsNot Nothing AndAlso Docs.Count > 0) Then

                    Dim hit As Boolean = Me.SearchDocuments(Docs, criteria, errors)

                    If errors Then

                        Return Nothing

                    End If 'If errors Then

                    If hit Then

                        HasRecords.Add(key)

                    End If 'If hit Then

                End If 'If (Docs IsNot Nothing AndAlso Docs.Count > 0) Then

            Next 'For Each key As String In keysInGrid

            If HasRecords.Count > 0 Then

                Return HasRecords

            Else

                ' Nothing rather than an empty list when no record matched.
                Return Nothing

            End If 'If HasRecords.Count > 0 Then

        End If 'If keysInGrid Is Nothing Then

    End Function 'Private Function GetRecordsWithMatchingDocuments() As List(Of String)


    Private Function SearchDocuments(ByVal documents As List(Of Byte()),
                                        ByVal criteria As List(Of String),
                                        ByRef errors As Boolean) As Boolean

        For Each d As Byte() In documents

            Try

                ' Lets pending window messages run between documents.
                System.Windows.Forms.Application.DoEvents()

                ' txcDocumentSearch sits off-screen and only serves to load documents for
                ' searching. A document that fails to load as Word is skipped, not reported as an
                ' error.
                txcDocumentSearch.Load(d, TXTextControl.BinaryStreamType.MSWord)

            Catch ex As Exception

                'Suppress errors so batch processing can continue.
                Continue For

            End Try 'Try

            ' With AND the inner loop leaves on the first missing word (False) or ends after all
            ' words hit (True). With OR it leaves on the first hit. A record matches as soon as
            ' one of its documents ends True. E.g. AND with "tax" and "invoice": a document
            ' holding only "tax" gives False.
            Dim METstatus As Boolean = False
            ' The OR item carries "true", so includeAll True means OR: one matching word is
            ' enough.
            Dim includeAll As Boolean = Convert.ToBoolean(rblAndOr.Value)

            'Process each line of user input. 
            For Each v As String In criteria

                ' Only a result above 0 counts as found.
                If txcDocumentSearch.Find(v, 0, TXTextControl.FindOptions.Reverse) > 0 Then

                    'Criterion met.
                    METstatus = True

                    If includeAll Then

                        'An "or" search: one matching criterion is enough for this document.
                        Exit For

                    End If 'If includeAll Then

                Else

                    'Criterion did not match text.
                    METstatus = False

                    If Not includeAll Then

                        'An "and" search: this document fails, skip to the next document.
                        Exit For

                    End If 'If Not includeAll Then

                End If 'If txcDocumentSearch.Find(v) > 0 Then

            Next 'For Each v As String In criteria

            'The document matches when the last criterion checked was met.
            If METstatus Then Return True

        Next 'For Each d As Byte() In documents

        Return False

    End Function 'Private Function SearchDocuments(...) As Boolean

    Private Sub btnClear_DocumentSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles btnClear_DocumentSearch.Click

        Me.ClearDocumentSearchGrid()

    End Sub

    Private Sub ClearDocumentSearchGrid()

        With grdCriteria_DocumentSearch

            .Rows.RemoveRange(1, .Rows.Count - 1)

            .Rows.Add()

        End With 'With grdCriteria_DocumentSearch

    End Sub

    Private Sub talvilixAdvancedSearch_Load(sender As Object, e As EventArgs) Handles Me.Load

        If Me.IsUsingCustomDpiSettings Then

            tabMain.Dock = DockStyle.Fill

        End If

    End Sub

    Public Sub Build()

        ' Build runs once; later calls do nothing.
        If _uiBuilt Then

            Exit Sub

        End If 'If _uiBuilt Then

        Build_KeyWords()

        Build_DocumentSearch()

        ' Set last, so the SelectedIndex assignments made during Build don't trigger the
        ' ValueChanged reloads.
        _uiBuilt = True

    End Sub 'Public Sub Build()

    ''' <summary>
    ''' Handles a search request on this control.
    ''' </summary>
    ''' <remarks>
    ''' Raised by Key Words tab Search button and Document Search tab Search button.
    ''' </remarks>
    Private Sub PerformSearch()

        If Not ValidateInput() Then

            Exit Sub

        End If 'If Not ValidateInput() Then

        ' Validation runs before the save prompt. Cancel or a failed save exits before any level
        ' or constraint changes.
        If (SearchType = SearchTypes.KeyWords) AndAlso _gridFieldsUpdated Then

            'User modified the field names or match types grid.
            Dim dr As System.Windows.Forms.DialogResult = briteZoGeneral.talvilixMsg("{Prmpt_SaveAdvSrch}",
                                            Windows.Forms.MessageBoxButtons.YesNoCancel,
                                            Windows.Forms.MessageBoxIcon.Question, "",
                                            Windows.Forms.MessageBoxDefaultButton.Button1)

            If (dr = Windows.Forms.DialogResult.Cancel) OrElse
                ((dr = Windows.Forms.DialogResult.Yes) AndAlso (Not SaveUserAdvancedSearchDefinition())) Then

                'User cancelled, or tried to save a definition with errors.
                '(Saving definition code automatically shows errors.)
                Exit Sub

            End If 'If (dr = Windows.Forms.DialogResult.Cancel)...

        End If

        'If the user has selected a new search reset the search level
        'and clear all the lists.
        If ((SearchType = SearchTypes.KeyWords) AndAlso chkNewSearch_KeyWords.Checked) _
            Or _
            ((SearchType = SearchTypes.Document) AndAlso chkNewSearch_DocumentSearch.Checked) Then

            _currentLevel = 0
            _totalLevels = 0

            For i As Byte = 0 To _MAXLEVELS - 1

                _sqlConstraints(i) = Nothing

            Next 'For i As Byte = 0 To _MAXLEVELS - 1

            chkNewSearch_KeyWords.Checked = False
            chkNewSearch_DocumentSearch.Checked = False

        End If 'If ((SearchType = SearchTypes.KeyWords) AndAlso chkNewSearch_KeyWords.Checked)

        ' No level beyond the last one; move down a level or start a new search first.
        If _currentLevel = _MAXLEVELS Then

            Exit Sub

        End If 'If _currentLevel = _MAXLEVELS Then

        ' Searching from a lower level drops the levels above it: _totalLevels becomes the new
        ' level and its slot is overwritten. E.g. a search at level 2 of 4 gives 3/3.
        _currentLevel += 1
        _totalLevels = _currentLevel

        'Store the constraint for this level.
        _sqlConstraints(_currentLevel - 1) = Me.GetSqlConstraints()

        ' The constraint and level are set before the reload, since SqlConstraints builds from
        ' them.
        GridControl.GetData(True, False)

        'Always set the toolbar label to the current level.
        UpdateToolbar()

        'User is allowed only 9 levels deep. 
        'Disable "Search" button.
        ' Search stops at level 9, so _currentLevel - 1 never passes the last slot index, 8.
        btnSearch_KeyWords.Enabled = (_currentLevel < _MAXLEVELS)

        If SearchType = SearchTypes.KeyWords Then

            'Clear out all the criteria in case the user wants to do a new search.
            For Each r As Row In grdCriteria_KeyWords.Rows

                If r.Index > 0 Then

                    r.Item(2) = String.Empty

                End If 'If r.Index > 0 Then

            Next 'For Each r As Row In grdCriteria_KeyWords.Rows

        Else

            'Clear out all the criteria in case the user wants to do a new search.
            For Each r As Row In grdCriteria_DocumentSearch.Rows

                If r.Index > 0 Then

                    r.Item(0) = String.Empty

                End If 'If r.Index > 0 Then

            Next 'For Each r As Row In grdCriteria_DocumentSearch.Rows

            ' Leaves the caption row and one blank row.
            grdCriteria_DocumentSearch.Rows.Count = 2

        End If 'If SearchType = SearchTypes.KeyWords Then

        GridControl.ParentGridForm.HideFormAssistant()

    End Sub 'Private Sub PerformSearch()

    Private Function ValidateInput() As Boolean

        If SearchType = SearchTypes.KeyWords Then

            Return ValidateInput_KeyWords(False)

        Else

            Return ValidateInput_DocumentSearch()

        End If

    End Function

    Private Function GetSqlConstraints() As List(Of String)

        If SearchType = SearchTypes.KeyWords Then

            Return GetSqlConstraints_KeyWords()

        Else

            Return GetSqlConstraints_DocumentSearch()

        End If

    End Function

    Public Sub MoveLevelUp()

        Me.MoveLevel(False)

    End Sub 'Public Sub MoveLevelUp()

    Public Sub MoveLevelDown()

        Me.MoveLevel(True)

    End Sub 'Public Sub MoveLevelDown()

    Private Sub MoveLevel(ByVal IsDown As Boolean)

        If Not IsDown Then

            If _currentLevel = _totalLevels Then

                'Can't go up any more
                Exit Sub

            End If 'If _currentLevel = _totalLevels Then

        End If 'If Not IsDown Then

        If IsDown And _currentLevel = 0 Then

            'Can't go down any more.
            Exit Sub

        End If 'If IsDown And _currentLevel = 0 Then

        ' MoveLevelUp passes False, so "up" goes one level deeper and "down" one shallower. The
        ' level stays between 0 and _totalLevels, and level 0 applies no level constraints.
        _currentLevel += IIf(IsDown, -1, 1)

        GridControl.GetData(False, False)

        'Always set the toolbar label to the current level.
        UpdateToolbar()

        'User is allowed only 9 levels deep. 
        'Disable "Search" button.
        btnSearch_KeyWords.Enabled = (_currentLevel < _MAXLEVELS)

    End Sub 'Private Sub MoveLevel(ByVal IsDown As Boolean)

    Public Sub UpdateToolbar()

        ' E.g. level 2 of 3 gives "{Level} 2/3".
        talvilixAppVars.ThisApp.SetToolbarItemText("talvilix_DataView", "talvilix_AdvSearchLevel",
                                                "{Level} " & String.Format("{0}/{1}", _currentLevel.ToString, _totalLevels.ToString))

    End Sub 'Public Sub UpdateToolbar()

    Private Function GetConstraints() As Hashtable

        'Returns a list of constraints suitable to be used for an sql select statement WHERE
        'clause.

        Dim ht_Constraints As New Hashtable
        Dim i As Byte = 0
        Dim Max As Byte = 0

        'Do we have any search constraints? 
        If _currentLevel > 0 Then

            Max = Me._currentLevel - 1

            For i = 0 To Max

                ' Only levels below _currentLevel are used; deeper levels stay stored so moving up
                ' brings them back. Keys are numbered from the running count, so Hashtable.Add
                ' never gets a duplicate. E.g. two constraints at level 1, one at level 2 and a
                ' user filter give talvilix_AdvSrch_1 to talvilix_AdvSrch_4.
                For Each c As String In _sqlConstraints(i)

                    'Store the constraint in the constraint list.
                    ht_Constraints.Add(String.Format("{0}{1}", CONSTRAINTIDPREFIX, (ht_Constraints.Count + 1).ToString), c)

                Next 'For Each c As String In _sqlConstraints(i)

            Next 'For i = 0 To Max

        End If 'If _currentLevel > 0 Then

        'Now add the constraint on the user ID if present ("0" is all users).
        If ddlUser.Enabled AndAlso ddlUser.GetValue <> "0" Then

            Dim userConstraint As String = String.Format("{0} = {1}", AdvancedSearch.UserFilter.FilterField, ddlUser.GetValue)

            ht_Constraints.Add(String.Format("{0}{1}", CONSTRAINTIDPREFIX, (ht_Constraints.Count + 1).ToString), userConstraint)

        End If 'If ddlUser.Enabled AndAlso ddlUser.GetValue <> "0" Then

        If ht_Constraints.Count > 0 Then

            Return ht_Constraints

        Else

            ' Nothing, not an empty table, when there is neither a level constraint nor a user
            ' filter.
            Return Nothing

        End If 'If ht_Constraints.Count > 0 Then

    End Function 'Private Function GetConstraints() As Hashtable

#End Region ' Methods (27)

#Region "Fields (8)"

    Private _gridControl As talvilixDataGrid
    Private _uiBuilt As Boolean
    Private _gridFieldsUpdated As Boolean
    Private _defaultMatchType As String
    Private _currentLevel As Byte = 0
    Private _totalLevels As Byte = 0
    ''' <summary>
    ''' Nine slots, indexes 0 to 8, one per search level; level n keeps its constraints in slot n -
    ''' 1. Slots above _totalLevels are kept until a later search overwrites them.
    ''' </summary>
    Private _sqlConstraints(8) As List(Of String)

    ''' <summary>
    ''' Bounds _currentLevel; _sqlConstraints must keep exactly this many slots.
    ''' </summary>
    Private Const _MAXLEVELS As Byte = 9

#End Region ' Fields (8)

End Class
End Namespace
