' Keeps dependent controls consistent when a control on a data form changes, choosing a branch by
' the form's ID and then by the changed control's data field. Past expense claims stop a
' non-mileage entry from being switched to MILEAGE, refilter the sub-code list by main code, and
' keep tValue1 plus tValue2 equal to GrossAmount. Class-level _PastExpenseClaims_* flags are
' shared across calls, and they absorb the change events that the handler's own writes to controls
' raise again. Job and client forms never allow both prevent-time check boxes to be set, job forms
' refilter Text2 and Text3 by sales code, and client forms split a picked address into fixed
' fields. User forms strip carriage returns from the email signature, and past timesheets rescale
' tValue1 when the units change and may copy the work type into tSubCode.
Imports fenmeVex
Imports briteZo
Imports briteZo.talvilixUserControls
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Tools
Imports Tools.DataIO
Imports TallyProCommon
Imports TallyProCommon.Classes

Partial Public Class EventOverride
    Inherits TallyProCommon.EventOverride

#Region "Forms"

    ' Following are used to control the updating of tValue1 and tValue2 (otherwise they go into circular event firing)

#End Region

#Region "Data forms - DataFormInst_ControlValueChanged"

    ''' <summary>
    ''' Called for each control value change. ControlInst is the control that changed, and
    ''' ControlRef is cast to talvilixDataEntry in the user and timesheet branches to write values
    ''' back.
    ''' </summary>
    Public Overrides Sub DataForm_ControlValueChanged(ByRef DataFormInst As fenmeVex.talvilixDataForm, ByRef ControlInst As fenmeVex.talvilixDataFormControl, ByRef ControlRef As Object)

        Select Case DataFormInst.ID

            Case "ExPast"
                Try
                    Select Case ControlInst.DataField
                        Case "tMainCode"
                            If DataFormInst.ContainsControl("tMainCode") Then

                                ' Re-set stored values when a new form is opened
                                If String.IsNullOrWhiteSpace(_PastExpenseClaims_CurrentSelectedMainCode) Then
                                    _PastExpenseClaims_CurrentSelectedMainCode = DataFormInst.GetControl("tMainCode").OriginalValue
                                    ' A blank stored main code marks the first change since the
                                    ' form opened, so the original values are captured here; for
                                    ' an original MILEAGE entry the original sub code is kept so
                                    ' it can be restored later.
                                    If _PastExpenseClaims_CurrentSelectedMainCode = "MILEAGE" Then
                                        _PastExpenseClaims_OriginalIsMileage = True
                                        _PastExpenseClaims_CurrentSelectedSubCode = DataFormInst.GetControl("tSubCode").OriginalValue
                                    End If
                                End If

                                If _PastExpenseClaims_PreventingMileageChange = False Then
                                    ' Going back to original MILEAGE value is fine
                                    Dim NewMainCodeValue As String
                                    NewMainCodeValue = DataFormInst.GetControl("tMainCode").Value
                                    ' Reject attempt to convert to MILEAGE
                                    If Not _PastExpenseClaims_OriginalIsMileage AndAlso NewMainCodeValue = "MILEAGE" Then
                                        _PastExpenseClaims_PreventingMileageChange = True
                                        CType(DataFormInst.GetControl("tMainCode").Control, talvilixComboBox).Value = _PastExpenseClaims_CurrentSelectedMainCode
                                        _PastExpenseClaims_PreventingMileageChange = False
                                        briteZoGeneral.talvilixMsg("Changing an existing entry to MILEAGE is not permitted, re-calculation of gross amount not allowed.")
                                        Exit Sub
                                    End If

                                    ' Going back to MILEAGE on an entry that was originally
                                    ' mileage restores its original sub code and locks that field;
                                    ' any other main code leaves the sub code editable.
                                    If _PastExpenseClaims_OriginalIsMileage AndAlso NewMainCodeValue = "MILEAGE" Then
                                        CType(DataFormInst.GetControl("tSubCode").Control, talvilixComboBox).Value = _PastExpenseClaims_CurrentSelectedSubCode
                                        CType(DataFormInst.GetControl("tSubCode").Control, talvilixComboBox).Enabled = False
                                    Else
                                        CType(DataFormInst.GetControl("tSubCode").Control, talvilixComboBox).Enabled = True
                                    End If

                                    Dim WorkTypeCmb As talvilixComboBox = DataFormInst.GetControl("tText3").Control
                                    With CType(DataFormInst.GetControl("tSubCode").Control, talvilixComboBox)
                                        .DataViewInst.AddSqlConstraint("MainCode", $"MainCode = {Tools.DataIO.TalvilixData.MakeStr(NewMainCodeValue)}")
                                        .GetData()
                                    End With
                                    WorkTypeCmb.Value = ""
                                End If

                                ' Records the accepted main code so a later rejected MILEAGE
                                ' switch can revert to it.
                                _PastExpenseClaims_CurrentSelectedMainCode = CType(DataFormInst.GetControl("tMainCode").Control, talvilixComboBox).Value

                            End If

                        Case "tSubCode"
                            With CType(DataFormInst.GetControl("tSubCode").Control, talvilixComboBox)
                                Dim NewValue As String = ""
                                ' The work type is read from the WorkType column of the selected
                                ' sub-code row; with no row selected, tText3 is set to an empty
                                ' string.
                                If Not .SelectedRow Is Nothing Then NewValue = .SelectedRow.Cells("WorkType").Value
                                CType(DataFormInst.GetControl("tText3").Control, talvilixComboBox).Value = NewValue
                            End With

                        Case "tValue1"

                            ' While a reversal is in progress, neither amount field updates the
                            ' other.
                            If _PastExpenseClaims_ReversalInProgress Then Exit Sub

                            ' The ChangingAmounts flag is set just before this handler writes the
                            ' other amount. The change event that write raises arrives here,
                            ' clears the flag and returns, so the two fields do not keep rewriting
                            ' each other.
                            If _PastExpenseClaims_ChangingAmounts Then
                                _PastExpenseClaims_ChangingAmounts = False
                                Exit Sub
                            End If

                            ' We don't need to update a field if that field is the one that's changing, so set the Amount2 value as Total - Amount1
                            Dim Total1 As Decimal = CNullDec(CType(DataFormInst.GetControl("tValue2").Control, talvilixNumericalInput).Value)
                            Dim Total2 As Decimal = CNullDec(CType(DataFormInst.GetControl("GrossAmount").Control, talvilixNumericalInput).Value) - CNullDec(CType(DataFormInst.GetControl("tValue1").Control, talvilixNumericalInput).Value)
                            ' Example: GrossAmount 100 and the user enters 30 in tValue1, so
                            ' Total2 = 70; if tValue2 is not already 70, the flag is set and
                            ' tValue2 becomes 70. The write is skipped when tValue2 already holds
                            ' the remainder.
                            If Total1 <> Total2 Then
                                _PastExpenseClaims_ChangingAmounts = True
                                CType(DataFormInst.GetControl("tValue2").Control, talvilixNumericalInput).Value = Total2
                            End If

                        ' Mirror of tValue1: tValue1 is set to GrossAmount minus tValue2, using
                        ' the same flags.
                        Case "tValue2"

                            If _PastExpenseClaims_ReversalInProgress Then Exit Sub

                            If _PastExpenseClaims_ChangingAmounts Then
                                _PastExpenseClaims_ChangingAmounts = False
                                Exit Sub
                            End If

                            ' We don't need to update a field if that field is the one that's changing, so set the Amount1 value as Total - Amount2
                            Dim Total1 As Decimal = CNullDec(CType(DataFormInst.GetControl("tValue1").Control, talvilixNumericalInput).Value)
                            Dim Total2 As Decimal = CNullDec(CType(DataFormInst.GetControl("GrossAmount").Control, talvilixNumericalInput).Value) - CNullDec(CType(DataFormInst.GetControl("tValue2").Control, talvilixNumericalInput).Value)
                            If Total1 <> Total2 Then
                                _PastExpenseClaims_ChangingAmounts = True
                                CType(DataFormInst.GetControl("tValue1").Control, talvilixNumericalInput).Value = Total2
                            End If

                    End Select

                Catch ex As Exception
                    ' Any exception in the ExPast branches, including the amount balancing, is
                    ' shown to the user and logged, and it is not rethrown.
                    briteZoGeneral.talvilixMsg("An error occurred whilst filtering the {SubCode-EX} data and setting the {WorkType-EX}")
                    talvilixLogger.talvilixDatabase.LogError(ex)
                End Try


            ' Job forms filter related lists by sales code and keep the two prevent-time check
            ' boxes exclusive.
            Case "DTF_Job"

                Select Case ControlInst.DataField

                    Case "SalesCode"
                        If DataFormInst.ContainsControl("SalesCode") Then
                            Dim SalesCodeValue As String = DataFormInst.GetControl("SalesCode").Value
                            If DataFormInst.ContainsControl("Text2") Then
                                With CType(DataFormInst.GetControl("Text2").Control, talvilixComboBox)
                                    ' The old SalesCode constraint is removed before the new one
                                    ' is added, so each list is filtered only by the current sales
                                    ' code. Each list that is present is then reloaded.
                                    .DataViewInst.RemoveSqlConstraint("SalesCode")
                                    .DataViewInst.AddSqlConstraint("SalesCode", "SalesCode = " & Tools.DataIO.TalvilixData.MakeStr(SalesCodeValue))
                                    .GetData()
                                End With
                            End If
                            If DataFormInst.ContainsControl("Text3") Then
                                DataFormInst.TestExistsField = "Text3"
                                With CType(DataFormInst.GetControl("Text3").Control, talvilixComboBox)
                                    .DataViewInst.RemoveSqlConstraint("SalesCode")
                                    .DataViewInst.AddSqlConstraint("SalesCode", "SalesCode = " & Tools.DataIO.TalvilixData.MakeStr(SalesCodeValue))
                                    .GetData()
                                End With
                            End If
                        End If

                    ' Only checking a box clears the other one, so both can be clear but never
                    ' both set. If clearing the other box raises its own change event, that box is
                    ' unchecked and nothing more happens.
                    Case "PreventNonChargeableTime"
                        If CType(DataFormInst.GetControl("PreventNonChargeableTime").Control, talvilixCheckBox).Checked Then
                            If DataFormInst.ContainsControl("PreventChargeableTime") Then
                                ' Remove other check, so both can't be set
                                CType(DataFormInst.GetControl("PreventChargeableTime").Control, talvilixCheckBox).Checked = False
                            End If
                        End If

                    Case "PreventChargeableTime"
                        If CType(DataFormInst.GetControl("PreventChargeableTime").Control, talvilixCheckBox).Checked Then
                            If DataFormInst.ContainsControl("PreventNonChargeableTime") Then
                                ' Remove other check, so both can't be set
                                CType(DataFormInst.GetControl("PreventNonChargeableTime").Control, talvilixCheckBox).Checked = False
                            End If
                        End If

                End Select


            ' Client forms apply the same exclusive check-box rule as job forms and also fill
            ' address fields from the address picker.
            Case "DTF_Client", "DTF_Client_Zenlator"

                Select Case ControlInst.DataField

                    Case "PreventNonChargeableTime"
                        If CType(DataFormInst.GetControl("PreventNonChargeableTime").Control, talvilixCheckBox).Checked Then
                            If DataFormInst.ContainsControl("PreventChargeableTime") Then
                                ' Remove other check, so both can't be set
                                CType(DataFormInst.GetControl("PreventChargeableTime").Control, talvilixCheckBox).Checked = False
                            End If
                        End If

                    Case "PreventChargeableTime"
                        If CType(DataFormInst.GetControl("PreventChargeableTime").Control, talvilixCheckBox).Checked Then
                            If DataFormInst.ContainsControl("PreventNonChargeableTime") Then
                                ' Remove other check, so both can't be set
                                CType(DataFormInst.GetControl("PreventNonChargeableTime").Control, talvilixCheckBox).Checked = False
                            End If
                        End If

                    Case "SmartAddress"

                        If DataFormInst.ContainsControl("SmartAddress") Then
                            Dim SmartControl As talvilixAddressPicker
                            SmartControl = DataFormInst.GetControl("SmartAddress").Control

                            ' Only Address1 is tested for presence; the code expects Address2,
                            ' Address3, PostTown, County and Postcode on the same form.
                            If DataFormInst.ContainsControl("Address1") Then
                                ' Set the normal fields
                                Dim Full1 As String = $"{SmartControl.NameNumberBusiness}, {SmartControl.Street}"
                                ' Address1 is limited to 40 characters. The cut comes before the
                                ' trailing ", " is removed, so a cut that ends in ", " is trimmed
                                ' too.
                                If Full1.Length > 40 Then
                                    CType(DataFormInst.GetControl("Address1").Control, talvilixTextBox).Value = Full1.Substring(0, 40)

                                Else
                                    CType(DataFormInst.GetControl("Address1").Control, talvilixTextBox).Value = Full1

                                End If

                                ' Example: NameNumberBusiness "12 High Rd" with an empty Street
                                ' gives "12 High Rd, ", which is trimmed to "12 High Rd".
                                If CType(DataFormInst.GetControl("Address1").Control, talvilixTextBox).Value.EndsWith(", ") Then CType(DataFormInst.GetControl("Address1").Control, talvilixTextBox).Value = CType(DataFormInst.GetControl("Address1").Control, talvilixTextBox).Value.ToString.Substring(0, CType(DataFormInst.GetControl("Address1").Control, talvilixTextBox).Value.Length - 2)

                                ' Address2 joins the first two additional lines without a length
                                ' limit and drops a trailing ", " when Additional2 is empty.
                                CType(DataFormInst.GetControl("Address2").Control, talvilixTextBox).Value = SmartControl.Additional1 & ", " & SmartControl.Additional2
                                If CType(DataFormInst.GetControl("Address2").Control, talvilixTextBox).Value.EndsWith(", ") Then CType(DataFormInst.GetControl("Address2").Control, talvilixTextBox).Value = CType(DataFormInst.GetControl("Address2").Control, talvilixTextBox).Value.ToString.Substring(0, CType(DataFormInst.GetControl("Address2").Control, talvilixTextBox).Value.Length - 2)
                                CType(DataFormInst.GetControl("Address3").Control, talvilixTextBox).Value = SmartControl.Additional3

                                CType(DataFormInst.GetControl("PostTown").Control, talvilixTextBox).Value = SmartControl.PostTown
                                CType(DataFormInst.GetControl("County").Control, talvilixTextBox).Value = SmartControl.County
                                CType(DataFormInst.GetControl("Postcode").Control, talvilixTextBox).Value = SmartControl.Postcode
                            End If
                        End If

                End Select


            Case "talvilix_User", "talvilix_User_WithLowerAccessLevel"

                Select Case ControlInst.DataField

                    Case "EmailSignature"
                        ' Remove carriage returns from email signature as RichText is an embedded RTF editor and uses \r\n as carriage returns *NOT* \r or \n
                        Dim SigValue As String = ControlInst.Value
                        ' Only vbCr is removed, so each CRLF pair becomes a single LF before the
                        ' value is written back through the data entry control.
                        SigValue = Replace(SigValue, vbCr, "")
                        CType(ControlRef, briteZo.talvilixUserControls.talvilixDataEntry).SetControlValue("EmailSignature", SigValue)

                End Select

            Case "TsPast"

                Select Case ControlInst.DataField
                    ' tValue5 holds the units. The rate per unit comes from the original tValue1
                    ' and the original units, so repeated edits do not compound.
                    Case "tValue5"
                        ' Update the BaseRate value
                        Dim iTsUnits As Decimal = Tools.TalvilixGeneral.NotNull(ControlInst.OriginalValue, Tools.TalvilixGeneral.DataTypes.Numeric)
                        ' Original units of zero or less leave tValue1 unchanged, which also
                        ' avoids dividing by zero.
                        If iTsUnits > 0 Then
                            Dim iBaseRate As Decimal = Tools.TalvilixGeneral.NotNull(DataFormInst.GetControl("tValue1").OriginalValue, Tools.TalvilixGeneral.DataTypes.Numeric) / iTsUnits
                            Dim newBaseRateValue As Decimal
                            ' Example: original units 4 and original tValue1 100 give a rate of
                            ' 25; new units of 6 set tValue1 to "150.00". Non-numeric units set it
                            ' to "0.00".
                            If IsNumeric(ControlInst.Value) Then newBaseRateValue = CType(ControlInst.Value, Double) * Convert.ToDouble(iBaseRate) Else newBaseRateValue = 0
                            CType(ControlRef, talvilixDataEntry).SetControlValue("tValue1", newBaseRateValue.ToString("0.00"))
                        End If
                    Case "tText3"
                        With TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany
                            ' Only when the company setting is WorkTypesUsed
                            ' is the work type copied into tSubCode.
                            If .SubCodeUsage = TpCompany.SubCodesUsageEnum.WorkTypesUsed Then
                                ' The work type value is copied into tSubCode through the data
                                ' entry control; under any other sub-code usage setting, tSubCode
                                ' is left unchanged.
                                CType(ControlRef, talvilixDataEntry).SetControlValue("tSubCode", ControlInst.Value)
                            Else
                                ' Do nothing
                            End If
                        End With
                    Case Else
                End Select

        End Select

    End Sub

#End Region

End Class
