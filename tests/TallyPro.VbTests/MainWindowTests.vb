Imports briteZo
Imports briteZo.briteZoForms
Imports briteZo.talvilixUserControls
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree
Imports Xunit

''' <summary>
''' The main window, behind the licence check: its navigation comes from the seeded app
''' structure, and a navigation link opens its data view with the rows from the database.
''' </summary>
Public Class MainWindowTests
    <Fact>
    Public Sub NavigationFromTheSeedAndALinkOpensItsDataView()
        Using session As New LoggedInSession()
            ' As briteZoApp.Start: the main form is created after the login and run as the main window.
            talvilixAppVars.MainFormRef = New talvilixMain
            Dim main As talvilixMain = talvilixAppVars.MainFormRef
            main.Show()
            Application.DoEvents()
            Assert.IsAssignableFrom(Of talvilixDashboard)(main.MdiChildren.Single(Function(f) f.Name = "frmHome"))

            Dim grid As talvilixDataGrid = OpenFromNavigation(main, "Setup", "Users")
            Assert.Equal(1, grid.RowCount)
            Assert.Equal({"ADMIN"}, grid.GetAllDisplay())

            ' The data channel carries the client's SQL to the server: a row written through it is read back.
            Assert.True(fenmeVex.talvilixWsHelper.ExecuteSqlStatement("INSERT INTO Departments (csl_Company, Code, Name) VALUES (1, 'TAX', 'Tax')"))
            Dim errors As Boolean
            Dim rows As DataTable = fenmeVex.talvilixWsHelper.GetDataTable("SELECT Name FROM Departments WHERE csl_Company = 1 AND Code = 'TAX'", errors)
            Assert.False(errors)
            Assert.Equal("Tax", rows.Rows.Cast(Of DataRow)().Single()(0))
        End Using
    End Sub

    ''' <summary>View menu "Rebuild", clicked in the main window and again in the rebuilt one: the session stays open for the data calls after it.</summary>
    <Fact>
    Public Sub RebuildingTheMainWindowTwiceKeepsTheSession()
        Using session As New LoggedInSession()
            talvilixAppVars.MainFormRef = New talvilixMain
            Dim first As talvilixMain = talvilixAppVars.MainFormRef
            first.Show()
            Application.DoEvents()
            ClickMenu(first, "View", "Rebuild")
            Dim second As talvilixMain = talvilixAppVars.MainFormRef
            ClickMenu(second, "View", "Rebuild")
            Try
                Dim asked As Boolean = False
                Dim errors As Boolean = False
                Dim users As Object = Nothing
                Call New Dialogs().Answer(Of talvilixLoginInternal)(
                    Sub(f)
                        asked = True
                        PasswordTests.Click(f, "btnClose")
                    End Sub).Run(Sub() users = fenmeVex.talvilixWsHelper.GetScalarValue("SELECT COUNT(*) FROM csl_Users", errors))
                Assert.False(asked)
                Assert.False(errors)
                Assert.Equal(1L, CLng(users))
                Assert.True(talvilixAppVars.MainFormRef.Visible)
            Finally
                first.Dispose()
                second.Dispose()
            End Try
        End Using
    End Sub

    ''' <summary>Clicks an item of the main window's menu bar, as the user does.</summary>
    Private Shared Sub ClickMenu(main As talvilixMain, menu As String, item As String)
        Dim manager As UltraToolbarsManager = CType(GetType(talvilixMain).GetProperty("tlbManager", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(main), UltraToolbarsManager)
        Dim popup As PopupMenuTool = manager.Toolbars("talvilix_MenuBar").Tools.OfType(Of PopupMenuTool)().Single(Function(t) t.SharedProps.Caption = menu)
        main.ProcessToolbarLink(popup.Tools.Cast(Of ToolBase)().Single(Function(t) t.SharedProps.Caption = item))
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks a link of a navigation group as the user does and returns the grid of the view it opens.</summary>
    Friend Shared Function OpenFromNavigation(main As talvilixMain, group As String, link As String) As talvilixDataGrid
        Return CType(OpenLink(main, group, link).Controls.Find("ctlDataGrid", True)(0), talvilixDataGrid)
    End Function

    ''' <summary>Clicks a link of a navigation group as the user does and returns the form it opens.</summary>
    Friend Shared Function OpenLink(main As talvilixMain, group As String, link As String) As Form
        Dim nav As UltraExplorerBar = CType(main.Controls.Find("expNav", True)(0), UltraExplorerBar)
        Dim grp As UltraExplorerBarGroup = nav.Groups.Cast(Of UltraExplorerBarGroup)().Single(Function(g) g.Text = group)
        Dim links As UltraTree = CType(grp.Container.Controls.OfType(Of talvilixLinkGroup)().Single().Controls.Find("treeLinks", True)(0), UltraTree)
        main.OpenLinkTarget(New fenmeVex.talvilixLink(CStr(links.Nodes.Single(Function(n) n.Text = link).Tag)))
        Application.DoEvents()
        Return main.ActiveMdiChild
    End Function
End Class
