' Hosts a rich text editor where a template document is edited and merge fields are inserted as
' text fields, then serialised and handed back to the form's owner. The owner sets
' DocumentContent, MergeFields and TemplateName before showing the form. On load, the merge-field
' menu is built from MergeFields and the bytes are loaded into the control. Menu, toolbar and
' context-menu handlers mostly forward to the control or to a few public methods, and each
' drop-down recomputes which of its items are enabled when it opens. Edits mark FileHandler1
' dirty, which drives the close and open prompts; saving raises SaveTemplate with the bytes and
' clears that flag only on success. Header/footer activation events keep m_ActiveHeaderFooter
' current, and that field gates the header/footer toolbar buttons and the navigation methods.
Imports System.ComponentModel

#Region " briteZoGeneral "
Namespace briteZoForms
Public Class talvilixTemplateDesigner

#Region " Properties "
    ''' <summary>
    ''' Internal-format bytes (the format the merger reads) loaded into the editor when the form loads. Saving does not write back to
    ''' this property.
    ''' </summary>
    Public Property DocumentContent As Byte()

    ''' <summary>
    ''' Each entry becomes one item on the merge-field menu when the form loads, so the list must be
    ''' assigned before the form is shown, because a For Each over Nothing throws. Entries are
    ''' grouped into a submenu only while consecutive entries share the same DisplayTable, so the
    ''' list should be ordered by DisplayTable.
    ''' </summary>
    Public Property MergeFields As List(Of fenmeVex.talvilixDocument.MergeField)
    ''' <summary>
    ''' Appended to the translated caption after " : " when it is not empty. VB string comparison
    ''' treats Nothing like an empty string, so leaving it unset gives the bare caption.
    ''' </summary>
    Public Property TemplateName As String

    ''' <summary>
    ''' Set to True through its backing field only at the end of a successful SaveTemplateDocument,
    ''' and never reset. After the form closes, the owner can use it to tell whether at least one
    ''' save went through.
    ''' </summary>
    Public ReadOnly Property WasUpdated As Boolean

#End Region

#Region " Protected Variables "

    ''' <summary>
    ''' Holds the dirty flag and the file name used by the close and open prompts.
    ''' textControl1_Changed sets the flag and a successful SaveTemplateDocument clears it.
    ''' </summary>
    Private FileHandler1 As New talvilixFileHandler

    Private m_LoadFileOnCreate As Boolean = False

#End Region
    ''' <summary>
    ''' The header or footer currently being edited, or Nothing while the main text is active. Only
    ''' the HeaderFooterActivated and HeaderFooterDeactivated handlers change it.
    ''' EnableToolbarButtons and the three header/footer navigation methods read it.
    ''' </summary>
    Private m_ActiveHeaderFooter As TXTextControl.HeaderFooter



    Public Sub New()
        MyBase.New()
        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()

        ' The bars are attached after InitializeComponent because the controls only exist once it
        ' has run. From then on the text control updates the button bar, both rulers and the
        ' status bar itself.
        With TextControl1
            .ButtonBar = ButtonBar1
            .RulerBar = RulerBar1
            .VerticalRulerBar = RulerBar2
            .StatusBar = StatusBar1
        End With

    End Sub

