' Holds a standard document as the template and, when the inherited designer raises SaveTemplate,
' passes the designed bytes to that document's SaveDocument, setting Errors when the save returns
' False.
Namespace WinForms
Public Class DocumentDesigner
    Inherits briteZo.briteZoForms.cslTemplateDesigner
    Private _Document As TallyProCommon.StandardDocument
    Public Property Template() As TallyProCommon.StandardDocument
        Get
            Return Me._Document
        End Get
        Set(ByVal value As TallyProCommon.StandardDocument)
            Me._Document = value
        End Set
    End Property

    Private Sub InvoiceDesigner_SaveTemplate(DocumentContent() As Byte, ByRef Errors As Boolean) Handles Me.SaveTemplate
        Errors = Not _Document.SaveDocument(DocumentContent)
    End Sub

End Class
End Namespace
