' Splits one expense into two parts inside a popup. The caller sets AmountMustTotal and
' VATMustTotal, and the user edits the gross and VAT of part two, whose net follows as gross minus
' VAT. The labels for part one show what remains, and lblNetAmount1 is recomputed whenever either
' remaining label changes. Every edit runs ValidateData, which colours the bad fields red and
' records the result in FormOK through SetStatus. btnAccept_Click reads FormOK to decide whether
' the dialog may close with OK.
Imports TallyProCommon
Imports briteZo.briteZoGeneral

Namespace WinForms
Public Class SplitExpense
    Inherits briteZo.briteZoForms.cslPopup

    ''' <summary>
    ''' Set by callers; nothing in this class reads it.
    ''' </summary>
    Private _EntryID As Int32
    ''' <summary>
    ''' Gross total of the whole expense; part one's gross is this minus numGrossAmount2.
    ''' </summary>
    Private _AmountMustTotal As Decimal
    ''' <summary>
    ''' VAT total of the whole expense; part one's VAT is this minus numVAT2.
    ''' </summary>
    Private _VATMustTotal As Decimal
    ''' <summary>
    ''' Written only by SetStatus, so it always matches the colour of the last status message shown.
    ''' </summary>
    Private _FormOK As Boolean

#Region "Properties"
    Public Property EntryID() As Integer
        Get
            Return _EntryID
        End Get
        Set(ByVal Value As Integer)
            _EntryID = Value
        End Set
    End Property

    Public Property AmountMustTotal() As Decimal
        Get
            Return _AmountMustTotal
        End Get
        Set(ByVal Value As Decimal)
            _AmountMustTotal = Value
        End Set
    End Property

    Public Property VATMustTotal() As Decimal
        Get
            Return _VATMustTotal
        End Get
        Set(ByVal Value As Decimal)
            _VATMustTotal = Value
        End Set
    End Property

    Public Property FormOK() As Boolean
        Get
            Return _FormOK
        End Get
        Set(ByVal Value As Boolean)
            _FormOK = Value
        End Set
    End Property
#End Region

#Region "Constructor"
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        lblStatus.UseAppStyling = False
        lblGrossAmount1.UseAppStyling = False
        lblNetAmount1.UseAppStyling = False
        lblVAT1.UseAppStyling = False
        numGrossAmount2.UseAppStyling = False
        numNetAmount2.UseAppStyling = False
        numVAT2.UseAppStyling = False

        ' FormOK stays false from this call until an amount changes and ValidateData passes.
        SetStatus("ERROR: amount must be greater than 0", False)
    End Sub
#End Region

#Region "Value Changes"
    ''' <summary>
    ''' Both editable inputs share the same recompute-then-validate step, so the derived net and the
    ''' validation never lag behind either field.
    ''' </summary>
    Private Sub numGrossAmount2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numGrossAmount2.ValueChanged
        ' The net field is derived, not typed: for gross 60 and VAT 10 it becomes "50.00", and
        ' ValidateData then checks that derived value.
        numNetAmount2.Value = (CNullDec(numGrossAmount2.Value) - CNullDec(numVAT2.Value)).ToString("0.00")
        ValidateData()
    End Sub

    Private Sub numVAT2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numVAT2.ValueChanged
        numNetAmount2.Value = (CNullDec(numGrossAmount2.Value) - CNullDec(numVAT2.Value)).ToString("0.00")
        ValidateData()
    End Sub
#End Region

