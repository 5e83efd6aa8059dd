' Removes the tab control from keyboard tab order and, on systems other than Windows XP, turns off
' theme support and uses the standard view style.
Imports fenmeVex
Namespace talvilixUserControls
Public Class talvilixTabControl
    Inherits Infragistics.Win.UltraWinTabControl.UltraTabControl

    Public Sub New()
        SetStaticProperties()
    End Sub

    Private Sub SetStaticProperties()
        TabStop = False
        If briteZoApp.IsWindowsXP = False Then
            Me.SupportThemes = False
            Me.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Standard
        End If
    End Sub

End Class
End Namespace
