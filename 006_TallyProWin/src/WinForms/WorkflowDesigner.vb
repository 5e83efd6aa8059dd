' Lets the user edit the ordered phases of one workflow in a C1FlexGrid, one phase per row below a
' fixed header row. On load, SetGrid builds the 12 columns and hides some of them according to the
' workflow type. PopulateGrid then copies the stored phases into the grid by column position. Add
' and delete buttons change the rows and call NumberPhaseRows to renumber the Phase column. Accept
' copies every data row into a Phase array and passes the whole array to
' Workflow.SaveWorkflowPhases.
Option Explicit On

Imports TallyProCommon
Imports Tools.DataTools
Imports Tools.General
Imports briteZo.briteZoGeneral
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors

Namespace WinForms
Public Class WorkflowDesigner

    Private _appObject As String
    Private _workflowCode As String
    ''' <summary>
    ''' Selects which columns SetGrid shows: a value above 1 shows the accept columns (6, 8, 10),
    ''' and a value above 2 also shows Action Type and the reject columns (5, 7, 9, 11).
    ''' </summary>
    Private _workflowType As Byte

    Sub New(ByVal AppObject As String, ByVal WorkflowCode As String, ByVal Name As String, ByVal WorkflowType As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _appObject = AppObject
        _workflowCode = WorkflowCode
        ' The WorkflowType text must convert to a number in the Byte range, or CByte throws before
        ' the form is shown.
        _workflowType = CByte(WorkflowType)
        Header = "Workflow Designer - " & Name
    End Sub

    Private Sub AllocationWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' SetGrid must run first, because PopulateGrid writes into columns 0 to 11 by index and
        ' needs the fixed header row already in place.
        SetGrid()
        PopulateGrid()
    End Sub

    '--------------------------------------------------------------------
    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
    '--------------------------------------------------------------------
        Dim i As Integer
        Dim j As Integer
        Dim Phases() As TallyProCommon.Workflow.Phase


        ' Rows.Count includes the fixed header row, so 2 or more means at least one phase row.
        ' With only the header row, nothing is saved and the form stays open.
        If flgWorkflow.Rows.Count >= 2 Then

            j = 0
            If cslMsg("Save Workflow Phases?", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then

                With flgWorkflow
                    ' Grid row i becomes array element i - 1. For example, Rows.Count = 4 gives i
                    ' = 1 to 3 and j = 0 to 2, so the array has three phases.
                    For i = 1 To .Rows.Count - 1

                        If j = 0 Then
                            ' The first pass creates the array and later passes grow it by one,
                            ' keeping earlier elements. The array length therefore always equals
                            ' the number of rows copied.
                            ReDim Phases(0)
                        Else
                            ReDim Preserve Phases(j)
                        End If

                        ' Column 0, the displayed phase number, is not copied. A phase's place in
                        ' the array follows its grid row.
                        Phases(j).Description = NullS(.Item(i, 1))
                        ' Columns 2, 4 and 5 carry data maps, so the stored values are map keys
                        ' such as "D", a user id or an action byte, not the captions shown.
                        Phases(j).PeriodType = NullS(.GetData(i, 2))
                        Phases(j).PeriodLength = NullI(.Item(i, 3))
                        Phases(j).DefaultUser = NullShort(.GetData(i, 4))
                        Phases(j).ActionType = NullByte(.GetData(i, 5))
                        Phases(j).PhaseOnAccept = NullShort(.Item(i, 6))
                        Phases(j).PhaseOnReject = NullShort(.Item(i, 7))
                        Phases(j).EmailOnAccept = NullS(.Item(i, 8))
                        Phases(j).EmailOnReject = NullS(.Item(i, 9))
                        Phases(j).ActionOnAccept = NullS(.Item(i, 10))
                        Phases(j).ActionOnReject = NullS(.Item(i, 11))

                        j = j + 1
                    Next
                End With

                ' The whole set of phases is passed in one call. If the save fails, an error is
                ' shown, but the form still closes with OK below. Answering No to the prompt also
                ' closes with OK without saving.
                If Not Workflow.SaveWorkflowPhases(_appObject, _workflowCode, Phases) Then
                    ShowError("Error In Saving Workflow Phases")
                End If
            End If

            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub SetGrid()
        '------------------
        'Format workflow grid
        '------------------
        Dim i As Integer
        Dim j As Integer
        Dim Users(,) As String = Nothing
        Dim Map As System.Collections.Specialized.ListDictionary

        With flgWorkflow
            .Styles.Normal.WordWrap = True
            ' Sets 12 columns (0 to 11) to match the 12 positional columns read in PopulateGrid
            ' and written in btnAccept_Click. Row 0 is the only fixed row and holds the captions.
            .Cols.Count = 12
            .Rows.Count = 1
            .Rows.Fixed = 1
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .ExtendLastCol = False
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
            .KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross

            .Rows(0).Height = 34

            For i = 0 To 11
                Select Case i
                    Case 0
                        .Item(0, i) = "Phase"
                        .Cols(i).Width = 42
                        .Cols(i).DataType = GetType(Short)
                    Case 1
                        .Item(0, i) = "Description"
                        .Cols(i).Width = 220
                        .Cols(i).DataType = GetType(String)
                    Case 2
                        .Item(0, i) = "Per. Type"
                        .Cols(i).Width = 50
                        .Cols(i).DataType = GetType(String)
                        Map = New System.Collections.Specialized.ListDictionary
                        With Map
                            .Add("D", "Days")
                            .Add("W", "Weeks")
                            .Add("M", "Months")
                            .Add("Y", "Years")
                        End With
                        .Cols(i).DataMap = Map
                    Case 3
                        .Item(0, i) = "Per. Length"
                        .Cols(i).Width = 43
                        .Cols(i).DataType = GetType(Integer)
                    Case 4
                        .Item(0, i) = "Default User"
                        .Cols(i).Width = 120
                        .Cols(i).DataType = GetType(Short)
                        Map = New System.Collections.Specialized.ListDictionary
                        ' -2 and -1 are reserved for Originator and Posting Manager.
                        ' ListDictionary.Add throws on a duplicate key, so a user id equal to
                        ' either value, or a repeated id, would stop grid setup.
                        Map.Add(CShort(-2), "Originator")
                        Map.Add(CShort(-1), "Posting Manager")
                        Users = TpApp.GetUsers()
                        ' Users is two-dimensional, with ids in row 0 and names in row 1. That is
                        ' why the loop runs over the upper bound of dimension 1.
                        For j = 0 To Users.GetUpperBound(1)
                            Map.Add(CShort(Users(0, j)), Users(1, j))
                        Next
                        .Cols(i).DataMap = Map
                    Case 5
                        ' For example, type 2 shows the accept columns 6, 8 and 10 but hides this
                        ' column and the reject columns. Type 3 or higher shows all 12 columns.
                        If _workflowType > 2 Then
                            .Item(0, i) = "Action Type"
                            .Cols(i).Width = 100
                            .Cols(i).DataType = GetType(Byte)
                            Map = New System.Collections.Specialized.ListDictionary
                            With Map
                                .Add(CByte(0), "None")
                                .Add(CByte(1), "Confirm")
                                .Add(CByte(2), "Accept/Reject")
                                .Add(CByte(3), "Auto Accept")
                            End With
                            .Cols(i).DataMap = Map
                        Else
                            .Cols(i).Visible = False
                        End If
                    Case 6
                        If _workflowType > 1 Then
                            .Item(0, i) = "Phase On Accept"
                            .Cols(i).Width = 60
                            .Cols(i).DataType = GetType(Short)
                        Else
                            .Cols(i).Visible = False
                        End If
                    Case 7
                        If _workflowType > 2 Then
                            .Item(0, i) = "Phase On Reject"
                            .Cols(i).Width = 60
                            .Cols(i).DataType = GetType(Short)
                        Else
                            .Cols(i).Visible = False
                        End If
                    Case 8
                        If _workflowType > 1 Then
                            .Item(0, i) = "Email On Accept"
                            .Cols(i).Width = 60
                            .Cols(i).DataType = GetType(String)
                            ' The "..." combo list gives the cell an ellipsis button. Clicking it
                            ' raises CellButtonClick, which opens the email or action editor
                            ' instead of allowing free typing.
                            .Cols(i).ComboList = "..."
                        Else
                            .Cols(i).Visible = False
                        End If
                    Case 9
                        If _workflowType > 2 Then
                            .Item(0, i) = "Email On Reject"
                            .Cols(i).Width = 60
                            .Cols(i).DataType = GetType(String)
                            .Cols(i).ComboList = "..."
                        Else
                            .Cols(i).Visible = False
                        End If
                    Case 10
                        If _workflowType > 1 Then
                            .Item(0, i) = "Action On Accept"
                            .Cols(i).Width = 60
                            .Cols(i).DataType = GetType(String)
                            .Cols(i).ComboList = "..."
                        Else
                            .Cols(i).Visible = False
                        End If
                    Case 11
                        If _workflowType > 2 Then
                            .Item(0, i) = "Action On Reject"
                            .Cols(i).Width = 60
                            .Cols(i).DataType = GetType(String)
                            .Cols(i).ComboList = "..."
                        Else
                            .Cols(i).Visible = False
                        End If
                End Select
            Next i
        End With
        NumberPhaseRows()
    End Sub

    Private Sub PopulateGrid()
        Dim NoData As Boolean
        Dim dt As DataTable

        ' NoData is set by the call and stops loading before the table is read, leaving only the
        ' header row. A table that is Nothing is skipped quietly below.
        dt = Workflow.GetWorkflowPhases(_appObject, _workflowCode, NoData)
        If NoData Then
            ShowError("Error In Obtaining Workflow Data")
            Exit Sub
        End If

        If Not IsNothing(dt) Then
            For i As Integer = 0 To dt.Rows.Count - 1
                ' The grid grows by one row for each table row. Table row i lands in grid row i +
                ' 1, below the fixed header row.
                flgWorkflow.Rows.Count = i + 2
                For j As Integer = 0 To 11
                    ' The table's first 12 columns map by position onto grid columns 0 to 11, so
                    ' their order must match the layout set in SetGrid.
                    flgWorkflow.Item(i + 1, j) = dt.Rows(i)(j)
                Next j
            Next i
        End If

    End Sub

    Private Sub flgWorkflow_CellButtonClick(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles flgWorkflow.CellButtonClick

        With flgWorkflow
            ' Columns 8 and 9 hold email text and columns 10 and 11 hold action text. Each pair
            ' shares one editor dialog.
            Select Case e.Col
                Case 8, 9
                    Dim nSelect As New WorkflowEmails()
                    nSelect.lblEmails.Text = CStr(.Item(e.Row, e.Col))

                    If nSelect.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' The edited text is written back only when the dialog returns OK.
                        ' Cancelling leaves the cell unchanged.
                        .Item(e.Row, e.Col) = nSelect.lblEmails.Text
                    End If

                    nSelect = Nothing

                Case 10, 11
                    Dim nSelect As New WorkflowActions()
                    nSelect.lblActions.Text = CStr(.Item(e.Row, e.Col))

                    If nSelect.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        .Item(e.Row, e.Col) = nSelect.lblActions.Text
                    End If

                    nSelect = Nothing

            End Select
        End With
    End Sub

    Private Sub flgAllocation_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles flgWorkflow.RowColChange
        Try
            With flgWorkflow
                If .Row > 2 And IsNothing(.Item(.Row, 1)) And IsDate(.Item(.Row - 1, 2)) Then
                    .Item(.Row, 1) = DateAdd(DateInterval.Day, 1, CDate(.Item(.Row - 1, 2)))
                End If
            End With

        Catch ex As Exception
            ' do nothing. First row problems
        End Try
    End Sub

    Private Sub btnDeleteRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteRow.Click
        ' Row 0 is the header row and -1 means no row is selected, so neither can be deleted.
        If flgWorkflow.Row <= 0 Then
            Exit Sub
        End If
        If cslMsg("Delete Row " & flgWorkflow.Row & "?", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        flgWorkflow.Rows.Remove(flgWorkflow.Row)
        ' Later rows move up, so they are renumbered. For example, deleting row 2 of phases 1 to 4
        ' makes the old phase 3 become phase 2.
        NumberPhaseRows()
    End Sub

    Private Sub btnAddRows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRows.Click
        Dim dr As DialogResult
        Dim Rows As Integer
        Dim InsertBehaviour As Integer
        Dim selectRow As Integer

        selectRow = flgWorkflow.Row
        ' The header row cannot be an insert point. A Row of -1 passes this check and is sent to
        ' row 1 by the insert expression below.
        If selectRow = 0 Then
            Exit Sub
        End If

        Dim nAdd As New AddRows()
        dr = nAdd.ShowDialog()
        Rows = nAdd.nudRows.Value
        ' Both values are read whatever the dialog result, but they are used only when the result
        ' is OK.
        InsertBehaviour = nAdd.opsOptions.CheckedItem.DataValue

        If dr = System.Windows.Forms.DialogResult.OK Then
            For i As Integer = 1 To Rows
                ' InsertBehaviour 0 inserts at the selected row, pushing it down. Any other value
                ' inserts just below it. For example, with row 3 selected, 2 rows and behaviour 1,
                ' two blank rows are inserted at row 4.
                flgWorkflow.Rows.Insert(IIf(selectRow < 1, 1, IIf(InsertBehaviour = 0, selectRow, selectRow + 1)))
            Next
            NumberPhaseRows()
        End If

    End Sub

    Private Sub NumberPhaseRows()
        ' Writes 1 to n into column 0 of the data rows, so the Phase column always matches the
        ' row's position after rows are inserted or removed.
        For i As Integer = 1 To flgWorkflow.Rows.Count - 1
            flgWorkflow.Item(i, 0) = CStr(i)
        Next
    End Sub
End Class
End Namespace
