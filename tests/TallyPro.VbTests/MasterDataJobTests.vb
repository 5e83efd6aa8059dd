Imports briteZo
Imports briteZo.briteZoForms
Imports briteZo.talvilixUserControls
Imports Xunit

''' <summary>
''' Master data on TallyPro's data forms, behind the licence check: records added and
''' edited through their data views and forms with TallyPro's EventOverride rules.
''' </summary>
Public Class MasterDataJobTests
    <Fact>
    Public Sub ClientAddedAndTheSamePostcodeRuleCancelsASecondClientsSave()
        Using s As New TpWinSession()
            ' The numeric Status control is limited to one digit; its default 0 fits.
            s.Execute("UPDATE csl_AppStructure SET Data = REPLACE(Data, '<DataField>Status</DataField>', '<DataField>Status</DataField><MaxLength>1</MaxLength>') WHERE Section = 'DataForms' AND Data LIKE '<DataForm><ID>DTF_Client</ID>%'")
            Assert.True(s.App.GetFullData())
            Dim grid As talvilixDataGrid = Nothing, log As New Dialogs()
            Dim detail As talvilixDetailViewForm = AddNew(s, "Clients and jobs", "Clients", grid, log)
            SetText(detail, "Code", "ACME")
            SetText(detail, "Title", "Acme Ltd")
            SetText(detail, "Postcode", "AB1 2CD")
            Assert.Empty(Save(detail, log))
            Assert.Equal("Acme Ltd", s.Scalar("SELECT Title FROM SalesLedger WHERE Code = 'ACME'"))
            Assert.Equal(0L, CLng(s.Scalar("SELECT Status FROM SalesLedger WHERE Code = 'ACME'")))

            ' A second client at the same postcode: the rule lists the first; No cancels the save.
            log.Run(Sub() grid.ProcessToolbarClick("talvilix_AddNew", ""))
            detail = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            SetText(detail, "Code", "BETA")
            SetText(detail, "Title", "Beta plc")
            SetText(detail, "Postcode", "AB12CD")
            Dim asked As String = Nothing
            log.Answer(Of talvilixErrorDialog)(Sub(d)
                                                   asked = d.Message
                                                   d.DialogResult = DialogResult.No
                                               End Sub)
            Save(detail, log)
            Assert.Contains("ACME - Acme Ltd", asked)
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM SalesLedger WHERE Code = 'BETA'")))
        End Using
    End Sub

    <Fact>
    Public Sub JobAddedWithTheNextJobCode()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            s.Execute("INSERT INTO CostLedger (csl_Company, Code, Title, SalesCode, Status) VALUES (1, '41', 'Audit', 'ACME', 0)")
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Jobs")
            Dim log As New Dialogs()
            log.Run(Sub() grid.ProcessToolbarClick("talvilix_AddNew", ""))
            Dim detail As talvilixDetailViewForm = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            SetText(detail, "Title", "Accounts 2024")
            SetText(detail, "SalesCode", "ACME")
            Assert.Empty(Save(detail, log))
            Assert.Equal("Accounts 2024", s.Scalar("SELECT Title FROM CostLedger WHERE Code = '42'"))
        End Using
    End Sub

    ''' <summary>Shows the main window, opens the navigation link's grid and adds a record from its toolbar; returns the detail form.</summary>
    Friend Shared Function AddNew(s As TpWinSession, group As String, link As String, ByRef grid As talvilixDataGrid, log As Dialogs) As talvilixDetailViewForm
        s.Main.Show()
        Application.DoEvents()
        grid = MainWindowTests.OpenFromNavigation(s.Main, group, link)
        Dim g As talvilixDataGrid = grid
        log.Run(Sub() g.ProcessToolbarClick("talvilix_AddNew", ""))
        Return CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
    End Function

    Friend Shared Sub SetText(detail As talvilixDetailViewForm, field As String, text As String)
        CType(detail.DataEntryInst.DataFormInst.GetControl(field).Control, talvilixTextBox).Text = text
    End Sub

    ''' <summary>Saves from the form's toolbar button; returns the messages the save shows.</summary>
    Friend Shared Function Save(detail As talvilixDetailViewForm, log As Dialogs) As List(Of String)
        log.Messages.Clear()
        Return log.Run(Sub() GridToolbarJobTests.ClickTool(CType(detail.MdiParent, talvilixMain), "talvilix_DataForm", "talvilix_Save"))
    End Function
End Class
