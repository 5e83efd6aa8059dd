' A group box whose caption is translated through the application whenever Text is set at runtime.
' In design mode, the text is kept exactly as entered.
Imports System.Windows.Forms
Imports Infragistics.Win.Misc
Imports fenmeVex.talvilixGeneral
Imports fenmeVex

Namespace talvilixUserControls
Public Class talvilixGroupBox
    Inherits UltraGroupBox

#Region "Public Props"
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            ' If translation throws, the Finally still assigns the untranslated value, so the
            ' caption is always set.
            Try
                If Not Me.DesignMode Then
                    value = talvilixAppVars.ThisApp.TranslateText(value)
                End If
            Catch
            Finally
                MyBase.Text = value

            End Try
        End Set
    End Property
#End Region

#Region "Public Functions"
    Public Sub New()
        MyBase.New()
        SetStaticProperties()
    End Sub
#End Region

#Region "Private Functions"
    Private Sub SetStaticProperties()

    End Sub
#End Region

End Class
End Namespace
