' Shared front-end helpers for a desktop accounting and time-posting client, mostly opening modal
' dialogs and child forms and turning their results into calls on the common business layer.
' Actions, documents, standard-document previews, invoice export, allocations, payments,
' remittances and journals follow one pattern: validate the selection, show a dialog, read its
' controls after it closes, then call the data layer only when the result is OK. Posting grids are
' not called directly; they get named messages through ThisApp.SendChildFormLink or are found with
' ThisApp.TestIfFormOpen. A seven-minute timer sends the save message to every posting grid. The
' current company, user and employee all come from the shared TallyProCommon application state
' rather than from fields of this class.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports System.Text
Imports TXTextControl
Imports fenmeVex
Imports briteZo
Imports briteZo.briteZoGeneral
Imports briteZo.briteZoApp
Imports briteZo.cslAppVars
Imports System.Windows.Forms
Imports System.IO
Imports TallyProCommon
Imports Infragistics.Excel.IWorkbookCreator
Imports rgLib
Imports TallyProCommon.Classes.AppVars
Imports Tools.General
Imports TallyProCommon.InvoiceDescriptions

''' <summary>
''' Most members are Shared and hold no state; only the auto-save timer and the forwarding
''' properties belong to an instance.
''' </summary>
Public Class TpWinApp

#Region " Constants "
    ''' <summary>
    ''' 420000 ms / 1000 = 420 s, which is 7 minutes between automatic saves.
    ''' </summary>
    Private Const _AUTOSAVEINTERVAL As Integer = 420000  ' in milliseconds (7 min)
#End Region

#Region " Local Variables "
    ' Auto-Save Timer
    Private WithEvents _tmrAutoSave As Timer
#End Region

#Region " TpApp state "
    ' AppVars.ThisTpApp is this instance; the company, user and employee are the ones
    ' TallyProCommon's TpApp.SetGlobalVars keeps in TallyProCommon.Classes.AppVars.ThisTpApp.
    Public ReadOnly Property CurrentTpCompany As TpCompany
        Get
            ' Reads the live shared state on every call, so a change of company elsewhere shows
            ' here at once with no caching.
            Return TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany
        End Get
    End Property

    Public ReadOnly Property CurrentTpUser As TpUser
        Get
            Return TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpUser
        End Get
    End Property

    Public ReadOnly Property CurrentEmployee As TallyProCommon.Employee
        Get
            Return TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee
        End Get
    End Property

    ''' <summary>
    ''' Passes the data set and the error collection through unchanged; any errors are added to the
    ''' caller's collection by reference.
    ''' </summary>
    Public Function UpdateOverdueWorkflows(ds As DataSet, ByRef errs As fenmeVex.talvilixErrorCollection) As Boolean
        Return TallyProCommon.Classes.AppVars.ThisTpApp.UpdateOverdueWorkflows(ds, errs)
    End Function
#End Region

#Region " Auto-Save Timer "
    ''' <summary>
    ''' Creates the timer on first use only, so repeated calls reuse one timer and never attach a
    ''' second Tick handler.
    ''' </summary>
    Public Sub SetAutoSaveTimer()
        ' Call this method to set timer for next Auto Save
        If _tmrAutoSave Is Nothing Then
            ' A Windows Forms timer, so Tick runs on the UI thread and the grid save messages
            ' below reach the forms on their own thread.
            _tmrAutoSave = New Timer
        End If

        With _tmrAutoSave
            .Interval = _AUTOSAVEINTERVAL ' set interval in milliseconds
            .Start()
        End With
    End Sub

    ''' <summary>
    ''' Does nothing if SetAutoSaveTimer was never called; the timer stays alive and can be started
    ''' again later.
    ''' </summary>
    Public Sub StopAutoSaveTimer()
        ' Call this method to stop next autosave manually (because it has been saved anyway)
        If _tmrAutoSave IsNot Nothing Then
            _tmrAutoSave.Stop() ' stop timer
        End If
    End Sub

    ''' <summary>
    ''' The timer is never stopped here, so it keeps firing every interval until StopAutoSaveTimer
    ''' is called.
    ''' </summary>
    Private Sub _tmrAutoSave_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _tmrAutoSave.Tick
        ' Error messages are blocked only while the save runs, so an auto-save that fails shows no
        ' dialog; the flag is cleared at once afterwards.
        BlockAllErrorMessages = True
        TpWinApp.SaveAllPostingGrids()
        BlockAllErrorMessages = False
    End Sub

    ''' <summary>
    ''' Shows a status text, sends a save message to each of the eight posting grids (indexes 0 to
    ''' 7), then clears the status text.
    ''' </summary>
    Public Shared Sub SaveAllPostingGrids()
        ThisApp.SetStatusBarText("Auto-saving ...")
        ' Timesheet, Adhoc exp, PC, weekly office, bank, captured exp, journal grids
        Dim gridName As String = ""
        ' Each index maps to one grid name, so adding a grid means widening the loop bound and
        ' adding a Case together.
        For i As Byte = 0 To 7
            Select Case i
                ' The weekly timesheet grid comes first; the rest are the ad hoc posting grids.
                Case 0 : gridName = "TsWeekly"
                Case 1 : gridName = "Adhoc_TS"
                Case 2 : gridName = "Adhoc_EC"
                Case 3 : gridName = "Adhoc_PC"
                Case 4 : gridName = "Adhoc_WO"
                Case 5 : gridName = "Adhoc_BL"
                Case 6 : gridName = "Adhoc_EX"
                Case 7 : gridName = "Adhoc_JR"
            End Select
            ' send message to grid to save data -> message searches for instance of grid on open form and performs save procedures
            ThisApp.SendChildFormLink(gridName, "", "talvilix_SaveGrid", True.ToString)
        Next
        ' The empty string clears the status bar once every message has been sent.
        ThisApp.SetStatusBarText("")
    End Sub

    ''' <summary>
    ''' Saves only the weekly timesheet grid; the argument sent to the grid is LeaveInEditMode as
    ''' the text "True" or "False".
    ''' </summary>
    Public Shared Sub SaveWeeklyGrid(Optional ByVal LeaveInEditMode As Boolean = False)
        ' Timesheet, Adhoc exp, PC, weekly office, bank, captured exp, journal grids
        Dim gridName As String = ""
        gridName = "TsWeekly"
        ' send message to grid to save data -> message searches for instance of grid on open form and performs save procedures
        ThisApp.SendChildFormLink(gridName, "", "talvilix_SaveGrid", LeaveInEditMode.ToString)
    End Sub

    ''' <summary>
    ''' Passes the transaction IDs to the shared accounting model and returns its result unchanged.
    ''' </summary>
    Public Shared Function Reconcile(ByVal tID() As String) As Boolean
        Reconcile = TallyProCommon.Models.Accounting.Reconcile(tID)
    End Function

    ''' <summary>
    ''' Mirror of Reconcile that calls the model's unreconcile step.
    ''' </summary>
    Public Shared Function UnReconcile(ByVal tID() As String) As Boolean
        UnReconcile = TallyProCommon.Models.Accounting.UnReconcile(tID)
    End Function


    ''' <summary>
    ''' Sends the refresh message whose name says the grid saves before it reloads, unlike
    ''' RefreshWeeklyGridWithoutSavingFirst.
    ''' </summary>
    Public Shared Sub RefreshWeeklyGrid()
        ' Refreshes the daily posting data only
        ' Timesheet, Adhoc exp, PC, weekly office, bank, captured exp, journal grids
        Dim gridName As String = ""
        gridName = "TsWeekly"
        ' send message to grid to refresh data
        ThisApp.SendChildFormLink(gridName, "", "talvilix_RefreshData", True.ToString)
    End Sub

    ''' <summary>
    ''' Uses a separate message name so the grid can reload and drop pending edits without saving
    ''' them.
    ''' </summary>
    Public Shared Sub RefreshWeeklyGridWithoutSavingFirst()
        ThisApp.SendChildFormLink("TsWeekly", "", "talvilix_RefreshDataWithoutSaving", True.ToString)
    End Sub
#End Region

#Region "Forms"

    ''' <summary>
    ''' Opens the cost consolidation screen in the given form mode
    ''' </summary>
    ''' <param name="MainCode"></param>
    ''' <remarks></remarks>
    Public Shared Sub OpenCostConsolidation(ByVal MainCode As String)
        ' Checks the cost consolidation form with the flags shown before loading a new one for the
        ' given main code.
        ThisApp.TestIfFormOpen("ConsCosts", "", Nothing, False, True, False)

        ' MainCode is passed as the form argument, so the consolidation screen opens filtered on
        ' that code.
        ThisApp.LoadChildForm("ConsCosts", "", MainCode, "", "", Nothing, Nothing)
    End Sub
#End Region