#Region "CloseFormEvent"
    ''' <summary>
    ''' Runs for every way of closing the form: Exit, Save and Close, and the window's close box.
    ''' With unsaved changes the user is asked to confirm; answering No cancels the close, and Yes
    ''' lets the form close without saving. After a successful save the dirty flag is already False,
    ''' so no question is asked.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If FileHandler1.DocumentDirty Then
            If talvilixMsg("{Conf_CloseNotSave}", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, Me.Text, System.Windows.Forms.MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No Then
                ' don't save… cancel the close
                e.Cancel = True
            End If
        End If

    End Sub
#End Region

#Region " Public Properties "

    ''' <summary>
    ''' CanCopy, CanPaste, CanUndo and CanRedo pass the control's state straight through.
    ''' EnableToolbarButtons reads them to enable the edit buttons.
    ''' </summary>
    Public ReadOnly Property CanCopy() As Boolean
        Get
            Return TextControl1.CanCopy
        End Get
    End Property

    Public ReadOnly Property CanPaste() As Boolean
        Get
            Return TextControl1.CanPaste
        End Get
    End Property

    Public ReadOnly Property CanUndo() As Boolean
        Get
            Return TextControl1.CanUndo
        End Get
    End Property

    Public ReadOnly Property CanRedo() As Boolean
        Get
            Return TextControl1.CanRedo
        End Get
    End Property

    Public WriteOnly Property LoadFileOnCreate() As Boolean
        Set(ByVal Value As Boolean)
            m_LoadFileOnCreate = Value
        End Set
    End Property

    Private Sub mnuHelp_AboutTXTextControlWords_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelp_AboutTXTextControlWords.Click
        talvilixAppVars.ThisApp.ShowAboutBox()
    End Sub

#End Region

#Region " Menu "

#Region " File "
    ''' <summary>
    ''' Saves without closing. A failed serialisation or a handler-reported error is shown, and the
    ''' form stays open with its dirty flag unchanged.
    ''' </summary>
    Private Sub mnuFile_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Save.Click
        SaveTemplateDocument(False)
    End Sub

    ''' <summary>
    ''' Closes only if the save fully succeeds. Because the dirty flag is cleared first, the close
    ''' that follows skips the confirmation in frmMain_FormClosing.
    ''' </summary>
    Private Sub mnuFile_SaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_SaveClose.Click
        SaveTemplateDocument(True)
    End Sub

    Private Sub mnuFile_Export_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            FileHandler1.Export()

        Catch ex As Exception
            ShowSystemError()
        End Try
    End Sub

    ''' <summary>
    ''' The dialog receives the control itself, so any change it makes applies directly to the
    ''' document being edited.
    ''' </summary>
    Private Sub mnuFile_PageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_PageSetup.Click
        ' Show Page Setup dialog with current TextControl as parameter
        Dim fPageSetup As New talvilixPageSetup
        fPageSetup.ShowDialog(TextControl1)
    End Sub

    Private Sub mnuFile_PrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_PrintPreview.Click


        ' The preview uses the form caption as the document title, the same way Print does.
        PrintPreview()
    End Sub

    Private Sub mnuFile_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Print.Click
        Print()
    End Sub

    Private Sub mnuFile_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Exit.Click
        Me.Close()
    End Sub

#End Region

#Region " Table "
    ''' <summary>
    ''' Recomputed each time the Table menu opens, because the active table depends on the current
    ''' input position. Outside a table GetItem returns Nothing, so Properties and Split are
    ''' disabled. Split additionally needs the table to report CanSplit. The split click handlers
    ''' rely on this to avoid calling Split on Nothing.
    ''' </summary>
    Private Sub mnuTable_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable.DropDownOpening
        ' get active table
        Dim table As TXTextControl.Table = TextControl1.Tables.GetItem()

        ' Properties
        mnuTable_Properties.Enabled = (Not table Is Nothing)

        ' gridlines
        mnuTable_GridLines.Checked = TextControl1.Tables.GridLines

        ' split
        If Not table Is Nothing Then
            mnuTable_Split.Enabled = table.CanSplit
        Else
            mnuTable_Split.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The four row and column click handlers below call GetItem() without a null check. They rely
    ''' on this handler having disabled their items whenever no table is active.
    ''' </summary>
    Private Sub mnuTable_Insert_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Insert.DropDownOpening
        ' table insertion is possible if a new table can be added 
        ' at the current position
        mnuTable_Insert_Table.Enabled = TextControl1.Tables.CanAdd

        ' get active table
        Dim table As TXTextControl.Table = TextControl1.Tables.GetItem()

        If table Is Nothing Then

            ' disable insert item
            mnuTable_Insert_ColumnToTheLeft.Enabled = False
            mnuTable_Insert_ColumnToTheRight.Enabled = False
            mnuTable_Insert_RowAbove.Enabled = False
            mnuTable_Insert_RowBelow.Enabled = False
        Else

            ' can add if the active position is within a table
            ' returns false if a table is selected
            mnuTable_Insert_ColumnToTheLeft.Enabled = table.Columns.CanAdd
            mnuTable_Insert_ColumnToTheRight.Enabled = table.Columns.CanAdd
            mnuTable_Insert_RowAbove.Enabled = table.Rows.CanAdd
            mnuTable_Insert_RowBelow.Enabled = table.Rows.CanAdd
        End If

    End Sub

    Private Sub mnuTable_Insert_Table_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Insert_Table.Click
        ' The insert-table dialog receives the control and inserts into it directly at the current
        ' input position.
        Dim fTableInsert As New talvilixInsertTable
        fTableInsert.tx = TextControl1
        fTableInsert.ShowDialog()
    End Sub

    ''' <summary>
    ''' Only reachable while mnuTable_Insert_Popup has enabled this item, which guarantees GetItem()
    ''' returns a table here.
    ''' </summary>
    Private Sub mnuTable_Insert_ColumnToTheLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Insert_ColumnToTheLeft.Click
        ' Add a column to the left of the column at the InputPosition
        ' The column width of the column is adjusted automatically
        TextControl1.Tables.GetItem().Columns.Add(TXTextControl.TableAddPosition.Before)
    End Sub

    Private Sub mnuTable_Insert_ColumnToTheRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Insert_ColumnToTheRight.Click
        ' Add a column to the right of the column at the InputPosition
        ' The column width of the column is adjusted automatically
        TextControl1.Tables.GetItem().Columns.Add(TXTextControl.TableAddPosition.After)
    End Sub

    ''' <summary>
    ''' As with the column inserts, the row inserts depend on the drop-down handler to ensure a
    ''' table is active.
    ''' </summary>
    Private Sub mnuTable_Insert_RowAbove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Insert_RowAbove.Click
        ' Add one row above the row at the InputPosition
        TextControl1.Tables.GetItem().Rows.Add(TXTextControl.TableAddPosition.Before, 1)
    End Sub

    Private Sub mnuTable_Insert_RowBelow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Insert_RowBelow.Click
        ' Add one row below the row at the InputPosition
        TextControl1.Tables.GetItem().Rows.Add(TXTextControl.TableAddPosition.After, 1)
    End Sub

    ''' <summary>
    ''' Recomputed on opening so that the delete click handlers, which call GetItem() without
    ''' checks, are only reachable while a table is active.
    ''' </summary>
    Private Sub mnuTable_Delete_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Delete.DropDownOpening
        ' get active table
        Dim table As TXTextControl.Table = TextControl1.Tables.GetItem()

        If table Is Nothing Then

            ' disable Delete item
            mnuTable_Delete_Table.Enabled = False
            mnuTable_Delete_Column.Enabled = False
            mnuTable_Delete_Rows.Enabled = False
        Else

            ' Delete table is possible if the active position is within a table
            ' and the table is not selected
            mnuTable_Delete_Table.Enabled = table.Columns.CanRemove
            mnuTable_Delete_Column.Enabled = table.Columns.CanRemove
            mnuTable_Delete_Rows.Enabled = table.Rows.CanRemove
        End If


    End Sub

    Private Sub mnuTable_Delete_Table_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Delete_Table.Click
        ' Delete table
        TextControl1.Tables.Remove()
    End Sub

    ''' <summary>
    ''' Removes the column at the input position. The item is enabled only when the table reported
    ''' Columns.CanRemove as the menu opened.
    ''' </summary>
    Private Sub mnuTable_Delete_Column_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Delete_Column.Click
        ' Delete column
        TextControl1.Tables.GetItem().Columns.Remove()
    End Sub

    ''' <summary>
    ''' Removes the row at the input position. The item is enabled only when the table reported
    ''' Rows.CanRemove as the menu opened.
    ''' </summary>
    Private Sub mnuTable_Delete_Rows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Delete_Rows.Click
        ' Delete 1 row at InputPosition
        TextControl1.Tables.GetItem().Rows.Remove()
    End Sub

    ''' <summary>
    ''' Only reachable after mnuTable_Popup has confirmed there is an active table that can be
    ''' split.
    ''' </summary>
    Private Sub mnuTable_Split_Above_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Split_Above.Click
        ' Split table at current row and add new row above
        TextControl1.Tables.GetItem().Split(TXTextControl.TableAddPosition.Before)
    End Sub

    Private Sub mnuTable_Split_Below_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Split_Below.Click
        ' Split table at current row and add new row below
        TextControl1.Tables.GetItem().Split(TXTextControl.TableAddPosition.After)
    End Sub

    ''' <summary>
    ''' Row and cell are looked up only inside a table, so outside one all three stay Nothing and
    ''' all three select items are disabled. The click handlers below chain GetItem() calls without
    ''' null checks and depend on this.
    ''' </summary>
    Private Sub mnuTable_Select_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Select.DropDownOpening
        Dim t As TXTextControl.Table = Nothing
        Dim r As TXTextControl.TableRow = Nothing
        Dim c As TXTextControl.TableCell = Nothing

        t = TextControl1.Tables.GetItem()
        If Not t Is Nothing Then
            r = t.Rows.GetItem()
            c = t.Cells.GetItem()
        End If

        ' table select is only possible within a table (table or cell)
        mnuTable_Select_Table.Enabled = (Not t Is Nothing)
        mnuTable_Select_Row.Enabled = (Not r Is Nothing)
        mnuTable_Select_Cell.Enabled = (Not c Is Nothing)

    End Sub

    Private Sub mnuTable_Select_Table_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Select_Table.Click
        ' Select table at current Input position
        TextControl1.Tables.GetItem().Select()
    End Sub

    Private Sub mnuTable_Select_Row_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Select_Row.Click
        ' Select table row at current Input position
        TextControl1.Tables.GetItem().Rows.GetItem().Select()
    End Sub

    Private Sub mnuTable_Select_Cell_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Select_Cell.Click
        ' Select table cell at current Input position
        TextControl1.Tables.GetItem().Cells.GetItem().Select()
    End Sub

    ''' <summary>
    ''' mnuTable_Popup mirrors the resulting value in the menu check mark the next time the menu
    ''' opens.
    ''' </summary>
    Private Sub mnuTable_GridLines_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_GridLines.Click
        ' Hide/show table gridlines
        TextControl1.Tables.GridLines = Not TextControl1.Tables.GridLines
    End Sub

    Private Sub mnuTable_Properties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTable_Properties.Click
        ' Show Table properties dialog
        TextControl1.TableFormatDialog()
    End Sub
