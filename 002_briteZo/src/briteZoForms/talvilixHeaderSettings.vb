Imports TXTextControl

Namespace briteZoForms
    ''' <summary>
    ''' Shows which headers and footers the document in tx has, and adds the ones the user ticks.
    ''' </summary>
    Public Class talvilixHeaderSettings
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Set tx before showing the dialog. While it is Nothing, loading leaves every box unticked
        ''' and OK adds nothing.
        ''' </summary>
        Public tx As TextControl
        Private ReadOnly chkHeader As New CheckBox With {.Name = "chkHeader", .Text = "Header", .Location = New Point(12, 12), .AutoSize = True}
        Private ReadOnly chkFooter As New CheckBox With {.Name = "chkFooter", .Text = "Footer", .Location = New Point(12, 36), .AutoSize = True}
        Private ReadOnly chkFirstHeader As New CheckBox With {.Name = "chkFirstHeader", .Text = "Different first page header", .Location = New Point(12, 60), .AutoSize = True}
        Private ReadOnly chkFirstFooter As New CheckBox With {.Name = "chkFirstFooter", .Text = "Different first page footer", .Location = New Point(12, 84), .AutoSize = True}
        ''' <summary>
        ''' Because the button has DialogResult OK, the dialog closes once btnOK_Click returns.
        ''' </summary>
        Private WithEvents btnOK As New System.Windows.Forms.Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(60, 116), .DialogResult = DialogResult.OK}
        Private ReadOnly btnCancel As New System.Windows.Forms.Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(145, 116), .DialogResult = DialogResult.Cancel}

        Public Sub New()
            MyBase.New()
            Text = "Headers and Footers"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            ClientSize = New Size(240, 152)
            Controls.AddRange({chkHeader, chkFooter, chkFirstHeader, chkFirstFooter, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            If tx Is Nothing Then Return
            ' A box starts ticked when GetItem finds that kind of header or footer in the
            ' document.
            For Each pair In Boxes()
                pair.Value.Checked = tx.HeadersAndFooters.GetItem(pair.Key) IsNot Nothing
                ' Headers and footers that exist are kept; only missing ones can be added.
                pair.Value.Enabled = Not pair.Value.Checked
            Next
        End Sub

        ''' <summary>
        ''' Boxes builds a new map on each call. OnLoad and btnOK_Click both use it, so the pairing
        ''' of header or footer type and checkbox is defined in one place.
        ''' </summary>
        Private Function Boxes() As Dictionary(Of HeaderFooterType, CheckBox)
            Return New Dictionary(Of HeaderFooterType, CheckBox) From {
                {HeaderFooterType.Header, chkHeader}, {HeaderFooterType.Footer, chkFooter},
                {HeaderFooterType.FirstPageHeader, chkFirstHeader}, {HeaderFooterType.FirstPageFooter, chkFirstFooter}}
        End Function

        Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
            If tx Is Nothing Then Return
            For Each pair In Boxes()
                ' Unticked boxes are skipped, so this dialog never removes a header or footer.
                If pair.Value.Checked Then tx.HeadersAndFooters.Add(pair.Key)
            Next
        End Sub
    End Class
End Namespace
