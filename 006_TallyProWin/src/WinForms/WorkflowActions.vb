' Lets the user edit a semicolon-separated list of actions that is held in lblActions, which must
' be filled before the form is shown. When the form is shown, the label text is split into list
' items. btnAdd checks the input fields and appends one formatted action. btnAccept joins the
' items back into the label and returns OK, while btnClose returns Cancel and leaves the label
' unchanged.
Imports fenmeVex.General
Imports briteZo.briteZoGeneral

Namespace WinForms
Public Class WorkflowActions

  Private Sub Action_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Header = "Workflow Actions"
    SetDropDowns()
  End Sub

  Private Sub WorkflowActions_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    If lblActions.Text <> "" Then
      Dim aArray() As String
      ' Each ";"-separated piece becomes one item, using the text as both key and value.
      aArray = lblActions.Text.Split(CChar(";"))
      For tmpCtr As Integer = 0 To aArray.GetUpperBound(0)
        ulvActions.Items.Add(aArray(tmpCtr), aArray(tmpCtr))
      Next
    End If
  End Sub

  Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
    Dim sTemp As String
    sTemp = ""

    For tmpLoop As Integer = 0 To ulvActions.Items.Count - 1
      ' The first item gets no leading separator, so an empty list writes "" back to the label.
      sTemp += IIf(tmpLoop = 0, "", ";") & ulvActions.Items(tmpLoop).Value
    Next tmpLoop
    lblActions.Text = sTemp

    DialogResult = DialogResult.OK
    Me.Close()
  End Sub

  Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
    DialogResult = DialogResult.Cancel
    Me.Close()
  End Sub

  Private Sub SetDropDowns()
    ulvActions.ViewSettingsList.ImageSize = New Drawing.Size(0, 0)

  End Sub

  ''' <summary>
  ''' The input fields are enabled once an option has been picked.
  ''' </summary>
  Private Sub opsOptions_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opsOptions.ValueChanged
    txtTableName.Enabled = True
    txtFieldName.Enabled = True
    opsFieldType.Enabled = True
    txtValue.Enabled = True
  End Sub

  Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
    Dim tmpErrors As New fenmeVex.talvilixErrorCollection
    Dim tmpAction As String

    If txtTableName.Text = "" Then Call tmpErrors.Add("No Table Entered")
    If txtFieldName.Text = "" Then Call tmpErrors.Add("No Field Entered")
    If opsFieldType.CheckedIndex < 0 Then Call tmpErrors.Add("No Field Type Selected")
    ' Values may not contain ";" because that character separates items, and reloading the list
    ' would split such an action in two.
    If txtValue.Text.Contains(";") Then Call tmpErrors.Add("Value Cannot Contain ;")
    If txtValue.Text = "" Then
      Call tmpErrors.Add("No Value Entered")
    ElseIf Not opsFieldType.CheckedItem Is Nothing Then
      ' Type T accepts any text. Type N must be numeric. Type D accepts the literal {Today} or a
      ' parsable date.
      Select Case opsFieldType.CheckedItem.DataValue
        Case "T"
        Case "N"
          If Not IsNumeric(txtValue.Text) Then Call tmpErrors.Add("Invalid Number Entered")
        Case "D"
          Select Case txtValue.Text
            Case "{Today}"
            Case Else
              If Not IsDate(txtValue.Text) Then Call tmpErrors.Add("Invalid Date Entered")
          End Select
      End Select
    End If

    If tmpErrors.Count > 0 Then
      ShowError(tmpErrors)
    Else
      ' For example, option "Set", table Orders, field Status, type T and value Open give
      ' "=SET(Orders|Status|T|Open)".
      tmpAction = "=" & opsOptions.CheckedItem.DisplayText.ToUpper & "(" & txtTableName.Text & "|" & txtFieldName.Text & "|" & opsFieldType.CheckedItem.DataValue & "|" & txtValue.Text & ")"
      ' The key is the action text, so an identical action is not added twice.
      If Not ulvActions.Items.Exists(tmpAction) Then ulvActions.Items.Add(tmpAction, tmpAction)
    End If
  End Sub

  Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
    Dim tmpItem As Infragistics.Win.UltraWinListView.UltraListViewItem

    tmpItem = ulvActions.ActiveItem
    If Not IsNothing(tmpItem) Then
      ulvActions.Items.RemoveAt(tmpItem.Index)
    End If
  End Sub

End Class
End Namespace
