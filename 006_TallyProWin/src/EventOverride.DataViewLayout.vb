' Customises data-view grids by their view ID. When a layout is initialised, the shared base setup
' runs first. Then one branch per view ID sets column headers and visibility, adds SQL row filters
' based on roles or values from the parent form, and may start a stopwatch or store the grid in
' _CurrentApportionmentGrid or AppVars.GenObj for use outside the method. The save and validate
' hooks hand off to the shared base save and to unposted-transaction tests, which are keyed by a
' two-letter code taken from the view ID.
Partial Public Class EventOverride
    Inherits TallyProCommon.EventOverride

#Region "Variables"

#End Region

#Region "Properties"
#End Region

#Region "Form Event Methods"
#End Region

#Region "Grid Event Methods"


    ''' <summary>
    ''' Any view ID not listed below gets only the shared base layout. The ByRef parameters are read
    ''' but never reassigned here.
    ''' </summary>
    Public Overrides Sub DataView_InitialiseLayout(ByRef dataViewInst As fenmeVex.talvilixDataView,
                                               ByRef controlRef As Object)
        ' This runs before the per-view branches, so any property the branches set later replaces
        ' what the shared setup chose.
        MyBase.DataView_InitialiseLayout_Shared(dataViewInst)
        ' CType throws if controlRef is some other control type. Every branch that uses grid
        ' depends on this cast.
        Dim grid = CType(controlRef, briteZo.talvilixUserControls.talvilixDataGrid)

        Select Case dataViewInst.ID
            Case "DTV_Apportionments"
                ' Keeps the apportionment grid in a class field so that other members can reach it
                ' after initialisation.
                _CurrentApportionmentGrid = grid
            Case "DTV_ApportionmentLinks"
                If IsNothing(dataViewInst.DataFormStaticValues) = False Then
                    ' Limits link rows to the apportionment held in the form's static values,
                    ' passing the value through MakeStr before joining it into the SQL text. When
                    ' there are no static values, no constraint is added and the view is
                    ' unfiltered.
                    dataViewInst.AddSqlConstraint("Apportionment = " & Tools.DataIO.TalvilixData.MakeStr(dataViewInst.DataFormStaticValues("Apportionment")))
                End If
            Case "DTV_PostingsForBatch"

                ' Starts at 0, so it stays non-positive unless one of the two sources below
                ' supplies an id.
                Dim iBatchId As Integer
                Dim strCode As String


                ' Takes the batch id from the form's static "tID" value when there is one,
                ' otherwise from the parent child form's Parameter. The cast throws if the parent
                ' grid form is not a talvilixChildForm.
                If IsNothing(dataViewInst.DataFormStaticValues) = False Then iBatchId = General.NullI(dataViewInst.DataFormStaticValues("tID")) Else iBatchId = General.NullI(CType(grid.ParentGridForm, briteZo.briteZoForms.talvilixChildForm).Parameter)
                ' A batch id of zero or less skips the source lookup, so the grid keeps its
                ' default columns and ExtendRightColumn is left untouched.
                If iBatchId > 0 Then
                    ' The batch's transaction source code picks the column layout. A code matched
                    ' by none of the cases below keeps the default headers, although
                    ' ExtendRightColumn has still been switched off.
                    strCode = TallyProCommon.LiveTransaction.GetTransactionSource(iBatchId)
                    dataViewInst.ExtendRightColumn = False

                    ' Every case hides tLevel2 and tSubCode. SI and BR show tValue1 and tValue2 as
                    ' Gross and VAT. PI and BP show the _Rev pair instead. NJ and IJ hide both
                    ' value pairs and show Nom_Debit and Nom_Credit. Each column named here must
                    ' exist in the view.
                    Select Case strCode
                        Case "SI"
                            dataViewInst.Columns("tLevel1").Header = "Level"
                            dataViewInst.Columns("tLevel2").Visible = False
                            dataViewInst.Columns("tUser").Header = "User"
                            dataViewInst.Columns("tDate").Header = "Date"
                            dataViewInst.Columns("tSource").Header = "Source"
                            dataViewInst.Columns("tNomCode").Header = "Nom. Code"
                            dataViewInst.Columns("tLedger").Header = "Lgr."
                            ' On sales invoices the main code is labelled as the sales code.
                            ' Purchases use "Purch. Code", and bank and journal sources use "Lgr.
                            ' Code".
                            dataViewInst.Columns("tMainCode").Header = "Sales Code"
                            dataViewInst.Columns("tSubCode").Visible = False
                            dataViewInst.Columns("tReference").Header = "Reference"
                            dataViewInst.Columns("tMemo").Header = "Memo"
                            dataViewInst.Columns("tValue1").Header = "Gross"
                            dataViewInst.Columns("tValue1_Rev").Visible = False
                            dataViewInst.Columns("Nom_Debit").Visible = False
                            dataViewInst.Columns("tValue2").Header = "VAT"
                            dataViewInst.Columns("tValue2_Rev").Visible = False
                            dataViewInst.Columns("Nom_Credit").Visible = False
                        Case "PI"
                            dataViewInst.Columns("tLevel1").Header = "Level"
                            dataViewInst.Columns("tUser").Header = "User"
                            dataViewInst.Columns("tLevel2").Visible = False
                            dataViewInst.Columns("tUser").Header = "User"
                            dataViewInst.Columns("tDate").Header = "Date"
                            dataViewInst.Columns("tSource").Header = "Source"
                            dataViewInst.Columns("tNomCode").Header = "Nom. Code"
                            dataViewInst.Columns("tLedger").Header = "Lgr."
                            dataViewInst.Columns("tMainCode").Header = "Purch. Code"
                            dataViewInst.Columns("tSubCode").Visible = False
                            dataViewInst.Columns("tReference").Header = "Reference"
                            dataViewInst.Columns("tMemo").Header = "Memo"
                            ' Purchase-type sources (PI, and BP below) show the _Rev value columns
                            ' as Gross and VAT in place of tValue1 and tValue2.
                            dataViewInst.Columns("tValue1").Visible = False
                            dataViewInst.Columns("tValue1_Rev").Header = "Gross"
                            dataViewInst.Columns("Nom_Debit").Visible = False
                            dataViewInst.Columns("tValue2").Visible = False
                            dataViewInst.Columns("tValue2_Rev").Header = "VAT"
                            dataViewInst.Columns("Nom_Credit").Visible = False
                        Case "BR"
                            dataViewInst.Columns("tLevel1").Header = "Level"
                            dataViewInst.Columns("tUser").Header = "User"
                            dataViewInst.Columns("tLevel2").Visible = False
                            dataViewInst.Columns("tUser").Header = "User"
                            dataViewInst.Columns("tDate").Header = "Date"
                            dataViewInst.Columns("tSource").Header = "Source"
                            dataViewInst.Columns("tNomCode").Header = "Nom. Code"
                            dataViewInst.Columns("tLedger").Header = "Lgr."
                            dataViewInst.Columns("tMainCode").Header = "Lgr. Code"
                            dataViewInst.Columns("tSubCode").Visible = False
                            dataViewInst.Columns("tReference").Header = "Reference"
                            dataViewInst.Columns("tMemo").Header = "Memo"
                            dataViewInst.Columns("tValue1").Header = "Gross"
                            dataViewInst.Columns("tValue1_Rev").Visible = False
                            dataViewInst.Columns("Nom_Debit").Visible = False
                            dataViewInst.Columns("tValue2").Header = "VAT"
                            dataViewInst.Columns("tValue2_Rev").Visible = False
                            dataViewInst.Columns("Nom_Credit").Visible = False

                        Case "BP"
                            dataViewInst.Columns("tLevel1").Header = "Level"
                            dataViewInst.Columns("tUser").Header = "User"
                            dataViewInst.Columns("tLevel2").Visible = False
                            dataViewInst.Columns("tUser").Header = "User"
                            dataViewInst.Columns("tDate").Header = "Date"
                            dataViewInst.Columns("tSource").Header = "Source"
                            dataViewInst.Columns("tNomCode").Header = "Nom. Code"
                            dataViewInst.Columns("tLedger").Header = "Lgr."
                            dataViewInst.Columns("tMainCode").Header = "Lgr. Code"
                            dataViewInst.Columns("tSubCode").Visible = False
                            dataViewInst.Columns("tReference").Header = "Reference"
                            dataViewInst.Columns("tMemo").Header = "Memo"
                            dataViewInst.Columns("tValue1").Visible = False
                            dataViewInst.Columns("tValue1_Rev").Header = "Gross"
                            dataViewInst.Columns("Nom_Debit").Visible = False
                            dataViewInst.Columns("tValue2").Visible = False
                            dataViewInst.Columns("tValue2_Rev").Header = "VAT"
                            dataViewInst.Columns("Nom_Credit").Visible = False
                        Case "NJ"
                            dataViewInst.Columns("tLevel1").Header = "Level"
                            dataViewInst.Columns("tUser").Header = "User"
                            dataViewInst.Columns("tLevel2").Visible = False
                            dataViewInst.Columns("tUser").Header = "User"
                            dataViewInst.Columns("tDate").Header = "Date"
                            dataViewInst.Columns("tSource").Header = "Source"
                            dataViewInst.Columns("tNomCode").Header = "Nom. Code"
                            ' Nominal journals hide the ledger and main code, leaving only the
                            ' nominal code with the debit and credit columns.
                            dataViewInst.Columns("tLedger").Visible = False
                            dataViewInst.Columns("tMainCode").Visible = False
                            dataViewInst.Columns("tSubCode").Visible = False
                            dataViewInst.Columns("tReference").Header = "Reference"
                            dataViewInst.Columns("tMemo").Header = "Memo"
                            dataViewInst.Columns("tValue1").Visible = False
                            dataViewInst.Columns("tValue1_Rev").Visible = False
                            dataViewInst.Columns("Nom_Debit").Header = "Debit"
                            dataViewInst.Columns("tValue2").Visible = False
                            dataViewInst.Columns("tValue2_Rev").Visible = False
                            dataViewInst.Columns("Nom_Credit").Header = "Credit"
                        Case "IJ"
                            dataViewInst.Columns("tLevel1").Header = "Level"
                            dataViewInst.Columns("tUser").Header = "User"
                            dataViewInst.Columns("tLevel2").Visible = False
                            dataViewInst.Columns("tUser").Header = "User"
                            dataViewInst.Columns("tDate").Header = "Date"
                            dataViewInst.Columns("tSource").Header = "Source"
                            dataViewInst.Columns("tNomCode").Header = "Nom. Code"
                            ' Unlike NJ, this keeps the ledger and ledger code visible next to the
                            ' debit and credit columns.
                            dataViewInst.Columns("tLedger").Header = "Lgr."
                            dataViewInst.Columns("tMainCode").Header = "Lgr. Code"
                            dataViewInst.Columns("tSubCode").Visible = False
                            dataViewInst.Columns("tReference").Header = "Reference"
                            dataViewInst.Columns("tMemo").Header = "Memo"
                            dataViewInst.Columns("tValue1").Visible = False
                            dataViewInst.Columns("tValue1_Rev").Visible = False
                            dataViewInst.Columns("Nom_Debit").Header = "Debit"
                            dataViewInst.Columns("tValue2").Visible = False
                            dataViewInst.Columns("tValue2_Rev").Visible = False
                            dataViewInst.Columns("Nom_Credit").Header = "Credit"

                    End Select
                End If


            Case "Stopwatch"

                ' The stopwatch date check runs every time this view is initialised, before any
                ' new stopwatch is considered.
                TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.CheckStopwatchDate(False)
                ' The parent grid form must be a talvilixChildForm or the cast throws. Its
                ' ExtraData value "StartNew" asks for a fresh stopwatch.
                If CType(grid.ParentGridForm, briteZo.briteZoForms.talvilixChildForm).ExtraData = "StartNew" Then
                    ' A new stopwatch starts only when validation returns Nothing. Any other
                    ' result skips the start without showing a message.
                    If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.ValidateStopwatchStart() Is Nothing Then TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.StartNewStopwatch()
                    Exit Select
                End If

            Case "DTV_AdHocReports"
                ' Publishes the ad hoc reports grid through the application-wide GenObj so that
                ' other code can reach it.
                AppVars.GenObj = grid
            Case "Documents"

                ' The detail form's key field data serves as the transaction id loaded below.
                Dim strDocumentFilename = grid.ParentDetailViewForm.KeyFieldData
                Dim strDocumentType = CType(grid.ParentDetailViewForm, briteZo.briteZoForms.talvilixChildForm).ChildFormInst.ContentId

                ' Only the "PostPast" content type is handled. Documents under any other type keep
                ' their toolbar and context menu.
                Select Case strDocumentType
                    Case "PostPast"


                        Dim pt As New TallyProCommon.LiveTransaction
                        With pt
                            .Id = strDocumentFilename
                            If .GetData Then
                                ' Only expense claims, new expense claims and other costs keep their toolbar and context
                                ' menu. If GetData fails, both are left as they were.
                                If (.Source <> TallyProCommon.LiveTransaction.TransSourceEnum.ExpenseClaim) And (.Source <> TallyProCommon.LiveTransaction.TransSourceEnum.NewExpenseClaim) And (.Source <> TallyProCommon.LiveTransaction.TransSourceEnum.OtherCost) Then
                                    ' Blanking both IDs removes the toolbar and context menu from
                                    ' the documents grid for this posting.
                                    dataViewInst.ToolbarId = ""
                                    dataViewInst.ContextMenuId = ""
                                End If
                            End If
                        End With

                End Select
            ' Roles are tested in the order 10, 9, 5, and the first match wins. For example, a
            ' user in both 9 and 5 gets only the authority filter, without the own-expense
            ' exclusion. A user in none of these roles gets no constraint at all.
            Case "ExpPast"

                Dim thisTpUser = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee

                ' Role 10 sees every past expense.
                If fenmeVex.talvilixAppVars.ThisApp.CurrentUser.IsInRole("10") = True Then
                    'Nothing Required
                ElseIf fenmeVex.talvilixAppVars.ThisApp.CurrentUser.IsInRole("9") Then
                    'Restrict access to only those expenses that this Level 1 Administrator is responsible for
                    dataViewInst.AddSqlConstraint(SqlConstraint:="[ExpenseAuthority] = " & TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpUser.Number, ConstraintID:="RestrictPastPostings")
                ElseIf fenmeVex.talvilixAppVars.ThisApp.CurrentUser.IsInRole("5") Then
                    'Restrict access to only those expenses that this Level 1 Administrator is responsible for
                    dataViewInst.AddSqlConstraint(SqlConstraint:="[ExpenseAuthority] = " & TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpUser.Number & " AND [Employee] <> " & thisTpUser.Number, ConstraintID:="RestrictPastPostings")
                End If

            Case "PostPast"

                Dim thisTpUser = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee

                ' The company's access roles setting is trimmed and then split on commas, so "5,9"
                ' gives "5" and "9". Split does not trim each item, so "5, 9" would give " 9".
                ' Users allowed by these roles and the minimum level see every posting.
                If TallyProCommon.Classes.AppVars.ThisApp.UISecurity.AllowRoles(Tools.StringExtensions.TrimBothEnds(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PastPostingsAccessRoles).Split(","c), TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PastPostingsMinimumLevel) Then
                    'Nothing Required
                Else
                    'Restrict access to only those postings that this Employee is responsible for
                    dataViewInst.AddSqlConstraint(SqlConstraint:="[Employee] = " & thisTpUser.Number, ConstraintID:="RestrictPastPostings")
                End If

            Case "TsPast"
                'Timesheet Postings

                Try
                    ' In hours-and-minutes mode, the decimal and plain _AsHoursAndMinutes day
                    ' columns are hidden and the _SubTotals variants are shown. In the child band,
                    ' Hours is swapped for Hours_AsHoursAndMinutes. The Else branch reverses all
                    ' of these.
                    If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.TimePostingUnits = TallyProCommon.TpCompany.TimePostingUnitsEnum.AsHoursAndMinutes Then
                        ' Days 1 to 7 match the column names Hours1 through Hours7 and their
                        ' suffixed variants. Each column is checked for Nothing, so a view that
                        ' lacks some of them still lays out.
                        For i As Integer = 1 To 7
                            If IsNothing(dataViewInst.Columns("Hours" & i)) = False Then dataViewInst.Columns("Hours" & i).Visible = False
                            If IsNothing(dataViewInst.Columns("Hours" & i & "_AsHoursAndMinutes")) = False Then dataViewInst.Columns("Hours" & i & "_AsHoursAndMinutes").Visible = False
                            If IsNothing(dataViewInst.Columns("Hours" & i & "_AsHoursAndMinutes_SubTotals")) = False Then dataViewInst.Columns("Hours" & i & "_AsHoursAndMinutes_SubTotals").Visible = True
                        Next
                        ' ChildBand itself is not checked. If it is Nothing, the exception lands
                        ' in the Catch below after the parent columns have already been changed.
                        If IsNothing(dataViewInst.ChildBand.Columns("Hours")) = False Then dataViewInst.ChildBand.Columns("Hours").Visible = False
                        If IsNothing(dataViewInst.ChildBand.Columns("Hours_AsHoursAndMinutes")) = False Then dataViewInst.ChildBand.Columns("Hours_AsHoursAndMinutes").Visible = True
                    Else
                        For i As Integer = 1 To 7
                            If IsNothing(dataViewInst.Columns("Hours" & i)) = False Then dataViewInst.Columns("Hours" & i).Visible = True
                            If IsNothing(dataViewInst.Columns("Hours" & i & "_AsHoursAndMinutes")) = False Then dataViewInst.Columns("Hours" & i & "_AsHoursAndMinutes").Visible = False
                            If IsNothing(dataViewInst.Columns("Hours" & i & "_AsHoursAndMinutes_SubTotals")) = False Then dataViewInst.Columns("Hours" & i & "_AsHoursAndMinutes_SubTotals").Visible = False
                        Next
                        If IsNothing(dataViewInst.ChildBand.Columns("Hours")) = False Then dataViewInst.ChildBand.Columns("Hours").Visible = True
                        If IsNothing(dataViewInst.ChildBand.Columns("Hours_AsHoursAndMinutes")) = False Then dataViewInst.ChildBand.Columns("Hours_AsHoursAndMinutes").Visible = False
                    End If

                Catch ex As Exception
                    ' The user sees a generic message and the exception is logged. Columns changed
                    ' before the failure keep their new visibility.
                    briteZo.briteZoGeneral.ShowError("An error occurred whilst setting the display format")
                    fenmeVex.talvilixLogger.talvilixDatabase.LogError(ex, False)
                End Try

        End Select

    End Sub

    ''' <summary>
    ''' The shared base save runs for every view ID, and its result is returned unchanged. This
    ''' override only adds an error display for some views.
    ''' </summary>
    Public Overrides Function DataView_SaveGridData(ByVal dataViewId As String,
                                                ByVal gridData As System.Data.DataSet) As Boolean

        Dim bOK As Boolean = MyBase.DataView_SaveGridData_Shared(dataViewId, gridData)

        Select Case dataViewId

            Case "Adhoc_TS", "Adhoc_JR", "Adhoc_EC", "Adhoc_PC", "Adhoc_WO", "Adhoc_BL", "Adhoc_EX", "TsWeekly"
                ' For the ad hoc views and TsWeekly, a failed save shows a system error as well as
                ' returning False.
                If bOK = False Then briteZo.briteZoGeneral.ShowSystemError("", "on_soap_exception_block", False)
        End Select

        Return bOK
    End Function

    ''' <summary>
    ''' Runs the unposted-transaction test for TsWeekly and the ad hoc views. Any other view returns
    ''' Nothing, and no validation runs here.
    ''' </summary>
    Public Overrides Function DataView_ValidateGridData(ByVal DataViewId As String, ByVal GridData As System.Data.DataSet) As fenmeVex.talvilixErrorCollection

        Select Case DataViewId
            Case "TsWeekly"
                ' The weekly timesheet view is tested under the fixed code "TW" and not a code cut
                ' from its ID.
                Return TallyProCommon.TpApp.TestUnpostedTransactions("TW", GridData)
        End Select

        Select Case DataViewId
            Case "Adhoc_TS", "Adhoc_JR", "Adhoc_EC", "Adhoc_PC", "Adhoc_WO", "Adhoc_BL", "Adhoc_EX"
                ' The two letters after the "Adhoc_" prefix give the code, so "Adhoc_JR" becomes
                ' Substring(6, 2) = "JR". That only works because every listed ID has this exact
                ' six-character prefix.
                Return TallyProCommon.TpApp.TestUnpostedTransactions(DataViewId.Substring(6, 2), GridData)
        End Select

        Return Nothing
    End Function


    ''' <summary>
    ''' The Select has no cases, so this override does nothing for any target. It does not call the
    ''' base method and leaves Cancel as it was.
    ''' </summary>
    Public Overrides Sub NavigationLink_Click(ByRef LinkInst As fenmeVex.talvilixLink, ByRef Cancel As Boolean)

        Select Case LinkInst.Target

        End Select

    End Sub


#End Region


End Class