#Region "Actions"
    ''' <summary>
    ''' Source is a one-letter object code: S client, O client contact, C job, T employee, B cash or
    ''' bank account, P supplier.
    ''' </summary>
    Public Shared Function NewAction(ByVal Source As String, ByVal Number As String, ByVal Name As String, Optional ByVal defaultAction As String = "") As Boolean
        ' Any other code leaves AppObject empty, so the header shows a blank object name and no
        ' scheduler restriction applies.
        Dim AppObject As String = ""
        Select Case Source
            Case "S" : AppObject = "Client"
            Case "O" : AppObject = "Client Contact"
            Case "C" : AppObject = "Job"
            Case "T" : AppObject = "Employee"
            Case "B" : AppObject = "Cash / Bank Account"
            Case "P" : AppObject = "Supplier"
        End Select

        Dim User2 As Integer
        Dim User2Name As String = ""
        Dim Date2 As Date
        Dim ActionType2 As Short
        Dim ActionType2Name As String = ""
        Dim Action1 As String = ""
        Dim Action2 As String = ""

        ' Display form to enter the action
        Dim frmAction As New WinForms.Action(Source)
        ' For example, Source "C", Number "J100", Name "Fit-out" gives "New Action - Job Number:
        ' J100 Name: Fit-out".
        frmAction.Header = "New Action - " & AppObject & " Number: " & Number & " Name: " & Name
        frmAction.txtAction1.Text = defaultAction
        ' Both action texts start with the same default so a follow-up action can copy the first
        ' one.
        frmAction.txtAction2.Text = defaultAction
        ' For employee actions the scheduler option is disabled and hidden, so AddToSchedulerFlag
        ' can only be True for the other object types.
        If AppObject = "Employee" Then
            frmAction.chkAddToScheduler.Enabled = False
            frmAction.chkAddToScheduler.Visible = False
        End If

        ' ShowDialog is modal, so every control read below holds the user's final values.
        Dim DiagRes As DialogResult = frmAction.ShowDialog()

        ' The values are read before the result is checked, so a cancelled dialog still runs these
        ' conversions.
        Dim User1 As Integer = CInt(frmAction.ddlUser1.Value)
        Dim Date1 As Date = CDate(frmAction.dtpDateTime1.Value)
        Dim ActionType1 As Short = CShort(frmAction.ddlActionType1.Value)
        Action1 = frmAction.txtAction1.Text
        Dim ToDo As Boolean = frmAction.chkToDo.Checked
        Dim NextAction As Boolean = frmAction.chkNextAction.Checked
        Dim SendMail As Boolean = frmAction.chkSendEmail.Checked
        Dim AddToSchedulerFlag As Boolean = frmAction.chkAddToScheduler.Checked

        ' Second-action fields are filled only when the next-action box is ticked; otherwise they
        ' keep their defaults and are never used.
        If NextAction Then
            User2 = CInt(frmAction.ddlUser2.Value)
            User2Name = frmAction.ddlUser2.Text
            Date2 = CDate(frmAction.dtpDateTime2.Value)
            ActionType2 = CShort(frmAction.ddlActionType2.Value)
            ActionType2Name = frmAction.ddlActionType2.Text
            Action2 = frmAction.txtAction2.Text
        End If

        ' Drops the reference once every value has been copied out; nothing below uses the form
        ' again.
        frmAction = Nothing

        If DiagRes <> DialogResult.OK Then
            Return False
        Else
            ' The first action keeps the user's To Do choice.
            TpApp.AddAction(CShort(User1), 0, Source, Number, Date1, Action1, ToDo, ActionType1)
            If NextAction Then
                ' The follow-up action is always stored as a To Do item for the second user.
                TpApp.AddAction(CShort(User2), 0, Source, Number, Date2, Action2, True, ActionType2)
                ' Email and scheduler entries are made only for the follow-up, sent to the second
                ' user and signed with the current user's full name.
                If SendMail Then
                    ' The return value is ignored, so a failed email does not stop the action from
                    ' being saved or this method from returning True.
                    SendEmail(User2, User2Name, ThisApp.CurrentUser.FullName, Date2, Action2, AppObject, Number, Name, ActionType2Name)
                End If
                If AddToSchedulerFlag Then
                    AddToScheduler(User2, User2Name, ThisApp.CurrentUser.FullName, Date2, Action2, AppObject, Number, Name, ActionType2Name)
                End If
            End If
            Return True
        End If
    End Function

    ''' <summary>
    ''' Adds a 30-minute appointment for the action to the recipient's calendar. Each guard shows
    ''' its own error and returns False, and any exception in the body also returns False with no
    ''' message.
    ''' </summary>
    Private Shared Function AddToScheduler(ByVal RecipientUserNumber As Integer, ByVal RecipientUserName As String, ByVal ThisUserName As String, ByVal ActionDate As Date, ByVal ActionText As String, ByVal ObjectDesc As String, ByVal ObjectNum As String, ByVal ObjectName As String, ByVal ActionType As String) As Boolean
        Try
            If ActionType = "Employee" Then
                briteZoGeneral.cslMsg("Failed to add action to scheduler: An employee action cannot be added to the scheduler", MessageBoxButtons.OK, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1)
                Return False
            End If
            If RecipientUserNumber < 1 Or RecipientUserName = "" Then
                briteZoGeneral.cslMsg("Failed to add action to scheduler: No recipient found", MessageBoxButtons.OK, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1)
                Return False
            End If
            If ThisUserName = "" Then
                briteZoGeneral.cslMsg("Failed to add action to scheduler: Current user not found", MessageBoxButtons.OK, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1)
                Return False
            End If
            ' Date.MinValue is the default of an unset Date, so an action date that was never
            ' assigned is rejected here.
            If ActionDate = Date.MinValue Then
                briteZoGeneral.cslMsg("Failed to add action to scheduler: No date provided", MessageBoxButtons.OK, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1)
                Return False
            End If
            ' All three object fields must be non-empty; an empty one in any of them stops the
            ' scheduler entry.
            If ObjectDesc = "" Or ObjectNum = "" Or ObjectName = "" Then
                briteZoGeneral.cslMsg("Failed to add action to scheduler: Failed to retrieve object data", MessageBoxButtons.OK, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1)
                Return False
            End If
            If ActionType = "" Then
                briteZoGeneral.cslMsg("Failed to add action to scheduler: Action type data not found", MessageBoxButtons.OK, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1)
                Return False
            End If

            ' Resource number 0 is used when loading the calendar data below.
            Dim Res As TallyProCommon.Resource = New TallyProCommon.Resource
            Dim ActionOwner As Infragistics.Win.UltraWinSchedule.Owner = Nothing
            Res = New TallyProCommon.Resource
            Res.Number = 0

            Dim CalInfo As New Infragistics.Win.UltraWinSchedule.UltraCalendarInfo
            ' Recurring appointments are allowed before loading, so any recurring entries already
            ' stored for the resource can be read in.
            CalInfo.AllowRecurringAppointments = True
            ' GetData fills CalInfo with the owners and appointments that SaveData later writes
            ' back.
            If Not Res.GetData(CalInfo) Then
                Return False
            End If

            ' Show only the recipient's calendar
            For Each CalOwner As Infragistics.Win.UltraWinSchedule.Owner In CalInfo.Owners
                CalOwner.Locked = False
                If CalOwner.Name = RecipientUserName Then
                    ' The last owner whose name matches becomes the owner of the new appointment.
                    ActionOwner = CalOwner
                    CalOwner.Visible = True
                Else
                    CalOwner.Visible = False
                End If
            Next

            ' For example, an action at 09:00 books 09:00 to 09:30.
            Dim Appt As New Infragistics.Win.UltraWinSchedule.Appointment(ActionDate, ActionDate.AddMinutes(30))
            Appt.Owner = ActionOwner
            Appt.Subject = ActionType
            Appt.Description = ActionText
            ' This later assignment replaces the subject set two lines above, so the stored
            ' subject is "Memo: " plus the action text.
            Appt.Subject = "Memo: " & ActionText & vbCrLf

            Dim ClientCode As String = ""
            Dim JobCode As String = ""
            If ObjectDesc = "Client" Then
                ClientCode = ObjectNum
            End If
            ' A job action also needs its client: the client code is looked up from the job, and
            ' the scheduler entry is refused if none comes back.
            If ObjectDesc = "Job" Then
                JobCode = ObjectNum
                Dim JobErr As Boolean = False
                ClientCode = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.GetClientForJob(JobCode, JobErr)
                If JobErr Or ClientCode = "" Then
                    briteZoGeneral.cslMsg("Failed to add action to scheduler: Could not find a client associated with this job", MessageBoxButtons.OK, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1)
                    Return False
                End If
            End If

            ' Pipe-separated tag of five fields: client, job, two empty fields, then the text.
            ' Client "C01" with text "Call" gives "C01||||Call"; job "J9" under "C01" gives
            ' "C01|J9|||Call".
            Appt.Tag = ClientCode & "|" & JobCode & "|||" & ActionText
            Appt.Location = ""
            Appt.AllDayEvent = False
            CalInfo.Appointments.Add(Appt)

            ' The whole calendar, including the new appointment, is saved back for the resource.
            If Not Res.SaveData(CalInfo) Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a plain-text, high-priority notice of a follow-up action and sends it through the
    ''' SMTP server set on the current user's company.
    ''' </summary>
    Private Shared Function SendEmail(ByVal RecipientUserNumber As Integer, ByVal RecipientUserName As String, ByVal ThisUserName As String, ByVal ActionDate As Date, ByVal ActionText As String, ByVal ObjectDesc As String, ByVal ObjectNum As String, ByVal ObjectName As String, ByVal ActionType As String) As Boolean
        Dim Errors As fenmeVex.talvilixErrorCollection = Nothing
        Dim EmailErr As Boolean = False
        ' The recipient's address comes from their user record; EmailErr is set by the lookup.
        Dim RecipientEmail As String = TpApp.GetUserEmail(RecipientUserNumber, EmailErr)

        ' A lookup error or an empty address shows the message and returns False without trying to
        ' send.
        If EmailErr Or RecipientEmail = "" Then
            briteZoGeneral.cslMsg("An error occurred while trying to retrieve the recipient email address. Please check that the user has a valid email address on the system. The action will still attempt to save without sending an email.", MessageBoxButtons.OK, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1)
            Return False
        Else
            ' The body records when and by whom the action was created, then the object, the
            ' action type and date, and finally the action text.
            Dim Body As String = "A follow up action was created on " & Now.ToLongDateString & " at " & Now.ToShortTimeString & " by User: " & ThisUserName & vbCrLf & vbCrLf & _
                                 "Details: " & vbCrLf & vbCrLf & _
                                 "Object Type: " & ObjectDesc & vbCrLf & _
                                 "Number/ID: " & ObjectNum & vbCrLf & _
                                 "Name: " & ObjectName & vbCrLf & _
                                 "Action Type: " & ActionType & vbCrLf & _
                                 "Date: " & ActionDate.ToShortDateString & " " & ActionDate.ToShortTimeString & vbCrLf & vbCrLf & _
                                 "To Do: " & vbCrLf & vbCrLf & ActionText

            Dim ThisUser As New fenmeVex.cslUser(ThisApp.CompanyCode, ThisApp.UserCode)
            Dim ThisCompany As New fenmeVex.talvilixCompany(ThisApp.CompanyCode)
            ThisCompany.GetData()

            ' Success depends only on the library's return value; errors are gathered in Errors,
            ' which is not read here.
            If fenmeVex.cslGeneral.SendEmail("reminders@mailer.example", "TallyPro", RecipientEmail, "", "", "Action Required", Body, System.Net.Mail.MailPriority.High, Nothing, ThisApp.CurrentUser.Company.SmtpServer, fenmeVex.cslEnum.MailFormat.Text, Errors) Then
                Return True
            Else
                briteZoGeneral.ShowError("An error occurred while trying to send the email")
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Loads one stored action by ID and shows it in the action form for editing, with the choice
    ''' to add a follow-up. Returns False unless exactly one row is found and the dialog ends with
    ''' OK.
    ''' </summary>
    Public Shared Function ExistingAction(ByVal aID As String, ByVal Name As String) As Boolean
        Dim ActionData As DataTable = TpApp.GetAction(aID)
        If ActionData.Rows.Count <> 1 Then
            Return False
        Else
            Dim AppObject As String = CStr(ActionData.Rows(0)("AppObject"))
            ' A null object code becomes the literal text "NULL", which is what goes into the
            ' header and into any update or follow-up action.
            Dim ObjectCode As String = "NULL"
            If Not IsDBNull(ActionData.Rows(0)("ObjectCode")) Then
                ObjectCode = CStr(ActionData.Rows(0)("ObjectCode"))
            End If
            Dim ActionDate As Date = CDate(ActionData.Rows(0)("ActionDateTime"))
            Dim Description As String = CStr(ActionData.Rows(0)("Description"))
            Dim UserNumber As Short = CShort(ActionData.Rows(0)("UserNumber"))
            Dim ActionType As Short
            ' A null action type is treated as 0.
            If IsDBNull(ActionData.Rows(0)("Type")) Then
                ActionType = 0
            Else
                ActionType = CShort(ActionData.Rows(0)("Type"))
            End If

            Dim ObjectDesc As String = ""
            Select Case AppObject
                Case "S" : ObjectDesc = "Client"
                Case "O" : ObjectDesc = "Client Contact"
                Case "C" : ObjectDesc = "Job"
                Case "T" : ObjectDesc = "Employee"
                Case "B" : ObjectDesc = "Cash / Bank Account"
                Case "P" : ObjectDesc = "Supplier"
            End Select

            Dim User2 As Integer
            Dim Date2 As Date
            Dim ActionType2 As Short
            Dim Action2 As String

            ' Display form to edit the action
            Dim frmAction As New WinForms.Action(AppObject)
            frmAction.Header = "Existing Action - " & ObjectDesc & " Number: " & ObjectCode & " Name: " & Name
            ' The To Do box starts ticked and the next-action box unticked, whatever the stored
            ' action held.
            frmAction.chkToDo.Checked = True
            frmAction.chkNextAction.Checked = False
            frmAction.ddlUser1.Value = UserNumber
            frmAction.ddlActionType1.Value = ActionType
            frmAction.dtpDateTime1.Value = ActionDate
            frmAction.txtAction1.Text = Description

            Dim DiagRes As DialogResult = frmAction.ShowDialog()

            Dim User1 As Integer = CInt(frmAction.ddlUser1.Value)
            Dim Date1 As Date = CDate(frmAction.dtpDateTime1.Value)
            Dim ActionType1 As Short = CShort(frmAction.ddlActionType1.Value)
            Dim Action1 As String = frmAction.txtAction1.Text
            Dim ToDo As Boolean = frmAction.chkToDo.Checked
            Dim NextAction As Boolean = frmAction.chkNextAction.Checked

            If NextAction Then
                User2 = CInt(frmAction.ddlUser2.Value)
                Date2 = CDate(frmAction.dtpDateTime2.Value)
                ActionType2 = CShort(frmAction.ddlActionType2.Value)
                Action2 = frmAction.txtAction2.Text
            End If

            frmAction = Nothing

            If DiagRes <> DialogResult.OK Then
                Return False
            Else
                ' Updates the existing row in place under the same ID, keeping its object code and
                ' type.
                TpApp.UpdateAction(aID, CShort(User1), 0, AppObject, ObjectCode, Date1, Action1, ToDo, ActionType1)
                If NextAction Then
                    ' A follow-up is added as a new To Do action; unlike NewAction, no email or
                    ' scheduler entry is made here.
                    TpApp.AddAction(CShort(User2), 0, AppObject, ObjectCode, Date2, Action2, True, ActionType2)
                End If
                Return True
            End If
        End If
    End Function
