Namespace briteZoForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixDocumentViewer
    Inherits talvilixCustomForm

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(talvilixDocumentViewer))
        Me.txcDoc = New TXTextControl.TextControl()
        Me.flgData = New C1.Win.C1FlexGrid.C1FlexGrid()
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMainContent.SuspendLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFormAssistant.SuspendLayout()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        CType(Me.flgData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpMainContent
        '
        Me.grpMainContent.ContentPadding.Top = 2
        Me.grpMainContent.Controls.Add(Me.txcDoc)
        Me.grpMainContent.Size = New System.Drawing.Size(658, 360)
        '
        'grpFormAssistant
        '
        Me.grpFormAssistant.ContentPadding.Top = 2
        Me.grpFormAssistant.Controls.Add(Me.flgData)
        Me.grpFormAssistant.Size = New System.Drawing.Size(266, 360)
        '
        'spltMain
        '
        Me.spltMain.Size = New System.Drawing.Size(928, 360)
        Me.spltMain.SplitterDistance = 658
        '
        'pnlOuter
        '
        Me.pnlOuter.Size = New System.Drawing.Size(928, 360)
        '
        'txcDoc
        '
        Me.txcDoc.AllowDrag = True
        Me.txcDoc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txcDoc.EditMode = TXTextControl.EditMode.ReadOnly
        Me.txcDoc.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txcDoc.Location = New System.Drawing.Point(2, 2)
        Me.txcDoc.Name = "txcDoc"
        Me.txcDoc.PageMargins.Bottom = 79.03R
        Me.txcDoc.PageMargins.Left = 79.03R
        Me.txcDoc.PageMargins.Right = 79.03R
        Me.txcDoc.PageMargins.Top = 79.03R
        Me.txcDoc.Size = New System.Drawing.Size(654, 356)
        Me.txcDoc.TabIndex = 0
        '
        'flgData
        '
        Me.flgData.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.flgData.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
        Me.flgData.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.flgData.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.flgData.ColumnInfo = "0,0,0,0,0,100,Columns:"
        Me.flgData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flgData.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.flgData.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.flgData.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.flgData.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.flgData.Location = New System.Drawing.Point(2, 4)
        Me.flgData.Name = "flgData"
        Me.flgData.Rows.Count = 0
        Me.flgData.Rows.DefaultSize = 20
        Me.flgData.Rows.Fixed = 0
        Me.flgData.Size = New System.Drawing.Size(262, 353)
        Me.flgData.StyleInfo = resources.GetString("flgData.StyleInfo")
        Me.flgData.TabIndex = 34
        '
        'talvilixDocumentViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(932, 388)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "talvilixDocumentViewer"
        Me.Text = "talvilixDocumentViewer"
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMainContent.ResumeLayout(False)
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFormAssistant.ResumeLayout(False)
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        Me.spltMain.ResumeLayout(False)
        Me.pnlOuter.ResumeLayout(False)
        CType(Me.flgData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Protected Friend WithEvents txcDoc As TXTextControl.TextControl
    Protected Friend WithEvents flgData As C1.Win.C1FlexGrid.C1FlexGrid
End Class
End Namespace
