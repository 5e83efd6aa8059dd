' Label that translates its text through ThisApp at runtime and displays ampersands literally.
Namespace talvilixUserControls
Public Class talvilixBasicLabel
    Inherits Label

    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set
            ' Translation failures are swallowed and Finally still assigns the value, so the
            ' untranslated text is shown instead.
            Try
                If Not DesignMode Then Value = ThisApp.TranslateText(Value)
            Catch
            Finally
                MyBase.Text = Value
            End Try
        End Set
    End Property

    Protected Overrides Sub InitLayout()
        MyBase.InitLayout()
        SetStaticProperties()
    End Sub

    Private Sub SetStaticProperties()
        UseMnemonic = False
    End Sub

End Class
End Namespace
