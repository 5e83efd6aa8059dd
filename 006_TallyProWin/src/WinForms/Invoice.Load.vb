' Sets up the invoice popup in two stages. The Load handler applies company settings to the
' controls and reads default nominal, VAT code, terms and document values from a pipe-separated
' config string. The Shown handler then fills the client list and drop-downs and, when a draft id
' is set, loads that draft into the form. The _shown flag links the two handlers so the Shown work
' runs once per load. The job list is rebuilt from the current client code.
Imports briteZo.briteZoUI
Imports TallyProCommon.Classes
Imports TallyProCommon.TpCompany
Namespace WinForms
Partial Public Class Invoice
    Inherits briteZo.briteZoForms.cslPopup

    Friend WithEvents TalvilixLabel16 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel18 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel22 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel23 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel2 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel21 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel24 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel25 As briteZo.talvilixUserControls.talvilixLabel

    ''' <summary>
    ''' An empty value means a new invoice. Any other value is treated as a draft id and converted
    ''' with CInt, so it must hold a whole number.
    ''' </summary>
    Private _DraftID As String = String.Empty

    Public Property DraftID As String
        Get
            Return _DraftID
        End Get
        Set(value As String)
            _DraftID = value
        End Set
    End Property


    Private Sub Invoice_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim linkAccounting As Boolean = True
        Header = "Create New Invoice"

        MakeImageButton(btnGo, "talvilix_Go.png")

        tab1.Tabs(1).Enabled = False
        tab1.Tabs(2).Enabled = False
        tab1.Tabs(3).Enabled = False

        If AppVars.ThisTpApp.CurrentTpCompany.CostingType = CostingTypes.Professional Then
            lblJob.Visible = False
            ddlJobs.Visible = False
        End If

        If AppVars.ThisTpApp.CurrentTpCompany.PreventProformaInvoicing Then
            chkProforma.Checked = False
            chkProforma.Enabled = False
        End If

        ' Because linkAccounting is always True, the second Case matches when accounting is linked
        ' and enables the period fields. When it is not linked, only the VAT label changes.
        Select Case AppVars.ThisTpApp.CurrentTpCompany.LinkAccounting
            Case False
                lblVATCode.Text = "Default VAT %age :"
            Case linkAccounting
                lblPeriod.Enabled = True
                ddlPeriods.Enabled = True
        End Select

        ' The defaults are applied only when the string splits into exactly four fields (upper
        ' bound 3). For example, "a|b|c|d" sets all four, while "a|b|c" leaves every default
        ' unchanged.
        Dim s As String = AppVars.ThisTpApp.CurrentTpCompany.GetConfigTp("INVCONFIG")
        If Not IsNothing(s) Then
            Dim cfg() As String = s.Split("|"c)
            If cfg.GetUpperBound(0) = 3 Then
                _defaultNominal = cfg(0)
                _defaultVATCode = cfg(1)
                _defaultTerms = cfg(2)
                _defaultDocument = cfg(3)
            End If
        End If

        ' Resetting the flag here makes the next Shown event run the one-time setup.
        _shown = False

    End Sub

    Private Sub Invoice_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        If Not _shown Then

            Header = "Invoice"

            GetTPClients()

            SetDropDowns()

            If Not String.IsNullOrEmpty(DraftID) Then
                'we are loading a draft for edit

                _inv = New TallyProCommon.Invoice() With {
                    .Id = CInt(_DraftID),
                    .Draft = True
                }
                _inv.GetData()
                ' A missing draft shows an error and closes the form before SetData runs, so
                ' _shown stays False.
                If Not _inv.RecordFound Then
                    briteZo.briteZoGeneral.ShowError("Failed to load draft invoice")
                    Close()
                    Exit Sub
                End If

                SetData()

            End If

            ' The indicator follows the Draft flag of whatever invoice _inv holds at this point.
            lblDraftIndicator.Visible = _inv.Draft

            _shown = True

        End If

    End Sub

    Private Sub GetTPClients()

        Dim showDormantClientwithTP As Boolean = False
        Dim JobCosting() As String = New String(1) {}
        Dim LinkCostLedgerClients As Boolean

        ' The cost ledger link is used only when costing is commercial and the checkbox is ticked.
        ' If either condition is false, it is False.
        LinkCostLedgerClients = CBool(IIf(AppVars.ThisTpApp.CurrentTpCompany.CostingType = CostingTypes.Commercial, True, False))
        If LinkCostLedgerClients = True And chkLinkCostLedger.Checked = False Then
            LinkCostLedgerClients = False
        End If

        Dim ds As DataSet = AppVars.ThisTpApp.CurrentTpCompany.GetClients(showDormantClientwithTP, False, False, LinkCostLedgerClients)
        ' A null result or any table count other than one stops here and leaves the combo's
        ' existing binding in place.
        If IsNothing(ds) OrElse ds.Tables.Count <> 1 Then
            briteZo.briteZoGeneral.ShowError("Error in obtaining TallyPro clients")
            Exit Sub
        End If
        With cboClients
            .DataSource = ds
            .ValueMember = "Code"
            .DisplayMember = "Code"
            ' The combo binds both value and display to the Code column and hides the columns at
            ' indexes 2 and 3.
            .DisplayLayout.Bands(0).Columns(2).Hidden = True
            .DisplayLayout.Bands(0).Columns(3).Hidden = True
            .DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        End With

        ds = Nothing

    End Sub

    Private Sub GetTPJobs()

        Dim fromAllClients As Boolean = False
        Dim JobCosting() As String = New String(1) {}

        ' Reads _clientCode, which must be set first. Because fromAllClients is False, only that
        ' client's jobs are requested.
        Dim ds As DataSet = AppVars.ThisTpApp.CurrentTpCompany.GetJobsForClient(_clientCode, fromAllClients, False)

        ' Trims the table to its first two columns. Column 0 becomes each item's data value and
        ' column 1 its display text.
        While ds.Tables(0).Columns.Count > 2
            ds.Tables(0).Columns.RemoveAt(2)
        End While
        ddlJobs.Items.Clear()
        For j As Integer = 0 To ds.Tables(0).Rows.Count - 1
            JobCosting(0) = ds.Tables(0).Rows(j).Item(0).ToString
            JobCosting(1) = ds.Tables(0).Rows(j).Item(1).ToString
            ddlJobs.Items.Add(New Infragistics.Win.ValueListItem(JobCosting(0), JobCosting(1)))
        Next
        ds = Nothing

    End Sub

End Class
End Namespace