#End Region

#Region " Format "

    ''' <summary>
    ''' The Image and Text Frame items are enabled only when the control's GetItem returns an item.
    ''' The header/footer lookup sits in an empty Catch, so a failure there never stops the menu
    ''' from opening; the item then keeps whatever enabled state it already had.
    ''' </summary>
    Private Sub mnuFormat_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat.DropDownOpening
        mnuFormat_Image.Enabled = (Not TextControl1.Images.GetItem() Is Nothing)
        mnuFormat_TextFrame.Enabled = (Not TextControl1.TextFrames.GetItem() Is Nothing)
        mnuFormat_TextFrameMarkerLines.Checked = TextControl1.TextFrameMarkerLines

        ' HeaderAttributes
        Try
            mnuFormat_HeadersAndFooters.Enabled = (Not TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Header) Is Nothing) _
                OrElse (Not TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Footer) Is Nothing)
        Catch
        End Try

    End Sub

    Private Sub mnuFormat_Character_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_Character.Click
        ' Show Font dialog
        TextControl1.FontDialog()
    End Sub

    Private Sub mnuFormat_Paragraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_Paragraph.Click
        ' Show ParagraphFormatDialog 
        TextControl1.ParagraphFormatDialog()
    End Sub

    Private Sub mnuFormat_Tabs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_Tabs.Click
        ' Show Tabulator dialog
        TextControl1.TabDialog()
    End Sub

    Private Sub mnuFormat_Styles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_Styles.Click
        ' Show style dialog
        TextControl1.FormattingStylesDialog()
    End Sub

    ''' <summary>
    ''' Errors from the header settings dialog are shown to the user instead of propagating out of
    ''' the menu event.
    ''' </summary>
    Private Sub mnuFormat_HeadersAndFooters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_HeadersAndFooters.Click
        Try
            ' Change sections header/footer properties
            HeaderAttributes()
        Catch ex As Exception
            ShowSystemError()
        End Try
    End Sub

    Private Sub mnuFormat_Image_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_Image.Click
        ' Show image properties dialog
        TextControl1.ImageAttributesDialog()
    End Sub

    Private Sub mnuFormat_TextFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_TextFrame.Click
        ' Show text frame properties dialog
        TextControl1.TextFrameAttributesDialog()
    End Sub

    Private Sub mnuFormat_TextFrameMarkerLines_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_TextFrameMarkerLines.Click
        ' Show/hide TextFrameMarkerLines
        TextControl1.TextFrameMarkerLines = Not TextControl1.TextFrameMarkerLines
    End Sub

    ''' <summary>
    ''' ColorDialog1 is shared by the three colour commands and keeps its last Color, so the
    ''' previously picked colour is preselected. Cancelling leaves the document unchanged. Here the
    ''' colour applies to the selected text only.
    ''' </summary>
    Private Sub mnuFormat_TextColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_TextColor.Click
        If ColorDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        TextControl1.Selection.ForeColor = ColorDialog1.Color
    End Sub

    Private Sub mnuFormat_TextbackgroundColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_TextbackgroundColor.Click
        If ColorDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        TextControl1.Selection.TextBackColor = ColorDialog1.Color

    End Sub

    ''' <summary>
    ''' Unlike the two text colours, this sets the control's own BackColor, so it affects the whole
    ''' editing surface rather than the selection.
    ''' </summary>
    Private Sub mnuFormat_DocumentBackgroundColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_DocumentBackgroundColor.Click
        If ColorDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        TextControl1.BackColor = ColorDialog1.Color
    End Sub

#End Region

#Region " Format-BulletsAndNumbering "

    ''' <summary>
    ''' The level range is kept within 1 to 10. At level 10 only Decrease is enabled, at level 1
    ''' only Increase, and with NoList both are disabled. The click handlers below do no range check
    ''' of their own.
    ''' </summary>
    Private Sub mnuFormat_BulletsAndNumbering_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering.DropDownOpening
        ' increase level is only possible if list type is not NoList and level is less than 10
        mnuFormat_BulletsAndNumbering_IncreaseLevel.Enabled = _
            (TextControl1.Selection.ListFormat.Type <> TXTextControl.ListType.NoList) AndAlso _
            (TextControl1.Selection.ListFormat.Level < 10)

        ' decrease level is only possible if list type is not NoList and level is greater than 1
        mnuFormat_BulletsAndNumbering_DecreaseLevel.Enabled = _
           (TextControl1.Selection.ListFormat.Type <> TXTextControl.ListType.NoList) AndAlso _
           (TextControl1.Selection.ListFormat.Level > 1)

    End Sub

    Private Sub mnuFormat_BulletsAndNumbering_Attributes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering_Attributes.Click
        ' Show ListFormat properties dialog
        TextControl1.ListFormatDialog()
    End Sub

    ''' <summary>
    ''' Level and indent move together so each level is indented one hanging indent further. For
    ''' example, Level 2 with LeftIndent 720 and HangingIndent 360 becomes Level 3 with LeftIndent
    ''' 1080.
    ''' </summary>
    Private Sub mnuFormat_BulletsAndNumbering_IncreaseLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering_IncreaseLevel.Click
        ' Increase list level
        With TextControl1.Selection.ListFormat
            .Level += 1
        End With

        ' Update the LeftIndent of the ListFormat at the current InputPosition
        With TextControl1.Selection.ListFormat
            .LeftIndent += TextControl1.Selection.ListFormat.HangingIndent
        End With

    End Sub

    ''' <summary>
    ''' Mirror of the increase handler. If HangingIndent has not changed in between, increasing then
    ''' decreasing returns LeftIndent to its original value, for example 1080 back to 720.
    ''' </summary>
    Private Sub mnuFormat_BulletsAndNumbering_DecreaseLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering_DecreaseLevel.Click
        ' Decrease list level
        With TextControl1.Selection.ListFormat
            .Level -= 1
        End With

        ' Update the LeftIndent of the ListFormat at the current InputPosition
        With TextControl1.Selection.ListFormat
            .LeftIndent -= TextControl1.Selection.ListFormat.HangingIndent
        End With

    End Sub

    ''' <summary>
    ''' Type is set to Numbered before the format, so this and the four other number-format commands
    ''' also turn a bulleted or unlisted paragraph into a numbered list.
    ''' </summary>
    Private Sub mnuFormat_BulletsAndNumbering_ArabicNumbers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering_ArabicNumbers.Click
        ' Set the NumberFormat at the current InputPosition to ArabicNumbers
        TextControl1.Selection.ListFormat.Type = TXTextControl.ListType.Numbered
        TextControl1.Selection.ListFormat.NumberFormat = TXTextControl.NumberFormat.ArabicNumbers
    End Sub

    Private Sub mnuFormat_BulletsAndNumbering_CapitalLetters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering_CapitalLetters.Click
        ' Set the NumberFormat at the current InputPosition to CapitalLetters
        TextControl1.Selection.ListFormat.Type = TXTextControl.ListType.Numbered
        TextControl1.Selection.ListFormat.NumberFormat = TXTextControl.NumberFormat.CapitalLetters
    End Sub

    Private Sub mnuFormat_BulletsAndNumbering_Letters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering_Letters.Click
        ' Set the NumberFormat at the current InputPosition to Letters
        TextControl1.Selection.ListFormat.Type = TXTextControl.ListType.Numbered
        TextControl1.Selection.ListFormat.NumberFormat = TXTextControl.NumberFormat.Letters
    End Sub

    Private Sub mnuFormat_BulletsAndNumbering_RomanNumbers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering_RomanNumbers.Click
        ' Set the NumberFormat at the current InputPosition to RomanNumbers
        TextControl1.Selection.ListFormat.Type = TXTextControl.ListType.Numbered
        TextControl1.Selection.ListFormat.NumberFormat = TXTextControl.NumberFormat.RomanNumbers
    End Sub

    Private Sub mnuFormat_BulletsAndNumbering_SmallRomanNumbers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering_SmallRomanNumbers.Click
        ' Set the NumberFormat at the current InputPosition to SmallRomanNumbers
        TextControl1.Selection.ListFormat.Type = TXTextControl.ListType.Numbered
        TextControl1.Selection.ListFormat.NumberFormat = TXTextControl.NumberFormat.SmallRomanNumbers
    End Sub

    ''' <summary>
    ''' Only the list type changes; any number format set earlier by the numbering commands is left
    ''' in place.
    ''' </summary>
    Private Sub mnuFormat_BulletsAndNumbering_Bullets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat_BulletsAndNumbering_Bullets.Click
        ' Set the ListType for the current InputPosition to Bullets
        TextControl1.Selection.ListFormat.Type = TXTextControl.ListType.Bulleted
    End Sub

