' Before a data view fetches its rows, this override tailors it by its ID. It can add named SQL
' constraints (batch, source, department, apportionment, source restriction), set a title, swap in
' a recomputed weekly timesheet dataset, and show, hide or relabel review toolbar buttons. Inputs
' come from the current employee, company settings and the class fields _CurTransBatch,
' _CurTransPeriod, _CurTransYear, _SourceCode and _ApportioningNow, which are set elsewhere in the
' partial class. After the Select, the base class's shared handler runs with the same data view.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.OleDb

Imports TallyProCommon
Imports TallyProCommon.Classes
Imports fenmeVex
Imports fenmeVex.Common
Imports fenmeVex.Classes
Imports fenmeVex.Classes.UI
Imports fenmeVex.UI
Imports Tools


Partial Public Class EventOverride
    Inherits TallyProCommon.EventOverride



    ''' <summary>
    ''' The cancel and closeForm parameters are ByRef but are never assigned here, so the caller's
    ''' values come back unchanged.
    ''' </summary>
    Public Overrides Sub DataView_BeforeGetData(ByRef dataViewInst As fenmeVex.talvilixDataView, ByRef cancel As Boolean, ByRef closeForm As Boolean)


        Select Case dataViewInst.ID
            Case "DTV_PostingsForBatch"
                ' Batch filters are added only for a positive batch number, with values joined as
                ' plain numbers; for example, batch 42 in period 3 gives "Batch = 42" and
                ' "PostPeriod = 3". With 0 or less, the view keeps whatever constraints it already
                ' has.
                If _CurTransBatch > 0 Then
                    dataViewInst.AddSqlConstraint("BatchFilter", "Batch = " & _CurTransBatch)
                    dataViewInst.AddSqlConstraint("PeriodFilter", "PostPeriod = " & _CurTransPeriod)
                    dataViewInst.AddSqlConstraint("YearFilter", "PostYear = " & _CurTransYear)
                End If

            Case "Stopwatch"
                ' The title is the literal "{DayView} : " followed by the current employee's
                ' stopwatch date string.
                dataViewInst.Title = "{DayView} : " & AppVars.ThisTpApp.CurrentEmployee.StopwatchDateString

            Case "InvLines_Produced"
                ' The child band gets the same constraint text that the parent holds under
                ' InvoiceNumber, so child rows are filtered by that invoice too.
                dataViewInst.ChildBand.AddSqlConstraint("InvoiceNumber", CType(dataViewInst.SqlConstraints("InvoiceNumber"), String))

            Case "ActionType_Lk"
                ' The old SourceFilter is removed first so a reload replaces it instead of adding
                ' a second one. Single quotes are doubled before quoting, so O'Neil becomes
                ' 'O''Neil'.
                dataViewInst.RemoveSqlConstraint("SourceFilter")
                dataViewInst.AddSqlConstraint("SourceFilter", "Source = '" & Replace(_SourceCode, "'", "''") & "'")


            Case "WorkType_Post_Lk"
                ' The filter applies only when an employee is signed in and the company restricts
                ' work types to departments. Rows match the employee's department, or have a
                ' Restricted flag that is null or false, which keeps unrestricted work types
                ' visible.
                If Not IsNothing(AppVars.ThisTpApp.CurrentEmployee) Then
                    If AppVars.ThisTpApp.CurrentTpCompany.RestrictWorkTypeToDepartment Then
                        dataViewInst.RemoveSqlConstraint("Department")
                        dataViewInst.AddSqlConstraint("Department", "(DepartmentCode = '" & Replace(AppVars.ThisTpApp.CurrentEmployee.Department, "'", "''") & "' OR ISNULL(Restricted, 0) = 'False')")
                    End If
                End If

            Case "Default_A_Lk", "CostSpecific_Lk", "CostSpecific_EX_Lk"
                If Not IsNothing(AppVars.ThisTpApp.CurrentEmployee) Then
                    If AppVars.ThisTpApp.CurrentTpCompany.RestrictSubCodeToDepartment Then
                        dataViewInst.RemoveSqlConstraint("Department")
                        ' This follows the same department rule as the work type lookup, but
                        ' quotes the department through MakeStr and compares the flag with 0.
                        dataViewInst.AddSqlConstraint("Department", "(DepartmentCode = " & DataIO.TalvilixData.MakeStr(AppVars.ThisTpApp.CurrentEmployee.Department) & " OR ISNULL(Restricted, 0) = 0)")
                    End If
                End If

            ' All review views go through three steps in order: apportionment buttons, then Submit
            ' or Approve mode, then the optional expense status filter.
            Case "TsWeekly_Review", "Adhoc_TS_Review", "Adhoc_JR_Review", "Adhoc_EC_Review", "Adhoc_PC_Review", "Adhoc_WO_Review", "Adhoc_BL_Review", "Adhoc_EX_Review"

                ' Adjust the toolbar;
                If (dataViewInst.ID = "TsWeekly_Review") Then

                    ' Apportionment handling applies only to the weekly review when the company
                    ' apportions time. While _ApportioningNow is False, the employee's weekly
                    ' timesheet is recomputed. The call fills the ByRef flags isApportion and
                    ' canApportion, and only isApportion is read afterwards.
                    If (AppVars.ThisTpApp.CurrentTpCompany.ApportionTime) Then
                        If (Me._ApportioningNow = False) Then

                            ' Get the revised dataset now;
                            Dim ds As New System.Data.DataSet
                            Dim dt As System.Data.DataTable
                            Dim isApportion As Boolean
                            Dim canApportion As Boolean
                            dt = AppVars.ThisTpApp.CurrentEmployee.ReviewWeeklyTimesheet(False, isApportion, canApportion)

                            ' Add the table to the dataset;
                            ds.Tables.Add(dt)

                            ' Assign the revised dataset to the dataview;
                            dataViewInst.CustomDataSet = ds

                            ' When the recomputed timesheet needs apportioning, Submit is hidden
                            ' and only Apply is offered; otherwise Submit is shown and both
                            ' apportion buttons are hidden.
                            If (isApportion) Then
                                briteZo.talvilixAppVars.ThisApp.SetToolbarItemVisibility(dataViewInst.ToolbarId, "Post_Submit", False)
                                briteZo.talvilixAppVars.ThisApp.SetToolbarItemVisibility(dataViewInst.ToolbarId, "Post_ApplyApportionment", True)
                                briteZo.talvilixAppVars.ThisApp.SetToolbarItemVisibility(dataViewInst.ToolbarId, "Post_RevertApportionment", False)
                            Else
                                briteZo.talvilixAppVars.ThisApp.SetToolbarItemVisibility(dataViewInst.ToolbarId, "Post_Submit", True)
                                briteZo.talvilixAppVars.ThisApp.SetToolbarItemVisibility(dataViewInst.ToolbarId, "Post_ApplyApportionment", False)
                                briteZo.talvilixAppVars.ThisApp.SetToolbarItemVisibility(dataViewInst.ToolbarId, "Post_RevertApportionment", False)
                            End If

                        Else
                            ' While apportioning is in progress, the dataset is not recomputed;
                            ' Submit and Revert are shown and Apply is hidden.
                            briteZo.talvilixAppVars.ThisApp.SetToolbarItemVisibility(dataViewInst.ToolbarId, "Post_Submit", True)
                            briteZo.talvilixAppVars.ThisApp.SetToolbarItemVisibility(dataViewInst.ToolbarId, "Post_ApplyApportionment", False)
                            briteZo.talvilixAppVars.ThisApp.SetToolbarItemVisibility(dataViewInst.ToolbarId, "Post_RevertApportionment", True)
                        End If

                    End If

                Else
                    ' Ensure buttons are off;
                    briteZo.talvilixAppVars.ThisApp.SetToolbarItemVisibility(dataViewInst.ToolbarId, "Post_ApplyApportionment", False)
                    ' Review views other than the weekly one never show the apportion buttons.
                    briteZo.talvilixAppVars.ThisApp.SetToolbarItemVisibility(dataViewInst.ToolbarId, "Post_RevertApportionment", False)
                End If

                ' The JR review always allows editing and hides Reject, whatever
                ' BypassPostingInput returns.
                If (dataViewInst.ID = "Adhoc_JR_Review") Then
                    briteZo.talvilixAppVars.ThisApp.SetToolbarItemVisibility(dataViewInst.ToolbarId, "Post_Reject", False)
                    briteZo.talvilixAppVars.ThisApp.SetToolbarItemVisibility(dataViewInst.ToolbarId, "Post_Edit", True)

                Else
                    ' When BypassPostingInput returns False, the view is in submit mode: Edit is
                    ' shown, Reject is hidden and the button reads Submit. When it returns True,
                    ' the view switches to approval mode: Reject is shown, Edit is hidden and the
                    ' button reads Approve. The SingleLineSubmit header changes only if that
                    ' column exists.
                    If (Not TpWinApp.BypassPostingInput(dataViewInst.ID)) Then

                        briteZo.talvilixAppVars.ThisApp.SetToolbarItemVisibility(dataViewInst.ToolbarId, "Post_Reject", False)
                        briteZo.talvilixAppVars.ThisApp.SetToolbarItemVisibility(dataViewInst.ToolbarId, "Post_Edit", True)
                        briteZo.talvilixAppVars.ThisApp.SetToolbarItemText(dataViewInst.ToolbarId, "Post_Submit", "Submit")

                        If (dataViewInst.Columns.GetContains("SingleLineSubmit")) Then
                            dataViewInst.Columns("SingleLineSubmit").Header = "Submit"
                        End If

                    Else

                        briteZo.talvilixAppVars.ThisApp.SetToolbarItemVisibility(dataViewInst.ToolbarId, "Post_Reject", True)
                        briteZo.talvilixAppVars.ThisApp.SetToolbarItemVisibility(dataViewInst.ToolbarId, "Post_Edit", False)
                        briteZo.talvilixAppVars.ThisApp.SetToolbarItemText(dataViewInst.ToolbarId, "Post_Submit", "Approve")

                        If (dataViewInst.Columns.GetContains("SingleLineSubmit")) Then
                            dataViewInst.Columns("SingleLineSubmit").Header = "Approve / Reject"
                        End If

                    End If
                End If

                ' Improve Performance - 5.5.15 v15.1.23;
                If (AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EX_SLS", False)) Then

                    ' When the EX_SLS setting is true (default False), the expense review in
                    ' approval mode is limited to rows with StatusID 2. The old OnlySubmitted
                    ' constraint is removed first so it is replaced.
                    If (dataViewInst.ID = "Adhoc_EX_Review") Then

                        If (TpWinApp.BypassPostingInput(dataViewInst.ID)) Then
                            dataViewInst.RemoveSqlConstraint("OnlySubmitted")
                            dataViewInst.AddSqlConstraint("OnlySubmitted", "[StatusID] = 2")
                        End If

                    End If

                End If

            ' For job lookups with department mapping on, the DepMapping constraint is always
            ' cleared. It is re-added only for a non-empty department code. A row is then kept
            ' when at least one mapping row with AppObject 'C' links its Code to that department.
            ' With an empty department, no mapping filter applies.
            Case "Jobs_Postings_Lk", "Jobs_Lk", "MyJobs_Lk", "MyJobs_Postings_Lk"
                If Not IsNothing(AppVars.ThisTpApp.CurrentEmployee) Then
                    If (AppVars.ThisTpApp.CurrentTpCompany.DepartmentMapping = True) Then
                        Dim deptCode As String = AppVars.ThisTpApp.CurrentEmployee.Department
                        dataViewInst.RemoveSqlConstraint("DepMapping")
                        If (deptCode <> "") Then
                            dataViewInst.AddSqlConstraint("DepMapping", "(SELECT COUNT(*) FROM [dbo].[DepartmentFilterMappings] M WHERE M.[csl_Company] = [csl_Company] AND M.[AppObject] = 'C' AND M.[MainCode] = [Code] AND M.[DepartmentCode] = " & DataIO.TalvilixData.MakeStr(deptCode) & ") > 0")
                        End If
                    End If
                End If

                ' Invoice apportionments;
                ' Get: Apportionment / Apportionment Multi / etc
                dataViewInst.RemoveSqlConstraint("Apportionment")
                ' Both apportionment constraints are cleared before being rebuilt. A combo whose
                ' parent view is TsWeekly gets only the ApportionmentAllowSelection = 1 filter.
                ' Any other parent excludes apportionment rows, with null counting as 0.
                dataViewInst.RemoveSqlConstraint("ApportionmentAllowSelection")

                If dataViewInst.GetParentDataViewIdForComboBoxOnly = "TsWeekly" Then
                    dataViewInst.AddSqlConstraint("ApportionmentAllowSelection", "[ApportionmentAllowSelection] = 1")
                End If

                ' INC0000678 - use the parent data view of the combo box;
                If (Not dataViewInst.GetParentDataViewIdForComboBoxOnly() = "TsWeekly") Then
                    dataViewInst.AddSqlConstraint("Apportionment", "ISNULL([Apportionment], 0) = 0")
                End If

                ' For a combo on the DTF_Apportionments form, a second constraint named
                ' Apportionment asking for value 1 is added after the value 0 one set just above.
                If (dataViewInst.GetParentDataFormIdForComboBoxOnly() = "DTF_Apportionments") Then
                    dataViewInst.AddSqlConstraint("Apportionment", "ISNULL([Apportionment], 0) = 1")
                End If

            ' The department mapping (AppObject 'S') and the apportionment filters for client
            ' lookups run only under the Professional costing type. Under other costing types, any
            ' existing Apportionment constraints are left as they are.
            Case "Clients_Postings_Lk", "Clients_Lk", "MyClients_Lk"

                ' Apply a constraint by department (Only Costing Invoices - Costing Type Department);
                If (AppVars.ThisTpApp.CurrentTpCompany.CostingType = TpCompany.CostingTypes.Professional) Then

                    If Not IsNothing(AppVars.ThisTpApp.CurrentEmployee) Then
                        If (AppVars.ThisTpApp.CurrentTpCompany.DepartmentMapping = True) Then
                            Dim deptCode As String = AppVars.ThisTpApp.CurrentEmployee.Department
                            dataViewInst.RemoveSqlConstraint("DepMapping")
                            If (deptCode <> "") Then
                                dataViewInst.AddSqlConstraint("DepMapping", "(SELECT COUNT(*) FROM [dbo].[DepartmentFilterMappings] M WHERE M.[csl_Company] = [csl_Company] AND M.[AppObject] = 'S' AND M.[MainCode] = [Code] AND M.[DepartmentCode] = " & DataIO.TalvilixData.MakeStr(deptCode) & ") > 0")
                            End If
                        End If
                    End If

                    ' Invoice Apportionments;
                    dataViewInst.RemoveSqlConstraint("Apportionment")
                    dataViewInst.RemoveSqlConstraint("ApportionmentAllowSelection")

                    If dataViewInst.GetParentDataViewIdForComboBoxOnly = "TsWeekly" Then
                        dataViewInst.AddSqlConstraint("ApportionmentAllowSelection", "[ApportionmentAllowSelection] = 1")
                    End If

                    ' INC0000678 - use the parent data view of the combo box;
                    If (Not dataViewInst.GetParentDataViewIdForComboBoxOnly() = "TsWeekly") Then
                        dataViewInst.AddSqlConstraint("Apportionment", "ISNULL([Apportionment], 0) = 0")
                    End If

                    If dataViewInst.GetParentDataFormIdForComboBoxOnly = "DTF_Apportionments" Then
                        dataViewInst.AddSqlConstraint("Apportionment", "ISNULL([Apportionment], 0) = 1")
                    End If

                End If

                ' Apply constraints to allow only the restricted source lookups against main row source;
                If (AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("SLPT", False)) Then

                    ' With the SLPT setting true, the parent view decides the source flag.
                    ' TsWeekly and Adhoc_TS require Allow_TS, and Adhoc_EX requires Allow_EX. Any
                    ' other parent gets no RestrictSource constraint.
                    Select Case (dataViewInst.GetParentDataViewIdForComboBoxOnly)

                        Case "TsWeekly", "Adhoc_TS"

                            dataViewInst.AddSqlConstraint("RestrictSource", "ISNULL([Allow_TS], 0) = 1")

                        Case "Adhoc_EX"

                            dataViewInst.AddSqlConstraint("RestrictSource", "ISNULL([Allow_EX], 0) = 1")

                    End Select

                End If


        End Select

        ' The shared base handler runs for every ID, including IDs that match no case above.
        MyBase.DataView_BeforeGetData_Shared(dataViewInst)

    End Sub

End Class