#End Region

#Region "Documents"
    ''' <summary>
    ''' Same object-code mapping as NewAction plus E for expense claim. Type is not used.
    ''' </summary>
    Public Shared Function NewDocumentGetDocID(ByVal Source As String, ByVal Type As Byte, ByVal Number As String, Optional ByRef errors As Boolean = False, Optional fileTypeFilter As String = "") As String
        Dim AppObject As String = ""
        Select Case Source
            Case "S" : AppObject = "Client"
            Case "O" : AppObject = "Client Contact"
            Case "C" : AppObject = "Job"
            Case "T" : AppObject = "Employee"
            Case "B" : AppObject = "Cash / Bank Account"
            Case "P" : AppObject = "Supplier"
            Case "E" : AppObject = "Expense Claim"
        End Select

        'Pass back the new Doc ID in case it is needed
        Dim newDocId As String = String.Empty
        ' errors receives NewDocumentUploader's return value, which is True when a document was
        ' stored; newDocId is set only for expense-claim file uploads.
        errors = NewDocumentUploader(Source, Number, AppObject, newDocId, fileTypeFilter)
        Return newDocId
    End Function

    ''' <summary>
    ''' Same as NewDocumentGetDocID but ignores the new document ID and returns the uploader's
    ''' result directly.
    ''' </summary>
    Public Shared Function NewDocument(ByVal Source As String, ByVal Type As Byte, ByVal Number As String) As Boolean
        Dim AppObject As String = ""
        Select Case Source
            Case "S" : AppObject = "Client"
            Case "O" : AppObject = "Client Contact"
            Case "C" : AppObject = "Job"
            Case "T" : AppObject = "Employee"
            Case "B" : AppObject = "Cash / Bank Account"
            Case "P" : AppObject = "Supplier"
            Case "E" : AppObject = "Expense Claim"
        End Select

        Dim newDocId As String = String.Empty
        Return NewDocumentUploader(Source, Number, AppObject, newDocId, "")
    End Function

    ''' <summary>
    ''' Shows the upload dialog, then stores either a chosen file (selection "F") or a standard
    ''' document merged for this object (selection "D") against the object code.
    ''' </summary>
    Private Shared Function NewDocumentUploader(ByVal Source As String, ByVal Number As String, ByVal aType As String, Optional ByRef newDocId As String = "", Optional fileTypeFilter As String = "") As Boolean
        ' Display form to upload document
        Dim Form As New WinForms.NewDocument
        Form.Header = "New Document - " & aType & " Number: " & Number
        ' The source code is passed through a hidden label on the form.
        Form.lblAppObject.Text = Source

        ' An empty or blank filter leaves the form's own default filter in place.
        If Not String.IsNullOrWhiteSpace(fileTypeFilter) Then
            Form.FileTypeFilter = fileTypeFilter
        End If

        Dim DiagRes As DialogResult = Form.ShowDialog()

        Dim JrSelect As String = Form.rblSelect.Value
        Dim JrFileName As String = Form.txtFileName.Text
        ' Val turns non-numeric label text into 0, which the index check below rejects.
        Dim JrFilterIndex As Integer = CInt(Val(Form.lblFilterIndex.Text))
        Dim JrTitle As String = Form.txtTitle.Text
        Dim JrAuthor As String = Form.txtAuthor.Text

        Form = Nothing

        ' For files the index is the chosen file-type filter; for standard documents it holds the
        ' chosen standard document ID. Either way it must be at least 1.
        If DiagRes <> DialogResult.OK Or JrFilterIndex < 1 Then
            Return False
        Else
            ' Retrieve data from import file
            Dim DocumentContent As Byte() = Nothing
            Dim StreamType As StreamType
            Dim SourceFileName As String

            If JrSelect = "F" Then
                ' Read data from file using TXTextControl Export method
                Select Case JrFilterIndex
                    Case 1
                        StreamType = StreamType.XMLFormat ' Word 2003 XML
                    Case 2
                        StreamType = StreamType.WordprocessingML 'Word 2007 DOCX
                    Case 3
                        StreamType = StreamType.MSWord
                    Case 4
                        StreamType = StreamType.RichTextFormat
                    Case 5
                        StreamType = StreamType.HTMLFormat
                    Case 6
                        StreamType = StreamType.AdobePDF
                    Case Else
                        ' Indexes above 6 leave the stream type at its default value, and the
                        ' upload still goes on.
                        StreamType = Nothing
                End Select
            ElseIf JrSelect = "D" Then
                ' Merged standard documents are stored in the text control's own internal format.
                StreamType = StreamType.InternalFormat

                Dim intStandardDocID As Integer = JrFilterIndex
                ' Merges the template with this object's data before storing it; a failed merge
                ' stores nothing.
                If Not GetMergedDocument(Source, Number, intStandardDocID, DocumentContent) Then
                    Return False
                End If
            Else
                Return False
            End If

            ' Extract file name
            If JrSelect = "F" Then
                ' Keeps the text after the last backslash, so "Docs\Letter.rtf" becomes
                ' "Letter.rtf"; a name with no backslash is kept whole.
                Dim aryFileName As String() = JrFileName.Split("\".ToCharArray)
                SourceFileName = aryFileName(aryFileName.GetUpperBound(0))
            Else
                ' Merged documents always get this fixed file name.
                SourceFileName = "StandardDocument.doc"
            End If

            ' Import data to appropriate database table  
            Dim TpDoc = New TallyProCommon.Document()
            TpDoc.AppObject = Source
            TpDoc.ObjectCode = Number
            ' The document date is the upload date, not the file's own date.
            TpDoc.DocDate = Date.Today
            TpDoc.Author = JrAuthor
            TpDoc.FileName = SourceFileName
            TpDoc.Title = JrTitle
            TpDoc.DocumentType = StreamType

            If JrSelect = "F" Then
                ' Only expense-claim uploads use the call that returns the new ID; success is a
                ' non-empty ID, and no error dialog is shown on failure.
                If Source = "E" Then
                    newDocId = TpDoc.AddDocumentFromFileGetDocId(JrFileName)
                    Return Not String.IsNullOrEmpty(newDocId)
                Else
                    If TpDoc.AddDocumentFromFile(JrFileName) Then
                        Return True
                    Else
                        ShowSystemError()
                        Return False
                    End If
                End If
            ElseIf JrSelect = "D" Then
                If TpDoc.AddDocument(DocumentContent) Then
                    Return True
                Else
                    ShowSystemError()
                    Return False
                End If
            Else
                TpDoc = Nothing
                Return False
            End If


        End If

    End Function

    ''' <summary>
    ''' Loads a standard-document template and merges it with one object's data by opening it in a
    ''' hidden document viewer. DocContent is replaced by the merged bytes, and False is returned if
    ''' the record is missing or cannot be read.
    ''' </summary>
    Public Shared Function GetMergedDocument(ByVal Source As String, ByVal Number As String, ByVal DocumentID As Integer, ByRef DocContent As Byte()) As Boolean

        Dim Err As Boolean = False

        Dim TpStdDoc As New StandardDocument
        TpStdDoc.Id = DocumentID

        If Not TpStdDoc.GetData Then
            Return False
        End If
        ' GetData can succeed with no matching row, so both checks are needed before GetDocument
        ' is called.
        If Not TpStdDoc.RecordFound Then
            Return False
        End If

        ' DocContent first holds the raw template, which the viewer below replaces with the merged
        ' result.
        DocContent = TpStdDoc.GetDocument(Err)
        TpStdDoc = Nothing

        If Err Then
            Return False
        End If

        ' Specify object for data replacement
        Dim aryObjects(0) As String
        aryObjects(0) = Number

        Dim frmViewer As New WinForms.DocumentViewer
        frmViewer.Visible = False ' set to invisible to open document
        frmViewer.DocumentSource = Source ' set document source to merge field source object - ensure that MergeFieldDefinition classes are dimmed to match this parameter
        frmViewer.ObjectNumbers = aryObjects
        frmViewer.MultiDoc = False ' for single document
        frmViewer.DocumentBase = DocContent ' set content
        ' The merge happens while the viewer loads the document, so Show must run before Content
        ' is read, and Close only after that.
        frmViewer.Show() ' Would be faster without form open
        DocContent = frmViewer.Content
        frmViewer.Close()
        frmViewer = Nothing
        Return True

    End Function

    ''' <summary>
    ''' A null array does nothing. The document IDs are passed as the viewer's object numbers with
    ''' an empty source, so stored documents are shown as they are rather than merged.
    ''' </summary>
    Public Shared Sub PreviewDocument(ByVal DocumentID() As String)
        If Not IsNothing(DocumentID) Then
            ' Display preview form 
            Dim frmDocViewer As New WinForms.DocumentViewer
            frmDocViewer.DocumentSource = ""
            frmDocViewer.ObjectNumbers = DocumentID
            ' Upper bound above 0 means two or more items, so three IDs (upper bound 2) turn on
            ' multi-document mode.
            frmDocViewer.MultiDoc = IIf(DocumentID.GetUpperBound(0) > 0, True, False)
            ThisApp.LoadChildForm("DocViewer", frmDocViewer, "", "", True)
        End If

    End Sub

    ''' <summary>
    ''' Loads the template, then opens an editable viewer that merges it with each object number
    ''' given.
    ''' </summary>
    Public Shared Sub PreviewStandardDocument(ByVal Source As String, ByVal Number() As String, ByVal DocumentID As Integer)
        Dim Err As Boolean = False

        ' The cursor change is visual only; it is not restored here.
        System.Windows.Forms.Cursor.Current = Cursors.AppStarting


        Dim TpStdDoc As New StandardDocument
        TpStdDoc.Id = DocumentID

        If Not TpStdDoc.GetData Then
            ShowSystemError()
            Exit Sub
        End If
        If Not TpStdDoc.RecordFound Then
            ShowError("Standard Document Not Found")
            Exit Sub
        End If

        Dim DocumentContent() As Byte = TpStdDoc.GetDocument(Err)
        TpStdDoc = Nothing

        If Err Then
            ShowSystemError()
            Exit Sub
        End If
        Dim frmDocViewer As New WinForms.DocumentViewer
        frmDocViewer.DocumentSource = Source
        frmDocViewer.ObjectNumbers = Number
        frmDocViewer.DocumentBase = DocumentContent
        frmDocViewer.MultiDoc = IIf(Number.GetUpperBound(0) > 0, True, False)
        ' Editable, unlike the watermark preview, so the user can change the merged letters before
        ' printing.
        frmDocViewer.IsEditable = True
        ThisApp.LoadChildForm("DocViewer", frmDocViewer, "", "", True)

    End Sub

    ''' <summary>
    ''' Preview a document with a given watermark and color
    ''' </summary>
    ''' <param name="Source"></param>
    ''' <param name="Number"></param>
    ''' <param name="DocumentID"></param>
    ''' <remarks></remarks>
    Public Shared Sub PreviewStandardDocumentWithWatermark(ByVal Source As String, ByVal Number() As String, ByVal DocumentID As Integer)
        ' Uses the fixed watermark text, the default colour, and the preview-form path for
        ' loading.
        PreviewStandardDocumentWithWatermark(Source, Number, DocumentID, "Preview Document", Nothing, False)
    End Sub

    ''' <summary>
    ''' Preview a document with a given watermark and color
    ''' </summary>
    ''' <param name="Source"></param>
    ''' <param name="Number"></param>
    ''' <param name="DocumentID"></param>
    ''' <param name="Watermark"></param>
    ''' <param name="WatermarkColor"></param>
    ''' <remarks></remarks>
    Public Shared Sub PreviewStandardDocumentWithWatermark(ByVal Source As String, ByVal Number() As String, ByVal DocumentID As Integer, ByVal Watermark As String, Optional ByVal WatermarkColor As System.Drawing.Color = Nothing, Optional ByVal preventPreviewDialog As Boolean = False)
        Dim Err As Boolean = False

        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

        ' Get document base
        Dim TpStdDoc As New StandardDocument
        TpStdDoc.Id = DocumentID

        If Not TpStdDoc.GetData Then
            ShowSystemError()
            Exit Sub
        End If
        If Not TpStdDoc.RecordFound Then
            ShowError("Standard Document Not Found")
            Exit Sub
        End If

        Dim DocumentContent As Byte() = TpStdDoc.GetDocument(Err)
        TpStdDoc = Nothing

        If Err Then
            ShowSystemError()
            Exit Sub
        End If
        Dim frmDocViewer As New WinForms.DocumentViewer
        frmDocViewer.DocumentSource = Source
        frmDocViewer.ObjectNumbers = Number
        frmDocViewer.DocumentBase = DocumentContent
        frmDocViewer.MultiDoc = IIf(Number.GetUpperBound(0) > 0, True, False)
        frmDocViewer.IsEditable = False
        frmDocViewer.Title = "Preview Document"
        frmDocViewer.Watermark = Watermark
        frmDocViewer.WatermarkColor = WatermarkColor

        ' True loads the viewer as a normal child form; False uses the application's preview
        ' child-form loader. SelectStandardDocument passes True for draft invoices.
        If preventPreviewDialog Then
            ThisApp.LoadChildForm("DocViewer", frmDocViewer, "", "", True)
        Else
            ThisApp.LoadPreviewChildForm("DocViewer", frmDocViewer, "", "", True)
        End If
    End Sub

    ''' <summary>
    ''' Letter, invoice and statement templates open in the document viewer; every other type,
    ''' including email and remittance, opens in the email editor with the given addresses. TpStdDoc
    ''' is kept until the end because its Name is used as the title or email subject.
    ''' </summary>
    Private Shared Sub PreviewStandardDocument(ByVal Source As String, ByVal Type As StandardDocument.StandardDocumentTypes, ByVal Numbers() As String, ByVal DocumentID As Integer, ByVal Name As String, ByVal EmailAddresses() As String, ByVal RecipientType As String)
        Dim Err As Boolean = False

        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

        Dim TpStdDoc As New StandardDocument
        TpStdDoc.Id = DocumentID

        If Not TpStdDoc.GetData Then
            ShowSystemError()
            Exit Sub
        End If
        If Not TpStdDoc.RecordFound Then
            ShowError("Standard Document Not Found")
            Exit Sub
        End If

        ' Unlike the public overloads, the template object is kept so its name can be read below.
        Dim DocumentContent() As Byte = TpStdDoc.GetDocument(Err)
        If Err Then
            ShowSystemError()
            Exit Sub
        End If
        If Type = StandardDocument.StandardDocumentTypes.Letter Or Type = StandardDocument.StandardDocumentTypes.Invoice Or Type = StandardDocument.StandardDocumentTypes.Statement Then
            Dim frmDocViewer As New WinForms.DocumentViewer
            frmDocViewer.DocumentSource = Source
            frmDocViewer.ObjectNumbers = Numbers
            frmDocViewer.DocumentBase = DocumentContent
            frmDocViewer.MultiDoc = IIf(Numbers.GetUpperBound(0) > 0, True, False)
            frmDocViewer.IsEditable = True
            ' The template name names the exported PDF files when several objects are merged in
            ' one run.
            frmDocViewer.DocumentTitle = TpStdDoc.Name 'used to name exported pdf files for multidoc runs
            ThisApp.LoadChildForm("DocViewer", frmDocViewer, "", "", True)
        Else
            ' Remittance advices from Remittance come through this branch, so they open in the
            ' email editor with one address slot per supplier.
            Dim frmEmailViewer As New WinForms.EmailEditor
            frmEmailViewer.DocumentSource = Source
            frmEmailViewer.ObjectNumbers = Numbers
            frmEmailViewer.EmailAddresses = EmailAddresses
            frmEmailViewer.DocumentBase = DocumentContent
            frmEmailViewer.Subject = TpStdDoc.Name
            'Sets multidoc flag if there is more than one object
            frmEmailViewer.MultiDoc = IIf(Numbers.GetUpperBound(0) > 0, True, False)
            ' The editor must be loaded as a child form before LoadStandardDocument is called on
            ' it.
            ThisApp.LoadChildForm("EmailViewer", frmEmailViewer, "", "", True)
            frmEmailViewer.LoadStandardDocument()
        End If
    End Sub

    ''' <summary>
    ''' Opens a stored document in the editor; with ForceCopy it first clones the document under a
    ''' new ID after the user confirms a title and author, and the editor then works on the copy.
    ''' </summary>
    Public Shared Function EditDocument(ByVal DocumentId As String, ByVal ForceCopy As Boolean) As Boolean
        ' An empty ID returns False before any data access.
        If DocumentId = String.Empty Then
            Return False
        End If

        Dim Err As Boolean = False

        ' Get document data
        Dim TpDoc = New TallyProCommon.Document
        TpDoc.Id = DocumentId
        If Not TpDoc.GetData Then
            ShowSystemError()
            Return False
        End If


        ' The check uses the stored file name, so the file's extension decides whether it can be
        ' edited.
        If cslFileHandler.IsViewableFileType(TpDoc.FileName) = False Then
            ShowError("{Err_EditFileNotSupp}")
            Return False
        End If

        Dim DocumentContent() As Byte = TpDoc.GetDocument(Err)

        If Err Then
            ShowSystemError()
            Return False
        End If

        If ForceCopy Then

            ' Only text-based formats can be cloned; HTML, PDF and other types are refused with a
            ' message.
            Select Case TpDoc.DocumentType
                'Copy OK
                Case StreamType.PlainText, StreamType.InternalFormat, StreamType.RichTextFormat, StreamType.MSWord, StreamType.XMLFormat, StreamType.WordprocessingML

                    'Copy Not OK
                Case Else
                    briteZoGeneral.cslMsg("This type of document cannot be copied", MessageBoxButtons.OK, _
                                         MessageBoxIcon.Error, "Cannot Copy", MessageBoxDefaultButton.Button1)
                    Return False
            End Select

            ' Save current document as a copy
            With TpDoc
                ' The copy is dated today, while the original keeps its own date.
                .DocDate = Date.Today
                ' Get confirmation from user
                Dim frmCopyDoc As New WinForms.CopyDocument
                frmCopyDoc.txtTitle.Text = .Title & " - Copy"
                ' Cancelling the copy dialog returns False before anything is cloned, so no record
                ' is created.
                frmCopyDoc.ShowDialog()
                If frmCopyDoc.DialogResult = DialogResult.OK Then
                    .Title = frmCopyDoc.txtTitle.Text
                    .Author = frmCopyDoc.txtAuthor.Text
                Else
                    Return False
                End If
            End With

            Dim newID As Integer = 0
            ' CloneDocument writes the content as a new record and sets newID; reloading by that
            ' ID makes the editor save to the copy, not the original.
            If Not TpDoc.CloneDocument(DocumentContent, newID) Then
                ShowSystemError()
                Return False
            End If
            TpDoc.Id = newID
            If Not TpDoc.GetData Then
                ShowSystemError()
                Return False
            End If
        End If


        Dim frmDocEditor As New WinForms.DocumentEditor
        With frmDocEditor
            .Document = TpDoc
            .DocumentType = TpDoc.DocumentType
            .DocumentContent = DocumentContent ' pass content for editing
        End With

        ' The editor is modal; its WasUpdated flag is read, but the method returns True whenever
        ' the editor was shown.
        frmDocEditor.ShowDialog()
        Dim retVal As Boolean = frmDocEditor.WasUpdated
        frmDocEditor.Dispose()

        Return True

    End Function

    ''' <summary>
    ''' Opens a template in the designer with the merge-field list for its object type and returns
    ''' whether the designer reports it as updated.
    ''' </summary>
    Public Shared Function EditStandardDocument(ByVal DocumentId As String) As Boolean
        If DocumentId = "" Then
            Return False
        End If

        Dim Err As Boolean = False

        ' Get document data
        Dim TpStdDoc As New StandardDocument
        Dim AppObject As String = ""
        Dim DocumentContent() As Byte = Nothing

        ' The document ID is assigned through the Id property before GetData loads the template.
        With TpStdDoc
            .Id = DocumentId
            If Not .GetData Then
                ShowSystemError()
                Return False
            Else
                AppObject = .AppObject
                DocumentContent = .GetDocument(Err)
            End If
        End With

        ' Get document content
        If Err Then
            ShowSystemError()
            Return False
        End If

        ' Pass doc content into Designer form
        Dim frmDocDesigner As New WinForms.DocumentDesigner
        With frmDocDesigner
            .Template = TpStdDoc
            .DocumentContent = DocumentContent
            Select Case AppObject    ' Insert list of merge fields here. These must match the field names in the related data source, or the merge will fail
                Case "S" : .MergeFields = Client.GetMergeFields
                Case "O" : .MergeFields = Contact.GetMergeFields
                Case "C" : .MergeFields = Job.GetMergeFields
                Case "T" : .MergeFields = Employee.GetMergeFields
                Case "I" : .MergeFields = Invoice.GetMergeFields
                Case "M" : .MergeFields = Statement.GetMergeFields
            End Select
            .TemplateName = TpStdDoc.Name
            .ShowDialog()
            ' Assigning to the function name sets the return value, so the result is the
            ' designer's WasUpdated flag.
            EditStandardDocument = .WasUpdated
        End With

        frmDocDesigner.Dispose()
        frmDocDesigner = Nothing

    End Function

    ''' <summary>
    ''' Letters have no email addresses or recipient type; the standard document chosen decides the
    ''' rest.
    ''' </summary>
    Public Shared Function SelectStandardLetter(ByVal Source As String, ByVal Numbers() As String, ByVal Name As String) As Boolean
        SelectStandardDocument(Type:=StandardDocument.StandardDocumentTypes.Letter, Source:=Source, Numbers:=Numbers, Name:=Name, EmailAddresses:=Nothing, RecipientType:=String.Empty)
    End Function

    Public Shared Function SelectStandardStatement(ByVal Source As String, ByVal Numbers() As String, ByVal Name As String) As Boolean
        SelectStandardDocument(Type:=StandardDocument.StandardDocumentTypes.Statement, Source:=Source, Numbers:=Numbers, Name:=Name, EmailAddresses:=Nothing, RecipientType:=String.Empty)
    End Function

    Public Shared Function SelectStandardRemittance(ByVal Source As String, ByVal Numbers() As String, ByVal Name As String) As Boolean
        ' Gives remittances an address array with one empty slot per supplier (three codes give
        ' upper bound 2, so three slots), which the email editor fills later; a null Numbers
        ' passes Nothing and is rejected downstream.
        SelectStandardDocument(Type:=StandardDocument.StandardDocumentTypes.Remittance, Source:=Source, Numbers:=Numbers, Name:=Name, EmailAddresses:=If(Numbers Is Nothing, Nothing, New String(Numbers.GetUpperBound(0)) {}), RecipientType:=String.Empty)
    End Function

    Public Shared Function SelectStandardInvoice(ByVal Numbers() As String) As Boolean
        ' Invoices always use source "I" and an empty name, because the invoice numbers identify
        ' the records.
        SelectStandardDocument(Type:=StandardDocument.StandardDocumentTypes.Invoice, Source:="I", Numbers:=Numbers, Name:="", EmailAddresses:=Nothing, RecipientType:=String.Empty)
    End Function

    ''' <summary>
    ''' Every entry must hold an address; one null or empty entry, or a null array, refuses the
    ''' whole email run before any dialog opens.
    ''' </summary>
    Public Shared Function SelectStandardEmail(ByVal Source As String, ByVal Numbers() As String, ByVal Name As String, ByVal EmailAddresses() As String, ByVal RecipientType As String) As Boolean
        ' Verify that all recipients have email addresses
        Dim OK As Boolean = True
        If EmailAddresses IsNot Nothing Then
            For Each EmailAddress As String In EmailAddresses
                If String.IsNullOrEmpty(EmailAddress) Then
                    OK = False
                    Exit For
                End If
            Next
        Else
            OK = False
        End If

        If OK = False Then
            ShowError("Not all of the selected recipients have an email address")
            Return False
        End If

        SelectStandardDocument(Type:=StandardDocument.StandardDocumentTypes.Email, Source:=Source, Numbers:=Numbers, Name:=Name, EmailAddresses:=EmailAddresses, RecipientType:=RecipientType)
    End Function

    ''' <summary>
    ''' Shows the standard-document picker for the chosen type, then previews the picked template
    ''' merged for every number. For invoices it first refuses mixed selections and adds a draft
    ''' watermark when the invoices are drafts.
    ''' </summary>
    Private Shared Function SelectStandardDocument(ByVal Type As StandardDocument.StandardDocumentTypes, ByVal Source As String, ByVal Numbers() As String, ByVal Name As String, ByVal EmailAddresses() As String, ByVal RecipientType As String) As Boolean
        ' An empty selection (Nothing from a grid with no row selected) returns False.
        If Numbers Is Nothing OrElse Numbers.Length = 0 Then Return False

        Dim AppObject As String = ""
        Select Case Source
            Case "S" : AppObject = "Client"
            Case "O" : AppObject = "Client Contact"
            Case "C" : AppObject = "Job"
            Case "T" : AppObject = "Employee"
            Case "M" : AppObject = "Statement"
            Case "I" : AppObject = "Invoice"
        End Select


        'Watermark the document if the one being selected for preview is a draft-invoice/statement
        Dim watermark As String = String.Empty
        Dim watermarkColor As System.Drawing.Color = Nothing

        Dim Form As New WinForms.SelectDocument
        Dim DiagRes As DialogResult
        Dim DocId As Integer
        With Form
            ' For invoices the picker is told the invoice number so it can pick out the invoice's
            ' own standard document.
            If Source = "I" Then
                If Numbers.GetUpperBound(0) = 0 Then
                    .Header = "Invoice Number: " & Numbers(0) & " Name: " & Name
                    .InvoiceNumber = Numbers(0) 'Explicit linear-search for standard Doc
                    ' A leading minus marks a draft invoice: "-15" is a draft, "15" a raised
                    ' invoice, and drafts preview with a light pink DRAFT watermark.
                    If Numbers(0).StartsWith("-") Then
                        watermark = "DRAFT"
                        watermarkColor = Drawing.Color.LightPink
                    End If
                Else
                    .Header = "Multiple Invoices"

                    'Determine the number of differing
                    'standard-document-IDs in the selection to see if entire selection is not like you usually get it
                    Dim stdDocIDType1 As Integer
                    ' The first invoice's standard-document ID is the reference that every other
                    ' invoice in the selection must match.
                    stdDocIDType1 = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.GetInvoiceDocumentId(CInt(Numbers(0)))

                    Dim draftInvoicesDetected As Boolean = False
                    Dim regularInvoicesDetected As Boolean = False

                    For i = 0 To Numbers.GetUpperBound(0)
                        ' One invoice with a different template ends the whole preview with an
                        ' error.
                        If stdDocIDType1 <> TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.GetInvoiceDocumentId(CInt(Numbers(i))) Then
                            'Error in selection
                            Dim errorCollection As New fenmeVex.talvilixErrorCollection()
                            ShowError("Selection includes items raised with different Standard Documents - unable to preview." & vbNewLine _
                                      & "Please re-select an individual item or items with matching Standard Documents.")
                            Exit Function
                        Else
                            'Look out for draft invoice in the selection
                            If Numbers(i).StartsWith("-") Then
                                draftInvoicesDetected = True

                                watermark = "DRAFT"
                                watermarkColor = Drawing.Color.LightPink
                            Else
                                regularInvoicesDetected = True
                            End If

                            ' Once both kinds have been seen the mixture is certain, so the rest
                            ' of the loop is skipped.
                            If draftInvoicesDetected AndAlso regularInvoicesDetected Then
                                'Further checking not required
                                Exit For
                            End If
                        End If
                    Next

                    ' Drafts and raised invoices cannot share one preview, because the watermark
                    ' would apply to all of them.
                    If draftInvoicesDetected AndAlso regularInvoicesDetected Then
                        'Both Draft & Raised-Invoices detected in the selection - throw an error
                        Dim errorCollection As New fenmeVex.talvilixErrorCollection()
                        ShowError("Selection includes a mixture of draft and non-draft invoices. Please select either only draft, or only non-draft invoices per preview.")
                        Exit Function
                    End If

                    ' A batch uses the first invoice for the picker, which is valid because every
                    ' invoice shares its template.
                    .InvoiceNumber = Numbers(0) 'Explicit linear-search for standard Doc
                End If
            Else
                If Numbers.GetUpperBound(0) = 0 Then
                    .Header = "New Document - " & AppObject & " Number: " & Numbers(0) & " Name: " & Name
                Else
                    .Header = "New Document - " & AppObject & " Multiple Recipients"
                End If
            End If

            ' Hidden labels pass the app type, object code and numeric document type to the picker
            ' form.
            .lblAppType.Text = "D"
            .lblAppObject.Text = Source
            .lblDocType.Text = Convert.ToByte(Type).ToString
            DiagRes = .ShowDialog()
            ' The chosen template ID is read even if the dialog was cancelled; it is used only on
            ' OK.
            DocId = .ddlDocument.Value
        End With
        Form = Nothing

        Select Case DiagRes
            Case DialogResult.OK
                ' Get doc content and display it in the viewer control
                If String.IsNullOrWhiteSpace(watermark) Then
                    ' With no watermark the type decides between the document viewer and the email
                    ' editor.
                    PreviewStandardDocument(Source, Type, Numbers, DocId, Name, EmailAddresses, RecipientType)
                Else
                    'Watermark present - display document with overlaid watermark
                    PreviewStandardDocumentWithWatermark(Source, Numbers, DocId, _
                                                         watermark, watermarkColor, True)
                End If

                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Convenience overload that always opens a new email editor.
    ''' </summary>
    Public Shared Function NewEmailFromGrid(ByVal EmailAddress As String, ByVal RecipientType As String, ByVal Source As String, ByVal Number As String, ByVal Name As String) As Boolean
        Return NewEmailFromGrid(EmailAddress, RecipientType, Source, Number, Name, Nothing)
    End Function

    ''' <summary>
    ''' Adds one recipient to an email editor, creating and loading the editor if none is passed.
    ''' Because EmailForm is ByRef, a caller can pass the same editor back in to add further
    ''' recipients to one message.
    ''' </summary>
    Public Shared Function NewEmailFromGrid(ByVal EmailAddress As String, ByVal RecipientType As String, ByVal Source As String, ByVal Number As String, ByVal Name As String, ByRef EmailForm As WinForms.EmailEditor) As Boolean
        If EmailAddress = String.Empty Then
            ShowError("The selected recipient does not have an email address")
            Return False
        Else
            If IsNothing(EmailForm) Then
                EmailForm = New WinForms.EmailEditor
            End If

            ' The editor is loaded as a child form before the recipient is added.
            ThisApp.LoadChildForm("EmailViewer", EmailForm, "", "", True)


            Dim Recpt As briteZoForms.cslEmailEditor.RecipientTypes = briteZoForms.cslEmailEditor.RecipientTypes.[To]
            ' Only exact "Cc" and "Bcc" change the field; any other value, including different
            ' letter case, adds the recipient to To.
            Select Case RecipientType
                Case "Cc"
                    Recpt = briteZoForms.cslEmailEditor.RecipientTypes.Cc
                Case "Bcc"
                    Recpt = briteZoForms.cslEmailEditor.RecipientTypes.Bcc
            End Select

            EmailForm.AddRecipient(EmailAddress, Name, Recpt)
            EmailForm.DocumentSource = Source
            ' The object list is replaced with this one number, so on a reused editor the last
            ' recipient added sets the merge object.
            EmailForm.ObjectNumbers = New String() {Number}
            Return True
        End If
    End Function
