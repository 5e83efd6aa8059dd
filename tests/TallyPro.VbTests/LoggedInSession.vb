Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports briteZo
Imports TpServer
Imports Xunit

''' <summary>
''' Tests begin behind the licence check: the server stand-in runs in its own application domain,
''' a session for the seeded user (company 1, user 1) is opened in its session store, and the token
''' goes to the client as talvilixLogin hands it on after a successful answer.
''' </summary>
Friend Class LoggedInSession
    Implements IDisposable

    Public ReadOnly Host As TpServerHost
    Public ReadOnly App As StartUpTests.TestApp
    Private ReadOnly _Folder As String = Path.Combine(Path.GetTempPath(), "TallyProVbTests_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    Private ReadOnly _DbFile As String = Path.Combine(Path.GetTempPath(), "TallyProVbTests_" & Guid.NewGuid().ToString("N") & ".db")

    Public Sub New()
        Me.New(Nothing)
    End Sub

    ''' <summary>With an entry assembly, the framework caches it first, as a start from that exe does.</summary>
    Protected Sub New(entryAssembly As Reflection.Assembly)
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Host = TpServerHost.StartInNewDomain(port, _DbFile)

        If entryAssembly IsNot Nothing Then fenmeVex.talvilixAppVars.EntryAssembly = entryAssembly
        App = New StartUpTests.TestApp(_Folder)
        talvilixAppVars.ThisApp = App
        Assert.True(App.GetInitialData())
        App.OnlineWebServiceUrl = "http://127.0.0.1:" & port & "/talvilixAppServices.asmx"
        App.OnlineWebServiceUrlFailover = App.OnlineWebServiceUrl

        ' talvilixLogin.TestLogin after the server's answer: token to the proxy, the user's data,
        ' the app structure, the program's own after-login code.
        Dim user As New fenmeVex.talvilixUser("DEMO", "ADMIN") With {.IsMultiCompany = App.IsMultiCompany}
        user.AuthenticationToken = Host.OpenForTest(1, 1)
        App.SetTalvilixServerWs("1", "1", user.AuthenticationToken)
        Assert.True(user.GetData())
        App.CurrentUser = user
        Assert.True(App.GetFullData())
        App.Override.AfterLogin(False)
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        talvilixAppVars.MainFormRef?.Dispose()
        talvilixAppVars.MainFormRef = Nothing
        talvilixAppVars.ThisApp = Nothing
        Host.Stop()
        If Directory.Exists(_Folder) Then Directory.Delete(_Folder, True)
        File.Delete(_DbFile)
    End Sub
End Class
