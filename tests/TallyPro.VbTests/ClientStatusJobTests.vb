Imports briteZo
Imports briteZo.briteZoForms
Imports briteZo.talvilixUserControls
Imports Infragistics.Win.UltraWinToolbars
Imports Xunit

''' <summary>
''' Client status changes from the Clients grid's toolbar, behind the licence check:
''' EventOverride's ChangeStatus rules refuse a client with unbilled time and change one with none.
''' </summary>
Public Class ClientStatusJobTests
    <Fact>
    Public Sub ClientWithUnbilledTimeIsRefusedAndAClientWithNoneIsMadeDormant()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'BETA', 'Beta plc', 0)")
            ' Unbilled time on ACME: the company's Professional costing refuses the move with the amount.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tSource, tLedger, tMainCode, tDate, tValue5, tValue2, tValue1, tConsolidation) VALUES (1, 9001, 1, 1, 0, 1, 'TS', 'C', 'ACME', GETDATE(), 2, 80, 1234.5, 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")

            CrmJobTests.SelectRow(grid, "Code", "ACME")
            Dim shown As List(Of String) = New Dialogs().Reply(DialogResult.Yes).Run(Sub() ClickTool(s.Main, "ChangeStatusDormant"))
            Assert.Contains(shown, Function(m) m.Contains("(1,234.50)"))
            Assert.Equal(0L, CLng(s.Scalar("SELECT Status FROM SalesLedger WHERE Code = 'ACME'")))

            CrmJobTests.SelectRow(grid, "Code", "BETA")
            shown = New Dialogs().Reply(DialogResult.Yes).Run(Sub() ClickTool(s.Main, "ChangeStatusDormant"))
            Assert.Equal(8L, CLng(s.Scalar("SELECT Status FROM SalesLedger WHERE Code = 'BETA'")))
        End Using
    End Sub

    ''' <summary>Clicks the main window's toolbar button for the item, as the user does.</summary>
    Private Shared Sub ClickTool(main As talvilixMain, itemId As String)
        Dim manager As UltraToolbarsManager = CType(GetType(talvilixMain).GetProperty("tlbManager", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(main), UltraToolbarsManager)
        Dim shownBar As UltraToolbar = manager.Toolbars.Cast(Of UltraToolbar)().Single(Function(t) t.Visible AndAlso t.Key = "TLB_DTV_Clients")
        main.ProcessToolbarLink(shownBar.Tools.Cast(Of ToolBase)().Single(Function(t) t.Key = "tlb_" & itemId))
    End Sub
End Class
