Option Explicit On

Imports Tools
Imports Tools.Reflection
Imports Tools.AdoNetX
Imports Tools.DataIO

Imports fenmeVex
Imports fenmeVex.talvilixGeneral
Imports fenmeVex.Classes.UI
Imports fenmeVex.Classes.Data.Base

Imports briteZo
Imports briteZo.briteZoGeneral
Imports briteZo.briteZoForms

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Imports TallyProCommon.Classes
Imports TallyProCommon.TpDb
Imports TallyProCommon.TpServer
Imports TallyProCommon.TpWs
Imports TallyProCommon.TpProcs

Imports TallyProWin.AppProcs
Imports TXTextControl
Imports System.Windows.Forms


Partial Public Class EventOverride
    Inherits TallyProCommon.EventOverride

#Region " Module variables that keep track of the parent forms and source code "

#End Region

#Region " Module variables used by the QUARIZO code in the base class "


#End Region

#Region " DataView_BeforeDelete "

    ''' <summary>
    ''' Any DataViewId not listed below falls through with no action.
    ''' </summary>
    Public Overrides Sub DataView_BeforeDelete(ByVal DataViewId As String, ByVal KeyFieldData As String)

        Select Case DataViewId

            Case "Invoicing"
                ' The warning is shown only when the current company links invoicing to
                ' accounting. Any answer but Yes is kept for DataView_ValidateDelete, which
                ' then stops the delete.
                _InvDeleteDeclined = False
                If AppVars.ThisTpApp.CurrentTpCompany.LinkAccounting Then
                    'Need to warn the user that if they delete this invoice the accounting will also be deleted:
                    _InvDeleteDeclined = briteZoGeneral.talvilixMsg("If you delete this invoice, accounting transactions will be deleted." & vbCrLf & "Are you sure you wish to delete the selected invoice?",
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", MessageBoxDefaultButton.Button1) <> DialogResult.Yes
                End If

            Case "DTV_EmployeeRates"
                'Ascertain at start if the rate change is going to involve an employee related to QUARIZO - so we can send a follow-up email to QUARIZO after the deed is done:
                If AppVars.ThisTpApp.CurrentTpCompany.Number = 788 Then
                    ' The snapshot is taken before the delete, while the rate record can still
                    ' be looked up. CInt throws if KeyFieldData is not numeric.
                    QUARIZO_Employees_Before_Rate_Change = TpWs.QUARIZOEmployeeAudit_GetEmployeesForRate(CInt(KeyFieldData))
                End If

            Case "DTV_Employees"
                If AppVars.ThisTpApp.CurrentTpCompany.Number = 788 Then
                    'we already know it's QUARIZO, call the DB and see if the employee is their effected employee_change:
                    QUARIZO_Employees_Before_Employee_Change = TpWs.QUARIZOEmployeeAudit_GetEmployeeData(CType(KeyFieldData, Integer))
                End If

            Case "DTF_JobLevels"
                If AppVars.ThisTpApp.CurrentTpCompany.Number = 788 Then
                    'we already know it's QUARIZO, call the DB and see if the employee is their effected job_level_change:
                    QUARIZO_Employees_Before_JobLevel_Change = TpWs.QUARIZOEmployeeAudit_GetEmployeesForJobLevel(CInt(KeyFieldData))
                End If

            Case "DTF_JobRoles"
                If AppVars.ThisTpApp.CurrentTpCompany.Number = 788 Then
                    'we already know it's QUARIZO, call the DB and see if the employee is their effected job_role_change:
                    QUARIZO_Employees_Before_JobRole_Change = TpWs.QUARIZOEmployeeAudit_GetEmployeesForJobRole(CInt(KeyFieldData))
                End If

            Case "DTF_JobFamilies"
                If AppVars.ThisTpApp.CurrentTpCompany.Number = 788 Then
                    'we already know it's QUARIZO, call the DB and see if the employee is their effected job family:
                    QUARIZO_Employees_Before_JobFamily_Change = TpWs.QUARIZOEmployeeAudit_GetEmployeesForJobFamily(CInt(KeyFieldData))
                End If

            ' Unlike the other lookups, the department key is passed through as a string, not
            ' converted to an integer.
            Case "Dep"
                If AppVars.ThisTpApp.CurrentTpCompany.Number = 788 Then
                    'We already know it's QUARIZO, call the DB and see if the employee is their affected department:
                    QUARIZO_Employees_Before_Department_Change = TpWs.QUARIZOEmployeeAudit_GetEmployeesForDepartment(KeyFieldData)
                End If

        End Select

    End Sub

#End Region

#Region " DataForm_InitialiseLayout "

    ''' <summary>
    ''' The shared layout step runs first, so the per-form changes below override anything it
    ''' sets.
    ''' </summary>
    Public Overrides Sub DataForm_InitialiseLayout(ByRef dataFormInst As fenmeVex.talvilixDataForm, ByRef controlRef As Object, ByRef parentChildForm As Object)

        'Don't remove this line:
        DataForm_InitialiseLayout_Shared(dataFormInst)

        Select Case dataFormInst.ID

            Case "Invoice"


            Case "DTF_ApportionmentLinks"
                'We have to do this here as a workaround for a bug in the base code which is changing the default value to
                ' a sample value.  If we apportion this fix out and remove it from here then the sample value will appear
                ' again but the other things done here won't happen.
                If Not IsNothing(dataFormInst.StaticValues) Then
                    ' The default is copied only when the caller supplied an Apportionment
                    ' value; otherwise the control's default is left untouched.
                    If Not IsNothing(dataFormInst.StaticValues.Item("Apportionment")) Then
                        dataFormInst.GetControl("Apportionment").DefaultValue = CStr(dataFormInst.StaticValues("Apportionment"))
                    End If
                End If
            Case "ClientContact"
                Dim salesCode As String = ""
                If Not IsNothing(dataFormInst.StaticValues) Then
                    salesCode = dataFormInst.StaticValues("SalesCode").ToString
                    ' The values are cleared once read, so they are not applied again from
                    ' StaticValues.
                    dataFormInst.StaticValues.Clear()
                End If
                ' With no preset, the sales code stays blank and is enabled at level 1. A
                ' preset code becomes the default and needs level 10 to be enabled.
                If salesCode = "" Then
                    With dataFormInst.GetControl("SalesCode")
                        .DefaultValue = ""
                        .EnabledLevel = 1
                        .EnabledRoles = Nothing
                    End With
                Else
                    With dataFormInst.GetControl("SalesCode")
                        .DefaultValue = salesCode
                        .EnabledLevel = 10
                        .EnabledRoles = Nothing
                    End With
                End If

            Case "Action"

                ' The source object is remembered for later handlers on this form. This line
                ' expects StaticValues to contain AppObject.
                Me._SourceCode = dataFormInst.StaticValues.Item("AppObject").ToString

            Case "DTF_Job"

                ' DirectCast throws InvalidCastException unless the parent is a
                ' talvilixDetailViewForm. The same precondition applies to the job role, job level
                ' and client cases. A detail opened from a link (the to-do list's ViewSource) has
                ' no owner grid, and leaves no previous grid.
                Me._PrevJobParentForm = DirectCast(parentChildForm, talvilixDetailViewForm).OwnerGrid?.DataViewInst.ID

                'Check StaticValues for predefined sales code.  StaticValues is only set if we are adding a new 
                'Job from the DiaryEvents/BlockScheduler form.
                If Not IsNothing(dataFormInst.StaticValues) AndAlso dataFormInst.IsAddNew Then
                    Dim jobSalesCode As Object
                    ' The short key "S" takes precedence. "SalesCode" is read only when "S" is
                    ' absent. Whichever key is used is removed after it is applied.
                    jobSalesCode = dataFormInst.StaticValues.Item("S")
                    If Not IsNothing(jobSalesCode) Then
                        dataFormInst.GetControl("SalesCode").DefaultValue = jobSalesCode
                        dataFormInst.StaticValues.Remove("S")
                    Else
                        jobSalesCode = dataFormInst.StaticValues.Item("SalesCode")
                        If Not IsNothing(jobSalesCode) Then
                            dataFormInst.GetControl("SalesCode").DefaultValue = jobSalesCode
                            dataFormInst.StaticValues.Remove("SalesCode")
                        End If
                    End If

                End If

            Case "DTF_JobRoles"

                Me._PrevJobFamilyParentForm = DirectCast(parentChildForm, talvilixDetailViewForm).OwnerGrid.DataViewInst.ID

                'Check StaticValues for predefined jobFamilyId.  StaticValues is only set if we are adding a new 
                'JobRole from the DiaryEvents/BlockScheduler form.
                If Not IsNothing(dataFormInst.StaticValues) AndAlso dataFormInst.IsAddNew Then
                    Dim jobFamilyId As Object
                    jobFamilyId = dataFormInst.StaticValues.Item("JobFamilyId")
                    ' Removing the key after use means it presets only this add, not a later
                    ' one reusing the same StaticValues.
                    If Not IsNothing(jobFamilyId) Then
                        dataFormInst.GetControl("JobFamilyId").DefaultValue = jobFamilyId
                        dataFormInst.StaticValues.Remove("JobFamilyId")
                    End If
                End If

            Case "DTF_JobLevels"

                Me._PrevJobRoleParentForm = DirectCast(parentChildForm, talvilixDetailViewForm).OwnerGrid.DataViewInst.ID

                'Check StaticValues for predefined jobRoleId.  StaticValues is only set if we are adding a new 
                'JobLevel from the DiaryEvents/BlockScheduler form.
                If Not IsNothing(dataFormInst.StaticValues) AndAlso dataFormInst.IsAddNew Then
                    Dim jobRoleId As Object
                    jobRoleId = dataFormInst.StaticValues.Item("JobRoleId")
                    If Not IsNothing(jobRoleId) Then
                        dataFormInst.GetControl("JobRoleId").DefaultValue = jobRoleId
                        dataFormInst.StaticValues.Remove("JobRoleId")
                    End If
                End If

            Case "DTF_Client", "DTF_Client_Zenlator"

                Me._PrevClientParentForm = DirectCast(parentChildForm, talvilixDetailViewForm).OwnerGrid?.DataViewInst.ID

            Case "DTF_ExpensesTypes"

                If Not dataFormInst.IsAddNew AndAlso CInt(dataFormInst.KeyFieldData.ToString) <= 2 Then

                    dataFormInst.DataTable = "ExpenseTypes_V"

                    ' Each control is disabled only if this layout contains it, so a layout
                    ' without one of them still loads.
                    If dataFormInst.ContainsControl("Code") Then
                        dataFormInst.GetControl("Code").Enabled = False
                    End If

                    If dataFormInst.ContainsControl("Expenses") Then
                        dataFormInst.GetControl("Expenses").Enabled = False
                    End If

                    If dataFormInst.ContainsControl("Description") Then
                        dataFormInst.GetControl("Description").Enabled = False
                    End If

                End If

            Case "ExPast"

                ' The mileage-tracking state is reset for every past expense claims form, so
                ' nothing from a previous form carries over.
                _PastExpenseClaims_OriginalIsMileage = False
                _PastExpenseClaims_CurrentSelectedMainCode = ""
                _PastExpenseClaims_CurrentSelectedSubCode = ""
                _PastExpenseClaims_PreventingMileageChange = False

        End Select

    End Sub

#End Region

#Region " DataForm_DetailsForm "

#Region " Module variables that keep track of the past expense claims mileage state "

#End Region


#End Region

End Class
