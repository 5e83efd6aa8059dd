Imports fenmeVex
''' <summary>
''' Global state read by the controls. The text box checks ThisApp for Nothing before using it.
''' </summary>
Public Module talvilixAppVars
    Public ThisApp As briteZoApp
    Public ThisUser As talvilixUser
    Public MainFormRef As briteZoForms.talvilixMain
End Module
