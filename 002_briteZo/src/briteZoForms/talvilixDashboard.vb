' Shows a home dashboard whose data comes from the overridable GetData, which is called once on
' load and again by RefreshData. The FirstLoad flag lets overrides tell the first fetch apart, and
' a close started by the user is cancelled so the form stays open.
Namespace briteZoForms
Public Class talvilixDashboard
    Private _FirstLoad As Boolean = True

#Region "Properties and Functions"
    Protected ReadOnly Property FirstLoad() As Boolean
        Get
            Return _FirstLoad
        End Get
    End Property

    ''' <summary>
    ''' The implementing class should use this method to retrieve the necessary info for the dashboard.
    ''' </summary>
    Public Overridable Sub GetData()
    End Sub
    Public Overridable Sub RefreshData()
        GetData()
    End Sub
#End Region

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

        If Not DesignMode Then
            Me.Title = "{Home}"
            Me.Header = talvilixAppVars.ThisApp.CurrentUser.FullName & " : {Home}"

            Me.GetData()
            ' Cleared only after GetData returns, so FirstLoad reads True throughout the first
            ' fetch.
            _FirstLoad = False
        End If
    End Sub

    Private Sub talvilixDashboard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then e.Cancel = True
    End Sub
End Class
End Namespace
