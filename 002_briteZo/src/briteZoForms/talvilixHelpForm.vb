' Shows an online help page in the form's web browser control and adds Help toolbar navigation.
' Build sets the header and opens the topic's page. SetToolbars shows the preset Help toolbar, if
' one exists. Clicks on the history targets move the browser back or forward.
Imports fenmeVex

Namespace briteZoForms
Public Class talvilixHelpForm

#Region "Constructor"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        MyBase.New()
        InitializeComponent()

    End Sub

#End Region

#Region "Properties"

    Public Property HelpTopicId As String

#End Region

#Region "Functions"

    Public Overrides Sub Build()
        MyBase.Build()
        Me.Header = "{Help}"
        ' HelpTopicId must be set before Build; if it is Nothing, ToLower throws. For example,
        ' topic "Reports" gives the help base URL followed by "reports.html".
        wbrMain.Navigate(talvilixAppVars.ThisApp.OnlineHelpUrl + _HelpTopicId.ToLower + ".html")
    End Sub

#End Region

#Region "Toolbars"
    Public Overrides Sub SetToolbars()
        MyBase.SetToolbars()
        With talvilixAppVars.ThisApp
            Dim MyToolbar As talvilixToolbar = .Toolbars.PresetToolbar(talvilixToolbar.PresetTypes.Help)
            If MyToolbar IsNot Nothing Then
                .SetToolbarVisibility(MyToolbar.ID, True)
            End If
        End With
    End Sub
    Public Overrides Sub ProcessToolbarClick(ByVal Target As String, ByVal Parameter As String)
        MyBase.ProcessToolbarClick(Target, Parameter)
        Select Case Target
            ' Each move runs only when the browser history allows it.
            Case "talvilix_HistoryBack"
                If wbrMain.CanGoBack Then wbrMain.GoBack()
            Case "talvilix_HistoryForward"
                If wbrMain.CanGoForward Then wbrMain.GoForward()
        End Select
    End Sub
#End Region

End Class
End Namespace
