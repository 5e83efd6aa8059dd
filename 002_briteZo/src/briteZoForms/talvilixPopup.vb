Namespace briteZoForms
    ''' <summary>
    ''' Base of the small dialogs: a header line across the top and a Close button, which Escape
    ''' also presses. The dialogs add their own controls and buttons.
    ''' </summary>
    Public Class talvilixPopup
        Inherits System.Windows.Forms.Form

        Protected Friend WithEvents lblHeader As System.Windows.Forms.Label
        Protected Friend WithEvents btnClose As talvilixButton

        Public Sub New()
            MyBase.New()
            lblHeader = New System.Windows.Forms.Label With {
                .Name = "lblHeader", .Dock = DockStyle.Top, .Height = 30, .AutoSize = False,
                .TextAlign = ContentAlignment.MiddleLeft, .Padding = New Padding(8, 0, 0, 0),
                .Font = New Font("Tahoma", 9, FontStyle.Bold)}
            btnClose = New talvilixButton With {
                .Name = "btnClose", .Text = "{Close}", .Size = New Size(75, 23),
                .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .DialogResult = DialogResult.Cancel}
            Controls.Add(btnClose)
            Controls.Add(lblHeader)
            CancelButton = btnClose
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
        End Sub

        ''' <summary>
        ''' The line shown across the top of the dialog.
        ''' </summary>
        Public Property Header As String
            Get
                Return lblHeader.Text
            End Get
            Set(value As String)
                ' Translated as the child forms' header is.
                lblHeader.Text = If(talvilixAppVars.ThisApp Is Nothing, value, talvilixAppVars.ThisApp.TranslateText(value))
            End Set
        End Property

        ''' <summary>
        ''' The window title, translated as the header is.
        ''' </summary>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = If(talvilixAppVars.ThisApp Is Nothing, value, talvilixAppVars.ThisApp.TranslateText(value))
            End Set
        End Property

        Protected Overrides Sub OnLoad(e As EventArgs)
            If btnClose.Location.IsEmpty Then btnClose.Location = New Point(ClientSize.Width - btnClose.Width - 8, ClientSize.Height - btnClose.Height - 8)
            MyBase.OnLoad(e)
        End Sub
    End Class
End Namespace
