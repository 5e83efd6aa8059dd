' Declares the controls and private state of a Windows Forms designer class that derives from a
' popup form, along with the standard disposal override. Its controls are a grid, several grid
' combo boxes, action buttons, a prompt label, a save-file dialog and grid print, export and
' preview components. Because the class is Partial, event handlers and logic that use these fields
' can sit in other partial declarations.
Imports System.ComponentModel
Imports System.Environment
Imports TallyProCommon.DataLayer
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinCalcManager
Imports Infragistics.Win.Printing
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.UltraWinToolbars


Namespace WinForms

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Public Class SimplePostings
        Inherits briteZo.briteZoForms.talvilixPopup

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        ''' <summary>
        ''' WithEvents lets methods in any part of this partial class attach to these controls'
        ''' events through Handles clauses.
        ''' </summary>
        Friend WithEvents grdPostings As UltraGrid
        Friend WithEvents gcbLedgers As briteZo.talvilixUserControls.talvilixGridComboBox
        Friend WithEvents gcbSales As briteZo.talvilixUserControls.talvilixGridComboBox
        Friend WithEvents gcbNominal As briteZo.talvilixUserControls.talvilixGridComboBox
        Friend WithEvents gcbPurchase As briteZo.talvilixUserControls.talvilixGridComboBox
        Friend WithEvents gcbBank As briteZo.talvilixUserControls.talvilixGridComboBox
        Friend WithEvents btnDeleteRow As briteZo.talvilixButton
        Friend WithEvents btnUpdateRow As briteZo.talvilixButton
        Friend WithEvents btnPost As briteZo.talvilixButton
        Friend WithEvents lblPrompt As UltraLabel
        Friend WithEvents gcbCost As briteZo.talvilixUserControls.talvilixGridComboBox
        Friend WithEvents btnOptions As briteZo.talvilixButton
        ''' <summary>
        ''' These four components can save, print, export and preview the grid's contents.
        ''' </summary>
        Friend WithEvents fleSaveExport As System.Windows.Forms.SaveFileDialog
        Friend WithEvents ugpDoc As UltraGridPrintDocument
        Friend WithEvents expExcelExport As UltraGridExcelExporter
        Friend WithEvents ugpDialog As UltraPrintPreviewDialog

        ''' <summary>
        ''' These fields are only declared here, so each starts at its type default: False, 0 or
        ''' Nothing.
        ''' </summary>
        Private _activated As Boolean
        Private _year As Integer
        Private _period As Integer
        Private _source As String

        Private _taxRates As DataTable
        Private _lDate As Date
        Private _lCashCode, _lLedger As String
        Private _lCode As String
        Private _lReference As String
        Private _lMemo As String
        Private _lNominalCode As String
        Private _lCostCode As String
        ''' <summary>
        ''' The array stays Nothing until something assigns it, so reading it before then throws.
        ''' </summary>
        Private _bankCodes() As String
        ''' <summary>
        ''' The DataSet, DataTable, DataRowView and ValueList references start as Nothing.
        ''' </summary>
        Private _ds As DataSet
        Private _dt As DataTable
        Private _drv As DataRowView
        Private _idt As DataTable
        Private _vllLines As ValueList

        Private _yearNumber As Integer
        Private _periodNumber As Integer
        Private _salesControl As String
        Private _purchaseControl As String
        Private _taxControl As String
        Private _costControl As String
        Private _NominalPLControl As String
        Private _linkCostLedger As Boolean
        Private _dsCostAccounts As DataSet

        <DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                ' The container can be Nothing if the designer added no components, so it is
                ' checked before disposal.
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
            ' The base class disposes its own resources whatever the disposing flag is.
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
