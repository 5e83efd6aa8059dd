Option Explicit On 

Imports fenmeVex.talvilixGeneral
Imports fenmeVex.talvilixErrorMsg

Namespace briteZoForms
Public Class talvilixEmailRecipient

    ''' <summary>
    ''' Nothing until Accept succeeds.
    ''' </summary>
    Private _Address As String
    Private _DisplayName As String
    ''' <summary>
    ''' Starts False and is set True only by btnClose, which Escape also clicks because it is the
    ''' CancelButton.
    ''' </summary>
    Private _WasCancelled As Boolean

#Region " Properties "

    ''' <summary>
    ''' Get the entered email address 
    ''' </summary>
    Public ReadOnly Property EmailAddress() As String
        Get
            Return _Address
        End Get
    End Property

    ''' <summary>
    ''' Get the entered display name for the email address 
    ''' </summary>
    Public ReadOnly Property DisplayName() As String
        Get
            Return _DisplayName
        End Get
    End Property

    ''' <summary>
    ''' True if the form was cancelled
    ''' </summary>
    Public ReadOnly Property WasCancelled() As Boolean
        Get
            Return _WasCancelled
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Set the address focus when form loads
    ''' </summary>
    Private Sub talvilixEmailRecipient_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        txtAddress.Focus()
    End Sub

    ''' <summary>
    ''' Save the values
    ''' </summary>
    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click

        ' On a failed check the form stays open and the stored values are left untouched.
        If (ValidateInput() = True) Then

            _Address = txtAddress.Text
            _DisplayName = txtDisplayName.Text
            _WasCancelled = False

            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' Verify that the input contains items
    ''' </summary>
    Private Function ValidateInput() As Boolean

        ' Only the address is required, and only an empty string fails; spaces pass and the
        ' display name may be blank.
        If (txtAddress.Text = String.Empty) Then

            ShowError(NotEntered("{Address}"))

            Return False

        Else

            Return True

        End If

    End Function

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click

        _WasCancelled = True
        Me.Close()

    End Sub

End Class
End Namespace
