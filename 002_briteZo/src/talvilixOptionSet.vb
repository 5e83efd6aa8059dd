' Borderless option set with fixed item spacing. At runtime briteZoUI.TranslateRadioGroup
' translates its item captions after the styling is applied.
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win

Public Class talvilixOptionSet
    Inherits UltraOptionSet
    Protected Overrides Sub InitLayout()
        MyBase.InitLayout()
        SetStaticProperties()
        If Not DesignMode Then briteZoUI.TranslateRadioGroup(Me)
    End Sub

    Private Sub SetStaticProperties()
        BorderStyle = UIElementBorderStyle.None
        ItemSpacingVertical = 4
        TextIndentation = 3
    End Sub

End Class
