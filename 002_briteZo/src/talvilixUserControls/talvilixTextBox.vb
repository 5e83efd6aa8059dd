' Extends the Infragistics text editor with designer options: two mutually exclusive multiline
' modes, a hyperlink button, a general button that raises ButtonClicked, forced upper case, and an
' Enabled flag mapped to ReadOnly. Each option setter stores its field and then calls a Set
' method. That method creates a keyed right-side editor button the first time it is needed and
' afterwards only shows or hides it. In drop-down mode a separate multiline editor receives this
' control's text before opening and writes it back on close-up, and F4 toggles it.
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Namespace talvilixUserControls
Public Class talvilixTextBox
    Inherits UltraTextEditor

    Private _MultiLineDropDown As Boolean
    Private _MultiLineNormal As Boolean
    ''' <summary>
    ''' The drop-down editor's height is this control's height times this value. A value of 0 or 1
    ''' keeps drop-down mode inactive even when MultiLineDropDown is True.
    ''' </summary>
    Private _MultiLineDropDownRowSpan As Byte
    ''' <summary>
    ''' Stays Nothing until SetMultiLine first runs with drop-down mode on and a span above 1.
    ''' </summary>
    Private _DropDownCtl As UltraTextEditor
    Private _IsHyperlink As Boolean
    Private _UCase As Boolean
    Private _HasButton As Boolean
    Private _ButtonText As String
    ''' <summary>
    ''' Setting this property changes ReadOnly and leaves the base control's enabled state
    ''' untouched.
    ''' </summary>
    Private _Enabled As Boolean = True

    Public Sub New()
        MyBase.New()
    End Sub

    <ComponentModel.Category("TALVILIX")> _
    Public Property MultiLineDropDown() As Boolean
        Get
            Return _MultiLineDropDown
        End Get
        Set(ByVal value As Boolean)
            _MultiLineDropDown = value
            ' Turning one multiline mode on clears the other's field. Turning it off leaves the
            ' other field as it was.
            If _MultiLineDropDown = True Then _MultiLineNormal = False
            SetMultiLine()
        End Set
    End Property

    <ComponentModel.Category("TALVILIX")> _
    Public Property MultiLineNormal() As Boolean
        Get
            Return _MultiLineNormal
        End Get
        Set(ByVal value As Boolean)
            _MultiLineNormal = value
            If _MultiLineNormal = True Then _MultiLineDropDown = False
            SetMultiLine()
        End Set
    End Property

    <ComponentModel.Category("TALVILIX")> _
    Public Property MultiLineDropDownRowSpan() As Byte
        Get
            Return _MultiLineDropDownRowSpan
        End Get
        Set(ByVal value As Byte)
            _MultiLineDropDownRowSpan = value
            ' Outside drop-down mode the span is only stored, and it is used once the mode is
            ' turned on.
            If _MultiLineDropDown = True Then SetMultiLine()
        End Set
    End Property

    <ComponentModel.Category("TALVILIX")> _
    Public Property IsHyperlink() As Boolean
        Get
            Return _IsHyperlink
        End Get
        Set(ByVal value As Boolean)
            _IsHyperlink = value
            SetHyperlink()
        End Set
    End Property

    <ComponentModel.Category("TALVILIX")> _
    Public Property ForceUpperCase() As Boolean
        Get
            Return _UCase
        End Get
        Set(ByVal value As Boolean)
            _UCase = value
            If value = True Then
                CharacterCasing = CharacterCasing.Upper
            Else
                CharacterCasing = CharacterCasing.Normal
            End If
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property

    Public Property HasButton() As Boolean
        Get
            Return _HasButton
        End Get
        Set(ByVal value As Boolean)
            _HasButton = value
            SetButton()
        End Set
    End Property

    Public Property ButtonText() As String
        Get
            Return _ButtonText
        End Get
        Set(ByVal value As String)
            _ButtonText = value
            SetButton()
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return _Enabled
        End Get
        Set(ByVal value As Boolean)
            _Enabled = value
            ' The getter returns the _Enabled value just assigned, so ReadOnly is always its
            ' inverse.
            Me.ReadOnly = Not Enabled
        End Set
    End Property
    Protected Overrides Sub InitLayout()
        MyBase.InitLayout()
        SetStaticProperties()
    End Sub

    Private Sub SetStaticProperties()
        Me.AcceptsReturn = True
        ShowOverflowIndicator = True
        ' The check skips the height adjustment whenever ThisApp is Nothing. AutoSize must be off
        ' for the extra 5 pixels to stick.
        If talvilixAppVars.ThisApp IsNot Nothing AndAlso talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
            AutoSize = False
            Height += 5
        End If
    End Sub

    Private Sub SetHyperlink()
        If _IsHyperlink = True Then
            ' Looking the button up by key means the button and its Click handler are created only
            ' once. Later calls only toggle Visible.
            If ButtonsRight.IndexOf("btnHyperlink") = -1 Then
                Dim btnHyperlink As New EditorButton("btnHyperlink")
                With btnHyperlink
                    .Text = "..."
                    .ButtonStyle = CType(9, UIElementButtonStyle)
                    With .Appearance
                        .BackColor = System.Drawing.Color.White
                        .ForeColor = System.Drawing.Color.Blue
                        .Cursor = Windows.Forms.Cursors.Hand
                        .ThemedElementAlpha = CType(3, Alpha)
                    End With
                    AddHandler .Click, AddressOf HyperlinkBtnClick
                End With
                ButtonsRight.Add(btnHyperlink)
            Else
                ButtonsRight("btnHyperlink").Visible = True
            End If
        Else
            ' Turning the option off hides the button but keeps it, so turning it back on reuses
            ' the same instance.
            If ButtonsRight.IndexOf("btnHyperlink") > -1 Then ButtonsRight("btnHyperlink").Visible = False
        End If
    End Sub

    Private Sub SetButton()
        If Me._HasButton = True Then
            If ButtonsRight.IndexOf("btnGeneral") = -1 Then
                Dim btnGeneral As New EditorButton("btnGeneral")
                ' ButtonText set earlier while HasButton was False is picked up here, because
                ' SetButton does nothing until HasButton is True.
                btnGeneral.Text = Me.ButtonText
                ButtonsRight.Add(btnGeneral)
                AddHandler btnGeneral.Click, AddressOf GeneralBtnClick
            Else
                ' Keeps an existing button's caption in step with later ButtonText changes.
                CType(ButtonsRight("btnGeneral"), EditorButton).Text = Me.ButtonText
                ButtonsRight("btnGeneral").Visible = True
            End If
        Else
            If ButtonsRight.IndexOf("btnGeneral") > -1 Then ButtonsRight("btnGeneral").Visible = False
        End If
    End Sub

    Private Sub SetMultiLine()
        ' Example: with Height 20 and a span of 4, the drop-down editor becomes 80 pixels tall.
        ' With a span of 1 the button is hidden instead.
        If _MultiLineDropDown = True AndAlso _MultiLineDropDownRowSpan > 1 Then
            ' The button and its editor are created once per control. Later calls only show and
            ' resize them, which keeps handlers from being attached twice.
            If ButtonsRight.IndexOf("btnMultiline") = -1 Then
                _DropDownCtl = New UltraTextEditor
                With _DropDownCtl
                    .AcceptsReturn = True
                    .AlwaysInEditMode = True
                    .Multiline = True
                    .Scrollbars = System.Windows.Forms.ScrollBars.Vertical
                    AddHandler .KeyDown, AddressOf MultiLine_KeyDown
                End With
                Dim btnMultiline As New DropDownEditorButton("btnMultiline")
                btnMultiline.Control = _DropDownCtl
                btnMultiline.RightAlignDropDown = DefaultableBoolean.False
                AddHandler btnMultiline.BeforeDropDown, AddressOf MultiLine_BeforeEditorButtonDropDown
                AddHandler btnMultiline.AfterCloseUp, AddressOf MultiLine_AfterEditorButtonCloseUp
                ButtonsRight.Add(btnMultiline)
            Else
                ButtonsRight("btnMultiline").Visible = True
            End If
            ' Height and MaxLength are recomputed on every call, so later span or length changes
            ' reach an already created editor.
            With _DropDownCtl
                .Height = Me.Height * _MultiLineDropDownRowSpan
                .MaxLength = Me.MaxLength
            End With
        Else
            If ButtonsRight.IndexOf("btnMultiline") > -1 Then ButtonsRight("btnMultiline").Visible = False
        End If

        ' This runs in every case. When drop-down mode is on, _MultiLineNormal is False, so the
        ' control is reset to a single line.
        If _MultiLineNormal Then
            Me.Multiline = True
            Me.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
            Me.AlwaysInEditMode = True
        Else
            Me.Multiline = False
            Me.Scrollbars = System.Windows.Forms.ScrollBars.None
            Me.AlwaysInEditMode = False
        End If
    End Sub

    Private Sub HyperlinkBtnClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs)
        Try
            ' Empty text is skipped. Any other text is passed to Process.Start, and a failure to
            ' start it is silently ignored.
            If Me.Text <> "" Then Process.Start(Me.Text)
        Catch ex As Exception
        End Try
    End Sub

    Public Event ButtonClicked(ByVal sender As Object)

    Private Sub GeneralBtnClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs)
        ' The text box, not the editor button, is passed as sender.
        RaiseEvent ButtonClicked(Me)
    End Sub

    Private Sub MultiLine_BeforeEditorButtonDropDown(sender As Object, e As BeforeEditorButtonDropDownEventArgs) Handles Me.BeforeEditorButtonDropDown
        With _DropDownCtl
            ' The drop-down is at least 290 pixels wide: a 200-pixel box gets 290, a 350-pixel box
            ' gets 350.
            If Me.Width > 290 Then
                .Width = Me.Width
            Else
                .Width = 290
            End If
            ' Copying the text on each opening means edits start from the box's current value. The
            ' font is reassigned only when it differs.
            .Text = Me.Text
            If Not .Font.Equals(Me.Font) Then .Font = Me.Font
        End With
    End Sub

    Private Sub MultiLine_AfterEditorButtonCloseUp(sender As Object, e As EditorButtonEventArgs) Handles Me.AfterEditorButtonCloseUp
        ' Every close-up writes the drop-down text back over this control's text.
        Me.Text = _DropDownCtl.Text
    End Sub

    Private Sub talvilixTextBox_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F4
                ' This condition matches the one under which btnMultiline is created, so the keyed
                ' lookup only runs when drop-down mode is active.
                If _MultiLineDropDown AndAlso _MultiLineDropDownRowSpan > 1 Then
                    With CType(Me.ButtonsRight("btnMultiline"), DropDownEditorButton)
                        If .IsDroppedDown = False Then .DropDown() Else .CloseUp()
                    End With
                End If
        End Select
    End Sub

    Private Sub MultiLine_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.F4
                ' F4 inside the drop-down editor closes it, which triggers the close-up copy back
                ' into this control.
                CType(Me.ButtonsRight("btnMultiline"), DropDownEditorButton).CloseUp()
        End Select
    End Sub

End Class
End Namespace