#End Region

#Region " Insert "


    Private Sub mnuInsert_Image_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsert_Image.Click
        ' Add image from file to current InputPosition
        Dim img As New TXTextControl.Image()

        TextControl1.Images.Add(img, TXTextControl.HorizontalAlignment.Left, -1, CType(8, TXTextControl.ImageInsertionMode))
    End Sub


    Private Sub mnuInsert_TextFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsert_TextFrame.Click
        ' Add text frame to current InputPosition
        Dim size As Size = New Size(2000, 1000)
        Dim tf As New TXTextControl.TextFrame(size)
        TextControl1.TextFrames.Add(tf, TXTextControl.HorizontalAlignment.Left, -1, CType(8, TXTextControl.TextFrameInsertionMode))

    End Sub

    ''' <summary>
    ''' ChrW(12) is the form-feed character. Assigning it to Selection.Text replaces any selected
    ''' text with the break rather than inserting beside it.
    ''' </summary>
    Private Sub mnuInsert_PageBreak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsert_PageBreak.Click
        ' Insert page break at current InputPosition
        TextControl1.Selection.Text = ChrW(12)
    End Sub

#End Region

#Region " View "
    ''' <summary>
    ''' Check marks and the headers-and-footers item are recomputed each time the View menu opens.
    ''' Headers and footers can only be entered from page view, so that item is disabled in normal
    ''' view.
    ''' </summary>
    Private Sub mnuView_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView.DropDownOpening
        ' ViewMode
        mnuView_Normal.Checked = (TextControl1.ViewMode = TXTextControl.ViewMode.Normal)
        mnuView_PageLayout.Checked = (TextControl1.ViewMode = TXTextControl.ViewMode.PageView)

        ' Toolbar
        mnuView_Toolbar.Checked = (toolStrip1.Visible)

        ' ButtonBar
        mnuView_ButtonBar.Checked = ButtonBar1.Visible

        ' Statusbar
        mnuView_StatusBar.Checked = StatusBar1.Visible

        ' HorizontalRuler
        mnuView_HorizontalRuler.Checked = RulerBar1.Visible

        ' VerticalRuler
        mnuView_VerticalRuler.Checked = RulerBar2.Visible

        ' HeadersAndFooters
        mnuView_HeadersAndFooters.Enabled = (TextControl1.ViewMode = TXTextControl.ViewMode.PageView)


    End Sub

    Private Sub mnuView_Normal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Normal.Click
        TextControl1.ViewMode = TXTextControl.ViewMode.Normal
    End Sub

    Private Sub mnuView_PageLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_PageLayout.Click
        TextControl1.ViewMode = TXTextControl.ViewMode.PageView
    End Sub

    ''' <summary>
    ''' If the document has no header or footer yet, one is added first so there is something to
    ''' activate. The first-page header is preferred, then the ordinary header; if neither exists,
    ''' nothing is activated. Any failure is shown instead of thrown.
    ''' </summary>
    Private Sub mnuView_HeadersAndFooters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_HeadersAndFooters.Click
        Try
            If TextControl1.HeadersAndFooters.Count = 0 Then
                ' default header and footer
                TextControl1.HeadersAndFooters.Add(CType(32911, TXTextControl.HeaderFooterType))
            End If

            TextControl1.HeaderFooterActivationStyle = CType(49152, TXTextControl.HeaderFooterActivationStyle)

            ' first try to activate the first page header
            Dim hf As TXTextControl.HeaderFooter = TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstPageHeader)
            If hf Is Nothing Then
                hf = TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Header)
            End If

            If Not hf Is Nothing Then
                ' Activate the HeaderFooter
                hf.Activate()
            End If
        Catch ex As Exception
            ShowSystemError()
        End Try

    End Sub

    Private Sub mnuView_Toolbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Toolbar.Click
        ' Toggle Toolbar
        toolStrip1.Visible = Not toolStrip1.Visible
    End Sub

    Private Sub mnuView_ButtonBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_ButtonBar.Click
        ' Toggle ButtonBar
        ButtonBar1.Visible = Not ButtonBar1.Visible
    End Sub

    Private Sub mnuView_StatusBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_StatusBar.Click
        ' Toggle Statusbar
        StatusBar1.Visible = Not StatusBar1.Visible
    End Sub

    Private Sub mnuView_HorizontalRuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_HorizontalRuler.Click
        ' Toggle Horizontal RulerBar
        RulerBar1.Visible = Not RulerBar1.Visible
    End Sub

    Private Sub mnuView_VerticalRuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_VerticalRuler.Click
        ' Toggle Vertical RulerBar
        RulerBar2.Visible = Not RulerBar2.Visible
    End Sub

    ''' <summary>
    ''' Ticks the preset that exactly equals the current ZoomFactor. A zoom that matches no preset,
    ''' such as 120, leaves every item unchecked. This runs on the Zoom item's Click rather than on
    ''' opening a drop-down.
    ''' </summary>
    Private Sub mnuView_Zoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Zoom.Click
        mnuView_Zoom_25.Checked = (TextControl1.ZoomFactor = 25.0)
        mnuView_Zoom_50.Checked = (TextControl1.ZoomFactor = 50.0)
        mnuView_Zoom_75.Checked = (TextControl1.ZoomFactor = 75.0)
        mnuView_Zoom_100.Checked = (TextControl1.ZoomFactor = 100.0)
        mnuView_Zoom_150.Checked = (TextControl1.ZoomFactor = 150.0)
        mnuView_Zoom_200.Checked = (TextControl1.ZoomFactor = 200.0)
        mnuView_Zoom_300.Checked = (TextControl1.ZoomFactor = 300.0)
    End Sub

    Private Sub mnuView_Zoom_25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Zoom_25.Click
        TextControl1.ZoomFactor = 25.0
    End Sub

    Private Sub mnuView_Zoom_50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Zoom_50.Click
        TextControl1.ZoomFactor = 50.0
    End Sub

    Private Sub mnuView_Zoom_75_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Zoom_75.Click
        TextControl1.ZoomFactor = 75.0
    End Sub

    Private Sub mnuView_Zoom_100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Zoom_100.Click
        TextControl1.ZoomFactor = 100.0
    End Sub

    Private Sub mnuView_Zoom_150_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Zoom_150.Click
        TextControl1.ZoomFactor = 150.0
    End Sub

    Private Sub mnuView_Zoom_200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Zoom_200.Click
        TextControl1.ZoomFactor = 200.0
    End Sub

    Private Sub mnuView_Zoom_300_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Zoom_300.Click
        TextControl1.ZoomFactor = 300
    End Sub
#End Region

#Region " Edit "

    ''' <summary>
    ''' Cut is enabled from CanCopy because there is no separate cut check; both act on the
    ''' selection. The captions name the pending action: "Undo " followed by the control's
    ''' UndoActionName, and likewise for Redo.
    ''' </summary>
    Private Sub mnuEdit_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.DropDownOpening
        mnuEdit_Undo.Enabled = TextControl1.CanUndo()

        mnuEdit_Redo.Enabled = TextControl1.CanRedo()

        mnuEdit_Cut.Enabled = TextControl1.CanCopy()

        mnuEdit_Copy.Enabled = TextControl1.CanCopy()

        mnuEdit_Paste.Enabled = TextControl1.CanPaste()

        mnuEdit_Undo.Text = "Undo " + TextControl1.UndoActionName
        mnuEdit_Redo.Text = "Redo " + TextControl1.RedoActionName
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
        ' Same action as the toolbar's Clear button, applied to the control's current selection.
        TextControl1.Clear()
    End Sub

    Private Sub mnuEdit_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_SelectAll.Click
        TextControl1.SelectAll()
    End Sub

    Private Sub mnuEdit_Find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Find.Click
        Find()
    End Sub

    Private Sub mnuEdit_Replace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Replace.Click
        TextControl1.Replace()
    End Sub

