Imports briteZo.talvilixUserControls
Imports fenmeVex

Namespace briteZoForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixEmailEditor
    Inherits talvilixCustomForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TalvilixLabel1 As talvilixLabel
    Friend WithEvents txtSubject As talvilixTextBox
    Friend WithEvents btnDeleteAttach As talvilixButton
    Friend WithEvents btnAttach As talvilixButton
    Friend WithEvents cmbAttach As talvilixDropDownList
    Friend WithEvents btnDeleteBcc As talvilixButton
    Friend WithEvents btnBcc As talvilixButton
    Friend WithEvents cmbBcc As talvilixDropDownList
    Friend WithEvents btnDeleteCc As talvilixButton
    Friend WithEvents btnCc As talvilixButton
    Friend WithEvents cmbCc As talvilixDropDownList
    Friend WithEvents btnDeleteTo As talvilixButton
    Friend WithEvents btnTo As talvilixButton
    Friend WithEvents cmbTo As talvilixDropDownList
    Friend WithEvents pnlBody As System.Windows.Forms.Panel
    Protected Friend WithEvents txcBody As TXTextControl.TextControl
    Private WithEvents txcToolbar As TXTextControl.ButtonBar
End Class
End Namespace
