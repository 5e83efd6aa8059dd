' The layout of the form, shared with the document editor (talvilixTextForms.Layout.vb); buttons
' but the first show their names, and the Merge Fields menu is added.
Namespace briteZoForms
    Partial Class talvilixTemplateDesigner
        Private Sub InitializeComponent()
            components = New System.ComponentModel.Container
            talvilixTextFormLayout.Build(Me, components, {"Save Template Document"}, True)
        End Sub
    End Class
End Namespace
