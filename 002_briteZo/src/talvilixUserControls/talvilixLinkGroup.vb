' Shows a titled group of clickable links in a tree and grows its height as links are added. Each
' link carries a tag that is raised through talvilix_LinkClicked when the mouse is released over
' it. Audit entries are written before and after the event handlers run.
Imports fenmeVex
Imports Infragistics.Win
Namespace talvilixUserControls
Public Class talvilixLinkGroup

    Private _Title As String
    Private _NodeCount As Byte = 0

    Private _HasImages As Boolean
    Private _OrigHeight As Byte

    Private Const _LINKHEIGHTWITHIMAGES As Byte = 22
    Private Const _LINKHEIGHTWITHOUTIMAGES As Byte = 19
    Private Const _LINKSPACING As Byte = 15

    Public Property GroupTitle As String
        Get
            Return _Title
        End Get
        Set(value As String)
            _Title = value
            grpGroup.Text = _Title
        End Set
    End Property

    Public Sub New(ByVal GroupTitle As String)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        treeLinks.Nodes.Clear()
        _Title = GroupTitle
        grpGroup.Text = GroupTitle
        ' The designed height minus 22 becomes the empty-group base that every AddLink sizes from.
        Height = Height - 22
        _OrigHeight = Height
    End Sub

    Public Event talvilix_LinkClicked(ByVal Tag As String)

    Public Sub AddLink(ByVal Text As String, ByVal Tag As String, Optional ByVal Image As Image = Nothing)
        ' Add a node to the tree and grow the control so that every link fits.

        Dim nodChild As New UltraWinTree.UltraTreeNode("lnk_" & _NodeCount.ToString)
        With nodChild
            .Text = Text
            .Tag = Tag
            If Image IsNot Nothing Then
                .LeftImages.Add(Image)
                If _HasImages = False Then
                    treeLinks.Override.ReserveImageSpace = Infragistics.Win.DefaultableBoolean.True
                    _HasImages = True
                End If
            End If
        End With
        treeLinks.Nodes.Add(nodChild)

        If _HasImages = True Then
            treeLinks.Override.ItemHeight = _LINKHEIGHTWITHIMAGES
            treeLinks.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
            ' Height is recomputed from the base on each call, so the third link with images
            ' (_NodeCount 2) gives base + 3*22 + 15 = base + 81. Once any link has an image, all
            ' later sizing uses the taller row height.
            Height = _OrigHeight + ((_NodeCount + 1) * _LINKHEIGHTWITHIMAGES) + _LINKSPACING
        Else
            treeLinks.Override.ItemHeight = _LINKHEIGHTWITHOUTIMAGES
            Height = _OrigHeight + ((_NodeCount + 1) * _LINKHEIGHTWITHOUTIMAGES) + _LINKSPACING
        End If

        _NodeCount += 1
    End Sub

    Private Sub treeLinks_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles treeLinks.MouseUp
        Dim nodHit As UltraWinTree.UltraTreeNode
        Dim scrMode As Integer
        nodHit = treeLinks.GetNodeFromPoint(e.X, e.Y)

        If nodHit Is Nothing Then Exit Sub

        ' scrMode keeps its default of 0 in both entries. Raising the event between the two log
        ' calls puts the second entry after the handlers have run.
        talvilixAuditLog.LogEvent("USER CLICKED: " & nodHit.Text, Now, scrMode)

        RaiseEvent talvilix_LinkClicked(nodHit.Tag)

        talvilixAuditLog.LogEvent("NAV LINK LOADED: " & nodHit.Text, Now, scrMode)

    End Sub

End Class
End Namespace