#End Region

#Region "General"
    ''' <summary>
    ''' Exports up to 100 invoices to a file in a format chosen from the menu target, warning first
    ''' if any were exported before. Returns True only once the file has been written.
    ''' </summary>
    Public Shared Function ExportInvoices(ByVal InvoiceNumbers() As String, ByVal MenuTarget As String) As Boolean
        If InvoiceNumbers Is Nothing Then
            Return False
        End If

        ' 100 is allowed, 101 is refused with a message giving the count.
        If InvoiceNumbers.Length > 100 Then
            ShowError("You have selected " & InvoiceNumbers.Length & " invoices for export." & vbNewLine & _
                      "Maximum number of invoices allowed in one export batch is 100.")
            Return False
        End If

        'Check if any of the selected invoice(s) have been previously exported before and warn the user for possible duplication in data
        Dim conflictCheck As Boolean = False

        Dim tempInvoice As New TallyProCommon.Invoice

        ' Every invoice is checked and the flag stays set once found, so one earlier export is
        ' enough to trigger the single prompt.
        For i As Integer = 0 To InvoiceNumbers.Length - 1
            If tempInvoice.IsExported(InvoiceNumbers(i)) Then
                conflictCheck = True
            End If
        Next

        If conflictCheck Then
            If briteZoGeneral.cslMsg("Selected invoice(s) was/were exported before. Do you want to export the invoice(s) again?", MessageBoxButtons.YesNo, _
                            MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1) = DialogResult.No Then
                Return False
            End If
        End If

        Dim ExportType As Invoice.ExportTypes = Nothing
        Dim FileName As String = ""

        Dim ExportChoiceDlg As New WinForms.ExportInvoice
        ' For the bespoke export the file option is forced and locked, so the user can only export
        ' to a file.
        If MenuTarget = "Exp_BespokeExp" Then
            ' Set export to file by default (do not allow selection)
            ExportChoiceDlg.rblSelect.Enabled = False
            ExportChoiceDlg.rblSelect.CheckedIndex = 1
        End If

        Dim res As DialogResult = ExportChoiceDlg.ShowDialog
        If res = Windows.Forms.DialogResult.Cancel Then
            'Canceled
            Return False
        End If

        ' The selected radio index is used directly as the export type value.
        ExportType = ExportChoiceDlg.rblSelect.CheckedIndex
        FileName = ExportChoiceDlg.txtFileName.Text
        ExportChoiceDlg = Nothing

        Dim HasErrors As Boolean = False
        Dim ExportFormat As Invoice.ExportFormats = Nothing
        ' The first four characters of the menu target are dropped, so "Exp_BespokeExp" becomes
        ' "BespokeExp" and "Exp_Generic" becomes "Generic". A target shorter than four characters
        ' would throw here.
        Select Case MenuTarget.Substring(4, MenuTarget.Length - 4)
            ' A suffix with no matching Case leaves ExportFormat at its default value.
            Case "Generic" : ExportFormat = Invoice.ExportFormats.Generic
            Case "SageLine50" : ExportFormat = Invoice.ExportFormats.SageLine50
            Case "KashFlow" : ExportFormat = Invoice.ExportFormats.KashFlow
            Case "BespokeExp" : ExportFormat = Invoice.ExportFormats.Bespoke
        End Select

        Dim ExportData As Byte() = Nothing
        Try
            ' An exception during the export is treated the same as a reported error, showing the
            ' general system error.
            ExportData = Invoice.Export(InvoiceNumbers, ExportFormat, ExportType, HasErrors)
        Catch Ex As Exception
            HasErrors = True
        End Try
        If HasErrors Then
            ShowSystemError()
            Return False
        End If

        ' Write export file data
        Dim FileWriteStream As FileStream = Nothing
        Try
            ' FileMode.Create overwrites an existing file of the same name.
            FileWriteStream = New FileStream(FileName, FileMode.Create, FileAccess.Write)
            FileWriteStream.Write(ExportData, 0, ExportData.Length)
        Catch IoEx As IO.IOException
            ShowError("The target file may be open. Please make sure the target file is closed, and then retry.")
            Return False
        Catch Ex As Exception
            ShowSystemError()
            Return False
        Finally
            ' The stream is closed in Finally, so the file handle is released whether or not the
            ' write succeeded.
            If FileWriteStream IsNot Nothing Then
                FileWriteStream.Close()
                FileWriteStream.Dispose()
                FileWriteStream = Nothing
            End If
            ExportData = Nothing
        End Try

        briteZoGeneral.cslMsg("Export File [" & FileName & "] Created", MessageBoxButtons.OK, _
                             MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1)

        Return True
    End Function