#End Region

#End Region


#Region " TextControl Events "

#Region " ObjectmouseClick "
    Private Sub textControl1_ImageRightClicked(ByVal sender As System.Object, ByVal e As TXTextControl.ImageEventArgs) Handles TextControl1.ImageRightClicked
        ' ContextMenu_Images is shown relative to the form, so the screen cursor position is
        ' converted to the form's client coordinates.
        ContextMenu_Images.Show(Me, PointToClient(Cursor.Position))
    End Sub
    Private Sub textControl1_TextFrameRightClicked(ByVal sender As System.Object, ByVal e As TXTextControl.TextFrameEventArgs) Handles TextControl1.TextFrameRightClicked
        ' If the control reports no text frame at the click, the plain text menu is shown instead
        ' of the frame menu.
        If TextControl1.TextFrames.GetItem() Is Nothing Then
            'Show default context menu
            ContextMenu_Text.Show(Me, PointToClient(Cursor.Position))
        Else
            'show context menu for frames
            ContextMenu_TextFrames.Show(Me, PointToClient(Cursor.Position))
        End If
    End Sub

    ''' <summary>
    ''' The event's X and Y are already relative to TextControl1, so the menu is shown on that
    ''' control without any coordinate conversion.
    ''' </summary>
    Private Sub textControl1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextControl1.MouseDown
        Dim textPosition As Point = New Point(e.X, e.Y)

        'show default context menu on text control
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ContextMenu_Text.Show(TextControl1, textPosition)
        End If
    End Sub

    ''' <summary>
    ''' Every change marks the document dirty, which is what frmMain_FormClosing and FileOpen check
    ''' before discarding work. The toolbar is refreshed because undo and copy availability may have
    ''' changed.
    ''' </summary>
    Private Sub textControl1_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextControl1.Changed
        FileHandler1.DocumentDirty = True
        EnableToolbarButtons()
    End Sub

    Private Sub textControl1_DocumentLinkClicked(ByVal sender As System.Object, ByVal e As TXTextControl.DocumentLinkEventArgs) Handles TextControl1.DocumentLinkClicked

        ' Scroll to the linked text field
        e.DocumentLink.DocumentTarget.ScrollTo()

    End Sub

    ''' <summary>
    ''' Moving the input position can change the selection, and with it whether cut, copy and paste
    ''' are possible.
    ''' </summary>
    Private Sub textControl1_InputPositionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextControl1.InputPositionChanged
        EnableToolbarButtons()
    End Sub

    ''' <summary>
    ''' The field is set before the refresh so that EnableToolbarButtons sees the active header or
    ''' footer and enables its four buttons.
    ''' </summary>
    Private Sub textControl1_HeaderFooterActivated(ByVal sender As System.Object, ByVal e As TXTextControl.HeaderFooterEventArgs) Handles TextControl1.HeaderFooterActivated
        m_ActiveHeaderFooter = e.HeaderFooter
        EnableToolbarButtons()
    End Sub

    ''' <summary>
    ''' The field is cleared before the refresh so the header/footer buttons are disabled again once
    ''' the main text is active.
    ''' </summary>
    Private Sub textControl1_HeaderFooterDeactivated(ByVal sender As System.Object, ByVal e As TXTextControl.HeaderFooterEventArgs) Handles TextControl1.HeaderFooterDeactivated
        m_ActiveHeaderFooter = Nothing
        EnableToolbarButtons()
    End Sub

    Private Sub textControl1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextControl1.GotFocus
        EnableToolbarButtons()
    End Sub


#End Region

#End Region

#Region "File-Public Methods"
    ''' <summary>
    ''' With unsaved changes the user picks Yes, No or Cancel. Yes saves through FileHandler1 first.
    ''' No discards the changes and continues. Cancel leaves everything as it is.
    ''' </summary>
    Public Sub FileOpen()
        If FileHandler1.DocumentDirty Then
            Dim result As DialogResult
            result = MessageBox.Show("Save changes to " + Me.Text + "?", "Question", MessageBoxButtons.YesNoCancel)
            If result = DialogResult.Yes Then
                'save file
                FileHandler1.FileSave()
                ' If FileHandler1 still has no file name after saving, the open is abandoned so
                ' the current document is not replaced.
                If FileHandler1.DocumentFileName = "" Then Return
            ElseIf result = DialogResult.Cancel Then
                Return
            End If
        End If

        ' show the open dialog
        FileHandler1.DocumentFileName = ""
        FileHandler1.FileOpen()
        ' The caption becomes the loaded file's name, replacing the template caption. Print and
        ' PrintPreview then use it as the document title.
        Me.Text = FileHandler1.DocumentFileName
    End Sub

    Public Sub Print()
        ' The form caption is passed as the print job's document title.
        TextControl1.Print(Me.Text)
    End Sub
    Public Sub PrintPreview()
        ' Preview file with titel of form
        TextControl1.PrintPreview(Me.Text)
    End Sub
#End Region


#Region "Edit-Public Methods"
  
    Public Sub Cut()
        'Cut
        TextControl1.Cut()
    End Sub

    Public Sub Copy()
        'Copy
        TextControl1.Copy()
    End Sub

    Public Sub Paste()
        'Paste
        TextControl1.Paste()

    End Sub

    Public Sub Undo()
        'Undo
        TextControl1.Undo()
    End Sub

    Public Sub Redo()
        'Redo
        TextControl1.Redo()
    End Sub

    Public Sub Find()
        'Find
        TextControl1.Find()
    End Sub
#End Region

#Region "Format-Public Methods"
    Public Sub About()
        ' Show About Dialog
        talvilixAppVars.ThisApp.ShowAboutBox()

    End Sub

    ''' <summary>
    ''' The settings dialog receives the control and changes header/footer properties on it directly
    ''' while shown modally.
    ''' </summary>
    Public Sub HeaderAttributes()
        ' Change sections header/footer properties
        Dim fHeaderSettings As New talvilixHeaderSettings
        fHeaderSettings.tx = TextControl1
        fHeaderSettings.ShowDialog()
    End Sub

    ''' <summary>
    ''' Maps Header to Footer, Footer to Header, FirstPageHeader to FirstPageFooter, and
    ''' FirstPageFooter to FirstPageHeader. The ?. operator makes each branch do nothing when the
    ''' counterpart does not exist. Any other header/footer type, or no active one, also does
    ''' nothing. Activating the counterpart raises HeaderFooterActivated, which updates
    ''' m_ActiveHeaderFooter.
    ''' </summary>
    Public Sub SwitchBetweenHeaderAndFooter()
        ' Switch between between header and footer if current 
        ' active HeaderFooter is Header or Footer
        If Not m_ActiveHeaderFooter Is Nothing Then
            If m_ActiveHeaderFooter.Type = TXTextControl.HeaderFooterType.Header Then
                TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Footer)?.Activate()
            ElseIf m_ActiveHeaderFooter.Type = TXTextControl.HeaderFooterType.Footer Then
                TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Header)?.Activate()
            ElseIf m_ActiveHeaderFooter.Type = TXTextControl.HeaderFooterType.FirstPageHeader Then
                TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstPageFooter)?.Activate()
            ElseIf m_ActiveHeaderFooter.Type = TXTextControl.HeaderFooterType.FirstPageFooter Then
                TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstPageHeader)?.Activate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only an ordinary Header or Footer moves to its first-page counterpart. GetItem's result is
    ''' used without a null check. If the first-page counterpart does not exist, the exception is
    ''' swallowed by the empty Catch and the current header or footer stays active.
    ''' </summary>
    Public Sub GoToFirstPage()
        ' Activate first page header or footer if current HeaderFooter is an other page 
        ' ( Between, first, even, last, linked to... )
        If Not m_ActiveHeaderFooter Is Nothing Then
            Try
                If m_ActiveHeaderFooter.Type = TXTextControl.HeaderFooterType.Header Then
                    TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstPageHeader).Activate()
                ElseIf m_ActiveHeaderFooter.Type = TXTextControl.HeaderFooterType.Footer Then
                    TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstPageFooter).Activate()
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' The reverse of GoToFirstPage: a first-page header or footer moves to the ordinary one. The
    ''' ?. operator makes it a no-op when the ordinary one does not exist.
    ''' </summary>
    Public Sub GoToDefault()
        ' Activate default header or footer if current HeaderFooter is default header or footer for first page
        If Not m_ActiveHeaderFooter Is Nothing Then
            If m_ActiveHeaderFooter.Type = TXTextControl.HeaderFooterType.FirstPageHeader Then
                TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Header)?.Activate()
            ElseIf m_ActiveHeaderFooter.Type = TXTextControl.HeaderFooterType.FirstPageFooter Then
                TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Footer)?.Activate()
            End If
        End If
    End Sub


#End Region

#Region "Enable Toolar Items"

    ''' <summary>
    ''' The numbers are positions in toolStrip1.Items, so adding, removing or reordering toolbar
    ''' items changes which button each line affects. Three buttons follow CanCopy because cut and
    ''' clear act on the selection, just as copy does.
    ''' </summary>
    Public Sub EnableToolbarButtons()
        ' Set toolbar buttons availability depending on the document state

        toolStrip1.Items(5).Enabled = CanCopy
        toolStrip1.Items(6).Enabled = CanCopy
        toolStrip1.Items(7).Enabled = CanPaste
        toolStrip1.Items(8).Enabled = CanCopy

        toolStrip1.Items(10).Enabled = CanUndo
        toolStrip1.Items(11).Enabled = CanRedo

        ' Items 14 to 17 are enabled only while a header or footer is active. The navigation
        ' methods they call do nothing without one.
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

