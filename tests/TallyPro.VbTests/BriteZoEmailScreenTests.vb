Imports briteZo
Imports briteZo.briteZoForms
Imports Xunit

''' <summary>
''' briteZo's e-mail editor, behind the licence check, from where
''' the program opens them.
''' </summary>
Public Class BriteZoEmailScreenTests
    ''' <summary>Main menu "Send e-mail": a recipient, subject and body typed and sent land in the pickup folder.</summary>
    <Fact>
    Public Sub EmailEditorSendsTheTypedMessageToThePickupFolder()
        Using s As New TpWinSession()
            ' The editor sends through the server: the pickup folder of stubs/TpServer's App.config.
            Dim folder As String = "/tmp/TallyPro/Mail"
            Dim before As String() = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder), {})
            s.Execute("UPDATE csl_Users SET Email = 'admin@example.com' WHERE csl_Company = 1")
            s.Main.Show()
            Application.DoEvents()
            s.Main.OpenLinkTarget(New fenmeVex.talvilixLink("0#talvilix_SendEmail"))
            Dim editor = s.Main.MdiChildren.OfType(Of talvilixEmailEditor)().Single()

            ' Sending with no recipient names the missing field.
            Dim log As New Dialogs()
            log.Run(Sub() editor.ProcessToolbarClick("talvilixSendEmail", ""))
            Assert.Single(log.Messages)
            Assert.DoesNotContain("The e-mail has been sent.", log.Messages)

            log = New Dialogs()
            log.Answer(Of talvilixEmailRecipient)(
                Sub(f)
                    Ctl(Of Control)(f, "txtAddress").Text = "jane@example.com"
                    Ctl(Of Control)(f, "txtDisplayName").Text = "Jane Smith"
                    Ctl(Of Button)(f, "btnAccept").PerformClick()
                End Sub)
            log.Run(Sub() Ctl(Of Button)(editor, "btnTo").PerformClick())
            ' Adding her again keeps one entry.
            log.Run(Sub() Ctl(Of Button)(editor, "btnTo").PerformClick())
            Assert.Equal(1, Ctl(Of talvilixUserControls.talvilixDropDownList)(editor, "cmbTo").Items.Count)
            Ctl(Of Control)(editor, "txtSubject").Text = "Year end"
            Ctl(Of TXTextControl.TextControl)(editor, "txcBody").Text = "Your accounts are ready."
            log.Run(Sub() editor.ProcessToolbarClick("talvilixSendEmail", ""))
            Assert.Equal({"The e-mail has been sent."}, log.Messages)

            Dim mail As String = IO.File.ReadAllText(IO.Directory.GetFiles(folder).Except(before).Single())
            Assert.Contains("To: jane@example.com", mail)
            Assert.Contains("Subject: Year end", mail)
            Assert.Contains("Your accounts are ready.", mail)
        End Using
    End Sub

    Private Shared Function Ctl(Of T As Control)(f As Control, name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function
End Class
