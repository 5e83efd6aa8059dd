' A check editor whose caption goes through the application's translation at run time, and which
' is made slightly taller when the application uses the IG2016 UI style.
Imports fenmeVex

Namespace talvilixUserControls

  Public Class talvilixCheckBox
    Inherits Infragistics.Win.UltraWinEditors.UltraCheckEditor


    Public Sub New()
      MyBase.New()
    End Sub

    Protected Overrides Sub InitLayout()
      MyBase.InitLayout()
      SetStaticProperties()
    End Sub
    Private Sub SetStaticProperties()

      If talvilixAppVars.ThisApp IsNot Nothing Then
        ' The null check lets the control load in the designer, where no application object
        ' exists. The height grows by 5 only after AutoSize has been turned off.
        If talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
          Me.AutoSize = False
          Me.Height = Me.Height + 5
        End If
      End If

    End Sub

    Public Overrides Property Text() As String
      Get
        Return MyBase.Text
      End Get
      Set(ByVal value As String)
        ' Translation is skipped in the designer, so captions are stored exactly as typed.
        If Not Me.DesignMode Then
          value = talvilixAppVars.ThisApp.TranslateText(value)
        End If
        MyBase.Text = value
      End Set
    End Property

  End Class

End Namespace
