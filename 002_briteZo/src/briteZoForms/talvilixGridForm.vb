' A child form that hosts a data grid and hands the grid its data view, toolbar display, toolbar
' clicks, selected-key lookup and refresh. Build links the grid back to this form before building
' it, then copies the view's title into the header, so DataViewInst must be assigned before Build.
' An application-level override hook can cancel closing.
Namespace briteZoForms
Public Class talvilixGridForm
    Inherits talvilixChildForm

    Public Property DataViewInst As fenmeVex.talvilixDataView
        Set(value As fenmeVex.talvilixDataView)
            Me.ctlDataGrid.DataViewInst = value
        End Set

        Get
            Return Me.ctlDataGrid.DataViewInst
        End Get
    End Property

    Public Overrides Sub Build()
        MyBase.Build()
        With Me.ctlDataGrid
            ' The grid gets its back-reference before its own Build runs, so the reference is
            ' available while it builds.
            .ParentGridForm = Me
            .Build()
        End With
        SetHeader()
    End Sub

    Public Sub SetHeader()
        ' Fails if no data view has been assigned yet.
        Me.Header = Me.DataViewInst.Title
    End Sub

    Public Overrides Sub SetToolbars()
        MyBase.SetToolbars()
        Me.ctlDataGrid.ShowToolbars()
    End Sub

    Public Overrides Sub ProcessToolbarClick(Target As String, Parameter As String)
        ' The base form handles the click first, then the grid receives the same target and
        ' parameter.
        MyBase.ProcessToolbarClick(Target, Parameter)
        Me.ctlDataGrid.ProcessToolbarClick(Target, Parameter)
    End Sub

    Public Overrides Function GetKeyData() As String
        Return Me.ctlDataGrid.GetSelectedKey()
    End Function

    Private Sub talvilixGridForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = False
        ' Cancel starts False, so the form closes unless the hook sets it.
        talvilixAppVars.ThisApp.Override.DataView_Closing(Me.DataViewInst.ID, Me.ctlDataGrid, Cancel)
        e.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Overload to allow parameter
    ''' </summary>
    ''' <param name="OmitSavePrompt"></param>
    ''' <remarks></remarks>
    Public Overloads Sub RefreshData(Optional ByVal OmitSavePrompt As Boolean = False)
        ' Refresh is skipped when there is no grid. OmitSavePrompt is passed on, and the second
        ' argument is always True.
        If Me.ctlDataGrid IsNot Nothing Then
            Me.ctlDataGrid.RefreshData(OmitSavePrompt, True)
        End If
    End Sub
End Class
End Namespace
