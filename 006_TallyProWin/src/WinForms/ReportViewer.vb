Imports fenmeVex.talvilixAppVars
Imports briteZo
Imports briteZo.briteZoForms
Imports TallyProCommon
Imports System.Drawing.Printing
Imports System.Xml

Namespace WinForms

    ''' <summary>
    ''' Report preview form that works in two ways. Opened with a Parameter, it lays out an ad hoc
    ''' report from the grid held in AppVars.GenObj. Opened without one, it lets the user pick a
    ''' stored report definition in the form assistant and runs it against the database, with
    ''' C1Report1 doing the loading and ppvReport showing the result.
    ''' </summary>
    Public Class ReportViewer
        Inherits talvilixCustomForm


#Region " talvilixApplication overrides "
        ''' <summary>
        ''' Setup is guarded by _loadInd, so activating the form again, for example after switching
        ''' windows, does not rebuild the filters or reopen the assistant.
        ''' </summary>
        Private Sub ReportViewer_Activated(sender As Object, e As EventArgs) Handles Me.Activated
            ' Only set up filters once
            If Not _loadInd Then
                ' An empty Parameter means the form was opened to choose stored reports, so the
                ' assistant is shown and the category list is filled; with a Parameter the report
                ' was already built in Load.
                If Me.Parameter = "" Then
                    Me.ShowFormAssistant()

                    SetDropDowns()
                End If
                ' Set even when a Parameter was given, so this block runs on the first activation
                ' only.
                _loadInd = True
            End If
        End Sub

        Private Sub ReportViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load

            ' Set size
            ppvReport.Dock = DockStyle.Fill
            pnlGrid.Dock = DockStyle.Fill

            SetHeader()

            ppvReport.Visible = True
            pnlGrid.Visible = True
            ppvReport.NavigationPanelVisible = False

            ' The Parameter prefix selects the source: "I..." means a C1FlexGrid; "PC..." keeps
            ' two characters because the rest is the title; anything else passes only its first
            ' letter, for example "R" for grid report options.
            If Me.Parameter <> "" Then
                ppvReport.Visible = True
                pnlGrid.Visible = True

                If Me.Parameter.StartsWith("I") Then
                    ' Print from a flexgrid
                    BuildReportI()
                Else
                    ' Print from a datagrid
                    BuildReport(If(Me.Parameter.StartsWith("PC"), "PC", Me.Parameter.Substring(0, 1)))
                End If
            End If
        End Sub

        Public Overrides Sub SetToolbars()
            MyBase.SetToolbars()

            AppVars.ThisApp.SetToolbarVisibility("ReportPublishing", True)
        End Sub
        ''' <summary>
        ''' Handles the report publishing toolbar buttons; any other target falls through and does
        ''' nothing.
        ''' </summary>
        Public Overrides Sub ProcessToolbarClick(ByVal Target As String, ByVal Parameter As String)

            Select Case Target
                Case "ReportOptions"
                    If grpFormAssistant.Visible Then
                        Me.HideFormAssistant()
                    Else
                        ' The category list is loaded lazily, the first time the options panel is
                        ' opened, if Activated did not already load it.
                        If Not _dropDownsSet Then
                            SetDropDowns()
                        End If
                        ShowFormAssistant()
                    End If
                    Exit Sub
                Case "ReportThumbnails"
                    ppvReport.NavigationPanelVisible = Not ppvReport.NavigationPanelVisible
                    Exit Sub
                Case "CancelReport"
                    ' Sets Cancel on C1Report1, the stored-report component; the reports built in
                    ' BuildReport and BuildReportI are separate instances.
                    C1Report1.Cancel = True
                    Exit Sub
            End Select
        End Sub
#End Region

