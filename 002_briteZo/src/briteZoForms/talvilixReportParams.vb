' Collects report parameters on a child form for either a report or a report view, whichever
' instance is set, and passes them on to be run. Build sets the header from that instance and
' binds the parameter data form to the embedded data control. The toolbar then triggers either a
' run or the saved-parameter selector. A run copies the current control values back, validates
' them, and flattens every control into a hashtable keyed by its data field before opening the
' viewer or the view form.
Imports fenmeVex


Namespace briteZoForms
Public Class talvilixReportParams
    Inherits talvilixChildForm

#Region " Properties "

    Private _ReportInst As talvilixReport
    Public Property ReportInst() As talvilixReport
        Get
            Return _ReportInst
        End Get
        Set(ByVal value As talvilixReport)
            _ReportInst = value
        End Set
    End Property

    Private _ReportViewInst As talvilixReportView
    Public Property ReportViewInst() As talvilixReportView
        Get
            Return _ReportViewInst
        End Get
        Set(ByVal value As talvilixReportView)
            _ReportViewInst = value
        End Set
    End Property

    Private _ReportParamDef As talvilixDataForm
    Public Property ReportParamDataForm() As talvilixDataForm
        Get
            Return _ReportParamDef
        End Get
        Set(ByVal Value As talvilixDataForm)
            _ReportParamDef = Value
        End Set
    End Property

    ''' <summary>
    ''' Falls back to the report view whenever no report is set, so one of the two instances must be
    ''' assigned before this is read.
    ''' </summary>
    Private ReadOnly Property ReportId As String
        Get
            If ReportInst IsNot Nothing Then
                Return ReportInst.ID
            Else
                Return ReportViewInst.Id
            End If
        End Get
    End Property

    Private ReadOnly Property ReportType As talvilixEnum.ReportTypes
        Get
            If ReportInst IsNot Nothing Then
                Return talvilixEnum.ReportTypes.Report
            Else
                Return talvilixEnum.ReportTypes.ReportView
            End If
        End Get
    End Property
#End Region

#Region " Public Overrides "

    Public Overrides Sub Build()
        MyBase.Build()
        Const cStrRep As String = "{Rep} : "
        If ReportInst IsNot Nothing Then
            Header = cStrRep & ReportInst.Name
        Else
            Header = cStrRep & ReportViewInst.Name
        End If
        ' Parameter controls are built last, after the header, from the data form assigned through
        ' ReportParamDataForm.
        BuildParams()
    End Sub

    Public Overrides Sub SetToolbars()
        MyBase.SetToolbars()
        talvilixAppVars.ThisApp.SetToolbarVisibility(talvilixAppVars.ThisApp.Toolbars.PresetToolbar(fenmeVex.talvilixToolbar.PresetTypes.ReportParamForm).ID, True)
    End Sub

#End Region

#Region " Build Form "
    Private Sub BuildParams()
        With dtaParams
            .DataFormInst = _ReportParamDef
            .ParentChildForm = Me
            .Build()
        End With
    End Sub
#End Region


    ''' <summary>
    ''' The base class handles the click first, and any target other than the two below is left to
    ''' it.
    ''' </summary>
    Public Overrides Sub ProcessToolbarClick(ByVal Target As String, ByVal Parameter As String)
        MyBase.ProcessToolbarClick(Target, Parameter)
        Select Case Target
            Case "talvilix_RunRep"
                RunReport()
            Case "talvilix_SavedReportParams"
                SetSavedReportSelector(dtaParams, ReportId, ReportType)
        End Select

    End Sub

    Private Sub RunReport()
        ' Values are pushed from the on-screen controls into the data form before validation, so
        ' Validate checks what the user entered rather than stale values.
        dtaParams.UpdateControlValues()
        Dim err As talvilixErrorCollection = Nothing
        If Not dtaParams.DataFormInst.Validate(err) Then
            briteZoGeneral.ShowError(err)
            Exit Sub

        End If
        Dim params As New Hashtable
        ' Each control of each section becomes one entry keyed by its data field, and
        ' Hashtable.Add throws if two controls share a data field.
        For Each DSection As talvilixDataFormSection In dtaParams.DataFormInst.Sections.Items
            For Each dCtrl As talvilixDataFormControl In DSection.Controls.Items
                If dCtrl.ControlType = talvilixDataFormControl.ControlTypes.DateTimeEntry Then
                    ' Dates are sent as text in the fixed yyyy-MM-dd HH:mm:ss pattern, while a
                    ' date-time control whose value is not a date passes its raw value through.
                    If IsDate(dCtrl.Value) Then
                        params.Add(dCtrl.DataField, CDate(dCtrl.Value).ToString("yyyy-MM-dd HH:mm:ss"))
                    Else
                        params.Add(dCtrl.DataField, dCtrl.Value)
                    End If
                Else
                    params.Add(dCtrl.DataField, dCtrl.Value)
                End If
                ' List-style controls also add their display text under the data field plus
                ' "_Disp", so a combo bound to Status produces both Status and Status_Disp.
                If dCtrl.ControlType = talvilixDataFormControl.ControlTypes.Combo Or
                    dCtrl.ControlType = talvilixDataFormControl.ControlTypes.SliderSwitch Or
                     dCtrl.ControlType = talvilixDataFormControl.ControlTypes.MultiSelectList Or
                     dCtrl.ControlType = talvilixDataFormControl.ControlTypes.ListBox Then
                    params.Add(dCtrl.DataField & "_Disp", dCtrl.DisplayText)
                End If
            Next
        Next
        If ReportInst IsNot Nothing Then
            talvilixAppVars.ThisApp.LoadReportViewer(ReportInst, params)
        Else
            talvilixAppVars.ThisApp.LoadReportViewForm(ReportViewInst, params)
        End If

    End Sub
End Class

End Namespace
