' Attaches a workflow to the application object and key shown on the form, creating one dated
' actual for each phase of the chosen workflow. On load it fills the workflow list for that object
' and a user list headed by a "Workflow Default" entry, and sets the start date to today. Accept
' checks the selections and rejects a workflow the object already has. After the user confirms, it
' clears any prior actuals and writes the phases in order, each due date building on the one
' before. The dialog returns OK only after every phase is written.
Imports System.Windows.Forms
Imports briteZo
Imports briteZo.briteZoForms
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Tools.Data.Conversions
Imports TallyProCommon

Namespace WinForms
Public Class AddWorkflow

    Private Sub Action_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadDropDowns()
    End Sub

    Private Sub btnAccept_Click(sender As Object, e As System.EventArgs) Handles btnAccept.Click
        Dim sWorkflow As String
        Dim iUser As Short = 0
        Dim dtActuals As DataTable
        Dim bError As Boolean
        Dim dtWFPhase As Date
        Dim i As Integer
        Dim sPeriod As String
        Dim iPerLen As Integer
        Dim sAction As Short

        If ddlWorkflow.Text = "" Then
            briteZoGeneral.ShowError("Please select workflow")
            Exit Sub
        End If
        sWorkflow = CStr(ddlWorkflow.Value)

        If ddlDefaultUser.Text = "" Then
            briteZoGeneral.ShowError("Please select default user")
            Exit Sub
        End If
        ' The "Workflow Default" entry has value 0, so iUser stays 0 and each phase keeps its own
        ' DefaultUser, while a chosen user replaces it on all phases.
        If ddlDefaultUser.Value > 0 Then
            iUser = ddlDefaultUser.Value
        End If

        If Workflow.TestWorkflowActual(lblAppObject.Text, lblObjectKey.Text, sWorkflow) Then
            briteZoGeneral.ShowError("Selected workflow already exists")
            Exit Sub
        End If

        If briteZoGeneral.cslMsg("Continue with creation of new Workflow?", MessageBoxButtons.YesNo, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        dtActuals = Workflow.GetWorkflowPhases(lblAppObject.Text, sWorkflow, bError)
        If bError Then
            briteZoGeneral.ShowError("Error In Obtaining Workflow Data")
            Exit Sub
        End If

        If IsNothing(dtActuals) Then
            briteZoGeneral.ShowError("No Workflow Data Obtained")
            Exit Sub
        End If

        ' The bar's Maximum equals the row count because the loop sets values 1 through the count,
        ' and DoEvents lets it repaint during this synchronous work.
        With pgbWorkflow
            .Maximum = dtActuals.Rows.Count
            .Visible = True
            Application.DoEvents()
        End With

        'Clean out any previous workflow for this object with this workflow title
        Workflow.DeleteWorkflowActuals(lblAppObject.Text, lblObjectKey.Text, sWorkflow)

        ' Dates chain from the start date: a "W" phase of length 2 lands 14 days later, and a
        ' following "D" phase of length 3 lands 3 days after that; any other PeriodType leaves the
        ' previous phase's date unchanged.
        dtWFPhase = CDate(dtpStartDate.Value)
        For i = 0 To dtActuals.Rows.Count - 1
            pgbWorkflow.Value = i + 1
            Application.DoEvents()
            sPeriod = dtActuals.Rows(i).Item("PeriodType").ToString
            iPerLen = General.NullI(dtActuals.Rows(i).Item("PeriodLength"))
            ' IIf evaluates both branches, so NullShort reads DefaultUser even when a chosen user
            ' overrides it.
            sAction = IIf(iUser = 0, General.NullShort(dtActuals.Rows(i).Item("DefaultUser")), iUser)
            Select Case sPeriod
                Case "D" : dtWFPhase = DateAdd(DateInterval.Day, iPerLen, dtWFPhase)
                Case "W" : dtWFPhase = DateAdd(DateInterval.WeekOfYear, iPerLen, dtWFPhase)
                Case "M" : dtWFPhase = DateAdd(DateInterval.Month, iPerLen, dtWFPhase)
                Case "Y" : dtWFPhase = DateAdd(DateInterval.Year, iPerLen, dtWFPhase)
            End Select
            ' Phase numbers start at 1. A failed write stops the loop, keeping the phases already
            ' written and leaving the dialog open.
            If Not Workflow.AddWorkflowActual(lblAppObject.Text, lblObjectKey.Text, sWorkflow, (i + 1), dtActuals.Rows(i).Item("Description").ToString, sAction, dtWFPhase, CByte(dtActuals.Rows(i).Item("ActionType"))) Then
                briteZoGeneral.ShowError("Error In Updating Phase " & (i + 1).ToString)
                Exit Sub
            End If
        Next i

        briteZoGeneral.cslMsg("Workflow created!", MessageBoxButtons.OK, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1)

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub LoadDropDowns()
        Dim arr(,) As String
        Dim i As Integer

        arr = Workflow.GetWorkflows(lblAppObject.Text)
        If Not IsNothing(arr) Then
            ' Row 0 of the array holds each value and row 1 its display text, so GetUpperBound(1)
            ' is the last item index.
            For i = 0 To arr.GetUpperBound(1)
                ddlWorkflow.Items.Add(New ValueListItem(arr(0, i), arr(1, i)))
            Next i
        End If

        dtpStartDate.Value = Date.Today

        arr = TpApp.GetUsers()
        ddlDefaultUser.Items.Add(New ValueListItem("0", "Workflow Default"))
        If Not IsNothing(arr) Then
            For i = 0 To arr.GetUpperBound(1)
                ddlDefaultUser.Items.Add(New ValueListItem(arr(0, i), arr(1, i)))
            Next i
        End If
        ' Starting on index 0 selects "Workflow Default", so Accept never sees an empty user
        ' unless one is cleared.
        ddlDefaultUser.SelectedIndex = 0

    End Sub
End Class
End Namespace
