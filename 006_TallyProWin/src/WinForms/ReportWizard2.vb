' Declares the designer half of a popup form derived from cslPopup: its child controls (labels,
' text boxes, drop-down lists, check boxes, two buttons, a table layout panel and a save-file
' dialog) and the private state the form's other code works with. Dispose releases the designer's
' component container and then hands off to the base class.
Imports System.Array
Imports System.Drawing.Color
Imports System.Math
Imports System.ComponentModel
Imports briteZo.briteZoForms
Imports fenmeVex.GeneralFunctions
Imports fenmeVex.UtilityFunctions
Imports System.Xml.XPath
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinCalcManager
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinListView
Imports Infragistics.Documents.Excel
Imports Infragistics.Shared
Imports C1.Win.C1FlexGrid
Imports TallyProCommon

Namespace WinForms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class ReportWizard2
   Inherits briteZo.briteZoForms.cslPopup

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   ''' <summary>
   ''' Friend WithEvents lets other code handle these controls' events with Handles clauses, and
   ''' assigning a new control to a field moves those handlers onto it.
   ''' </summary>
   Friend WithEvents CslLabel18 As briteZo.cslUserControls.cslLabel
   Friend WithEvents CslLabel20 As briteZo.cslUserControls.cslLabel
   Friend WithEvents lblReportName As briteZo.cslUserControls.cslLabel
   Friend WithEvents txtReportName As briteZo.cslUserControls.cslTextBox
   Friend WithEvents CslLabel22 As briteZo.cslUserControls.cslLabel
   Friend WithEvents ddlGraphTypes As briteZo.cslUserControls.cslDropDownList
   Friend WithEvents txtHeader As briteZo.cslUserControls.cslTextBox
   Friend WithEvents txtFooter As briteZo.cslUserControls.cslTextBox
   Friend WithEvents ddlSave As briteZo.cslUserControls.cslDropDownList
   ''' <summary>
   ''' Three check boxes that differ only by their numeric suffix, declared next to the two baseline
   ''' drop-down lists.
   ''' </summary>
   Friend WithEvents chkDR0 As briteZo.cslUserControls.cslCheckBox
   Friend WithEvents chkDR1 As briteZo.cslUserControls.cslCheckBox
   Friend WithEvents chkDR2 As briteZo.cslUserControls.cslCheckBox
   Friend WithEvents ddlBaseline1 As briteZo.cslUserControls.cslDropDownList
   Friend WithEvents ddlBaseline2 As briteZo.cslUserControls.cslDropDownList
   Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
   Friend WithEvents btnOk As briteZo.cslButton
   Friend WithEvents btnClear As briteZo.cslButton
   Friend WithEvents CslLabel2 As briteZo.cslUserControls.cslLabel
   Friend WithEvents ddlFormat As briteZo.cslUserControls.cslDropDownList
   ''' <summary>
   ''' The dialog is held as a field, so the same instance and its settings are kept between uses
   ''' while the form lives.
   ''' </summary>
   Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
   Friend WithEvents CslLabel6 As briteZo.cslUserControls.cslLabel
   Friend WithEvents ddlGraphics As briteZo.cslUserControls.cslDropDownList
   Friend WithEvents CslLabel9 As briteZo.cslUserControls.cslLabel
   Friend WithEvents chkMergeCells As briteZo.cslUserControls.cslCheckBox
   Friend WithEvents lblReportAccess As briteZo.cslUserControls.cslLabel
   Friend WithEvents lblReportData As briteZo.cslUserControls.cslLabel
   Friend WithEvents ddlAccessRoles As briteZo.cslUserControls.cslDropDownList
   Friend WithEvents ddlDataFilters As briteZo.cslUserControls.cslDropDownList
   Friend WithEvents chkRotate As briteZo.cslUserControls.cslCheckBox
   Friend WithEvents chkRotateLabel As briteZo.cslUserControls.cslLabel
   Friend WithEvents lblPageSetup As briteZo.cslUserControls.cslLabel
   Friend WithEvents lblFileName As briteZo.cslUserControls.cslLabel
   Friend WithEvents txtFileName As briteZo.cslUserControls.cslTextBox

#Region "Class variables"

   ''' <summary>
   ''' These fields are not assigned in this file, so each starts at its default: 0, False or
   ''' Nothing.
   ''' </summary>
   Private GlobalReportKey As Integer
   Private IsDesignMode As Boolean
   Private IsRunMode As Boolean
   Private IsAdhocMode As Boolean
   Private ReportName As String
   Private PassedGridControl As briteZo.cslUserControls.cslDataGrid
   Private _ro As ReportOptions
   ''' <summary>
   ''' Typed as Object, so it can hold any value; code that needs a specific control must cast it or
   ''' use late binding.
   ''' </summary>
   Private _control As Object
   Private _shown As Boolean

#End Region

   <System.Diagnostics.DebuggerNonUserCode()>
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      ' components is Nothing when the designer created no container, so the check avoids a null
      ' call; when disposing is False, managed objects are not touched.
      If disposing AndAlso components IsNot Nothing Then
         components.Dispose()
      End If
      ' The base Dispose runs after this form's own cleanup, so the base class releases its
      ' resources last.
      MyBase.Dispose(disposing)
   End Sub

End Class
End Namespace
