Imports briteZo
Imports briteZo.talvilixUserControls
Imports Xunit

''' <summary>
''' Data views list the rows their names say, behind the licence check, opened from the
''' navigation links and driven from their toolbars.
''' </summary>
Public Class DataViewJobTests
    <Fact>
    Public Sub ToDoListsTheUsersOpenActionsUntilMarkedDone()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO Actions (csl_Company, Number, UserNumber, ToDo, Description) VALUES (1, 1, 1, 1, 'Call Acme')")
            s.Execute("INSERT INTO Actions (csl_Company, Number, UserNumber, ToDo, Description) VALUES (1, 2, 1, 0, 'Sent letter')")
            s.Execute("INSERT INTO Actions (csl_Company, Number, UserNumber, ToDo, Description) VALUES (1, 3, 2, 1, 'Someone else''s call')")
            s.Main.Show()
            ' Pumping pending window messages lets the shown main window finish handling its load
            ' before the navigation links are used.
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Documents and actions", "To do")
            Assert.Equal({"Call Acme"}, grid.GetAllDisplay())
            ' The toolbar action works on the grid's active row, so the one remaining row is made
            ' active first; Single() also fails the test if the view did not hold exactly one row.
            grid.grdData.ActiveRow = grid.grdData.Rows.Single()
            Dim log As New Dialogs()
            log.Run(Sub() grid.ProcessToolbarClick("MarkDone", ""))
            ' Run answers any box the action opens and returns the texts it saw, so an empty list
            ' means MarkDone raised neither an error nor a question.
            Assert.Empty(log.Messages)
            ' A row count of 0 shows that the grid reloaded after the action and that the marked
            ' action dropped out of the view.
            Assert.Equal(0, grid.RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub MyClientsListsTheClientsAddedToFavourites()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'BETA', 'Beta plc', 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim clients As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            ' Both clients have status 0, but only BETA is selected before AddMyClients, so My
            ' clients must list "Beta plc" alone.
            CrmJobTests.SelectRow(clients, "Code", "BETA")
            Dim log As New Dialogs()
            log.Run(Sub() clients.ProcessToolbarClick("AddMyClients", ""))
            Assert.Empty(log.Messages)
            Assert.Equal({"Beta plc"}, MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "My clients").GetAllDisplay())
        End Using
    End Sub

    <Fact>
    Public Sub ClientViewsListTheirOwnStatus()
        Using s As New TpWinSession()
            For Each c In {"LIVE|0", "PROS|3", "DORM|8", "GONE|9"}
                ' Each entry packs a code and a status around "|", and the code is used as the
                ' title too, so the display value checked later equals the code; "PROS|3" inserts
                ' code PROS, title PROS, status 3.
                s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, '" & c.Split("|"c)(0) & "', '" & c.Split("|"c)(0) & "', " & c.Split("|"c)(1) & ")")
            Next
            s.Main.Show()
            Application.DoEvents()
            For Each v In {"Clients|LIVE", "Prospective clients|PROS", "Dormant clients|DORM", "Deleted clients|GONE"}
                ' Each pair names a navigation link and the one code it must show; "Dormant
                ' clients|DORM" expects only the status 8 row, so each view must exclude the other
                ' three statuses.
                Assert.Equal({v.Split("|"c)(1)}, MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", v.Split("|"c)(0)).GetAllDisplay())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CashBookTransactionsListTheBankLedgersRows()
        Using s As New TpWinSession()
            For Each r In {"1|B|Bank payment", "2|S|Sales side", "3|N|Nominal side"}
                Dim p() As String = r.Split("|"c)
                ' The three postings share batch, source and value and differ only in ledger
                ' letter and memo.
                s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tSource, tLedger, tMainCode, tDate, tMemo, tValue1, tBool) VALUES (1, " & p(0) & ", 1, 1, 1, 1, 'BP', '" & p(1) & "', 'B1', GETDATE(), '" & p(2) & "', -40, 0)")
            Next
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Cash book transactions")
            ' The memo is read straight from the grid cells, so this check depends only on the
            ' tMemo column and not on the view's display text.
            Assert.Equal({"Bank payment"}, grid.grdData.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Select(Function(r) CStr(r.Cells("tMemo").Value)))
            ' The ledger letter comes back as stored.
            grid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Posting batches")
            ' The letters are sorted before comparing because the row order of the posting batches
            ' view is not under test; all three ledgers must appear.
            Assert.Equal({"B", "N", "S"}, grid.grdData.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Select(Function(r) CStr(r.Cells("tLedger").Value)).OrderBy(Function(l) l))
        End Using
    End Sub

    <Fact>
    Public Sub TaxTransactionsListTheTaxControlAccountsPostings()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO csl_Config (csl_Company, Code, Data) VALUES (1, 'ATLC', '2200')")
            ' The postings are written into the company's current period because the periods panel
            ' starts there; another period would leave the grid empty.
            Dim period As Integer = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PeriodNumber
            ' Only the first row is expected: the second is on nominal 4000 rather than the 2200
            ' held in the ATLC setting, and the third shares 2200 but has source BR.
            For Each r In {"1|SI|2200|VAT on invoice", "2|SI|4000|Fees", "3|BR|2200|VAT on receipt"}
                Dim p() As String = r.Split("|"c)
                s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tSource, tLedger, tNomCode, tDate, tMemo, tValue1) VALUES (1, " & p(0) & ", 1, " & period & ", 1, 1, '" & p(1) & "', 'N', '" & p(2) & "', GETDATE(), '" & p(3) & "', -20)")
            Next
            s.Main.Show()
            Application.DoEvents()
            ' The periods panel starts on the current period and standard accounting.
            Assert.Equal({"VAT on invoice"}, MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Tax transactions").GetAllDisplay())
        End Using
    End Sub

    <Fact>
    Public Sub EmailFromTheClientsGridIsAddressedToTheClient()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status, Email) VALUES (1, 'ACME', 'Acme Ltd', 0, 'office@acme.example')")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            CrmJobTests.SelectRow(grid, "Code", "ACME")
            Dim log As New Dialogs()
            log.Run(Sub() grid.ProcessToolbarClick("Email", ""))
            Assert.Empty(log.Messages)
            ' The Email action must leave the editor as the active MDI child; the cast fails the
            ' test if any other form came up.
            Dim editor = CType(s.Main.ActiveMdiChild, TallyProWin.WinForms.EmailEditor)
            Dim toBox As talvilixDropDownList = CType(editor.Controls.Find("cmbTo", True)(0), talvilixDropDownList)
            ' The first entry of the To list joins the client's title and its Email column as
            ' "title <address>".
            Assert.Equal("Acme Ltd <office@acme.example>", toBox.Items(0).DisplayText)
        End Using
    End Sub
End Class
