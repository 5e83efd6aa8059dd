' Shows one or more documents in the txcDoc text control and lets the user step between them,
' print, save, email or watermark them. An empty DocumentSource means ObjectNumbers hold stored
' document ids, which GetDocument reads; otherwise each entry is an object code whose merge data
' GetStandardDocument combines with the DocumentBase template. _Index picks the current
' ObjectNumbers entry and is shared by loading, Prev/Next navigation and PrintSave. After a
' template load, the table row holding InvoiceLines merge fields is expanded into one row per
' detail record. Files the control cannot show are written to a temp folder and opened outside the
' viewer.
Imports fenmeVex
Imports briteZo.briteZoGeneral
Imports Tools.CslGeneral
Imports TXTextControl

Namespace WinForms
Public Class DocumentViewer
    Inherits briteZo.briteZoForms.cslDocumentViewer
    ''' <summary>
    ''' Empty selects stored documents; a letter code selects the standard-document merge source,
    ''' and "I" also blocks editing and the save and store options in PrintSave.
    ''' </summary>
    Private _DocumentSource As String
    ''' <summary>
    ''' For stored documents GetDocument fills this from the record; for standard documents it must
    ''' already hold the template bytes that LoadDocument merges.
    ''' </summary>
    Private _DocumentBase() As Byte
    ''' <summary>
    ''' For stored documents Val turns the current entry into a record id; for standard documents
    ''' the entry is the object code and becomes DocumentRef.
    ''' </summary>
    Private _ObjectNumbers() As String
    ''' <summary>
    ''' True shows the Prev/Next toolbar items, prevents edit mode on load and makes PrintSave
    ''' reload every entry in turn.
    ''' </summary>
    Private _MultiDoc As Boolean
    Private _DocumentDesc As String
    Private _DocumentRef As String
    Private _IsEditable As Boolean
    Private _DocumentTitle As String
    ''' <summary>
    ''' Zero-based position in _ObjectNumbers; Prev/Next keep it within 0 and the upper bound, and a
    ''' MultiDoc PrintSave leaves it at the last entry.
    ''' </summary>
    Private _Index As Integer = 0
    Private _Watermark As String
    Private _WatermarkColor As Color

    Public Property Watermark() As String
        Get
            Return _Watermark
        End Get
        Set(ByVal value As String)
            _Watermark = value
        End Set
    End Property
    Public Property DocumentDesc() As String
        Get
            Return _DocumentDesc
        End Get
        Set(ByVal value As String)
            _DocumentDesc = value
        End Set
    End Property
    Public Property DocumentRef() As String
        Get
            Return _DocumentRef
        End Get
        Set(ByVal value As String)
            _DocumentRef = value
        End Set
    End Property

    Public Property DocumentSource() As String
        Get
            Return _DocumentSource
        End Get
        Set(ByVal value As String)
            _DocumentSource = value
        End Set
    End Property
    Public Property DocumentBase() As Byte()
        Get
            Return _DocumentBase
        End Get
        Set(ByVal value As Byte())
            _DocumentBase = value
        End Set
    End Property

    Public Property ObjectNumbers() As String()
        Get
            Return _ObjectNumbers
        End Get
        Set(ByVal value As String())
            _ObjectNumbers = value
        End Set
    End Property
    Public Property MultiDoc() As Boolean
        Get
            Return _MultiDoc
        End Get
        Set(ByVal value As Boolean)
            _MultiDoc = value
        End Set
    End Property
    ''' <summary>
    ''' Each read serializes the current control contents into a new buffer in InternalFormat, so
    ''' later edits in the control are included.
    ''' </summary>
    Public ReadOnly Property Content() As Byte()
        Get
            Dim Buffer() As Byte = Nothing
            Me.txcDoc.Save(Buffer, TXTextControl.BinaryStreamType.InternalFormat)
            Return Buffer
        End Get
    End Property
    Public Property IsEditable() As Boolean
        Get
            Return _IsEditable
        End Get
        Set(ByVal value As Boolean)
            _IsEditable = value
        End Set
    End Property
    Public Property DocumentTitle() As String
        Get
            Return _DocumentTitle
        End Get
        Set(ByVal value As String)
            _DocumentTitle = value
        End Set
    End Property
    Public Property WatermarkColor() As Color
        Get
            Return _WatermarkColor
        End Get
        Set(ByVal value As Color)
            _WatermarkColor = value
        End Set
    End Property

    Private Sub DocumentViewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Both loaders read _ObjectNumbers(_Index), so ObjectNumbers needs at least one entry
        ' before load; an unset source compares equal to String.Empty in VB and also goes to
        ' GetDocument.
        If Me.DocumentSource = String.Empty Then
            GetDocument()
        Else
            GetStandardDocument()
        End If
        ' Edit mode is switched on only for a single document whose source is not "I"; otherwise
        ' the control keeps its default mode.
        If Me.IsEditable AndAlso Not Me.MultiDoc AndAlso Not Me.DocumentSource = "I" Then Me.txcDoc.EditMode = TXTextControl.EditMode.Edit
        ' The watermark is added after the document is loaded so that its pages exist; a blank or
        ' whitespace-only watermark adds nothing.
        If Not String.IsNullOrWhiteSpace(Me.Watermark) Then PrintPreviewWatermark()
    End Sub

    ''' <summary>
    ''' Loads the stored record for the current entry, shows an error and returns False when it
    ''' cannot be read or found, then shows the bytes in the control or hands them to an outside
    ''' program.
    ''' </summary>
    Private Function GetDocument() As Boolean
        Dim DocStored As Boolean = False

        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        Dim Doc As New TallyProCommon.Document
        ' Val reads the leading numeric part, so "12abc" gives id 12 and a non-numeric entry gives
        ' 0.
        Doc.Id = Val(Me._ObjectNumbers(_Index))
        If Not Doc.GetData() Then
            ShowSystemError()
            Return False
        End If

        If Not Doc.RecordFound Then
            ShowError("Document Not Found")
            Return False
        End If

        _DocumentBase = Doc.GetDocument(DocStored)
        ' A True DocStored is treated as a failure here, so nothing is loaded into the control.
        If DocStored Then
            ShowSystemError()
            Return False
        End If

        ' A document type of 0, or a file name whose type the file handler does not report as
        ' viewable, sends the bytes to an outside program instead of the control.
        If Doc.DocumentType = 0 OrElse Not briteZo.cslFileHandler.IsViewableFileType(Doc.FileName) Then
            LoadNonViewableDocument(Doc)
        Else
            LoadDocument(_DocumentBase, Doc.DocumentType)
        End If
    End Function

    ''' <summary>
    ''' Writes _DocumentBase, not bytes read from the passed record, so it must run after
    ''' _DocumentBase is set; it then opens the file and leaves a message with the path in the
    ''' control.
    ''' </summary>
    Private Sub LoadNonViewableDocument(Document As TallyProCommon.Document)
        Dim FileName As String = String.Empty

        Try
            ' UserFolder is joined without a separator, so it has to end with one for the temp
            ' folder to sit inside it.
            Dim TempFolder As String = String.Format("{0}DocumentsTemp", briteZo.cslAppVars.ThisApp.UserFolder)
            If Not IO.Directory.Exists(TempFolder) Then IO.Directory.CreateDirectory(TempFolder)
            Dim LocalName As String = IO.Path.GetFileName(Document.FileName)
            FileName = String.Format("{0}\{1}", TempFolder, LocalName)
            ' Avoids overwriting earlier copies: if report.pdf exists it tries 1_report.pdf,
            ' 2_report.pdf and so on, keeping the first free name.
            If IO.File.Exists(FileName) Then
                For SuffixNumber As Integer = 1 To Integer.MaxValue
                    FileName = String.Format("{0}\{1}_{2}", TempFolder, SuffixNumber.ToString, LocalName)
                    If Not IO.File.Exists(FileName) Then Exit For
                Next
            End If

            ' The StreamWriter only supplies a file stream; the bytes go through the BinaryWriter
            ' unchanged, with no text encoding applied.
            Using OutputFile As New IO.StreamWriter(FileName)
                Using binaryWriter As New IO.BinaryWriter(OutputFile.BaseStream)
                    binaryWriter.Write(_DocumentBase, 0, _DocumentBase.Length)
                    OutputFile.Close()
                    binaryWriter.Close()
                End Using
            End Using

            ' Starting a process on a file path opens it with the program associated with its
            ' extension.
            Process.Start(FileName)
        Catch ex As Exception
            ' Any failure in creating the folder, writing or launching shows the system error, and
            ' the control is still reset afterwards.
            ShowSystemError()
        End Try
        Me.txcDoc.ResetContents()
        Me.txcDoc.Text = briteZo.cslAppVars.ThisApp.TranslateText("{Msg_OpenDocRegVwr}") + FileName
    End Sub

    ''' <summary>
    ''' Fetches merge data for the current object code, sets DocumentRef, DocumentDesc, Title and
    ''' Header, then merges it with _DocumentBase; shows an error and returns False when no data
    ''' comes back.
    ''' </summary>
    Private Function GetStandardDocument() As Boolean
        Dim Errors As Boolean = False
        Dim dtMergeData As DataSet

        dtMergeData = Document.GetStandardDocumentMergeData(Me._DocumentSource, Me._ObjectNumbers(_Index), Errors)
        If Errors Or dtMergeData Is Nothing Then
            ShowSystemError()
            Return False
        End If

        Me.DocumentRef = Me._ObjectNumbers(_Index)
        ' Title is read before it is set to "View Document", so only the first load can yield
        ' "Invoice Preview" or "Invoice Draft"; a later Prev/Next reload of an "I" source gives
        ' "Invoice". An unlisted code keeps the previous description.
        Select Case Me._DocumentSource
            Case "S" : Me.DocumentDesc = "Client Document"
            Case "O" : Me.DocumentDesc = "Client Contact Document"
            Case "C" : Me.DocumentDesc = "Job Document"
            Case "T" : Me.DocumentDesc = "Employee Document"
            Case "I"
                If Me.Title = "Preview Document" Then
                    Me.DocumentDesc = "Invoice Preview"
                ElseIf Me.Title = "Draft" Then
                    Me.DocumentDesc = "Invoice Draft"
                Else
                    Me.DocumentDesc = "Invoice"
                End If
            Case "M" : Me.DocumentDesc = "Statement"
        End Select

        Me.Title = "View Document"
        Me.Header = "View " + Me.DocumentDesc + " : " + Me.DocumentRef
        LoadDocument(Me._DocumentBase, dtMergeData)
    End Function

    ''' <summary>
    ''' Example: the InvoiceLines row is row 2 and the detail table has 3 rows; 3 rows are inserted
    ''' after row 2, rows 3 to 5 are filled column by column, then row 2 is removed so the lines
    ''' start at row 2.
    ''' </summary>
    Private Sub InvoiceViewer_AfterLoadFromTemplate() Handles Me.AfterLoadFromTemplate
        Dim StartRow As SByte = 0
        Dim ColumnOrder As Dictionary(Of Byte, String) = Nothing
        Dim Val As String = ""
        Dim LineRow As Int16 = 0

        Dim tblInvoiceLines As TXTextControl.Table = FindDocumentLinesTable(StartRow, ColumnOrder)
        If tblInvoiceLines IsNot Nothing Then
            LineRow = StartRow + 1
            ' The second table of MergeData holds the line records; with no rows only the field
            ' row is removed.
            If Me.MergeData.Tables(1).Rows.Count > 0 Then
                ' The caret is moved into the field row so the new rows are added after it.
                txcDoc.Selection.Start = tblInvoiceLines.Cells.GetItem(StartRow, 1).Start
                tblInvoiceLines.Rows.Add(TXTextControl.TableAddPosition.After, Me.MergeData.Tables(1).Rows.Count)
                For Each drDetail As DataRow In Me.MergeData.Tables(1).Rows
                    For Each kpColumn As KeyValuePair(Of Byte, String) In ColumnOrder
                        ' A field missing from the detail table writes an empty cell instead of
                        ' failing.
                        If Me.MergeData.Tables(1).Columns.Contains(kpColumn.Value) Then
                            Val = NotNull(drDetail(kpColumn.Value))
                        Else
                            Val = ""
                        End If
                        tblInvoiceLines.Cells.GetItem(LineRow, kpColumn.Key).Text = Val
                    Next
                    LineRow += 1
                Next
            End If
            ' Deleting the field row leaves only the filled line rows in the table.
            tblInvoiceLines.Rows.GetItem(StartRow).Select()
            tblInvoiceLines.Rows.Remove()
        End If
    End Sub

    ''' <summary>
    ''' Returns the first table that has a cell with an InvoiceLines merge field, with StartRow set
    ''' to that field's row and ColumnOrder mapping each column on that row to its field name;
    ''' returns Nothing when no table has one.
    ''' </summary>
    Private Function FindDocumentLinesTable(ByRef StartRow As SByte, ByRef ColumnOrder As Dictionary(Of Byte, String)) As TXTextControl.Table
        Dim Found As Boolean = False
        Dim FoundInvoiceLine As Boolean = False

        If Me.txcDoc.Tables Is Nothing OrElse Me.txcDoc.Tables.Count <= 0 Then Return Nothing
        ColumnOrder = New Dictionary(Of Byte, String)
        ' -1 marks no row found yet; as an SByte, StartRow can only hold rows up to 127, and
        ' ColumnOrder keys are Bytes, so columns run to 255.
        StartRow = -1

        For Each oTable As TXTextControl.Table In Me.txcDoc.Tables
            For Each TblCell As TXTextControl.TableCell In oTable.Cells
                If TblCell.Text = "" Then Continue For
                ' Once a field row is known, reaching a cell on a later row ends the scan of that
                ' table, so only the first field row is collected.
                If StartRow <> -1 AndAlso TblCell.Row > StartRow Then Exit For
                Found = False
                Dim Field As fenmeVex.cslDocument.MergeField = GetMergeFieldFromText(TblCell.Text, Found)
                If Found AndAlso Field.DataTable = "InvoiceLines" Then
                    FoundInvoiceLine = True
                    StartRow = TblCell.Row
                    ColumnOrder.Add(TblCell.Column, Field.FieldName)
                End If
            Next
            ' The matching table is returned after its scan, and tables after it are not examined.
            If FoundInvoiceLine Then
                Return oTable
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Prev and Next show only for MultiDoc, and the save/print item shows only for standard
    ''' documents, since DocumentSource is empty for stored ones.
    ''' </summary>
    Public Overrides Sub SetToolbars()
        MyBase.SetToolbars()
        briteZo.cslAppVars.ThisApp.SetToolbarVisibility("DocPreview", True)
        briteZo.cslAppVars.ThisApp.SetToolbarItemVisibility("DocPreview", "DocPrevDoc", Me.MultiDoc)
        briteZo.cslAppVars.ThisApp.SetToolbarItemVisibility("DocPreview", "DocNextDoc", Me.MultiDoc)
        briteZo.cslAppVars.ThisApp.SetToolbarItemVisibility("DocPreview", "DocSavePrint", Me.DocumentSource <> String.Empty)
    End Sub

    Public Overrides Sub ProcessToolbarClick(ByVal Target As String, ByVal Parameter As String)
        MyBase.ProcessToolbarClick(Target, Parameter)
        Select Case Target
            Case "PrintWatermark"
                ' InputBox returns "" both for cancel and for cleared text, and either ends the
                ' action.
                Dim WatermarkText As String = InputBox("Enter Watermark Text", "Print With Watermark", "DRAFT")
                If WatermarkText = "" Then Exit Sub
                Me.Watermark = WatermarkText
                PrintWatermark()
            Case "EmailPDF"
                Dim oDoc As String = ""
                ExportToPdf(oDoc)
                ' An empty path after the export ends the action before any email editor opens.
                If oDoc = "" Then Exit Sub
                Dim Recipent As String() = TallyProCommon.TpApp.GetRecipent(Me.DocumentRef, Me.DocumentSource)
                Dim EmailEditor As New EmailEditor
                briteZo.cslAppVars.ThisApp.LoadChildForm("EmailViewer", EmailEditor, "", "", True)
                If Me.DocumentTitle <> "" Then EmailEditor.Subject = Me.DocumentTitle
                EmailEditor.AddAttachment(oDoc)
                ' With Nothing no recipient is added; otherwise elements 1 and 0 are passed to
                ' AddRecipient in that order as a To recipient.
                If Not IsNothing(Recipent) Then
                    EmailEditor.AddRecipient(Recipent(1), Recipent(0), briteZo.briteZoForms.cslEmailEditor.RecipientTypes.[To])
                End If

            Case "PrevDoc"
                If _Index <= 0 Then Exit Sub
                _Index -= 1
                If Me._DocumentSource = "" Then
                    GetDocument()
                Else
                    GetStandardDocument()
                End If
            Case "NextDoc"
                ' With a single entry the upper bound is 0, so Next never moves.
                If _Index >= _ObjectNumbers.GetUpperBound(0) Then Exit Sub
                _Index += 1
                If Me._DocumentSource = "" Then
                    GetDocument()
                Else
                    GetStandardDocument()
                End If
            Case "PrintSave"
                PrintSave()

        End Select
    End Sub

    ''' <summary>
    ''' Asks which of print, save and store action to do, picks a printer if printing, then handles
    ''' each ObjectNumbers entry, reloading it first only when MultiDoc is set.
    ''' </summary>
    Private Sub PrintSave()
        Dim print As Boolean
        Dim save As Boolean
        Dim storeAction As Boolean
        Dim printer As Printing.PrintDocument = Nothing

        Using Options As New StandardLetterSaveOptions
            ' For invoices saving and storing an action are turned off and locked, leaving only
            ' printing.
            If Me.DocumentSource = "I" Then
                Options.chkSave.Checked = False
                Options.chkStoreAction.Checked = False
                Options.chkSave.Enabled = False
                Options.chkStoreAction.Enabled = False
            End If
            Options.ShowDialog()
            If Options.DialogResult = DialogResult.Cancel Then Exit Sub
            print = Options.Print
            save = Options.Save
            storeAction = Options.StoreAction
        End Using

        If print Then
            Using Dialog As New PrintDialog
                printer = New Printing.PrintDocument
                Dialog.Document = printer
                ' The one PrintDocument chosen here is reused for every entry printed below.
                If Dialog.ShowDialog = DialogResult.Cancel Then Exit Sub
            End Using
        End If
        For PrintIndex As Integer = 0 To Me.ObjectNumbers.GetUpperBound(0)
            If Me.MultiDoc Then
                _Index = PrintIndex
                If Me._DocumentSource = "" Then
                    GetDocument()
                Else
                    GetStandardDocument()
                End If
            End If
            If print Then
                ' Example: the second entry with reference R is printed under the name "Document 2
                ' [R]".
                printer.DocumentName = String.Format("Document {0} [{1}]", (PrintIndex + 1).ToString, Me.DocumentRef)
                Me.txcDoc.Print(printer)
            End If
            If save Then
                Dim DocBuffer As Byte() = Nothing
                ' Saved in the same internal Unicode format that DocumentType records, so the
                ' stored bytes can later load into the control again.
                Me.txcDoc.Save(DocBuffer, TXTextControl.BinaryStreamType.InternalUnicodeFormat)
                Dim doc As New TallyProCommon.Document
                doc.AppObject = Me._DocumentSource
                doc.ObjectCode = Me.DocumentRef
                doc.Author = briteZo.cslAppVars.ThisApp.CurrentUser.FullName
                doc.DocumentType = TXTextControl.StreamType.InternalUnicodeFormat
                doc.DocDate = Date.Now
                doc.Title = String.Format("Standard Document: {0}", Me.DocumentTitle)
                doc.FileName = "StandardDocument.doc"
                doc.AddDocument(DocBuffer)
            End If
            If storeAction Then
                ' Print and save give "New Standard Document Printed and Saved: Title"; print only
                ' gives "New Standard Document Printed: Title", because {2} sits between the two
                ' parts.
                Dim actionNotes As Object = String.Format("New Standard Document {0}{2}{1}: {3}",
                                            IIf(print, "Printed", String.Empty),
                                            IIf(save, "Saved", String.Empty),
                                            IIf(print And save, " and ", String.Empty),
                                            Me.DocumentTitle)
                ' The action is logged for the current source and reference, with the user number
                ' taken from the fenmeVex application variables.
                TallyProCommon.TpApp.AddAction(fenmeVex.cslAppVars.ThisApp.CurrentUser.UserNumber, Nothing, Me._DocumentSource, Me.DocumentRef, Date.Now, actionNotes, False, 0)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Attaches printDocument_PrintPage to the PrintDocument handed to txcDoc.Print, so the
    ''' watermark text is drawn by that handler; cancelling the dialog prints nothing.
    ''' </summary>
    Private Sub PrintWatermark()
        Dim oPrintDocument As Printing.PrintDocument = Nothing
        Using PrintDialog As New PrintDialog
            oPrintDocument = New Printing.PrintDocument()
            AddHandler oPrintDocument.PrintPage, AddressOf printDocument_PrintPage
            PrintDialog.Document = oPrintDocument
            If PrintDialog.ShowDialog = DialogResult.Cancel Then Exit Sub
        End Using
        oPrintDocument.DocumentName = Me.DocumentTitle
        Me.txcDoc.Print(oPrintDocument)
    End Sub

    Private Sub PrintPreviewWatermark()
        ' An unset color falls back to light gray.
        If Me.WatermarkColor.IsEmpty Then Me.WatermarkColor = Color.LightGray
        ' The text is rendered once into a 650 by 250 bitmap on white, and that bitmap is then
        ' placed on every page.
        Dim nBitmap As New Bitmap(650, 250, Imaging.PixelFormat.Format32bppArgb)

        ' create a font in Arial typeface with a size of 90 pt
        Using g As Graphics = Graphics.FromImage(nBitmap)
            ' clear background with white color
            g.Clear(Color.White)

            ' draw the string
            Using WatermarkFont As New Font("Arial", 90, FontStyle.Bold), WatermarkBrush As New SolidBrush(Me.WatermarkColor)
                ' Drawn at y 60; text wider than the bitmap is cut off at its edge.
                g.DrawString(Me.Watermark, WatermarkFont, WatermarkBrush, 0, 60)
            End Using

            ' dispose of Graphics object to free any resources
            g.Dispose()
        End Using

        ' create new image object
        For Each oPage As TXTextControl.Page In Me.txcDoc.GetPages
            ' A separate image object is made for each page from the same bitmap, named
            ' "Watermark", and it cannot be resized or moved.
            Dim image As New TXTextControl.Image(nBitmap)
            image.Name = "Watermark"
            image.Sizeable = False
            image.Moveable = False
            ' set the location of the image
            Dim Point As New Point(oPage.Bounds.Width / 8, oPage.Bounds.Height / 2.2)

            ' and insert image into text container 
            Me.txcDoc.Images.Add(image, oPage.Number, Point, TXTextControl.ImageInsertionMode.FixedOnPage Or TXTextControl.ImageInsertionMode.AboveTheText)
        Next
    End Sub

    ''' <summary>
    ''' Moves the origin depending on page orientation, then draws the watermark in black at alpha
    ''' 64 of 255; in portrait the text starts at (200, 560) in page units, from the 500 offset plus
    ''' y 60.
    ''' </summary>
    Private Sub printDocument_PrintPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)
        Dim g As Graphics = e.Graphics

        If e.PageSettings.Landscape Then
            g.TranslateTransform(200.0F, 350.0F)
        Else
            g.TranslateTransform(200.0F, 500.0F)
        End If

        Using WatermarkFont As New Font("Arial", 75, FontStyle.Bold), WatermarkBrush As New SolidBrush(Color.FromArgb(64, Color.Black))
            g.DrawString(Me.Watermark, WatermarkFont, WatermarkBrush, 0, 60)
        End Using
    End Sub

End Class
End Namespace
