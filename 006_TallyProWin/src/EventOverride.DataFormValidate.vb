' Validates data-entry forms before they are saved. Problems are added as readable messages to a
' shared error collection instead of being thrown. The single override first runs the inherited
' shared validation, then branches on the form's ID so that each form type gets its own rules.
' Those rules compare current control values with original ones, check ranges, and look up records
' through domain objects and one database query. The ByRef errors flag is shared with the base
' call and with several lookups. One branch sets the class field _ApportionmentChanged, and the
' system-settings branch can prompt the user and delete records during validation.
Imports fenmeVex
Imports fenmeVex.Classes.UI
Imports briteZo
Imports TallyProCommon
Imports TallyProCommon.Classes
Imports Tools.DataIO

Partial Public Class EventOverride
    Inherits TallyProCommon.EventOverride

    ''' <summary>
    ''' Callers read the outcome from validationErrors, which gains one message per broken rule, and
    ''' from errors, which is passed on to the base call and to several lookups. Form IDs not listed
    ''' below get only the shared validation.
    ''' </summary>
    Public Overrides Sub DataForm_Validate(ByRef dataFormInst As talvilixDataForm, ByRef validationErrors As talvilixErrorCollection, ByRef errors As Boolean)
        ' Set ByRef by ApportionmentLinkExists, and only inspected in the apportionment-links
        ' branch.
        Dim linkErrors As Boolean
        ' Despite its name, this is True when unsubmitted expense records exist; it is only used
        ' in the system-settings branch.
        Dim noRecs As Boolean
        ' The shared rules run before any form-specific rule, so their messages come first and
        ' they can already have set errors.
        MyBase.DataForm_Validate_Shared(dataFormInst, validationErrors, errors)

        ' Select Case compares the form ID as an exact string. A form matches at most one branch,
        ' and Exit Select inside a branch skips the rest of that branch's checks.
        Select Case dataFormInst.ID
            Case "WorkType"
                'Check for chargeable without rate.
                Dim chargeable As Boolean = dataFormInst.GetControl("Chargeable").Value
                ' Band stands in for the rate here: a chargeable work type with an empty or
                ' whitespace-only band is rejected. A non-chargeable one may leave band blank.
                Dim band As String = dataFormInst.GetControl("Band").Value
                If chargeable AndAlso String.IsNullOrWhiteSpace(band) Then
                    validationErrors.Add("A chargeable {WorkType} must have a valid {Emp} Rate.")
                End If

            ' Validates one link between an apportionment record and a main code: its main-code
            ' selection, its allocation percentage, and whether the link would duplicate an
            ' existing one.
            Case "DTF_ApportionmentLinks"

                ' The shared apportionment helper checks the main-code selection first and adds
                ' any messages of its own to the same collection.
                TpWinApp.ApportionmentValidateMainCodeSelection(dataFormInst, validationErrors, True, False)

                ' Non-numeric input skips the range check, so only numbers are tested. The bounds
                ' are inclusive, so 1 and 100 pass while 0.5 or 100.01 fail.
                Dim divalue As String = dataFormInst.GetControl("Value").Value
                If IsNumeric(divalue) Then
                    If (CDbl(divalue) < 1) Or (CDbl(divalue) > 100) Then
                        validationErrors.Add("The Allocation value must be between 1 and 100")
                    End If
                End If

                Dim diapportionment As String = dataFormInst.GetControl("Apportionment").Value
                Dim dimaincode As String = dataFormInst.GetControl("MainCode").Value
                ' The duplicate-link lookup runs only when both the apportionment and the main
                ' code have been chosen.
                If diapportionment <> "" AndAlso dimaincode <> "" Then
                    Dim diapportionmentid As Integer = 0
                    ' A form without key data passes 0 as the link ID, so the existence check
                    ' receives the current record's key when editing and 0 when adding.
                    If dataFormInst.KeyFieldData <> "" Then
                        diapportionmentid = dataFormInst.KeyFieldData
                    End If

                    Dim linkExists As Boolean = TallyProCommon.ApportionmentLink.ApportionmentLinkExists(diapportionment, dimaincode, diapportionmentid, linkErrors)
                    ' A failed lookup gives a generic message and suppresses the duplicate
                    ' message, because linkExists cannot be relied on when linkErrors is set.
                    If linkErrors Then
                        validationErrors.Add("An error occurred whilst validating the form data")
                    ElseIf linkExists Then
                        ' The wording depends on the company's costing type: Commercial companies
                        ' use the translated {Job} term and all others use {Client}.
                        If AppVars.ThisTpApp.CurrentTpCompany.CostingType = TpCompany.CostingTypes.Commercial Then
                            validationErrors.Add("The selected " & briteZo.talvilixAppVars.ThisApp.TranslateText("{Job}") & " is already linked to this Apportionment " & briteZo.talvilixAppVars.ThisApp.TranslateText("{Job}"))
                        Else
                            validationErrors.Add("The selected " & briteZo.talvilixAppVars.ThisApp.TranslateText("{Client}") & " is already linked to this Apportionment " & briteZo.talvilixAppVars.ThisApp.TranslateText("{Client}"))
                        End If
                    End If
                End If

                'Track what has happened for apportionment validates.
                If validationErrors.Count = 0 And dataFormInst.HasChangedFields Then
                    ' This flag is raised only when the whole collection is still empty, including
                    ' messages from the shared rules. A form with any error, or with no changed
                    ' fields, leaves the flag untouched.
                    _ApportionmentChanged = True
                End If

            ' Time postings in the past cannot be edited once their date falls inside the
            ' company's locked period.
            Case "TsPast"
                ' A fixed early default applies when the company lock-down date is not a valid
                ' date, so in practice no posting is locked.
                Dim lockDate As Date = DateSerial(2000, 1, 1)
                If IsDate(AppVars.ThisTpApp.CurrentTpCompany.LockDownDate) Then
                    lockDate = CDate(AppVars.ThisTpApp.CurrentTpCompany.LockDownDate)
                End If

                If IsDate(dataFormInst.GetControl("tDate").Value) Then
                    ' Both the new date and the original date are compared with the lock date. A
                    ' posting dated inside the locked period therefore cannot be moved out of it,
                    ' and an open posting cannot be moved into it. A date equal to the lock date
                    ' counts as locked.
                    If CDate(dataFormInst.GetControl("tDate").Value) <= lockDate OrElse CDate(dataFormInst.GetControl("tDate").OriginalValue) <= lockDate Then
                        validationErrors.Add("You cannot edit a posting that is earlier than or equal to the latest locked period.")
                    End If
                End If

                Dim tSource As String = ""
                If dataFormInst.ContainsControl("tSource") Then
                    ' Source is read only when the form has a tSource control, so forms without it
                    ' fall through with an empty string and pass the next check.
                    tSource = General.NullS(dataFormInst.GetControl("tSource").Value)
                End If

                ' Rows sourced as SI or PI may be opened here but not changed. The check relies on
                ' HasChangedFields, so opening and saving an unchanged row is still allowed.
                If (tSource = "SI" OrElse tSource = "PI") AndAlso dataFormInst.HasChangedFields Then
                    validationErrors.Add("You cannot edit an invoice/credit note from this view.")
                End If

            ' An edited expense posting is checked in a fixed order: net against the original
            ' gross, VAT against the configured rate, new gross against the original gross, and
            ' finally gross against the parent entry. Exit Select stops at the first failure, so
            ' at most one of these messages is added.
            Case "ExPast"
                Dim tValue1 As Decimal = General.CNullDec(dataFormInst.GetControl("tValue1").Value)
                Dim tValue2 As Decimal = General.CNullDec(dataFormInst.GetControl("tValue2").Value)
                ' The original gross comes from the control's OriginalValue, so it reflects the
                ' stored amount before this edit.
                Dim GrossAmount As Decimal = General.CNullDec(dataFormInst.GetControl("GrossAmount").OriginalValue)
                If tValue1 > GrossAmount Then
                    validationErrors.Add(String.Format("The updated net amount of £{0} must not exceed the original gross amount of £{1}", tValue1.ToString("0.00"), GrossAmount.ToString("0.00")))
                    Exit Select
                End If
                ' The new gross is net plus VAT, with tValue1 as net and tValue2 as VAT.
                Dim grossDisplayTotal As Decimal = tValue1 + tValue2

                'Ensure vat input is valid based on entered gross, computed VAT and vat rate.
                Dim VatPercent As Decimal = AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Decimal)("DVAT", 0D)
                ' The maximum VAT is the VAT share of the gross at the configured DVAT rate,
                ' computed as gross / (100 / rate + 1). For example, a gross of 120 at 20% gives
                ' 120 / (5 + 1) = 20. The result passes through MakeNum with 2 before the
                ' comparison.
                Dim vatCalc = General.CNullDec(Tools.DataIO.TalvilixData.MakeNum(grossDisplayTotal / ((100.0@ / VatPercent) + 1), 2))
                ' VAT lower than the calculated maximum is accepted; only a VAT figure above it is
                ' rejected.
                If tValue2 > General.CNullDec(Tools.DataIO.TalvilixData.MakeNum(vatCalc, 2)) Then
                    'Current VAT exceeds the calculated value based on the configured rate.
                    validationErrors.Add(String.Format("The maximum allowed VAT for a gross of £{0} is £{1}, based on a standard rate of {2}%", grossDisplayTotal.ToString("0.00"), vatCalc.ToString("0.00"), VatPercent.ToString("0.##")))
                    Exit Select
                End If

                ' This is checked after the VAT rule, so a net within limits plus too much VAT
                ' reports the VAT message rather than this one.
                If grossDisplayTotal > GrossAmount Then
                    validationErrors.Add(String.Format("The new calculated gross amount of £{0} must not exceed it's original value of £{1}", grossDisplayTotal.ToString("0.00"), GrossAmount.ToString("0.00")))
                    Exit Select
                End If

                'Check maximum limit in entry and reject if exceeded.
                Dim tid As Decimal = General.CNullDec(dataFormInst.KeyFieldData)
                ' The query finds this posting's ParentEntryID, then returns the parent entry's
                ' net plus VAT, restricted to the current company number in both lookups. A lookup
                ' failure is reported through the shared errors flag rather than as a message
                ' here.
                Dim limit As Decimal = General.CNullDec(talvilixWsHelper.GetScalarValue(String.Format("SELECT TOP 1 [tValue1] + [tValue2] FROM [dbo].[TransactionsLive] WHERE [csl_Company] = {0} AND [EntryID] = (SELECT TOP 1 [ParentEntryID] FROM [TransactionsLive] WHERE [csl_Company] = {1} AND [tID] = {2})", AppVars.ThisTpApp.CurrentTpCompany.Number, AppVars.ThisTpApp.CurrentTpCompany.Number, tid), errors))

                ' A limit of 0 means no parent total was found, and the check is skipped. For
                ' example, a parent total of 100.00 rejects a new gross of 100.01 but accepts
                ' exactly 100.00.
                If limit > 0 AndAlso grossDisplayTotal > limit Then
                    validationErrors.Add(String.Format("The gross amount must not exceed that of the parent entry. £{0}", limit.ToString("0.00")))
                    Exit Select
                End If

            Case "DTF_ExpenseTypeRules"
                ' The rule applies only when the form has both controls. A warning level equal to
                ' the maximum is allowed, while, for example, a warning of 50 against a maximum of
                ' 40 is rejected.
                If dataFormInst.ContainsControl("WarningLevel") AndAlso dataFormInst.ContainsControl("MaxAllowed") Then
                    'Validate warning against maximum limit.
                    Dim warningValue As Decimal = General.CNullDec(dataFormInst.GetControl("WarningLevel").Value)
                    Dim maxAllowed As Decimal = General.CNullDec(dataFormInst.GetControl("MaxAllowed").Value)
                    If warningValue > maxAllowed Then
                        validationErrors.Add("'Warning Level' must not be greater than 'Max. Allowed Value'.")
                    End If
                End If

            Case "Invoice"
                ' The invoice ID comes from the form's static values rather than from a control,
                ' and is also set as an integer on the Invoice instance.
                Dim invoiceId As String = CStr(dataFormInst.StaticValues("ID"))
                Dim invoiceInst As New Invoice
                invoiceInst.ID = CInt(invoiceId)

                ' errors is tested both before and after the exported lookup. If it is already set
                ' on entry, for example by the shared rules, the retrieval message is added and
                ' IsExported is not called.
                If errors Then
                    validationErrors.Add("An error occurred while retrieving the 'Exported' status.")
                ElseIf invoiceInst.IsExported(invoiceId, errors) Then
                    validationErrors.Add("You cannot edit an invoice that has been exported.")
                ElseIf errors Then
                    validationErrors.Add("An error occurred while retrieving the 'Exported' status.")
                End If


            ' Both client form variants share the same rules. The apportionment rules apply only
            ' to Professional costing companies that apportion time, and the licence check applies
            ' to all companies.
            Case "DTF_Client", "DTF_Client_Zenlator"
                If AppVars.ThisTpApp.CurrentTpCompany.CostingType = TpCompany.CostingTypes.Professional Then
                    If AppVars.ThisTpApp.CurrentTpCompany.ApportionTime Then

                        'Following allows only one column ticked when not apportioning that record.
                        If dataFormInst.GetControl("Apportionment").Value = "False" Then
                            'Check if apportionment has changed from True to False and entry exists.
                            Dim CheckPreventChargeable As Boolean = False
                            Dim CheckPreventNonChargeable As Boolean = False
                            If dataFormInst.ContainsControl("PreventChargeableTime") AndAlso dataFormInst.ContainsControl("PreventNonChargeableTime") Then
                                ' An empty original value is treated as "False" so that a blank
                                ' original on an unticked box does not count as a change. For
                                ' example, an original of "" with a value of "False" is no change,
                                ' while "" with "True" is a change. A change to either flag sets
                                ' both check flags together.
                                If IIf(dataFormInst.GetControl("PreventChargeableTime").OriginalValue = "", "False", dataFormInst.GetControl("PreventChargeableTime").OriginalValue) <> dataFormInst.GetControl("PreventChargeableTime").Value Or IIf(dataFormInst.GetControl("PreventNonChargeableTime").OriginalValue = "", "False", dataFormInst.GetControl("PreventNonChargeableTime").OriginalValue) <> dataFormInst.GetControl("PreventNonChargeableTime").Value Then
                                    CheckPreventChargeable = True
                                    CheckPreventNonChargeable = True
                                End If
                            End If

                            If CheckPreventChargeable Or CheckPreventNonChargeable Then
                                Dim clientInst = New TallyProCommon.Client
                                clientInst.Code = dataFormInst.GetControl("Code").Value
                                ' The client is loaded by the code on the form. If GetData does
                                ' not return True, the apportionment-child rule is skipped rather
                                ' than reported.
                                If clientInst.GetData() = True Then
                                    If clientInst.IsApportionmentChild() Then
                                        validationErrors.Add("Cannot change 'Prevent Chargeable' or 'Prevent Non Chargeable', as currently being used for Apportionment.")
                                    End If
                                End If
                            End If
                        End If

                        'Following will switch off 'prevent chargeable' when apportionment ticked and allows just one column allocations
                        If dataFormInst.GetControl("Apportionment").Value = "True" AndAlso dataFormInst.GetControl("Apportionment").OriginalValue = "True" Then
                            If dataFormInst.ContainsControl("PreventChargeableTime") AndAlso dataFormInst.ContainsControl("PreventNonChargeableTime") Then
                                If IIf(dataFormInst.GetControl("PreventChargeableTime").OriginalValue = "", "False", dataFormInst.GetControl("PreventChargeableTime").OriginalValue) <> dataFormInst.GetControl("PreventChargeableTime").Value Or IIf(dataFormInst.GetControl("PreventNonChargeableTime").OriginalValue = "", "False", dataFormInst.GetControl("PreventNonChargeableTime").OriginalValue) <> dataFormInst.GetControl("PreventNonChargeableTime").Value Then
                                    validationErrors.Add("Cannot change state of 'Prevent Chargeable' or 'Prevent Non Chargeable' whilst Apportionment enabled")
                                End If
                                If dataFormInst.GetControl("PreventChargeableTime").Value = "False" AndAlso dataFormInst.GetControl("PreventNonChargeableTime").Value = "False" Then
                                    validationErrors.Add("When Apportionment is ticked, either 'Prevent Chargeable' or 'Prevent Non Chargeable' must also be ticked.")
                                End If
                            End If
                        End If

                        'Following will check for data before turning on apportionment.
                        If dataFormInst.GetControl("Apportionment").Value = "True" AndAlso IIf(dataFormInst.GetControl("Apportionment").OriginalValue = "", "False", dataFormInst.GetControl("Apportionment").OriginalValue) = "False" Then
                            Dim clientInst2 = New TallyProCommon.Client
                            clientInst2.Code = dataFormInst.GetControl("Code").Value
                            If clientInst2.GetData() = True Then
                                If clientInst2.HasTransactions Then
                                    validationErrors.Add("Cannot turn on " & "Apportionment because transaction or timesheet data exists for this record.")
                                End If
                            End If
                            If dataFormInst.ContainsControl("PreventChargeableTime") AndAlso dataFormInst.ContainsControl("PreventNonChargeableTime") Then
                                If dataFormInst.GetControl("PreventChargeableTime").Value = "False" AndAlso dataFormInst.GetControl("PreventNonChargeableTime").Value = "False" Then
                                    validationErrors.Add("When turning on Apportionment, either 'Prevent Chargeable' or 'Prevent Non Chargeable' must also be ticked.")
                                End If
                            End If
                        End If


                        'Following will check for data before turning off apportionment.
                        If dataFormInst.GetControl("Apportionment").OriginalValue = "True" AndAlso IIf(dataFormInst.GetControl("Apportionment").Value = "", "False", dataFormInst.GetControl("Apportionment").Value) = "False" Then
                            Dim clientInst3 = New TallyProCommon.Client
                            clientInst3.Code = dataFormInst.GetControl("Code").Value
                            If clientInst3.GetData() = True Then
                                If clientInst3.IsApportionmentClient Then
                                    validationErrors.Add("Cannot turn off Apportionment because this record is currently being used by an Apportionment profile.")
                                End If

                                If clientInst3.HasTransactionsWeekly Then
                                    validationErrors.Add("Cannot turn off Apportionment because this record is currently being referenced in an Employee's timesheet.")
                                End If
                            End If
                        End If

                    End If
                End If

                ' The licence limit applies only to companies on the Free pricing model and only
                ' when adding a record. Passing False asks about a client rather than an employee,
                ' as the employee branch passes True.
                If AppVars.ThisTpApp.CurrentTpCompany.PricingModel = TpCompany.PricingModels.Free AndAlso dataFormInst.IsAddNew AndAlso TpApp.CanAddObjectBasedOnPricingModel(False) = False Then
                    ' In the format string, {0} is the translated {Client} term, {1} is the
                    ' contact text and {2} is a line break.
                    validationErrors.Add(String.Format("{2}Sorry, you can't add another {0} because your TallyPro Free license doesn’t allow this.{2}{2}If you'd like to upgrade your license, please contact us at:{2}{2}{1}{2}{2}Or telephone +44 (0) 1632 960000{2}{2}Thank you.", briteZo.talvilixAppVars.ThisApp.TranslateText("{Client}"), "licensing@vendor-support.example", vbCrLf))
                End If

            Case "DTF_Employee", "DTF_Employee_280"
                ' Both email-list fields go through the same helper, which receives the form and
                ' the collection so it can add its own messages.
                IsValidMultipleEmailField("PostingAuthorityFurtherEmails", dataFormInst, validationErrors)
                IsValidMultipleEmailField("TimesheetSubmissionNotificationEmails", dataFormInst, validationErrors)

                ' The same licence rule as for clients, but passing True for an employee. In this
                ' format string {0} is the line break and {2} is the contact text.
                If AppVars.ThisTpApp.CurrentTpCompany.PricingModel = TpCompany.PricingModels.Free AndAlso dataFormInst.IsAddNew AndAlso TpApp.CanAddObjectBasedOnPricingModel(True) = False Then
                    validationErrors.Add(String.Format("{0}Sorry, you can't add another employee because your TallyPro Free license doesn’t allow this.{0}{0}If you'd like to upgrade your license, please contact us at:{0}{0}{2}{0}{0}Or telephone +44 (0) 1632 960000{0}{0}Thank you.", vbCrLf, "{Emp}", "licensing@vendor-support.example"))
                End If

                'validate that the linked user is allowed within according to current license
                Dim message As String = String.Empty
                ' The employee key and the selected user number are converted to integers before
                ' the licence check. The helper returns an explanatory message through ByRef when
                ' it rejects the link.
                Dim validUser As Boolean = Employee.IsLinkedUserValid(Tools.TalvilixGeneral.CNullInteger(dataFormInst.KeyFieldData), Tools.TalvilixGeneral.CNullInteger(dataFormInst.GetControlValue("UserNumber")), message, errors)
                If errors Then
                    validationErrors.Add("Error validating linked {User}.")
                    ' Exit Sub ends the whole validation here, but as this is the branch's last
                    ' check it has the same effect as leaving the Select.
                    Exit Sub
                ElseIf Not validUser Then
                    validationErrors.Add(message)
                    Exit Sub
                End If

            Case "NewUserEmpWiz"
                ' The wizard always creates a new record, so, unlike the form branches, there is
                ' no IsAddNew test. In this format string {2} is the line break and {3} is the
                ' contact text.
                If AppVars.ThisTpApp.CurrentTpCompany.PricingModel = TpCompany.PricingModels.Free AndAlso TpApp.CanAddObjectBasedOnPricingModel(True) = False Then
                    validationErrors.Add(String.Format("{2}Sorry, you can't add another user/employee because your TallyPro Free license doesn’t allow this.{2}{2}If you'd like to upgrade your license, please contact us at:{2}{2}{3}{2}{2}Or telephone +44 (0) 1632 960000{2}{2}Thank you.", AppVars.ThisTpApp.CurrentTpCompany.Number, "{Emp}", vbCrLf, "licensing@vendor-support.example"))
                End If

            ' Repeats the client apportionment rules for jobs, using the job domain object. It is
            ' gated only by the company's ApportionTime setting and not by costing type, and it
            ' has no licence check.
            Case "DTF_Job"
                If AppVars.ThisTpApp.CurrentTpCompany.ApportionTime Then

                    'Following allows only one column ticked when not apportioning that record.
                    If dataFormInst.GetControl("Apportionment").Value = "False" Then
                        'Check if apportionment has changed from True to False and entry exists.
                        Dim CheckPreventChargeable As Boolean = False
                        Dim CheckPreventNonChargeable As Boolean = False
                        If dataFormInst.ContainsControl("PreventChargeableTime") AndAlso dataFormInst.ContainsControl("PreventNonChargeableTime") Then
                            ' As in the client branch, an empty original counts as "False", and a
                            ' change to either flag triggers the apportionment-child check.
                            If IIf(dataFormInst.GetControl("PreventChargeableTime").OriginalValue = "", "False", dataFormInst.GetControl("PreventChargeableTime").OriginalValue) <> dataFormInst.GetControl("PreventChargeableTime").Value Or IIf(dataFormInst.GetControl("PreventNonChargeableTime").OriginalValue = "", "False", dataFormInst.GetControl("PreventNonChargeableTime").OriginalValue) <> dataFormInst.GetControl("PreventNonChargeableTime").Value Then
                                CheckPreventChargeable = True
                                CheckPreventNonChargeable = True
                            End If
                        End If

                        If CheckPreventChargeable Or CheckPreventNonChargeable Then
                            Dim jobInst = New TallyProCommon.Job
                            jobInst.Code = dataFormInst.GetControl("Code").Value
                            If jobInst.GetData() = True Then
                                If jobInst.IsApportionmentChild() Then
                                    validationErrors.Add("Cannot change 'Prevent Chargeable' or 'Prevent Non Chargeable', as currently being used for Apportionment.")
                                End If
                            End If
                        End If
                    End If

                    'Following will switch off 'prevent chargeable' when apportionment ticked and allows just one column allocations
                    If dataFormInst.GetControl("Apportionment").Value = "True" AndAlso dataFormInst.GetControl("Apportionment").OriginalValue = "True" Then
                        If dataFormInst.ContainsControl("PreventChargeableTime") AndAlso dataFormInst.ContainsControl("PreventNonChargeableTime") Then
                            If IIf(dataFormInst.GetControl("PreventChargeableTime").OriginalValue = "", "False", dataFormInst.GetControl("PreventChargeableTime").OriginalValue) <> dataFormInst.GetControl("PreventChargeableTime").Value Or IIf(dataFormInst.GetControl("PreventNonChargeableTime").OriginalValue = "", "False", dataFormInst.GetControl("PreventNonChargeableTime").OriginalValue) <> dataFormInst.GetControl("PreventNonChargeableTime").Value Then
                                validationErrors.Add("Cannot change state of 'Prevent Chargeable' or 'Prevent Non Chargeable' whilst Apportionment enabled")
                            End If
                            If dataFormInst.GetControl("PreventChargeableTime").Value = "False" AndAlso dataFormInst.GetControl("PreventNonChargeableTime").Value = "False" Then
                                validationErrors.Add("When Apportionment is ticked, either 'Prevent Chargeable' or 'Prevent Non Chargeable' must also be ticked.")
                            End If
                        End If
                    End If

                    'Following will check for data before turning on apportionment.
                    If dataFormInst.GetControl("Apportionment").Value = "True" AndAlso IIf(dataFormInst.GetControl("Apportionment").OriginalValue = "", "False", dataFormInst.GetControl("Apportionment").OriginalValue) = "False" Then
                        Dim jobInst2 = New TallyProCommon.Job
                        jobInst2.Code = dataFormInst.GetControl("Code").Value
                        If jobInst2.GetData() = True Then
                            If jobInst2.HasTransactions Then
                                validationErrors.Add("Cannot turn on " & "Apportionment because transaction or timesheet data exists for this record.")
                            End If
                        End If
                        If dataFormInst.ContainsControl("PreventChargeableTime") AndAlso dataFormInst.ContainsControl("PreventNonChargeableTime") Then
                            If dataFormInst.GetControl("PreventChargeableTime").Value = "False" AndAlso dataFormInst.GetControl("PreventNonChargeableTime").Value = "False" Then
                                validationErrors.Add("When turning on Apportionment, either 'Prevent Chargeable' or 'Prevent Non Chargeable' must also be ticked.")
                            End If
                        End If
                    End If

                    'Following will check for data before turning off apportionment.
                    If dataFormInst.GetControl("Apportionment").OriginalValue = "True" AndAlso IIf(dataFormInst.GetControl("Apportionment").Value = "", "False", dataFormInst.GetControl("Apportionment").Value) = "False" Then
                        Dim jobInst3 = New TallyProCommon.Job
                        jobInst3.Code = dataFormInst.GetControl("Code").Value
                        If jobInst3.GetData() = True Then
                            If jobInst3.IsApportionmentJob Then
                                validationErrors.Add("Cannot turn off Apportionment because this record is currently being used by an Apportionment profile.")
                            End If

                            If jobInst3.HasTransactionsWeekly Then
                                validationErrors.Add("Cannot turn off Apportionment because this record is currently being referenced in an Employee's timesheet.")
                            End If
                        End If
                    End If
                End If

            ' Rejects a charge rate that would duplicate existing data for the employee and cost
            ' code. The current record's ID is passed to the check when editing and 0 when adding.
            Case "ChargeRate"
                Dim employeeNo As String = ""
                Dim costCode As String = ""
                Dim id As String = "0"

                If dataFormInst.ContainsControl("EmployeeNo") Then
                    employeeNo = dataFormInst.GetControl("EmployeeNo").Value
                End If
                ' The cost code comes from static values and stays empty when they or the CostCode
                ' entry are missing.
                If dataFormInst.StaticValues IsNot Nothing AndAlso dataFormInst.StaticValues("CostCode") IsNot Nothing Then costCode = CStr(dataFormInst.StaticValues("CostCode"))
                If Not dataFormInst.IsAddNew Then id = dataFormInst.KeyFieldData

                ' Missing or non-numeric employee numbers and IDs fall back to "0", so the CInt
                ' calls below never receive text.
                If Not IsNumeric(employeeNo) Then employeeNo = "0"
                If Not IsNumeric(id) Then id = "0"

                Dim errMsg As String = ""
                If Not TpApp.CanSaveChargeRate(CInt(employeeNo), costCode, CInt(id), errMsg) Then
                    ' A non-empty errMsg means the check itself failed: the detail is logged and
                    ' the user sees a generic message. An empty errMsg with a False result means a
                    ' duplicate was found.
                    If errMsg <> "" Then
                        talvilixLogger.talvilixFile.LogError(errMsg)
                        validationErrors.Add("Error checking for duplicate records")
                    Else
                        validationErrors.Add("Unable to save charge rate because data already exists for this employee")
                    End If
                End If

            Case "DTF_ExpensesTypes"
                Dim value As String = General.NullS(dataFormInst.GetControl("Expenses").Value)
                Dim valueOrig As String = General.NullS(dataFormInst.GetControl("Expenses").OriginalValue)

                ' The empty Then branch is the pass case. It covers an edit that keeps the
                ' original name, and any name that does not already exist. Anything else,
                ' including a new record or a renamed one whose name already exists, is rejected
                ' as a duplicate. ExpenseTypeExists reports lookup failure through errors.
                If (Not dataFormInst.IsAddNew AndAlso value = valueOrig) OrElse Not AppVars.ThisTpApp.CurrentTpCompany.ExpenseTypeExists(value, errors) Then
                Else
                    validationErrors.Add("Unable to save expense type because entered expense type already exists")
                End If

            Case "talvilix_Cfg_System"
                ' Runs only when the EXCL setting itself was changed on this form.
                If dataFormInst.ContainsControl("EXCL") AndAlso dataFormInst.GetControl("EXCL").ValueChanged Then
                    'Check if unsubmitted claims/transactions exist before allowing change to setting.
                    ' The original version's claims are checked and deleted below: version 0 (Advanced,
                    ' also when unset) keeps them as EX, version 1 (Standard) as EC.
                    If Tools.TalvilixGeneral.IsNull(dataFormInst.GetControl("EXCL").OriginalValue) OrElse CDbl(dataFormInst.GetControl("EXCL").OriginalValue) = 0 Then
                        noRecs = TallyProCommon.TpCompany.UnsubmittedTransactionsExists("EX")
                    Else
                        noRecs = TallyProCommon.TpCompany.UnsubmittedTransactionsExists("EC")
                    End If

                    If noRecs Then
                        ' Choosing Yes deletes the unsubmitted records of the original version
                        ' immediately, during validation and before the settings form is saved.
                        ' Choosing No adds a message that blocks the save.
                        If talvilixMsg("There are some un-submitted Expense Claims, which will be deleted if you want to switch Expense Claim version." & vbCrLf & "Do you want to continue?", MessageBoxButtons.YesNo, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                            ' The original-value test is repeated so that the deletion targets the
                            ' same transaction type that was checked above.
                            If Tools.TalvilixGeneral.IsNull(dataFormInst.GetControl("EXCL").OriginalValue) OrElse CDbl(dataFormInst.GetControl("EXCL").OriginalValue) = 0 Then
                                TallyProCommon.TpCompany.DeleteUnsubmittedTransactions("EX")
                            Else
                                TallyProCommon.TpCompany.DeleteUnsubmittedTransactions("EC")
                            End If
                        Else
                            validationErrors.Add("The changes are not saved!")
                            ' Exit Select leaves the branch once the user declines, so no further
                            ' checks run.
                            Exit Select
                        End If
                    End If
                End If
        End Select

    End Sub

End Class
