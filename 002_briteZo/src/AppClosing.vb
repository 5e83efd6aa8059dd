''' <summary>
''' The small window shown while the main window closes the server session.
''' </summary>
Public Class AppClosing
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = False
        TopMost = True
        ClientSize = New Size(300, 80)
        Controls.Add(New System.Windows.Forms.Label With {
            .Name = "lblClosing", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter,
            .Font = New Font("Tahoma", 10, FontStyle.Bold),
            .Text = If(talvilixAppVars.ThisApp Is Nothing, "Closing...", talvilixAppVars.ThisApp.TranslateText("{Closing}"))})
    End Sub
End Class