#Region "Toolbar Item Clicked Methods"
  

   
    Private Sub toolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton3.Click
        ' Same save-without-closing path as the File menu's Save item.
        SaveTemplateDocument(False)
    End Sub

    Private Sub toolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton4.Click
        'Print current file
        Print()
    End Sub

    Private Sub toolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton5.Click
        'Preview current file
        PrintPreview()

    End Sub

    Private Sub toolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton6.Click
        'Cut
        Cut()
    End Sub

    Private Sub toolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton7.Click
        'Copy
        Copy()
    End Sub

    Private Sub toolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton8.Click
        'Paste
        Paste()
    End Sub

    Private Sub toolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton9.Click
        'Clear
        textControl1.Clear()
    End Sub

    Private Sub toolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton10.Click
        'Undo
        Undo()
    End Sub

    Private Sub toolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton11.Click
        'Redo
        Redo()
    End Sub

    Private Sub toolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton12.Click
        'Find
        Find()
    End Sub



    Private Sub toolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton14.Click
        'HeaderAttributes
        HeaderAttributes()
    End Sub

    Private Sub toolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton13.Click
        ' Switch between header and footer if current HeaderFooter is Header or Footer
        SwitchBetweenHeaderAndFooter()
    End Sub

    Private Sub toolStripButton15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton15.Click
        ' Activate default header or footer if current HeaderFooter is default header or footer 
        ' for first page
        GoToDefault()
    End Sub

    Private Sub toolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButton16.Click
        ' Activate first page header or footer if current HeaderFooter is an other page 
        ' ( Between, first, even, last, linked to... )
        GoToFirstPage()
    End Sub


#End Region

