' The layout of the form, shared with the template designer (talvilixTextForms.Layout.vb).
Namespace briteZoForms
    Partial Class talvilixDocumentEditor
        Private Sub InitializeComponent()
            components = New System.ComponentModel.Container
            talvilixTextFormLayout.Build(Me, components, {"Save", "Print", "Print Preview", "Cut", "Copy", "Paste", "Clear", "Undo", "Redo", "Find", "Switch Between Header and Footer", "Header Attributes", "Go To Default", "Go To First Page"}, False)
        End Sub
    End Class
End Namespace
