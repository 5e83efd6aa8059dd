' Holds a document and, when the inherited editor raises SaveDocument, stores the edited bytes
' through it, setting Errors when the save returns False.
Namespace WinForms
Public Class DocumentEditor
    Inherits briteZo.briteZoForms.cslDocumentEditor
    Private _Document As TallyProCommon.Document
    Public Property Document() As TallyProCommon.Document
        Get
            Return Me._Document
        End Get
        Set(ByVal value As TallyProCommon.Document)
            Me._Document = value
        End Set
    End Property

    Private Sub DocumentEditor_SaveDocument(DocumentContent() As Byte, ByRef Errors As Boolean) Handles Me.SaveDocument
        ' A type of 0 is treated as unset, so the document is given TX Text Control's internal
        ' Unicode stream type before its bytes are saved.
        If Me._Document.DocumentType = 0 Then
            Me._Document.DocumentType = TXTextControl.StreamType.InternalUnicodeFormat
        End If
        Errors = Not _Document.SaveDocument(DocumentContent)
    End Sub

End Class
End Namespace
