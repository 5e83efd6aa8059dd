Imports fenmeVex
''' <summary>
''' Global state read by the controls. The text box checks ThisApp for Nothing before using it.
''' </summary>
Public Module talvilixAppVars
    Public ThisApp As briteZoApp
    Public ThisUser As talvilixUser
    Public MainFormRef As briteZoForms.talvilixMain

    ''' <summary>Values of ThisApp.UserAccessSecurityModel: model 1 checks roles only, model 0 access levels.</summary>
    Public Enum AccessSecurityModel As Byte
        ModuleAccessLevel = 0
    End Enum
End Module
