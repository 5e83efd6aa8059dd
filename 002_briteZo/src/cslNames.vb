' The csl names TallyProWin uses for briteZo's classes: each derives from the class briteZo
' defines under its talvilix name.
Public Class cslButton : Inherits talvilixButton : End Class
''' <summary>
''' These classes add no members. Each behaves exactly like its base class and exists so code can
''' use the csl name.
''' </summary>
Public Class cslOptionSet : Inherits talvilixOptionSet : End Class
Public Class cslNumericalInput : Inherits talvilixNumericalInput : End Class
Public Class cslFileHandler : Inherits briteZoForms.talvilixFileHandler : End Class

''' <summary>
''' The application object and main window under the csl name.
''' </summary>
Public NotInheritable Class cslAppVars
    ''' <summary>
    ''' The private constructor stops instances from being created; the class holds only shared
    ''' properties.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Both accessors go straight to talvilixAppVars.ThisApp, so the two names always give the same
    ''' application object, and setting either one changes what the other returns.
    ''' </summary>
    Public Shared Property ThisApp As briteZoApp
        Get
            Return talvilixAppVars.ThisApp
        End Get
        Set(value As briteZoApp)
            talvilixAppVars.ThisApp = value
        End Set
    End Property

    ''' <summary>
    ''' MainFormRef works the same way, sharing talvilixAppVars.MainFormRef.
    ''' </summary>
    Public Shared Property MainFormRef As briteZoForms.talvilixMain
        Get
            Return talvilixAppVars.MainFormRef
        End Get
        Set(value As briteZoForms.talvilixMain)
            talvilixAppVars.MainFormRef = value
        End Set
    End Property
End Class

Namespace cslUserControls
    ''' <summary>
    ''' The control aliases in cslUserControls mirror the talvilixUserControls classes one for one.
    ''' </summary>
    Public Class cslLabel : Inherits talvilixUserControls.talvilixLabel : End Class
    Public Class cslDropDownList : Inherits talvilixUserControls.talvilixDropDownList : End Class
    Public Class cslTextBox : Inherits talvilixUserControls.talvilixTextBox : End Class
    Public Class cslCheckBox : Inherits talvilixUserControls.talvilixCheckBox : End Class
    Public Class cslDatePicker : Inherits talvilixUserControls.talvilixDatePicker : End Class
    Public Class cslDataGrid : Inherits talvilixUserControls.talvilixDataGrid : End Class
    Public Class cslComboBox : Inherits talvilixUserControls.talvilixComboBox : End Class
    Public Class cslGridComboBox : Inherits talvilixUserControls.talvilixGridComboBox : End Class
    Public Class cslAddressPicker : Inherits talvilixUserControls.talvilixAddressPicker : End Class
    Public Class cslFormAssistant : Inherits talvilixUserControls.talvilixFormAssistant : End Class
    Public Class cslDataEntry : Inherits talvilixUserControls.talvilixDataEntry : End Class

    Namespace cslGridPanels
        ''' <summary>
        ''' The nested namespace mirrors talvilixGridPanels for the grid panel.
        ''' </summary>
        Public Class cslGridPanel : Inherits talvilixUserControls.talvilixGridPanels.talvilixGridPanel : End Class
    End Namespace
End Namespace

Namespace briteZoForms
    ''' <summary>
    ''' The form aliases live in briteZoForms, the same namespace as their bases. For example,
    ''' cslPopup keeps talvilixPopup's header line, Close button and translated title.
    ''' </summary>
    Public Class cslPopup : Inherits talvilixPopup : End Class
    Public Class cslCustomForm : Inherits talvilixCustomForm : End Class
    Public Class cslChildForm : Inherits talvilixChildForm : End Class
    Public Class cslDashboard : Inherits talvilixDashboard : End Class
    Public Class cslEmailEditor : Inherits talvilixEmailEditor : End Class
    Public Class cslDocumentEditor : Inherits talvilixDocumentEditor : End Class
    Public Class cslDocumentViewer : Inherits talvilixDocumentViewer : End Class
    Public Class cslTemplateDesigner : Inherits talvilixTemplateDesigner : End Class
End Namespace
