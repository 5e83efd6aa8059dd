Imports Infragistics.Win.UltraWinEditors.UltraWinCalc
Imports Infragistics.Win.UltraWinEditors
Imports System.Windows.Forms

Public Class talvilixNumericalInput
    Inherits UltraCalculatorDropDown
    ''' <summary>
    ''' This only affects which keys are accepted. Values set in code are not checked.
    ''' </summary>
    Private _AllowNegativeValue As Boolean

    Public Property AllowNegativeValue() As Boolean
        Get
            Return _AllowNegativeValue
        End Get
        Set(ByVal value As Boolean)
            _AllowNegativeValue = value
        End Set
    End Property

    Protected Overrides Sub InitLayout()
        MyBase.InitLayout()
        SetStaticProperties()
    End Sub

    Private Sub SetStaticProperties()
        ShowOverflowIndicator = True
        CalculatorDropDownStyle = CType(1, CalculatorDropDownStyle)

        'The following 4 lines are dependant on the IG UIStyle Theme. Move them to UIStyle if
        'you're not using the v2016 Theme.
        AutoSize = False
        Height += 5 'IG2016 theme occupies a larger space for the dropdown box than the default IG UIStyle
        ButtonAppearance.BackColor = System.Drawing.Color.FromArgb(150, 150, 150)
        ButtonAppearance.BorderColor = System.Drawing.Color.FromArgb(150, 150, 150)
        ButtonAppearance.ForeColor = System.Drawing.Color.White
        ButtonAppearance.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub

    Private Sub talvilixNumericalInput_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim flag As Boolean = False
        ' And binds tighter than Or, so AllowNegativeValue gates only the minus key. Decimal and
        ' period keys pass this test either way.
        If (e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.OemPeriod Or e.KeyCode = Keys.OemMinus And _AllowNegativeValue = True) Then
            If e.KeyCode = Keys.OemMinus OrElse Text.Contains(".") = False Then flag = True
        End If

        ' Cases only ever set the flag to True, so a key already allowed above stays allowed.
        Select Case e.KeyCode
            Case Keys.NumPad0 To Keys.NumPad9 'Allow numeric keys on the right side of the keyboard
                flag = True
            Case Keys.Back 'Allow backspace
                flag = True
            Case Keys.Delete 'Allow Delete
                flag = True
            Case Keys.Left 'Allow left-right arrow keys
                flag = True
            Case Keys.Right
                flag = True
            Case Keys.Tab, Keys.Escape 'Allow tab & esc keys
                flag = True
            Case Else 'Disallow rest of the keys
                ' Top-row digits are allowed only without Shift, since shifted they type symbols.
                If (e.KeyCode >= Keys.D0 AndAlso e.KeyCode <= Keys.D9) AndAlso e.Shift = False Then
                    flag = True
                End If

        End Select
        ' Any key not allowed above is dropped before it reaches the text. This includes letters,
        ' Home, End, up and down arrows, and Ctrl shortcuts.
        e.SuppressKeyPress = Not flag
    End Sub

End Class
