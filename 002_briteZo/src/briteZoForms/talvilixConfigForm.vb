Imports fenmeVex
Imports briteZo.talvilixUserControls

Namespace briteZoForms
    ''' <summary>
    ''' A configuration screen: the configuration's data form, keyed by the company, in a data entry
    ''' control that loads and saves it.
    ''' </summary>
    Public Class talvilixConfigForm
        Inherits talvilixChildForm

        ''' <summary>
        ''' dtaConfig is created empty in the constructor and gets its data form and parent only in
        ''' Build, so anything that reads it before Build sees an unconfigured control.
        ''' </summary>
        Private WithEvents dtaConfig As talvilixDataEntry

        Public Property ConfigurationFormInst As fenmeVex.talvilixConfigForm
        Public Property ConfigurationDataForm As talvilixDataForm

        Public Sub New()
            MyBase.New()
            dtaConfig = New talvilixDataEntry With {.Name = "dtaConfig", .Dock = DockStyle.Fill, .BackColor = Color.Transparent}
            grpMainContent.Controls.Add(dtaConfig)
        End Sub

        Public Overrides Sub Build()
            MyBase.Build()
            ' When no configuration form instance is set, or its title is empty, the header keeps
            ' whatever the base Build gave it.
            If ConfigurationFormInst IsNot Nothing AndAlso ConfigurationFormInst.Title <> "" Then Header = ConfigurationFormInst.Title
            ' ParentChildForm and DataFormInst must both be assigned before dtaConfig.Build,
            ' because that build works from the data form set here.
            dtaConfig.ParentChildForm = Me
            dtaConfig.DataFormInst = ConfigurationDataForm
            dtaConfig.Build()
        End Sub

        Public Overrides Sub SetToolbars()
            MyBase.SetToolbars()
            dtaConfig.ShowToolbar()
        End Sub

        Public Overrides Sub ProcessToolbarClick(Target As String, Parameter As String)
            MyBase.ProcessToolbarClick(Target, Parameter)
            ' The base handler always sees the click first; Save and Cancel are then handled here,
            ' and every other target is passed on to the data entry control.
            Select Case Target
                Case "talvilix_Save"
                    dtaConfig.SaveData()
                Case "talvilix_Cancel"
                    Close()
                Case Else
                    dtaConfig.ProcessToolbarClick(Target, Parameter)
            End Select
        End Sub
    End Class
End Namespace
