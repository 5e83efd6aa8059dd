Namespace WinForms
Public Class RowUpdate

#Region " --- Overrides --- "
    Private Sub RowUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Header = "Update Rows"
    End Sub
#End Region

#Region " --- Accept --- "
    Private Sub btnAccept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        ' lblType gets the tab index before the selection is checked, so it holds the new index
        ' even when the dialog stays open.
        Me.lblType.Text = Me.tab1.ActiveTab.Index.ToString

        ' Tabs 0, 1 and 2 each copy one dropdown's DataValue into lblData; any other index matches
        ' no case and goes straight to closing with OK, leaving lblData unchanged.
        Select Case Me.tab1.ActiveTab.Index

            Case 0
                If Not IsNothing(Me.ddlVAT.SelectedItem) Then
                    Me.lblData.Text = Me.ddlVAT.SelectedItem.DataValue.ToString
                Else
                    ' Jumping to Skip bypasses setting DialogResult and Close, so the form stays
                    ' open until a value is chosen.
                    GoTo Skip
                End If
                Exit Select

            Case 1
                If Not IsNothing(Me.ddlRows.SelectedItem) Then
                    Me.lblData.Text = Me.ddlRows.SelectedItem.DataValue.ToString
                Else
                    GoTo Skip
                End If
                Exit Select

            Case 2
                If Not IsNothing(Me.ddlLines.SelectedItem) Then
                    Me.lblData.Text = Me.ddlLines.SelectedItem.DataValue.ToString
                Else
                    GoTo Skip
                End If
                Exit Select
        End Select


        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

Skip:

    End Sub
#End Region

#Region " --- Cancel --- "

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        ' Cancel leaves lblType and lblData as they were.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

#End Region

End Class
End Namespace
