' Loads a document into the txcDoc text control from a byte array, a file on disk or a merge
' template plus a DataSet, and offers printing, print preview and PDF export on top of it. Each
' LoadDocument overload first records which source was used, the content and the stream type in
' the private fields, and only then calls the matching loader, which reads those fields back
' through the read-only properties. The loaders report success as a Boolean. When the control
' raises an error, the data and file loaders show a system error instead of letting it through.
' Toolbar clicks are routed by their target string to the print and export methods.
Imports briteZo.briteZoForms
Imports TXTextControl
Imports fenmeVex.talvilixDocument
Imports System.IO
Imports System.Text

Namespace briteZoForms
Public Class talvilixDocumentViewer
    Inherits talvilixCustomForm

#Region "Public Properties"
    Private _ContentType As ContentTypes
    Public ReadOnly Property ContentType As ContentTypes
        Get
            Return _ContentType
        End Get
    End Property

    Private _FilePath As String
    Public ReadOnly Property DocumentFilePath As String
        Get
            Return _FilePath
        End Get
    End Property

    Private _DocumentContent As Byte()
    Public ReadOnly Property DocumentContent As Byte()
        Get
            Return _DocumentContent
        End Get
    End Property
    Private _DocumentType As StreamType
    Public ReadOnly Property DocumentType As StreamType
        Get
            Return _DocumentType
        End Get
    End Property

    Public ReadOnly Property MergeFields As Boolean
        Get
            Return False
        End Get
    End Property
    Private _TemplateContent As Byte()
    Public ReadOnly Property TemplateDocumentContent As Byte()
        Get
            Return _TemplateContent
        End Get
    End Property
    Private _MergeData As DataSet
    Public ReadOnly Property MergeData As DataSet
        Get
            Return _MergeData
        End Get
    End Property
    ''' <summary>
    ''' Raised only after a successful template merge, so handlers can rely on txcDoc already
    ''' holding the merged result.
    ''' </summary>
    Protected Event AfterLoadFromTemplate()

#End Region

