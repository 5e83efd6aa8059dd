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
    Public Sub AnExceptionTheMessageLoopLeavesUnhandledIsReported()
        Dim log As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Raygun4Net", "crash-reports.log")
        Dim before As Long = If(File.Exists(log), New FileInfo(log).Length, 0)
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            ' As MyApplication's Startup after briteZoApp.Run returned True (behind the licence check).
            AddHandler Application.ThreadException, AddressOf TallyProWin.My.MyApplication.Application_ThreadException
            Try
                ' A fault in the main window's paint event: the message loop hands it to the handler.
                Dim fault As PaintEventHandler = Sub() Throw New InvalidOperationException("fault in a window event")
                AddHandler s.Main.Paint, fault
                s.Main.Invalidate()
                Application.DoEvents()
                RemoveHandler s.Main.Paint, fault
            Finally
                RemoveHandler Application.ThreadException, AddressOf TallyProWin.My.MyApplication.Application_ThreadException
            End Try
        End Using
        Dim report As String
        Using r As New FileStream(log, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            r.Seek(before, SeekOrigin.Begin)
            report = New StreamReader(r).ReadToEnd()
        End Using
        Assert.Contains("Tags: Product=TallyPro" & Environment.NewLine & "System.InvalidOperationException: fault in a window event", report)
    End Sub
End Class
