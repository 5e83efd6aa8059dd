' Lets the user take an existing client or job code and either rename it to a new code or merge it
' into another existing code. Build copies any ExtraData into _MainCode, sets the header and
' intro, and loads clients into both combos; the radio buttons reload the combos with clients or
' jobs. Each pick or edit in the combos runs SetAction, which sets _actType, relabels the combos,
' builds the confirmation text and enables Proceed. btnProceed_Click checks any new code against
' the company input mask, asks for confirmation, then passes the upper-cased codes to MergeObjects
' and closes on success.
Imports briteZo
Imports briteZo.cslAppVars
Imports fenmeVex
Imports TallyProCommon
Imports TallyProCommon.Classes
Imports Infragistics.Win.UltraWinGrid

Namespace WinForms
Public Class MergeData
#Region " Member Variables "
    Private _MainCode As String
    Private _MainCodeInst As MainCodeBase
    ''' <summary>
    ''' Holds the TpCompany.MergeActionType chosen by SetAction; btnProceed_Click acts on it, and
    ''' None means there is nothing to do.
    ''' </summary>
    Private _actType As Byte
#End Region
    Public Overrides Sub Build()
        MyBase.Build()
        ' An empty ExtraData leaves _MainCode unchanged.
        If ExtraData <> "" Then
            _MainCode = ExtraData
        End If
        BuildForm()
        briteZoUI.TranslatePanel(pnlOptions)
    End Sub
    Private Sub BuildForm()
        Header = "{MrgData}"
        If AppVars.ThisTpApp.CurrentTpCompany.CostingType = TpCompany.CostingTypes.Professional Then
            lblIntro.Text = "{Prmpt_Merge_Pro}"
        End If
        SetFields()
    End Sub
    Private Sub SetFields()
        ' The jobs option is hidden unless costing is Commercial, so other companies can only work
        ' on clients.
        If AppVars.ThisTpApp.CurrentTpCompany.CostingType <> TpCompany.CostingTypes.Commercial Then
            rbnJobs.Visible = False
        End If
        'get data 
        GetClients()
    End Sub
    Private Sub GetClients()
        Dim dset As DataSet
        dset = AppVars.ThisTpApp.CurrentTpCompany.GetClients
        ' Both combos are bound to this one DataSet, so dropping the third column changes what
        ' each of them shows.
        dset.Tables(0).Columns.RemoveAt(2)
        With cboFrom
            .DataSource = dset
            ' From is limited to the list because the source must be an existing client.
            .LimitToList = True 'True by default
            lblFrom.Text = ThisApp.TranslateText("{Exist} {Client}")
        End With
        With cboTo
            .DataSource = dset
            ' To accepts free text so a new client code can be typed for a rename.
            .LimitToList = False
            .AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
            ' Input length follows the client mask length, for example a mask "AAA999" allows 6
            ' characters; with no mask the limit is 15.
            .MaxLength = IIf(AppVars.ThisTpApp.CurrentTpCompany.ClientInputMask <> "", AppVars.ThisTpApp.CurrentTpCompany.ClientInputMask.Length, 15)
            .DropDownStyle = UltraComboStyle.DropDown
            lblTo.Text = ThisApp.TranslateText("{New} {Client}")
        End With
        dset = Nothing
    End Sub
    Private Sub GetJobs()
        Dim dset As DataSet
        dset = AppVars.ThisTpApp.CurrentTpCompany.GetJobs

        ' Only the first two columns are kept; SetAction reads Cells(1) of the selected row as the
        ' description.
        While dset.Tables(0).Columns.Count > 2
            dset.Tables(0).Columns.RemoveAt(2)
        End While

        With cboFrom
            .DataSource = dset
            .DisplayLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn
            .LimitToList = True 'True by default
            lblFrom.Text = ThisApp.TranslateText("{Exist} {Job}")
        End With
        With cboTo
            .DataSource = dset
            .DisplayLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn
            ' With generated job numbers, To is limited to the list, so a typed job code is only
            ' accepted if it already exists.
            If AppVars.ThisTpApp.CurrentTpCompany.GenerateJobNumbers Then
                .LimitToList = True
            Else
                .AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
                .MaxLength = IIf(AppVars.ThisTpApp.CurrentTpCompany.JobInputMask <> "", AppVars.ThisTpApp.CurrentTpCompany.JobInputMask.Length, 15)
            End If
            .DropDownStyle = UltraComboStyle.DropDown
        End With
        lblTo.Text = ThisApp.TranslateText("{New} {Job}")
        dset = Nothing
    End Sub
    ''' <summary>
    ''' An empty From text would leave nothing to evaluate, so SetAction is skipped.
    ''' </summary>
    Private Sub cboFrom_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFrom.AfterCloseUp
        If cboFrom.Text <> "" Then
            SetAction()
        End If
    End Sub
    Private Sub cboTo_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTo.AfterCloseUp
        If cboTo.Text <> "" Then
            SetAction()
        End If
    End Sub
    ''' <summary>
    ''' This runs on every keystroke, so the action and the Proceed button follow the code as it is
    ''' typed.
    ''' </summary>
    Private Sub cboTo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTo.TextChanged
        SetAction()
    End Sub
    Private Sub Buttons_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbnClients.CheckedChanged, rbnJobs.CheckedChanged
        If rbnClients.Checked Then
            GetClients()
        Else
            GetJobs()
        End If
        SetAction()
    End Sub
    Private Sub SetAction()
        ' Reset on every call; _actType stays None unless From has a selected row and To has text.
        _actType = TpCompany.MergeActionType.None
        If Not IsNothing(cboFrom.SelectedRow) Then
            lblFrom.Text = cboFrom.SelectedRow.Cells(1).Text
            If cboTo.Text <> "" Then
                'check if it _IsNew
                If IsNothing(cboTo.SelectedRow) Then
                    _actType = IIf(rbnClients.Checked, TpCompany.MergeActionType.ChangeClient, TpCompany.MergeActionType.ChangeJob)
                    lblTo.Text = ThisApp.TranslateText(IIf(rbnClients.Checked, "{New} {Client}", "{New} {Job}"))

                Else
                    ' A row can still be selected while the typed text is not a list item; that
                    ' text is also treated as a new code.
                    If cboTo.IsItemInList = False Then
                        'new code
                        _actType = IIf(rbnClients.Checked, TpCompany.MergeActionType.ChangeClient, TpCompany.MergeActionType.ChangeJob)
                        lblTo.Text = ThisApp.TranslateText(IIf(rbnClients.Checked, "{New} {Client}", "{New} {Job}"))

                    Else
                        ' Both sides are existing codes, so they are merged and To shows the
                        ' target's description.
                        _actType = IIf(rbnClients.Checked, TpCompany.MergeActionType.MergeClients, TpCompany.MergeActionType.MergeJobs)
                        lblTo.Text = cboTo.SelectedRow.Cells(1).Text
                    End If
                End If
            End If
        Else
            lblFrom.Text = ThisApp.TranslateText(IIf(rbnClients.Checked, "{Exist} {Client}", "{Exist} {Job}"))
        End If

        If _actType = TpCompany.MergeActionType.None Then
            lblAction.Text = ""
            btnProceed.Enabled = False
        Else
            btnProceed.Enabled = True
            Select Case _actType
                Case TpCompany.MergeActionType.ChangeClient
                    lblAction.Text = ThisApp.TranslateText("{Change_Client}")
                Case TpCompany.MergeActionType.MergeClients
                    lblAction.Text = ThisApp.TranslateText("{Merge_Client}")
                Case TpCompany.MergeActionType.ChangeJob
                    lblAction.Text = ThisApp.TranslateText("{Change_Job}")
                Case TpCompany.MergeActionType.MergeJobs
                    lblAction.Text = ThisApp.TranslateText("{Merge_Job}")
            End Select
            ' Fills the [F] and [T] placeholders of the translated text; for example From "ab1"
            ' described as "Smith" becomes "[AB1 - Smith]".
            lblAction.Text = Replace(lblAction.Text, "[F]", "[" & cboFrom.Text.ToUpper & " - " & lblFrom.Text & "]")
            lblAction.Text = Replace(lblAction.Text, "[T]", "[" & cboTo.Text.ToUpper & " - " & lblTo.Text & "]")
        End If
    End Sub
    Private Sub btnProceed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProceed.Click
        ' Codes are upper-cased before both the mask check and the merge call.
        Dim id1 As String = cboFrom.Text.ToUpper
        Dim id2 As String = cboTo.Text.ToUpper
        Select Case _actType
            Case TpCompany.MergeActionType.ChangeClient
                ' Only the rename actions create a new code, so only they are checked against a
                ' mask; an empty mask skips the check.
                If AppVars.ThisTpApp.CurrentTpCompany.ClientInputMask <> "" AndAlso cslGeneral.TestInputString(id2, AppVars.ThisTpApp.CurrentTpCompany.ClientInputMask) = False Then
                    briteZoGeneral.ShowError("{Errors_NotInputMask} - " & id2)
                    Exit Sub
                End If

            Case TpCompany.MergeActionType.ChangeJob
                If AppVars.ThisTpApp.CurrentTpCompany.JobInputMask <> "" AndAlso cslGeneral.TestInputString(id2, AppVars.ThisTpApp.CurrentTpCompany.JobInputMask) = False Then
                    briteZoGeneral.ShowError("{Errors_NotInputMask} - " & id2)
                    Exit Sub
                End If

            ' None leaves without a prompt; the merge actions skip validation and go straight to
            ' confirmation.
            Case TpCompany.MergeActionType.None
                Exit Sub
        End Select
        ' The action text doubles as the question, and any answer other than No continues.
        If Not briteZoGeneral.cslMsg(lblAction.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", MessageBoxDefaultButton.Button1) = DialogResult.No Then
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' MergeObjects reports success as True; the cursor is restored before any message is
            ' shown.
            Dim failed As Boolean = Not AppVars.ThisTpApp.CurrentTpCompany.MergeObjects(_actType, id1, id2)
            Windows.Forms.Cursor.Current = Cursors.Default
            If failed Then
                briteZoGeneral.ShowSystemError("{ErrSc_MergeChangePrc}")
                Exit Sub
            Else
                briteZoGeneral.cslMsg("{Msg_MergeChangePrc}", MessageBoxButtons.OK, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1)
            End If

            ' Reached only after success, so a failed merge leaves the form open to try again.
            Me.Close()
        End If
    End Sub

End Class
End Namespace
