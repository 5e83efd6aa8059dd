' Small dialog that records which of three buttons the user pressed: each button sets one of the
' Final, Draft or Cancel flags and closes the form. The caller reads the flags after the form
' closes, and closing it any other way leaves all three False.
Namespace WinForms
Public Class ProcessInvoice

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' All flags start False, so the buttons alone can make at most one of them True.
    ''' </summary>
    Private _Final As Boolean = False
    Private _Draft As Boolean = False
    Private _Cancel As Boolean = False

    Public Property Final() As Boolean
        Get
            Return _Final
        End Get
        Set(ByVal value As Boolean)
            _Final = value
        End Set
    End Property

    Public Property Draft() As Boolean
        Get
            Return _Draft
        End Get
        Set(ByVal value As Boolean)
            _Draft = value
        End Set
    End Property

    Public Property Cancel() As Boolean
        Get
            Return _Cancel
        End Get
        Set(ByVal value As Boolean)
            _Cancel = value
        End Set
    End Property

    Private Sub btnFinal_Click(sender As System.Object, e As System.EventArgs) Handles btnFinal.Click

        Me.Final = True
        Me.Close()

    End Sub

    Private Sub btnDraft_Click(sender As System.Object, e As System.EventArgs) Handles btnDraft.Click

        Me.Draft = True
        Me.Close()

    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click

        Me.Cancel = True
        Me.Close()

    End Sub

End Class
End Namespace