#End Region

#Region "Postings"
    ''' <summary>
    ''' Opens the simple postings dialog with the current year, period, control accounts,
    ''' cost-ledger link setting and cost accounts; only a No result returns False.
    ''' </summary>
    Public Shared Function NewPostingsBatch() As Boolean
        Dim frmInputter As New WinForms.SimplePostings(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.YearNumber _
                            , TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PeriodNumber _
                            , TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.SalesControl _
                            , TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PurchaseControl _
                            , TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.TaxControl _
                            , TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.CostControl _
                            , TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.NominalPlControl _
                            , TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.LinkCostLedger _
                            , TpCompany.GetCostAccounts() _
                            )
        If frmInputter.ShowDialog = DialogResult.No Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Year, period and batch identify the batch, and Source with the reference decides whether it
    ''' may be deleted here.
    ''' </summary>
    Public Shared Function DeletePostingsBatch(ByVal tReference As String _
                , ByVal Year As String _
                , ByVal Period As String _
                , ByVal Batch As String _
                , ByVal Source As String) As Boolean


        ' Sales-invoice postings whose reference contains "INV~" are refused; leaving by Exit
        ' Function returns the default False.
        If Source = "SI" And tReference.Contains("INV~") Then
            ' Invoice transactions can only be deleted from the invoice itself - no actions to take here!!
            ShowError("Invoice deletion Is only allowed from Clients -> Invoicing grid.")
            Exit Function
        End If

        ' The year text is compared as a number with the company's current year, so only
        ' current-year batches reach the delete dialog.
        If NullI(Year) <> TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.YearNumber Then ' can only delete current year postings
            ShowError("Only current year batches can be deleted")
            Exit Function
        End If


        ' The delete form receives the batch key and does the deletion; only a No result returns
        ' False.
        Dim frmSimplePostings As New WinForms.DeletePostingBatch(Year, Period, Batch)
        If frmSimplePostings.ShowDialog = DialogResult.No Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Allocates two or more selected postings to each other through the allocation form, or with
    ''' Unallocate removes an allocation they all share. The year boundary is not checked here.
    ''' </summary>
    Public Shared Function Allocate(ByVal Source As String, ByVal Code As String, ByVal PostingIDs() As String, ByVal Balances() As String, ByVal AllocationIDs() As String, ByVal Unallocate As Boolean) As Boolean
        'Year Boundary Not Checked Here

        Dim State As Boolean = True

        ' The upper bound, not the count: two postings give MaxI = 1.
        Dim MaxI As Integer = PostingIDs.GetUpperBound(0)

        If MaxI < 1 Then
            ShowError("A minimum of 2 rows must be selected")
            Return False
        End If

        ' Without allocation IDs an array of the same size is created, so the checks below see
        ' empty entries.
        If IsNothing(AllocationIDs) Then
            ReDim AllocationIDs(MaxI)
        End If
        Dim tAllocationID As Integer
        Dim PreviousAllocationID As Integer

        ' Unallocation needs every row to carry one non-zero ID; allocation needs every row to
        ' have none.
        For i As Integer = 0 To MaxI
            tAllocationID = NullI(AllocationIDs(i))
            Select Case Unallocate
                Case True
                    If State Then
                        'Checking for all unallocated rows
                        If tAllocationID = 0 Then
                            ShowError("Selection contains one Or more unallocated items")
                            Return False
                        ElseIf i > 0 And tAllocationID <> PreviousAllocationID Then
                            ShowError("All selected items must have the same allocation ID")
                            Return False
                        End If
                        ' After the loop this holds the shared allocation ID that is unallocated
                        ' below.
                        PreviousAllocationID = tAllocationID
                    End If
                Case Else
                    'Checking for all allocatable rows
                    If tAllocationID <> 0 Then
                        ShowError("Selection contains one Or more allocated items")
                        Return False
                    End If
            End Select
        Next

        If Unallocate = True Then
            'Check for even boundary

            Dim Balance As Decimal = TallyProCommon.Models.Accounting.GetAllocationBalance(PostingIDs)

            If IsNothing(Balance) OrElse Balance <> 0 Then
                ShowError("Allocated balances of selected items do Not equal zero, balances = " & Format(NullD(Balance), "0.00"))
                Return False
            End If

            ' The user must confirm even when the balances agree.
            If briteZoGeneral.cslMsg("Proceed with unallocation?", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1) = DialogResult.No Then
                Return False
            End If

            ' Unallocates by the shared ID found in the loop, limited to the selected posting IDs.
            Return TallyProCommon.Models.Accounting.Unallocate(PreviousAllocationID, PostingIDs)
        Else
            ' For allocation the form gets the rows, their balances and the company's current
            ' year, period and control accounts, and does the posting itself.
            Dim Form As New WinForms.Allocation( _
                        Source _
                        , Code _
                        , PostingIDs _
                        , Balances _
                        , TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.YearNumber _
                        , TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PeriodNumber _
                        , TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.SalesControl _
                        , TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PurchaseControl _
                        , TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.TaxControl _
                        )
            Dim AllocateDialogResult As DialogResult = Form.ShowDialog()
            ' The result is kept before Dispose, so the return value does not depend on the
            ' disposed form.
            Form.Dispose()
            If AllocateDialogResult = Windows.Forms.DialogResult.OK Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Every selected posting must have source "PI"; one other source refuses the whole selection
    ''' before the payment form opens.
    ''' </summary>
    Public Shared Function Pay(ByVal PostingIDs() As String, ByVal Sources() As String, ByVal Balances() As String) As Boolean

        'NB Before user interaction occurs, business rules must not be violated at a high level
        'A full check of sense of interaction will occur as the user is using the form
        'Check that everything selected is a purchase invoice
        For i As Integer = 0 To Sources.GetUpperBound(0)
            If Sources(i) <> "PI" Then
                ShowError("Only Purchase Invoices can be marked for payment")
                Return False
            End If
        Next

        Dim PayDialogResult As DialogResult
        Dim Form As New WinForms.Payment(PostingIDs, Balances)
        PayDialogResult = Form.ShowDialog
        Form.Dispose()
        If PayDialogResult = Windows.Forms.DialogResult.OK Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each payment amount must be positive when read with Val: "12.50" passes, while "0", "-5" or
    ''' "" fail and name the code whose row failed.
    ''' </summary>
    Public Shared Function Remittance(ByVal Codes() As String, ByVal Payments() As String) As Boolean
        For i As Integer = 0 To Payments.GetUpperBound(0)
            If Val(Payments(i)) <= 0 Then
                ShowError(Codes(i) & " - Nothing To Pay")
                Return False
            End If
        Next

        Dim RemittanceDialogResult As DialogResult
        ' The form gets the current year, period, purchase and tax control accounts, the supplier
        ' codes and the supplier standard documents of the type given.
        Dim Form As New WinForms.Remittance( _
                    TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.YearNumber _
                    , TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PeriodNumber _
                    , TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PurchaseControl _
                    , TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.TaxControl _
                    , Codes _
                    , TpApp.GetStandardDocuments("P", CStr(8)) _
                    )
        RemittanceDialogResult = Form.ShowDialog
        ' The chosen template ID is read before Dispose, because the drop-down belongs to the
        ' form.
        Dim DocumentID As Integer = Form.DocumentDropDown.Value
        Form.Dispose()
        If RemittanceDialogResult = Windows.Forms.DialogResult.OK Then

            'Print Remittance Advices
            Dim ArgEmailAddresses(Codes.GetUpperBound(0)) As String
            ' The remittance type sends this preview to the email editor branch of
            ' PreviewStandardDocument.
            PreviewStandardDocument(Source:="P", Type:=StandardDocument.StandardDocumentTypes.Remittance _
                                                 , Numbers:=Codes, DocumentID:=DocumentID, Name:="" _
                                                 , EmailAddresses:=ArgEmailAddresses _
                                                 , RecipientType:="")
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Opens the validation dialog modally with the current year, sales and purchase control
    ''' accounts and the cost-ledger link setting; nothing is returned.
    ''' </summary>
    Public Shared Sub ValidatePostings()
        Dim frmInputValidation As New WinForms.Validation( _
                    TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.YearNumber _
                    , TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.SalesControl _
                    , TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PurchaseControl _
                    , TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.LinkCostLedger _
                    )
        frmInputValidation.ShowDialog()
    End Sub
