' Edits a list of workflow email or text entries that round-trips through lblEmails.Text as one
' semicolon-separated string. On Shown the string is split into list items. Add validates the
' option sets, user combo and message, then builds a new entry. Delete drops the active item.
' Accept joins the items back into the label and returns OK, while Close returns Cancel and leaves
' the label unchanged.
Imports briteZo.briteZoGeneral
Imports TallyProCommon.Classes

Namespace WinForms
Public Class WorkflowEmails
    Inherits briteZo.briteZoForms.talvilixPopup

    Private Sub Action_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Header = "Workflow Emails / Texts"
        SetDropDowns()
    End Sub

    Private Sub WorkflowEmails_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' An empty label is skipped so that splitting it does not produce one blank list item.
        If lblEmails.Text <> "" Then
            Dim _emailtokens() As String = lblEmails.Text.Split(";"c)
            For I As Integer = 0 To _emailtokens.GetUpperBound(0)
                ' Each entry is used as both key and value, so the Exists check in btnAdd_Click
                ' can reject duplicates by key.
                ulvEmails.Items.Add(_emailtokens(I), _emailtokens(I))
            Next
        End If
    End Sub

    Private Sub btnAccept_Click(sender As System.Object, e As System.EventArgs) Handles btnAccept.Click
        Dim _emails As String = ""
        For I As Integer = 0 To ulvEmails.Items.Count - 1
            ' The separator is placed only before the second and later items, so items A and B
            ' give "A;B" with no leading semicolon.
            _emails += IIf(I = 0, "", ";") & ulvEmails.Items(I).Value
        Next
        lblEmails.Text = _emails
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SetDropDowns()
        ulvEmails.ViewSettingsList.ImageSize = New Size(0, 0)
        Dim _users As DataSet = AppVars.ThisTpApp.CurrentTpCompany.GetUsers()
        With cboUser
            .DataSource = _users
            ' Column 3 holds the user number, which is hidden from the dropdown but still read
            ' after close-up.
            .DisplayLayout.Bands(0).Columns(3).Hidden = True
            .DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
            .LimitToList = True
        End With
    End Sub

    Private Sub opsOptions_ValueChanged(sender As Object, e As EventArgs) Handles opsOptions.ValueChanged
        opsUser.Enabled = True
    End Sub

    Private Sub opsUser_ValueChanged(sender As Object, e As EventArgs) Handles opsUser.ValueChanged
        ' The user combo is usable only when the "S" choice is checked.
        cboUser.Enabled = IIf(opsUser.CheckedItem.DataValue = "S", True, False)
        txtMessage.Enabled = True
    End Sub

    Private Sub cboUser_AfterCloseUp(sender As Object, e As EventArgs) Handles cboUser.AfterCloseUp
        If Not IsNothing(cboUser.SelectedRow) Then
            ' Cell 1 supplies the address for "E" and cell 2 for "T"; any other option leaves
            ' txtAddress untouched.
            lblUserNumber.Text = cboUser.SelectedRow.Cells(3).Text
            Select Case opsOptions.CheckedItem.DataValue
                Case "E"
                    txtAddress.Text = cboUser.SelectedRow.Cells(1).Text
                Case "T"
                    txtAddress.Text = cboUser.SelectedRow.Cells(2).Text
            End Select
        End If
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim _errors As New fenmeVex.talvilixErrorCollection
        If opsUser.CheckedIndex < 0 Then _errors.Add("No User Selected")
        If opsUser.CheckedItem IsNot Nothing AndAlso (opsUser.CheckedItem.DataValue = "S" And lblUserNumber.Text = "") Then _errors.Add("No Specific User Selected")
        If txtMessage.Text = "" Then _errors.Add("No Message Entered")
        ' A semicolon would split this entry in two when the list is joined on Accept and split
        ' again on Shown.
        If txtMessage.Text.Contains(";") Then _errors.Add("Message cannot contain ';'")
        If _errors.Count > 0 Then
            ShowError(_errors)
            Exit Sub
        End If
        ' With display text "Email", the "D" user choice and message "Done", this gives
        ' "=EMAIL(0|Default User|Done)".
        Dim _email As String = "=" & opsOptions.CheckedItem.DisplayText.ToUpper & "(" & IIf(opsUser.CheckedItem.DataValue = "D", "0", lblUserNumber.Text) & "|" & IIf(opsUser.CheckedItem.DataValue = "D", "Default User", cboUser.Text) & "|" & txtMessage.Text & ")"
        If Not ulvEmails.Items.Exists(_email) Then ulvEmails.Items.Add(_email, _email)
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim _item As Infragistics.Win.UltraWinListView.UltraListViewItem = ulvEmails.ActiveItem
        ' Nothing happens when no item is active.
        If Not IsNothing(_item) Then ulvEmails.Items.RemoveAt(_item.Index)
    End Sub
End Class
End Namespace
