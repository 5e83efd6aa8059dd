Imports briteZo.talvilixUserControls
Imports fenmeVex
Imports System.IO
Imports System.Net.Mail

Namespace briteZoForms
''' <summary>
''' Provides a basic form for editing and sending emails.
''' </summary>
Public Class talvilixEmailEditor
    Inherits talvilixCustomForm

    ''' <summary>
    ''' Indicates which recipient collection should be accessed or enumerated.
    ''' </summary>
    Public Enum RecipientTypes As Byte
        ToRecipient = 0
        CcRecipient = 1
        BccRecipient = 2
        [To] = ToRecipient
        Cc = CcRecipient
        Bcc = BccRecipient
    End Enum

    ''' <summary>
    ''' This is the initial value for the body of email.
    ''' </summary>
    Protected _InitialEmailText As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub talvilixEmailEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Setup Textcontrol
        Me.txcBody.ButtonBar = Me.txcToolbar
        ' Both Nothing and an empty string compare equal to String.Empty here, so either one
        ' leaves the body as the designer set it.
        If Me._InitialEmailText <> String.Empty Then
            Me.txcBody.Text = _InitialEmailText
        End If
        ' The signature is appended after the initial text, so it follows it.
        Me.AddSignature()
        'position cursor in body
        Me.txcBody.Focus()
        ' The caret goes to the start, above the signature.
        Me.txcBody.Select(0, 0)
    End Sub

#Region "Properties"

    ''' <summary>
    ''' Specifies the initial value for the body of the email.
    ''' </summary>
    Public Overridable Property InitialEmailText() As String
        Get
            ' The body reads this value only in Load, so setting it after the form has loaded does
            ' not change the body.
            Return _InitialEmailText
        End Get
        Set(ByVal value As String)
            _InitialEmailText = value
        End Set
    End Property

    ''' <summary>
    ''' True when at least one attachment has been added.
    ''' </summary>
    Public Overridable ReadOnly Property HasAttachments() As Boolean
        Get
            ' GetItems returns Nothing exactly when the list is empty.
            If Me.GetItems(Me.cmbAttach) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' The email addresses of the To recipients.
    ''' </summary>
    Public ReadOnly Property ToRecipients() As ArrayList
        Get
            ' Returns addresses only, without display names, or Nothing when the list is empty.
            Return Me.GetRecipients(Me.cmbTo)
        End Get
    End Property

    ''' <summary>
    ''' The email addresses of the Cc recipients.
    ''' </summary>
    Public ReadOnly Property CcRecipients() As ArrayList
        Get
            Return Me.GetRecipients(Me.cmbCc)
        End Get
    End Property

    ''' <summary>
    ''' The email addresses of the Bcc recipients.
    ''' </summary>
    Public ReadOnly Property BccRecipients() As ArrayList
        Get
            Return Me.GetRecipients(Me.cmbBcc)
        End Get
    End Property

    ''' <summary>
    ''' The subject of the email.
    ''' </summary>
    Public Property Subject() As String
        Get
            Return Me.txtSubject.Text
        End Get
        Set(ByVal value As String)
            Me.txtSubject.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The HTML body of the email.
    ''' </summary>
    Public ReadOnly Property Body() As String
        Get
            Return Me.GetBodyHtml()
        End Get
    End Property

    ''' <summary>
    ''' The full paths of the attached files.
    ''' </summary>
    Public ReadOnly Property Attachments() As ArrayList
        Get
            ' Returns the full paths as DataValues, without the size text, or Nothing when there
            ' are none.
            Return Me.GetItems(Me.cmbAttach)
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Toolbars
    ''' </summary>
    ''' <remarks>Overridden to provide specific toolbar for this form.
    ''' Subclasses may override this again to hide or disable specific items later as needed.
    ''' </remarks>
    Public Overrides Sub SetToolbars()
        ' The base toolbars are set first, then this form's toolbar is shown with Send-and-Save,
        ' Previous and Next hidden.
        MyBase.SetToolbars()
        talvilixAppVars.ThisApp.SetToolbarVisibility("EmailEditor", True)
        talvilixAppVars.ThisApp.SetToolbarItemVisibility("EmailEditor", "EmailSendSave", False)
        talvilixAppVars.ThisApp.SetToolbarItemVisibility("EmailEditor", "EmailPrev", False)
        talvilixAppVars.ThisApp.SetToolbarItemVisibility("EmailEditor", "EmailNext", False)
    End Sub

    ''' <summary>
    ''' Handles the Click event of any AddRecipient button.
    ''' </summary>
    ''' <param name="sender">Add To/CC/Bcc button</param>
    ''' <param name="e">EventArgs</param>
    ''' <remarks>Adds a recipient to the collection that belongs to the button that was clicked.</remarks>
    Private Sub AddRecipient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTo.Click, btnCc.Click, btnBcc.Click
        ' Dispatch goes by the control's Name string with no Case Else, so renaming a button
        ' silently makes its click do nothing.
        Select Case CType(sender, talvilixButton).Name
            Case "btnTo"
                Me.AddRecipient(RecipientTypes.ToRecipient)
            Case "btnCc"
                Me.AddRecipient(RecipientTypes.CcRecipient)
            Case "btnBcc"
                Me.AddRecipient(RecipientTypes.BccRecipient)
        End Select
    End Sub

    ''' <summary>
    ''' Add a recipient, using cmbTo. Split the display and email address portions.
    ''' </summary>
    ''' <remarks>Shows a dialog.</remarks>
    Public Overridable Sub AddRecipient()
        Me.AddRecipient(RecipientTypes.ToRecipient)
    End Sub

    ''' <summary>
    ''' Add a recipient to the appropriate recipient collection, based on the specified RecipientType.
    ''' Split the display and email address portions.
    ''' </summary>
    ''' <param name="RecipientType">This indicates which recipient collection to add to: To, Cc or Bcc.</param>
    ''' <remarks>This overload shows a dialog which collects the necessary information from the user.</remarks>
    Public Overridable Sub AddRecipient(ByVal RecipientType As RecipientTypes)
        Dim dlgRecip As New talvilixEmailRecipient
        Dim sAddress As String, sName As String
        dlgRecip.ShowDialog()
        ' Cancelling the dialog adds nothing.
        If Not dlgRecip.WasCancelled Then
            sAddress = dlgRecip.EmailAddress
            sName = dlgRecip.DisplayName
            dlgRecip.Dispose()
            dlgRecip = Nothing
            Me.AddRecipient(sAddress, sName, RecipientType)
        Else
            dlgRecip.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Add a recipient, using cmbTo. Split the display and email address portions.
    ''' </summary>
    ''' <param name="Address">The email address to add.</param>
    ''' <param name="DisplayName">The display name.</param>
    ''' <remarks>Calls the other overload with a RecipientType of RecipientTypes.ToRecipient.</remarks>
    Public Overridable Sub AddRecipient(ByVal Address As String, ByVal DisplayName As String)
        Me.AddRecipient(Address, DisplayName, RecipientTypes.ToRecipient)
    End Sub

    ''' <summary>
    ''' Add a recipient to the appropriate recipient collection, based on the specified RecipientType. 
    ''' Split the display and email address portions.
    ''' </summary>
    ''' <param name="Address">The email address to add.</param>
    ''' <param name="DisplayName">The display name.</param>
    ''' <param name="RecipientType">This indicates
    ''' which recipient collection to add to: To, Cc or Bcc.</param>
    ''' <remarks>The DataValue of the new item holds the address and the display name, separated by "|".
    ''' The DisplayText shows the display name followed by the address in angle brackets.
    ''' </remarks>
    Public Overridable Sub AddRecipient(ByVal Address As String, ByVal DisplayName As String, _
        ByVal RecipientType As RecipientTypes)
        Dim cmb As talvilixDropDownList = Nothing
        Dim DuplicateEncountered As Boolean, lngCtr As Short, strRecip As String

        ' There is no Case Else. A value outside RecipientTypes leaves cmb as Nothing, and the
        ' loop below then throws.
        Select Case RecipientType
            Case RecipientTypes.ToRecipient : cmb = Me.cmbTo
            Case RecipientTypes.CcRecipient : cmb = Me.cmbCc
            Case RecipientTypes.BccRecipient : cmb = Me.cmbBcc
        End Select

        'verify that it hasn't already been entered
        DuplicateEncountered = False
        For lngCtr = 0 To cmb.Items.Count - 1
            ' This compares the address portion of each item's DataValue with the Address. The loop does not
            ' exit on a match, so the last matching item ends up selected, and nothing is added
            ' when any item matched.
            If CStr(cmb.Items(lngCtr).DataValue).Split("|"c)(0) = Address Then
                cmb.SelectedIndex = lngCtr
                DuplicateEncountered = True
            End If
        Next

        If Not DuplicateEncountered Then
            'Save the recipients as items in the control
            'User will see the formatted name and address, control will return both name and address
            strRecip = "{0}{1}{2}"
            ' DataValue is always "Address|DisplayName", which GetRecipients splits on "|".
            ' DisplayText is "N <A>" when a name is given and just "A" when it is not. For
            ' example, name N and address A give DataValue "A|N" and text "N <A>"; with no name
            ' the text is "A" and DataValue is "A|".
            If DisplayName <> String.Empty Then
                strRecip = String.Format(strRecip, String.Format("{0} <", DisplayName), Address, ">")
            Else
                strRecip = String.Format(strRecip, String.Empty, Address, String.Empty)
            End If

            'add to combo box
            cmb.Items.Add(String.Format("{0}|{1}", Address, DisplayName), strRecip)
            ' The new item becomes the selected one.
            cmb.SelectedIndex = cmb.Items.Count - 1
        End If
    End Sub

    ''' <summary>
    ''' Clears the recipients from the appropriate recipient collection, based on the specified RecipientType.
    ''' </summary>
    ''' <param name="RecipientType">This indicates
    ''' which recipient collection to clear: To, Cc or Bcc.</param>
    Public Overridable Sub ClearRecipients(ByVal RecipientType As RecipientTypes)
        Dim cmb As talvilixDropDownList = Nothing
        Select Case RecipientType
            Case RecipientTypes.ToRecipient : cmb = Me.cmbTo
            Case RecipientTypes.CcRecipient : cmb = Me.cmbCc
            Case RecipientTypes.BccRecipient : cmb = Me.cmbBcc
        End Select
        cmb.Items.Clear()
    End Sub

    ''' <summary>
    ''' Clears all recipients in all recipient collections.
    ''' </summary>
    Public Overridable Sub ClearAllRecipients()
        Me.ClearRecipients(RecipientTypes.ToRecipient)
        Me.ClearRecipients(RecipientTypes.CcRecipient)
        Me.ClearRecipients(RecipientTypes.BccRecipient)
    End Sub


    Private Sub btnAttach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAttach.Click
        Me.AddAttachment()
    End Sub

    ''' <summary>
    ''' Add an attachment, from a filepath.
    ''' </summary>
    ''' <remarks>Show a dialog box.</remarks>
    Public Overridable Sub AddAttachment()
        Dim dlg As New OpenFileDialog
        dlg.CheckPathExists = True
        dlg.CheckFileExists = True
        dlg.Multiselect = True
        dlg.Title = talvilixAppVars.ThisApp.TranslateText("{AddFileAtt}")
        ' The translated text must keep the "description|pattern" filter layout, or the dialog
        ' rejects it.
        dlg.Filter = talvilixAppVars.ThisApp.TranslateText("{AllFiles} (*.*)|*.*")
        ' Any result other than Cancel is treated as confirmation.
        If dlg.ShowDialog <> DialogResult.Cancel Then
            Me.AddAttachment(dlg.FileNames)
        End If
        dlg.Dispose()
        dlg = Nothing
    End Sub
    ''' <summary>
    ''' Add an attachment, from a filepath.
    ''' </summary>
    ''' <param name="FilePath">The full path of the file.</param>
    ''' <remarks>Calls the other overload, passing an Array with the 1 FilePath.</remarks>
    Public Overridable Sub AddAttachment(ByVal FilePath As String)
        Me.AddAttachment(New String() {FilePath})
    End Sub

    ''' <summary>
    ''' Add an attachment, from an Array of filepaths.
    ''' </summary>
    ''' <param name="Files">A String Array holding the full Paths for file that are to be attachments.</param>
    Public Overridable Sub AddAttachment(ByVal Files() As String)
        Dim IsUnique As Boolean, sDisplay As String, decFileSize As Decimal
        Dim boolAddItem As Boolean = False
        Dim sngCtr As Short, sngCtrI As Short
        ' A Nothing or empty array adds nothing and leaves the selection unchanged.
        If Not Files Is Nothing AndAlso Files.GetLength(0) > 0 Then
            For sngCtr = 0 To Files.GetUpperBound(0)
                'verify that the item has not already been added to the dropdown list
                IsUnique = True
                For sngCtrI = 0 To Me.cmbAttach.Items.Count - 1
                    ' Duplicates are detected by an exact string match on the full path, so the
                    ' same file reached through a differently written path is added again.
                    If Me.cmbAttach.Items(sngCtrI).DataValue = Files(sngCtr) Then
                        IsUnique = False
                        Exit For
                    End If
                Next
                If IsUnique Then
                    sDisplay = String.Format("[{0}]", Files(sngCtr))
                    ' If the size cannot be read, the item is still added. Its text is then just
                    ' the bracketed path, and DataValue stays the bare path.
                    Try
                        'Add file size to DisplayText (but omit from DataValue)
                        decFileSize = (New FileInfo(Files(sngCtr))).Length / 1024
                        sDisplay = String.Format("{0} ({1} KB)", _
                            sDisplay, decFileSize.ToString("#,###,##0.0#"))
                    Catch ex As Exception
                        'do nothing
                    End Try
                    Me.cmbAttach.Items.Add(Files(sngCtr), sDisplay)
                    boolAddItem = True
                End If
            Next
            ' Selection moves to the last item only when at least one new file was added.
            If boolAddItem Then
                Me.cmbAttach.SelectedIndex = Me.cmbAttach.Items.Count - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles the Click event of any DeleteItem button.
    ''' </summary>
    ''' <param name="sender">Any DeleteItem button</param>
    ''' <param name="e">EventArgs</param>
    ''' <remarks>Deletes the selected item of the list that belongs to the button that was clicked.</remarks>
    Private Sub DeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteTo.Click, btnDeleteCc.Click, btnDeleteBcc.Click, btnDeleteAttach.Click
        ' Same dispatch by Name. Only the attachment list passes True, which selects the
        ' attachment wording of the confirmation.
        Select Case CType(sender, talvilixButton).Name
            Case "btnDeleteTo" : Me.DeleteItem(Me.cmbTo)
            Case "btnDeleteCc" : Me.DeleteItem(Me.cmbCc)
            Case "btnDeleteBcc" : Me.DeleteItem(Me.cmbBcc)
            Case "btnDeleteAttach" : Me.DeleteItem(Me.cmbAttach, True)
        End Select
    End Sub

    ''' <summary>
    ''' Delete recipient or attachment. Ask user before proceeding.
    ''' </summary>
    ''' <param name="cmb">The dropdown list from which an item needs to be deleted.</param>
    ''' <param name="IsAttachment">Optional. This parameter is to distinguish between recipients and
    ''' attachments. By default, it is assumed to be false. If you pass True, attachments will be assumed.</param>
    Protected Overridable Sub DeleteItem(ByVal cmb As talvilixDropDownList, Optional ByVal IsAttachment As Boolean = False)
        ' Deletion needs a selected item and non-empty text.
        If cmb.Items.Count > 0 AndAlso cmb.SelectedIndex > -1 AndAlso cmb.Text <> "" Then
            ' Any answer other than No deletes the selected item.
            If briteZoGeneral.talvilixMsg(CStr(IIf(IsAttachment, "{Conf_DelSelAtt}", "{Conf_DelSelRecip}")), _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", _
                MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.No Then
                cmb.Items.RemoveAt(cmb.SelectedIndex)
                If cmb.Items.Count > 0 Then
                    'select the 1st item instead of nothing
                    cmb.SelectedIndex = 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles toolbar clicks.
    ''' </summary>
    ''' <param name="Target">Identifies the toolbar that was clicked.</param>
    ''' <param name="Parameter">Identifies the item that was clicked.</param>
    ''' <remarks>Overriden to account for additional buttons that may be added to this form, like "Send."
    ''' Subclasses can override this again to handle additional toolbar clicks.</remarks>
    Public Overrides Sub ProcessToolbarClick(ByVal Target As String, ByVal Parameter As String)
        ' The base class handles the click first, then this form's own targets.
        MyBase.ProcessToolbarClick(Target, Parameter)

        Select Case Target
            ' The result is ignored here. This sends with confirmation and clears the form on
            ' success.
            Case "talvilixSendEmail" : Me.Send()
        End Select


    End Sub

    ''' <summary>
    ''' Sends the email.
    ''' </summary>
    ''' <returns>True if sending was successful, False otherwise.</returns>
    ''' <remarks>Confirmation message is shown.
    ''' The form is cleared upon the successful sending of the email.
    ''' No changes will be lost when the form is cleared upon sending the email.</remarks>
    Public Overridable Function Send() As Boolean
        Return Me.Send(True, True)
    End Function
    ''' <summary>
    ''' Sends the email.
    ''' </summary>
    ''' <param name="ShowConfirmation">If True, shows a confirmation upon successful sending.</param>
    ''' <param name="ClearAfterSending">Determines whether or not to clear the form after sending.</param>
    ''' <returns>True if sending was successful, False otherwise.</returns>
    ''' <remarks>If ClearAfterSending is True, no changes will be lost when the form is cleared.</remarks>
    Public Overridable Function Send(ByVal ShowConfirmation As Boolean, ByVal ClearAfterSending As Boolean) As Boolean
        ' BeforeSend runs only when validation passes, and before the body is disabled.
        If Not Me.ValidateInput Then Return False
        Me.BeforeSend()
        ' This records whether the body was already disabled, so the body is re-enabled afterwards
        ' only if Send itself disabled it.
        Dim boolWasDisabled As Object = Not txcBody.Enabled, eErr As talvilixErrorCollection = Nothing
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        If Not boolWasDisabled Then txcBody.Enabled = False
        'SendEmail
        Dim boolSent As Boolean = talvilixAppVars.ThisApp.SendEmail(talvilixAppVars.ThisApp.CurrentUser.EMail, _
            talvilixAppVars.ThisApp.CurrentUser.FullName, Me.ToRecipients, _
            Me.CcRecipients, Me.BccRecipients, Me.txtSubject.Text, Me.Body, _
            MailPriority.Normal, Me.Attachments, fenmeVex.talvilixEnum.MailFormat.Html, _
            eErr)
        System.Windows.Forms.Cursor.Current = Cursors.Default
        If Not boolSent Then
            'If there's an error, turn the body back on and don't reset form
            briteZoGeneral.showerror(eErr)
            If Not boolWasDisabled Then txcBody.Enabled = True
            Return False
        Else
            Me.AfterSent()
            'Show appropriate messages, if specified
            If ShowConfirmation Then _
                briteZoGeneral.talvilixMsg(("{Msg_EmailSent}"), MessageBoxButtons.OK, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1)
            'Clear entire form, if specified
            If ClearAfterSending Then
                ' When the body was disabled before sending, it is left disabled during Clear.
                Me.Clear(Not boolWasDisabled)
            End If
            Return True
        End If
    End Function

    ''' <summary>
    ''' Called at the beginning of the Send function, after ValidateInput.
    ''' </summary>
    Protected Overridable Sub BeforeSend()
    End Sub

    ''' <summary>
    ''' Called after the Send function has executed successfully.
    ''' </summary>
    Protected Overridable Sub AfterSent()
    End Sub


    ''' <summary>
    ''' Validates input prior to sending an email.
    ''' </summary>
    ''' <returns>True if input is valid and email can be sent, False otherwise.</returns>
    Protected Overridable Function ValidateInput() As Boolean
        Dim err As New talvilixErrorCollection
        If talvilixAppVars.ThisApp.CurrentUser.Company.SmtpServer = String.Empty Then
            err.Add("{Err_NoSmtp}")
        End If
        ' The user is reloaded so that the e-mail check below and the sender address passed by
        ' Send use stored data. The SMTP check above reads the values from before this reload.
        talvilixAppVars.ThisApp.CurrentUser.GetData()
        If talvilixAppVars.ThisApp.CurrentUser.EMail = String.Empty Then err.Add("{Err_UsrNoEmail}")
        ' Only To is required. Empty Cc, Bcc and attachment lists reach SendEmail as Nothing.
        If Me.cmbTo.Items.Count <= 0 _
            Then err.Add(talvilixErrorMsg.NotEntered("{Recip} ({To})"))
        If err.Count > 0 Then
            briteZoGeneral.showerror(err)
            Return False
        Else : Return True
        End If
    End Function

    ''' <summary>
    ''' Given a talvilixDropDownList, combines the DataValue of all items into an ArrayList.
    ''' </summary>
    ''' <param name="cmb">The source talvilixDropDownList.</param>
    ''' <returns>An ArrayList holding all the DataValues from the source control.</returns>
    Public Overridable Function GetItems(ByVal cmb As talvilixDropDownList) As ArrayList
        Dim jj As Short, alItems As ArrayList
        'Construct and populate Arrays from the list
        If cmb.Items.Count <= 0 Then Return Nothing
        alItems = New ArrayList(cmb.Items.Count)
        For jj = 0 To cmb.Items.Count - 1
            alItems.Add(cmb.Items.Item(jj).DataValue)
        Next
        Return alItems
    End Function

    ''' <summary>
    ''' Given a talvilixDropDownList, extracts the email address from the The DataValue
    ''' of all items and adds them separately into an ArrayList.
    ''' </summary>
    ''' <param name="cmb">The source talvilixDropDownList.</param>
    ''' <returns>An ArrayList holding only the email addresses from the source control.</returns>
    Private Function GetRecipients(ByVal cmb As talvilixDropDownList) As ArrayList
        Dim jj As Short, alItems, alErrs As ArrayList
        Dim aryTemp() As String
        'Construct and populate Arrays from the list
        alItems = Me.GetItems(cmb)
        If alItems Is Nothing Then Return Nothing
        alErrs = New ArrayList(alItems.Count)
        For jj = 0 To alItems.Count - 1
            ' Each DataValue has the form "address|name", so element 0 is the address and the
            ' display name is dropped. For example, "A|N" yields "A". An address containing "|"
            ' would be cut at that character.
            aryTemp = alItems.Item(jj).ToString.Split("|"c)
            alErrs.Add(aryTemp(0))
        Next
        Return alErrs
    End Function

    ''' <summary>
    ''' Converts the contents of the TextControl (talvilixEmailEditor.txcBody) into HTML text that 
    ''' can be used as the body of an email.
    ''' It saves the contents to an HTML string and replaces the specified strings.
    ''' </summary>
    ''' <returns>A String holding the HTML body of the email.</returns>
    Public Overridable Function GetBodyHtml() As String
        Dim ss As String, sTemp As String()

        ss = String.Empty
        Me.txcBody.Save(ss, TXTextControl.StringStreamType.HTMLFormat)
        'replace "<p>
        ss = Replace(ss, "<p>", "")
        ss = Replace(ss, "</p>", "<br>")
        'Convert any start of line angle brackets to html
        sTemp = Split(ss, vbCrLf)
        ss = ""
        For i As Integer = 0 To sTemp.GetUpperBound(0)
            ' Lines without "&nbsp;" that start with "&lt;" are decoded back into literal markup.
            ' All other lines only get their repeated spaces converted. For example,
            ' "&lt;b&gt;x&lt;/b&gt;" becomes "<b>x</b>". Every line, including the last, gets
            ' vbCrLf appended.
            If InStr(sTemp(i), "&nbsp;") = 0 Then
                If Strings.Left(sTemp(i), 4) = "&lt;" Then
                    ss &= Me.ConvertHtmlChars(sTemp(i)) & vbCrLf
                Else
                    ss &= ConvertHtmlSpaces(sTemp(i)) & vbCrLf
                End If
            Else
                ss &= Me.ConvertHtmlSpaces(sTemp(i)) & vbCrLf
            End If
        Next
        Return ss
    End Function

    ''' <summary>
    ''' Converts a space to a non-breaking space entity, but only if the previous character is also a space
    ''' and a closing angle bracket has been passed since the last opening angle bracket.
    ''' </summary>
    Public Overridable Function ConvertHtmlSpaces(ByVal StringToConvert As String) As String
        Dim ss As String = ""
        Dim bInTag As Boolean = False
        Dim sLast As String = ""
        Dim sCh As String
        ' bInTag becomes True after ">" and False after "<". Spaces are therefore converted only
        ' after a ">" has been seen, and never before the first one. In a run of spaces the first
        ' is kept and each later one becomes "&nbsp;", because sLast stays " " after a conversion.
        ' For example, ">x   y" gives ">x &nbsp;&nbsp;y".
        For i As Integer = 0 To StringToConvert.Length - 1
            sCh = StringToConvert.Substring(i, 1)
            Select Case sCh
                Case "<"
                    bInTag = False
                Case ">"
                    bInTag = True
                Case " "
                    If bInTag AndAlso sLast = " " Then
                        sCh = "&nbsp;"
                    End If
            End Select
            ss &= sCh
            If sCh = "&nbsp;" Then
                sLast = " "
            Else : sLast = sCh
            End If
        Next
        Return ss
    End Function

    ''' <summary>
    ''' Converts angle brackets and other characters to html entities in a string.
    ''' </summary>
    ''' <param name="StringToConvert">A String holding the string to be converted.</param>
    ''' <returns>A String holding the converted string.</returns>
    ''' <remarks>This is useful for a Word document paste in to convert html type characters..</remarks>
    Public Overridable Function ConvertHtmlChars(ByVal StringToConvert As String) As String
        ' "&amp;" is decoded first, so escaped entities decode twice. For example, "&amp;lt;"
        ' becomes "&lt;" and then "<".
        StringToConvert = StringToConvert.Replace("&amp;", "&")
        StringToConvert = StringToConvert.Replace("&lt;", "<")
        StringToConvert = StringToConvert.Replace("&gt;", ">")
        StringToConvert = StringToConvert.Replace("&apos;", "'")
        ' Character code 22 hex is the double quote.
        StringToConvert = StringToConvert.Replace("&quot;", Convert.ToChar(&H22).ToString)
        Return StringToConvert
    End Function

    ''' <summary>
    ''' Clears the talvilixEmailEditor.
    ''' </summary>
    ''' <remarks>Clears all the recipients and attachments and the TextControl Text.</remarks>
    Public Overridable Sub Clear()
        Clear(True)
    End Sub

    ''' <summary>
    ''' Clears the talvilixEmailEditor.
    ''' </summary>
    ''' <param name="EnableBody">If True - re-enable the body control before clearing.</param>
    ''' <remarks>Clears all the recipients and attachments and the TextControl Text.
    ''' Also allows to specify whether or not the body TextControl should be re-enabled
    ''' before clear. talvilixEmailEditor.Send may disable the body after sending and if we don't
    ''' re-enable it, then the body doesn't get cleared either.</remarks>
    Public Overridable Sub Clear(ByVal EnableBody As Boolean)
        If EnableBody Then Me.txcBody.Enabled = True
        Me.cmbTo.Items.Clear()
        Me.cmbCc.Items.Clear()
        Me.cmbBcc.Items.Clear()
        Me.cmbAttach.Items.Clear()
        Me.txtSubject.Text = String.Empty
        Me.txcBody.Text = String.Empty

        'position cursor in body
        Me.txcBody.Focus()
        Me.txcBody.Select(0, 0)
    End Sub

    ''' <summary>
    ''' Loads Merged Document into the Body of the talvilixEmailEditor.
    ''' </summary>
    ''' <param name="TemplateDocumentContent">A Byte Array containing the template to use.</param>
    ''' <param name="MergeData">A DataSet containing the source merge data.</param>
    ''' <returns>True if load/merge was successful, False otherwise.</returns>
    ''' <remarks>Overwrites the body if a document has already been loaded.</remarks>
    Public Overridable Function LoadMergedDocument(ByVal TemplateDocumentContent() As Byte, _
            ByVal MergeData As DataSet) As Boolean
        Dim dm As New talvilixDocumentMerger(Me.txcBody, TemplateDocumentContent, MergeData)
        ' The merge replaces the body. The signature is then appended, so event handlers see the
        ' body with the signature already added.
        If dm.MergeDocument Then
            Me.AddSignature()
            RaiseEvent AfterLoadFromTemplate()
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' This is raised only after a successful merge and after the signature has been appended.
    ''' </summary>
    Protected Event AfterLoadFromTemplate()

    ''' <summary>
    ''' Adds the Email Signature to the end of the Existing body.
    ''' </summary>
    Protected Sub AddSignature()
        ' Two line breaks separate the signature from the body. Each call appends it again, so a
        ' second merge adds a second copy.
        If talvilixAppVars.ThisApp.CurrentUser.EMailSignature <> String.Empty Then _
            Me.txcBody.Append(vbCrLf & vbCrLf & talvilixAppVars.ThisApp.CurrentUser.EMailSignature, _
                TXTextControl.StringStreamType.InternalUnicodeFormat, TXTextControl.AppendSettings.None)
    End Sub

End Class

End Namespace
