' An e-mail editor form that merges a standard document template with data for one object at a
' time, with one recipient per object, and lets the user step through, send, save and log the
' results. LoadStandardDocument fetches merge data for the object at _Index and reloads the
' recipient and body. The Prev/Next toolbar targets move _Index and reload. SendSave asks for
' send, save and log options, then walks every object number: it sends each one, saves an HTML
' copy with a header table through SaveDocument, and records an action. ObjectNumbers and
' EmailAddresses are read in parallel by the same index.
Imports System.Text
Imports TallyProWin.TallyProCommon
Imports briteZo.briteZoGeneral
Imports briteZo.cslApp
Imports System.Windows.Forms

Namespace WinForms
''' <summary>Form to use as an E-mail editor</summary>

Public Class EmailEditor

    Inherits briteZo.briteZoForms.cslEmailEditor

    ''' <summary>
    ''' Used as the merge-data source, as the stored document's AppObject and as the action's
    ''' source.
    ''' </summary>
    Public Property DocumentSource As String
    ''' <summary>
    ''' When Nothing, SendSave offers only a single send, with no save or action logging.
    ''' </summary>
    Public Property ObjectNumbers As String()
    Public Property EmailAddresses As String()
    Public Property MultiDoc As Boolean

    ''' <summary>
    ''' Template that LoadMergedDocument fills with each object's merge data.
    ''' </summary>
    Public Property DocumentBase As Byte()


    'toolbar
    Private _Index As Integer = 0

    Private Sub EmailEditor_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' In MultiDoc mode SendSave reloads every email from DocumentBase before sending it,
        ' replacing the body that is shown.
        If MultiDoc Then
            Me.grpMainContent.Enabled = False
        End If


    End Sub


    Public Sub LoadStandardDocument()
        Dim PullError = False
        ' A raised PullError or a Nothing result stops here after the error message, leaving the
        ' current recipients and body in place.
        Dim oData = Document.GetStandardDocumentMergeData(DocumentSource, ObjectNumbers(_Index), PullError)
        If PullError Or oData Is Nothing Then
            briteZo.briteZoGeneral.ShowSystemError()
            Return
        End If
        ' Only the address at the same index stays, so _Index 2 pairs ObjectNumbers(2) with
        ' EmailAddresses(2).
        Me.ClearAllRecipients()
        Me.AddRecipient(EmailAddresses(_Index), String.Empty)
        LoadMergedDocument(DocumentBase, oData)
    End Sub


    Public Overrides Sub SetToolbars()
        MyBase.SetToolbars()
        briteZo.cslAppVars.ThisApp.SetToolbarVisibility("EmailEditor", True)
        briteZo.cslAppVars.ThisApp.SetToolbarItemVisibility("EmailEditor", "EmailSend", False)
        briteZo.cslAppVars.ThisApp.SetToolbarItemVisibility("EmailEditor", "EmailSendSave", True)
        briteZo.cslAppVars.ThisApp.SetToolbarItemVisibility("EmailEditor", "EmailPrev", Me.MultiDoc)
        briteZo.cslAppVars.ThisApp.SetToolbarItemVisibility("EmailEditor", "EmailNext", Me.MultiDoc)
    End Sub

    Public Overrides Sub ProcessToolbarClick(Target As String, Parameter As String)
        MyBase.ProcessToolbarClick(Target, Parameter)
        ' The base class handles the click first. The bounds checks keep _Index between 0 and the
        ' upper bound, so with three objects Next at index 2 does nothing.
        Select Case Target
            Case "PrevEmail"
                If _Index <= 0 Then Exit Sub
                _Index -= 1
                LoadStandardDocument()
            Case "NextEmail"
                If _Index >= Me.ObjectNumbers.GetUpperBound(0) Then Exit Sub
                _Index += 1
                LoadStandardDocument()
            Case "EmailSendPrint"
                SendSave()
        End Select
    End Sub

    Private Sub SendSave()

        Dim bSend As Boolean
        Dim bSave As Boolean
        Dim bStoreAction As Boolean
        Using optsFrm As New StandardEmailSaveOptions
            ' With no object numbers there is nothing to save against or log, so those options are
            ' cleared and locked.
            If IsNothing(ObjectNumbers) = True Then
                optsFrm.chkSave.Checked = False
                optsFrm.chkSave.Enabled = False
                optsFrm.chkStoreAction.Checked = False
                optsFrm.chkStoreAction.Enabled = False
            End If
            optsFrm.ShowDialog()
            ' Cancel returns before anything is sent, saved or logged.
            If optsFrm.DialogResult = DialogResult.Cancel Then Exit Sub
            bSend = optsFrm.Send
            bSave = optsFrm.Save
            bStoreAction = optsFrm.StoreAction
        End Using

        If IsNothing(ObjectNumbers) = True Then
            If bSend = True Then
                If Me.Send(False, False) = False Then
                    Exit Sub
                End If
            End If
        Else
            ' Setting _Index makes the reload, SaveDocument and AddAction all use the same object.
            ' Without MultiDoc, the content already loaded is sent once per object number.
            For x As Integer = 0 To Me.ObjectNumbers.GetUpperBound(0)
                Me._Index = x
                If Me.MultiDoc = True Then Me.LoadStandardDocument()
                If bSend = True Then
                    ' A failed send stops the loop. Earlier items stay sent, no confirmation is
                    ' shown and the form stays open.
                    If Me.Send(False, False) = False Then
                        Exit Sub
                    End If
                End If
                If bSave = True Then
                    Me.SaveDocument()
                End If
                If bStoreAction = True Then
                    ' Sending and saving gives "New Standard Email Sent and Saved: <subject>",
                    ' while sending only gives "New Standard Email Sent: <subject>".
                    Dim descrip = String.Format("New Standard Email {0}{2}{1}: {3}",
                                                IIf(bSend = True, "Sent", String.Empty),
                                                IIf(bSave = True, "Saved", String.Empty),
                                                IIf(bSend And bSave = True, " and ", String.Empty),
                                                Me.Subject)
                    TpApp.AddAction(fenmeVex.cslAppVars.ThisApp.CurrentUser.UserNumber, 0,
                                    Me.DocumentSource, Me.ObjectNumbers(_Index), DateTime.Now, descrip, False, 0)
                End If
            Next
        End If
        ' Built with the same pattern as the action text, for example "Email(s) Sent and Saved.".
        briteZo.briteZoGeneral.cslMsg(String.Format("Email(s) {0}{2}{1}.",
                               IIf(bSend = True, "Sent", String.Empty),
                               IIf(bSave = True, "Saved", String.Empty),
                               IIf(bSend And bSave = True, " and ", String.Empty)),
                               MessageBoxButtons.OK, MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1)
        Me.Close()
    End Sub




    Private Sub SaveDocument()

        ' Builds a header table of To, Cc, Bcc, send time, attachments and subject, places it into
        ' Body, and stores the result as an HTML document for the current object.
        Dim HTML As New StringBuilder("<table cellpadding=4 cellspacing=0 width=650>")
        HTML.Append("<tr><td bgcolor='#D3D3D3' width=1 nowrap valign='top'><font face='Tahoma' size=2><b>&nbsp;To:&nbsp;</td>")
        HTML.Append("<td><font face='Tahoma' size=2>&nbsp;")
        For nLoop As Int16 = 0 To Me.ToRecipients.Count - 1
            HTML.Append(Me.ToRecipients(nLoop) & "; ")
        Next
        HTML.Append("</td></tr>")
        HTML.Append("<tr><td bgcolor='#D3D3D3' width=1 nowrap valign='top'><font face='Tahoma' size=2><b>&nbsp;Cc:&nbsp;</td>")
        HTML.Append("<td><font face='Tahoma' size=2>&nbsp;")
        If Not Me.CcRecipients Is Nothing Then
            For nLoop As Int16 = 0 To Me.CcRecipients.Count - 1
                HTML.Append(Me.CcRecipients(nLoop) & "; ")
            Next
        Else
            HTML.Append("&nbsp;")
        End If
        HTML.Append("</td></tr>")
        HTML.Append("<tr><td bgcolor='#D3D3D3' width=1 nowrap valign='top'><font face='Tahoma' size=2><b>&nbsp;Bcc:&nbsp;</td>")
        HTML.Append("<td><font face='Tahoma' size=2>&nbsp;")
        If Not Me.BccRecipients Is Nothing Then
            For nLoop As Int16 = 0 To Me.BccRecipients.Count - 1
                HTML.Append(Me.BccRecipients(nLoop) & "; ")
            Next
        Else
            HTML.Append("&nbsp;")
        End If
        HTML.Append("</td></tr>")
        HTML.Append("<tr><td bgcolor='#D3D3D3' width=1 nowrap valign='top'><font face='Tahoma' size=2><b>&nbsp;Sent:&nbsp;</td>")
        ' Day, abbreviated month name, four-digit year and 24-hour time, taken from the local
        ' clock at save time.
        Dim sTemp As String = Format(DateTime.Now, "dd MMM yyyy HH:mm")
        HTML.Append("<td><font face='Tahoma' size=2>&nbsp;" & sTemp & "</td>")

        HTML.Append("<tr><td bgcolor='#D3D3D3' width=1 nowrap valign='top'><font face='Tahoma' size=2><b>&nbsp;Attachments:&nbsp;</td>")
        HTML.Append("<td><font face='Tahoma' size=2>&nbsp;")
        If Not Me.Attachments Is Nothing Then
            For nLoop As Int16 = 0 To Me.Attachments.Count - 1
                ' Each attachment is quoted and followed by ";", with a line break between entries
                ' but none after the last.
                HTML.Append(""""c & Me.Attachments(nLoop) & """"c & ";")
                If nLoop < Me.Attachments.Count - 1 Then
                    HTML.Append("<br>")
                End If
            Next
        Else
            HTML.Append("&nbsp;")
        End If
        HTML.Append("</td></tr>")
        HTML.Append("<tr><td bgcolor='#D3D3D3' width=1 nowrap valign='top'><font face='Tahoma' size=2><b>&nbsp;Subject:&nbsp;</td>")
        HTML.Append("<td><font face='Tahoma' size=2>&nbsp;" & Me.Subject & "</td>")
        HTML.Append("</table>")
        HTML.Append("<br>")
        Dim sHTML As String = Me.Body
        ' The header table goes straight after the opening body tag when Body contains "<body"
        ' followed by a ">". Without it the header table goes at the start of the body.
        Dim nStart As Integer = sHTML.IndexOf("<body")
        ' When no tag is found, nEnd is -1 and the insert point becomes 0. For "<html><body>Hi",
        ' nStart is 6 and nEnd is 11, so the table goes in at 12, before "Hi". The match is
        ' case-sensitive, so "<BODY>" falls back to the start.
        Dim nEnd As Integer = If(nStart < 0, -1, sHTML.IndexOf(">", nStart))
        sHTML = sHTML.Insert(nEnd + 1, HTML.ToString)
        ' The record is keyed by DocumentSource and the current object number, and stamped with
        ' the current user and time.
        Dim oDocument = New TallyProCommon.Document With
        {
            .AppObject = DocumentSource,
            .ObjectCode = ObjectNumbers(_Index),
            .Author = briteZo.cslAppVars.ThisApp.CurrentUser.FullName,
            .DocumentType = TXTextControl.StreamType.HTMLFormat,
            .DocDate = DateTime.Now,
            .Title = "Email: " & Me.Subject,
            .FileName = "Email.doc"
        }
        oDocument.AddDocumentHtml(sHTML)
    End Sub


End Class
End Namespace
