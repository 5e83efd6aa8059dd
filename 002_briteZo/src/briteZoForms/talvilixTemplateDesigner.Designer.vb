Namespace briteZoForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixTemplateDesigner
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private toolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Private WithEvents menuStrip1 As System.Windows.Forms.MenuStrip
    Private WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFile_Save As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFile_SaveClose As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuItem6 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuFile_PageSetup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFile_PrintPreview As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFile_Print As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuItem10 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuEdit_Undo As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuEdit_Redo As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuItem4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuEdit_Cut As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuEdit_Copy As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuEdit_Paste As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuItem9 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuEdit_Delete As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuEdit_SelectAll As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuItem13 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuEdit_Find As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuEdit_Replace As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuView_Normal As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuView_PageLayout As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuItem8 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuView_HeadersAndFooters As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuItem12 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuView_Toolbar As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuView_ButtonBar As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuView_StatusBar As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuView_HorizontalRuler As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuView_VerticalRuler As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuItem19 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuView_Zoom As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuView_Zoom_25 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuView_Zoom_50 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuView_Zoom_75 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuView_Zoom_100 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuView_Zoom_150 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuView_Zoom_200 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuView_Zoom_300 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuInsert As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuInsert_File As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuItem3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuInsert_Image As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuInsert_TextFrame As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuItem11 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuInsert_PageBreak As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_Character As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_Paragraph As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_Tabs As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_BulletsAndNumbering As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_BulletsAndNumbering_Attributes As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_BulletsAndNumbering_IncreaseLevel As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_BulletsAndNumbering_DecreaseLevel As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_BulletsAndNumbering_ArabicNumbers As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_BulletsAndNumbering_CapitalLetters As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_BulletsAndNumbering_Letters As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_BulletsAndNumbering_RomanNumbers As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_BulletsAndNumbering_SmallRomanNumbers As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_BulletsAndNumbering_Bullets As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_Styles As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_HeadersAndFooters As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_Image As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_TextFrame As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_TextFrameMarkerLines As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuItem20 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuFormat_TextColor As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_TextbackgroundColor As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFormat_DocumentBackgroundColor As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_Insert As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_Insert_Table As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_Insert_ColumnToTheLeft As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_Insert_ColumnToTheRight As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_Insert_RowAbove As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_Insert_RowBelow As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_Delete As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_Delete_Table As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_Delete_Column As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_Delete_Rows As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_Split As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_Split_Above As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_Split_Below As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_Select As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_Select_Table As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_Select_Row As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_Select_Cell As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_GridLines As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTable_Properties As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuHelp_AboutTXTextControlWords As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFile_Exit As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents toolStrip1 As System.Windows.Forms.ToolStrip
    Private WithEvents toolStripButton3 As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private statusBar1 As TXTextControl.StatusBar
    Private rulerBar2 As TXTextControl.RulerBar
    Private rulerBar1 As TXTextControl.RulerBar
    Private WithEvents textControl1 As TXTextControl.TextControl
    Private buttonBar1 As TXTextControl.ButtonBar
    Private WithEvents toolStripButton4 As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripButton5 As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents toolStripButton6 As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripButton7 As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripButton8 As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripButton9 As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents toolStripButton10 As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripButton11 As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripButton12 As System.Windows.Forms.ToolStripButton
    Private WithEvents menuItem28 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents menuItem21 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents menuItem24 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents toolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents toolStripButton13 As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripButton14 As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripButton15 As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripButton16 As System.Windows.Forms.ToolStripButton

    Public WithEvents ContextMenu_TextFrames As System.Windows.Forms.ContextMenuStrip
    Public WithEvents ContextMenu_TextFrames_Cut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ContextMenu_TextFrames_Copy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ContextMenu_TextFrames_Paste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ContextMenu_TextFrames_FormatTextFrame As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ContextMenu_Images As System.Windows.Forms.ContextMenuStrip
    Public WithEvents ContextMenu_Images_Cut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ContextMenu_Images_Copy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ContextMenu_Images_Paste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents menuItem2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents ContextMenu_Images_FormatImage As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ContextMenu_Text As System.Windows.Forms.ContextMenuStrip
    Public WithEvents ContextMenu_Text_Cut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ContextMenu_Text_Copy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ContextMenu_Text_Paste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ContextMenu_Text_Character As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ContextMenu_Text_Paragraph As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ContextMenu_Text_BulletsAndNumbering As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents menuItem1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents ContextMenu_Text_InsertTable As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ContextMenu_Text_TableProperties As System.Windows.Forms.ToolStripMenuItem
    Private ColorDialog1 As ColorDialog
    Public WithEvents mnuMergeFields As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
