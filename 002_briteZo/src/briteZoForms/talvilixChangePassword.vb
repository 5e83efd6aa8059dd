Imports fenmeVex
Imports briteZo.talvilixUserControls

Namespace briteZoForms
Public Class talvilixChangePassword
    ''' <summary>
    ''' Zero means users change their own password; a non-zero value is the user being reset and
    ''' switches the dialog to reset mode on load.
    ''' </summary>
    Dim _UserNumber As Integer = 0
    Dim _PasswordChanged As Boolean = False

    Public ReadOnly Property PasswordChanged As Boolean
        Get
            Return _PasswordChanged
        End Get
    End Property

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        ChangePassword()
    End Sub

    Public Sub New(Optional UserNumber As Integer = 0)
        ' This call is required by the Windows Form Designer.
        MyBase.New()
        InitializeComponent()
        _UserNumber = UserNumber
    End Sub

    Private Sub ChangePassword()
        Dim Errors As New talvilixErrorCollection

        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.AppStarting
        If Not talvilixAppVars.ThisApp.CurrentUser.ChangePassword(txtCurrent.Text, txtNew.Text, txtNewRepeat.Text, Errors, _UserNumber) Then
            ' A failure with no collected errors is shown as a system error, not an empty list.
            If Errors.Count = 0 Then
                ShowSystemError()
            Else
                ShowError(Errors)
            End If
        Else
            ' Set only on success, before closing, so callers can read PasswordChanged afterwards.
            _PasswordChanged = True
            If _UserNumber = 0 Then
                talvilixMsg("Your password has been changed.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            Else
                talvilixMsg("Password reset successful. Please inform the User of their new password, and ask them to change it as soon as possible.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            End If
        End If
    End Sub

    Private Sub talvilixChangePassword_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If _UserNumber = 0 Then
            'No user number passed in. Use regular behaviour.

        Else
            'A user number has been passed in. See if we should implement 'password reset' behaviour
            If talvilixAppVars.ThisApp.CurrentUser.Company.PasswordRegExRandomReset Then
                'hide 'current password' and associated stuff
                TalvilixLabel1.Visible = False
                txtCurrent.Visible = False
                btnGenerateNewPassword.Visible = True
                ' The new password can only come from the generator and is shown unmasked; the
                ' hidden repeat box stays empty but is still passed on accept.
                txtNew.ReadOnly = True
                ' roll everything else up a bit
                TalvilixLabel3.Visible = False
                txtNewRepeat.Visible = False
                ' Removes one row: with designer positions, 86 - 58 = 28 pixels.
                Me.Height -= (TalvilixLabel2.Top - TalvilixLabel1.Top)
                Header = "Reset User Password"
                txtNew.PasswordChar = ChrW(0)
            Else
                'Existing behaviour, but swap out 'current password' for 'new password (repeat), and 
                ' roll everything else up a bit
                Me.Height -= (TalvilixLabel2.Top - TalvilixLabel1.Top)
                txtCurrent.Enabled = False
                Header = "Reset User Password"
                ' Each control takes the old place of the one above before that one moves, so this
                ' order matters.
                TalvilixLabel3.Location = TalvilixLabel2.Location
                TalvilixLabel2.Location = TalvilixLabel1.Location
                txtNewRepeat.Location = txtNew.Location
                txtNew.Location = txtCurrent.Location
                txtCurrent.Visible = False
                TalvilixLabel1.Visible = False
            End If
        End If
    End Sub

    Private Sub btnGenerateNewPassword_Click(sender As Object, e As EventArgs) Handles btnGenerateNewPassword.Click
        ' Generate a new random password, based upon the password masks set up for the Company
        Try
            Dim MyComp As talvilixCompany = talvilixAppVars.ThisApp.CurrentUser.Company
            Dim errorString As String
            errorString = MyComp.GetRandomPassword(txtNew.Text)
            ' A non-empty result is an error message, and the box is then cleared.
            If errorString <> "" Then
                txtNew.Text = ""
                talvilixMsg(errorString, , MessageBoxIcon.Error, "Error")
            End If
        Catch ex As Exception
            talvilixMsg("An error occured while generating the random password.", , MessageBoxIcon.Error, "Error")
            txtNew.Text = ""
        End Try
    End Sub
End Class
End Namespace