#Region "Data Validation"
    ''' <summary>
    ''' Every check runs independently, so several flags can fail together and several fields can
    ''' turn red. Each failure overwrites lblStatus, so the message left showing belongs to the last
    ''' failing check.
    ''' </summary>
    Private Sub ValidateData()
        'Validates the data to be sure all errors are corrected
        Dim blnValidAmount As Boolean = True
        Dim blnValidNet As Boolean = True
        Dim blnValidVAT As Boolean = True
        Dim blnValidLeftAmount As Boolean = True
        Dim blnValidLeftNet As Boolean = True
        Dim blnValidLeftVAT As Boolean = True

        ' Colours are reset first so that a field fixed since the previous run loses its red.
        lblGrossAmount1.Appearance.ForeColor = lblGrossAmount1.DefaultForeColor
        lblNetAmount1.Appearance.ForeColor = lblNetAmount1.DefaultForeColor
        lblVAT1.Appearance.ForeColor = lblVAT1.DefaultForeColor

        numGrossAmount2.Appearance.ForeColor = numGrossAmount2.DefaultForeColor
        numNetAmount2.Appearance.ForeColor = numNetAmount2.DefaultForeColor
        numVAT2.Appearance.ForeColor = numVAT2.DefaultForeColor

        Try
            If CNullDec(numNetAmount2.Value) <= 0 Then
                'Amount must be greater than 0
                SetStatus("ERROR: amount must be greater than 0", False)
                blnValidAmount = False
            End If
            ' With AmountMustTotal 100, a net of 99.99 passes because it is not greater than
            ' 99.99, while a net of 100 fails.
            If CType(CNullDec(numNetAmount2.Value), Double) > (CType(AmountMustTotal, Double) - 0.01) Then
                'Amount must be smaller than total (with a tiny leniency margin)
                SetStatus("ERROR: amount must be less than " & AmountMustTotal, False)
                blnValidAmount = False
            End If

            If numVAT2.Value < 0D Then
                'VAT must be greater than or equal to 0
                SetStatus("ERROR: VAT must not be less than 0", False)
                blnValidVAT = False
            End If
            If numNetAmount2.Value <= 0D Then
                'Amount must be greater than 0
                SetStatus("ERROR: NET must be greater than 0", False)
                blnValidNet = False
            End If
            If numVAT2.Value > VATMustTotal Then
                'VAT must be smaller than total
                SetStatus("ERROR: VAT must not be greater than " & VATMustTotal, False)
                blnValidVAT = False
            End If

            ' Part one must keep a positive gross, so for a total of 120 a part-two gross of 120
            ' or more fails.
            If (AmountMustTotal - CNullDec(numGrossAmount2.Value)) <= 0 Then
                'Amount must be greater than 0
                SetStatus("ERROR: resulting gross amount must be greater than 0", False)
                blnValidLeftAmount = False
            End If

            If (VATMustTotal - CNullDec(numVAT2.Value)) < 0 Then
                'VAT must be greater than or equal to 0
                SetStatus("ERROR: resulting VAT must not be less than 0", False)
                blnValidLeftVAT = False
            End If

            ' Checks part one's net, which is its remaining gross minus its remaining VAT. With
            ' totals 120 and 20, gross2 60 and VAT2 10, this gives 60 - 10 = 50, which passes.
            If CNullDec(AmountMustTotal - CNullDec(numGrossAmount2.Value)) - CNullDec(VATMustTotal - CNullDec(numVAT2.Value)) <= 0 Then
                'NET must be greater than 0
                SetStatus("ERROR: resulting NET amount must be greater than 0", False)
                blnValidLeftNet = False
            End If

        Catch ex As Exception
            ' Any exception marks only the amount flag, so the gross field is the one that turns
            ' red.
            SetStatus("ERROR: " & ex.Message, False)
            blnValidAmount = False
        End Try

        ' The nested tests mean SetStatus("OK", True) runs only when all six flags are still True.
        If blnValidAmount = True Then
            If blnValidVAT = True Then
                If blnValidNet = True Then
                    If blnValidLeftAmount = True Then
                        If blnValidLeftVAT = True Then
                            If blnValidLeftNet = True Then
                                SetStatus("OK", True)
                                lblGrossAmount1.Text = (AmountMustTotal - CNullDec(numGrossAmount2.Value)).ToString("0.00")
                                lblVAT1.Text = (VATMustTotal - CNullDec(numVAT2.Value)).ToString("0.00")
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' The remaining figures are shown on failure too, so the user can see what part one would
        ' receive.
        lblGrossAmount1.Text = (AmountMustTotal - CNullDec(numGrossAmount2.Value)).ToString("0.00")
        lblVAT1.Text = (VATMustTotal - CNullDec(numVAT2.Value)).ToString("0.00")

        'Identify which field(s) are invalid
        If blnValidAmount = False Then
            'AmountSIT Incorrect!
            numGrossAmount2.Appearance.ForeColor = Drawing.Color.Red
        End If
        If blnValidNet = False Then
            'AmountSIT Incorrect!
            numNetAmount2.Appearance.ForeColor = Drawing.Color.Red
        End If
        If blnValidVAT = False Then
            'VAT Incorrect!
            numVAT2.Appearance.ForeColor = Drawing.Color.Red
        End If
        If blnValidLeftAmount = False Then
            'AmountSIT Incorrect!
            lblGrossAmount1.Appearance.ForeColor = Drawing.Color.Red
        End If
        If blnValidLeftNet = False Then
            'NET Incorrect!
            lblNetAmount1.Appearance.ForeColor = Drawing.Color.Red
        End If
        If blnValidLeftVAT = False Then
            'VAT Incorrect!
            lblVAT1.Appearance.ForeColor = Drawing.Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Used for every status change, which keeps the message, its colour and FormOK in step.
    ''' </summary>
    Private Sub SetStatus(ByVal [text] As String, ByVal [valid] As Boolean)
        lblStatus.Text = [text]
        lblStatus.Appearance.ForeColor = IIf(valid, Drawing.Color.Green, Drawing.Color.Red)
        Me.FormOK = valid
    End Sub
#End Region

#Region "Button"
    ''' <summary>
    ''' Before any value has changed, FormOK is still False from the constructor, so Accept only
    ''' shows the error message.
    ''' </summary>
    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        If FormOK = True Then
            'Validation checks out fine, continue saving process
            Dim intReply As DialogResult = cslMsg("Are you sure you wish to continue?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", MessageBoxDefaultButton.Button1)
            If intReply = DialogResult.Yes Then
                ' The dialog closes with OK only after validation has passed and the user has
                ' confirmed with Yes.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Else
            'Validation errors exist
            cslMsg("Validation errors exist. Please correct these before proceeding.", MessageBoxButtons.OK, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Fires from the label assignments in ValidateData. Setting the gross label first recomputes
    ''' with the old VAT, and the VAT assignment then fires again, so the final net uses both new
    ''' values.
    ''' </summary>
    Private Sub Gross1OrVAT1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblGrossAmount1.TextChanged, lblVAT1.TextChanged
        lblNetAmount1.Text = (CNullDec(lblGrossAmount1.Text) - CNullDec(lblVAT1.Text)).ToString("0.00")
    End Sub
End Class
End Namespace
