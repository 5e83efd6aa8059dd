Imports briteZo
Imports briteZo.talvilixUserControls
Imports Xunit

''' <summary>
''' CRM, documents and workflow jobs, behind the licence check, from where the
''' main window offers them.
''' </summary>
Public Class CrmClientJobTests
    <Fact>
    Public Sub LetterFromATemplateMergesTheClientAndIsSavedAndReopened()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Address1, Status) VALUES (1, 'ACME', 'Acme Ltd', '1 High Street', 0)")
            s.Execute("INSERT INTO StandardDocuments (csl_Company, ID, Name, Type, AppObject) VALUES (1, 1, 'Welcome letter', '0', 'S')")
            ' The template, as the document designer stores it: text with the client's merge fields.
            SaveTemplate("1", "Dear , of ", 5, New TXTextControl.TextField("Title") With {.Name = "Clients|Clients|Title|Title|False"}, New TXTextControl.TextField("Address1") With {.Name = "Clients|Clients|Address1|Address1|True"})
            s.Main.Show()
            Application.DoEvents()

            ' The client's detail view, its Documents tab, toolbar "AddDocument": built from the template, titled.
            Dim clients As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            clients.ProcessToolbarClick("talvilix_ViewDetails", "")
            Dim docs As talvilixDataGrid = BriteZoScreenTests.AllControls(s.Main.ActiveMdiChild).OfType(Of talvilixDataGrid)().Single(Function(g) g.DataViewInst.ID = "Documents")
            Dim log As New Dialogs()
            log.Answer(Of TallyProWin.WinForms.NewDocument)(
                Sub(f)
                    Ctl(Of Infragistics.Win.UltraWinEditors.UltraOptionSet)(f, "rblSelect").Value = "D"
                    Ctl(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(f, "ddlStandardDocuments").SelectedIndex = 0
                    Ctl(Of Control)(f, "txtTitle").Text = "Welcome to Acme"
                    Ctl(Of Button)(f, "btnAccept").PerformClick()
                End Sub)
            log.Run(Sub() docs.ProcessToolbarClick("AddDocument", ""))
            Assert.Empty(log.Messages)
            Assert.Equal("Welcome to Acme", s.Scalar("SELECT Title FROM Documents WHERE Code = 'S' AND ObjectCode = 'ACME'"))

            ' Toolbar "ViewDocument" on the listed letter: the stored letter holds the client's fields.
            docs.grdData.ActiveRow = docs.grdData.Rows.Single()
            log.Run(Sub() docs.ProcessToolbarClick("ViewDocument", ""))
            Assert.Empty(log.Messages)
            Dim viewer As TallyProWin.WinForms.DocumentViewer = CType(s.Main.ActiveMdiChild, TallyProWin.WinForms.DocumentViewer)
            Assert.Equal("Dear Acme Ltd, of 1 High Street", Ctl(Of TXTextControl.TextControl)(viewer, "txcDoc").Text)
        End Using
    End Sub

    <Fact>
    Public Sub FollowUpActionsReminderEmailArrivesInThePickupFolder()
        Using s As New TpWinSession()
            ' The pickup folder of the test's own App.config.
            Dim folder As String = "/tmp/TallyPro/ClientMail"
            Dim before As String() = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder), {})
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO ActionTypes (csl_Company, Id, Description, Source) VALUES (1, 1, 'Phone call', 'S')")
            s.Execute("UPDATE csl_Users SET Email = 'admin@example.com' WHERE csl_Company = 1")
            s.Main.Show()
            Application.DoEvents()

            ' Clients grid, toolbar "Actions": a follow-up for tomorrow with its reminder e-mail.
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            Dim log As New Dialogs()
            log.Answer(Of TallyProWin.WinForms.Action)(Sub(f) CrmJobTests.FillAction(f, True))
            log.Run(Sub() grid.ProcessToolbarClick("Actions", ""))
            Assert.Empty(log.Messages)
            Dim mail As String = IO.File.ReadAllText(IO.Directory.GetFiles(folder).Except(before).Single())
            Assert.Contains("To: admin@example.com", mail)
            Assert.Contains("Subject: Action Required", mail)
            Assert.Contains("Chase the accounts", mail)
        End Using
    End Sub

    <Fact>
    Public Sub MergingTwoClientsLeavesTheContactsWithTheClientKept()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status, Balance, BalanceBF) VALUES (1, 'ACME', 'Acme Ltd', 0, 100, 10)")
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status, Balance, BalanceBF) VALUES (1, 'ACME2', 'Acme Limited', 0, 50, 5)")
            s.Execute("INSERT INTO ClientContacts (csl_Company, Number, Name, SalesCode) VALUES (1, 1, 'Jane Smith', 'ACME2')")
            s.Main.Show()
            Application.DoEvents()

            ' "Merge data" in the main window's navigation: ACME2 merged into ACME, confirmed.
            MainWindowTests.OpenLink(s.Main, "Clients and jobs", "Merge data")
            Dim f As TallyProWin.WinForms.MergeData = CType(s.Main.ActiveMdiChild, TallyProWin.WinForms.MergeData)
            Assert.Equal({"Merge client [ACME2 - Acme Limited] into [ACME - Acme Ltd]? [ACME2 - Acme Limited] will be removed.", "The change has been made."}, Merge(f, "ACME2", "ACME"))
            Assert.Equal("ACME", s.Scalar("SELECT SalesCode FROM ClientContacts WHERE Number = 1"))
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM SalesLedger WHERE Code = 'ACME2'")))
            Assert.Equal(150D, CDec(s.Scalar("SELECT Balance FROM SalesLedger WHERE Code = 'ACME'")))
        End Using
    End Sub

    ''' <summary>On the MergeData screen: the code merged, the kept one picked from the "to" box's list, "Proceed" confirmed; returns the messages shown.</summary>
    Friend Shared Function Merge(f As TallyProWin.WinForms.MergeData, merged As String, kept As String) As List(Of String)
        Ctl(Of Infragistics.Win.UltraWinGrid.UltraCombo)(f, "cboFrom").Value = merged
        Dim toBox As ComboBox = Ctl(Of Infragistics.Win.UltraWinGrid.UltraCombo)(f, "cboTo").Controls.OfType(Of ComboBox)().Single()
        toBox.DroppedDown = True
        toBox.SelectedIndex = toBox.FindStringExact(kept)
        toBox.DroppedDown = False
        Dim log As New Dialogs()
        log.Reply(DialogResult.Yes)
        log.Run(Sub() Ctl(Of Button)(f, "btnProceed").PerformClick())
        Return log.Messages
    End Function

    ''' <summary>Saves standard document id as the document designer stores it: the text with one merge field at the position and one at its end.</summary>
    Friend Shared Sub SaveTemplate(id As String, text As String, at As Integer, field As TXTextControl.TextField, lastField As TXTextControl.TextField)
        Dim template As New TXTextControl.TextControl()
        template.Text = text
        template.Selection.Start = at
        template.TextFields.Add(field)
        template.Selection.Start = template.Text.Length
        template.TextFields.Add(lastField)
        Dim content() As Byte = Nothing
        template.Save(content, TXTextControl.BinaryStreamType.InternalFormat)
        Assert.True(New TallyProCommon.StandardDocument With {.Id = id}.SaveDocument(content))
    End Sub

    Private Shared Function Ctl(Of T As Control)(f As Control, name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function
End Class
