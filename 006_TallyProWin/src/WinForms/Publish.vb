' A popup dialog that edits the page and font settings held in the shared PublishOptions object
' _po, which must be assigned before the form is shown because Load reads it at once. SetPageSetup
' and SetFontSetup copy _po into the text boxes on load and again after each accepted sub-dialog.
' The two links open standard Windows dialogs and write the chosen values straight back into _po.
' Accept and Close only set DialogResult, so edits already made to _po stay even when the form is
' cancelled.
Imports briteZo.briteZoForms
Imports TallyProCommon
Namespace WinForms
Public Class Publish
    Inherits talvilixPopup

    ''' <summary>
    ''' Callers set this before showing the form and read the updated values from the same object
    ''' afterwards.
    ''' </summary>
    Public _po As PublishOptions

    Private Sub Publish_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Header = "Publish Options"
        Me.SetPageSetup()
        Me.SetFontSetup()
    End Sub

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub lnkPageSetup_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles lnkPageSetup.LinkClicked
        With Me.PageSetupDialog1
            ' A new PageSettings is created on every click and filled from the values already
            ' in _po, so the dialog opens on the earlier choices.
            .PageSettings = New System.Drawing.Printing.PageSettings
            ' Margins are applied only when all four are set; with any one missing, the dialog
            ' keeps the default margins.
            If Not IsNothing(_po.MarginTop) And Not IsNothing(_po.MarginBottom) And Not IsNothing(_po.MarginLeft) And Not IsNothing(_po.MarginRight) Then
                .PageSettings.Margins = New System.Drawing.Printing.Margins(CInt(_po.MarginLeft), CInt(_po.MarginRight), CInt(_po.MarginTop), CInt(_po.MarginBottom))
            End If
            If Not IsNothing(_po.Landscape) Then
                .PageSettings.Landscape = CBool(_po.Landscape)
            End If
            If Not IsNothing(_po.PaperSize) Then
                ' The stored paper name is matched against the default printer's sizes; if no name
                ' matches, the default paper size stays.
                For Each ps As System.Drawing.Printing.PaperSize In .PageSettings.PrinterSettings.PaperSizes
                    If ps.PaperName = _po.PaperSize Then
                        .PageSettings.PaperSize = ps
                        Exit For
                    End If
                Next
            End If
            ' With the printer and network buttons hidden, only paper, orientation and margins can
            ' change.
            .AllowPrinter = False
            .ShowNetwork = False
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' PageSettings reports margins in hundredths of an inch, so a one-inch margin is
                ' stored as 100.
                _po.MarginTop = .PageSettings.Margins.Top
                _po.MarginBottom = .PageSettings.Margins.Bottom
                _po.MarginLeft = .PageSettings.Margins.Left
                _po.MarginRight = .PageSettings.Margins.Right
                _po.PaperSize = .PageSettings.PaperSize.PaperName
                _po.Landscape = .PageSettings.Landscape
                Me.SetPageSetup()
            End If
        End With
    End Sub

    Private Sub lnkFontSetup_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles lnkFontSetup.LinkClicked
        With Me.FontDialog1
            ' The dialog is not seeded from _po, so it opens on whatever font it last held.
            .ShowColor = False
            .ShowEffects = False
            .ShowApply = False
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                _po.FontName = .Font.Name
                _po.FontSize = .Font.Size
                Me.SetFontSetup()
            End If
        End With
    End Sub

    ''' <summary>
    ''' A value that is not set leaves its text box unchanged rather than clearing it.
    ''' </summary>
    Private Sub SetPageSetup()
        If Not IsNothing(_po.PaperSize) Then
            txtPaperSize.Text = _po.PaperSize
        End If
        If Not IsNothing(_po.Landscape) Then
            If _po.Landscape Then
                txtOrientation.Text = "Landscape"
            Else
                txtOrientation.Text = "Portrait"
            End If
        End If
        If Not IsNothing(_po.MarginTop) And Not IsNothing(_po.MarginBottom) And Not IsNothing(_po.MarginLeft) And Not IsNothing(_po.MarginRight) Then
            ' With all four margins at 100, this shows "Top: 100, Bottom: 100, Left: 100, Right:
            ' 100".
            txtMargins.Text = "Top: " & _po.MarginTop.ToString & ", Bottom: " & _po.MarginBottom.ToString & ", Left: " & _po.MarginLeft.ToString & ", Right: " & _po.MarginRight.ToString
        End If
    End Sub

    Private Sub SetFontSetup()
        If Not IsNothing(_po.FontName) Then
            Me.txtFontName.Text = _po.FontName
        End If

        If Not IsNothing(_po.FontSize) Then
            Me.txtFontSize.Text = _po.FontSize.ToString
        End If

    End Sub
End Class
End Namespace
