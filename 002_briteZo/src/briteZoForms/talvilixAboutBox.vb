Namespace briteZoForms
Public Class talvilixAboutBox
    '  product logo - alters the size of the form
    '  dims are in pixels
    Private Const _LOGOMARGINTOP As Short = 24
    Private Const _LOGOMARGINBOTTOM As Short = 8
    Private Const _LOGOMARGINSIDE As Short = 64

    Private Sub talvilixAboutBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Icon = ThisApp.GetApplicationIcon

        If ThisApp IsNot Nothing Then
            If ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
                BackColor = ThisApp.LoginFormBackgroundColour
                If ThisApp.UseLightTextOnPrimaryBackground Then
                    lblVersion.ForeColor = Color.Gainsboro
                    lblCopyright.ForeColor = Color.Gainsboro
                    lblProgramName.ForeColor = Color.Gainsboro
                End If
            End If
        End If

        ' The control panel gets the same background as the form, but only in the IG2016 style.
        ' Otherwise it keeps its designer colour.
        SetFade()
        SetLayout()

        Me.Text = ThisApp.TranslateText("{Help_About} " & ThisApp.Name)
        lblProgramName.Text = ThisApp.Name
        lblVersion.Text = ThisApp.TranslateText("{Vers} " & ThisApp.GetVersionNumber)
        lblCopyright.Text = GetCopyright()
    End Sub

    Private Function GetCopyright() As String
        With ThisApp
            ' The year range always runs from the previous calendar year to the current one, after
            ' the © sign made by Chr(169).
            Return .TranslateText("{CpyRght} " & Chr(169).ToString & " " & Date.Now.AddYears(-1).Year.ToString & "-" & Date.Now.Year.ToString & " " & ThisApp.Copyright)
        End With
    End Function

    Private Sub SetFade()
        With pnlCtls
            If ThisApp IsNot Nothing Then
                If ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
                    .BackColor = ThisApp.LoginFormBackgroundColour
                End If
            End If
        End With
    End Sub

    Private Sub SetLayout()
        Dim tempImage As PictureBox
        If ThisApp.LogoImageFileName <> "" Then

            ' The folder and file name are joined directly, so ProgramFolder must already end with
            ' a path separator.
            Dim sImageFileWhole As String = ThisApp.ProgramFolder & ThisApp.LogoImageFileName
            If IO.File.Exists(sImageFileWhole) Then
                Dim loadedOK As Boolean = False
                tempImage = New PictureBox
                With tempImage
                    'load the image directly
                    Try
                        .Image = Image.FromFile(sImageFileWhole)
                        Dim logo As Image = .Image
                        ' Image.FromFile keeps the file open until the image is disposed, so the
                        ' logo is disposed together with its PictureBox.
                        AddHandler tempImage.Disposed, Sub(s As Object, ev As EventArgs) logo.Dispose()
                        loadedOK = True
                    Catch ex As Exception

                    End Try

                    ' If loading threw, loadedOK stays False and the form is left at its designer
                    ' size with no logo.
                    If loadedOK Then
                        With .Image
                            ' For a logo 100 px tall, shiftDown is 24+100+8=132. The form grows by
                            ' 132 and moves up 66, so its vertical centre stays put.
                            Dim shiftDown As Short = _LOGOMARGINTOP + .Height + _LOGOMARGINBOTTOM
                            Me.Height = Me.Height + shiftDown
                            Me.Top = Me.Top - shiftDown / 2

                            ' For a logo 300 px wide, grow is 300+128=428. A 400 px form widens by
                            ' 28 and moves left 14. A wider form is never shrunk.
                            Dim grow As Short = .Width + _LOGOMARGINSIDE * 2
                            If grow > Me.Width Then
                                Dim shiftLeft As Short = grow - Me.Width
                                Me.Width = grow
                                Me.Left = Me.Left - shiftLeft / 2
                            End If

                        End With

                        '  add the pic to the top of the form
                        .Top = _LOGOMARGINTOP
                        ' The logo sits at the side margin, so it is horizontally centred only
                        ' when the form was widened to fit it.
                        .Left = _LOGOMARGINSIDE
                        .Height = .Image.Height
                        .Width = .Image.Width
                        Me.Controls.Add(tempImage)
                        tempImage.BringToFront()
                    End If
                End With

            End If
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
End Namespace
