Namespace WinForms
    ''' <summary>
    ''' One entry of the report viewer's list: the report's ID and the text shown for it (the list
    ''' binds ValueMember "ID" and DisplayMember "Text").
    ''' </summary>
    Public Class ReportViewerReportName
        Public Sub New(id As String, text As String)
            Me.ID = id
            Me.Text = text
        End Sub

        Public ReadOnly Property ID As String
        Public ReadOnly Property Text As String

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class
End Namespace
