Imports briteZo.talvilixUserControls

Namespace briteZoForms
    ' The layout of the e-mail editor: a row each for To, Cc, Bcc and attachments (add button,
    ' list, remove button), the subject, and the body with its formatting bar.
    Partial Class talvilixEmailEditor
        Private Sub InitializeComponent()
            components = New System.ComponentModel.Container
            TalvilixLabel1 = New talvilixLabel With {.Name = "TalvilixLabel1", .Text = "{Subject}"}
            txtSubject = New talvilixTextBox With {.Name = "txtSubject"}
            pnlBody = New System.Windows.Forms.Panel With {.Name = "pnlBody"}
            txcToolbar = New TXTextControl.ButtonBar With {.Name = "txcToolbar", .Dock = DockStyle.Top}
            txcBody = New TXTextControl.TextControl With {.Name = "txcBody", .Dock = DockStyle.Fill}

            Dim rows = {
                New With {.Add = AddRow(btnTo, "btnTo", "{To}..."), .List = AddList(cmbTo, "cmbTo"), .Delete = AddRow(btnDeleteTo, "btnDeleteTo", "X")},
                New With {.Add = AddRow(btnCc, "btnCc", "{Cc}..."), .List = AddList(cmbCc, "cmbCc"), .Delete = AddRow(btnDeleteCc, "btnDeleteCc", "X")},
                New With {.Add = AddRow(btnBcc, "btnBcc", "{Bcc}..."), .List = AddList(cmbBcc, "cmbBcc"), .Delete = AddRow(btnDeleteBcc, "btnDeleteBcc", "X")},
                New With {.Add = AddRow(btnAttach, "btnAttach", "{Attach}..."), .List = AddList(cmbAttach, "cmbAttach"), .Delete = AddRow(btnDeleteAttach, "btnDeleteAttach", "X")}}

            Dim width As Integer = grpMainContent.ClientSize.Width
            Dim y As Integer = 8
            For Each row In rows
                row.Add.SetBounds(8, y, 90, 23)
                row.List.SetBounds(104, y, width - 150, 23)
                row.List.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                row.Delete.SetBounds(width - 40, y, 30, 23)
                row.Delete.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                grpMainContent.Controls.AddRange({row.Add, row.List, row.Delete})
                y += 29
            Next
            TalvilixLabel1.SetBounds(8, y + 3, 90, 20)
            txtSubject.SetBounds(104, y, width - 114, 23)
            txtSubject.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            y += 31
            pnlBody.SetBounds(8, y, width - 18, Math.Max(100, grpMainContent.ClientSize.Height - y - 8))
            pnlBody.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            pnlBody.Controls.Add(txcBody)
            pnlBody.Controls.Add(txcToolbar)
            grpMainContent.Controls.AddRange({TalvilixLabel1, txtSubject, pnlBody})
        End Sub

        ''' <summary>
        ''' AddRow and AddList store the new control in the ByRef field and also return it, so
        ''' InitializeComponent can fill the form's fields while building each row inside one
        ''' expression.
        ''' </summary>
        Private Shared Function AddRow(ByRef button As talvilixButton, name As String, text As String) As talvilixButton
            button = New talvilixButton With {.Name = name, .Text = text}
            Return button
        End Function

        Private Shared Function AddList(ByRef list As talvilixDropDownList, name As String) As talvilixDropDownList
            list = New talvilixDropDownList With {.Name = name}
            Return list
        End Function
    End Class
End Namespace
