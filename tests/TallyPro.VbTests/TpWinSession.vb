Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports briteZo
Imports briteZo.briteZoForms
Imports TpServer
Imports Xunit

''' <summary>
''' A TallyProWin session behind the licence check, as LoggedInSession, but with the app object set
''' up as TallyProWin's own start does (briteZoApp.Run(Nothing, Nothing, Nothing) from TallyProWin.exe):
''' the entry assembly is TallyProWin, so the framework finds its EventOverride and OpenForm/GetFormRef
''' find TallyProWin.WinForms.* forms; TallyPro's after-login hooks run; the main window is created.
''' </summary>
Friend NotInheritable Class TpWinSession
    Implements IDisposable

    Public ReadOnly Host As TpServerHost
    Public ReadOnly App As StartUpTests.TestApp
    Private ReadOnly _Folder As String = Path.Combine(Path.GetTempPath(), "TallyProVbTests_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    Private ReadOnly _DbFile As String = Path.Combine(Path.GetTempPath(), "TallyProVbTests_" & Guid.NewGuid().ToString("N") & ".db")

    Public Sub New()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Host = TpServerHost.StartInNewDomain(port, _DbFile)

        ' Run(Nothing, Nothing, Nothing) from TallyProWin.exe: the entry assembly the framework caches is TallyProWin.
        fenmeVex.talvilixAppVars.EntryAssembly = GetType(TallyProWin.EventOverride).Assembly
        App = New StartUpTests.TestApp(_Folder)
        talvilixAppVars.ThisApp = App
        Assert.True(App.GetInitialData())
        App.OnlineWebServiceUrl = "http://127.0.0.1:" & port & "/talvilixAppServices.asmx"
        App.OnlineWebServiceUrlFailover = App.OnlineWebServiceUrl

        ' talvilixLogin.TestLogin after the server's answer, then Start's last step: the main window.
        Dim user As New fenmeVex.talvilixUser("DEMO", "ADMIN") With {.IsMultiCompany = App.IsMultiCompany}
        user.AuthenticationToken = Host.OpenForTest(1, 1)
        App.SetTalvilixServerWs("1", "1", user.AuthenticationToken)
        Assert.True(user.GetData())
        App.CurrentUser = user
        Assert.True(App.GetFullData())
        App.Override.AfterLogin(False)
        talvilixAppVars.MainFormRef = New talvilixMain
    End Sub

    ''' <summary>The main window as briteZoApp.Start creates it (not yet shown).</summary>
    Public ReadOnly Property Main As talvilixMain
        Get
            Return talvilixAppVars.MainFormRef
        End Get
    End Property

    ''' <summary>TallyProWin's AppVars.ThisTpApp, set by its AfterFullConfigurationDataRetrieved.</summary>
    Public ReadOnly Property TpWinApp As TallyProWin.TpWinApp
        Get
            Return CType(GetType(TallyProWin.TpWinApp).Assembly.GetType("TallyProWin.AppVars").GetField("ThisTpApp").GetValue(Nothing), TallyProWin.TpWinApp)
        End Get
    End Property

    ''' <summary>Opens a form by class name as the program does (TallyProWin.WinForms.* first), as an MDI child of the main window.</summary>
    Public Function OpenForm(formName As String, Optional parameter As String = "") As Form
        Dim f As Form = Nothing
        Assert.True(App.OpenForm(formName, False, False, True, Main, f, False, parameter))
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>The data channel (talvilixWsHelper) for arranging rows.</summary>
    Public Sub Execute(sql As String)
        Assert.True(fenmeVex.talvilixWsHelper.ExecuteSqlStatement(sql))
    End Sub

    Public Function Scalar(sql As String) As Object
        Return fenmeVex.talvilixWsHelper.GetScalarValue(sql)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        TpWinApp?.StopAutoSaveTimer()
        talvilixAppVars.MainFormRef?.Dispose()
        talvilixAppVars.MainFormRef = Nothing
        talvilixAppVars.ThisApp = Nothing
        fenmeVex.talvilixAppVars.EntryAssembly = Nothing
        TallyProCommon.Classes.AppVars.ThisTpApp = Nothing
        Host.Stop()
        If Directory.Exists(_Folder) Then Directory.Delete(_Folder, True)
        File.Delete(_DbFile)
    End Sub
End Class
