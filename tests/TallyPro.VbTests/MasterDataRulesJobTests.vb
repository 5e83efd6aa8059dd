Imports briteZo
Imports briteZo.briteZoForms
Imports briteZo.talvilixUserControls
Imports Xunit

''' <summary>
''' Master data on TallyPro's data forms, behind the licence check: work types,
''' cost defaults, departments, contacts, the grids' status and favourite targets, the commercial status
''' rules, the Free licence limit, department mapping of new jobs, the new user and employee wizard, cost specifics,
''' the apportionment screen, the client form's apportionment rules and the desktop-access role check.
''' </summary>
Public Class MasterDataRulesJobTests
    ''' <summary>
    ''' A chargeable work type is refused until it has a band. After saving, the grid's toolbar adds
    ''' it to employee 1's favourites under AppObject 'W', and ChangeStatus moves it to Status 9.
    ''' </summary>
    <Fact>
    Public Sub WorkTypeNeedsABandWhenChargeableThenIsDeletedAndAFavourite()
        Using s As New TpWinSession()
            Dim grid As talvilixDataGrid = Nothing, log As New Dialogs()
            Dim detail As talvilixDetailViewForm = MasterDataJobTests.AddNew(s, "Setup", "Work types", grid, log)
            MasterDataJobTests.SetText(detail, "Code", "AUD")
            MasterDataJobTests.SetText(detail, "Description", "Audit")
            CType(detail.DataEntryInst.DataFormInst.GetControl("Chargeable").Control, talvilixCheckBox).Checked = True
            ' With Chargeable ticked and no band, the save shows a "must have a valid" message and
            ' writes no row. The detail form stays open, so the band is filled in and the same
            ' form is saved again.
            Assert.Contains(MasterDataJobTests.Save(detail, log), Function(m) m.Contains("must have a valid"))
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM WorkTypes WHERE Code = 'AUD'")))
            CType(detail.DataEntryInst.DataFormInst.GetControl("Band").Control, talvilixNumericalInput).Text = "2"
            Assert.Empty(MasterDataJobTests.Save(detail, log))
            Assert.Equal(2L, CLng(s.Scalar("SELECT Band FROM WorkTypes WHERE Code = 'AUD'")))

            ' Pending window messages are processed so the grid holds the row saved above before
            ' SelectRow looks it up by Code.
            Application.DoEvents()
            CrmJobTests.SelectRow(grid, "Code", "AUD")
            Assert.Empty(log.Run(Sub() grid.ProcessToolbarClick("AddMyWorkTypes", "")))
            Assert.Equal(1L, CLng(s.Scalar("SELECT COUNT(*) FROM FavouritesByAppObject WHERE Code = 'AUD' AND AppObject = 'W' AND Employee = 1")))
            ' ChangeStatus with an empty argument moves the selected work type to Status 9; the
            ' messages it shows are not checked here.
            log.Run(Sub() grid.ProcessToolbarClick("ChangeStatus", ""))
            Assert.Equal(9L, CLng(s.Scalar("SELECT Status FROM WorkTypes WHERE Code = 'AUD'")))
        End Using
    End Sub

    ''' <summary>
    ''' A department's DepStatus changes only when no live employee is assigned. TAX, holding
    ''' employee 1, keeps 0 and shows a message, while AUD, holding none, goes to 9.
    ''' </summary>
    <Fact>
    Public Sub DepartmentWithALiveEmployeeIsNotDeletedAndOneWithoutIs()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO Departments (csl_Company, Code, Name, DepStatus) VALUES (1, 'TAX', 'Tax', 0)")
            s.Execute("INSERT INTO Departments (csl_Company, Code, Name, DepStatus) VALUES (1, 'AUD', 'Audit', 0)")
            ' Employee 1 from the seed is placed in TAX, which is what blocks the first status
            ' change below.
            s.Execute("UPDATE Employees SET Department = 'TAX' WHERE csl_Company = 1 AND Number = 1")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Setup", "Departments")
            CrmJobTests.SelectRow(grid, "Code", "TAX")
            Assert.Contains(New Dialogs().Run(Sub() grid.ProcessToolbarClick("ChangeStatus", "")), Function(m) m.Contains("There are live employees assigned to this"))
            Assert.Equal(0L, CLng(s.Scalar("SELECT DepStatus FROM Departments WHERE Code = 'TAX'")))
            CrmJobTests.SelectRow(grid, "Code", "AUD")
            Call New Dialogs().Run(Sub() grid.ProcessToolbarClick("ChangeStatus", ""))
            Assert.Equal(9L, CLng(s.Scalar("SELECT DepStatus FROM Departments WHERE Code = 'AUD'")))
        End Using
    End Sub

    ''' <summary>
    ''' Status changes from the grids tie a job to its client. A job cannot go to 0 while its client
    ''' is at 8, a client with a job at 0 cannot go to 8, and a client with any job cannot go to 3.
    ''' </summary>
    <Fact>
    Public Sub CommercialStatusRulesForJobsAndTheirClient()
        Using s As New TpWinSession()
            ' The config row is changed in the table and RefreshTallyProData is called before any
            ' grid opens; the same pairing follows every config change in this class.
            s.Execute("UPDATE csl_Config SET Data = '0' WHERE csl_Company = 1 AND Code = 'CLTP'")
            TallyProCommon.TpApp.RefreshTallyProData()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 8)")
            s.Execute("INSERT INTO CostLedger (csl_Company, Code, Title, SalesCode, Status) VALUES (1, '41', 'Audit', 'ACME', 8)")
            s.Main.Show()
            Application.DoEvents()
            Dim jobs As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Dormant jobs")

            ' A job is made live only while its client is live.
            CrmJobTests.SelectRow(jobs, "Code", "41")
            ' The second argument of ProcessToolbarClick is the target status, here "0". Dialogs
            ' answers Yes to any question, so the job stays at 8 only because of the client rule's
            ' message.
            Assert.Contains(New Dialogs().Reply(DialogResult.Yes).Run(Sub() jobs.ProcessToolbarClick("ChangeStatus", "0")), Function(m) m.Contains("must be Live to make the associated Jobs live"))
            Assert.Equal(8L, CLng(s.Scalar("SELECT Status FROM CostLedger WHERE Code = '41'")))
            ' The client is moved to 0 directly in the table, and the same change on the job is
            ' then accepted.
            s.Execute("UPDATE SalesLedger SET Status = 0 WHERE Code = 'ACME'")
            Call New Dialogs().Reply(DialogResult.Yes).Run(Sub() jobs.ProcessToolbarClick("ChangeStatus", "0"))
            Assert.Equal(0L, CLng(s.Scalar("SELECT Status FROM CostLedger WHERE Code = '41'")))

            ' A client with a live job stays live.
            Dim clients As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            CrmJobTests.SelectRow(clients, "Code", "ACME")
            ' Asking for status 8 on ACME is refused while job 41 is at 0, and the client keeps 0.
            Assert.Contains(New Dialogs().Reply(DialogResult.Yes).Run(Sub() clients.ProcessToolbarClick("ChangeStatus", "8")), Function(m) m.Contains("has Live Jobs stored in the system"))
            Assert.Equal(0L, CLng(s.Scalar("SELECT Status FROM SalesLedger WHERE Code = 'ACME'")))

            ' Only a dormant job: the server's rule keeps a client with jobs from becoming prospective.
            s.Execute("UPDATE CostLedger SET Status = 8 WHERE Code = '41'")
            ' With job 41 back at 8, ACME has no job at 0, yet the change to 3 is still refused,
            ' this time with the server's message, and the client keeps 0.
            Assert.Contains(New Dialogs().Reply(DialogResult.Yes).Run(Sub() clients.ProcessToolbarClick("ChangeStatus", "3")), Function(m) m.Contains("The client cannot be made prospective while it has jobs."))
            Assert.Equal(0L, CLng(s.Scalar("SELECT Status FROM SalesLedger WHERE Code = 'ACME'")))
        End Using
    End Sub

    ''' <summary>
    ''' Making a status-9 employee live also clears its Department when that department has
    ''' DepStatus 9, and the change shows a message saying so.
    ''' </summary>
    <Fact>
    Public Sub EmployeeMadeLiveLosesItsDeletedDepartment()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO Departments (csl_Company, Code, Name, DepStatus) VALUES (1, 'OLD', 'Old', 9)")
            s.Execute("INSERT INTO Employees (csl_Company, Number, Name, Status, Department) VALUES (1, 2, 'Ann Smith', 9, 'OLD')")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Setup", "Deleted employees")
            CrmJobTests.SelectRow(grid, "Number", "2")
            Assert.Contains(New Dialogs().Reply(DialogResult.Yes).Run(Sub() grid.ProcessToolbarClick("ChangeStatus", "0")), Function(m) m.Contains("This Employee was linked to a deleted department."))
            ' Status and Department are joined with '|' and a null Department becomes empty, so
            ' "0|" means status 0 with no department left.
            Assert.Equal("0|", CStr(s.Scalar("SELECT Status || '|' || IFNULL(Department, '') FROM Employees WHERE Number = 2")))
        End Using
    End Sub

    ''' <summary>
    ''' With PRMD at 0, a new employee, joining employee 1 from the seed, is refused with the Free
    ''' licence message and nothing is written.
    ''' </summary>
    <Fact>
    Public Sub FreeLicenceRefusesASecondEmployee()
        Using s As New TpWinSession()
            ' The row is deleted before the insert so the test works whether or not the seed holds
            ' a PRMD row; DEMA, APTI and DUAR are set the same way.
            s.Execute("DELETE FROM csl_Config WHERE csl_Company = 1 AND Code = 'PRMD'")
            s.Execute("INSERT INTO csl_Config (csl_Company, Code, Data) VALUES (1, 'PRMD', '0')")
            TallyProCommon.TpApp.RefreshTallyProData()
            Dim grid As talvilixDataGrid = Nothing, log As New Dialogs()
            Dim detail As talvilixDetailViewForm = MasterDataJobTests.AddNew(s, "Setup", "Employees", grid, log)
            MasterDataJobTests.SetText(detail, "Name", "Bob Jones")
            Assert.Contains(MasterDataJobTests.Save(detail, log), Function(m) m.Contains("you can't add another employee because your TallyPro Free license"))
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM Employees WHERE Name = 'Bob Jones'")))
        End Using
    End Sub

    ''' <summary>
    ''' A new contact takes the next number after the stored 7, so Jane Doe gets Number 8.
    ''' </summary>
    <Fact>
    Public Sub ContactAddedWithTheNextNumberAndEdited()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO ClientContacts (csl_Company, Number, Name, SalesCode) VALUES (1, 7, 'Ann Smith', 'ACME')")
            Dim grid As talvilixDataGrid = Nothing, log As New Dialogs()
            Dim detail As talvilixDetailViewForm = MasterDataJobTests.AddNew(s, "Clients and jobs", "All contacts", grid, log)
            MasterDataJobTests.SetText(detail, "Name", "Jane Doe")
            MasterDataJobTests.SetText(detail, "SalesCode", "ACME")
            Assert.Empty(MasterDataJobTests.Save(detail, log))
            Assert.Equal(8L, CLng(s.Scalar("SELECT Number FROM ClientContacts WHERE Name = 'Jane Doe' AND SalesCode = 'ACME'")))
            ' The saved record reopens as an edit under its new key.
            detail = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            MasterDataJobTests.SetText(detail, "Name", "Jane Brown")
            Assert.Empty(MasterDataJobTests.Save(detail, log))
            ' Looking up Number 8 shows the second save updated the row made by the first instead
            ' of adding another.
            Assert.Equal("Jane Brown", s.Scalar("SELECT Name FROM ClientContacts WHERE Number = 8"))
        End Using
    End Sub

    ''' <summary>
    ''' A cost default is added, made a favourite under AppObject 'X', removed from favourites, and
    ''' finally moved to Status 9, each from the grid's toolbar.
    ''' </summary>
    <Fact>
    Public Sub CostDefaultAddedMadeAFavouriteAndDeleted()
        Using s As New TpWinSession()
            Dim grid As talvilixDataGrid = Nothing, log As New Dialogs()
            Dim detail As talvilixDetailViewForm = MasterDataJobTests.AddNew(s, "Setup", "Cost defaults", grid, log)
            MasterDataJobTests.SetText(detail, "Code", "TRV")
            MasterDataJobTests.SetText(detail, "Description", "Travel")
            Assert.Empty(MasterDataJobTests.Save(detail, log))
            Assert.Equal("Travel", s.Scalar("SELECT Description FROM CostDefaults WHERE Code = 'TRV'"))

            Application.DoEvents()
            CrmJobTests.SelectRow(grid, "Code", "TRV")
            Assert.Empty(log.Run(Sub() grid.ProcessToolbarClick("AddMyDefaults", "")))
            Assert.Equal(1L, CLng(s.Scalar("SELECT COUNT(*) FROM FavouritesByAppObject WHERE Code = 'TRV' AND AppObject = 'X' AND Employee = 1")))
            ' Each toolbar action may refresh the grid, so messages are processed and TRV is
            ' selected again before the next action.
            Application.DoEvents()
            CrmJobTests.SelectRow(grid, "Code", "TRV")
            Assert.Empty(log.Run(Sub() grid.ProcessToolbarClick("Remove", "")))
            ' The count has no AppObject or Employee filter, so Remove has left no favourite row
            ' for TRV at all.
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM FavouritesByAppObject WHERE Code = 'TRV'")))
            Application.DoEvents()
            CrmJobTests.SelectRow(grid, "Code", "TRV")
            ' ChangeStatus runs last, after the favourite is gone, and sets Status 9 on the cost
            ' default.
            log.Run(Sub() grid.ProcessToolbarClick("ChangeStatus", ""))
            Assert.Equal(9L, CLng(s.Scalar("SELECT Status FROM CostDefaults WHERE Code = 'TRV'")))
        End Using
    End Sub

    ''' <summary>
    ''' A local HTTP listener answers one postcode request with a single address. Picking that
    ''' address in the client form's address picker fills the saved client's address columns.
    ''' </summary>
    <Fact>
    Public Sub PostcodeLookupFillsTheNewClientsAddress()
        ' The lookup service the server's settings name, here on this machine; the client keeps what the server answered.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        ' Port 0 lets the system choose a free port. The probe is stopped at once so the
        ' HttpListener can use the same port number.
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Dim lookup As New Net.HttpListener()
        lookup.Prefixes.Add("http://127.0.0.1:" & port & "/pc/")
        lookup.Start()
        Dim asked As String = Nothing
        ' GetContext blocks until one request arrives, so the task serves exactly one call and
        ' then ends; the request's path and query are kept for the check below.
        Dim serving = Threading.Tasks.Task.Run(Sub()
                                                   Dim c = lookup.GetContext()
                                                   asked = c.Request.Url.PathAndQuery
                                                   ' The address string has seven comma-separated
                                                   ' parts, two of them empty. The saved row shows the
                                                   ' mapping: "12" and "High Street" become Address1,
                                                   ' "Flat 2" Address2, the empty parts are dropped,
                                                   ' then Leeds and West Yorkshire.
                                                   Dim body = Text.Encoding.UTF8.GetBytes("{""Latitude"":0,""Longitude"":0,""Addresses"":[""12, High Street, Flat 2, , , Leeds, West Yorkshire""]}")
                                                   c.Response.ContentType = "application/json"
                                                   c.Response.OutputStream.Write(body, 0, body.Length)
                                                   c.Response.Close()
                                               End Sub)
        Using s As New TpWinSession()
            ' The lookup settings point at the listener; the base URL has no trailing slash, and
            ' the request arrives under "/pc/" followed by the postcode.
            talvilixAppVars.ThisApp.PostcodeLookupApiData = New fenmeVex.talvilixServer.PostcodeLookupApiData With {.ApiKey = "key", .BaseUrl = "http://127.0.0.1:" & port & "/pc"}
            Dim grid As talvilixDataGrid = Nothing, log As New Dialogs()
            Dim detail As talvilixDetailViewForm = MasterDataJobTests.AddNew(s, "Clients and jobs", "Clients", grid, log)
            MasterDataJobTests.SetText(detail, "Code", "ACME")
            MasterDataJobTests.SetText(detail, "Title", "Acme Ltd")
            Dim picker As Control = CType(detail.DataEntryInst.DataFormInst.GetControl("SmartAddress").Control, Control)
            picker.Controls.Find("tbxPostcode", True)(0).Text = "LS1 4AB"
            Dim go As Control = picker.Controls.Find("btnGo", True)(0)
            ' OnClick is protected on Control, so reflection is used to raise the Go button's
            ' Click as a user's click would.
            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(go, {EventArgs.Empty})
            ' The request gets up to five seconds to reach the listener; False means no request
            ' was served.
            Assert.True(serving.Wait(5000))
            ' Only "/pc/LS1" is checked, so this passes however the rest of the postcode is
            ' written in the URL.
            Assert.StartsWith("/pc/LS1", asked)
            ' Selecting the first and only entry of ddlAddresses puts that address on the form
            ' before the save.
            CType(picker.Controls.Find("ddlAddresses", True)(0), talvilixDropDownList).SelectedIndex = 0
            Assert.Empty(MasterDataJobTests.Save(detail, log))
            ' The typed "LS1 4AB" is stored as "LS14AB", without its space.
            Assert.Equal("12, High Street|Flat 2|Leeds|West Yorkshire|LS14AB", CStr(s.Scalar("SELECT Address1 || '|' || Address2 || '|' || PostTown || '|' || County || '|' || Postcode FROM SalesLedger WHERE Code = 'ACME'")))
        End Using
        lookup.Close()
    End Sub

    ''' <summary>A new client's postcode is compared with the others' as SQL Server compares text: without regard to case; no postcode matches none.</summary>
    <Fact>
    Public Sub NewClientIsAskedAboutAClientWithTheSamePostcodeInAnyCase()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status, Postcode) VALUES (1, 'HGATE', 'Harrogate Ltd', 0, 'HG4 1AA')")
            Dim grid As talvilixDataGrid = Nothing, log As New Dialogs()
            Dim detail As talvilixDetailViewForm = MasterDataJobTests.AddNew(s, "Clients and jobs", "Clients", grid, log)
            MasterDataJobTests.SetText(detail, "Code", "ACME")
            MasterDataJobTests.SetText(detail, "Title", "Acme Ltd")
            MasterDataJobTests.SetText(detail, "Postcode", "hg4 1aa")
            ' The No handler is registered before the save because the question opens during it,
            ' and answering No leaves ACME unsaved.
            Dim asked As List(Of String) = AnswerNo(log)
            MasterDataJobTests.Save(detail, log)
            ' Single also proves the question was asked exactly once.
            Assert.Contains("HGATE - Harrogate Ltd", asked.Single())
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM SalesLedger WHERE Code = 'ACME'")))
        End Using
    End Sub

    <Fact>
    Public Sub NewClientWithoutAPostcodeIsNotAskedAboutOthersWithout()
        Using s As New TpWinSession()
            ' NOPC has an empty postcode and ACME is saved without one; no question is asked and
            ' ACME is written.
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status, Postcode) VALUES (1, 'NOPC', 'No postcode Ltd', 0, '')")
            Dim grid As talvilixDataGrid = Nothing, log As New Dialogs()
            Dim detail As talvilixDetailViewForm = MasterDataJobTests.AddNew(s, "Clients and jobs", "Clients", grid, log)
            MasterDataJobTests.SetText(detail, "Code", "ACME")
            MasterDataJobTests.SetText(detail, "Title", "Acme Ltd")
            Dim asked As List(Of String) = AnswerNo(log)
            Assert.Empty(MasterDataJobTests.Save(detail, log))
            Assert.Empty(asked)
            Assert.Equal(1L, CLng(s.Scalar("SELECT COUNT(*) FROM SalesLedger WHERE Code = 'ACME'")))
        End Using
    End Sub

    ''' <summary>Answers the same-postcode question No; the list gets the questions asked.</summary>
    Private Shared Function AnswerNo(log As Dialogs) As List(Of String)
        ' The handler fills the list as dialogs open, so the caller reads it after the save. It
        ' stays empty if no talvilixErrorDialog is shown.
        Dim asked As New List(Of String)
        log.Answer(Of talvilixErrorDialog)(Sub(f)
                                               asked.Add(f.Message)
                                               ' The cast to Object makes the PerformClick call
                                               ' late-bound.
                                               CType(f.Controls.Find("btnNo", True)(0), Object).PerformClick()
                                           End Sub)
        Return asked
    End Function

    ''' <summary>
    ''' With DEMA set, a new job gets one DepartmentFilterMappings row under AppObject 'C' for each
    ''' of the two departments added here.
    ''' </summary>
    <Fact>
    Public Sub NewJobIsMappedToEveryDepartmentWhenTheCompanyMapsDepartments()
        Using s As New TpWinSession()
            s.Execute("DELETE FROM csl_Config WHERE csl_Company = 1 AND Code = 'DEMA'")
            s.Execute("INSERT INTO csl_Config (csl_Company, Code, Data) VALUES (1, 'DEMA', 'True')")
            TallyProCommon.TpApp.RefreshTallyProData()
            s.Execute("INSERT INTO Departments (csl_Company, Code, Name, DepStatus) VALUES (1, 'TAX', 'Tax', 0)")
            s.Execute("INSERT INTO Departments (csl_Company, Code, Name, DepStatus) VALUES (1, 'AUD', 'Audit', 0)")
            Dim grid As talvilixDataGrid = Nothing, log As New Dialogs()
            Dim detail As talvilixDetailViewForm = MasterDataJobTests.AddNew(s, "Clients and jobs", "Jobs", grid, log)
            MasterDataJobTests.SetText(detail, "Title", "Accounts 2024")
            Assert.Empty(MasterDataJobTests.Save(detail, log))
            ' The job's code is assigned on save, so it is found by title; the inner ORDER BY
            ' makes group_concat return "AUD,TAX" in a fixed order.
            Assert.Equal("AUD,TAX", CStr(s.Scalar("SELECT group_concat(DepartmentCode) FROM (SELECT DepartmentCode FROM DepartmentFilterMappings WHERE AppObject = 'C' AND MainCode = (SELECT Code FROM CostLedger WHERE Title = 'Accounts 2024') ORDER BY DepartmentCode)")))
        End Using
    End Sub

    <Fact>
    Public Sub FilterMappingsEnabledForTheSelectionAndDisabled()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'BETA', 'Beta plc', 0)")
            s.Execute("INSERT INTO Departments (csl_Company, Code, Name, DepStatus) VALUES (1, 'TAX', 'Tax', 0)")
            s.Execute("INSERT INTO Departments (csl_Company, Code, Name, DepStatus) VALUES (1, 'AUD', 'Audit', 0)")
            s.Main.Show()
            Application.DoEvents()
            ' The grid shows four rows, among them the two pairs selected below.
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Setup", "Client department filters")
            Dim rows = grid.grdData.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().ToList()
            Assert.Equal(4, rows.Count)
            ' The grid's current selection is cleared so only the two pairs added next are acted
            ' on.
            grid.grdData.Selected.Rows.Clear()
            For Each pair In {"ACME|TAX", "BETA|AUD"}
                grid.grdData.Selected.Rows.Add(rows.Single(Function(r) CStr(r.Cells("ClientCode").Value) & "|" & CStr(r.Cells("DepartmentCode").Value) = pair))
            Next
            Assert.Empty(New Dialogs().Run(Sub() grid.ProcessToolbarClick("Enable", "")))
            ' Only the two selected pairs get a row under AppObject 'S', ordered by client, and no
            ' other pair gets one.
            Assert.Equal("ACME TAX,BETA AUD", CStr(s.Scalar("SELECT group_concat(MainCode || ' ' || DepartmentCode) FROM (SELECT MainCode, DepartmentCode FROM DepartmentFilterMappings WHERE AppObject = 'S' ORDER BY MainCode)")))
            Application.DoEvents()
            ' Disabling all needs a Yes to its question, and afterwards the table holds no mapping
            ' of any AppObject.
            Call New Dialogs().Reply(DialogResult.Yes).Run(Sub() grid.ProcessToolbarClick("FilterStatusDisableAll", ""))
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM DepartmentFilterMappings")))

            ' Clients and work types: the pair selected is enabled, then disabled.
            s.Execute("INSERT INTO WorkTypes (csl_Company, Code, Description, Status) VALUES (1, 'BK', 'Bookkeeping', 0)")
            grid = MainWindowTests.OpenFromNavigation(s.Main, "Setup", "Sub-code work type filters")
            For Each target In {"Enable", "Disable"}
                Application.DoEvents()
                grid.grdData.Selected.Rows.Clear()
                ' Only the BETA row is selected each round. The live-mapped view then holds "BETA
                ' BK" after Enable and yields no value after Disable, which the test compares with
                ' Nothing.
                grid.grdData.Selected.Rows.Add(grid.grdData.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) CStr(r.Cells("SubCode").Value) = "BETA"))
                Assert.Empty(New Dialogs().Run(Sub() grid.ProcessToolbarClick(target, "")))
                Assert.Equal(If(target = "Enable", "BETA BK", Nothing), CStr(s.Scalar("SELECT group_concat(SubCode || ' ' || WorkType) FROM SubCodeWorkTypeFilterMappings_LiveMapped_V")))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Apportionment links are checked on save: the value must be 1 to 100, a child may be linked
    ''' only once, and a child's prevent flags must match the parent's. Closing the parent after
    ''' that copies its cost specific to the children.
    ''' </summary>
    <Fact>
    Public Sub ApportionmentLinkRules()
        Using s As New TpWinSession()
            ' Each entry is "code|PreventChargeableTime"; only CHILD2 differs from PARENT, so its
            ' link is the one refused for mismatched settings.
            For Each c In {"PARENT|1", "CHILD1|1", "CHILD2|0", "CHILD3|1"}
                s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status, PreventChargeableTime, PreventNonChargeableTime) VALUES (1, '" & c.Split("|"c)(0) & "', 'x', 0, " & c.Split("|"c)(1) & ", 0)")
            Next
            s.Execute("INSERT INTO ApportionmentLinks (csl_Company, ID, Apportionment, MainCode, Value) VALUES (1, 1, 'PARENT', 'CHILD1', 50)")
            Dim grid As talvilixDataGrid = Nothing, log As New Dialogs()
            Dim detail As talvilixDetailViewForm = MasterDataJobTests.AddNew(s, "Setup", "Apportionment links", grid, log)
            Dim combo = Function(field As String) CType(detail.DataEntryInst.DataFormInst.GetControl(field).Control, talvilixComboBox)
            Dim value As talvilixNumericalInput = CType(detail.DataEntryInst.DataFormInst.GetControl("Value").Control, talvilixNumericalInput)
            combo("Apportionment").Value = "PARENT"
            combo("MainCode").Value = "CHILD1"
            value.Text = "150"
            ' Value 150 and the existing CHILD1 link fail in the same save, and both messages come
            ' back from it.
            Dim shown As List(Of String) = MasterDataJobTests.Save(detail, log)
            Assert.Contains(shown, Function(m) m.Contains("The Allocation value must be between 1 and 100"))
            Assert.Contains(shown, Function(m) m.Contains("is already linked to this Apportionment"))
            combo("MainCode").Value = "CHILD2"
            value.Text = "50"
            ' With a valid value and an unlinked child, CHILD2's mismatched PreventChargeableTime
            ' is now the only reason for refusal.
            Assert.Contains(MasterDataJobTests.Save(detail, log), Function(m) m.Contains("different settings for preventing chargeable/non-chargeable time"))
            combo("MainCode").Value = "CHILD3"
            ' CHILD3 matches PARENT and is not yet linked, so 50 saves.
            Assert.Empty(MasterDataJobTests.Save(detail, log))
            Assert.Equal(50L, CLng(s.Scalar("SELECT Value FROM ApportionmentLinks WHERE Apportionment = 'PARENT' AND MainCode = 'CHILD3'")))

            ' Closing the apportionment, now whole, extends its cost specific to the children with its band and chargeable flag.
            s.Execute("INSERT INTO Apportionments (csl_Company, Code, Description, Status) VALUES (1, 'PARENT', 'Shared', 0)")
            ' With CHILD1 at 50 and CHILD3 at 50 the total is 100. PARENT's TRV row has Band 2 and
            ' Chargeable 1, which each child's copy is expected to share.
            s.Execute("INSERT INTO CostSpecifics (csl_Company, ID, MainCode, Code, Description, Status, Band, Chargeable) VALUES (1, 1, 'PARENT', 'TRV', 'Travel', 0, 2, 1)")
            Dim apportionments As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Setup", "Apportionments")
            CrmJobTests.SelectRow(apportionments, "Code", "PARENT")
            log.Run(Sub() apportionments.ProcessToolbarClick("talvilix_ViewDetails", ""))
            ' Closing the parent's detail form asks about extending, Reply(Yes) accepts, and the
            ' question's text is among the returned messages.
            Assert.Contains(log.Reply(DialogResult.Yes).Run(Sub() s.Main.ActiveMdiChild.Close()), Function(m) m.Contains("automatically extend"))
            ' CHILD2 was never linked, so only CHILD1 and CHILD3 get a TRV row.
            Assert.Equal("CHILD1 2 1,CHILD3 2 1", CStr(s.Scalar("SELECT group_concat(MainCode || ' ' || Band || ' ' || Chargeable) FROM (SELECT * FROM CostSpecifics WHERE Code = 'TRV' AND MainCode <> 'PARENT' ORDER BY MainCode)")))
        End Using
    End Sub

    ''' <summary>
    ''' The wizard makes a user and an employee linked to it. With hashing and random reset on, it
    ''' mails a welcome and a generated password; with both off, the typed password is stored and
    ''' accepted.
    ''' </summary>
    <Fact>
    Public Sub NewUserAndEmployeeWizardMailsTheRandomPasswordTheServerAccepts()
        Using s As New TpWinSession()
            Dim folder As String = "/tmp/TallyPro/Mail"
            ' The folder is listed before the save so only files written by this save are read
            ' afterwards; a missing folder counts as empty.
            Dim before As String() = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder), {})
            s.Execute("UPDATE csl_Companies SET HashPasswords = 1, PasswordRegExRandomReset = 1 WHERE csl_Company = 1")
            Assert.True(talvilixAppVars.ThisApp.CurrentUser.Company.GetData("1"))
            s.Main.Show()
            Application.DoEvents()
            Dim detail As talvilixDetailViewForm = CType(MainWindowTests.OpenLink(s.Main, "Setup", "New user and employee"), talvilixDetailViewForm)
            MasterDataJobTests.SetText(detail, "LogCode", "DAVE")
            MasterDataJobTests.SetText(detail, "FirstName", "Dave")
            MasterDataJobTests.SetText(detail, "LastName", "Brown")
            MasterDataJobTests.SetText(detail, "Initials", "DB")
            MasterDataJobTests.SetText(detail, "EMail", "dave@example.com")
            Dim log As New Dialogs()
            Assert.Empty(MasterDataJobTests.Save(detail, log))
            ' The employee's UserNumber must equal the new user's Number, which is the link the
            ' wizard makes.
            Dim userNumber As Long = CLng(s.Scalar("SELECT Number FROM csl_Users WHERE LogCode = 'DAVE'"))
            Assert.Equal(userNumber, CLng(s.Scalar("SELECT UserNumber FROM Employees WHERE FirstName = 'Dave' AND LastName = 'Brown' AND Initials = 'DB'")))
            Assert.True(CBool(s.Scalar("SELECT PasswordHashed FROM csl_Users WHERE LogCode = 'DAVE'")))

            ' Except keeps only new files, and each is read whole, headers included.
            Dim mails = IO.Directory.GetFiles(folder).Except(before).Select(Function(f) IO.File.ReadAllText(f)).ToList()
            Dim welcome As String = mails.Single(Function(m) m.Contains("To: dave@example.com") AndAlso m.Contains("Your login details"))
            Assert.Contains("Subject: Welcome to TallyPro" & vbCrLf, welcome)
            Assert.Contains("Welcome to TallyPro. Your login details", welcome)
            Dim mail As String = mails.Single(Function(m) m.Contains("Your password has been initially set to "))
            Assert.Contains("To: dave@example.com", mail)
            ' The password is the text after "initially set to ", which is 17 characters long, up
            ' to the next CR or LF, trimmed.
            Dim password As String = mail.Substring(mail.IndexOf("initially set to ") + 17).Split({vbCr, vbLf}, StringSplitOptions.None)(0).Trim()
            ' The mailed password passes the login, shown by CompanyNotRegistered as in the other
            ' tests.
            Assert.True(fenmeVex.talvilixLoginResponse.FromXml(CStr(fenmeVex.talvilixWs.Authenticate("DEMO", "DAVE", password, False, 1, "", "", "", "", ""))).CompanyNotRegistered)

            ' Without hashing the typed password is stored as it is and accepted.
            s.Execute("UPDATE csl_Companies SET HashPasswords = 0, PasswordRegExRandomReset = 0 WHERE csl_Company = 1")
            ' The flags are switched off in the table and GetData must succeed before the wizard
            ' opens again.
            Assert.True(talvilixAppVars.ThisApp.CurrentUser.Company.GetData("1"))
            detail = CType(MainWindowTests.OpenLink(s.Main, "Setup", "New user and employee"), talvilixDetailViewForm)
            MasterDataJobTests.SetText(detail, "LogCode", "EVE")
            MasterDataJobTests.SetText(detail, "FirstName", "Eve")
            MasterDataJobTests.SetText(detail, "LastName", "Green")
            MasterDataJobTests.SetText(detail, "Password", "Secret12")
            Assert.Empty(MasterDataJobTests.Save(detail, log))
            Assert.True(fenmeVex.talvilixLoginResponse.FromXml(CStr(fenmeVex.talvilixWs.Authenticate("DEMO", "EVE", "Secret12", False, 1, "", "", "", "", ""))).CompanyNotRegistered)
        End Using
    End Sub

    ''' <summary>
    ''' On a job's Costs tab, a cost specific needs a code unused on that job and, when Restricted
    ''' is ticked, a department. Its ID follows the seeded 1.
    ''' </summary>
    <Fact>
    Public Sub CostSpecificAddedOnTheJobsTabUnderItsRulesAndEdited()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO CostLedger (csl_Company, Code, Title, SalesCode, Status) VALUES (1, '41', 'Audit', 'ACME', 0)")
            s.Execute("INSERT INTO CostSpecifics (csl_Company, ID, MainCode, Code, Description, Status) VALUES (1, 1, '41', 'TRV', 'Travel', 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim jobs As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Jobs")
            CrmJobTests.SelectRow(jobs, "Code", "41")
            Dim log As New Dialogs()
            log.Run(Sub() jobs.ProcessToolbarClick("talvilix_ViewDetails", ""))
            ' The job's detail form holds exactly one data grid, the cost specifics, which shows
            ' the seeded TRV row.
            Dim costs As talvilixDataGrid = BriteZoScreenTests.AllControls(s.Main.ActiveMdiChild).OfType(Of talvilixDataGrid)().Single()
            Assert.Equal(1, costs.RowCount)
            Dim tabs = CType(s.Main.ActiveMdiChild.Controls.Find("tabMain", True)(0), Infragistics.Win.UltraWinTabControl.UltraTabControl)
            ' The Costs tab is selected before its grid's AddNew is clicked, as a user would reach
            ' it.
            tabs.SelectedTab = tabs.Tabs("Costs")
            log.Run(Sub() costs.ProcessToolbarClick("talvilix_AddNew", ""))
            Dim detail As talvilixDetailViewForm = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            MasterDataJobTests.SetText(detail, "Code", "TRV")
            MasterDataJobTests.SetText(detail, "Description", "Mileage")
            CType(detail.DataEntryInst.DataFormInst.GetControl("Restricted").Control, talvilixCheckBox).Checked = True
            Dim shown As List(Of String) = MasterDataJobTests.Save(detail, log)
            ' Both failures come back from the one save: TRV already exists on job 41, and
            ' Restricted is ticked with no department.
            Assert.Contains(shown, Function(m) m.Contains("Code") AndAlso m.Contains("exists"))
            Assert.Contains(shown, Function(m) m.Contains("Please select a Department to restrict by."))
            MasterDataJobTests.SetText(detail, "Code", "MIL")
            MasterDataJobTests.SetText(detail, "Department", "TAX")
            Assert.Empty(MasterDataJobTests.Save(detail, log))
            ' The row takes MainCode 41 from the job it was added under and ID 2, the next after
            ' the seeded 1.
            Assert.Equal("41|2|TAX", CStr(s.Scalar("SELECT MainCode || '|' || ID || '|' || Department FROM CostSpecifics WHERE Code = 'MIL'")))
            detail = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            MasterDataJobTests.SetText(detail, "Description", "Mileage 45p")
            Assert.Empty(MasterDataJobTests.Save(detail, log))
            ' The reopened form edits ID 2 in place rather than adding a row.
            Assert.Equal("Mileage 45p", s.Scalar("SELECT Description FROM CostSpecifics WHERE ID = 2"))
        End Using
    End Sub

    ''' <summary>
    ''' An apportionment's detail form will not close until its links total 100. AcceptRoundingHit
    ''' moves the flag to the selected link.
    ''' </summary>
    <Fact>
    Public Sub ApportionmentStaysOpenUntilItsAllocationIsWholeAndTakesTheRoundingHit()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO Apportionments (csl_Company, Code, Description, Status) VALUES (1, 'PARENT', 'Shared', 0)")
            ' CHILD1 at 60 and CHILD2 at 30 total 90, short of 100; CHILD1 starts with the
            ' rounding flag.
            s.Execute("INSERT INTO ApportionmentLinks (csl_Company, ID, Apportionment, MainCode, Value, AcceptRoundingHit) VALUES (1, 1, 'PARENT', 'CHILD1', 60, 1)")
            s.Execute("INSERT INTO ApportionmentLinks (csl_Company, ID, Apportionment, MainCode, Value, AcceptRoundingHit) VALUES (1, 2, 'PARENT', 'CHILD2', 30, 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Setup", "Apportionments")
            CrmJobTests.SelectRow(grid, "Code", "PARENT")
            Dim log As New Dialogs()
            log.Run(Sub() grid.ProcessToolbarClick("talvilix_ViewDetails", ""))
            Dim detail As Form = s.Main.ActiveMdiChild
            Dim links As talvilixDataGrid = BriteZoScreenTests.AllControls(detail).OfType(Of talvilixDataGrid)().Single()
            CrmJobTests.SelectRow(links, "ID", "2")
            Assert.Empty(log.Run(Sub() links.ProcessToolbarClick("AcceptRoundingHit", "")))
            ' After the click on link 2, the flag is on link 2 and off link 1.
            Assert.Equal("1:0,2:1", CStr(s.Scalar("SELECT group_concat(ID || ':' || AcceptRoundingHit) FROM (SELECT ID, AcceptRoundingHit FROM ApportionmentLinks ORDER BY ID)")))

            ' Closing at 90 shows a message naming the total and the form stays undisposed.
            Assert.Contains(New Dialogs().Run(Sub() detail.Close()), Function(m) m.Contains("is 90%"))
            Assert.False(detail.IsDisposed)
            ' The link is changed in the table, and the next close reads the new total, 60 + 40 =
            ' 100, so it shows nothing and disposes the form.
            s.Execute("UPDATE ApportionmentLinks SET Value = 40 WHERE ID = 2")
            Assert.Empty(New Dialogs().Run(Sub() detail.Close()))
            Assert.True(detail.IsDisposed)
        End Using
    End Sub

    ''' <summary>
    ''' With APTI set, the client form keeps Apportionment on while an Apportionments row uses the
    ''' client's code, and a client turned on must tick one prevent flag.
    ''' </summary>
    <Fact>
    Public Sub ClientApportionmentRulesWhenTheCompanyApportionsTime()
        Using s As New TpWinSession()
            s.Execute("DELETE FROM csl_Config WHERE csl_Company = 1 AND Code = 'APTI'")
            s.Execute("INSERT INTO csl_Config (csl_Company, Code, Data) VALUES (1, 'APTI', 'True')")
            TallyProCommon.TpApp.RefreshTallyProData()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status, Apportionment, PreventChargeableTime, PreventNonChargeableTime) VALUES (1, 'PARENT', 'Shared', 0, 1, 1, 0)")
            s.Execute("INSERT INTO Apportionments (csl_Company, Code, Description, Status) VALUES (1, 'PARENT', 'Shared', 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            Dim log As New Dialogs()
            ' tick sets a named check box on whichever detail form it is given, so it serves both
            ' the edited and the new client.
            Dim tick = Sub(d As talvilixDetailViewForm, field As String, value As Boolean) CType(d.DataEntryInst.DataFormInst.GetControl(field).Control, talvilixCheckBox).Checked = value

            ' A client an apportionment profile uses keeps its apportionment.
            CrmJobTests.SelectRow(grid, "Code", "PARENT")
            log.Run(Sub() grid.ProcessToolbarClick("talvilix_ViewDetails", ""))
            Dim detail As talvilixDetailViewForm = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            tick(detail, "Apportionment", False)
            Assert.Contains(MasterDataJobTests.Save(detail, log), Function(m) m.Contains("Cannot turn off Apportionment because this record is currently being used by an Apportionment profile."))
            Assert.True(CBool(s.Scalar("SELECT Apportionment FROM SalesLedger WHERE Code = 'PARENT'")))

            ' A new client turned on for apportionment needs one prevent flag.
            log.Run(Sub() grid.ProcessToolbarClick("talvilix_AddNew", ""))
            detail = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            MasterDataJobTests.SetText(detail, "Code", "ACME")
            MasterDataJobTests.SetText(detail, "Title", "Acme Ltd")
            tick(detail, "Apportionment", True)
            Assert.Contains(MasterDataJobTests.Save(detail, log), Function(m) m.Contains("When turning on Apportionment, either 'Prevent Chargeable' or 'Prevent Non Chargeable' must also be ticked."))
            tick(detail, "PreventNonChargeableTime", True)
            Assert.Empty(MasterDataJobTests.Save(detail, log))
            ' Apportionment and PreventNonChargeableTime are joined with '|', so "1|1" means both
            ' were stored ticked.
            Assert.Equal("1|1", CStr(s.Scalar("SELECT Apportionment || '|' || PreventNonChargeableTime FROM SalesLedger WHERE Code = 'ACME'")))
        End Using
    End Sub

    ''' <summary>
    ''' GetFullData shows the desktop refusal while DUAR is "11" and nothing once it is "11,10", so
    ''' the added 10 is what lets this user through.
    ''' </summary>
    <Fact>
    Public Sub DesktopAccessIsRefusedToAUserWithoutTheDesktopRole()
        Using s As New TpWinSession()
            ' The whole Settings data is replaced with only this element before the data is loaded
            ' again.
            s.Execute("UPDATE csl_AppStructure SET Data = '<UserAccessSecurityModel>1</UserAccessSecurityModel>' WHERE Section = 'Settings'")
            s.Execute("DELETE FROM csl_Config WHERE csl_Company = 1 AND Code = 'DUAR'")
            s.Execute("INSERT INTO csl_Config (csl_Company, Code, Data) VALUES (1, 'DUAR', '11')")
            Assert.Contains(New Dialogs().Run(Sub() s.App.GetFullData()), Function(m) m.Contains("You don't have permission to use the desktop version of this application."))
            s.Execute("UPDATE csl_Config SET Data = '11,10' WHERE csl_Company = 1 AND Code = 'DUAR'")
            Assert.Empty(New Dialogs().Run(Sub() s.App.GetFullData()))
        End Using
    End Sub
End Class
