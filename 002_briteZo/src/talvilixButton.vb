' Styles an Infragistics button with a fixed flat, hot-tracking look and translates its caption at
' runtime. InitLayout applies the styling after the base layout has run. The Text setter passes
' every assigned caption through ThisApp.TranslateText, except in design mode.
Imports Infragistics.Win.Misc
Imports Infragistics.Win

Public Class talvilixButton
    Inherits UltraButton

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            ' If translation throws, the exception is dropped and Finally still stores the caption
            ' untranslated.
            Try
                If Not DesignMode Then value = talvilixAppVars.ThisApp.TranslateText(value)
            Catch ex As Exception
            Finally
                MyBase.Text = value
            End Try
        End Set
    End Property

    Protected Overrides Sub InitLayout()
        MyBase.InitLayout()
        SetStaticProperties()
    End Sub

    Private Sub SetStaticProperties()
        UseOsThemes = DefaultableBoolean.False
        UseFlatMode = DefaultableBoolean.True
        UseHotTracking = DefaultableBoolean.True
        ' The font is fixed here, so any font set in the designer is replaced when layout runs.
        Font = New Drawing.Font("Tahoma", 8)
        With Appearance
            .BorderColor = Drawing.Color.SlateBlue
            .BackColor = Drawing.Color.White
            .BackColor2 = Drawing.Color.DarkGray
            .BackGradientStyle = CType(2, GradientStyle)
        End With
        With HotTrackAppearance
            .BackColor = Drawing.Color.Silver
            .BackColor2 = Drawing.Color.White
            .BackGradientStyle = CType(5, GradientStyle)
        End With
    End Sub
End Class
