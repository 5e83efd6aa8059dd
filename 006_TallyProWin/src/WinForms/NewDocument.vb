' A modal dialog that gathers a new document either from a file on disk (option "F") or from a
' list of standard documents (option "D"), together with a title and author. On load it sets the
' file-dialog filter, defaults the author to the current user, fills the standard-document list
' and reads the size limit. The hidden label lblFilterIndex is shared state: it holds the
' open-file dialog's filter index in file mode or the chosen item's DataValue in list mode. The
' option and picker handlers keep it current, and the accept handler checks it before closing with
' OK.
Imports System.IO
Imports briteZo
Imports briteZo.cslAppVars
Imports Infragistics.Win
Imports TallyProCommon

Namespace WinForms
Public Class NewDocument
    ''' <summary>
    ''' Zero means no size limit is applied; it is set once during load.
    ''' </summary>
    Private _maxDocLength As Long = 0

    ''' <summary>
    ''' Entries are description|pattern pairs, and the dialog's 1-based FilterIndex counts them in
    ''' this order. Reordering entries changes the index stored in the hidden label.
    ''' </summary>
    Public FileTypeFilter As String = "Microsoft Word Documents (*.doc)|*.doc|" +
                                      "Microsoft Word 2007 Documents (*.docx)|*.docx|" +
                                      "Text Files (*.txt)|*.txt|" +
                                      "Rich Text Format (*.rtf)|*.rtf|" +
                                      "Hypertext Markup Language (*.htm;*.html)|*.htm;*.html|" +
                                      "Adobe PDF Files (*.pdf)|*.pdf|" +
                                      "Microsoft Excel Documents (*.xls;*.xlsx)|*.xls;*.xlsx|" +
                                      "Microsoft Powerpoint Presentations (*.ppt;*.pps;*.pptx;*.ppsx)|*.ppt;*.pps;*.pptx;*.ppsx|" +
                                      "Image Files (*.jpg;*.jpeg)|*.jpg;*.jpeg|" +
                                      "Microsoft Outlook Files (*.msg)|*.msg|" +
                                      "Zip Files (*.zip)|*.zip"

    Private Sub Action_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetFields()
        LoadDropDowns()

        Dim maxLen As String = TpApp.MaximumDocumentLength

        ' A non-numeric setting, including an empty one, leaves the limit at zero. "1048576"
        ' becomes a limit of 1048576 bytes.
        If Not IsNumeric(maxLen) Then
            _maxDocLength = 0
        Else
            _maxDocLength = CLng(Val(maxLen))
        End If

    End Sub

    Private Sub btnAccept_Click(sender As System.Object, e As System.EventArgs) Handles btnAccept.Click
        Select Case rblSelect.Value
            Case "F"
                ' The label reads "0" after switching to file mode unless the path still matches
                ' the last dialog pick. A path that was only typed is therefore rejected.
                If txtFileName.Text = "" Or Val(lblFilterIndex.Text) < 1 Then
                    briteZoGeneral.ShowError("No File Selected")
                    Exit Sub
                End If
                ' Dir returns an empty string when no file matches the path.
                Dim compare As String = Dir(txtFileName.Text)

                If compare = "" Then
                    briteZoGeneral.ShowError("File [" & txtFileName.Text & "] Does Not Exist")
                    Exit Sub
                End If

                ' With a limit of 1000, a 1500-byte file is refused and a file of exactly 1000
                ' bytes is accepted.
                If _maxDocLength > 0 Then
                    Dim info As New FileInfo(txtFileName.Text)
                    If info.Length > _maxDocLength Then
                        briteZoGeneral.ShowError("File [" & txtFileName.Text & "] Exceeds Maximum File Length Of " & _maxDocLength.ToString & " Bytes")
                        Exit Sub
                    End If
                End If

            Case "D"
                ' SelectedItem is Nothing when the list loaded empty or no item has been chosen.
                If IsNothing(ddlStandardDocuments.SelectedItem) Then
                    briteZoGeneral.ShowError("No Standard Documents")
                    Exit Sub
                End If

                If ddlStandardDocuments.SelectedItem.DataValue = "" Then
                    briteZoGeneral.ShowError("No Standard Document Selected")
                    Exit Sub
                End If
        End Select

        ' Trimming rejects a title made only of spaces, while the author check is not trimmed.
        If txtTitle.Text.Trim().ToString() = "" Then
            briteZoGeneral.ShowError("No Title Given")
            Exit Sub
        End If

        If txtAuthor.Text = "" Then
            briteZoGeneral.ShowError("No Author Given")
            Exit Sub
        End If

        ' The caller reads the form's fields only after seeing OK.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub SetFields()
        fleOpenFile.Filter = FileTypeFilter

        txtAuthor.Text = ThisApp.CurrentUser.FullName
    End Sub

    Private Sub LoadDropDowns()
        ' The array has two rows: row 0 holds each item's data value and row 1 its display text.
        ' Each column is one document, so the loop runs over dimension 1.
        Dim data As String(,) = TpApp.GetStandardDocuments(lblAppObject.Text, "0")
        If IsNothing(data) Then
            Exit Sub
        End If

        For i As Integer = 0 To data.GetUpperBound(1)
            ddlStandardDocuments.Items.Add(New ValueListItem(data(0, i), data(1, i)))
        Next
    End Sub

    Private Sub rblSelect_ValueChanged(sender As System.Object, e As System.EventArgs) Handles rblSelect.ValueChanged
        Select Case rblSelect.Value
            Case "F"
                lblDocPath.Text = "File Name"
                ' The stored filter index is kept only while the text box still holds the file the
                ' dialog returned.
                lblFilterIndex.Text = If(fleOpenFile.FileName <> "" AndAlso txtFileName.Text = fleOpenFile.FileName, fleOpenFile.FilterIndex.ToString, "0")
                txtFileName.Visible = True
                ddlStandardDocuments.Visible = False
            Case "D"
                lblDocPath.Text = "Document"
                lblFilterIndex.Text = If(ddlStandardDocuments.SelectedItem Is Nothing, "0", CStr(ddlStandardDocuments.SelectedItem.DataValue))
                ddlStandardDocuments.Visible = True
                txtFileName.Visible = False
        End Select
    End Sub

    Private Sub txtFileName_EditorButtonClick(sender As System.Object, e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles txtFileName.EditorButtonClick
        With fleOpenFile
            ' Cancelling the dialog leaves the earlier path and index unchanged.
            If .ShowDialog() <> System.Windows.Forms.DialogResult.Cancel Then

                txtFileName.Text = .FileName
                lblFilterIndex.Text = .FilterIndex.ToString
            End If
        End With
    End Sub

    Private Sub ddlStandardDocuments_ValueChanged(sender As Object, e As EventArgs) Handles ddlStandardDocuments.ValueChanged
        With ddlStandardDocuments.SelectedItem
            ' The same hidden label also holds the chosen standard document's DataValue; each
            ' option sets it back to its own value when chosen.
            lblFilterIndex.Text = CStr(.DataValue)
            ' Choosing a document replaces any title already typed with the document's display
            ' text.
            txtTitle.Text = .DisplayText
        End With
    End Sub
End Class
End Namespace
