' Handles UI events for several data views and forms by dispatching on each view's or form's ID
' string. Hyperlink clicks in the expense grids attach, open or delete documents. The ExpPast view
' writes the document ID directly to TransactionsLive, while the other expense views go through
' the grid's own save, and all of them then reload the grid. The posting view only opens
' documents. After a row update, expense rows get their default link text and an optional
' category. Before a save, client forms warn about shared postcodes and cost centre forms check
' for ledger entries that reference them, while a row double-click routes to expense edit checks
' or opens draft invoices.
Imports System.Text
Imports fenmeVex
Imports fenmeVex.Classes.UI
Imports Infragistics.Win.UltraWinGrid
Imports Tools
Imports Tools.DataIO
Imports Tools.DateAndTime
Imports Tools.DataTypes
Imports Tools.CollectionsT.GenericT
Imports Tools.ExceptionsT
Imports TallyProCommon
Imports TallyProCommon.Classes
Imports TallyProCommon.Services

Partial Public Class EventOverride
    Inherits TallyProCommon.EventOverride

    ''' <summary>
    ''' The sender objects are cast to grid types up front, so the code assumes cell is an
    ''' UltraGridCell and ControlRef a cslDataGrid. The active row, not the clicked cell's own row,
    ''' supplies DocumentID, ID and the status flags. Views not listed here are ignored.
    ''' </summary>
    Public Overrides Sub DataView_HyperLinkClicked(ByRef dataViewInst As cslDataView, ByVal cell As Object, ByRef ControlRef As Object, ByVal dataFieldId As String)
        Dim theCell As UltraGridCell = CType(cell, UltraGridCell)
        Dim theGrid As briteZo.cslUserControls.cslDataGrid = CType(ControlRef, briteZo.cslUserControls.cslDataGrid)
        Select Case dataViewInst.ID
            ' The three expense views share this handler. Only ExpPast gets the status check and
            ' writes to TransactionsLive, while Adhoc_EX and Adhoc_EX_Review change the grid row
            ' and save it.
            Case "Adhoc_EX", "Adhoc_EX_Review", "ExpPast"
                Select Case dataFieldId
                    Case "AddDocument", "DocumentTitle"
                        ' The add path runs only when the link reads "Add Document" and the row
                        ' has no document yet (DocumentID null or 0). Any other non-empty text is
                        ' taken as a document title to open. For example, text "Add Document" with
                        ' DocumentID 57 falls to the open branch and opens document 57 under that
                        ' title.
                        If theCell.Value = "Add Document" AndAlso (IsDBNull(theGrid.grdData.ActiveRow.Cells("DocumentID").Value) OrElse theGrid.grdData.ActiveRow.Cells("DocumentID").Value = 0) Then
                            'Restrict the user in case the expense status is anything other than Draft, Received, Processed or Paid - 19-Oct-2020
                            Try
                                If dataViewInst.ID = "ExpPast" Then
                                    Dim objCurrentEmp As Employee = AppVars.ThisTpApp.CurrentEmployee
                                    ' The company's PastPostingsAccessRoles, trimmed at both ends
                                    ' and split on commas, are checked together with
                                    ' PastPostingsMinimumLevel. Users who fail that check are
                                    ' judged by Restricted_StatusAllowsChanges, and all others by
                                    ' StatusAllowsChanges.
                                    If Not AppVars.ThisApp.UISecurity.AllowRoles(Tools.StringExtensions.TrimBothEnds(AppVars.ThisTpApp.CurrentTpCompany.PastPostingsAccessRoles).Split(","c), AppVars.ThisTpApp.CurrentTpCompany.PastPostingsMinimumLevel) Then
                                        ' The comparison with False is made on the raw cell value
                                        ' before CNullB converts the result, so the claim is
                                        ' blocked when the flag equals False.
                                        If CNullB(theGrid.grdData.ActiveRow.Cells("Restricted_StatusAllowsChanges").Value = False) Then
                                            briteZo.briteZoGeneral.ShowError("The status of this claim does not permit changes")
                                            Return
                                        End If
                                    Else
                                        If CNullB(theGrid.grdData.ActiveRow.Cells("StatusAllowsChanges").Value = False) Then
                                            briteZo.briteZoGeneral.ShowError("The status of this claim does not permit changes")
                                            Return
                                        End If
                                    End If
                                End If
                            Catch ex As Exception
                                ' Any failure while reading roles or row flags, such as a missing
                                ' column, stops the add here instead of letting it go ahead
                                ' unchecked. The error is also logged.
                                briteZo.briteZoGeneral.ShowError("Unable to determine the status of this claim")
                                cslLogger.cslDatabase.LogError(ex)
                                Return
                            End Try
                            ' A new document ID is obtained as text, with a file filter limited to
                            ' JPG, JPEG, PNG or PDF.
                            Dim strDocID As String = TpWinApp.NewDocumentGetDocID("E", 2, "Exp Claim", Nothing, "Image Files (*.jpg;*.jpeg;*.png)|*.jpg;*.jpeg;*.png|PDF Files (*.pdf)|*.pdf")
                            ' An empty result or the text "False" means no document was produced.
                            ' Exit Select leaves only the inner field Select, so the grid is still
                            ' reloaded at the end of the case.
                            If strDocID = "" Or strDocID = "False" Then Exit Select
                            Try
                                If dataViewInst.ID = "ExpPast" Then
                                    ' The ID goes straight to the TransactionsLive row that
                                    ' matches the current company number and the row's ID column,
                                    ' and both IDs pass through MakeNum before entering the SQL
                                    ' text. A False result is reported as a failure. The grid
                                    ' itself is not saved here, and the later reload shows the
                                    ' change.
                                    If Not fenmeVex.cslWsHelper.ExecuteSqlStatement($"UPDATE [TransactionsLive] SET [DocumentID] = {CslData.MakeNum(strDocID)} WHERE [csl_Company] = {AppVars.ThisTpApp.CurrentTpCompany.Number} AND [tID] = {CslData.MakeNum(theGrid.grdData.ActiveRow.Cells("ID").Value)}") Then
                                        briteZo.briteZoGeneral.ShowError("An error occurred whilst adding the document. Please ensure the file is not open")
                                        Return
                                    End If
                                Else
                                    ' The other expense views set the cell and let the grid
                                    ' persist it through SaveGridData.
                                    theGrid.grdData.ActiveRow.Cells("DocumentID").Value = strDocID
                                    theGrid.SaveGridData(False, Nothing)
                                End If
                            Catch ex As Exception
                                briteZo.briteZoGeneral.ShowError("An error occurred whilst adding the document. Please ensure the file is not open")
                                cslLogger.cslDatabase.LogError(ex)
                                Return
                            End Try
                        ElseIf theCell.Value <> "" Then
                            Dim nDocID As Integer = theGrid.grdData.ActiveRow.Cells("DocumentID").Value
                            Dim strTitle As String = theCell.Value

                            Dim tpDoc As New TallyProCommon.Document
                            tpDoc.Id = NullI(nDocID)
                            tpDoc.Title = strTitle
                            ' ViewDocument reports failure by returning False, which is shown as a
                            ' message rather than raised.
                            If Not tpDoc.ViewDocument() Then
                                briteZo.briteZoGeneral.cslMsg("An error occurred whilst opening the document. Please check if the file is not already open", MessageBoxButtons.OK, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1)
                                Return
                            End If
                        End If

                    Case "DeleteDocument"
                        ' Delete applies only when the link text is exactly "Delete Document" and
                        ' the row's DocumentID is non-zero. The same status gate as for adding
                        ' follows for ExpPast, but here it has no surrounding Try.
                        If theCell.Value = "Delete Document" Then
                            If theGrid.grdData.ActiveRow.Cells("DocumentID").Value <> 0 Then
                                'Restrict the user in case the expense status is anything other than Draft, Received, Processed or Paid - 19-Oct-2020
                                If dataViewInst.ID = "ExpPast" Then
                                    Dim objCurrentEmp As Employee = AppVars.ThisTpApp.CurrentEmployee
                                    If Not AppVars.ThisApp.UISecurity.AllowRoles(Tools.StringExtensions.TrimBothEnds(AppVars.ThisTpApp.CurrentTpCompany.PastPostingsAccessRoles).Split(","c), AppVars.ThisTpApp.CurrentTpCompany.PastPostingsMinimumLevel) Then
                                        If CNullB(theGrid.grdData.ActiveRow.Cells("Restricted_StatusAllowsChanges").Value = False) Then
                                            briteZo.briteZoGeneral.ShowError("The status of this claim does not permit changes")
                                            Return
                                        End If
                                    Else
                                        If CNullB(theGrid.grdData.ActiveRow.Cells("StatusAllowsChanges").Value = False) Then
                                            briteZo.briteZoGeneral.ShowError("The status of this claim does not permit changes")
                                            Return
                                        End If
                                    End If
                                End If
                                ' Only an ID that is positive after NullI reaches the confirmation
                                ' prompt.
                                Dim lngDocID As Integer = NullI(theGrid.grdData.ActiveRow.Cells("DocumentID").Value)
                                If lngDocID > 0 Then
                                    ' Answering No leaves everything unchanged and also skips the
                                    ' grid reload. Yes is the default button.
                                    If briteZo.briteZoGeneral.cslMsg("Do you want to delete the attached document?",
                                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                                        Return
                                    Else
                                        ' The stored document is deleted first, and the reference
                                        ' is cleared only if that returns True. A failed delete
                                        ' therefore leaves the row pointing at its document and
                                        ' shows no message.
                                        If TallyProCommon.Document.DeleteDocument(lngDocID) Then
                                            Try
                                                If dataViewInst.ID = "ExpPast" Then
                                                    If Not cslWsHelper.ExecuteSqlStatement($"UPDATE [TransactionsLive] SET [DocumentID] = NULL WHERE [csl_Company] = {AppVars.ThisTpApp.CurrentTpCompany.Number} AND [tID] = {CslData.MakeNum(theGrid.grdData.ActiveRow.Cells("ID").Value)}") Then
                                                        briteZo.briteZoGeneral.cslMsg("An error occurred whilst removing the document. Please check the file is not open", MessageBoxButtons.OK, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1)
                                                        Return
                                                    End If
                                                Else
                                                    ' The row is reset to its no-document state before
                                                    ' saving: DocumentID 0, the add link restored and
                                                    ' the delete link blank.
                                                    theGrid.grdData.ActiveRow.Cells("DocumentID").Value = 0
                                                    theGrid.grdData.ActiveRow.Cells("AddDocument").Value = "Add Document"
                                                    theGrid.grdData.ActiveRow.Cells("DeleteDocument").Value = ""

                                                    theGrid.SaveGridData(False, Nothing)
                                                End If
                                            Catch ex As Exception
                                                briteZo.briteZoGeneral.ShowError("An error occurred whilst removing the document. Please ensure the file is not open")
                                                Return
                                            End Try
                                        End If
                                    End If
                                End If
                            End If
                        End If
                End Select
                ' The grid is reloaded after every path through the expense cases that did not
                ' Return, including a cancelled file choice and a failed document delete.
                theGrid.GetData()
            Case "PostPast"
                Select Case dataFieldId
                    ' PostPast only opens documents by title, with no add, delete or reload for
                    ' this view.
                    Case "FileTitle"
                        If theCell.Value <> "" Then
                            Dim nDocID As Integer = theGrid.grdData.ActiveRow.Cells("DocumentID").Value
                            Dim strTitle As String = theCell.Value

                            Dim tpDoc As New TallyProCommon.Document
                            tpDoc.Id = NullI(nDocID)
                            tpDoc.Title = strTitle
                            If Not tpDoc.ViewDocument() Then
                                briteZo.briteZoGeneral.ShowError("There was an issue on opening the document, file might already be open. Please try again.")
                                Return
                            End If

                        End If
                End Select
        End Select

    End Sub

    ''' <summary>
    ''' Row is late-bound, so its cells are looked up by name at run time. Only Adhoc_EX and ExpPast
    ''' are handled here, not Adhoc_EX_Review.
    ''' </summary>
    Public Overrides Sub DataView_AfterRowUpdate(ByRef DataGrid As Object, ByVal Row As Object)

        Dim DG As briteZo.cslUserControls.cslDataGrid = CType(DataGrid, briteZo.cslUserControls.cslDataGrid)
        ' The grid is assumed to be bound to a DataSet, and the column flags of its first table
        ' are edited.
        Dim ds As DataSet = CType(DG.grdData.DataSource, DataSet)

        Select Case DG.DataViewInst.ID
            Case "Adhoc_EX", "ExpPast"
                ' A row with neither a document nor link text gets "Add Document". The AddDocument
                ' column is unlocked just for that write and then locked again, while tCostPrice
                ' is also unlocked here and left writable.
                If IsDBNull(Row.Cells("DocumentID").Value) AndAlso IsDBNull(Row.Cells("AddDocument").Value) Then
                    ds.Tables(0).Columns("tCostPrice").ReadOnly = False
                    ds.Tables(0).Columns("AddDocument").ReadOnly = False
                    Row.Cells("AddDocument").Value = "Add Document"
                    ds.Tables(0).Columns("AddDocument").ReadOnly = True
                End If

                ' When the company's EXXT config item is True (the default is False), Category is
                ' set to 1. Any error from that write, such as the column not existing, is
                ' ignored.
                If AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EXXT", False) Then
                    Try
                        Row.Cells("Category").Value = 1
                    Catch ex As Exception

                    End Try
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Setting cancelSave to True stops the save, and each branch only ever sets it to True.
    ''' </summary>
    Public Overrides Sub DataForm_BeforeSave(ByRef dataFormInst As cslDataForm, ByRef cancelSave As Boolean)
        Select Case dataFormInst.ID
            ' The postcode check runs only on forms that have both Postcode and Code controls. It
            ' also runs only for a new record or a changed postcode, so editing other fields of an
            ' existing client does not trigger it.
            Case "DTF_Client", "DTF_ProspectiveClient", "DTF_Client_Zenlator"
                'lets check the postcode
                If dataFormInst.ContainsControl("Postcode") AndAlso dataFormInst.ContainsControl("Code") AndAlso
                    (dataFormInst.IsAddNew OrElse dataFormInst.GetControl("Postcode").ValueChanged) Then
                    Dim postCode As String = dataFormInst.GetControl("Postcode").Value
                    Dim clientCode As String = dataFormInst.GetControl("Code").Value
                    Dim postCodeChecker As New PostCodeChecker(postCode, cslEnum.CallOriginEnum.Win)
                    ' The form's own client code is passed along with the postcode. A Nothing or
                    ' empty result means no warning is shown.
                    Dim clientsWithSamePostCode() As String = postCodeChecker.GetClientsWithSamePostCode(clientCode, Nothing)
                    If clientsWithSamePostCode IsNot Nothing AndAlso clientsWithSamePostCode.Count > 0 Then
                        ' The matching clients are listed between blank lines made of CR LF pairs,
                        ' and the user may ignore the warning. Answering No cancels the save.
                        If briteZo.briteZoGeneral.ShowErrorDialog("The following clients exist with the same postcode:" & Chr(13) & Chr(10) & Chr(13) & Chr(10) &
                                               $"{Tools.CslGeneral.GetReadableList(clientsWithSamePostCode)} {Chr(13) & Chr(10) & Chr(13) & Chr(10)}" &
                                               "Ignore and continue saving?") = DialogResult.No Then
                            cancelSave = True
                        End If
                    End If
                End If
            Case "DTF_CostCentres"

                ' Status values are read as untyped objects, so the later inequality test is
                ' late-bound.
                Dim newCCStatus = dataFormInst.GetControl("Status").Value
                Dim oldCCStatus = dataFormInst.GetControl("Status").OriginalValue
                Dim costCentreCode = dataFormInst.GetControl("Code").Value
                Dim errorOccured As Boolean = False
                ' The query finds CostLedger entries whose Status is null or 0 and whose Text4
                ' holds this cost centre's code, with the code quoted through MakeStr. If the
                ' query returns Nothing, no check is made and the save goes ahead.
                Dim dataTable = cslWsHelper.GetDataTable($"SELECT [Code] FROM [CostLedger] WHERE ISNULL([Status], 0) = 0 AND [Text4] = {CslData.MakeStr(costCentreCode)}", errorOccured)

                If dataTable IsNot Nothing AndAlso dataTable.Rows.Count > 0 Then
                    Dim stringBuilder As New Text.StringBuilder
                    ' Each referencing Code gets its own line. For example, codes J100 and J101
                    ' give two lines in the message.
                    For Each row In dataTable.Select()
                        stringBuilder.AppendLine(row("Code"))
                    Next

                    ' A referenced cost centre can never have its status changed, so the save is
                    ' cancelled with an error. Without a status change, the user is still asked
                    ' whether to save anyway. The {Job_P} text sits in plain strings, not $
                    ' strings, so it reaches cslMsg unchanged.
                    If newCCStatus <> oldCCStatus Then
                        briteZo.briteZoGeneral.cslMsg("The status cannot be changed for Cost Centres which are being referenced by existing data." & vbNewLine & vbNewLine &
                                                    " This Cost Centre is being referenced by the following {Job_P}" & vbNewLine & vbNewLine &
                                                    stringBuilder.ToString, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        cancelSave = True
                    ElseIf briteZo.briteZoGeneral.cslMsg(
                    "This Cost Centre is being referenced by the following {Job_P}" & vbNewLine & vbNewLine &
                    stringBuilder.ToString & vbNewLine & vbNewLine & "Would you like to continue and save anyway?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        cancelSave = True
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' For ExpPast, the work is passed to CheckEditExpenseClaims, which receives cancel by
    ''' reference and so may block the default double-click.
    ''' </summary>
    Public Overrides Sub DataView_BeforeRowDoubleClick(ByRef row As cslDataViewRowData, ByRef dataViewInst As cslDataView, ByRef controlRef As Object, ByRef cancel As Boolean)
        Dim theGrid As briteZo.cslUserControls.cslDataGrid = CType(controlRef, briteZo.cslUserControls.cslDataGrid)
        Select Case dataViewInst.ID
            Case "ExpPast"
                AppVars.ThisTpApp.CheckEditExpenseClaims(theGrid, cancel)
            Case "Invoicing"
                ' For an Invoicing row marked Draft, the draft is opened directly and the grid is
                ' reloaded only if that returns True. The default double-click action is cancelled
                ' either way, while non-draft rows keep the default behaviour.
                Dim draft As Boolean = CBool(theGrid.GetSelected("Draft"))
                If draft Then
                    If TpWinApp.OpenDraftInvoice(theGrid.GetSelectedKey) Then
                        theGrid.GetData()
                    End If
                    cancel = True
                End If
        End Select
    End Sub

End Class
