' Holds the declarations and lifetime code for a Windows Forms user control built around a data
' grid. It keeps private state for the grid: its data view, the parent forms and panel, an
' advanced search, flags for loading, printing, mouse and cell-update handling, and add, delete,
' clone and view-details permissions with their overrides. The constructor builds the designer
' controls, and Dispose releases the designer component container before handing off to the base
' control.
Imports fenmeVex.talvilixError
Imports Globals = fenmeVex.Globals
Imports briteZo.briteZoForms
Imports Microsoft.VisualBasic.FileIO

Namespace talvilixUserControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class talvilixDataGrid
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers in this class attach to the dialog's events through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents fleSaveExport As System.Windows.Forms.SaveFileDialog
    Friend WithEvents pnlCustom As System.Windows.Forms.Panel

#Region "Class Level Variables"
    Private _DataViewInst As fenmeVex.talvilixDataView
    Private _ParentGridForm As talvilixGridForm
    Private _ParentDetailViewForm As talvilixDetailViewForm
    Private _GridPanel As talvilixGridPanels.talvilixGridPanel
    ' the advanced search for this grid
    Private _AdvancedSearch As talvilixAdvancedSearch
    ' has the data been added to the grid
    Private _GridLoaded As Boolean
    Private _TriedOverride As Boolean
    Private _CurrentRow As Integer
    Private _CanViewDetails As Boolean
    Private _CanAddNew As Boolean
    Private _CanDelete As Boolean
    Private _CanClone As Boolean
    Private _DeleteMethod As fenmeVex.talvilixEnum.DeleteMethod
    Private _VirtualDeleteStatus As fenmeVex.talvilixEnum.VirtualDeleteStatus
    Private _HasContextMenu As Boolean
    Private _CurrentInCellMemoChanged As Boolean
    ''' <summary>
    ''' _FirstPrint is the only Boolean here that starts True; the others start False.
    ''' </summary>
    Private _FirstPrint As Boolean = True
    Private _ContextMenuAdded As Boolean
    Private _TaggedItemCount As Integer
    Private _DataBindAlreadySuppressed As Boolean
    Private _exportHiddenColumns As Boolean
    Private _leftMouseDown As Boolean
    ''' <summary>
    ''' The three override fields start explicitly as None, not as Allow or Disallow.
    ''' </summary>
    Private _OverrideAllowAddNew As fenmeVex.talvilixEnum.AllowDisallow = fenmeVex.talvilixEnum.AllowDisallow.None
    Private _OverrideAllowDelete As fenmeVex.talvilixEnum.AllowDisallow = fenmeVex.talvilixEnum.AllowDisallow.None
    Private _OverrideAllowViewDetails As fenmeVex.talvilixEnum.AllowDisallow = fenmeVex.talvilixEnum.AllowDisallow.None
    Private _HeaderPlacementCache As Infragistics.Win.UltraWinGrid.HeaderPlacement
    ''' <summary>
    ''' Dim at class level declares a private field, the same as Private.
    ''' </summary>
    Dim _SkipAfterCellUpdate As Boolean = False
    Dim _SkipBeforeCellUpdate As Boolean = False

#End Region 'Class Level Variables

    ''' <summary>
    ''' InitializeComponent creates the designer-declared child controls, so it must run before any
    ''' of them are used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components can be Nothing, and it is only disposed when disposing is True, meaning the
        ' call came from Dispose rather than from finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on every path, so the control's own resources are released even when
        ' components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
