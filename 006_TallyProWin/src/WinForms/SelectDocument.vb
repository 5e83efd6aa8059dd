' Dialog for choosing a standard document from a dropdown, filled when the form loads and
' lblAppType is "D". InvoiceNumber and the labels lblAppObject, lblAppType and lblDocType must be
' set before the form is shown, because Load reads them. For object "M" a date range is shown and,
' on Accept, copied into the shared AppVars.GenDte; otherwise the range group is hidden. Accept
' returns OK once a document is chosen; Close returns Cancel.
Imports fenmeVex
Imports fenmeVex.cslGeneral.Utilities
Imports briteZo.briteZoGeneral

Namespace WinForms
Public Class SelectDocument
    ''' <summary>
    ''' Zero means no document is looked up for preselection.
    ''' </summary>
    Public InvoiceNumber As Integer = 0
    Private Sub SelectDocument_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If lblAppObject.Text = "M" Then
            dtpFromDate.Value = New Date(1980, 1, 1)
            dtpToDate.Value = Date.Today
            dtpStatementDate.Value = Date.Today
        Else
            grbDateRange.Visible = False
            ' Shrinks the form by the hidden group plus a 10-pixel gap, so no blank band is left.
            Me.Height -= (grbDateRange.Height + 10)
        End If
        LoadDropDowns()
    End Sub

    Private Sub btnAccept_Click(sender As Object, e As EventArgs) Handles btnAccept.Click
        If ddlDocument.Text = "" Then
            ShowError("Please select document")
            Exit Sub
        End If

        Dim Msg = ""
        Select Case lblAppType.Text
            Case "D"
        End Select
        ' A non-empty message asks for confirmation, and only a No answer keeps the dialog open.
        If Msg = "" OrElse MsgBox(Msg, MsgBoxStyle.YesNo) <> MsgBoxResult.No Then
            If lblAppObject.Text = "M" Then
                ' Order matters to readers: index 0 from, 1 to, 2 statement date.
                ReDim AppVars.GenDte(2)
                AppVars.GenDte(0) = dtpFromDate.Value
                AppVars.GenDte(1) = dtpToDate.Value
                AppVars.GenDte(2) = dtpStatementDate.Value
            End If
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

        Return
    End Sub
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub
    Private Sub LoadDropDowns()
        Select Case lblAppType.Text
            Case "D" ' Document
                ' Each column ptr holds one document: row 0 its id, used as the item value, and
                ' row 1 its display text.
                Dim DocsList(,) As String = TallyProCommon.TpApp.GetStandardDocuments(lblAppObject.Text, lblDocType.Text)

                Dim SelectDocumentId As Integer
                With ddlDocument
                    If InvoiceNumber <> 0 Then
                        SelectDocumentId = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.GetInvoiceDocumentId(InvoiceNumber, False)
                    End If
                    If Not IsNothing(DocsList) Then
                        For ptr = 0 To DocsList.GetUpperBound(1)
                            .Items.Add(New Infragistics.Win.ValueListItem(DocsList(0, ptr), DocsList(1, ptr)))
                            If CDbl(DocsList(0, ptr)) = SelectDocumentId Then
                                .SelectedIndex = ptr
                            End If
                        Next

                        ' A lone document is selected automatically.
                        If DocsList.GetUpperBound(1) = 0 Then .SelectedIndex = 0
                    End If
                End With
        End Select
    End Sub
End Class
End Namespace
