' Hosts an Infragistics grid that shows the data set produced by a report view, and runs print
' preview, Excel export, refresh, expand-all and column auto-size from toolbar command keys. Build
' applies optional IG2016 styling and then calls GetData. GetData fetches data through
' ReportViewInst using Parameters, binds it, translates captions, restyles the headers and sets
' the filter UI. ReportViewInst must be set before Build, GetData or printing, because all three
' dereference it. Printing sets the page header and footer every time, but sets orientation only
' on the first print.
Imports System.ComponentModel
Imports fenmeVex
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.Printing

Namespace talvilixUserControls
Public Class talvilixReportViewGrid

#Region " Private Members "
    ''' <summary>
    ''' Supplies the data set, the page-header name and the initial landscape setting.
    ''' </summary>
    Private _ReportViewInst As talvilixReportView
    ''' <summary>
    ''' Passed unchanged to GetDataSet on every load or refresh.
    ''' </summary>
    Private _Params As Hashtable
    ''' <summary>
    ''' Cleared after the first InitializePrint, so later prints keep whatever orientation the print
    ''' document then has.
    ''' </summary>
    Private _FirstPrint As Boolean = True

#End Region

#Region " Interface "

    <Category("TALVILIX")> _
    Public Property ReportViewInst() As talvilixReportView
        Get
            Return Me._ReportViewInst
        End Get
        Set(ByVal pRepViewInst As talvilixReportView)
            _ReportViewInst = pRepViewInst
        End Set
    End Property

    Public Property Parameters() As Hashtable
        Get
            Return Me._Params
        End Get
        Set(ByVal pHash As Hashtable)
            _Params = pHash
        End Set
    End Property

    <Category("TALVILIX")> _
    Public ReadOnly Property HasRowSelected() As Boolean
        Get
            Dim lData As UltraGridRow

            ' Tests the active row, not the Selected collection, so a row counts as soon as it is
            ' active even if it is not highlighted.
            lData = grdData.ActiveRow
            If lData Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Unrecognised targets fall through and do nothing; Parameter matters only for refresh, where
    ''' GetBoolean converts it.
    ''' </summary>
    Public Sub ProcessToolbarClick(ByVal Target As String, ByVal Parameter As String)
        Select Case Target
            Case "talvilix_Print"
                Call PrintPreview()
            Case "talvilix_ExportExcel"
                Call ExportToExcel()
            Case "talvilix_RefreshData"
                Call RefreshData(GetBoolean(Parameter))
            Case "talvilix_ExpandAll"
                ' Passing True also expands nested child rows, not just the top level.
                Call grdData.Rows.ExpandAll(True)
            Case "talvilix_AutoSize"
                Call AutoSizeColumns()
        End Select
    End Sub

    Private Sub RefreshData(Optional OmitSavePrompt As Boolean = False)
        ' A refresh is a full reload, so binding, caption translation and styling are all applied
        ' again.
        Call GetData()
    End Sub

    Public Sub PrintPreview()
        ' The page header, footer and orientation are set in grdData_InitializePrint, not here.
        Call ugpDialog.ShowDialog()
    End Sub

#End Region

#Region " Event Handlers "

    Private Sub grdData_InitializePrint(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelablePrintEventArgs) Handles grdData.InitializePrint
        Dim lFooter1 As String

        ' The middle footer text defaults to the application name and is replaced by the
        ' translated override text only when that text is non-empty.
        lFooter1 = talvilixAppVars.ThisApp.Name
        Dim Result As String = talvilixAppVars.ThisApp.Override.ReportView_GetCustomPrintPreviewFooterText(Me.ReportViewInst)
        If Not String.IsNullOrEmpty(Result) Then
            lFooter1 = talvilixAppVars.ThisApp.TranslateText(Result)
        End If


        ' Tabs split each line into left, centre and right sections, and the grid replaces "<#>"
        ' with the page number; for example, the header shows the report name on the left, an
        ' empty centre and the short date and time on the right.
        With e.DefaultLogicalPageLayoutInfo
            ' sets default page header
            .PageHeader = Me.ReportViewInst.Name & vbTab & vbTab & Date.Now.ToString("g")
            ' sets default page footer
            .PageFooter = talvilixAppVars.ThisApp.CurrentUser.FullName & vbTab & lFooter1 & vbTab & "Page <#>"
        End With

        ' Orientation is applied only once, so a change the user makes in a later print dialog is
        ' not overwritten.
        If Me._FirstPrint Then
            e.PrintDocument.DefaultPageSettings.Landscape = Me.ReportViewInst.PrintLandscape
            Me._FirstPrint = False
        End If
    End Sub

#End Region

