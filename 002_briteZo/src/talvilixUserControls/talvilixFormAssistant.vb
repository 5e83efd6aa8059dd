' Shows a header label translated at run time and asks its hosting child form to hide it when the
' close picture is clicked.
Namespace talvilixUserControls
Public Class talvilixFormAssistant

    Private _Header As String
    Private _ParentCtl As Control

    <System.ComponentModel.Category("TALVILIX")>
    Public Property Header As String
        Get
            Return _Header
        End Get
        Set(value As String)
            _Header = value
            ' Refreshes the label so headers set after load appear immediately.
            SetHeader()
        End Set
    End Property

    <System.ComponentModel.Category("TALVILIX")>
    Public Property ParentControl As Control
        Get
            Return _ParentCtl
        End Get
        Set(value As Control)
            _ParentCtl = value
        End Set
    End Property

    <System.ComponentModel.Category("TALVILIX")>
    Public ReadOnly Property ParentChildForm As briteZo.briteZoForms.talvilixChildForm
        Get
            ' ParentForm is converted implicitly, so the control must sit on a talvilixChildForm.
            Return Me.ParentForm
        End Get
    End Property


    Public ReadOnly Property IsUsingCustomDpiSettings As Boolean
        Get
            Using g As Graphics = Me.CreateGraphics()
                ' Any horizontal DPI other than the standard 96 counts as custom.
                Return (g.DpiX <> 96)
            End Using
        End Get
    End Property

    Private Sub talvilixFormAssistant_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only an empty header gets the default key, so a designer-set header is kept.
        If Not Me.DesignMode AndAlso _Header = "" Then
            _Header = "{FormAss}"
            SetHeader()
        End If

    End Sub

    Private Sub SetHeader()
        If Not Me.DesignMode Then
            ' At run time the header is a key passed through the application translator.
            lblHeader.Text = talvilixAppVars.ThisApp.TranslateText(_Header)
        Else
            lblHeader.Text = _Header
        End If

    End Sub

    Public Sub Close()
        Me.ParentChildForm.HideFormAssistant()
    End Sub

    Private Sub picClose_Click(sender As Object, e As EventArgs) Handles picClose.Click
        Me.Close()
    End Sub
End Class
End Namespace
