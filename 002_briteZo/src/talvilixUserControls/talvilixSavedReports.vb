' Manages named sets of saved report parameters for one report, identified by ReportId and
' ReportType, through a list box and a tabbed panel. Build fills the list once, and the Load, Save
' New, Rename, Update Parameters and Delete buttons each act on the selected list row. Parameter
' values move between a saved report's SavedParameters hashtable and the attached DataFormControl,
' matched by each form control's DataField. ReportId, ReportType and DataFormControl must be set
' before Build runs or any button is used.
Option Explicit On
Option Strict On

Imports fenmeVex
Namespace talvilixUserControls
Public Class talvilixSavedReports
    Inherits talvilixFormAssistant

    Private _hasResults As Boolean
    Private _reportId As String
    Private _reportType As talvilixEnum.ReportTypes
    ''' <summary>
    ''' Guards Build so that the list is queried only on the first call; refreshes after a save,
    ''' rename or delete call PopulateSavedReports directly.
    ''' </summary>
    Private _built As Boolean
    Private _bindingData As Boolean
    ''' <summary>
    ''' The parameter form whose sections and controls are read when saving and written when
    ''' loading; the button handlers use it without a null check.
    ''' </summary>
    Private _dataFormControl As talvilixDataEntry

    Public Property ReportId As String
        Get
            Return _reportId
        End Get
        Set(ByVal value As String)
            _reportId = value
        End Set
    End Property

    Public Property ReportType As talvilixEnum.ReportTypes
        Get
            Return _reportType
        End Get
        Set(ByVal value As talvilixEnum.ReportTypes)
            _reportType = value
        End Set
    End Property

    Public Property DataFormControl As talvilixDataEntry
        Get
            Return _dataFormControl
        End Get
        Set(ByVal value As talvilixDataEntry)
            _dataFormControl = value
        End Set
    End Property

    ''' <summary>
    ''' Under custom DPI settings the tab control is docked to fill this control instead of keeping
    ''' its designer layout.
    ''' </summary>
    Private Sub talvilixAdvancedSearch_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If IsUsingCustomDpiSettings Then
            tabMain.Dock = DockStyle.Fill
        End If
    End Sub

    ''' <summary>
    ''' ReportId and ReportType must already be set, because the first query filters the saved
    ''' reports by them; later calls do nothing.
    ''' </summary>
    Public Sub Build()
        If Not _built Then
            PopulateSavedReports()
            _built = True
        End If
    End Sub

    ''' <summary>
    ''' This also fires when the list is rebound, so after a repopulate both name boxes show the
    ''' name of whichever row is then selected.
    ''' </summary>
    Private Sub lstSavedReports_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstSavedReports.SelectedValueChanged
        'update the data in the Select and Update tabs with the selected parameter data
        txtSelect_Name.Text = lstSavedReports.Text
        txtName_Update.Text = lstSavedReports.Text
    End Sub

    ''' <summary>
    ''' populates the saved reports list box.
    ''' </summary>
    Private Sub PopulateSavedReports()
        Dim table As DataTable
        Dim lRetVal As Integer

        _bindingData = True
        _hasResults = False

        ' Detaching the old table first means the new ValueMember and DisplayMember are applied
        ' before the fresh table is bound.
        lstSavedReports.DataSource = Nothing

        table = talvilixSavedReport.GetList(ReportId, ReportType)

        If lRetVal = 0 Then
            _hasResults = True

            With lstSavedReports
                ' The ID column becomes SelectedValue, which the load, rename, update and delete
                ' paths pass through Convert.ToInt32 to open a saved report.
                .ValueMember = "ID"
                .DisplayMember = "Name"
                .DataSource = table
            End With
        Else
            ShowSystemError()
            Exit Sub
        End If

        _bindingData = False

    End Sub

    ''' <summary>
    ''' click event for Load button.  calls the LoadSavedReport function
    ''' </summary>
    Private Sub btnLoadSavedReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLoadSavedReport.Click
        LoadSavedReport()
    End Sub

    ''' <summary>
    ''' loads the values of the selected saved report name into the parameter controls 
    ''' </summary>
    Private Sub LoadSavedReport()
        Dim iSavedReportID As Integer
        Dim savedReport As talvilixSavedReport

        If Not lstSavedReports.SelectedItem Is Nothing Then
            iSavedReportID = Convert.ToInt32(lstSavedReports.SelectedValue)

            savedReport = New talvilixSavedReport(iSavedReportID)
            If Not savedReport.GetData() Then
                ShowSystemError()
                Exit Sub
            End If

            ' Every form control is overwritten, not merged: with saved parameters {A:"1"} and
            ' form controls A and B, A becomes "1" and B is cleared.
            For Each section As talvilixDataFormSection In Me.DataFormControl.DataFormInst.Sections.Items
                For Each c As talvilixDataFormControl In section.Controls.Items
                    If savedReport.SavedParameters.ContainsKey(c.DataField) Then
                        'set the control value to the saved value
                        Me.DataFormControl.SetControlValue(c.DataField, CType(savedReport.SavedParameters(c.DataField), String))
                    Else
                        'clear the control
                        Me.DataFormControl.SetControlValue(c.DataField, String.Empty)
                    End If
                Next
            Next
        End If

    End Sub

    Private Sub btnSaveNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveNew.Click
        AddNew()
    End Sub

    Private Sub AddNew()
        Dim savedReport As talvilixSavedReport

        ' Only an exactly empty name is rejected; a name made of spaces is accepted.
        If txtName_New.Text = String.Empty Then
            ShowError(talvilixErrorMsg.NotEntered("{Name}"))
            Exit Sub
        End If

        savedReport = New talvilixSavedReport
        savedReport.ReportId = ReportId
        savedReport.ReportType = ReportType
        savedReport.Name = txtName_New.Text
        savedReport.SavedParameters = GetSavedParameters()

        If Not savedReport.Save() Then
            ShowSystemError()
            Exit Sub
        End If

        'clear text box, repopulate list, select new row and change to first tab
        txtName_New.Text = String.Empty
        PopulateSavedReports()
        ' Reselects the new row by matching its Id against the list's ID values, then returns to
        ' the first tab.
        lstSavedReports.SelectedValue = savedReport.Id
        tabMain.SelectedTab = tabMain.Tabs(0)

    End Sub

    ''' <summary>
    ''' click event for Rename button.  calls the RenameExisting function
    ''' </summary>
    Private Sub btnRename_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRename.Click
        RenameExisting()
    End Sub

    ''' <summary>
    ''' renames the selected saved report name
    ''' </summary>
    Private Sub RenameExisting()
        Dim savedReport As talvilixSavedReport

        If lstSavedReports.SelectedItem Is Nothing Then
            Exit Sub
        End If

        If txtName_Update.Text = String.Empty Then
            ShowError(talvilixErrorMsg.NotEntered("{Name}"))
            Exit Sub
        End If

        ' The full record is fetched first so that Save writes back the existing parameters with
        ' only the name changed.
        savedReport = New talvilixSavedReport(Convert.ToInt32(lstSavedReports.SelectedValue))
        If Not savedReport.GetData() Then
            ShowSystemError()
            Exit Sub
        End If

        'set new name
        savedReport.Name = txtName_Update.Text

        If Not savedReport.Save() Then
            ShowSystemError()
            Exit Sub
        End If

        'repopulate list, reselect row. change to first tab
        PopulateSavedReports()
        lstSavedReports.SelectedValue = savedReport.Id
        tabMain.SelectedTab = tabMain.Tabs(0)

    End Sub

    ''' <summary>
    ''' click event for Update Parameters button.  calls the UpdateParameters function
    ''' </summary>
    Private Sub btnUpdateParams_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpdateParams.Click
        UpdateParameters()
    End Sub

    ''' <summary>
    ''' updates the parameter values of the selected saved report
    ''' </summary>
    Private Sub UpdateParameters()
        Dim savedReport As talvilixSavedReport

        If lstSavedReports.SelectedItem Is Nothing Then
            Exit Sub
        End If

        ' The record is loaded first so that its name and other stored fields are kept; only
        ' SavedParameters is replaced from the form.
        savedReport = New talvilixSavedReport(Convert.ToInt32(lstSavedReports.SelectedValue))
        If Not savedReport.GetData() Then
            ShowSystemError()
            Exit Sub
        End If

        'get current values from the form
        savedReport.SavedParameters = GetSavedParameters()

        If Not savedReport.Save() Then
            ShowSystemError()
            Exit Sub
        End If

        'change to first tab
        tabMain.SelectedTab = tabMain.Tabs(0)

    End Sub

    Private Function GetSavedParameters() As Hashtable
        'populate the data values
        Me.DataFormControl.UpdateControlValues()

        Dim ht As New Hashtable

        For Each section As talvilixDataFormSection In Me.DataFormControl.DataFormInst.Sections.Items
            For Each c As talvilixDataFormControl In section.Controls.Items
                ' Keyed by DataField, so if two sections hold controls with the same DataField,
                ' the later one's value replaces the earlier one's.
                ht(c.DataField) = c.Value
            Next
        Next

        Return ht
    End Function

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        Delete()
    End Sub

    ''' <summary>
    ''' deletes the selected saved report
    ''' </summary>
    Private Sub Delete()
        Dim savedReport As talvilixSavedReport

        If lstSavedReports.SelectedItem Is Nothing Then
            Exit Sub
        End If

        ' Only an explicit No cancels the delete; Yes is the default button, so pressing Enter
        ' confirms it.
        If talvilixMsg("{Conf_DelSel}", MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", MessageBoxDefaultButton.Button1) = DialogResult.No Then
            Exit Sub
        End If

        savedReport = New talvilixSavedReport(Convert.ToInt32(lstSavedReports.SelectedValue))
        If Not savedReport.Delete() Then
            ShowSystemError()
            Exit Sub
        End If
        ' The list is rebuilt from the data source so the deleted entry disappears and the name
        ' boxes follow the new selection.
        PopulateSavedReports()
    End Sub
End Class
End Namespace
