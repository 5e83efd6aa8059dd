' Fills the merge fields of a binary template with values from a DataSet and shows the merged
' result in a TX Text Control. The constructor only stores the control, the template bytes and the
' data; MergeDocument does all the work, loading the template, then walking four header and footer
' areas and the body in turn. For each text field it asks GetMergeData for a value, which comes
' from the application's override or else from the first row of the first table. Address fields
' that end up empty also lose one character each. MergeDocument returns False when there is no
' template or loading fails, and True otherwise.
Option Explicit On
Option Strict On

Imports TXTextControl
Imports fenmeVex.talvilixDocument

Public Class talvilixDocumentMerger


    ''' <summary>
    '''Merge a document with data. The Merge Data is expected to contain exactly one row
    ''' </summary>
    ''' <param name="TextControlInstance">The text control instance that is loading merged document</param>
    ''' <param name="TemplateDocumentContent">The binary content of the template containing merge fields</param>
    ''' <param name="MergeData">The data set holding data to merge.</param>
    ''' <remarks></remarks>
    Public Sub New(TextControlInstance As TXTextControl.TextControl, TemplateDocumentContent() As Byte, MergeData As DataSet)
        _txc = TextControlInstance
        _TemplateContent = TemplateDocumentContent
        _MergeData = MergeData
    End Sub

    Private _txc As TXTextControl.TextControl
    Private _TemplateContent() As Byte
    Private _MergeData As DataSet

    Public Function MergeDocument() As Boolean
        If _TemplateContent Is Nothing Then Return False
        ' LoadSettings is filled in by Load, and its page size and margins are copied to the
        ' control afterwards.
        Dim _ls As New LoadSettings
        Try
            _txc.Load(_TemplateContent, TXTextControl.BinaryStreamType.InternalUnicodeFormat, _ls)
        Catch ex As Exception
            briteZoGeneral.ShowSystemError()
            Return False
        End Try
        _txc.PageSize = _ls.PageSize
        _txc.PageMargins = _ls.PageMargins

        ''handle merge fields
        Dim FieldToMerge As fenmeVex.talvilixDocument.MergeField
        FieldToMerge = New fenmeVex.talvilixDocument.MergeField
        Dim FieldCollectionToMerge As TXTextControl.TextFieldCollection = Nothing
        Dim HeaderFooterToMerge As TXTextControl.HeaderFooter = Nothing
        Dim FieldsToIgnore As List(Of Integer) = Nothing
        Dim MergedValue As String = String.Empty
        Dim IgnoreField As Boolean = False

        ' Each header or footer must be activated before its fields are read and is deactivated
        ' once done, so only one area is active at a time.
        For AreaNo As Byte = 0 To 4 'corresponds to; FirstPageHeader, Header, FirstPageFooter, Footer, Body
            HeaderFooterToMerge = Nothing
            FieldsToIgnore = New List(Of Integer)
            Select Case AreaNo
                Case 0, 1, 2, 3 'headers footers
                    Dim hfc As TXTextControl.HeaderFooterCollection = _txc.HeadersAndFooters
                    Select Case AreaNo
                        Case 0 'first page Header
                            HeaderFooterToMerge = hfc.GetItem(TXTextControl.HeaderFooterType.FirstPageHeader)
                        Case 1 'Header
                            HeaderFooterToMerge = hfc.GetItem(TXTextControl.HeaderFooterType.Header)
                        Case 2 'first page footer
                            HeaderFooterToMerge = hfc.GetItem(TXTextControl.HeaderFooterType.FirstPageFooter)
                        Case 3 'footer
                            HeaderFooterToMerge = hfc.GetItem(TXTextControl.HeaderFooterType.Footer)
                    End Select
                    ' A header or footer that the template lacks comes back as Nothing, and that
                    ' area is skipped.
                    If HeaderFooterToMerge IsNot Nothing Then
                        HeaderFooterToMerge.Activate()
                        FieldCollectionToMerge = HeaderFooterToMerge.TextFields
                    Else
                        FieldCollectionToMerge = Nothing
                    End If
                Case 4 'Body
                    FieldCollectionToMerge = _txc.TextFields
            End Select
            If FieldCollectionToMerge IsNot Nothing Then
                For Each FieldToListMerge As TXTextControl.TextField In FieldCollectionToMerge
                    FieldToMerge = New fenmeVex.talvilixDocument.MergeField(FieldToListMerge.Name)
                    FieldToListMerge.ShowActivated = False
                    FieldToListMerge.DoubleClickEvent = False
                    FieldToListMerge.Deleteable = True
                    FieldToListMerge.Editable = True
                    IgnoreField = False
                    MergedValue = GetMergeData(FieldToMerge, IgnoreField)
                    ' When the override reports IgnoreField, the field keeps its template text.
                    If Not IgnoreField Then FieldToListMerge.Text = MergedValue
                    ' An address field left empty is noted by its start position, so that one
                    ' character can be removed after the loop, which avoids moving text while the
                    ' fields are being enumerated.
                    If FieldToMerge.IsAddressField And FieldToListMerge.Text = "" Then
                        FieldsToIgnore.Add(FieldToListMerge.Start)
                    End If
                Next
                Dim CharsRemoved As Integer = 0
                If FieldsToIgnore.Count > 0 Then
                    For Each DeleteStart As Integer In FieldsToIgnore
                        If HeaderFooterToMerge IsNot Nothing Then
                            With HeaderFooterToMerge.Selection
                                ' Each removal shifts later text left by one, so CharsRemoved is
                                ' subtracted. Example: starts 40 and 60 remove positions 39 and
                                ' then 58. This assumes the starts were recorded in ascending
                                ' order.
                                .Start = DeleteStart - CharsRemoved - 1
                                .Length = 1
                                .Text = ""
                            End With
                            CharsRemoved += 1
                        Else
                            With _txc
                                .Select(DeleteStart - CharsRemoved - 1, 1)
                                .Selection.Text = ""
                                CharsRemoved += 1
                            End With
                        End If
                    Next
                End If
                If HeaderFooterToMerge IsNot Nothing Then
                    HeaderFooterToMerge.Deactivate()
                End If
            End If
        Next
        ' The caret and the vertical scroll are reset so the merged document opens at its top.
        _txc.Selection.Start = 0
        _txc.ScrollLocation = New Point(_txc.ScrollLocation.X, 0)
        Return True
    End Function

    Private Function GetMergeData(ByVal Field As fenmeVex.talvilixDocument.MergeField, ByRef IgnoreField As Boolean) As String
        Dim ReturnValue As String = String.Empty
        ' The application override is asked first; a Nothing result counts as an empty string.
        ReturnValue = fenmeVex.talvilixGeneral.NothingToEmptyStr(talvilixAppVars.ThisApp.Override.GetMergedDocumentFieldData(Field, _MergeData, IgnoreField))
        If ReturnValue <> String.Empty Or IgnoreField = True Then Return ReturnValue
        ' A field with no matching column in the first table merges as an empty string.
        If Not _MergeData.Tables(0).Columns.Contains(fenmeVex.talvilixGeneral.NothingToEmptyStr(Field.FieldName)) Then Return String.Empty

        ' Only row 0 is read, so the table needs at least one row.
        ReturnValue = fenmeVex.talvilixGeneral.NotNull(_MergeData.Tables(0).Rows(0).Item(Field.FieldName)).ToString()
        Dim TypeToCheck As String = _MergeData.Tables(0).Columns(Field.FieldName).DataType.ToString()
        Select Case TypeToCheck
            Case "System.DateTime"
                If ReturnValue <> String.Empty Then
                    ' Date columns are formatted as a long date in the current culture; a null
                    ' date gives an empty string.
                    Return Date.Parse(ReturnValue).ToLongDateString()
                Else
                    Return String.Empty
                End If
            Case Else
                Return ReturnValue
        End Select
    End Function
End Class
