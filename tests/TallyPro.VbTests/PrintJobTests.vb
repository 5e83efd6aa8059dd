Imports briteZo.talvilixUserControls
Imports Infragistics.Win.UltraWinGrid
Imports Xunit

''' <summary>
''' Print jobs, behind the licence check: each prints to the default printer, the
''' CUPS queue .ci/printer sets up, whose device is the file read here.
''' </summary>
Public Class PrintJobTests
    Private Const Printed As String = "/tmp/TallyPro/Printed/out.prn"

    ''' <summary>Clients grid, toolbar "StandardLetter", then the viewer's "PrintWatermark": the letter is printed under the typed watermark.</summary>
    <Fact>
    Public Sub StandardLetterIsPrintedWithItsWatermark()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO StandardDocuments (csl_Company, ID, Name, Type, AppObject) VALUES (1, 1, 'Year end letter', 1, 'S')")
            Dim template As New TXTextControl.TextControl With {.Text = "Dear client"}
            Dim content() As Byte = Nothing
            template.Save(content, TXTextControl.BinaryStreamType.InternalFormat)
            Assert.True(New TallyProCommon.StandardDocument With {.Id = "1"}.SaveDocument(content))
            s.Main.Show()
            Application.DoEvents()
            Dim clients As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            Dim log As New Dialogs()
            log.Answer(Of TallyProWin.WinForms.SelectDocument)(Sub(f) CType(f.Controls.Find("btnAccept", True)(0), Button).PerformClick())
            log.Run(Sub() clients.ProcessToolbarClick("StandardLetter", ""))
            Dim viewer = s.Main.MdiChildren.OfType(Of TallyProWin.WinForms.DocumentViewer)().Single()

            Dim lines = PrintedLines(Sub() viewer.ProcessToolbarClick("PrintWatermark", ""), "COPY")
            Assert.Contains("COPY", lines)
            Assert.Contains("Dear client", lines)
        End Using
    End Sub

    ''' <summary>Reports group "Report views", a report run, toolbar "talvilix_Print": the preview's Print button prints the listed rows under the report's header.</summary>
    <Fact>
    Public Sub ReportGridIsPrinted()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0), (1, 'BETA', 'Beta plc', 1)")
            s.Main.Show()
            Application.DoEvents()
            Dim views = MainWindowTests.OpenFromNavigation(s.Main, "Reports", "Report views")
            views.grdData.ActiveRow = views.grdData.Rows.Cast(Of UltraGridRow)().Single(Function(r) CStr(r.Cells("Name").Value) = "Clients by status")
            views.ProcessToolbarClick("talvilix_RunRepView", "")
            Dim params = s.Main.MdiChildren.OfType(Of briteZo.briteZoForms.talvilixReportParams)().Single()
            Dim entry = CType(params.Controls.Find("dtaParams", True)(0), talvilixDataEntry)
            CType(entry.DataFormInst.GetControl("Status").Control, Control).Text = "1"
            Assert.Empty(New Dialogs().Run(Sub() params.ProcessToolbarClick("talvilix_RunRep", "")))
            Dim report = s.Main.MdiChildren.OfType(Of briteZo.briteZoForms.talvilixReportViewForm)().Single()

            Dim lines = PrintedLines(Sub() report.ProcessToolbarClick("talvilix_Print", ""))
            Assert.Contains(lines, Function(l) l.StartsWith("Clients by status"))
            Assert.Contains(lines, Function(l) l.Contains("BETA"))
            Assert.DoesNotContain(lines, Function(l) l.Contains("ACME"))
        End Using
    End Sub

    ''' <summary>Main menu "Roles and access levels", toolbar "talvilix_Print": the listed menu items are printed under the company's name.</summary>
    <Fact>
    Public Sub RolesAndAccessLevelReportIsPrinted()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            s.Main.OpenLinkTarget(New fenmeVex.talvilixLink("0#talvilix_RolesAndAccessLevelReport"))
            Dim report = s.Main.MdiChildren.OfType(Of briteZo.WinForms.RolesAndAccessLevelReport)().Single()

            Dim lines = PrintedLines(Sub() report.ProcessToolbarClick("talvilix_Print", ""))
            Assert.Contains(CStr(s.Scalar("SELECT Name FROM csl_Companies WHERE csl_Company = 1")), lines)
            Assert.Contains(lines, Function(l) l.Contains("Change password"))
        End Using
    End Sub

    ''' <summary>Posting batches, toolbar "NewBatch", a nominal journal typed, then Options "Print": the batch's postings are printed.</summary>
    <Fact>
    Public Sub PostingBatchIsPrinted()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO NominalLedger (csl_Company, Code, Title, Type, Balance) VALUES (1, '4000', 'Fees', 'P', 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Posting batches")
            Dim lines As List(Of String) = Nothing
            Dim d As New Dialogs()
            d.Reply(DialogResult.No).Answer(Of TallyProWin.WinForms.NewPostingBatch)(Sub(f) AccountingJobTests.Choose(f, "NJ"))
            d.Answer(Of TallyProWin.WinForms.PostingOptions)(
                Sub(f)
                    CType(f.Controls.Find("opsOptions", True)(0), Infragistics.Win.UltraWinEditors.UltraOptionSet).CheckedIndex = 2
                    CType(f.Controls.Find("btnAccept", True)(0), Button).PerformClick()
                End Sub)
            Dim watch As New Timer With {.Interval = 100}
            Dim activated As Boolean = False
            AddHandler watch.Tick,
                Sub()
                    Dim f = Application.OpenForms.OfType(Of TallyProWin.WinForms.SimplePostings)().FirstOrDefault()
                    If f Is Nothing OrElse Not f.Visible Then Exit Sub
                    ' Under Xvfb no window manager activates the new dialog; the user's click on it does.
                    If Not activated Then activated = True : GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {EventArgs.Empty}) : Exit Sub
                    Dim g = CType(f.Controls.Find("grdPostings", True)(0), UltraGrid)
                    If g.DataSource Is Nothing OrElse Application.OpenForms.OfType(Of TallyProWin.WinForms.NewPostingBatch)().Any() Then Exit Sub
                    watch.Dispose()
                    For Each cell In {"Code", "NominalCode"}
                        g.Rows(0).Cells(cell).Activate()
                        g.Rows(0).Cells(cell).Value = "4000"
                    Next
                    g.Rows(0).Cells("Date").Activate()
                    lines = PrintedLines(Sub() CType(f.Controls.Find("btnOptions", True)(0), Button).PerformClick())
                    f.Close()
                End Sub
            watch.Start()
            d.Run(Sub() grid.ProcessToolbarClick("NewBatch", ""))
            Assert.Contains(lines, Function(l) l.Contains("4000"))
        End Using
    End Sub

    ''' <summary>
    ''' Runs the print job, answering its dialogs as the user does (the watermark typed, the print
    ''' dialog's OK, the preview's Print button), and returns the texts that reached the printer, one per
    ''' run of text drawn (a row's neighbouring cells may share one).
    ''' </summary>
    Friend Shared Function PrintedLines(job As Action, Optional watermark As String = "") As List(Of String)
        IO.File.Delete(Printed)
        Dim watch As New Timer With {.Interval = 50}
        AddHandler watch.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible).ToList()
                    If f.Text = "Print With Watermark" Then
                        f.Controls.OfType(Of TextBox)().Single().Text = watermark
                        f.Controls.OfType(Of Button)().Single(Function(b) b.Text = "OK").PerformClick()
                    ElseIf f.GetType().Name = "DialogForm" AndAlso f.AcceptButton IsNot Nothing Then
                        CType(f.AcceptButton, Button).PerformClick()
                    ElseIf TypeOf f Is PrintPreviewDialog Then
                        Dim bar = f.Controls.OfType(Of ToolBar)().Single()
                        GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, {New ToolBarButtonClickEventArgs(bar.Buttons(0))})
                        f.Close()
                    End If
                Next
            End Sub
        watch.Start()
        Try
            job()
        Finally
            watch.Dispose()
        End Try
        ' CUPS writes the job's file once its filter has run.
        Dim waited As Integer = 0
        While (Not IO.File.Exists(Printed) OrElse Not IO.File.ReadAllText(Printed).Contains("%%EOF")) AndAlso waited < 20000
            Threading.Thread.Sleep(200)
            waited += 200
        End While
        ' Cairo's PostScript shows each drawn string as one [(..)kern(..)]TJ array, which may span lines.
        Dim shown = Text.RegularExpressions.Regex.Matches(IO.File.ReadAllText(Printed), "\[((?:\((?:\\.|[^\\)])*\)|[^\](])*)\]\s*TJ")
        Return shown.Cast(Of Text.RegularExpressions.Match)().Select(Function(t) String.Concat(Text.RegularExpressions.Regex.Matches(t.Groups(1).Value, "\(((?:\\.|[^\\)])*)\)").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value))).ToList()
    End Function
End Class
