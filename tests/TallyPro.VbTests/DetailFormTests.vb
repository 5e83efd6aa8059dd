Imports briteZo
Imports briteZo.briteZoForms
Imports briteZo.talvilixUserControls
Imports Xunit

''' <summary>
''' The detail form, behind the licence check: a record added from a grid is saved to the
''' database, opened again from the grid, edited and saved; an empty required field gets the
''' form's own message and is not saved.
''' </summary>
Public Class DetailFormTests
    <Fact>
    Public Sub RecordAddedAndEditedFromTheGridAndRequiredFieldMessage()
        Using session As New LoggedInSession()
            talvilixAppVars.MainFormRef = New talvilixMain
            Dim main As talvilixMain = talvilixAppVars.MainFormRef
            main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(main, "Setup", "Departments")
            Assert.Equal(0, grid.RowCount)

            ' Add new from the grid's toolbar, fill the form, save: the grid reloads from the database.
            grid.ProcessToolbarClick("talvilix_AddNew", "")
            Dim detail As talvilixDetailViewForm = CType(main.ActiveMdiChild, talvilixDetailViewForm)
            SetText(detail, "Code", "ACC")
            SetText(detail, "Name", "Accounts")
            Assert.Null(Save(detail))
            Assert.Equal({"Accounts"}, grid.GetAllDisplay())

            ' Opened again from the grid, the form reads the record back; an edit is saved.
            grid.ProcessToolbarClick("talvilix_ViewDetails", "")
            detail = CType(main.ActiveMdiChild, talvilixDetailViewForm)
            Assert.Equal("Accounts", CType(detail.DataEntryInst.DataFormInst.GetControl("Name").Control, talvilixTextBox).Text)
            SetText(detail, "Name", "Accounts and tax")
            Assert.Null(Save(detail))
            Assert.Equal({"Accounts and tax"}, grid.GetAllDisplay())

            ' The required field left empty: the form's message, and nothing saved.
            SetText(detail, "Name", "")
            Assert.Equal("Name must be entered.", Save(detail))
            grid.ProcessToolbarClick("talvilix_RefreshData", "True")
            Assert.Equal({"Accounts and tax"}, grid.GetAllDisplay())
        End Using
    End Sub

    ''' <summary>Client details from the grid, toolbar "Next" and "Previous": the form moves through the grid's rows.</summary>
    <Fact>
    Public Sub NextAndPreviousMoveThroughTheGridsRows()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'A1', 'Alpha', 0), (1, 'B1', 'Beta', 0), (1, 'C1', 'Gamma', 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            CrmJobTests.SelectRow(grid, "Code", "A1")
            grid.ProcessToolbarClick("talvilix_ViewDetails", "")
            Dim detail As talvilixDetailViewForm = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            Dim seen As New List(Of String)
            For Each item In {"talvilix_NextRec", "talvilix_NextRec", "talvilix_PrevRec"}
                GridToolbarJobTests.ClickTool(s.Main, "talvilix_DataForm", item)
                seen.Add(detail.KeyFieldData)
            Next
            Assert.Equal({"B1", "C1", "B1"}, seen)
        End Using
    End Sub

    ''' <summary>Job details from the grid, for a user whose roles may not read the job's own data form: the costs tab is shown alone; a contact's details, with no other tab, do not open for a user below their form's read level.</summary>
    <Fact>
    Public Sub DetailsWithATabTheUserMayNotReadShowTheOtherTabs()
        Using s As New TpWinSession()
            s.Execute("UPDATE csl_AppStructure SET Data = REPLACE(Data, '</DataTable>', '</DataTable><ReadRoles>5</ReadRoles>') WHERE Section = 'DataForms' AND Data LIKE '<DataForm><ID>DTF_Job</ID>%'")
            Assert.True(s.App.GetFullData())
            s.Execute("INSERT INTO CostLedger (csl_Company, Code, Title, SalesCode, Status) VALUES (1, 'ACME01', 'Year end', 'ACME', 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Jobs")
            grid.grdData.ActiveRow = grid.grdData.Rows.Single()
            grid.ProcessToolbarClick("talvilix_ViewDetails", "")
            Dim detail As talvilixDetailViewForm = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            Dim tabs = CType(detail.Controls.Find("tabMain", True)(0), Infragistics.Win.UltraWinTabControl.UltraTabControl).Tabs
            Assert.Equal({"Cost specifics"}, tabs.Cast(Of Infragistics.Win.UltraWinTabControl.UltraTab)().Select(Function(t) t.Text))

            ' A contact's details, whose only tab is a form above the user's access level, do not open.
            s.Execute("UPDATE csl_AppStructure SET Data = REPLACE(Data, '</DataTable>', '</DataTable><ReadLevel>99</ReadLevel>') WHERE Section = 'DataForms' AND Data LIKE '<DataForm><ID>ClientContact</ID>%'")
            Assert.True(s.App.GetFullData())
            s.Execute("INSERT INTO ClientContacts (csl_Company, Number, Name, SalesCode) VALUES (1, 7, 'Jane Smith', 'ACME')")
            Dim contacts As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "All contacts")
            contacts.grdData.ActiveRow = contacts.grdData.Rows.Single()
            contacts.ProcessToolbarClick("talvilix_ViewDetails", "")
            Assert.Same(contacts.FindForm(), s.Main.ActiveMdiChild)
        End Using
    End Sub

    Private Shared Sub SetText(detail As talvilixDetailViewForm, field As String, text As String)
        CType(detail.DataEntryInst.DataFormInst.GetControl(field).Control, talvilixTextBox).Text = text
    End Sub

    ''' <summary>Saves from the form's toolbar button; returns the text of the error box the save shows, if any.</summary>
    Private Shared Function Save(detail As talvilixDetailViewForm) As String
        Dim shown As String = Nothing
        Dim watch As New Timer With {.Interval = 50}
        AddHandler watch.Tick, Sub()
                                   For Each box In Application.OpenForms.OfType(Of talvilixErrorBox)().ToList()
                                       shown = box.Message
                                       box.Close()
                                   Next
                               End Sub
        watch.Start()
        GridToolbarJobTests.ClickTool(CType(detail.MdiParent, talvilixMain), "talvilix_DataForm", "talvilix_Save")
        watch.Dispose()
        Application.DoEvents()
        Return shown
    End Function
End Class
