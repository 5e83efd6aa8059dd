' Dialog that lets the user add either a number of blank invoice lines or one standard invoice
' paragraph read from the current company. On load, the number list is filled with 1 to 9, and the
' standard list is filled from the dataset, with each row's five columns kept in _invoiceLines.
' The option set switches which list is shown. Accept copies the choice into _number and
' _invoiceLine and returns OK, so the caller should read those public fields only after an OK
' result.
Namespace WinForms
Public Class NewInvoiceLine

    ''' <summary>
    ''' Five rows by N columns: the first index is the field (0 to 4) and the second is the
    ''' paragraph, because ReDim Preserve can only grow the last dimension.
    ''' </summary>
    Private _invoiceLines(,) As String
    ''' <summary>
    ''' The five fields of the chosen line; all are empty strings when blank lines were requested.
    ''' </summary>
    Public _invoiceLine(4) As String
    Public _number As Integer

#Region "Events"

    Private Sub InvoiceLine_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Header = "New Invoice Line"

        'How many lines is the user allowed to choose from
        SetNumberDropDown()

        'Populate the invoice line drop down
        GetInvoiceParagraphs()

        opsOptions.CheckedIndex = 0


    End Sub

    Private Sub btnAccept_Click(sender As System.Object, e As System.EventArgs) Handles btnAccept.Click

        Dim ln As Integer = 0

        'Get the entries from the user
        Select Case CByte(opsOptions.CheckedItem.DataValue)

            ' Option 0: the count comes from the number list, which defaults to "1", and the five
            ' fields are cleared.
            Case 0
                _number = CInt(ddlNumber.Text)
                _invoiceLine(0) = ""
                _invoiceLine(1) = ""
                _invoiceLine(2) = ""
                _invoiceLine(3) = ""
                _invoiceLine(4) = ""

            Case 1
                _number = 1
                If ddlStandardLines.Text = "" Then
                    briteZo.briteZoGeneral.ShowError("No Standard Line Selected")
                    Exit Sub
                End If

                'Find values for standard line
                For ln = 0 To _invoiceLines.GetUpperBound(1)
                    ' Matches on field 0, the text shown in the list; Exit For keeps the first
                    ' paragraph when two share that text.
                    If ddlStandardLines.Text = _invoiceLines(0, ln) Then
                        _invoiceLine(0) = _invoiceLines(0, ln)
                        _invoiceLine(1) = _invoiceLines(1, ln)
                        _invoiceLine(2) = _invoiceLines(2, ln)
                        _invoiceLine(3) = _invoiceLines(3, ln)
                        _invoiceLine(4) = _invoiceLines(4, ln)
                        Exit For
                    End If
                Next

        End Select

        DialogResult = Windows.Forms.DialogResult.OK
        Close()

    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click

        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()

    End Sub

    Private Sub opsOptions_ValueChanged(sender As System.Object, e As System.EventArgs) Handles opsOptions.ValueChanged

        If opsOptions.CheckedItem.DataValue = 0 Then

            lblType.Text = "Number"
            ddlNumber.Visible = True
            ddlStandardLines.Visible = False

        Else

            lblType.Text = "Standard"
            ddlNumber.Visible = False
            ddlStandardLines.Visible = True

        End If


    End Sub

#End Region

#Region "Methods"

    Private Sub SetNumberDropDown()

        For ln = 1 To 9
            ddlNumber.Items.Add(ln.ToString())
        Next

        ddlNumber.Text = "1"

    End Sub

    Private Sub GetInvoiceParagraphs()

        Dim ln As Integer = -1
        Dim so As Boolean = False

        'Read the invoice paragraphs from the database
        Dim ds As DataSet = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.GetInvoiceParagraphs(so)

        ' For example, three rows give ln values 0, 1 and 2 and a final array of (4, 2); with no
        ' rows the array is never allocated and the standard list stays empty.
        For row = 0 To ds.Tables(0).Rows.Count - 1

            ln += 1

            If ln = 0 Then
                ' The first row allocates the array, since there is nothing to preserve yet.
                ReDim _invoiceLines(4, ln)
            Else
                ReDim Preserve _invoiceLines(4, ln)
            End If

            _invoiceLines(0, ln) = ds.Tables(0).Rows(row)(0).ToString()
            _invoiceLines(1, ln) = ds.Tables(0).Rows(row)(1).ToString()
            _invoiceLines(2, ln) = ds.Tables(0).Rows(row)(2).ToString()
            _invoiceLines(3, ln) = ds.Tables(0).Rows(row)(3).ToString()
            _invoiceLines(4, ln) = ds.Tables(0).Rows(row)(4).ToString()

            'Add the item to the drop down
            ddlStandardLines.Items.Add(New Infragistics.Win.ValueListItem(_invoiceLines(0, ln), _invoiceLines(0, ln)))

        Next

        ds = Nothing

    End Sub


#End Region




End Class
End Namespace