#Region " Report functions "
        ''' <summary>
        ''' Fills the category drop-down from TpApp.GetReportList; each item takes the first column
        ''' as its ID and shows that value translated. On an error message or a Nothing table it
        ''' shows the error and leaves _dropDownsSet false, so the toolbar's ReportOptions tries
        ''' again.
        ''' </summary>
        Private Sub SetDropDowns()
            Dim msg As String = ""
            ' Get list of available reports from database
            Dim reports As DataTable = TpApp.GetReportList(msg)

            If msg <> "" Then
                briteZoGeneral.ShowError(msg)
                Exit Sub
            End If

            If IsNothing(reports) Then
                briteZoGeneral.ShowError("Error loading report list - data source empty")
                Exit Sub
            End If

            ddlListBox.ValueMember = "ID"
            ddlListBox.DisplayMember = "Text"

            For Each row As DataRow In reports.Rows
                Dim r As New ReportViewerReportName(CStr(row(0)), AppVars.ThisApp.TranslateText(CStr(row(0))))
                ddlListBox.Items.Add(r)
            Next
            ' Selecting the first item raises SelectedIndexChanged, which loads that category's
            ' report names into ulvReports.
            If ddlListBox.Items.Count > 0 Then ddlListBox.SelectedIndex = 0

            _dropDownsSet = True
        End Sub

        Private Sub SetHeader()
            Me.Header = "Report Viewer"
        End Sub

        ''' <summary>
        ''' Builds a report layout in code from the talvilixDataGrid in AppVars.GenObj. It sets page
        ''' setup from PublishOptions, adds a header with the title, a page footer, and a page
        ''' header with one caption per visible column. It adds detail fields at the same offsets
        ''' and one group per hidden group-by column. rType decides where the options and title come
        ''' from.
        ''' </summary>
        Private Sub BuildReport(ByVal rType As String)
            If Not IsNothing(AppVars.GenObj) Then
                Dim sql As String
                Dim x, y As Integer
                Dim fld As C1.C1Report.Field
                Dim ro As TallyProCommon.ReportOptions = Nothing
                Dim po As TallyProCommon.PublishOptions = Nothing
                Dim headerString As String = ""

                Dim g As briteZo.talvilixUserControls.talvilixDataGrid
                Dim c1r As C1.C1Report.C1Report

                Select Case rType
                    Case "R"
                        ' For "R" the grid's Tag holds ReportOptions: missing PublishOptions are
                        ' replaced by defaults, and the title comes from PageHeader. A failed cast
                        ' ends the build with no message and an empty preview.
                        Try
                            ro = CType(AppVars.GenObj.Tag, TallyProCommon.ReportOptions)
                            If IsNothing(ro.PublishOptions) Then
                                po = New TallyProCommon.PublishOptions
                            Else
                                po = ro.PublishOptions
                            End If
                            headerString = ro.PageHeader
                        Catch ex As Exception
                            Exit Sub
                        End Try

                    Case "P", "PP"
                        ' Get defaults etc
                        po = New TallyProCommon.PublishOptions

                    Case "PC"
                        Try
                            po = CType(AppVars.GenObj.Tag, TallyProCommon.PublishOptions)
                            ' For "PC" the title is whatever follows the two-letter prefix, so
                            ' "PCStock list" gives "Stock list" and a bare "PC" gives an empty
                            ' title.
                            headerString = IIf(Me.Parameter.Length <= 2, "", Me.Parameter.Substring(2))
                        Catch ex As Exception
                            Exit Sub
                        End Try
                End Select

                g = CType(AppVars.GenObj, briteZo.talvilixUserControls.talvilixDataGrid)

                ' Get the datagrid definitions
                c1r = New C1.C1Report.C1Report
                If c1r.IsBusy Then
                    Beep()
                Else


                    With c1r
                        .Clear()
                        .Font.Name = po.FontName
                        .Font.Size = po.FontSize
                        .ReportName = headerString
                    End With


                    ' Only the first table of the grid's DataSet is bound to the report.
                    c1r.DataSource.Recordset = g.DataSource.Tables(0)

                    With c1r.Layout
                        Dim pd As New PrintDocument
                        ' The layout width is in twips (1440 per inch) and is converted to
                        ' hundredths of an inch, the unit PrinterSettings.PaperSizes uses. This
                        ' value stays as the page width when no installed paper size has the name
                        ' in po.PaperSize.
                        Dim W As Double = .Width / 1440 * 100

                        For x = 0 To pd.PrinterSettings.PaperSizes.Count - 1
                            If pd.PrinterSettings.PaperSizes(x).PaperName = po.PaperSize Then
                                .PaperSize = pd.PrinterSettings.PaperSizes(x).Kind
                                ' In landscape the paper's height becomes the width across the
                                ' page.
                                W = IIf(po.Landscape, pd.PrinterSettings.PaperSizes(x).Height, pd.PrinterSettings.PaperSizes(x).Width)
                                Exit For
                            End If
                        Next x
                        pd = Nothing

                        ' Margins are held in hundredths of an inch and converted to twips, so a
                        ' margin of 50 becomes 50 / 100 * 1440 = 720.
                        .MarginTop = po.MarginTop / 100 * 1440
                        .MarginBottom = po.MarginBottom / 100 * 1440
                        .MarginLeft = po.MarginLeft / 100 * 1440
                        .MarginRight = po.MarginRight / 100 * 1440

                        .Orientation = IIf(po.Landscape, C1.C1Report.OrientationEnum.Landscape, C1.C1Report.OrientationEnum.Portrait)

                        ' The usable width is the paper width minus both margins, in twips. For a
                        ' width of 850 with margins of 50 each: (850 - 100) / 100 * 1440 = 10800.
                        ' The footer field, rules and group bands stretch to this.
                        .Width = (W - po.MarginLeft - po.MarginRight) / 100 * 1440

                    End With

                    With c1r.Sections(C1.C1Report.SectionTypeEnum.Header)
                        .Height = 500
                        .Visible = True
                        .BackColor = Color.FromArgb(&HC8, &HC8, &HC8)

                        fld = .Fields.Add("FldTitle", headerString, 0, 0, 8000, 500)
                        fld.Font.Size = po.FontSize + 2
                        fld.Font.Bold = True
                        fld.ForeColor = Color.FromArgb(&H64, 0, 0)
                    End With

                    With c1r.Sections(C1.C1Report.SectionTypeEnum.PageFooter)
                        .Height = 500
                        .Visible = True

                        ' A calculated expression that joins the quoted title with Now, so the
                        ' footer shows the title followed by the time the report is rendered.
                        sql = """" & headerString & " "" & Now"
                        fld = .Fields.Add("FldFtrLeft", sql, 0, 0, 4000, 300)
                        fld.Calculated = True

                        ' Page and Pages are evaluated by the report engine for each page, giving
                        ' text such as "Page 2 of 5".
                        sql = """Page "" & Page & "" of "" & Pages"
                        fld = .Fields.Add("FldFtrRight", sql, 4000, 0, 4000, 300)
                        fld.Calculated = True
                        fld.Align = C1.C1Report.FieldAlignEnum.LeftBottom
                        ' The right footer field starts at 4000 twips and is widened to reach the
                        ' right edge of the usable width.
                        fld.Width = c1r.Layout.Width - fld.Left

                        fld = .Fields.Add("FldLine", "", 0, 0, c1r.Layout.Width, 20)
                        fld.LineSlant = C1.C1Report.LineSlantEnum.Forward
                        fld.BorderStyle = C1.C1Report.BorderStyleEnum.Solid
                        fld.BorderColor = Color.FromArgb(0, 0, &H64)
                    End With

                    With c1r.Sections(C1.C1Report.SectionTypeEnum.PageHeader)
                        .Height = 500
                        .Visible = True

                        ' The captions are added while the report's default font is bold; the font
                        ' is set back to normal before the rule and detail fields are added.
                        c1r.Font.Bold = True
                        y = 0
                        For Each c As Infragistics.Win.UltraWinGrid.UltraGridColumn In g.grdData.DisplayLayout.Bands(0).Columns
                            If c.Hidden = False Then
                                ' Each column is given its grid width scaled by 1440 / 100 plus
                                ' 200 twips, so a width of 100 gives 1640. The next caption starts
                                ' 20 twips later, at 1660. Here y is the running left offset, not
                                ' a vertical position.
                                x = CInt(c.Width / 100 * 1440 + 200)

                                fld = .Fields.Add("fh" & c.Header.Caption, c.Header.Caption, y, 100, x, 200)

                                y += x + 20
                            End If
                        Next c

                        c1r.Font.Bold = False

                        fld = .Fields.Add("FldLine", "", 0, 400, c1r.Layout.Width, 20)
                        fld.LineSlant = C1.C1Report.LineSlantEnum.Forward
                        fld.LineWidth = 50
                        fld.BorderStyle = C1.C1Report.BorderStyleEnum.Solid
                        fld.BorderColor = Color.FromArgb(&H64, &H64, &H64)
                    End With

                    With c1r.Sections(C1.C1Report.SectionTypeEnum.Detail)
                        .Height = 250
                        .Visible = True

                        Dim p As Integer = 0
                        x = 0
                        For Each c As Infragistics.Win.UltraWinGrid.UltraGridColumn In g.grdData.DisplayLayout.Bands(0).Columns
                            If c.Hidden = False Then
                                x = CInt(c.Width / 100 * 1440 + 200)

                                ' The detail field's expression is the column key, so it evaluates
                                ' to that column's value in each row. The offsets repeat the
                                ' caption loop, so values line up under their captions.
                                fld = .Fields.Add("fd" & c.Header.Caption, c.Key, p, 100, x, 200)
                                fld.Calculated = True

                                p += x + 20
                            End If
                        Next c
                    End With

                    For Each c As Infragistics.Win.UltraWinGrid.UltraGridColumn In g.grdData.DisplayLayout.Bands(0).Columns
                        ' Hidden columns that the grid groups by become report groups sorted
                        ' ascending. Each group gets a header band reading "Caption : value", for
                        ' example "Region : North".
                        If c.Hidden And c.IsGroupByColumn Then
                            With c1r.Groups.Add("gh" & c.Header.Caption, c.Key, C1.C1Report.SortEnum.Ascending).SectionHeader
                                .Height = 300
                                .Visible = True

                                ' The expression joins the quoted caption with a bracketed
                                ' reference to the column key, so the key is read as a field name
                                ' even if it contains spaces.
                                sql = """" & c.Header.Caption & " : "" & [" & c.Key & "]"
                                fld = .Fields.Add("gd" & c.Header.Caption, sql, 0, 0, c1r.Layout.Width, 300)
                                fld.Calculated = True
                                fld.Align = C1.C1Report.FieldAlignEnum.RightTop
                                fld.Font.Bold = True
                                fld.Font.Size = 12
                                fld.BorderStyle = C1.C1Report.BorderStyleEnum.Solid
                                fld.BorderColor = Color.FromArgb(0, 0, &H96)
                                fld.BackStyle = C1.C1Report.BackStyleEnum.Opaque
                                fld.BackColor = Color.FromArgb(&H96, &H96, &HDC)
                                fld.MarginLeft = 100
                            End With

                        End If
                    Next c

                    ppvReport.Document = c1r
                End If
            End If
        End Sub

        ''' <summary>
        ''' Builds the report for a C1FlexGrid in AppVars.GenObj, with PublishOptions in its Tag.
        ''' The Parameter after "I" is "header|footer", so "ISales|Sales end" gives header "Sales"
        ''' and footer "Sales end", and text without a pipe is used for both. Only the page footer
        ''' and detail sections are set up; data comes from the DataTable copy made by
        ''' GetDataSource.
        ''' </summary>
        Private Sub BuildReportI()
            If Not IsNothing(AppVars.GenObj) Then
                Dim sql As String
                Dim x As Integer
                Dim fld As C1.C1Report.Field

                ' Get Report names
                Dim header As String = ""
                Dim footer As String = ""
                Dim po As TallyProCommon.PublishOptions = Nothing
                Try
                    po = CType(AppVars.GenObj.Tag, TallyProCommon.PublishOptions)
                    ' A Parameter of just "I" leaves both header and footer empty.
                    If Me.Parameter.Length > 1 Then
                        sql = Me.Parameter.Substring(1)
                        x = sql.IndexOf("|")
                        If x < 0 Then
                            header = sql
                            footer = sql
                        Else
                            header = sql.Substring(0, x)
                            footer = sql.Substring(x + 1)
                        End If
                    End If
                Catch ex As Exception
                    Exit Sub
                End Try

                ' Get the datagrid definitions
                Dim g As C1.Win.C1FlexGrid.C1FlexGrid
                Dim c1r As C1.C1Report.C1Report

                g = CType(AppVars.GenObj, C1.Win.C1FlexGrid.C1FlexGrid)
                c1r = New C1.C1Report.C1Report
                If c1r.IsBusy Then
                    Beep()
                Else
                    With c1r
                        .Clear()
                        .Font.Name = po.FontName
                        .Font.Size = po.FontSize
                        .ReportName = header
                    End With

                    ' The grid's cells are copied into a DataTable whose column names are "t"
                    ' followed by each column's caption.
                    c1r.DataSource.Recordset = GetDataSource(g)

                    With c1r.Layout
                        Dim pd As New PrintDocument
                        Dim W As Double = .Width / 1440 * 100

                        For x = 0 To pd.PrinterSettings.PaperSizes.Count - 1
                            If pd.PrinterSettings.PaperSizes(x).PaperName = po.PaperSize Then
                                .PaperSize = pd.PrinterSettings.PaperSizes(x).Kind
                                W = IIf(po.Landscape, pd.PrinterSettings.PaperSizes(x).Height, pd.PrinterSettings.PaperSizes(x).Width)
                                Exit For
                            End If
                        Next x
                        pd = Nothing

                        .MarginTop = po.MarginTop / 100 * 1440
                        .MarginBottom = po.MarginBottom / 100 * 1440
                        .MarginLeft = po.MarginLeft / 100 * 1440
                        .MarginRight = po.MarginRight / 100 * 1440

                        .Orientation = IIf(po.Landscape, C1.C1Report.OrientationEnum.Landscape, C1.C1Report.OrientationEnum.Portrait)

                        .Width = (W - po.MarginLeft - po.MarginRight) / 100 * 1440

                    End With

                    With c1r.Sections(C1.C1Report.SectionTypeEnum.PageFooter)
                        .Height = 500
                        .Visible = True

                        sql = """" & footer & " "" & Now"
                        fld = .Fields.Add("FldFtrLeft", sql, 0, 0, 4000, 300)
                        fld.Calculated = True

                        sql = """Page "" & Page & "" of "" & Pages"
                        fld = .Fields.Add("FldFtrRight", sql, 4000, 0, 4000, 300)
                        fld.Calculated = True
                        fld.Align = C1.C1Report.FieldAlignEnum.LeftBottom
                        fld.Width = c1r.Layout.Width - fld.Left

                        fld = .Fields.Add("FldLine", "", 0, 0, c1r.Layout.Width, 20)
                        fld.LineSlant = C1.C1Report.LineSlantEnum.Forward
                        fld.BorderStyle = C1.C1Report.BorderStyleEnum.Solid
                        fld.BorderColor = Color.FromArgb(0, 0, &H64)
                    End With

                    With c1r.Sections(C1.C1Report.SectionTypeEnum.Detail)
                        .Height = 250
                        .Visible = True

                        Dim p As Integer = 0
                        x = 0
                        For Each c As C1.Win.C1FlexGrid.Column In g.Cols
                            If c.Visible Then
                                x = CInt(c.Width / 100 * 1440 + 200)

                                ' The expression "t" & caption names the DataTable column that
                                ' GetDataSource created for the same grid column, so each field
                                ' shows that column's cell values.
                                fld = .Fields.Add("fd" & c.Caption, "t" & c.Caption, p, 100, x, 200)
                                fld.Calculated = True

                                p += x + 20
                            End If
                        Next c

                    End With

                    ppvReport.Document = c1r
                End If
            End If
        End Sub

        ''' <summary>
        ''' Copies the flexgrid into an untyped DataTable, column by column position, including
        ''' hidden columns. Row 0 is skipped as the caption row, so a grid with only that row gives
        ''' an empty table. Two columns with the same caption would give duplicate column names,
        ''' which DataTable rejects with an exception.
        ''' </summary>
        Private Function GetDataSource(ByVal flg As C1.Win.C1FlexGrid.C1FlexGrid) As DataTable
            Dim dt As New DataTable("Table")
            Dim dc As DataColumn

            ' Create the required columns
            For x As Integer = 0 To flg.Cols.Count - 1
                dc = New DataColumn("t" & flg.Cols(x).Caption)
                dt.Columns.Add(dc)
            Next x

            ' Add the rows
            For r As Integer = 1 To flg.Rows.Count - 1
                Dim dr As DataRow = dt.Rows.Add
                For x As Integer = 0 To flg.Cols.Count - 1
                    dr(x) = flg(r, x)
                Next x
            Next r

            Return dt
        End Function
