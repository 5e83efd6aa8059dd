' A modal dialog that splits one amount across nominal or cost account codes and returns the split
' as a delimited string. On load, SetCodes fills the gcbCodes dropdown with the chosen account
' list, and then SetGrid builds the four-column analysis table and reloads any earlier split from
' the constructor string. SetCodes must run first because SetGrid looks up titles in that
' dropdown. Each edit to a Value cell or row deletion calls SetTotalValue. That method recomputes
' the analysed total, refreshes the header and enables Accept only on an exact match. Accept
' writes the rows back into lblCodes.Text in the same format SetGrid reads.
Imports briteZo.briteZoForms
Imports TallyProCommon
Imports Infragistics.Win.UltraWinGrid

Namespace WinForms
Public Class PostingAnalysis

#Region "Constructor & Globals..."

    Private _analysisType As String   'Values are:   "N"ominal
    '                                                "C"ost
    Private _valueToAnalyse As Decimal
    ''' <summary>
    ''' Earlier split in the form "Code;Value;Memo|Code;Value;Memo", the same layout btnAccept_Click
    ''' writes.
    ''' </summary>
    Private _existingData As String
    ''' <summary>
    ''' Sum of the grid's Value column, rebuilt from zero by each SetTotalValue call.
    ''' </summary>
    Private _totValue As Decimal = 0
    ''' <summary>
    ''' Re-read from the grid's data source each time it is used, so it always refers to the table
    ''' currently bound.
    ''' </summary>
    Private _dt As DataTable
    Public Sub New(ByVal AnalysisType As String, ByVal ValueToAnalyse As Decimal, ByVal ExistingData As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _analysisType = AnalysisType
        _valueToAnalyse = ValueToAnalyse
        _existingData = ExistingData
        _totValue = 0

    End Sub

    Private Sub NewPostingBatch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetCodes()
        SetGrid()
    End Sub

#End Region

#Region "Button Events..."

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        Dim r As DataRow
        Dim s As String = ""

        Try
            ' The trailing blank row has no code, so it is skipped. Memo semicolons and bars
            ' become spaces so the string can be split again, for example "4000;10;a;b" would
            ' otherwise load as four fields and be dropped.
            _dt = grdAnalysis.DataSource.Tables(0)
            If _dt.Rows.Count > 0 Then
                For Each r In _dt.Rows
                    If CNullS(r("Code")) <> "" Then
                        s += CNullS(r("Code")) & ";" & CNullDec(r("Value")) & ";" & CNullS(r("Memo")).Replace(";", " ").Replace("|", " ") & "|"
                    End If
                Next
                ' Removes the final "|". If no row has a code, s is empty and Substring throws.
                ' The catch then exits with no DialogResult set, so the dialog stays open.
                lblCodes.Text = s.Substring(0, s.Length - 1)
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnDeleteRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteRow.Click
        If grdAnalysis.Selected.Rows.Count > 0 Then
            grdAnalysis.DeleteSelectedRows(True)
            ' Commits the deletions so the rows leave the Rows collection. Otherwise they would
            ' stay marked Deleted, and reading their Value in SetTotalValue would throw.
            grdAnalysis.DataSource.AcceptChanges()
            SetTotalValue()
        End If
    End Sub

#End Region

#Region "Form Functions..."

    Private Sub SetHeader()
        Dim S As String = ""

        ' Any code other than "N" or "C" leaves the header without a prefix word.
        Select Case _analysisType
            Case "N"
                S = "Nominal"
            Case "C"
                S = "Cost"
        End Select

        Header = S & " Posting Analysis, Value To Analyse = " & Format(_valueToAnalyse, "0.00") & ", Analysed = " & Format(_totValue, "0.00")
    End Sub

    Private Sub SetCodes()
        ' Every value except "C" loads the nominal list.
        Dim ds As DataSet = If(_analysisType = "C", TallyProCommon.Models.Accounting.GetCostAccounts, TallyProCommon.Models.Accounting.GetNominalAccounts)

        With gcbCodes
            .DataSource = ds
            ' Column 0 of the nominal or cost account list holds the code and column 1 holds the title.
            ' The lookups below depend on that order.
            .DisplayLayout.Bands(0).Columns(0).Width = 25
            .DisplayLayout.Bands(0).Columns(1).Width = 100
            .DisplayLayout.Bands(0).Columns(2).Width = 70
            .Refresh()
        End With
        ds = Nothing
    End Sub

    Private Sub SetGrid()
        Dim ds As New DataSet
        Dim dt As New DataTable("Table")
        ' The columns are added in the order Code, Title, Value, Memo. The index-based widths and
        ' Value formatting below rely on column 2 being Value.
        Dim dc As New DataColumn("Code", GetType(String))

        dt.Columns.Add(dc)
        dc = New DataColumn("Title", GetType(String))
        dt.Columns.Add(dc)
        dc = New DataColumn("Value", GetType(Decimal))
        dt.Columns.Add(dc)
        dc = New DataColumn("Memo", GetType(String))
        dt.Columns.Add(dc)

        ds.Tables.Add(dt)

        'Now add any existing data.
        If _existingData <> "" Then
            ' For example, "A1;10;x|B2;5;y" gives two pieces, and each one splits into three
            ' fields and loads as a row. A piece such as "A1;10" has an upper bound of 1 and is
            ' skipped.
            Dim s() As String = _existingData.Split("|"c)
            Dim i As Integer

            For i = 0 To s.GetUpperBound(0)
                Dim t() As String = s(i).Split(";"c)
                ' Only pieces that split into exactly three fields load. Any other piece is
                ' skipped, including an empty one.
                If t.GetUpperBound(0) = 2 Then
                    Dim dr As DataRow = dt.NewRow
                    dr("Code") = t(0)
                    ' The title comes from the account list and is not stored in the string, so
                    ' gcbCodes must already be filled by SetCodes.
                    dr("Title") = DropDownData(gcbCodes, t(0), 0, 1)
                    dr("Value") = CNullDec(t(1))
                    dr("Memo") = CNullS(t(2))
                    dt.Rows.Add(dr)
                End If
            Next
        End If

        With grdAnalysis
            .DataSource = ds
            ' Row selectors let whole rows be selected, which btnDeleteRow_Click needs.
            .DisplayLayout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
            .DisplayLayout.Bands(0).Columns(0).Width = 75
            ' Binding the Code column to the dropdown makes its cells pick from the account list.
            .DisplayLayout.Bands(0).Columns(0).ValueList = gcbCodes
            .DisplayLayout.Bands(0).Columns(1).Width = 200
            .DisplayLayout.Bands(0).Columns(2).Width = 70
            .DisplayLayout.Bands(0).Columns(2).Format = "0.00"
            .DisplayLayout.Bands(0).Columns(2).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            .DisplayLayout.Bands(0).Columns(2).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            .Refresh()
        End With

        ' The total is computed before the blank entry row is added, and the header and Accept
        ' state then reflect the loaded rows.
        SetTotalValue()
        AddNewRow()
    End Sub

    Private Sub SetTotalValue()
        Dim r As DataRow

        _totValue = 0

        Try
            _dt = grdAnalysis.DataSource.Tables(0)
            If _dt.Rows.Count > 0 Then
                For Each r In _dt.Rows
                    _totValue += CNullDec(r("Value"))
                Next
            End If
        Catch ex As Exception
            'Leave as 0
        End Try

        SetHeader()

        ' The match must be exact. With 100 to analyse, rows of 60 and 40 enable Accept, while 60
        ' and 39.99 do not.
        If _totValue = _valueToAnalyse Then
            btnAccept.Enabled = True
        Else
            btnAccept.Enabled = False
        End If

    End Sub

    Private Sub AddNewRow()
        Try
            ' The new row starts with all fields empty and gives the user a place to type the next
            ' line.
            _dt = grdAnalysis.DataSource.Tables(0)
            Dim dr As DataRow = _dt.NewRow
            _dt.Rows.Add(dr)
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub


    Private Sub grdAnalysis_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles grdAnalysis.AfterCellUpdate

        If Not grdAnalysis.ActiveCell Is Nothing Then
            ' Only Value changes affect the total. Code changes update the title through
            ' gcbCodes_AfterCloseUp instead.
            Select Case grdAnalysis.ActiveCell.Column.Key
                Case "Value"
                    SetTotalValue()
            End Select
        End If

    End Sub

    Private Sub grdAnalysis_BeforeCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventArgs) Handles grdAnalysis.BeforeCellUpdate
        If Not grdAnalysis.ActiveCell Is Nothing Then
            ' Editing a cell in the last row appends another blank row, so one empty entry row is
            ' always left at the bottom.
            If Not grdAnalysis.ActiveCell.Row.HasNextSibling Then
                AddNewRow()
            End If
        End If
    End Sub

    Private Sub grdAnalysis_BeforeEnterEditMode(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles grdAnalysis.BeforeEnterEditMode

        If Not grdAnalysis.ActiveCell Is Nothing Then
            Select Case grdAnalysis.ActiveCell.Column.Key
                ' Title is filled from the chosen code, so editing it directly is refused.
                Case "Title"
                    'Don't allow these to be changed, but to avoid red error warning with cslGridComboBox, allow edit state.
                    'This step not needed cell with a ValueList is not put into edit state...
                    e.Cancel = True
                Case "Value"
                    'Allow these to be changed.
            End Select
        End If
    End Sub

    Private Sub grdAnalysis_BeforeExitEditMode(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeExitEditModeEventArgs) Handles grdAnalysis.BeforeExitEditMode
        Dim s As String
        Dim col As String

        If Not grdAnalysis.ActiveCell Is Nothing Then
            s = grdAnalysis.ActiveCell.Text
            col = grdAnalysis.ActiveCell.Column.Key
            Select Case col
                ' A code must be non-empty and found in column 0 of the account list. Cancelling
                ' keeps the user in the cell until a valid code is entered.
                Case "Code"
                    If s <> "" Then
                        If Not DropDownContains(gcbCodes, s, 0) Then
                            e.Cancel = True
                        End If
                    Else
                        e.Cancel = True
                    End If
                Case "Value"
                    ' An empty Value is refused in the same way.
                    If s = "" Then e.Cancel = True
            End Select
        End If
    End Sub

    Private Sub gcbCodes_AfterCloseUp(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DropDownEventArgs) Handles gcbCodes.AfterCloseUp
        If Not IsNothing(gcbCodes.SelectedRow) Then
            If gcbCodes.SelectedRow.Cells(0).Value.ToString <> "" Then
                ' Column 1 of the selected account row is its title, copied into the row being
                ' edited.
                grdAnalysis.ActiveRow.Cells("Title").Value = gcbCodes.SelectedRow.Cells(1).Value
            End If
        End If
    End Sub

    Private Function DropDownContains(ByVal ucb As briteZo.cslUserControls.cslGridComboBox, ByVal NewValue As String, Optional ByVal Column As Integer = 0) As Boolean
        Dim i As Integer
        Dim t As DataTable

        Try
            t = ucb.DataSource.Tables(0)
            ' Linear scan comparing the text of the given column. Any failure, such as an unbound
            ' dropdown, counts as not found.
            For i = 0 To t.Rows.Count - 1
                If CNullS(t.Rows(i)(Column)) = NewValue Then Return True
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function DropDownData(ByVal ucb As briteZo.cslUserControls.cslGridComboBox, ByVal Code As String, ByVal KeyColumn As Integer, ByVal DataColumn As Integer) As String
        Dim i As Integer
        Dim t As DataTable

        Try
            t = ucb.DataSource.Tables(0)
            ' Returns the DataColumn text of the first row whose KeyColumn equals Code, or "" when
            ' no row matches.
            For i = 0 To t.Rows.Count - 1
                If CNullS(t.Rows(i)(KeyColumn)) = Code Then
                    Return CNullS(t.Rows(i)(DataColumn))
                End If
            Next
            Return ""
        Catch ex As Exception
            Return CStr(False)
        End Try
    End Function

#End Region


End Class
End Namespace
