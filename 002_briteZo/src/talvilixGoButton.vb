' Image-only button sized 27 by 26 that shows a Go icon. The icon comes from embedded resources
' or, at runtime, from ThisApp.GetImage when the resource gives none.
Imports Infragistics.Win.Misc
Public Class talvilixGoButton
    Inherits UltraButton
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            If Not DesignMode Then value = talvilixAppVars.ThisApp.TranslateText(value)
            MyBase.Text = value
        End Set
    End Property

    Protected Overrides Sub InitLayout()
        MyBase.InitLayout()
        SetStaticProperties()
    End Sub

    Private Sub SetStaticProperties()
        Try
            Appearance.Image = My.Resources.talvilixImages.talvilix_Go_png
        Catch ex As Exception
        End Try
        Text = ""
        Width = 27
        Height = 26
        ' The fallback runs only outside the designer, and only when the resource lookup failed or
        ' returned Nothing.
        If DesignMode = False AndAlso Appearance.Image Is Nothing Then Appearance.Image = talvilixAppVars.ThisApp.GetImage("talvilixGo.png")
    End Sub
End Class
