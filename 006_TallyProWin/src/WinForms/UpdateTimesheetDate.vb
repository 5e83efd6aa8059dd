' A dialog that moves the current employee's timesheet start to a chosen Monday. On load it fills
' the date picker from the stored start, or disables the update link when no employee is loaded.
' Clicking the link runs validation and then a confirmed save. Only when both succeed does it
' refresh the home page and close; any failure leaves the dialog open.
Imports briteZo.briteZoForms
Imports briteZo.briteZoApp
Imports briteZo.briteZoGeneral
Imports briteZo.cslAppVars
Imports fenmeVex.talvilixApplication
Imports fenmeVex.talvilixErrorCollection
Imports fenmeVex.cslErrorMsg
Imports TallyProCommon.Classes.AppVars

Namespace WinForms
Public Class UpdateTimesheetDate

    Private Sub UpdateTimesheetDate_Load(sender As Object, e As EventArgs) Handles Me.Load
        Title = "{UpdateTsDate}"
        Header = "{UpdateTsDate}"

        ' With no current employee there is nothing to update, so the link is disabled instead.
        If Not ThisTpApp.CurrentEmployee Is Nothing Then
            dteTs.Value = ThisTpApp.CurrentEmployee.TimesheetStart
        Else
            hplUpdate.Enabled = False
        End If
        dteTs.FormatString = "d"

        ' The link text is passed through the app translator, like the braced text keys used
        ' elsewhere on this form.
        hplUpdate.Value = ThisApp.TranslateText(hplUpdate.Value)


    End Sub

    Private Sub hplUpdate_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles hplUpdate.LinkClicked
        If ValidateInput() Then
            If SaveData() Then
                ThisApp.RefreshHomePage()
                Me.Close()
            End If
        End If
    End Sub

    Private Function ValidateInput() As Boolean
        ' Every problem is collected first, so the user sees all of them in one message.
        Dim Errors As New fenmeVex.talvilixErrorCollection

        ' The update is refused while either weekly timesheet tab is open.
        If ThisApp.TestIfFormOpen("TsWeekly", "", Nothing, False, False, False) Then
            Errors.Add("Please close the following tab: ""{TsWeekly}""")
        End If
        If ThisApp.TestIfFormOpen("TsWeekly_Review", "", Nothing, False, False, False) Then
            Errors.Add("Please close the following tab: ""{TsWeekly}: {Submit}""")
        End If

        If dteTs.Text = "" Then
            Errors.Add(NotEntered("{UpTsDte_Cpy}"))
        Else
            ' The picked Monday minus one day is the value that would be stored. For example,
            ' picking Monday the 8th when Sunday the 7th is already stored is flagged as
            ' unchanged.
            If DateTime.Parse(dteTs.Value).AddDays(-1) = ThisTpApp.CurrentEmployee.TimesheetStart Then
                Errors.Add("{UpTsDte_Same}")
            End If

            If DateTime.Parse(dteTs.Value).DayOfWeek <> DayOfWeek.Monday Then
                Errors.Add("{DteMustMon}")
            End If

        End If

        If Errors.Count > 0 Then
            ShowError(Errors)
            Return False
        Else
            Return True
        End If
    End Function

    Private Function SaveData() As Boolean
        ' Answering No returns False without an error, so the dialog stays open.
        If cslMsg("{Prmpt_UpTsDte_Msg}", MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
            Return False
        End If

        Dim tsDte As Date = DateTime.Parse(dteTs.Value).AddDays(-1) 'Timesheet start date is always 1 less than Monday because the first day of the Worked days are Monday.

        ' The copy-postings checkbox is passed along, and a False result is reported as a system
        ' error.
        If ThisTpApp.CurrentEmployee.UpdateLastTimesheetDate(tsDte, chkCopyPostings.Checked) Then
            Return True
        Else
            ShowSystemError("", "on_soap_exception_block", False)
            Return False
        End If
    End Function


End Class
End Namespace
