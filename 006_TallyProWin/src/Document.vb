' Supplies data and text for document mail-merge. One method builds a DataSet of merge data for a
' record, chosen by a one-letter source code and a key. Another turns a single merge field into
' its text and passes company fields to a private helper that reads the current user's company.
' Invoice line fields are flagged through IgnoreField instead of being resolved. Unmatched fields
' resolve to an empty string.
Imports fenmeVex.cslDocument.MergeField

Public Class Document
    ''' <summary>
    ''' Number is the record key as text. It is converted with CShort for employees and CInt for
    ''' invoices, so a non-numeric or out-of-range key there throws. Any source code not listed
    ''' returns Nothing. Errors is passed by reference straight into each GetMergeData call.
    ''' </summary>
    Public Shared Function GetStandardDocumentMergeData(ByVal Source As String, ByVal Number As String, _
                                                        Optional ByRef Errors As Boolean = False) As DataSet
        Select Case Source
            Case "S" ' Client
                Dim Client As New TallyProCommon.Client With {.Code = Number}
                Return Client.GetMergeData(Errors)
            Case "O" ' Contact
                Dim Contact As New TallyProCommon.Contact With {.Number = Number}
                Return Contact.GetMergeData(Errors)
            Case "C" ' Job
                Dim Job As New TallyProCommon.Job With {.Code = Number}
                Return Job.GetMergeData(Errors)
            Case "T" ' Employee
                Dim Employee As New TallyProCommon.Employee With {.Number = CShort(Number)}
                Return Employee.GetMergeData(Errors)
            Case "I" ' Invoice
                Dim Invoice As New TallyProCommon.Invoice With {.Id = CInt(Number)}
                Return Invoice.GetMergeData(Errors)
            Case "M" ' Statements
                ' The statement's from and to invoice dates and its statement date are read from
                ' AppVars.GenDte slots 0, 1 and 2, so those must be filled before a statement
                ' merge.
                Dim Statement As New TallyProCommon.Statement With {.Code = Number, _
                                                                    .FromInvoiceDate = AppVars.GenDte(0), _
                                                                    .ToInvoiceDate = AppVars.GenDte(1), _
                                                                    .StatementDate = AppVars.GenDte(2)}
                Return Statement.GetMergeData(Errors)
            Case "P" ' Supplier
                Return TallyProCommon.Models.Accounting.GetSupplierMergeData(Number, Errors)
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' MergeData is not read here. IgnoreField is only ever set to True, never reset, so for other
    ''' fields the caller's value stands.
    ''' </summary>
    Public Shared Function ResolveMergeField(ByVal Field As fenmeVex.cslDocument.MergeField, _
                                             ByVal MergeData As DataSet, _
                                             ByRef IgnoreField As Boolean) As String
        Select Case Field.DataTable
            Case "Company"
                Return ResolveCompanyMergeField(Field)
            Case "Static"
                Select Case Field.FieldName
                    ' The MMM month abbreviation follows the current culture.
                    Case "Today" : Return Format(Date.Now, "dd MMM yyyy")
                    Case "UserFirstName" : Return CType(briteZo.cslAppVars.ThisApp, fenmeVex.talvilixApplication).CurrentUser.FirstName
                    Case "UserLastName" : Return CType(briteZo.cslAppVars.ThisApp, fenmeVex.talvilixApplication).CurrentUser.LastName
                    Case "UserName" : Return CType(briteZo.cslAppVars.ThisApp, fenmeVex.talvilixApplication).CurrentUser.FullName
                End Select
            Case "InvoiceLines"
                IgnoreField = True
                Return Nothing
        End Select
        Return String.Empty
    End Function

    Private Shared Function ResolveCompanyMergeField(ByVal Field As fenmeVex.cslDocument.MergeField) As String
        ' The company is looked up on every call from the current user of the running application.
        Dim CoVal As String = Nothing, DefaultCo As fenmeVex.talvilixCompany = CType(briteZo.cslAppVars.ThisApp, fenmeVex.talvilixApplication).CurrentUser.Company
        Select Case Field.FieldName
            Case "Name" : CoVal = DefaultCo.Name
            Case "Address1" : CoVal = DefaultCo.Address1
            Case "Address2" : CoVal = DefaultCo.Address2
            Case "Address3" : CoVal = DefaultCo.Address3
            Case "PostTown" : CoVal = DefaultCo.PostTown
            Case "County" : CoVal = DefaultCo.County
            Case "PostCode" : CoVal = DefaultCo.PostCode
            Case "Country" : CoVal = DefaultCo.Country
            Case "Telephone" : CoVal = DefaultCo.Telephone
            Case "Fax" : CoVal = DefaultCo.Fax
            Case "Email" : CoVal = DefaultCo.Email
        End Select
        DefaultCo = Nothing
        ' An unknown field name, or a company property that is Nothing, yields an empty string
        ' rather than Nothing.
        If Not CoVal Is Nothing Then Return CoVal
        Return String.Empty
    End Function
End Class
