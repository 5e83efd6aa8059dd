' Holds the designer-managed half of the Invoice popup form, which derives from cslPopup. It
' declares the grid, drop-down, check box, label, button and context-menu controls that the rest
' of the partial class works with. It also declares the private state shared across the class: the
' client, job and invoice objects, default codes and rates, Decimal totals named for allocated,
' invoiced and written-off amounts, and data sets. The constructor builds the controls, and
' Dispose releases the component container before the base popup cleans up.
Imports briteZo
Imports briteZo.briteZoApp
Imports briteZo.cslUserControls
Imports TallyProCommon
Imports TallyProCommon.TallyProData
Imports TallyProCommon.TallyProStatus
Imports TXTextControl
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports fenmeVex.cslTextFunctions
Imports Tools.DataIO

Namespace WinForms
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Invoice
    Inherits briteZo.briteZoForms.cslPopup

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets other parts of the partial class handle these controls' events with Handles
    ''' clauses. Reassigning one of these fields moves those handlers onto the new instance.
    ''' </summary>
    Friend WithEvents lblVATCode As briteZo.cslUserControls.cslLabel
    Friend WithEvents ddlVAT As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents UltraTabPageControl4 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents TableLayoutPanel8 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnAddLine As briteZo.cslButton
    Friend WithEvents btnDeleteLine As briteZo.cslButton
    Friend WithEvents ckhDates As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents lblStatus As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblTax As briteZo.cslUserControls.cslLabel
    Friend WithEvents grdInvoiceSummary As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents lblPeriod As briteZo.cslUserControls.cslLabel
    Friend WithEvents ddlPeriods As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents lblDocument As briteZo.cslUserControls.cslLabel
    Friend WithEvents ddlDocument As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents btnNewPhase As briteZo.cslButton
    Friend WithEvents CslLabel16 As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel18 As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblItems As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblPhase As briteZo.cslUserControls.cslLabel
    Friend WithEvents gcbVAT As briteZo.cslUserControls.cslGridComboBox
    Friend WithEvents gcbNominal As briteZo.cslUserControls.cslGridComboBox
    Friend WithEvents TableLayoutPanel10 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CslLabel22 As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel23 As briteZo.cslUserControls.cslLabel
    Friend WithEvents ddlInvoiceTypes As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents TableLayoutPanel9 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CslLabel2 As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel21 As briteZo.cslUserControls.cslLabel
    Friend WithEvents chkLinkCostLedger As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents CslLabel24 As briteZo.cslUserControls.cslLabel
    Friend WithEvents chkProforma As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents CslLabel25 As briteZo.cslUserControls.cslLabel
    Friend WithEvents chkVATOnly As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents btnAddress As briteZo.cslButton
    Friend WithEvents btnPreview As briteZo.cslButton
    Friend WithEvents txtName As briteZo.cslUserControls.cslTextBox
    Friend WithEvents cboClients As briteZo.cslUserControls.cslComboBox
    Friend WithEvents lblDraftIndicator As System.Windows.Forms.Label
    Friend WithEvents ctmInvoiceLines As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnUseDraftAllocation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnUseNewAllocation As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Starts as Nothing until code elsewhere in the class assigns it, so readers must check for
    ''' Nothing before looping over it.
    ''' </summary>
    Private _invSummaries As InvoiceSummary()
    Private _cust As TallyProCommon.Client
    Private _job As TallyProCommon.Job
    ''' <summary>
    ''' The field initializer runs before the constructor body, so an empty invoice object exists
    ''' from construction rather than being Nothing.
    ''' </summary>
    Private _inv As TallyProCommon.Invoice = New TallyProCommon.Invoice()
    Private _shown As Boolean
    Private _clientCode As String
    Private _jobCode As String
    Private _mainCode As String
    Private _curPhase As Integer
    Private _documentID As Integer
    ''' <summary>
    ''' These string defaults start as empty strings instead of Nothing, so they can be concatenated
    ''' or compared without a null check before any value is loaded.
    ''' </summary>
    Private _defaultNominal As String = ""
    Private _defaultVATCode As String = ""
    Private _defaultVATRate As Decimal = 0D
    Private _defaultTerms As String = ""
    Private _defaultDocument As String = ""
    Private _invoiceNumber As String = ""
    ''' <summary>
    ''' Byte fields hold only 0 to 255. Assigning a larger value raises an overflow exception when
    ''' overflow checking is on.
    ''' </summary>
    Private _invoiceType As Byte
    Private _optType As Byte
    Private _prevOptType As Byte
    Private _itmAllocated As String = ""
    Private _hrsAllocated As Decimal
    Private _cstAllocated As Decimal
    Private _hrsInvoiced As Decimal
    Private _cstInvoiced As Decimal
    Private _hrsWrittenOff As Decimal
    Private _cstWrittenOff As Decimal
    Private _taxInvoiced As Decimal
    ''' <summary>
    ''' The explicit 0 matches the Integer default and marks the number as unset until something
    ''' assigns it.
    ''' </summary>
    Private _batchNumber As Integer = 0
    ''' <summary>
    ''' An unassigned DateTime equals DateTime.MinValue, not Nothing. A check for "no date yet"
    ''' therefore has to compare against that value.
    ''' </summary>
    Private _invoiceDate As DateTime
    ''' <summary>
    ''' These data objects start as Nothing, so any access must come after they are assigned.
    ''' </summary>
    Private _dsPeriods As DataSet
    Private _ds As DataSet
    Private _dt As DataTable
    Private _drv As DataRowView
    ''' <summary>
    ''' Both flags start False because Boolean fields default to False.
    ''' </summary>
    Private _allocationOptionChanged As Boolean
    Private _opsChangedAtLeastOnce As Boolean

    ''' <summary>
    ''' InitializeComponent has to run first, because every WithEvents control field above is
    ''' Nothing until it does.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False, the call comes from the finalizer and managed objects must not
        ' be touched. components stays Nothing if the designer never created a container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths so that the cslPopup base always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