#Region " ContextMenu Text "
    Private Sub ContextMenu_Text_Popup(ByVal sender As System.Object, ByVal e As CancelEventArgs) Handles ContextMenu_Text.Opening
        ' Table Properties is enabled only when GetItem finds a table at the input position. Cut,
        ' copy and paste follow the current selection and clipboard state each time the menu
        ' opens.
        ContextMenu_Text_TableProperties.Enabled = (Not Me.textControl1.Tables.GetItem Is Nothing)

        ' check clipboard contents
        ContextMenu_Text_Cut.Enabled = Me.textControl1.CanCopy()
        ContextMenu_Text_Copy.Enabled = Me.textControl1.CanCopy()
        ContextMenu_Text_Paste.Enabled = Me.textControl1.CanPaste()

    End Sub

#End Region

#Region " ContextMenu Images "

    Private Sub ContextMenu_Images_Popup(ByVal sender As System.Object, ByVal e As CancelEventArgs) Handles ContextMenu_Images.Opening
        ' check clipboard contents for Cut menu
        ContextMenu_Images_Cut.Enabled = Me.textControl1.CanCopy()
        ContextMenu_Images_Copy.Enabled = Me.textControl1.CanCopy()
        ContextMenu_Images_Paste.Enabled = Me.textControl1.CanPaste()
    End Sub

#End Region

#Region " ContextMenu TextFrames "

    Private Sub ContextMenu_TextFrames_Popup(ByVal sender As System.Object, ByVal e As CancelEventArgs) Handles ContextMenu_TextFrames.Opening
        ' check clipboard contents for Cut menu
        ContextMenu_TextFrames_Cut.Enabled = Me.textControl1.CanCopy()
        ContextMenu_TextFrames_Copy.Enabled = Me.textControl1.CanCopy()
        ContextMenu_TextFrames_Paste.Enabled = Me.textControl1.CanPaste()
    End Sub

#End Region

#Region "ContextMenu Text Clicked-Menu Method"
    Private Sub ContextMenu_TextFrames_Cut_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ContextMenu_TextFrames_Cut.Click
        ' Context-menu edit commands go through the same public Cut, Copy and Paste methods as the
        ' menu bar and toolbar.
        Cut()
    End Sub

    Private Sub ContextMenu_TextFrames_Copy_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ContextMenu_TextFrames_Copy.Click
        Copy()
    End Sub

    Private Sub ContextMenu_TextFrames_Paste_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ContextMenu_TextFrames_Paste.Click
        Paste()
    End Sub

    Private Sub ContextMenu_TextFrames_FormatTextFrame_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ContextMenu_TextFrames_FormatTextFrame.Click
        ' Show TextFrame properties dialog
        TextControl1.TextFrameAttributesDialog()
    End Sub

    Private Sub ContextMenu_Images_Cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_Images_Cut.Click
        Cut()
    End Sub

    Private Sub ContextMenu_Images_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_Images_Copy.Click
        Copy()
    End Sub

    Private Sub ContextMenu_Images_Paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_Images_Paste.Click
        Paste()
    End Sub

    Private Sub ContextMenu_Images_FormatImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_Images_FormatImage.Click
        Me.textControl1.ImageAttributesDialog()

    End Sub

    Private Sub ContextMenu_Text_Cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_Text_Cut.Click
        Cut()
    End Sub

    Private Sub ContextMenu_Text_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_Text_Copy.Click
        Copy()
    End Sub
    Private Sub ContextMenu_Text_Paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_Text_Paste.Click
        Paste()
    End Sub

    Private Sub ContextMenu_Text_Character_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_Text_Character.Click
        TextControl1.FontDialog()
    End Sub

    Private Sub ContextMenu_Text_Paragraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_Text_Paragraph.Click
        TextControl1.ParagraphFormatDialog()
    End Sub

    Private Sub ContextMenu_Text_BulletsAndNumbering_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_Text_BulletsAndNumbering.Click
        TextControl1.ListFormatDialog()
    End Sub

    Private Sub ContextMenu_Text_InsertTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_Text_InsertTable.Click
        ' Same dialog setup as the Table menu's insert item: the dialog gets the control and
        ' inserts into it directly.
        Dim fTableInsert As New talvilixInsertTable
        fTableInsert.tx = TextControl1
        fTableInsert.ShowDialog()
    End Sub
    Private Sub ContextMenu_Text_TableProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_Text_TableProperties.Click
        TextControl1.TableFormatDialog()
    End Sub
#End Region

