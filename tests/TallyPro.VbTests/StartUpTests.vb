Imports System.IO
Imports briteZo
Imports Xunit

''' <summary>
''' The start: GetInitialData reads Config.xml from the program folder and the encrypted
''' User.xml from the user folder, creating it on the first start; a later start reads back what an
''' earlier one saved.
''' </summary>
Public Class StartUpTests
    ''' <summary>
    ''' briteZoApp with its user folder moved to a test folder, so the test leaves the user's own
    ''' settings alone.
    ''' </summary>
    Friend Class TestApp
        Inherits briteZoApp
        Private ReadOnly _folder As String
        Public Sub New(folder As String)
            MyBase.New()
            _folder = folder
        End Sub
        Public Overrides ReadOnly Property UserFolder As String
            Get
                Return _folder
            End Get
        End Property
    End Class

    Private Shared Function Start(folder As String) As TestApp
        Dim app As New TestApp(folder)
        talvilixAppVars.ThisApp = app
        Assert.True(app.GetInitialData())
        Return app
    End Function

    <Fact>
    Public Sub StartReadsConfigAndUserXmlWrittenByAnEarlierStart()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "TallyProVbTests_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Try
            ' First start: Config.xml gives the service address; User.xml is created, encrypted.
            Dim first As TestApp = Start(folder)
            Assert.Equal("http://127.0.0.1:8090/talvilixAppServices.asmx", first.OnlineWebServiceUrl)
            Assert.Equal("TP", first.ProgramCode)
            Dim userXml As String = File.ReadAllText(folder & "User.xml")
            Assert.StartsWith("{talvilix_Encr2}", userXml)
            Assert.DoesNotContain("UserSettings", userXml)

            ' The login form saves the codes the user typed.
            Assert.True(first.WriteUserSettings(New Hashtable From {{"CompanyCode", "ACME"}, {"UserCode", "ADMIN"}}))
            Assert.DoesNotContain("ACME", File.ReadAllText(folder & "User.xml"))

            ' Next start: the codes come back from User.xml, the address still from Config.xml.
            Dim second As TestApp = Start(folder)
            Assert.Equal("ACME", second.CompanyCode)
            Assert.Equal("ADMIN", second.UserCode)
            Assert.Equal("http://127.0.0.1:8090/talvilixAppServices.asmx", second.OnlineWebServiceUrl)
        Finally
            talvilixAppVars.ThisApp = Nothing
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>The start asks the server for the UI texts, which needs no login, so the login window shows its texts.</summary>
    <Fact>
    Public Sub StartLoadsTheTextsTheLoginWindowShows()
        Using s As New LoggedInSession()
            Dim folder As String = Path.Combine(Path.GetTempPath(), "TallyProVbTests_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
            Try
                Assert.True(Start(folder).WriteUserSettings(New Hashtable From {{"OnlineWebServiceUrl", s.App.OnlineWebServiceUrl}}, ""))
                Start(folder)
                Using login As New briteZoForms.talvilixLogin()
                    login.Show()
                    Application.DoEvents()
                    Assert.Equal("Connection settings", login.Controls.Find("hplConnSettings", True)(0).Text)
                End Using
            Finally
                talvilixAppVars.ThisApp = s.App
                Directory.Delete(folder, True)
            End Try
        End Using
    End Sub
End Class
