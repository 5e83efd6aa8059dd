Imports Xunit

''' <summary>TallyPro's own EventOverride runs in a TpWinSession: its after-login hooks and its dashboard.</summary>
Public Class TpWinSessionTests
    <Fact>
    Public Sub TallyProsEventOverrideSetsTheCompanyAndTheMainWindowOpensItsDashboard()
        Using session As New TpWinSession()
            Assert.IsType(Of TallyProWin.EventOverride)(session.App.Override)
            Assert.Equal(1S, session.TpWinApp.CurrentTpCompany.Number)
            session.Main.Show()
            Application.DoEvents()
            Assert.IsType(Of TallyProWin.WinForms.talvilixDashboard)(session.Main.GetHomePageForm())
        End Using
    End Sub
End Class
