' Edits one document held as a byte array in a rich-text editor control. Callers set
' DocumentContent, DocumentType and DocumentName before the form loads. The Load handler fills the
' control from those bytes, and Save writes the control back to bytes and hands them to handlers
' of the SaveDocument event, which report failure through a ByRef flag. Menu, toolbar and
' context-menu handlers mostly forward to the control. Dropdown-opening handlers enable items from
' the control's current table, list, image, frame and header/footer state. The file handler's
' dirty flag is set on every change, cleared after a successful save, and checked on close and
' before opening a file; the header or footer being edited is kept in a field that drives the
' header/footer navigation methods and four toolbar buttons.
Imports TXTextControl
Imports briteZo.briteZoForms.briteZoGeneral

Namespace briteZoForms
Public Class talvilixDocumentEditor

    ''' <summary>
    ''' Bytes the editor starts from. LoadDocument reads them when the form loads. Save does not
    ''' write back here; the new bytes only go out through the SaveDocument event.
    ''' </summary>
    Private _DocumentContent As Byte()
    ''' <summary>
    ''' Chooses both how DocumentContent is parsed on load and which format Save writes. HTML takes
    ''' a separate text-based path in both directions.
    ''' </summary>
    Private _DocumentType As StreamType
    ''' <summary>
    ''' Becomes True only after a Save whose SaveDocument handlers leave the error flag False.
    ''' Nothing in this class sets it back to False.
    ''' </summary>
    Private _WasUpdated As Boolean
    ''' <summary>
    ''' Appended to the translated caption prefix in the Load handler, and only when it is not
    ''' empty.
    ''' </summary>
    Private _DocumentName As String
    ''' <summary>
    ''' Owns the dirty flag that the close check, FileOpen, the Changed handler and Save all read or
    ''' write, and performs file open and save dialogs for FileOpen.
    ''' </summary>
    Private FileHandler1 As New talvilixFileHandler
    Private m_LoadFileOnCreate As Boolean = False
    ''' <summary>
    ''' The header or footer now open for editing, or Nothing while the main text has the input.
    ''' Only the HeaderFooterActivated and HeaderFooterDeactivated handlers assign it.
    ''' </summary>
    Private m_ActiveHeaderFooter As HeaderFooter
    Public Property DocumentContent As Byte()
        Get
            DocumentContent = _DocumentContent
        End Get
        Set(value As Byte())
            _DocumentContent = value
        End Set
    End Property
    Public Property DocumentType As StreamType
        Get
            DocumentType = _DocumentType
        End Get
        Set(value As StreamType)
            _DocumentType = value
        End Set
    End Property
    Public Property DocumentName As String
        Get
            DocumentName = _DocumentName
        End Get
        Set(value As String)
            _DocumentName = value
        End Set
    End Property
    ''' <summary>
    ''' Lets a caller check after the form has closed whether at least one save was accepted by the
    ''' SaveDocument handlers.
    ''' </summary>
    Public ReadOnly Property WasUpdated As Boolean
        Get
            WasUpdated = _WasUpdated
        End Get
    End Property

    ''' <summary>
    ''' InitializeComponent has to run first because it creates the control and the bars that the
    ''' lines below attach to it; reversing the order would touch objects that do not exist yet.
    ''' </summary>
    Public Sub New()

        MyBase.New()
        InitializeComponent()

        ' bind text control with toolbars
        textControl1.ButtonBar = buttonBar1
        textControl1.RulerBar = rulerBar1
        textControl1.VerticalRulerBar = rulerBar2
        textControl1.StatusBar = statusBar1

    End Sub
    ''' <summary>
    ''' Closing is stopped only when the document is dirty and the user answers No to the translated
    ''' prompt. A clean document, or a Yes answer, closes without saving. Save(True) clears the
    ''' dirty flag before it calls Close, so that path passes without a prompt.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If FileHandler1.DocumentDirty Then
            If talvilixMsg("{Conf_CloseNotSave}", MessageBoxButtons.YesNo, MessageBoxIcon.Question, Me.Text, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Also used to enable the Cut items and toolbar buttons, since cutting needs the same
    ''' selection that copying does.
    ''' </summary>
    Public ReadOnly Property CanCopy() As Boolean
        Get
            CanCopy = textControl1.CanCopy
        End Get
    End Property

    Public ReadOnly Property CanPaste() As Boolean
        Get
            CanPaste = textControl1.CanPaste
        End Get
    End Property

    Public ReadOnly Property CanUndo() As Boolean
        Get
            CanUndo = textControl1.CanUndo
        End Get
    End Property

    Public ReadOnly Property CanRedo() As Boolean
        Get
            CanRedo = textControl1.CanRedo
        End Get
    End Property
    Public WriteOnly Property LoadFileOnCreate As Boolean
        Set(ByVal Value As Boolean)
            m_LoadFileOnCreate = Value
        End Set
    End Property
#End Region

#Region "Menu Events"
    Private Sub mnuHelp_AboutTXTextControlWords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp_AboutTXTextControlWords.Click
        talvilixAppVars.ThisApp.ShowAboutBox()
    End Sub

    ''' <summary>
    ''' Saves and keeps the form open. The Save-and-close item below passes True, so Save calls
    ''' Close only after a successful save.
    ''' </summary>
    Private Sub mnuFile_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Save.Click
        Me.Save()
    End Sub

    Private Sub mnuFile_SaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_SaveClose.Click
        Me.Save(True)
    End Sub
    Private Sub mnuFile_Export_Click(sender As Object, e As EventArgs)
        Try
            FileHandler1.Export()
        Catch ex As Exception
            ShowSystemError()
        End Try
    End Sub
    ''' <summary>
    ''' This dialog gets the text control as the ShowDialog argument. The insert-table and header
    ''' dialogs get it through their tx property instead.
    ''' </summary>
    Private Sub mnuFile_PageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_PageSetup.Click
        Dim dlg As New talvilixPageSetup()
        dlg.ShowDialog(textControl1)
    End Sub

    Private Sub mnuFile_PrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_PrintPreview.Click
        PrintPreview()
    End Sub

    Private Sub mnuFile_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Print.Click
        Print()
    End Sub

    Private Sub mnuFile_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Exit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Refreshed on every opening, so the check mark and enabled states always match the input
    ''' position. Properties needs a current table. Split also needs the table's CanSplit, and it is
    ''' forced off outside a table.
    ''' </summary>
    Private Sub mnuTable_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTable.DropDownOpening

        Dim table As Table

        table = textControl1.Tables.GetItem()

        mnuTable_Properties.Enabled = Not table Is Nothing
        mnuTable_GridLines.Checked = textControl1.Tables.GridLines
        If Not table Is Nothing Then
            mnuTable_Split.Enabled = table.CanSplit
        Else
            mnuTable_Split.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Inserting a new table depends only on Tables.CanAdd. The column and row items need a current
    ''' table and that table's own CanAdd, and all four are disabled when GetItem returns Nothing.
    ''' </summary>
    Private Sub mnuTable_Insert_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTable_Insert.DropDownOpening

        Dim table As Table

        mnuTable_Insert_Table.Enabled = textControl1.Tables.CanAdd()

        table = textControl1.Tables.GetItem()

        If table Is Nothing Then

            mnuTable_Insert_ColumnToTheLeft.Enabled = False
            mnuTable_Insert_ColumnToTheRight.Enabled = False
            mnuTable_Insert_RowAbove.Enabled = False
            mnuTable_Insert_RowBelow.Enabled = False

        Else

            mnuTable_Insert_ColumnToTheLeft.Enabled = table.Columns.CanAdd
            mnuTable_Insert_ColumnToTheRight.Enabled = table.Columns.CanAdd
            mnuTable_Insert_RowAbove.Enabled = table.Rows.CanAdd
            mnuTable_Insert_RowBelow.Enabled = table.Rows.CanAdd

        End If

    End Sub

    Private Sub mnuTable_Insert_Table_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Insert_Table.Click
        Dim dlg As New talvilixInsertTable
        dlg.tx = textControl1
        dlg.ShowDialog()

    End Sub

    ''' <summary>
    ''' These click handlers dereference GetItem() without a check. They rely on the DropDownOpening
    ''' handlers above having disabled the item when no table is current.
    ''' </summary>
    Private Sub mnuTable_Insert_ColumnToTheLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Insert_ColumnToTheLeft.Click
        textControl1.Tables.GetItem().Columns.Add(TableAddPosition.Before)
    End Sub

    Private Sub mnuTable_Insert_ColumnToTheRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Insert_ColumnToTheRight.Click
        textControl1.Tables.GetItem().Columns.Add(TableAddPosition.After)
    End Sub

    Private Sub mnuTable_Insert_RowAbove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Insert_RowAbove.Click
        ' Adds exactly one row; the Before and After positions are relative to the row at the
        ' input position.
        textControl1.Tables.GetItem().Rows.Add(TableAddPosition.Before, 1)
    End Sub

    Private Sub mnuTable_Insert_RowBelow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Insert_RowBelow.Click
        textControl1.Tables.GetItem().Rows.Add(TableAddPosition.After, 1)
    End Sub

    ''' <summary>
    ''' Deleting the whole table is enabled by the same Columns.CanRemove test as deleting a column.
    ''' Deleting rows uses Rows.CanRemove. All three are off outside a table.
    ''' </summary>
    Private Sub mnuTable_Delete_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTable_Delete.DropDownOpening
        Dim table As Table

        table = textControl1.Tables.GetItem()

        If table Is Nothing Then
            mnuTable_Delete_Table.Enabled = False
            mnuTable_Delete_Column.Enabled = False
            mnuTable_Delete_Rows.Enabled = False
        Else
            mnuTable_Delete_Table.Enabled = table.Columns.CanRemove
            mnuTable_Delete_Column.Enabled = table.Columns.CanRemove
            mnuTable_Delete_Rows.Enabled = table.Rows.CanRemove
        End If

    End Sub

    Private Sub mnuTable_Delete_Table_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Delete_Table.Click
        textControl1.Tables.Remove()
    End Sub

    Private Sub mnuTable_Delete_Column_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Delete_Column.Click
        textControl1.Tables.GetItem().Columns.Remove()
    End Sub

    Private Sub mnuTable_Delete_Rows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Delete_Rows.Click
        textControl1.Tables.GetItem.Rows.Remove()
    End Sub

    Private Sub mnuTable_Split_Above_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Split_Above.Click
        textControl1.Tables.GetItem().Split(TableAddPosition.Before)
    End Sub

    Private Sub mnuTable_Split_Below_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Split_Below.Click
        textControl1.Tables.GetItem().Split(TableAddPosition.After)
    End Sub

    ''' <summary>
    ''' row and cell start as Nothing and are looked up only inside a table, so outside a table all
    ''' three Select items are disabled. Inside a table, the row and cell items are each checked on
    ''' their own.
    ''' </summary>
    Private Sub mnuTable_Select_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTable_Select.DropDownOpening

        Dim table As Table = Nothing
        Dim row As TableRow = Nothing
        Dim cell As TableCell = Nothing

        table = textControl1.Tables.GetItem()
        If Not table Is Nothing Then
            row = table.Rows.GetItem()
            cell = table.Cells.GetItem()
        End If

        mnuTable_Select_Table.Enabled = Not table Is Nothing
        mnuTable_Select_Row.Enabled = Not row Is Nothing
        mnuTable_Select_Cell.Enabled = Not cell Is Nothing


    End Sub


    Private Sub mnuTable_Select_Table_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Select_Table.Click
        textControl1.Tables.GetItem().Select()
    End Sub

    Private Sub mnuTable_Select_Row_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Select_Row.Click
        textControl1.Tables.GetItem().Rows.GetItem().Select()
    End Sub

    Private Sub mnuTable_Select_Cell_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Select_Cell.Click
        textControl1.Tables.GetItem().Cells.GetItem().Select()
    End Sub

    ''' <summary>
    ''' Flips the control's setting. The menu check is refreshed from the control the next time
    ''' mnuTable_Popup runs.
    ''' </summary>
    Private Sub mnuTable_GridLines_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_GridLines.Click
        textControl1.Tables.GridLines = Not textControl1.Tables.GridLines
    End Sub

    Private Sub mnuTable_Properties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Properties.Click
        textControl1.TableFormatDialog()
    End Sub

    ''' <summary>
    ''' Image and TextFrame formatting are enabled only while the control reports a current image or
    ''' frame.
    ''' </summary>
    Private Sub mnuFormat_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFormat.DropDownOpening
        mnuFormat_Image.Enabled = textControl1.Images.GetItem() IsNot Nothing
        mnuFormat_TextFrame.Enabled = textControl1.TextFrames.GetItem() IsNot Nothing
        mnuFormat_TextFrameMarkerLines.Checked = textControl1.TextFrameMarkerLines

        ' The header/footer lookup is wrapped in a Try with an empty Catch. If it throws, the item
        ' keeps whatever Enabled state it had before.
        Try
            mnuFormat_HeadersAndFooters.Enabled = textControl1.HeadersAndFooters.GetItem(HeaderFooterType.Header) IsNot Nothing OrElse textControl1.HeadersAndFooters.GetItem(HeaderFooterType.Footer) IsNot Nothing
        Catch
        End Try
    End Sub

    Private Sub mnuFormat_Character_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_Character.Click
        textControl1.FontDialog()
    End Sub

    Private Sub mnuFormat_Paragraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_Paragraph.Click
        textControl1.ParagraphFormatDialog()
    End Sub

    Private Sub mnuFormat_Tabs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_Tabs.Click
        textControl1.TabDialog()
    End Sub

    Private Sub mnuFormat_Styles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_Styles.Click
        textControl1.FormattingStylesDialog()
    End Sub

    ''' <summary>
    ''' Any exception from building or showing the header settings dialog is reported through
    ''' ShowSystemError and not rethrown.
    ''' </summary>
    Private Sub mnuFormat_HeadersAndFooters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_HeadersAndFooters.Click
        Try
            Call HeaderAttributes()
        Catch ex As Exception
            ShowSystemError()
        End Try
    End Sub

    Private Sub mnuFormat_Image_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_Image.Click
        textControl1.ImageAttributesDialog()
    End Sub

    Private Sub mnuFormat_TextFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_TextFrame.Click
        textControl1.TextFrameAttributesDialog()
    End Sub

    Private Sub mnuFormat_TextFrameMarkerLines_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_TextFrameMarkerLines.Click
        textControl1.TextFrameMarkerLines = Not textControl1.TextFrameMarkerLines
    End Sub

    ' set text foreground color
    Private Sub mnuFormat_TextColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFormat_TextColor.Click
        ' ColorDialog1 is shared by the three color handlers, so each opens showing the last color
        ' picked. Cancel leaves the formatting unchanged.
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            textControl1.Selection.ForeColor = ColorDialog1.Color
        End If
    End Sub


    ' set text background color
    Private Sub mnuFormat_TextbackgroundColor_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuFormat_TextbackgroundColor.Click
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            textControl1.Selection.TextBackColor = ColorDialog1.Color
        End If
    End Sub

    ' set document background color
    Private Sub mnuFormat_DocumentBackgroundColor_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuFormat_DocumentBackgroundColor.Click
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            ' Sets BackColor on the control itself, not on the selection like the two handlers
            ' above.
            textControl1.BackColor = ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' Outside a list both items are off. Increase needs a level below 10 and Decrease a level
    ''' above 1, so menu changes keep the level between 1 and 10. For example, at level 10 only
    ''' Decrease is offered.
    ''' </summary>
    Private Sub mnuFormat_BulletsAndNumbering_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering.DropDownOpening

        mnuFormat_BulletsAndNumbering_IncreaseLevel.Enabled = (textControl1.Selection.ListFormat.Type <> ListType.None) AndAlso (textControl1.Selection.ListFormat.Level < 10)
        mnuFormat_BulletsAndNumbering_DecreaseLevel.Enabled = (textControl1.Selection.ListFormat.Type <> ListType.None) AndAlso (textControl1.Selection.ListFormat.Level > 1)

    End Sub

    Private Sub mnuFormat_BulletsAndNumbering_Attributes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering_Attributes.Click
        textControl1.ListFormatDialog()
    End Sub

    Private Sub mnuFormat_BulletsAndNumbering_IncreaseLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering_IncreaseLevel.Click
        ' The level change is paired with a left-indent shift of one hanging indent, so each level
        ' steps right and Decrease undoes it. For example, LeftIndent 720 with HangingIndent 360
        ' becomes 1080 after one increase.
        textControl1.Selection.ListFormat.Level += 1
        textControl1.Selection.ListFormat.LeftIndent += textControl1.Selection.ListFormat.HangingIndent
    End Sub

    Private Sub mnuFormat_BulletsAndNumbering_DecreaseLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering_DecreaseLevel.Click
        textControl1.Selection.ListFormat.Level -= 1
        textControl1.Selection.ListFormat.LeftIndent -= textControl1.Selection.ListFormat.HangingIndent
    End Sub

    Private Sub mnuFormat_BulletsAndNumbering_ArabicNumbers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering_ArabicNumbers.Click
        ' Each numbering handler sets Type to Numbered and then a NumberFormat given as a numeric
        ' value. Only that value differs between the five handlers.
        textControl1.Selection.ListFormat.Type = ListType.Numbered
        textControl1.Selection.ListFormat.NumberFormat = CType(3, NumberFormat)
    End Sub

    Private Sub mnuFormat_BulletsAndNumbering_CapitalLetters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering_CapitalLetters.Click
        textControl1.Selection.ListFormat.Type = ListType.Numbered
        textControl1.Selection.ListFormat.NumberFormat = CType(5, NumberFormat)
    End Sub

    Private Sub mnuFormat_BulletsAndNumbering_Letters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering_Letters.Click
        textControl1.Selection.ListFormat.Type = ListType.Numbered
        textControl1.Selection.ListFormat.NumberFormat = CType(4, NumberFormat)
    End Sub

    Private Sub mnuFormat_BulletsAndNumbering_RomanNumbers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering_RomanNumbers.Click
        textControl1.Selection.ListFormat.Type = ListType.Numbered
        textControl1.Selection.ListFormat.NumberFormat = CType(6, NumberFormat)
    End Sub

    Private Sub mnuFormat_BulletsAndNumbering_SmallRomanNumbers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering_SmallRomanNumbers.Click
        textControl1.Selection.ListFormat.Type = ListType.Numbered
        textControl1.Selection.ListFormat.NumberFormat = CType(7, NumberFormat)
    End Sub

    Private Sub mnuFormat_BulletsAndNumbering_Bullets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering_Bullets.Click
        ' Sets only the list type. The NumberFormat from any earlier numbering is left as it is.
        textControl1.Selection.ListFormat.Type = ListType.Bulleted

    End Sub

    Private Sub mnuInsert_Image_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsert_Image.Click
        ' The image object is created empty. The alignment, the -1 position and the insertion mode
        ' are passed as numeric values, the same ones the text-frame insert below uses.
        Dim img As New TXTextControl.Image()

        textControl1.Images.Add(img, CType(1, TXTextControl.HorizontalAlignment), -1, CType(8, ImageInsertionMode))

    End Sub

    Private Sub mnuInsert_TextFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsert_TextFrame.Click
        ' Every new frame has the same fixed 2000 by 1000 size in the control's units. Users
        ' resize it afterwards through the frame attributes dialog.
        Dim s As New Size(2000, 1000)
        Dim f As New TextFrame(s)

        textControl1.TextFrames.Add(f, CType(1, TXTextControl.HorizontalAlignment), -1, CType(8, TextFrameInsertionMode))

    End Sub

    Private Sub mnuInsert_PageBreak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsert_PageBreak.Click
        ' The page break is a form-feed character assigned as the selection's text, so any
        ' selected text is replaced by the break.
        textControl1.Selection.Text = ControlChars.FormFeed
    End Sub

    ''' <summary>
    ''' The Normal and Page Layout checks compare ViewMode with the same numeric values their click
    ''' handlers assign. The header/footer item is enabled only in the mode that Page Layout sets.
    ''' </summary>
    Private Sub mnuView_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuView.DropDownOpening

        mnuView_Normal.Checked = (textControl1.ViewMode = CType(512, ViewMode))
        mnuView_PageLayout.Checked = (textControl1.ViewMode = CType(256, ViewMode))

        mnuView_Toolbar.Checked = toolStrip1.Visible
        mnuView_ButtonBar.Checked = buttonBar1.Visible
        mnuView_StatusBar.Checked = statusBar1.Visible
        mnuView_HorizontalRuler.Checked = rulerBar1.Visible
        mnuView_VerticalRuler.Checked = rulerBar2.Visible

        mnuView_HeadersAndFooters.Enabled = (textControl1.ViewMode = CType(256, ViewMode))
    End Sub

    Private Sub mnuView_Normal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Normal.Click
        textControl1.ViewMode = CType(512, ViewMode)
    End Sub

    Private Sub mnuView_PageLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_PageLayout.Click
        textControl1.ViewMode = CType(256, ViewMode)
    End Sub

    Private Sub mnuView_HeadersAndFooters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_HeadersAndFooters.Click
        Try

            ' Headers and footers are created only when the document has none, using a combined
            ' numeric type value. Existing ones are never added again.
            If textControl1.HeadersAndFooters.Count = 0 Then
                textControl1.HeadersAndFooters.Add(CType(32911, HeaderFooterType))
            End If

            ' The activation style is set on every click, before an item is activated.
            textControl1.HeaderFooterActivationStyle = CType(49152, HeaderFooterActivationStyle)

            ' A first-page header is preferred over the regular header. If neither exists, nothing
            ' is activated and the method ends quietly.
            Dim obj As HeaderFooter = textControl1.HeadersAndFooters.GetItem(HeaderFooterType.FirstPageHeader)

            If obj Is Nothing Then
                obj = textControl1.HeadersAndFooters.GetItem(HeaderFooterType.Header)
            End If

            If obj IsNot Nothing Then
                obj.Activate()
            End If

        Catch exc As Exception
            ' Failures in adding, configuring or activating are reported and not rethrown.
            ShowSystemError()
        End Try
    End Sub

    Private Sub mnuView_Toolbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Toolbar.Click
        toolStrip1.Visible = Not toolStrip1.Visible
    End Sub

    Private Sub mnuView_ButtonBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_ButtonBar.Click
        buttonBar1.Visible = Not buttonBar1.Visible
    End Sub

    Private Sub mnuView_StatusBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_StatusBar.Click
        statusBar1.Visible = Not statusBar1.Visible
    End Sub

    Private Sub mnuView_HorizontalRuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_HorizontalRuler.Click
        rulerBar1.Visible = Not rulerBar1.Visible
    End Sub

    Private Sub mnuView_VerticalRuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_VerticalRuler.Click
        rulerBar2.Visible = Not rulerBar2.Visible
    End Sub

    Private Sub mnuView_Zoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Zoom.Click
        ' Runs on the Zoom item's Click, not on DropDownOpening. A check appears only when
        ' ZoomFactor equals one of the seven presets exactly; any other factor leaves all seven
        ' unchecked.
        mnuView_Zoom_25.Checked = textControl1.ZoomFactor = 25
        mnuView_Zoom_50.Checked = textControl1.ZoomFactor = 50
        mnuView_Zoom_75.Checked = textControl1.ZoomFactor = 75
        mnuView_Zoom_100.Checked = textControl1.ZoomFactor = 100
        mnuView_Zoom_150.Checked = textControl1.ZoomFactor = 150
        mnuView_Zoom_200.Checked = textControl1.ZoomFactor = 200
        mnuView_Zoom_300.Checked = textControl1.ZoomFactor = 300
    End Sub

    Private Sub mnuView_Zoom_25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Zoom_25.Click
        textControl1.ZoomFactor = 25
    End Sub

    Private Sub mnuView_Zoom_50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Zoom_50.Click
        textControl1.ZoomFactor = 50
    End Sub

    Private Sub mnuView_Zoom_75_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Zoom_75.Click
        textControl1.ZoomFactor = 75
    End Sub

    Private Sub mnuView_Zoom_100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Zoom_100.Click
        textControl1.ZoomFactor = 100
    End Sub

    Private Sub mnuView_Zoom_150_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Zoom_150.Click
        textControl1.ZoomFactor = 150
    End Sub

    Private Sub mnuView_Zoom_200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Zoom_200.Click
        textControl1.ZoomFactor = 200
    End Sub

    Private Sub mnuView_Zoom_300_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Zoom_300.Click
        textControl1.ZoomFactor = 300
    End Sub

    ''' <summary>
    ''' Cut is enabled by CanCopy, like Copy. The Undo and Redo captions are rebuilt on each opening
    ''' from the control's pending action names.
    ''' </summary>
    Private Sub mnuEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit.DropDownOpening
        mnuEdit_Undo.Enabled = textControl1.CanUndo
        mnuEdit_Redo.Enabled = textControl1.CanRedo
        mnuEdit_Cut.Enabled = textControl1.CanCopy
        mnuEdit_Copy.Enabled = textControl1.CanCopy
        mnuEdit_Paste.Enabled = textControl1.CanPaste

        mnuEdit_Undo.Text = "Undo " & textControl1.UndoActionName
        mnuEdit_Redo.Text = "Redo " & textControl1.RedoActionName
    End Sub

    Private Sub mnuEdit_Undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Undo.Click
        Undo()
    End Sub

    Private Sub mnuEdit_Redo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Redo.Click
        Redo()
    End Sub

    Private Sub mnuEdit_Cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Cut.Click
        Cut()
    End Sub

    Private Sub mnuEdit_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Copy.Click
        Copy()
    End Sub

    Private Sub mnuEdit_Paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Paste.Click
        Paste()
    End Sub

    Private Sub mnuEdit_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Delete.Click
        textControl1.Clear()
    End Sub

    Private Sub mnuEdit_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_SelectAll.Click
        textControl1.SelectAll()
    End Sub

    Private Sub mnuEdit_Find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Find.Click
        Find()
    End Sub

    Private Sub mnuEdit_Replace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Replace.Click
        textControl1.Replace()
    End Sub

#End Region

#Region "\n[CONTROL]\n=TextControl"

    ''' <summary>
    ''' The cursor position is converted to the form's client coordinates because the menu is shown
    ''' relative to the form, not the control.
    ''' </summary>
    Private Sub textControl1_ImageRightClicked(ByVal sender As Object, ByVal e As TXTextControl.ImageEventArgs) Handles textControl1.ImageRightClicked
        ContextMenu_Images.Show(Me, Me.PointToClient(Cursor.Position))
    End Sub

    ''' <summary>
    ''' Falls back to the text menu when the control reports no current frame at the time of the
    ''' click.
    ''' </summary>
    Private Sub textControl1_TextFrameRightClicked(ByVal sender As Object, ByVal e As TXTextControl.TextFrameEventArgs) Handles textControl1.TextFrameRightClicked
        If textControl1.TextFrames.GetItem Is Nothing Then
            ContextMenu_Text.Show(Me, Me.PointToClient(Cursor.Position))
        Else
            ContextMenu_TextFrames.Show(Me, Me.PointToClient(Cursor.Position))
        End If
    End Sub

    ''' <summary>
    ''' The mouse coordinates are already relative to textControl1, so the menu is shown on the
    ''' control without conversion.
    ''' </summary>
    Private Sub textControl1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles textControl1.MouseDown
        Dim p As Point = New Point(e.X, e.Y)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ContextMenu_Text.Show(textControl1, p)
        End If
    End Sub

    ''' <summary>
    ''' Every edit marks the document dirty, which the close check and FileOpen rely on, and
    ''' refreshes the toolbar.
    ''' </summary>
    Private Sub textControl1_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textControl1.Changed
        FileHandler1.DocumentDirty = True
        EnableToolbarButtons()
    End Sub

    Private Sub textControl1_DocumentLinkClicked(ByVal sender As System.Object, ByVal e As TXTextControl.DocumentLinkEventArgs) Handles textControl1.DocumentLinkClicked
        ' set focus to the linked text field
        e.DocumentLink.DocumentTarget.ScrollTo()
    End Sub

    ''' <summary>
    ''' Moving the caret can change the selection and undo state, so the Cut/Copy/Paste and
    ''' Undo/Redo buttons are refreshed.
    ''' </summary>
    Private Sub textControl1_InputPositionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textControl1.InputPositionChanged
        EnableToolbarButtons()
    End Sub

    ''' <summary>
    ''' Storing the active header or footer before refreshing lets EnableToolbarButtons turn on the
    ''' header/footer buttons.
    ''' </summary>
    Private Sub textControl1_HeaderFooterActivated(ByVal sender As Object, ByVal e As TXTextControl.HeaderFooterEventArgs) Handles textControl1.HeaderFooterActivated
        m_ActiveHeaderFooter = e.HeaderFooter
        EnableToolbarButtons()
    End Sub

    ''' <summary>
    ''' Clearing the field returns the header/footer navigation methods to no-ops and disables their
    ''' buttons.
    ''' </summary>
    Private Sub textControl1_HeaderFooterDeactivated(ByVal sender As Object, ByVal e As TXTextControl.HeaderFooterEventArgs) Handles textControl1.HeaderFooterDeactivated
        m_ActiveHeaderFooter = Nothing
        EnableToolbarButtons()
    End Sub


    Private Sub textControl1_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles textControl1.GotFocus
        EnableToolbarButtons()
    End Sub

#End Region

#Region "File Functions"
    ''' <summary>
    ''' With unsaved changes, Yes saves through the file handler, Cancel aborts, and No discards the
    ''' changes. Opening is also abandoned when the handler still has an empty file name after
    ''' FileSave.
    ''' </summary>
    Public Sub FileOpen()
        If FileHandler1.DocumentDirty Then
            Dim result As DialogResult = MessageBox.Show("Save changes to " & Me.Text & "?", "Question", MessageBoxButtons.YesNoCancel)

            If result = DialogResult.Yes Then
                ' save the current open file
                FileHandler1.FileSave()

                If FileHandler1.DocumentFileName = "" Then
                    Exit Sub
                End If
            ElseIf result = DialogResult.Cancel Then
                Exit Sub
            End If
        End If

        ' The file name is cleared before FileOpen, and the caption becomes whatever name the
        ' handler holds afterwards.
        FileHandler1.DocumentFileName = ""
        FileHandler1.FileOpen()
        Me.Text = FileHandler1.DocumentFileName
    End Sub
    ''' <summary>
    ''' The form caption is passed as the document title for printing and for the preview.
    ''' </summary>
    Public Sub Print()
        textControl1.Print(Me.Text)
    End Sub

    Public Sub PrintPreview()
        textControl1.PrintPreview(Me.Text)
    End Sub

    Public Sub Cut()
        textControl1.Cut()
    End Sub

    Public Sub Copy()
        textControl1.Copy()
    End Sub

    Public Sub Paste()
        textControl1.Paste()
    End Sub

    Public Sub Undo()
        textControl1.Undo()
    End Sub

    Public Sub Redo()
        textControl1.Redo()
    End Sub

    Public Sub Find()
        textControl1.Find()
    End Sub
    Public Sub About()
        talvilixAppVars.ThisApp.ShowAboutBox()
    End Sub

    ''' <summary>
    ''' The dialog works directly on textControl1, which it receives through its tx property before
    ''' ShowDialog.
    ''' </summary>
    Public Sub HeaderAttributes()
        Dim dlg As New talvilixHeaderSettings()
        dlg.tx = textControl1
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' Switches within the same kind: the regular header and footer pair with each other, and the
    ''' first-page header and footer pair with each other. Nothing happens when the counterpart
    ''' does not exist.
    ''' </summary>
    Public Sub SwitchBetweenHeaderAndFooter()
        ' target stays Nothing for any type not listed below, so nothing is activated in that
        ' case.
        If Not m_ActiveHeaderFooter Is Nothing Then
            Dim target As HeaderFooter = Nothing
            If m_ActiveHeaderFooter.Type = HeaderFooterType.Header Then

                target = textControl1.HeadersAndFooters.GetItem(HeaderFooterType.Footer)

            ElseIf m_ActiveHeaderFooter.Type = HeaderFooterType.Footer Then

                target = textControl1.HeadersAndFooters.GetItem(HeaderFooterType.Header)

            ElseIf m_ActiveHeaderFooter.Type = HeaderFooterType.FirstPageHeader Then

                target = textControl1.HeadersAndFooters.GetItem(HeaderFooterType.FirstPageFooter)

            ElseIf m_ActiveHeaderFooter.Type = HeaderFooterType.FirstPageFooter Then

                target = textControl1.HeadersAndFooters.GetItem(HeaderFooterType.FirstPageHeader)

            End If

            If target IsNot Nothing Then
                target.Activate()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Header moves to the first-page header and Footer to the first-page footer. A first-page item
    ''' already active does nothing. Any exception from the lookup or the activation is swallowed,
    ''' so the button then has no effect.
    ''' </summary>
    Public Sub GoToFirstPage()
        If Not m_ActiveHeaderFooter Is Nothing Then
            Try
                If m_ActiveHeaderFooter.Type = HeaderFooterType.Header Then
                    textControl1.HeadersAndFooters.GetItem(HeaderFooterType.FirstPageHeader).Activate()
                ElseIf m_ActiveHeaderFooter.Type = HeaderFooterType.Footer Then
                    textControl1.HeadersAndFooters.GetItem(HeaderFooterType.FirstPageFooter).Activate()
                End If
            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' The reverse of GoToFirstPage. The null-conditional call skips activation when the regular
    ''' header or footer does not exist.
    ''' </summary>
    Public Sub GoToDefault()
        If Not m_ActiveHeaderFooter Is Nothing Then
            If m_ActiveHeaderFooter.Type = HeaderFooterType.FirstPageHeader Then
                textControl1.HeadersAndFooters.GetItem(HeaderFooterType.Header)?.Activate()
            ElseIf m_ActiveHeaderFooter.Type = HeaderFooterType.FirstPageFooter Then
                textControl1.HeadersAndFooters.GetItem(HeaderFooterType.Footer)?.Activate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The indexes are positions in toolStrip1.Items, so adding or reordering toolbar items shifts
    ''' which button each line controls. Items 5, 6 and 8 follow CanCopy, 7 follows CanPaste, and 10
    ''' and 11 follow Undo and Redo. Items 14 to 17 are enabled only while a header or footer is
    ''' active.
    ''' </summary>
    Public Sub EnableToolbarButtons()
        toolStrip1.Items(5).Enabled = Me.CanCopy
        toolStrip1.Items(6).Enabled = Me.CanCopy
        toolStrip1.Items(7).Enabled = Me.CanPaste
        toolStrip1.Items(8).Enabled = Me.CanCopy
        toolStrip1.Items(10).Enabled = Me.CanUndo
        toolStrip1.Items(11).Enabled = Me.CanRedo
        If Not m_ActiveHeaderFooter Is Nothing Then
            toolStrip1.Items(14).Enabled = True
            toolStrip1.Items(15).Enabled = True
            toolStrip1.Items(16).Enabled = True
            toolStrip1.Items(17).Enabled = True
        Else
            toolStrip1.Items(14).Enabled = False
            toolStrip1.Items(15).Enabled = False
            toolStrip1.Items(16).Enabled = False
            toolStrip1.Items(17).Enabled = False
        End If

    End Sub
#End Region


#Region "Toolbar Functions"
    Private Sub toolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton3.Click
        Me.Save()
    End Sub

    Private Sub toolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton4.Click
        Me.Print()
    End Sub

    Private Sub toolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton5.Click
        Me.PrintPreview()
    End Sub

    Private Sub toolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton6.Click
        Me.Cut()
    End Sub

    Private Sub toolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton7.Click
        Me.Copy()
    End Sub

    Private Sub toolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton8.Click
        Me.Paste()
    End Sub

    Private Sub toolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton9.Click
        textControl1.Clear()
    End Sub

    Private Sub toolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton10.Click
        Me.Undo()
    End Sub

    Private Sub toolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton11.Click
        Me.Redo()
    End Sub

    Private Sub toolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton12.Click
        Me.Find()
    End Sub

    ''' <summary>
    ''' The header/footer buttons call the same public methods an owner of the form can call
    ''' directly. Those methods do nothing while m_ActiveHeaderFooter is Nothing.
    ''' </summary>
    Private Sub toolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton14.Click
        Me.HeaderAttributes()
    End Sub

    Private Sub toolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton13.Click
        Me.SwitchBetweenHeaderAndFooter()
    End Sub

    Private Sub toolStripButton15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton15.Click
        Me.GoToDefault()
    End Sub

    Private Sub toolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton16.Click
        Me.GoToFirstPage()
    End Sub

#End Region
#Region "ContextMenu Functions"
    ''' <summary>
    ''' Recomputed each time the menu opens. Table Properties is enabled only while the input
    ''' position is inside a table.
    ''' </summary>
    Private Sub ContextMenu_Text_Popup(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenu_Text.Opening
        Me.ContextMenu_Text_TableProperties.Enabled = textControl1.Tables.GetItem IsNot Nothing
        Me.ContextMenu_Text_Cut.Enabled = Me.CanCopy
        Me.ContextMenu_Text_Copy.Enabled = Me.CanCopy
        Me.ContextMenu_Text_Paste.Enabled = Me.CanPaste
    End Sub
    Private Sub ContextMenu_Images_Popup(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenu_Images.Opening
        Me.ContextMenu_Images_Cut.Enabled = Me.CanCopy
        Me.ContextMenu_Images_Copy.Enabled = Me.CanCopy
        Me.ContextMenu_Images_Paste.Enabled = Me.CanPaste
    End Sub
    Private Sub ContextMenu_TextFrames_Popup(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenu_TextFrames.Opening
        Me.ContextMenu_TextFrames_Cut.Enabled = Me.CanCopy
        Me.ContextMenu_TextFrames_Copy.Enabled = Me.CanCopy
        Me.ContextMenu_TextFrames_Paste.Enabled = Me.CanPaste
    End Sub
    Private Sub ContextMenu_TextFrames_Cut_Click(sender As Object, e As EventArgs) Handles ContextMenu_TextFrames_Cut.Click
        Cut()
    End Sub
    Private Sub ContextMenu_TextFrames_Copy_Click(sender As Object, e As EventArgs) Handles ContextMenu_TextFrames_Copy.Click
        Copy()
    End Sub
    Private Sub ContextMenu_TextFrames_Paste_Click(sender As Object, e As EventArgs) Handles ContextMenu_TextFrames_Paste.Click
        Paste()
    End Sub
    Private Sub ContextMenu_TextFrames_FormatTextFrame_Click(sender As Object, e As EventArgs) Handles ContextMenu_TextFrames_FormatTextFrame.Click
        Me.textControl1.TextFrameAttributesDialog()
    End Sub
    Private Sub ContextMenu_Images_Cut_Click(sender As Object, e As EventArgs) Handles ContextMenu_Images_Cut.Click
        Cut()
    End Sub
    Private Sub ContextMenu_Images_Copy_Click(sender As Object, e As EventArgs) Handles ContextMenu_Images_Copy.Click
        Copy()
    End Sub
    Private Sub ContextMenu_Images_Paste_Click(sender As Object, e As EventArgs) Handles ContextMenu_Images_Paste.Click
        Paste()
    End Sub
    Private Sub ContextMenu_Images_FormatImage_Click(sender As Object, e As EventArgs) Handles ContextMenu_Images_FormatImage.Click
        Me.textControl1.ImageAttributesDialog()
    End Sub
    Private Sub ContextMenu_Text_Cut_Click(sender As Object, e As EventArgs) Handles ContextMenu_Text_Cut.Click
        Cut()
    End Sub
    Private Sub ContextMenu_Text_Copy_Click(sender As Object, e As EventArgs) Handles ContextMenu_Text_Copy.Click
        Copy()
    End Sub
    Private Sub ContextMenu_Text_Paste_Click(sender As Object, e As EventArgs) Handles ContextMenu_Text_Paste.Click
        Paste()
    End Sub
    Private Sub ContextMenu_Text_Character_Click(sender As Object, e As EventArgs) Handles ContextMenu_Text_Character.Click
        Me.textControl1.FontDialog()
    End Sub
    Private Sub ContextMenu_Text_Paragraph_Click(sender As Object, e As EventArgs) Handles ContextMenu_Text_Paragraph.Click
        Me.textControl1.ParagraphFormatDialog()
    End Sub
    Private Sub ContextMenu_Text_BulletsAndNumbering_Click(sender As Object, e As EventArgs) Handles ContextMenu_Text_BulletsAndNumbering.Click
        Me.textControl1.ListFormatDialog()
    End Sub
    Private Sub ContextMenu_Text_InsertTable_Click(sender As Object, e As EventArgs) Handles ContextMenu_Text_InsertTable.Click
        Dim dlg As New talvilixInsertTable
        dlg.tx = textControl1
        dlg.ShowDialog()
    End Sub
    Private Sub ContextMenu_Text_TableProperties_Click(sender As Object, e As EventArgs) Handles ContextMenu_Text_TableProperties.Click
        Me.textControl1.TableFormatDialog()
    End Sub
#End Region
#Region "Events"
    ''' <summary>
    ''' Save raises this event with the new bytes. A handler sets Errors to True to make Save report
    ''' failure, leave the document dirty and skip closing. Being Protected, it can be handled only
    ''' by this class and classes derived from it.
    ''' </summary>
    Protected Event SaveDocument(DocumentContent As Byte(), ByRef Errors As Boolean)

#End Region

    Private Sub talvilixDocumentEditor_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' For example, a DocumentName of "Report" gives the translated prefix followed by " :
        ' Report". An empty name leaves only the prefix.
        Me.Text = talvilixAppVars.ThisApp.TranslateText("{EditDoc}") & IIf(Me.DocumentName <> String.Empty, " : " & Me.DocumentName, String.Empty)
        LoadDocument()

    End Sub
    ''' <summary>
    ''' Does nothing when DocumentContent is Nothing, so the editor starts empty.
    ''' </summary>
    Public Sub LoadDocument()
        If Not Me.DocumentContent Is Nothing Then
            Dim s As New LoadSettings
            If DocumentType = StreamType.HTMLFormat Then
                ' HTML bytes are first read as UTF-16. If they contain a closing paragraph tag,
                ' that margin-styled opening tag and every "</p>" are removed, and the text is
                ' re-encoded as UTF-16 and loaded as bytes.
                Dim sHTML As String = System.Text.Encoding.Unicode.GetString(DocumentContent)
                If sHTML.ToLower.IndexOf("</p>") > -1 Then
                    sHTML = sHTML.Replace("<p style=" & Chr(34) & "margin-top:0pt;margin-bottom:0pt;" & Chr(34) & ">", "")
                    sHTML = sHTML.Replace("</p>", "")
                    Dim B As Byte() = System.Text.Encoding.Unicode.GetBytes(sHTML)
                    textControl1.Load(B, DocumentType, s)
                Else
                    ' HTML without "</p>" is decoded again as UTF-8 and loaded through the string
                    ' overload instead. This matches the UTF-8 bytes that Save produces for HTML.
                    textControl1.Load(System.Text.Encoding.UTF8.GetString(DocumentContent).ToString, StringStreamType.HTMLFormat, s)
                End If
            Else
                ' For non-HTML formats a load failure is reported and the method returns before
                ' the page settings below are copied.
                Try
                    textControl1.Load(DocumentContent, DocumentType, s)
                Catch ex As Exception
                    briteZoGeneral.ShowSystemError()
                    Exit Sub
                End Try

            End If
            ' The page size and margins read into LoadSettings are applied to the control. Save
            ' copies them back out, so the document's page setup survives a round trip.
            textControl1.PageSize = s.PageSize
            textControl1.PageMargins = s.PageMargins
        End If

    End Sub

    ''' <summary>
    ''' Overridable. The event handlers, not this method, decide where the bytes go. The steps are:
    ''' copy the page setup, serialize, raise SaveDocument, and then either report the error or mark
    ''' the document saved.
    ''' </summary>
    Public Overridable Sub Save(Optional CloseAfterwards As Boolean = False)
        Dim DocContent As Byte() = Nothing
        Dim DocumentSaveSettings As New SaveSettings
        DocumentSaveSettings.PageSize = textControl1.PageSize
        DocumentSaveSettings.PageMargins = textControl1.PageMargins
        Dim f As BinaryStreamType
        ' A StreamType field that was never assigned is zero, and then format 64 is used. Any
        ' other DocumentType is carried over to BinaryStreamType by its numeric value, except HTML,
        ' which is saved as text below.
        If IsNothing(DocumentType) OrElse DocumentType = CType(0, StreamType) Then
            f = CType(64, BinaryStreamType)
        Else
            f = DocumentType
        End If


        Try
            ' HTML is written through the string overload and stored as UTF-8 bytes. Every other
            ' type is written as binary in format f.
            If DocumentType = StreamType.HTMLFormat Then
                Dim sHTML As String = Nothing
                textControl1.Save(sHTML, StringStreamType.HTMLFormat)
                DocContent = System.Text.Encoding.UTF8.GetBytes(sHTML)
            Else
                textControl1.Save(DocContent, f)
            End If
        Catch ex As Exception
            briteZoGeneral.ShowSystemError()
            ' A serialization failure ends Save before the event is raised, so the document stays
            ' dirty and the form stays open.
            Exit Sub
        End Try
        Dim bErrors As Boolean = False
        ' With no handler attached, RaiseEvent does nothing and bErrors stays False, so the save
        ' counts as successful.
        RaiseEvent SaveDocument(DocContent, bErrors)
        DocContent = Nothing
        If bErrors Then
            briteZoGeneral.ShowSystemError()
        Else
            ' Only reached on success: WasUpdated is set and the dirty flag cleared. Clearing the
            ' flag first lets the Close below pass the FormClosing check without a prompt.
            Me._WasUpdated = True
            FileHandler1.DocumentDirty = False
            If CloseAfterwards Then
                Me.Close()
            End If

        End If


    End Sub

End Class
End Namespace