#End Region

#Region " Form Control functions "
        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            ' Close form without action
            Me.HideFormAssistant()
        End Sub


        ''' <summary>
        ''' Clears the previous recordset and document first, so the preview does not keep showing
        ''' the last report while the new one is loaded.
        ''' </summary>
        Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
            C1Report1.DataSource.Recordset = Nothing
            ppvReport.Document = Nothing
            ppvReport.PreviewPane.PrinterSettings = Nothing
            ppvReport.Update()
            RunReport()
        End Sub

        ''' <summary>
        ''' Runs the selected stored report. It fetches the category's XML, loads the chosen report
        ''' by name, and reads its record source, which can raise the parameters dialog. It then
        ''' queries the database through TpApp.GetDataTable, translates the field texts and previews
        ''' the result. A failure at any step shows an error and leaves the preview empty.
        ''' </summary>
        Private Sub RunReport()
            Dim sql As String = ""

            ' Reset so a cancel from an earlier run does not stop this one;
            ' InitializeParametersDialog sets it when the user cancels.
            _reportCancelled = False

            Try
                Dim msg As String = ""
                Dim reportXML As XmlDocument = TpApp.GetReport(CType(ddlListBox.SelectedItem, ReportViewerReportName).ID, msg)

                If msg <> "" Then
                    briteZoGeneral.ShowError("Error loading report - " & msg)
                    Exit Sub
                End If

                If Not IsNothing(reportXML) Then
                    Try
                        ' The report name is the key of the first selected list item, the
                        ' untranslated name that GetReportInfo returned.
                        C1Report1.Load(reportXML, ulvReports.SelectedItems(0).Key)
                    Catch ex As Exception
                        briteZoGeneral.ShowError("Error loading report - " & ex.Message)
                        Exit Sub
                    End Try

                Else
                    briteZoGeneral.ShowError("Error loading report - No report source found")
                    Exit Sub
                End If

                sql = C1Report1.DataSource.GetRecordSource(True)
                ' True when the user cancelled the parameters form, in which case no query is
                ' sent.
                If _reportCancelled Then Exit Sub
                ' Every # in the record source is turned into a single quote before the text is
                ' sent as the query.
                sql = sql.Replace("#", "'")
                Dim myData As DataTable = TpApp.GetDataTable(sql)

                If IsNothing(myData) Then
                    briteZoGeneral.ShowError("Error in obtaining report data")
                    Exit Sub
                End If

                ' Translate the field texts
                For Each fld As C1.C1Report.Field In C1Report1.Fields
                    ' Translation runs after Load, so it applies to the fields of the report just
                    ' loaded, and before the data is attached.
                    fld.Text = AppVars.ThisApp.TranslateText(fld.Text)
                Next

                ' Load the data source
                C1Report1.DataSource.Recordset = myData

                ppvReport.Document = C1Report1
            Catch ex As Exception
                briteZoGeneral.ShowError("Error loading report - " & ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' When the category changes, the category's XML is fetched again and the report names it
        ''' contains are listed, each keyed by its raw name and shown translated. btnOk is then
        ''' disabled until a report in the new list is clicked.
        ''' </summary>
        Private Sub ddlListBox_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlListBox.SelectedIndexChanged
            ' Load data source with reports in new selected category
            Dim reportCategory As String = ddlListBox.Text

            Dim reportInfo() As String
            Try
                Dim msg As String = ""
                Dim reportXML As XmlDocument = TpApp.GetReport(CType(ddlListBox.SelectedItem, ReportViewerReportName).ID, msg)
                If msg <> "" Then
                    briteZoGeneral.ShowError("Error loading report - " & msg)
                    Exit Sub
                End If
                reportInfo = C1Report1.GetReportInfo(reportXML)
            Catch ex As Exception
                briteZoGeneral.ShowError("Error reading report definitions from XML file")
                Exit Sub
            End Try
            If IsNothing(reportInfo) Then
                briteZoGeneral.ShowError("Invalid report definition XML file")
                Exit Sub
            Else

                Try
                    With ulvReports
                        .Enabled = True

                        ' A zero image size shows the items as plain text without icons.
                        .ViewSettingsList.ImageSize = New Size(0, 0)

                        .Items.Clear()
                        ' Add returned strings to the report listview
                        For i As Integer = 0 To reportInfo.Length - 1
                            .Items.Add(reportInfo(i), AppVars.ThisApp.TranslateText(reportInfo(i)))
                        Next
                    End With
                Catch ex As Exception
                    briteZoGeneral.ShowError("Error reading text from XML file")

                    Exit Sub
                End Try
            End If

            btnOk.Enabled = False

        End Sub
        Private Sub ulvReports_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ulvReports.Click
            SelectReportItem()

        End Sub
        ''' <summary>
        ''' Stores the active item's key in _reportName for the parameters form and enables the run
        ''' button. With no active item, both the button and the name stay as they were.
        ''' </summary>
        Private Sub SelectReportItem()
            Dim myViewer As Infragistics.Win.UltraWinListView.UltraListView = ulvReports
            If Not IsNothing(myViewer.ActiveItem) Then
                ' Enable 'Run report' button
                Me.btnOk.Enabled = True
                _reportName = myViewer.ActiveItem.Key
            End If

        End Sub
        ''' <summary>
        ''' A double-click selects the report and runs it at once, without using btnOk.
        ''' </summary>
        Private Sub ulvReports_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ulvReports.DoubleClick
            SelectReportItem()
            RunReport()
        End Sub
        ''' <summary>
        ''' Replaces C1Report's own parameter prompt with the Parameters form. When the report has
        ''' no parameters there is nothing to ask. If the user cancels, both rep.Cancel and
        ''' _reportCancelled are set, so RunReport also stops before querying.
        ''' </summary>
        Private Sub C1Report1_InitializeParametersDialog(sender As Object, e As C1.C1Report.DialogEventArgs) Handles C1Report1.InitializeParametersDialog
            e.ShowDialog = False
            Dim parms As C1.C1Report.ReportParameterCollection = e.Parameters
            If parms.Count = 0 Then Exit Sub

            Dim rep As C1.C1Report.C1Report = CType(sender, C1.C1Report.C1Report)

            ' Show parameter dialog
            Dim p As New Parameters(parms, _reportName)
            Dim result As DialogResult = p.ShowDialog
            p.Dispose()
            If result <> DialogResult.OK Then
                ' User cancelled dialog - cancel report
                rep.Cancel = True
                _reportCancelled = True
                Exit Sub
            End If

            ' A report that has a CompanyName field gets the current user's company name.
            If rep.Fields.Contains("CompanyName") Then
                rep.Fields("CompanyName").Text = fenmeVex.talvilixAppVars.ThisApp.CurrentUser.Company.Name
            End If

            ' Parameters are matched by position to fields named Param1, Param2 and so on. A
            ' missing field only skips the display; the parameter value is still used.
            For c As Integer = 0 To parms.Count - 1
                If rep.Fields.Contains("Param" & (c + 1).ToString) Then
                    Select Case parms(c).Type.Name.ToUpper
                        Case "DATETIME"
                            ' Date range selection required
                            rep.Fields("Param" & (c + 1).ToString).Text = Format(parms(c).Value, "dd MMM yyyy")
                        Case "STRING"
                            ' Drop down list selection required
                            Dim pipePos As Integer = parms(c).Value.ToString.IndexOf("|")
                            If pipePos = -1 Then
                                rep.Fields("Param" & (c + 1).ToString).Text = parms(c).Value.ToString
                            Else
                                ' Show second part of dropdown list item value as value range in report
                                rep.Fields("Param" & (c + 1).ToString).Text = parms(c).Value.ToString.Substring(pipePos + 1, parms(c).Value.ToString.Length - pipePos - 1)

                                ' Set value of parameter as first part of dropdown list item value
                                parms(c).Value = parms(c).Value.ToString.Substring(0, pipePos)
                            End If
                        Case Else
                            rep.Fields("Param" & (c + 1).ToString).Text = parms(c).Value.ToString
                    End Select
                End If
            Next

        End Sub
#End Region

#Region " Form level variables "
        ''' <summary>
        ''' True after the first Activated event has run its setup.
        ''' </summary>
        Private _loadInd As Boolean
        ''' <summary>
        ''' Set by the parameters handler on cancel and checked by RunReport.
        ''' </summary>
        Private _reportCancelled As Boolean
        ''' <summary>
        ''' True once SetDropDowns has filled the category list.
        ''' </summary>
        Private _dropDownsSet As Boolean
        ''' <summary>
        ''' Key of the last clicked report, passed to the Parameters form.
        ''' </summary>
        Private _reportName As String
#End Region

    End Class

End Namespace
