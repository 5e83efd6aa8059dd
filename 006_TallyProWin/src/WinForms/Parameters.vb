' Builds one labelled input row per report parameter, lets the user edit the values, and writes
' them back into the parameter collection passed to the constructor. On load, SetForm skips
' CompanyCode and UserID and chooses a combo box, text box, date picker or numeric input from the
' parameter name or type. It tags each input with its parameter name. On Accept, those tags map
' each control back to its parameter. Warning messages are collected along the way, and the form
' closes with OK only when none remain.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports briteZo
Imports briteZo.cslUserControls
Imports briteZo.briteZoGeneral
Imports TallyProCommon
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports TallyProCommon.Classes
Imports C1.C1Report

Namespace WinForms
Public Class Parameters

  Inherits briteZo.briteZoForms.cslPopup

#Region "Class Variables"

  ''' <summary>
  ''' The caller's collection; Accept writes values into this same object, so the caller reads the
  ''' results from it after the dialog closes.
  ''' </summary>
  Private _rpc As ReportParameterCollection
  Private _reportName As String
  ''' <summary>
  ''' Row spacing for inputs; labels use a literal 28 instead, so the two must stay equal to keep
  ''' labels aligned with their inputs.
  ''' </summary>
  Private _addTop As Integer = 28
  Private _addHeight As Integer = 28

  Public Sub New(ByRef rpc As ReportParameterCollection, ByVal reportName As String)

    InitializeComponent()

    _rpc = rpc
    _reportName = reportName

  End Sub

#End Region

#Region "Form Event Handlers"

  Private Sub Publish_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    MyBase.Header = "Report Parameters"
    SetForm()
  End Sub

  Private Sub btnAccept_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnAccept.Click
    ' Set when any Client or Job combo has text; the Detailed Cost check below requires it.
    Dim hasclientJob As Boolean
    ' Any exception here is swallowed, so Accept continues even if these two values cannot be set.
    Try
      _rpc("CompanyCode").Value = AppVars.ThisTpApp.CurrentTpCompany.Number.ToString
      _rpc("UserID").Value = AppVars.ThisTpApp.CurrentTpUser.Number.ToString
    Catch

    End Try
    Dim msgtext As String = ""
    ' Only inputs carry a Tag; labels have none and are skipped.
    For Each ctl As Control In GroupBox2.Controls
      If Not IsNothing(ctl.Tag) Then
        ' An exception for one control is swallowed and that parameter keeps its previous value;
        ' an empty date adds its message and then fails in CDate, landing here.
        Try
          With _rpc(ctl.Tag.ToString)
            Select Case ctl.GetType.Name
              Case "cslComboBox"
                If (ctl.Tag.ToString.Contains("Client") = True Or ctl.Tag.ToString.Contains("Job") = True) And CType(ctl, cslComboBox).Text.ToString <> "" Then
                  hasclientJob = True
                End If
                ' This assignment replaces, not appends to, any earlier messages.
                If ctl.Tag.ToString.Contains("Employee") Then
                  If AppVars.ThisTpApp.CurrentEmployee Is Nothing Then
                    If Not AppVars.ThisApp.UISecurity.AllowRoles("Management,Payroll Officers", SecurityRoles.Administrator) Then
                      msgtext = "You must be set up as an Employee to access this report."
                    End If
                  End If
                End If
                ' Stored as value and text joined by a pipe, e.g. value 42 with text Smith gives
                ' "42|Smith".
                .Value = CType(ctl, cslComboBox).Value.ToString & "|" & CType(ctl, cslComboBox).Text
              Case "cslDatePicker"
                If CType(ctl, cslDatePicker).Text = "" Then
                  msgtext = msgtext & "'" & ctl.Tag.ToString.Replace(":", "") & "' is a required field. Please enter a date." & vbCrLf & vbCrLf
                End If
                .Value = CDate(CType(ctl, cslDatePicker).Text)
              Case Else
                .Value = ctl.Text
            End Select
          End With
        Catch ex As Exception

        End Try
      End If
    Next
    ' This message overwrites all earlier ones, with wording chosen by the company's costing type.
    If Me._reportName.StartsWith("Detailed Cost " & "Report") And hasclientJob = False Then
      If AppVars.ThisTpApp.CurrentTpCompany.CostingType.ToString = "Commercial" Then
        msgtext = "You must enter either a Client or a Job range for this report" & vbCrLf & vbCrLf
      Else
        msgtext = "You must enter a Client range for this report" & vbCrLf & vbCrLf
      End If

    End If
    If msgtext <> "" Then
      ' Removes the trailing blank lines left by each appended message.
      msgtext = msgtext.Trim
      cslMsg(msgtext, MessageBoxButtons.OK, MessageBoxIcon.Warning, "", MessageBoxDefaultButton.Button1)
    Else
      Me.DialogResult = Windows.Forms.DialogResult.OK
      Me.Close()
    End If
  End Sub

  Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub
#End Region

#Region "Form Procedures"
  Private Sub SetForm()

    Dim s As String
    Dim filt As Integer
    ' Starts at -1 so the first displayed parameter lands on row 0.
    Dim i As Integer = -1
    For Each frp As ReportParameter In _rpc
      s = frp.Name.Trim
      If s = "CompanyCode" Or s = "UserID" Then Continue For
      i = i + 1
      ' Each extra row grows the form and shifts it up by half the growth, keeping it centred on
      ' its original position.
      If i > 0 Then
        Me.Height = Me.Height + _addHeight
        Me.Top = Me.Top - _addHeight / 2
      End If
      Dim lbl As briteZo.cslUserControls.cslLabel = New briteZo.cslUserControls.cslLabel
      lbl.Left = 22
      lbl.Top = 30 + i * 28
      lbl.Width = 105

      If s.EndsWith(":") Then
        lbl.Text = s
      Else
        ' A colon inside the name splits it: "Client:PrvClients" gives label "Client:" and leaves
        ' "PrvClients" to pick the control. A name ending in a colon is not split.
        filt = s.IndexOf(":")
        If filt > 0 Then
          lbl.Text = s.Substring(0, filt + 1)
          s = s.Substring(filt + 1)
        Else
          lbl.Text = s
        End If
      End If

      Me.GroupBox2.Controls.Add(lbl)

      ' A PRV prefix marks a lookup view name, optionally followed by a pipe and an ORDER BY
      ' clause.
      If s.ToUpper.StartsWith("PRV") Then
        Dim cbo As briteZo.cslUserControls.cslComboBox = New briteZo.cslUserControls.cslComboBox
        cbo.Left = 133
        cbo.Top = 30 + i * _addTop
        cbo.Width = 195
        cbo.Tag = frp.Name
        SetDropDown(cbo, s)
        Me.GroupBox2.Controls.Add(cbo)
      Else
        ' Matched on the .NET type name; any unlisted type falls back to a text box.
        Select Case frp.Type.Name.ToUpper
          Case "STRING"
            Dim txt As briteZo.cslUserControls.cslTextBox = New briteZo.cslUserControls.cslTextBox
            txt.Left = 133
            txt.Top = 30 + i * _addTop
            txt.Width = 195
            txt.Tag = frp.Name
            txt.Text = frp.Value.ToString
            Me.GroupBox2.Controls.Add(txt)
          Case "DATETIME"
            Dim dtp As briteZo.cslUserControls.cslDatePicker = New briteZo.cslUserControls.cslDatePicker
            dtp.Left = 133
            dtp.Top = 30 + i * _addTop
            dtp.Width = 195
            dtp.Tag = frp.Name
            SetDate(dtp, frp.Value.ToString)
            Me.GroupBox2.Controls.Add(dtp)
          Case "INT16", "INT32", "INT64", "INTEGER"
            Dim nip As briteZo.cslNumericalInput = New briteZo.cslNumericalInput
            nip.Left = 133
            nip.Top = 30 + i * _addTop
            nip.Width = 195
            nip.Tag = frp.Name
            SetNumber(nip, frp.Value.ToString)
            Me.GroupBox2.Controls.Add(nip)

          Case Else
            Dim txt As briteZo.cslUserControls.cslTextBox = New briteZo.cslUserControls.cslTextBox
            txt.Left = 133
            txt.Top = 30 + i * _addTop
            txt.Width = 195
            txt.Tag = frp.Name
            txt.Text = frp.Value.ToString
            Me.GroupBox2.Controls.Add(txt)
        End Select
      End If
    Next

  End Sub

  ''' <summary>
  ''' Non-numeric or empty strings must match the exact day/month/year with 24-hour time format;
  ''' otherwise, including for empty strings, today's date is used. Numeric strings go through
  ''' CDate, with the same fallback to today.
  ''' </summary>
  Private Sub SetDate(ByVal dtpCtl As briteZo.cslUserControls.cslDatePicker, ByVal strCtl As String)
    Dim dtFrom As Date
    Dim hmFrom As DateTime
    If strCtl = "" Or IsNumeric(strCtl) = False Then
      Try
        hmFrom = DateTime.ParseExact(strCtl, "d/M/yyyy HH':'mm':'ss", Nothing)
        dtpCtl.Value = hmFrom
      Catch ex As System.FormatException
        dtpCtl.Value = (Today.Date)
      End Try
    Else
      Try
        dtFrom = CDate(strCtl.ToString)
        dtpCtl.Value = dtFrom
      Catch ex As Exception
        dtpCtl.Value = (Today.Date)
      End Try
    End If
  End Sub

  Private Sub SetNumber(ByVal nipCtl As briteZo.cslNumericalInput, ByVal strCtl As String)
    ' Empty or non-numeric input yields 0.
    If strCtl = "" Or IsNumeric(strCtl) = False Then
      nipCtl.Value = 0
    Else
      Try
        nipCtl.Value = Val(strCtl)
      Catch ex As Exception
        nipCtl.Value = 0
      End Try
    End If
  End Sub

  ''' <summary>
  ''' For example, "PrvJobs|Name" queries view PrvJobs ordered by Name. A pipe at position 0 or 1 is
  ''' not split off.
  ''' </summary>
  Private Sub SetDropDown(ByVal cboCtl As briteZo.cslUserControls.cslComboBox, ByVal ViewName As String)
    Dim strSQL As String = ""
    Dim orderby As String = ""
    Dim filt As Integer

    filt = ViewName.IndexOf("|")
    If filt > 1 Then
      orderby = ViewName.Substring(filt + 1, ViewName.Length - filt - 1)
      ViewName = ViewName.Substring(0, filt)
    End If

    ' Rows are limited to the current company number.
    strSQL = "SELECT * FROM " & ViewName & " WHERE csl_Company = " & AppVars.ThisTpApp.CurrentTpCompany.Number.ToString
    If AppVars.ThisTpApp.CurrentEmployee IsNot Nothing Then
      ' Employees outside roles 7 to 10 see only the row whose Name equals their full name, with
      ' quotes doubled for SQL.
      If AppVars.ThisApp.UISecurity.AllowRoles("7,8,9,10", SecurityRoles.Employee) = False Then
        strSQL = strSQL & " AND Name = '" & AppVars.ThisTpApp.CurrentEmployee.FullName.Replace("'", "''") & "'"
      End If
    End If
    strSQL = strSQL & IIf(orderby = "", "", " ORDER BY " & orderby)
    Dim dt As DataTable = TpApp.GetDataTable(strSQL)
    If Not IsNothing(dt) Then
      With cboCtl
        .DataSource = dt
        ' Views must follow this layout: column 0 is hidden, column 1 is the value, column 2 is
        ' the display text, and any columns from 3 on are hidden.
        .ValueMember = dt.Columns(1).ColumnName
        .DisplayMember = dt.Columns(2).ColumnName
        .DisplayLayout.Bands(0).Columns(0).Hidden = True
        For filt = 3 To dt.Columns.Count - 1
          .DisplayLayout.Bands(0).Columns(filt).Hidden = True
        Next
        .DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
      End With
      dt = Nothing
    End If
  End Sub

#End Region

End Class
End Namespace
