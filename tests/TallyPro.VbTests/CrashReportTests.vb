Imports System.IO
Imports Xunit

''' <summary>
''' Crash reports: TallyProWin's UI-thread exception handler sends the exception tagged with the
''' product through drabeRia's wrapper to the crash-report client (here appending to the user's
''' crash-reports.log). MyApplication's Startup attaches it only after briteZoApp.Run succeeds, which
''' the licence check refuses here, so the test attaches it as Startup does, behind that check.
''' </summary>
Public Class CrashReportTests
    <Fact>
    Public Sub AcceptingAnEmptiedRunDateCrashesAndTheCrashIsReported()
        Dim log As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Raygun4Net", "crash-reports.log")
        Dim before As Long = If(File.Exists(log), New FileInfo(log).Length, 0)
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            ' As MyApplication's Startup after briteZoApp.Run returned True (behind the licence check).
            AddHandler Application.ThreadException, AddressOf TallyProWin.My.MyApplication.Application_ThreadException
            Try
                Dim f As Form = s.OpenForm("SUROptions")
                Dim runDate As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor = ReportsJobTests.Find(f, "dtpRunDate")
                Dim accept As Button = ReportsJobTests.Find(f, "btnAccept")
                runDate.Focus()
                ' A Tuesday two weeks back or more: the form takes only Mondays.
                runDate.Value = Date.Today.AddDays(-14 - ((Date.Today.DayOfWeek + 5) Mod 7))
                Dim boxes As List(Of String) = New Dialogs().Run(
                    Sub()
                        ' The user clicks Accept: the date box loses the focus (its check empties it), then the click.
                        accept.Focus()
                        Try
                            accept.PerformClick()
                        Catch ex As Exception
                            ' As the message loop hands on what an event handler leaves unhandled.
                            Application.OnThreadException(ex)
                        End Try
                    End Sub)
                Assert.Equal({"This field is restricted to allow only the following week days: Monday"}, boxes)
            Finally
                RemoveHandler Application.ThreadException, AddressOf TallyProWin.My.MyApplication.Application_ThreadException
            End Try
        End Using
        Dim report As String
        Using r As New FileStream(log, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            r.Seek(before, SeekOrigin.Begin)
            report = New StreamReader(r).ReadToEnd()
        End Using
        Assert.Contains("Tags: Product=TallyPro" & Environment.NewLine & "System.NullReferenceException: ", report)
        Assert.Contains("SUROptions.btnAccept_Click", report)
    End Sub
End Class