#End Region

#Region " Workflows "

    ''' <summary>
    ''' Called when the workflow designer is being used
    ''' </summary>
    ''' <param name="AppObject"></param>
    ''' <param name="ObjectCode"></param>
    ''' <remarks></remarks>
    Public Shared Sub WorkflowDesigner(ByVal AppObject As String, _
                                       ByVal ObjectCode As String, _
                                       ByVal Name As String, _
                                       ByVal WorkflowType As String)
        ' The designer is modal and saves its own changes; nothing is returned to the caller.
        Dim frm As New WinForms.WorkflowDesigner(AppObject, ObjectCode, Name, WorkflowType)
        frm.ShowDialog()
    End Sub

#End Region

#Region " Reports "
    ''' <summary>
    ''' Opens the report wizard with every option passed through; True only when it ends with OK.
    ''' </summary>
    Public Shared Function ReportWizard(ByVal ReportType As String _
                                        , Optional ByVal ReportKey As Integer = 0 _
                                        , Optional ByVal DesignMode As Boolean = False _
                                        , Optional ByVal ReportName As String = "" _
                                        , Optional ByVal RunMode As Boolean = False _
                                        , Optional ByVal AdhocMode As Boolean = False _
                                        , Optional ByVal GridControl As briteZo.cslUserControls.cslDataGrid = Nothing _
                                        , Optional ByVal Ro As ReportOptions = Nothing) As Boolean
        Dim rptFrm As New WinForms.ReportWizard2(ReportType, ReportKey, DesignMode, ReportName, RunMode, AdhocMode, GridControl, Ro)
        If rptFrm.ShowDialog <> Windows.Forms.DialogResult.OK Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Asks for confirmation, then deletes the report by key and returns the delete call's result.
    ''' </summary>
    Public Shared Function ReportDelete(ByVal ReportKey As Integer, ByVal ReportName As String) As Boolean
        If briteZoGeneral.cslMsg("Delete Report [" & ReportName & "]?", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, _
        "", MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then

            Return False
        Else
            ' Delete report and all subreports
            If TallyProCommon.TpApp.DeleteReport(ReportKey) Then
                Return True
            Else
                Return False
            End If

        End If
    End Function

#End Region

#Region "Help Methods"

    ''' <summary>
    ''' Opens a new invoice window
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function NewInvoice() As Boolean
        'This functionality is triggered from Clients->Expander
        Dim invoice = New TallyProWin.WinForms.Invoice

        invoice.ShowDialog()

        Return True
    End Function

    ''' <summary>
    ''' Opens draft invoice window
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function OpenDraftInvoice(ByVal draftID As String) As Boolean
        'This functionality is triggered from Clients->Expander
        Dim invoice = New TallyProWin.WinForms.Invoice()

        ' Setting DraftID before ShowDialog lets the form load that draft instead of a blank
        ' invoice.
        invoice.DraftID = draftID

        invoice.ShowDialog()

        Return True
    End Function

    ''' <summary>
    ''' Returns True at the first open review grid found, checking the weekly review first and then
    ''' each ad hoc review grid.
    ''' </summary>
    Friend Shared Function PostingReviewGridOpen() As Boolean
        If ThisApp.TestIfFormOpen("TsWeekly_Review", "", Nothing, False, False, False) Then
            Return True
        End If

        If ThisApp.TestIfFormOpen("Adhoc_TS_Review", "", Nothing, False, False, False) Then
            Return True
        End If

        If ThisApp.TestIfFormOpen("Adhoc_JR_Review", "", Nothing, False, False, False) Then
            Return True
        End If

        If ThisApp.TestIfFormOpen("Adhoc_EC_Review", "", Nothing, False, False, False) Then
            Return True
        End If

        If ThisApp.TestIfFormOpen("Adhoc_PC_Review", "", Nothing, False, False, False) Then
            Return True
        End If

        If ThisApp.TestIfFormOpen("Adhoc_WO_Review", "", Nothing, False, False, False) Then
            Return True
        End If

        If ThisApp.TestIfFormOpen("Adhoc_BL_Review", "", Nothing, False, False, False) Then
            Return True
        End If

        If ThisApp.TestIfFormOpen("Adhoc_EX_Review", "", Nothing, False, False, False) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Indicates if the current user can input data 
    ''' </summary>
    ''' <returns>True if the current user can NOT input data, otherwise false</returns>
    ''' <remarks></remarks>
    Friend Shared Function BypassPostingInput(Optional ByVal source As String = "") As Boolean
        If source.Equals("Adhoc_JR", StringComparison.InvariantCultureIgnoreCase) OrElse _
            source.Equals("Adhoc_JR_Review", StringComparison.InvariantCultureIgnoreCase) Then
            'Even though a journal user will not have the full posting authority, as an exception since they are tasked
            'with the creation of journals, allow the grid to load regardless of the authority
            Return False
        End If

        If source.Equals("Adhoc_TS", StringComparison.InvariantCultureIgnoreCase) OrElse _
            source.Equals("Adhoc_TS_Review", StringComparison.InvariantCultureIgnoreCase) Then
            ' For the ad hoc timesheet grids, input is allowed for this one company number when
            ' the user is in the listed roles.
            If (TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.Number = 788) AndAlso (fenmeVex.cslAppVars.ThisApp.CurrentUser.IsInRoles("9, 10")) Then
                Return False
            End If
        End If

        If source.Equals("Adhoc_EX", StringComparison.InvariantCultureIgnoreCase) OrElse _
            source.Equals("Adhoc_EX_Review", StringComparison.InvariantCultureIgnoreCase) Then
            ' For the expense grids, input is blocked when approval is required or the employee
            ' has expense posting authority, and the current user is both the employee's expense
            ' authority and a posting delegate for them.
            If (TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.ExpensesApprovalRequired OrElse _
                        TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.HasExpensePostingAuthority) AndAlso _
                             TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.ExpenseAuthority = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpUser.Number AndAlso _
                           TpApp.IsUserPostingDelegateForCurrentEmployee = True Then
                Return True
            End If
        End If

        'Check if the current user has the full posting authority
        'to allow the grid to load, if yes then grid is input-able
        If Not IsNothing(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee) Then
            If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.UserNumber = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpUser.Number OrElse _
            TpApp.IsUserPostingDelegateForCurrentEmployee Then
                Return False
            Else
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Indicates if the current user can open the journals
    ''' </summary>
    ''' <returns>True if the current user can open the journals, otherwise false</returns>
    ''' <remarks></remarks>
    Friend Shared Function AllowJournalsForUser() As Boolean
        'Check if the current user has the full posting authority 
        'to allow the journal screen to open
        If IsNothing(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee) OrElse _
            TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.UserNumber = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpUser.Number Then

            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "Grid Actions"
    ''' <summary>
    ''' Used for ensuring that the correct Chargeable/Non-Chargeable time flags are set
    ''' within the parent Apportionment
    ''' </summary>
    ''' <code>
    ''' //Example of use in the class where the form is created
    ''' //Handing validation ONLY for the functional-control
    ''' Private WithEvents frmTemplate As briteZoForms.cslDataForm
    ''' 
    ''' Private Sub frmTemplate_ValidateAdditionalBusinessCases(ByRef DataFormInst As fenmeVex.talvilixDataForm, _
    '''                                                         ByRef ValidationErrors As fenmeVex.talvilixErrorCollection, _
    '''                                                         ByVal IsFormValidate As Boolean) _
    '''                                    Handles frmTemplate.ValidateAdditionalBusinessCases
    '''     If (DataFormInst.Control Is Nothing) OrElse (DataFormInst.ControlType IsNot GetType(briteZo.cslUserControls.cslComboBox)) Then
    '''         Exit Sub
    '''     End If
    '''
    '''     Select Case DirectCast(DataFormInst.Control, briteZo.cslUserControls.cslComboBox).Name
    '''         Case "MainCode" : TallyProWin.TpWinApp.ApportionmentValidateMainCodeSelection(DataFormInst, ValidationErrors, IsFormValidate)
    '''     End Select
    '''     
    ''' End Sub
    ''' 
    ''' //Similar to the above function, handle "CellChange" event of the cslDataGrid 
    ''' 
    ''' </code>
    ''' <param name="DataFormInst"></param>
    ''' <param name="ValidationErrors"></param>
    ''' <param name="IsFormValidate"></param>
    ''' <remarks></remarks>
    Public Shared Sub ApportionmentValidateMainCodeSelection(ByRef DataFormInst As fenmeVex.talvilixDataForm, _
                                                             ByRef ValidationErrors As fenmeVex.talvilixErrorCollection, _
                                                             ByVal IsFormValidate As Boolean, _
                                                             Optional ByRef Cancel As Boolean = False)
        ' Validation needs both the MainCode and Apportionment controls; a form without MainCode
        ' is ignored.
        If DataFormInst.ContainsControl("MainCode") = False Then
            Exit Sub
        End If

        Dim MyCB As briteZo.cslUserControls.cslComboBox = DataFormInst.GetControl("MainCode").Control

        If MyCB.Value Is Nothing Then
            'Nothing to do
            Exit Sub
        End If



        Dim ColumnsToSet As New Dictionary(Of String, Object)
        Dim Disallow As Boolean = False

        Dim Cur As Integer = 0


        ' Compares the chosen main code's chargeable and non-chargeable time settings with the
        ' parent apportionment's under the company costing type; a result above 1 means they
        ' conflict.
        Cur = ApportionmentLink.ValidateChargeableTimeFlags(CType(DataFormInst.GetControl("Apportionment").Control, cslUserControls.cslComboBox).SelectedRow.Cells("Code").Value, _
                                                            DirectCast(MyCB.SelectedRow.Cells("Code").Value, String), _
                                                            TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.CostingType, _
                                                            Disallow)


        ' The label reads Job under commercial costing and Client otherwise, through the
        ' translation tokens.
        Dim MainCodeTYpe As String = IIf(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.CostingType = TallyProCommon.TpCompany.CostingTypes.Commercial, _
                                         fenmeVex.cslAppVars.ThisApp.TranslateText("{Job}"), fenmeVex.cslAppVars.ThisApp.TranslateText("{Client}"))

        Dim MainCodeTypeP As String = IIf(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.CostingType = TallyProCommon.TpCompany.CostingTypes.Commercial, _
                                         fenmeVex.cslAppVars.ThisApp.TranslateText("{Job_P}"), fenmeVex.cslAppVars.ThisApp.TranslateText("{Client_P}"))

        If Cur > 1 Then
            'Error
            If IsFormValidate Then
                ValidationErrors.Add("You have chosen a " & MainCodeTYpe & " which has different settings for preventing chargeable/non-chargeable time than " & _
                                     "the parent Apportionment " & MainCodeTYpe & ". The combination of fields 'Prevent Chargeable Time' and 'Prevent Non-Chargeable Time' must be consistent.")
            Else
                briteZoGeneral.cslMsg("You have chosen a " & MainCodeTYpe & " which has different settings for preventing chargeable/non-chargeable time than " & _
                                     "the parent Apportionment " & MainCodeTYpe & ". The combination of fields 'Prevent Chargeable Time' and 'Prevent Non-Chargeable Time' must be consistent.", _
                                     MessageBoxButtons.OK, _
                                     MessageBoxIcon.Error, "Invalid " & MainCodeTYpe, MessageBoxDefaultButton.Button1)
                Cancel = True
            End If
            ' The conflicting selection is cleared in both cases, so an invalid main code is never
            ' left on the form.
            MyCB.Value = Nothing
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Recalculates value when the cost price or VAT amount change
    ''' </summary>
    ''' <param name="DataGridCtl"></param>
    ''' <remarks> </remarks>
    Friend Shared Sub RecalculateExpenseClaimTValue(ByRef DataGridCtl As briteZo.cslUserControls.cslDataGrid)
        'Simple formula to compute the TValue from the cost and vat price and underlying ChargeoutRate
        'Note that this is referred to by both expenseclaim.vb and expenseclaimItems.vb
        Dim TValue As Decimal = NullD(DataGridCtl.grdData.ActiveRow.Cells("tCostPrice").Value) - NullD(DataGridCtl.grdData.ActiveRow.Cells("tVATAmount").Value)

        ' A zero markup keeps the net value; otherwise it is scaled by markup/100, so a markup of
        ' 150 turns 100 into 150.00.
        If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.ChargeoutMarkup = 0 Then
            DataGridCtl.grdData.ActiveRow.Cells("tValue").Value = System.Math.Round(TValue, 2)
        Else
            DataGridCtl.grdData.ActiveRow.Cells("tValue").Value = System.Math.Round(TValue * (TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.ChargeoutMarkup / 100), 2)
        End If
    End Sub
#End Region

#Region "Data Import"

    ''' <summary>
    ''' Imports a chosen spreadsheet into the data cache, replacing what is there, after the user
    ''' confirms.
    ''' </summary>
    Friend Shared Sub ImportWelnetixData()
        'Get the spreadsheet to import
        Dim dlg As New OpenFileDialog()
        dlg.Filter = "Microsoft Excel Documents (*.xls;*.xlsx)|*.xls;*.xlsx"
        If dlg.ShowDialog <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        Dim proceedAnswer As DialogResult _
        = briteZoGeneral.cslMsg("This will replace all existing data within the Welnetix data cache. Would you like to continue?", MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question, "", MessageBoxDefaultButton.Button1)

        If proceedAnswer = Windows.Forms.DialogResult.Yes Then
            Cursor.Current = Cursors.WaitCursor
            ' DoEvents lets the wait cursor show before the blocking import starts.
            Application.DoEvents()

            ' The whole file is read into memory and handed to the import as bytes.
            Dim importOK As Boolean = TpApp.ImportWelnetixData(IO.File.ReadAllBytes(dlg.FileName), Nothing)

            Cursor.Current = Cursors.Default
            Application.DoEvents()

            If importOK Then
                briteZoGeneral.cslMsg("Successfully imported data.", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1)
            Else
                briteZoGeneral.ShowError("An error occurred whilst importing the data. Please check the format of the spread sheet which you are importing.")
            End If
        End If
    End Sub

#End Region

#Region " Create Back Dated Invoice "
    ''' <summary>
    ''' Returns display titles for each open posting grid, as translation tokens. The two flags add
    ''' the journal review and past-postings screens to the ten grids always checked.
    ''' </summary>
    Friend Shared Function PostingFormsOpen(Optional ByVal checkPastPostings As Boolean = True, Optional ByVal checkJournalReview As Boolean = True) As ArrayList
        Dim RetVal As New ArrayList
        Dim CslGrid As String = ""
        Dim GridTitle As String = ""

        ' Indexes 0 to 9 cover ten grids; both expense grids share the "{Exp}" title.
        For i As Byte = 0 To 9
            Select Case i
                Case 0 : CslGrid = "TsWeekly" : GridTitle = "{TsWeekly}"
                Case 1 : CslGrid = "TsWeekly_Review" : GridTitle = "{TsWeekly}: {Submit}"
                Case 2 : CslGrid = "Adhoc_TS" : GridTitle = "{TsAdhoc}"
                Case 3 : CslGrid = "Adhoc_TS_Review" : GridTitle = "{TsAdhoc}: {Submit}"
                Case 4 : CslGrid = "Adhoc_EC" : GridTitle = "{Exp}"
                Case 5 : CslGrid = "Adhoc_EC_Review" : GridTitle = "{Exp}: {Submit}"
                Case 6 : CslGrid = "Stopwatch" : GridTitle = "{Today}"
                Case 7 : CslGrid = "Adhoc_EX" : GridTitle = "{Exp}"
                Case 8 : CslGrid = "Adhoc_EX_Review" : GridTitle = "{Exp}: {Submit}"
                Case 9 : CslGrid = "Adhoc_JR" : GridTitle = "Adhoc Journals"
            End Select

            ' Test if form containing grid is open
            If ThisApp.TestIfFormOpen(CslGrid, "", Nothing, False, False, False) Then RetVal.Add(GridTitle)
        Next

        'Check for additionally needed Journal forms being open
        If checkJournalReview Then
            If ThisApp.TestIfFormOpen("Adhoc_JR_Review", "", Nothing, False, False, False) Then RetVal.Add("Adhoc Journals: {Submit}")
        End If

        ' Past-postings screens are checked only on request; CanOpenJournals passes False for both
        ' flags and leaves them out.
        If checkPastPostings Then
            ' Test if form containing grid is open
            If ThisApp.TestIfFormOpen("PostPast", "", Nothing, False, False, False) Then RetVal.Add("{PostPast_P}")
            If ThisApp.TestIfFormOpen("ExpPast", "", Nothing, False, False, False) Then RetVal.Add("View Past Expenses}")
        End If

        Return RetVal
    End Function

    ''' <summary>
    ''' Ensures that the user is not opening the journals for an employee other than their self
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function CanOpenJournals() As Boolean
        'Ensures that a user is not attempting to edit the journals of another user. If that is attempted then silently re-set
        'the current employee to the journal user's self.


        'Determine which employee journals were started by
        Dim err As Boolean = False
        ' Company and user numbers are formatted into the query text; TOP 1 takes the employee
        ' from one of this user's journal rows.
        Dim qryStr As String = _
            String.Format("SELECT TOP 1 [EmployeeOrUser] FROM [TransactionsJournal] WHERE [csl_Company] = {0} AND [UserPosting] = {1}", _
                          TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.Number, TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpUser.Number)

        Dim jrEmployee As Object = cslWsHelper.GetScalarValue(qryStr, err)
        If err Then
            Return False
        End If

        ' No row, or employee 0, means there is no journal in progress, and the user is told how
        ' to start one.
        If (jrEmployee Is Nothing) OrElse (CInt(jrEmployee) = 0) Then
            'No journals in progress

            briteZoGeneral.cslMsg("You do not have any unsubmitted journal data. In order to edit and submit journal data you must first right click and negate a transaction from Past Postings.", _
                                 MessageBoxButtons.OK, _
                                 MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1)

            Return False
        End If


        'There are journals in progress
        'Check if the posting screens are also open
        Dim postingScreens As ArrayList = PostingFormsOpen(False, False)
        If postingScreens.Count > 0 Then
            ' Each open screen is added on its own indented line under the translated heading.
            Dim errStr As New Text.StringBuilder("{Errors_DelPostForms}")
            errStr.Append(vbNewLine)
            For i As Integer = 0 To postingScreens.Count - 1
                errStr.Append(vbNewLine & "      " & postingScreens.Item(i))
            Next

            ShowError(errStr.ToString)
            errStr = Nothing
            Return False
        End If


        'Posting forms are not open
        'Check if change in posting for is legal

        If AppVars.PostingForBeforeJournalOpen = 0 Then
            'Record the employee number
            AppVars.PostingForBeforeJournalOpen = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.Number
        End If

        ' The home page is refreshed after a successful switch so it shows the new posting
        ' employee.
        If TpApp.ChangePostingEmployee(CShort(jrEmployee)) Then
            ThisApp.RefreshHomePage()
        Else
            ' Clearing the saved value after a failed switch lets the next attempt record the
            ' employee again.
            AppVars.PostingForBeforeJournalOpen = 0
            ShowSystemError()
        End If

        If AppVars.PostingForBeforeJournalOpen_NotifyOnChange Then
            ' The notice appears only when the setting asks for it and the employee actually
            ' changed.
            If AppVars.PostingForBeforeJournalOpen <> TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.Number Then
                'Original employee isn't same as now so let the user know that things changed
                briteZoGeneral.cslMsg(String.Format("The 'Posting For' {{Emp}} has now been set to {0}", _
                                                    TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.FullName), _
                                     MessageBoxButtons.OK, _
                                     MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1)

            End If
        End If


        Return True
    End Function
#End Region

#Region "EditValidation-ExpensesClaims"
    ''' <summary>
    ''' Sets abort to True when the active expense-claim row may not be edited by the current user;
    ''' it never sets abort to False, so the caller must start it as False.
    ''' </summary>
    Public Sub CheckEditExpenseClaims(ByRef GridCtl As cslUserControls.cslDataGrid, ByRef abort As Boolean)

        ' Rows with a parent entry come from a split or reversal: only role "10" may edit them,
        ' and only when the status allows changes and the gross amount is not negative.
        If CNullI(GridCtl.grdData.ActiveRow.Cells("ParentEntryID").Value) > 0 Then
            If fenmeVex.cslAppVars.ThisApp.CurrentUser.IsInRole("10") Then
                If CNullB(GridCtl.grdData.ActiveRow.Cells("StatusAllowsChanges").Value = False) _
                        OrElse (CNullDec(GridCtl.grdData.ActiveRow.Cells("GrossAmount").Value) < 0) Then
                    ShowError("As this entry was created as a result of a split or reversal, it can only be edited if the status permits, and if the amount is greater than zero.")
                    abort = True
                    Exit Sub
                End If
            Else
                ShowError("As this entry was created as a result of a split or reversal, it cannot be edited.")
                abort = True
                Exit Sub
            End If
        End If

        ' The first matching role decides which status column is checked; users in none of the
        ' three roles get no status check here.
        If fenmeVex.cslAppVars.ThisApp.CurrentUser.IsInRole("10") Then 'Administrator
            If CNullB(GridCtl.grdData.ActiveRow.Cells("StatusAllowsChanges").Value = False) Then
                ShowError("The status of this claim does not permit changes")
                abort = True
            End If
        ElseIf fenmeVex.cslAppVars.ThisApp.CurrentUser.IsInRole("9") Then 'Full Access

            ' Roles "9" and "5" are judged on the restricted status flag instead of the full one.
            If CNullB(GridCtl.grdData.ActiveRow.Cells("Restricted_StatusAllowsChanges").Value) = False Then
                ShowError("The status of this claim does not permit changes")
                abort = True
            End If
        ElseIf fenmeVex.cslAppVars.ThisApp.CurrentUser.IsInRole("5") Then 'Fee Earner
            If CNullB(GridCtl.grdData.ActiveRow.Cells("Restricted_StatusAllowsChanges").Value) = False Then
                ShowError("The status of this claim does not permit changes")
                abort = True
            End If
        End If

    End Sub

#End Region

End Class