#Region "File Operations"

    ''' <summary>
    ''' Stores the bytes and format before calling LoadFromFile_Data, because that loader reads them
    ''' back through DocumentContent and DocumentType rather than taking parameters.
    ''' </summary>
    Public Overridable Function LoadDocument(DocumentContent As Byte(),
                                      DocumentType As StreamType) As Boolean
        _ContentType = ContentTypes.Data
        _DocumentContent = DocumentContent
        _DocumentType = DocumentType
        Return LoadFromFile_Data()
    End Function
    Public Overridable Function LoadDocument(DocumentFilePath As String,
                                      DocumentType As StreamType) As Boolean
        _ContentType = ContentTypes.Physical
        _FilePath = DocumentFilePath
        _DocumentType = DocumentType
        Return LoadFromFile_Physical()
    End Function
    ''' <summary>
    ''' The stream type is fixed to the internal Unicode format whatever the template holds.
    ''' DocumentContent is left as it was, so after a merge it does not describe what is shown.
    ''' </summary>
    Public Overridable Function LoadDocument(TemplateDocumentContent As Byte(),
                                              MergeData As DataSet) As Boolean
        _ContentType = ContentTypes.MailMerge
        _TemplateContent = TemplateDocumentContent
        _DocumentType = StreamType.InternalUnicodeFormat

        'Merge data
        _MergeData = MergeData
        ' The merger writes straight into txcDoc. False means nothing should be assumed about the
        ' control's contents, and the event is not raised.
        Dim docMerger As New talvilixDocumentMerger(txcDoc, TemplateDocumentContent, MergeData)
        If docMerger.MergeDocument Then
            RaiseEvent AfterLoadFromTemplate()
            Return True
        Else
            Return False
        End If

    End Function
    Protected Overridable Function LoadFromFile_Data() As Boolean
        If DocumentContent Is Nothing Then Return False
        Dim loadSettings As New LoadSettings

        Try
            ' HTML bytes are first read as UTF-16. If a closing paragraph tag is found, paragraphs
            ' with that exact zero-margin style are unwrapped. For example, <p
            ' style="margin-top:0pt;margin-bottom:0pt;">Hi</p> becomes Hi, and the result is
            ' re-encoded as UTF-16 and loaded as bytes.
            If DocumentType = StreamType.HTMLFormat Then
                Dim sTextword As String = System.Text.Encoding.Unicode.GetString(DocumentContent)
                If sTextword.ToLower.IndexOf("</p>") > -1 Then
                    sTextword = sTextword.Replace("<p style=" & Chr(34) & "margin-top:0pt;margin-bottom:0pt;" & Chr(34) & ">", "")
                    sTextword = sTextword.Replace("</p>", "")
                    Dim NewByte() As Byte = Encoding.Unicode.GetBytes(sTextword)
                    txcDoc.Load(NewByte, DocumentType, loadSettings)
                Else
                    ' Without paragraph tags, the original bytes are decoded again, this time as
                    ' UTF-8, and passed as an HTML string instead of a byte stream.
                    txcDoc.Load(System.Text.Encoding.UTF8.GetString(DocumentContent), StringStreamType.HTMLFormat, loadSettings)
                End If
            Else
                txcDoc.Load(DocumentContent, DocumentType, loadSettings)
            End If


        Catch ex As Exception
            briteZoGeneral.ShowSystemError()
            Return False
        End Try

        ' Reached only when loading succeeded. The page size and margins that the loader read from
        ' the document are applied to the control, so its layout follows the loaded file.
        txcDoc.PageSize = loadSettings.PageSize
        txcDoc.PageMargins = loadSettings.PageMargins
        Return True

    End Function
    Protected Overridable Function LoadFromFile_Physical() As Boolean
        ' An empty path or a missing file returns False without showing any error, unlike a
        ' failure inside the control's Load.
        If DocumentFilePath = String.Empty Then
            Return False
        ElseIf Not IO.File.Exists(DocumentFilePath) Then
            Return False
        Else
            Dim loadSettings As New LoadSettings
            Try
                txcDoc.Load(DocumentFilePath, DocumentType, loadSettings)
            Catch ex As Exception
                briteZoGeneral.ShowSystemError()
                Return False
            End Try
            txcDoc.PageSize = loadSettings.PageSize
            txcDoc.PageMargins = loadSettings.PageMargins
            Return True
        End If
    End Function
    ''' <summary>
    ''' Returns the first text field whose displayed text matches exactly, wrapped as a MergeField
    ''' built from the field's name. When none matches, FieldFound is set to False and Nothing is
    ''' returned.
    ''' </summary>
    Protected Function GetMergeFieldFromText(Text As String,
                                             ByRef FieldFound As Boolean) As fenmeVex.talvilixDocument.MergeField
        Dim L_Field As TXTextControl.TextFieldCollectionBase.TextFieldEnumerator = txcDoc.TextFields.GetEnumerator

        While L_Field.MoveNext
            Dim L_Current As TXTextControl.TextField = CType(L_Field.Current, TXTextControl.TextField)
            If L_Current.Text = Text Then
                FieldFound = True
                Return New fenmeVex.talvilixDocument.MergeField(L_Current.Name)
            End If
        End While
        FieldFound = False
        Return Nothing
    End Function
#End Region

#Region "Document Operations"
    Public Overrides Sub ProcessToolbarClick(Target As String, Parameter As String)
        ' Targets that are not listed are ignored, so new toolbar commands do nothing until a case
        ' is added here.
        Select Case Target
            Case "Print"
                Me.Print()

            Case "PrintPreview"
                Me.Print(True)
            Case "ExportPDF"
                Me.ExportToPdf()
        End Select

    End Sub

    Public Overridable Sub Print(Optional PreviewOnly As Boolean = False)
        ' Errors from printing or previewing are shown to the user as a warning with the exception
        ' message and are not rethrown.
        Try
            If PreviewOnly = False Then
                txcDoc.Print(Header)
            Else
                txcDoc.PrintPreview(Header)
            End If
        Catch ex As Exception
            briteZoGeneral.talvilixMsg(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Warning, "", MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' After the save, SavedFileName receives the path reported by the save settings. Unlike Print,
    ''' any exception thrown by Save reaches the caller.
    ''' </summary>
    Public Overridable Sub ExportToPdf(Optional ByRef SavedFileName As String = "")

        Dim ExportSettings As New SaveSettings
        txcDoc.Save(StreamType.AdobePDF, ExportSettings)
        SavedFileName = ExportSettings.SavedFile

    End Sub
    Public Overridable Sub flgData_BeforeEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles flgData.BeforeEdit

    End Sub

#End Region

End Class
End Namespace
