Namespace briteZoForms
    ''' <summary>
    ''' Asks which of the user's groups to work in when there is more than one.
    ''' </summary>
    Public Class talvilixSelectGroup
        Inherits talvilixPopup

        ''' <summary>
        ''' The caller fills cboGroups before showing the dialog and reads SelectedItem after it
        ''' returns OK.
        ''' </summary>
        Public WithEvents cboGroups As System.Windows.Forms.ComboBox
        Friend WithEvents btnAccept As talvilixButton

        Public Sub New()
            MyBase.New()
            ClientSize = New Size(320, 100)
            Text = "{SelectGroup}"
            Header = "{SelectGroup}"
            cboGroups = New System.Windows.Forms.ComboBox With {
                .Name = "cboGroups", .DropDownStyle = ComboBoxStyle.DropDownList,
                .Location = New Point(12, 40), .Size = New Size(296, 21)}
            ' btnAccept sits left of the inherited Close button on the same row, at y 70, and both
            ' are 75 wide.
            btnAccept = New talvilixButton With {
                .Name = "btnAccept", .Text = "{Accept}", .Size = New Size(75, 23),
                .Location = New Point(152, 70), .DialogResult = DialogResult.OK}
            btnClose.Location = New Point(233, 70)
            Controls.Add(cboGroups)
            Controls.Add(btnAccept)
            ' Enter presses btnAccept, and Escape presses the Close button set as CancelButton by
            ' the base popup.
            AcceptButton = btnAccept
        End Sub

        Private Sub btnAccept_Click(sender As Object, e As EventArgs) Handles btnAccept.Click
            If cboGroups.SelectedItem Is Nothing Then Return
            DialogResult = DialogResult.OK
            Close()
        End Sub
    End Class
End Namespace
