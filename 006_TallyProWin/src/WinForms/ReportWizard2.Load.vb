' Popup wizard form for building a report or graph, seeded from constructor arguments and set up
' when it loads. The constructor stores the source code, report key, mode flags, an optional grid
' and optional report options in form state. On load, any missing options are replaced with
' defaults, and the header is chosen from the source. In design or run mode, the saved definition
' is fetched as XML and deserialised, replacing those options. Any retrieval failure shows an
' error and ends the load early.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinListView

Namespace WinForms
Partial Public Class ReportWizard2
    Inherits briteZo.briteZoForms.cslPopup

    Friend WithEvents TalvilixLabel18 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel20 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel22 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel2 As briteZo.talvilixUserControls.talvilixLabel
    Private WithEvents ugde As DocumentExport.UltraGridDocumentExporter
    Friend WithEvents TalvilixLabel6 As briteZo.talvilixUserControls.talvilixLabel
    Private WithEvents ultraPrintPreviewDialog1 As Infragistics.Win.Printing.UltraPrintPreviewDialog
    Friend WithEvents TalvilixLabel9 As briteZo.talvilixUserControls.talvilixLabel
    Private WithEvents ulvAvailableColumns As UltraListView
    Private WithEvents ulvReportingColumns As UltraListView
    Private WithEvents ulvGroupedColumns As UltraListView
    Private WithEvents ulvFields2 As UltraListView
    Private WithEvents ultraGridPrintDocument1 As UltraGridPrintDocument
    Private WithEvents lnkPageSetup As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel

#Region " "
    Private rt As New TallyProCommon.ReportTemplate

    Private SetSelectedColumns_Done As Boolean = False
    Private SelectedColumns_Changed As Boolean = False
    Private SetAvailableColumns_Done As Boolean = False

    Private _filter As Byte = 0

#End Region

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Source is kept in Tag because Load reads it back when no options were passed. A Nothing
    ''' GridControl leaves PassedGridControl untouched. A Nothing Ro is replaced with defaults in
    ''' Load.
    ''' </summary>
    Public Sub New(Source As String, ReportKey As Integer, DesignMode As Boolean, ReportName As String, RunMode As Boolean, AdhocMode As Boolean,
                   Optional GridControl As briteZo.talvilixUserControls.talvilixDataGrid = Nothing, Optional Ro As TallyProCommon.ReportOptions = Nothing)
        Me.InitializeComponent()

        Me.Tag = Source
        Me.GlobalReportKey = ReportKey
        Me.IsDesignMode = DesignMode
        Me.ReportName = ReportName
        Me.IsRunMode = RunMode
        Me.IsAdhocMode = AdhocMode
        If Not IsNothing(GridControl) Then Me.PassedGridControl = GridControl
        Me._ro = Ro
    End Sub

    Private Sub ReportWizard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
#Region "Retrieve report from database if necessary"
        Dim _rp As New TallyProCommon.Reports
        Dim Err As Boolean = False


        ' Default options carry the current version and the source from Tag. This also gives the
        ' later deserialise call a non-null instance whose type it can take.
        If _ro Is Nothing Then
            _ro = New TallyProCommon.ReportOptions
            _ro.Version = TallyProCommon.Reports.Version
            _ro.Source = Me.Tag.ToString
        End If

        _rp.ReportKey = GlobalReportKey

        ' A source of "R" gives "Report Wizard", and any other value gives "Graph Wizard".
        Me.Header = IIf(_ro.Source = "R", "Report", "Graph") & " Wizard"

        ' In adhoc-only mode no retrieval happens, so the passed or default options stand.
        If IsDesignMode Or IsRunMode Then
            'Get the report definition
            Dim xml As String = _rp.GetReport(GlobalReportKey, Err)
            ' Each failure point shows a distinct numbered message and returns early. In that case
            ' the filter panel reset and _shown below are skipped.
            If Err Then
                briteZo.briteZoGeneral.ShowError("Error in retrieving report - 1")
                _rp = Nothing
                Exit Sub
            End If

            Try
                _ro = Tools.TalvilixXml.DeSerialiseFromXml(xml, _ro.GetType())
            Catch ex As Exception
                briteZo.briteZoGeneral.ShowError("Error in retrieving report - 2")
                _rp = Nothing
                Exit Sub
            End Try

            If IsNothing(_ro) Then
                briteZo.briteZoGeneral.ShowError("Error in retrieving report - 3")
                _rp = Nothing
                Exit Sub
            End If

            ' When the stored version differs, the XML is deserialised again and stamped with the
            ' current version.
            If _ro.Version <> TallyProCommon.Reports.Version Then
                Try
                    _ro = Tools.TalvilixXml.DeSerialiseFromXml(xml, _ro.GetType())
                    _ro.Version = TallyProCommon.Reports.Version
                Catch ex As Exception
                    briteZo.briteZoGeneral.ShowError("Error in retrieving report - 4")
                    _rp = Nothing
                    Exit Sub
                End Try
            End If
            _rp = Nothing
        End If
#End Region

        'Reset the _filter panel
        tplFilter.RowStyles(1).Height = 0
        ' Reached only after retrieval succeeded or was skipped. Row 1 of the filter layout starts
        ' collapsed to zero height.
        _shown = False

    End Sub


End Class
End Namespace