#Region "Load MergeField-Textfield"
    ''' <summary>
    ''' Raised by SaveTemplateDocument with the serialised internal-format bytes. A handler that fails must set
    ''' Errors to True. DocumentContent is never updated from a save, so these bytes reach the owner
    ''' only through this event.
    ''' </summary>
    Protected Event SaveTemplate(ByVal TemplateContent() As Byte, ByRef Errors As Boolean)
    ''' <summary>
    ''' The caption is the translated editor title, plus " : " and TemplateName when a name is set.
    ''' The merge-field menu is then built before the document is loaded. If MergeFields was never
    ''' assigned, the exception in PopulateMergeFields leaves Load before any document is loaded.
    ''' </summary>
    Private Sub talvilixTemplateDesigner_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = talvilixAppVars.ThisApp.TranslateText("{EditTmpl}") & IIf(Me.TemplateName <> String.Empty, " : " & Me.TemplateName, String.Empty)
        PopulateMergeFields()

        LoadTemplateDocument()

    End Sub

    ''' <summary>
    ''' Loads DocumentContent in the internal format. When DocumentContent is Nothing the control keeps
    ''' its empty document. If loading throws, the error is shown and page settings and field flags
    ''' are not applied.
    ''' </summary>
    Sub LoadTemplateDocument()
        ' With no content the empty document stays, and the page size and margins are not taken
        ' from anywhere.
        If Me.DocumentContent Is Nothing Then Exit Sub
        ' Load fills these settings with the page size and margins read from the data, and they
        ' are copied onto the control below. SaveTemplateDocument copies them back into its
        ' SaveSettings, so the page layout survives a load-save round trip.
        Dim myLoadSetting As New TXTextControl.LoadSettings()
        Try
            ' Reads the DocumentContent property's backing field, so it uses the same bytes the
            ' owner assigned.
            textControl1.Load(_DocumentContent, TXTextControl.BinaryStreamType.InternalUnicodeFormat, myLoadSetting)
        Catch ex As Exception
            ShowSystemError()
            Exit Sub
        End Try
        textControl1.PageSize = myLoadSetting.PageSize
        textControl1.PageMargins = myLoadSetting.PageMargins


        '## set doubleclickevent for all TextFields in Maintext to true ###################
        If Not Me.textControl1.TextFields Is Nothing Then
            For Each tf As TXTextControl.TextField In Me.textControl1.TextFields
                tf.DoubleClickEvent = True
            Next
        End If

        '## set header first page ##########################################################
        Dim hf As TXTextControl.HeaderFooter = Me.textControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstPageHeader)
        If Not hf Is Nothing Then
            If Not hf.TextFields Is Nothing Then
                For Each tf As TXTextControl.TextField In hf.TextFields
                    tf.DoubleClickEvent = True
                Next
            End If
        End If
        '## set header #####################################################################
        hf = Me.textControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Header)
        If Not hf Is Nothing Then
            If Not hf.TextFields Is Nothing Then
                For Each tf As TXTextControl.TextField In hf.TextFields
                    tf.DoubleClickEvent = True
                Next
            End If
        End If

        '## set footer first page ##########################################################
        hf = Me.textControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstPageFooter)
        If Not hf Is Nothing Then
            If Not hf.TextFields Is Nothing Then
                For Each tf As TXTextControl.TextField In hf.TextFields
                    tf.DoubleClickEvent = True
                Next
            End If
        End If
        '## set footer #####################################################################
        hf = Me.textControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Footer)
        If Not hf Is Nothing Then
            If Not hf.TextFields Is Nothing Then
                For Each tf As TXTextControl.TextField In hf.TextFields
                    tf.DoubleClickEvent = True
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the control in the internal format and hands the bytes to SaveTemplate handlers.
    ''' WasUpdated and the dirty flag change only after serialising succeeds and no handler reports
    ''' an error. CloseAfterwards closes the form only on that same success path, so a failed
    ''' save-and-close leaves the form open with its changes intact.
    ''' </summary>
    Public Overridable Sub SaveTemplateDocument(Optional ByVal CloseAfterwards As Boolean = False)
        ' Save fills myContent through its ByRef parameter with the serialised document.
        Dim myContent As Byte() = Nothing
        Dim mySettings As New TXTextControl.SaveSettings()

        ' Page size and margins are written into the settings so the saved bytes carry the same
        ' layout that LoadTemplateDocument restores onto the control.
        mySettings.PageSize = Me.textControl1.PageSize
        mySettings.PageMargins = Me.textControl1.PageMargins

        Try
            Me.textControl1.Save(myContent, TXTextControl.BinaryStreamType.InternalUnicodeFormat, mySettings)
        Catch ex As Exception
            ShowSystemError()
            Exit Sub
        Finally
            ' The Finally block runs on both the success path and the Exit Sub in the Catch, so
            ' the settings reference is always released.
            mySettings = Nothing
        End Try
        ' Handlers receive bError by reference and set it to True to fail the save. If no handler
        ' is attached, RaiseEvent does nothing, bError stays False and the save counts as
        ' successful.
        Dim bError As Boolean = False
        RaiseEvent SaveTemplate(myContent, bError)
        ' The method drops its own reference as soon as the event returns, so a handler that needs
        ' the bytes must use or keep them during the event.
        myContent = Nothing
        If bError Then
            ShowSystemError()
            Exit Sub
        End If

        ' The dirty flag is cleared before Close so that frmMain_FormClosing does not ask about
        ' unsaved changes after a successful save-and-close.
        _WasUpdated = True
        FileHandler1.DocumentDirty = False
        If CloseAfterwards Then Me.Close()

    End Sub


    ''' <summary>
    ''' Builds the merge-field menu by walking MergeFields in order. A new submenu starts whenever
    ''' DisplayTable differs from the previous entry's. For example, tables A, A, B give two
    ''' submenus, while A, B, A give three, with A appearing twice. Each item's Tag keeps the
    ''' field's string form so MergeFieldMenuItem_Click can rebuild it. This relies on MergeField's
    ''' ToString output being accepted by its string constructor.
    ''' </summary>
    Private Sub PopulateMergeFields()
        ' The caption is translated in place, so this must run once per form. A second call would
        ' translate the already translated text and append duplicate submenus.
        Me.mnuMergeFields.Text = talvilixAppVars.ThisApp.TranslateText(Me.mnuMergeFields.Text)
        Dim iCurrentDisplayTable As String = String.Empty
        Dim CurrentDisplayTableMenu As System.Windows.Forms.ToolStripMenuItem = Nothing
        Dim currentMenu As System.Windows.Forms.ToolStripMenuItem = Nothing
        For Each MF As fenmeVex.talvilixDocument.MergeField In Me.MergeFields
            If MF.DisplayTable <> iCurrentDisplayTable Then
                iCurrentDisplayTable = MF.DisplayTable
                ' The submenu caption is the translated table name, and the submenu stays current
                ' for the following entries until DisplayTable changes again.
                CurrentDisplayTableMenu = New Windows.Forms.ToolStripMenuItem(talvilixAppVars.ThisApp.TranslateText(MF.DisplayTable))
                Me.mnuMergeFields.DropDownItems.Add(CurrentDisplayTableMenu)
            End If
            currentMenu = New Windows.Forms.ToolStripMenuItem
            currentMenu.Text = talvilixAppVars.ThisApp.TranslateText(MF.DisplayText)
            currentMenu.Tag = MF.ToString()
            AddHandler currentMenu.Click, AddressOf MergeFieldMenuItem_Click
            ' Each field item goes under the most recently created submenu, which is why the
            ' grouping depends on the list's order.
            CurrentDisplayTableMenu.DropDownItems.Add(currentMenu)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the MergeField from the clicked item's Tag string and inserts it as a text field.
    ''' </summary>
    Private Sub MergeFieldMenuItem_Click(sender As Object, e As EventArgs)
        AddMergeField(New fenmeVex.talvilixDocument.MergeField(CStr(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag)))
    End Sub

    ''' <summary>
    ''' Creates a text field whose Name is the merge field's string form, which
    ''' textControl1_TextFieldDoubleClicked parses back when the name contains "|". The visible text
    ''' is the translated display text wrapped in braces. The field cannot be edited but can be
    ''' deleted. DoubleClickEvent is set so a double-click raises the deletion prompt, matching the
    ''' fields LoadTemplateDocument prepares after loading.
    ''' </summary>
    Private Sub AddMergeField(Field As fenmeVex.talvilixDocument.MergeField)
        Dim iTextField As New TXTextControl.TextField
        iTextField.Name = Field.ToString
        iTextField.Text = "{" & talvilixAppVars.ThisApp.TranslateText(Field.DisplayText) & "}"
        iTextField.Editable = False
        iTextField.Deleteable = True
        iTextField.ShowActivated = True
        iTextField.DoubledInputPosition = True
        iTextField.DoubleClickEvent = True
        ' Adding through the control's TextFields collection places the field in the control and
        ' raises Changed, so the document is marked dirty.
        textControl1.TextFields.Add(iTextField)

    End Sub

    ''' <summary>
    ''' A name containing "|" is treated as a merge field and shown by its FullDisplayText. Any
    ''' other name is shown as it is.
    ''' </summary>
    Private Sub textControl1_TextFieldDoubleClicked(sender As Object, e As TXTextControl.TextFieldEventArgs) Handles textControl1.TextFieldDoubleClicked
        Dim tfName As String = String.Empty
        If e.TextField.Name.Contains("|") Then
            Dim tfMerge As New fenmeVex.talvilixDocument.MergeField(e.TextField.Name)
            tfName = tfMerge.FullDisplayText
        Else
            tfName = e.TextField.Name
        End If
        ' Any answer other than No removes the double-clicked field from the control's main-text
        ' TextFields collection.
        If briteZoGeneral.talvilixMsg("{Conf_TxtFldDel}  " & vbCrLf & vbCrLf & "     " & tfName,
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, "",
                                MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.No Then

            textControl1.TextFields.Remove(e.TextField)
        End If
    End Sub

#End Region

End Class
End Namespace
#End Region
