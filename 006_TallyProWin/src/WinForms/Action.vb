' A dialog records an action for the object name passed to the constructor, and can also set up a
' follow-up action. The constructor shows that name and then fills the user and action-type lists,
' with the action types looked up by the same name. The follow-up controls are enabled only while
' the next-action box is ticked. Accept checks the fields and closes with OK, while Close returns
' Cancel.
Namespace WinForms
Public Class Action
    Inherits briteZo.briteZoForms.talvilixPopup

    Public Sub New(ByVal AppObject As String)
        InitializeComponent()
        ' The label is set before LoadDropDowns because that method reads its text to fetch the
        ' action types.
        lblAppObject.Text = AppObject
        LoadDropDowns()
    End Sub

    Private Sub btnAccept_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles btnAccept.Click
        Dim Errors As New fenmeVex.talvilixErrorCollection

        ' All failures are collected, so one message lists every missing field rather than only
        ' the first.
        If txtAction1.Text = "" Then Errors.Add("This Action Not Specified")
        If ddlActionType1.Text = "" Then Errors.Add("This Action Type Not Specified")
        If chkNextAction.Checked Then
            If txtAction2.Text = "" Then Errors.Add("Next Action Not Specified")
            If ddlActionType2.Text = "" Then Errors.Add("Next Action Type Not Specified")
            ' The next action must be strictly later, so an equal date and time is rejected too.
            If dtpDateTime2.Value <= dtpDateTime1.Value Then Errors.Add("Invalid Next Action Date / Time")
        End If

        ' On any error the dialog stays open and no DialogResult is set.
        If Errors.Count > 0 Then briteZo.briteZoGeneral.ShowError(Errors) : Exit Sub

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub LoadDropDowns()
        Dim Users(,) As String
        Dim ActionTypes(,) As String
        Dim Error_Renamed As Boolean = False
        Dim CurrentUserIndex As Integer = 0

        Users = TallyProCommon.TpApp.GetUsers(Error_Renamed)

        ' If GetUsers reports an error, both user lists and both type lists stay empty, and the
        ' first date is not set.
        If Error_Renamed Then Exit Sub

        ' Row 0 holds user numbers and row 1 holds display text, one column per user. If no column
        ' matches the current user, index 0 is preselected.
        For i As Integer = 0 To Users.GetUpperBound(1)
            If Users(0, i) = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpUser.Number.ToString Then CurrentUserIndex = i
            ddlUser1.Items.Add(New Infragistics.Win.ValueListItem(Users(0, i), Users(1, i)))
            ddlUser2.Items.Add(New Infragistics.Win.ValueListItem(Users(0, i), Users(1, i)))
        Next

        ddlUser1.SelectedIndex = CurrentUserIndex
        ddlUser2.SelectedIndex = CurrentUserIndex

        ActionTypes = TallyProCommon.TpApp.GetActionTypes(lblAppObject.Text)

        ' A Nothing result leaves both action-type lists empty.
        If Not IsNothing(ActionTypes) Then
            For i As Integer = 0 To ActionTypes.GetUpperBound(1)
                ddlActionType1.Items.Add(New Infragistics.Win.ValueListItem(ActionTypes(0, i), ActionTypes(1, i)))
                ddlActionType2.Items.Add(New Infragistics.Win.ValueListItem(ActionTypes(0, i), ActionTypes(1, i)))
            Next
        End If

        dtpDateTime1.Value = Now()
    End Sub


    Private Sub chkNextAction_CheckedChanged(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) Handles chkNextAction.CheckedChanged
        ddlUser2.Enabled = chkNextAction.Checked
        ddlActionType2.Enabled = chkNextAction.Checked
        dtpDateTime2.Enabled = chkNextAction.Checked
        txtAction2.Enabled = chkNextAction.Checked
        chkSendEmail.Enabled = chkNextAction.Checked
        chkAddToScheduler.Enabled = chkNextAction.Checked
    End Sub

    Private Sub ddlUser2_ValueChanged(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles ddlUser2.ValueChanged
        ' The email box is ticked by default only when the follow-up goes to someone other than
        ' the current user.
        If ddlUser2.SelectedItem.DataValue = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpUser.Number.ToString Then
            chkSendEmail.Checked = False
        Else
            chkSendEmail.Checked = True
        End If
    End Sub

End Class
End Namespace