#Region " Report Utulities "

    '--- This export should only export fields in the Grid its scrolling
    Public Sub ExportToExcel()

        ' Any dialog result other than Cancel goes ahead with the export; a failure is reported
        ' through ShowSystemError without passing the exception on.
        If Me.fleSaveExport.ShowDialog <> System.Windows.Forms.DialogResult.Cancel Then
            Try
                Me.expExcelExport.Export(Me.grdData, Me.fleSaveExport.FileName)
            Catch ex As Exception
                ShowSystemError()
            End Try
        End If
    End Sub


    Private Sub AutoSizeColumns()
        Dim lColumn As UltraGridColumn
        Dim lEnumerator As ColumnEnumerator

        ' Only band 0 columns are resized; child-band columns keep their widths.
        lEnumerator = Me.grdData.DisplayLayout.Bands(0).Columns.GetEnumerator
        Do While lEnumerator.MoveNext
            lColumn = lEnumerator.Current
            ' VisibleRows measures only the rows currently in view, so longer values in rows
            ' scrolled out of view can still be clipped.
            lColumn.PerformAutoResize(PerformAutoSizeType.VisibleRows)
        Loop
    End Sub

    ''' <summary>
    ''' Copies table 0 of the bound DataSet into a new DataSet with the same column names and types,
    ''' leaving out deleted rows; it returns Nothing when nothing is bound, and throws if DataSource
    ''' is not a DataSet.
    ''' </summary>
    Private Function GetGridData(Optional ByVal LeaveInEditMode As Boolean = False) As DataSet
        Dim lValues() As Object
        Dim lCount As Byte
        Dim lTable1 As DataTable
        Dim lDataSet As DataSet
        Dim lNewTable As DataTable
        Dim lColumnCount As Byte
        Dim lColumn As DataColumn
        Dim lColumnEnumerator As System.Collections.IEnumerator
        Dim lRowEnumerator As System.Collections.IEnumerator
        Dim lRow As DataRow

        If Me.grdData.DataSource Is Nothing Then Return Nothing
        lTable1 = CType(Me.grdData.DataSource, DataSet).Tables(0)
        lDataSet = New DataSet

        lNewTable = New DataTable(lTable1.TableName)
        ' The count is held in a Byte, so the source table must have at most 255 columns.
        lColumnCount = lTable1.Columns.Count
        lColumnEnumerator = lTable1.Columns.GetEnumerator
        Do While lColumnEnumerator.MoveNext
            lColumn = CType(lColumnEnumerator.Current, DataColumn)
            lNewTable.Columns.Add(lColumn.ColumnName, lColumn.DataType)
        Loop

        If Not LeaveInEditMode Then
            ' Committing first pushes a pending grid edit into the DataTable so the copy includes
            ' it; with LeaveInEditMode, only values already committed are copied.
            Call grdData.PerformAction(UltraGridAction.CommitRow)
        End If

        lRowEnumerator = lTable1.Rows.GetEnumerator
        Do While lRowEnumerator.MoveNext
            lRow = CType(lRowEnumerator.Current, DataRow)
            ' Deleted rows are skipped because reading a field from a deleted DataRow throws.
            If lRow.RowState <> DataRowState.Deleted Then
                ReDim lValues(lColumnCount - 1)
                lCount = 0
                ' The new table's columns were added in source order, so filling lValues in this
                ' order lines up positionally with Rows.Add.
                lColumnEnumerator = lNewTable.Columns.GetEnumerator
                Do While lColumnEnumerator.MoveNext
                    lColumn = CType(lColumnEnumerator.Current, DataColumn)
                    lValues(lCount) = lRow(lColumn.ColumnName)
                    lCount = CType(lCount + 1, Byte)
                Loop
                lNewTable.Rows.Add(lValues)
            End If
        Loop

        lDataSet.Tables.Add(lNewTable)
        Return lDataSet
    End Function

#End Region

#Region " TX Specific "

    Public Sub Build()
        If talvilixAppVars.ThisApp IsNot Nothing _
            AndAlso talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then

            ' Placeholder text shown in the template add-row.
            Me.grdData.DisplayLayout.Override.TemplateAddRowPrompt = "+ Add new, then press enter..."
            Me.BorderStyle = BorderStyle.None
            Me.grdData.DisplayLayout.Override.RowAppearance.BorderColor = talvilixAppVars.ThisApp.ColourScheme3
            Me.grdData.DisplayLayout.Override.CellAppearance.BorderColor = talvilixAppVars.ThisApp.ColourScheme3

            Me.grdData.DisplayLayout.RowSelectorImages.ActiveRowImage = Nothing
            Me.grdData.DisplayLayout.RowSelectorImages.AddNewRowImage = Nothing

            ' Clicking a cell selects the whole row instead of entering edit mode.
            Me.grdData.DisplayLayout.Override.CellClickAction = CellClickAction.RowSelect
        End If


        GetData()
    End Sub

    Public Sub GetData()
        Dim lDataSet As DataSet
        Dim lError As Boolean
        Dim lColumn As UltraGridColumn
        Dim lColumnEnumerator As ColumnEnumerator

        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

        ' When lError comes back True, the method exits before binding, so the grid keeps its
        ' previous data and none of the styling below is reapplied.
        lDataSet = ReportViewInst.GetDataSet(Me.Parameters, lError)
        If lError Then
            ShowSystemError()
            Exit Sub
        Else
            Me.grdData.DataSource = lDataSet

            ' Captions are translated after each bind and only for band 0; child bands keep their
            ' column names as captions.
            lColumnEnumerator = Me.grdData.DisplayLayout.Bands(0).Columns.GetEnumerator
            Do While lColumnEnumerator.MoveNext
                lColumn = lColumnEnumerator.Current
                lColumn.Header.Caption = talvilixAppVars.ThisApp.TranslateText(lColumn.Header.Caption)
            Loop

        End If

        System.Windows.Forms.Cursor.Current = Cursors.Default
        If talvilixAppVars.ThisApp IsNot Nothing _
            AndAlso talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
            Dim Band As UltraGridBand
            Dim TargetBand As UltraGridBand
            ' Header line count is set per band, while the inner loop gives every band the same
            ' header, hot-track and group-by colours.
            For Each Band In Me.grdData.DisplayLayout.Bands
                Band.ColHeaderLines = talvilixAppVars.ThisApp.DefaultColumnHeaderLines
                For Each TargetBand In Me.grdData.DisplayLayout.Bands
                    With TargetBand.Override
                        .HeaderAppearance.BackColor = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
                        .HeaderAppearance.BorderColor = talvilixAppVars.ThisApp.ColourScheme3
                        .HotTrackHeaderAppearance.BackColor = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
                        .HotTrackHeaderAppearance.BorderColor = talvilixAppVars.ThisApp.ColourScheme3

                        ' Making BackColor2 equal BackColor keeps any gradient header style a flat
                        ' colour.
                        .HeaderAppearance.BackColor2 = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
                        .HeaderAppearance.BorderColor2 = talvilixAppVars.ThisApp.ColourScheme3

                        .HotTrackHeaderAppearance.BackColor2 = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
                        .HotTrackHeaderAppearance.BorderColor2 = talvilixAppVars.ThisApp.ColourScheme3

                        .GroupByColumnHeaderAppearance.BackColor = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
                        .GroupByColumnHeaderAppearance.BorderColor = talvilixAppVars.ThisApp.ColourScheme3
                        .GroupByColumnHeaderAppearance.BackColor2 = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
                        .GroupByColumnHeaderAppearance.BorderColor2 = talvilixAppVars.ThisApp.ColourScheme3

                        ' Header text is white or black depending on whether the primary
                        ' background calls for light text.
                        .HeaderAppearance.ForeColor = IIf(talvilixAppVars.ThisApp.UseLightTextOnPrimaryBackground, Color.White, Color.Black)
                        .HotTrackHeaderAppearance.ForeColor = IIf(talvilixAppVars.ThisApp.UseLightTextOnPrimaryBackground, Color.White, Color.Black)
                        .GroupByColumnHeaderAppearance.ForeColor = IIf(talvilixAppVars.ThisApp.UseLightTextOnPrimaryBackground, Color.White, Color.Black)

                    End With
                Next
            Next

            ' The custom draw filter is installed only in the IG2016 style.
            Me.grdData.DrawFilter = New NoRowBordersDrawFilter
        End If

        With Me.grdData.DisplayLayout.Override
            ' Passing a property ByRef makes VB copy the value back after the call, so the
            ' assignment inside SetFilterMethod updates FilterUIProvider.
            Call Me.SetFilterMethod(talvilixAppVars.ThisApp.DefaultGridFilterMethod, .FilterUIProvider)
        End With
    End Sub

    ''' <summary>
    ''' None clears the provider, WithFilterBank installs Infragistics' filter dialog provider, and
    ''' any other value writes the current provider back unchanged.
    ''' </summary>
    Private Sub SetFilterMethod(ByVal pFilterMethod As Byte, ByRef pTarget As Infragistics.Win.UltraWinGrid.IFilterUIProvider)
        Select Case pFilterMethod
            Case ApplicationTypes.UI.FilterOptions.None
                pTarget = Nothing
            Case ApplicationTypes.UI.FilterOptions.WithFilterBank
                pTarget = New Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider
        End Select
    End Sub

    Public Sub ShowToolbars()
        Dim lToolbarID As String = ""

        ' An empty ID means the preset has no toolbar, so nothing is shown.
        lToolbarID = talvilixAppVars.ThisApp.Toolbars.PresetToolbar(talvilixToolbar.PresetTypes.Print).ID
        If lToolbarID <> "" Then talvilixAppVars.ThisApp.SetToolbarVisibility(lToolbarID, True)
    End Sub

    Private Sub expExcelExport_ExportStarted(ByVal sender As Object, ByVal e As ExportStartedEventArgs) Handles expExcelExport.ExportStarted
        ' Whatever the on-screen layout, the export uses a multi-band view and repeats column
        ' headers at each band break.
        e.Layout.ViewStyle = ViewStyle.MultiBand
        e.Layout.Override.HeaderPlacement = HeaderPlacement.RepeatOnBreak

    End Sub

#End Region
End Class
End Namespace
