Imports TXTextControl

Namespace briteZoForms
    ''' <summary>
    ''' Opens, saves and exports the document of the text control on the active editor form,
    ''' choosing the file format from the file's extension, and keeps its dirty flag and file name.
    ''' </summary>
    Public Class talvilixFileHandler
        ''' <summary>
        ''' The filter only narrows the dialog's list. The format is always taken from the chosen
        ''' file name's extension, never from the selected filter index.
        ''' </summary>
        Private Const FileFilter As String = "Word (*.docx)|*.docx|Word 97-2003 (*.doc)|*.doc|Rich Text (*.rtf)|*.rtf|HTML (*.htm;*.html)|*.htm;*.html|Text (*.txt)|*.txt"

        ''' <summary>
        ''' Only FileOpen and FileSave change these two properties here. Export leaves both
        ''' untouched, so exporting neither renames the document nor marks it clean.
        ''' </summary>
        Public Property DocumentDirty As Boolean
        Public Property DocumentFileName As String = ""

        ''' <summary>
        ''' Cancelling leaves the name and the dirty flag as they were. They are set only after Load
        ''' returns, so a load that throws changes neither.
        ''' </summary>
        Public Sub FileOpen()
            Using dlg As New OpenFileDialog With {.Filter = FileFilter}
                If dlg.ShowDialog() <> DialogResult.OK Then Return
                ActiveTextControl.Load(dlg.FileName, FormatOf(dlg.FileName))
                DocumentFileName = dlg.FileName
                DocumentDirty = False
            End Using
        End Sub

        ''' <summary>
        ''' The first save asks for a file name; later saves write to that same file without a
        ''' dialog. The name is stored before Save runs, so it stays set even if the save throws.
        ''' </summary>
        Public Sub FileSave()
            If DocumentFileName = "" Then
                Using dlg As New SaveFileDialog With {.Filter = FileFilter}
                    If dlg.ShowDialog() <> DialogResult.OK Then Return
                    DocumentFileName = dlg.FileName
                End Using
            End If
            ActiveTextControl.Save(DocumentFileName, FormatOf(DocumentFileName))
            DocumentDirty = False
        End Sub

        ''' <summary>
        ''' PDF is listed first, so it is the dialog's default filter for an export.
        ''' </summary>
        Public Sub Export()
            Using dlg As New SaveFileDialog With {.Filter = "PDF (*.pdf)|*.pdf|" & FileFilter}
                If dlg.ShowDialog() <> DialogResult.OK Then Return
                ActiveTextControl.Save(dlg.FileName, FormatOf(dlg.FileName))
            End Using
        End Sub

        ''' <summary>True for the file types the open dialog offers, which the text control shows.</summary>
        Public Shared Function IsViewableFileType(fileName As String) As Boolean
            ' The check ignores case, so "Report.DOCX" gives True. A ".pdf" file gives False,
            ' because export is the only place PDF appears.
            Return {".docx", ".doc", ".rtf", ".htm", ".html", ".txt"}.Contains(LCase(IO.Path.GetExtension(fileName)))
        End Function

        ''' <summary>
        ''' Any unknown or missing extension falls to plain text; for example, "notes.md" is saved
        ''' as plain text.
        ''' </summary>
        Private Shared Function FormatOf(fileName As String) As StreamType
            Select Case IO.Path.GetExtension(fileName).ToLowerInvariant()
                Case ".docx" : Return StreamType.WordprocessingML
                Case ".doc" : Return StreamType.MSWord
                Case ".rtf" : Return StreamType.RichTextFormat
                Case ".htm", ".html" : Return StreamType.HTMLFormat
                Case ".pdf" : Return StreamType.AdobePDF
                Case Else : Return StreamType.PlainText
            End Select
        End Function

        ''' <summary>
        ''' The search starts at Form.ActiveForm, which is Nothing while no form of the application
        ''' is active. That case also ends in the exception below.
        ''' </summary>
        Private Shared Function ActiveTextControl() As TextControl
            Dim found = FindTextControl(Form.ActiveForm)
            If found Is Nothing Then Throw New InvalidOperationException("No document is open.")
            Return found
        End Function

        ''' <summary>
        ''' This is a depth-first search: each child's own subtree is searched before its next
        ''' sibling, and the first text control found in that order wins.
        ''' </summary>
        Private Shared Function FindTextControl(parent As Control) As TextControl
            If parent Is Nothing Then Return Nothing
            For Each c As Control In parent.Controls
                If TypeOf c Is TextControl Then Return DirectCast(c, TextControl)
                Dim inner = FindTextControl(c)
                If inner IsNot Nothing Then Return inner
            Next
            Return Nothing
        End Function
    End Class
End Namespace
