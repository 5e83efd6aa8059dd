Imports Infragistics.Win.Misc

Namespace talvilixUserControls
Public Class talvilixLabel
    Inherits UltraLabel

    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            'this is an override of text
            Try
                ' Translation runs only outside the designer. Any error while translating is
                ' caught and Finally still stores the untranslated value, so setting Text never
                ' throws from here.
                If Not MyBase.DesignMode Then
                    'translate value before setting
                    value = talvilixAppVars.ThisApp.TranslateText(value)
                End If
            Catch
            Finally
                'set the text
                MyBase.Text = value
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The base layout runs first, so the settings below are applied on top of it.
    ''' </summary>
    Protected Overrides Sub InitLayout()
        MyBase.InitLayout()
        SetStaticProperties()
    End Sub

    Private Sub SetStaticProperties()
        'Set any properties needed on initialisation of the control (cant set in designer)
        MyBase.UseMnemonic = False 'do not translate & which is used as a hotkey
    End Sub
End Class
End Namespace
