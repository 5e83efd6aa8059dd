' Hosts a report grid control and passes it the report view and parameters set on the form. Build
' hands both values to the grid before building it, then titles the form. Toolbar display and
' clicks go to the grid after the base handling.
Imports fenmeVex

Namespace briteZoForms
Public Class talvilixReportViewForm

#Region "Constructor"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

#Region "Properties"

    <ComponentModel.Category("TALVILIX")> Public Property ReportViewInst As talvilixReportView
    Public Property Parameters As Hashtable

#End Region

#Region "Functions"

    Public Overrides Sub Build()
        MyBase.Build()
        With ctlReportGrid
            .ReportViewInst = ReportViewInst
            .Parameters = Parameters
            .Build()
        End With
        ' ReportViewInst must be set before Build, or reading Name throws.
        Me.Header = Me.ReportViewInst.Name
    End Sub

#End Region

#Region "Toolbars"
    Public Overrides Sub SetToolbars()
        MyBase.SetToolbars()
        ctlReportGrid.ShowToolbars()
    End Sub
    Public Overrides Sub ProcessToolbarClick(ByVal Target As String, ByVal Parameter As String)
        MyBase.ProcessToolbarClick(Target, Parameter)
        ctlReportGrid.ProcessToolbarClick(Target, Parameter)
    End Sub
#End Region

End Class
End Namespace
