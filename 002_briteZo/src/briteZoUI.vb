''' <summary>
''' Translates the visible text of WinForms and Infragistics controls through the application's
''' TranslateText, and builds Infragistics toolbar and popup menus from the application's menu
''' definitions. TranslateTable and TranslatePanel hand each direct child control to
''' TranslateControl, which picks a type-specific method by control type. AddMenu and AddContextMenu
''' look a menu up by ID and feed its items to AddMenuItem, which recurses into submenus. Along the
''' way, one Counter is shared through GetToolId so that items without an ID still get distinct tool
''' keys. GetButtonTool packs an item's action data into the tool's Tag, and the MakeImageButton
''' overloads turn a button or picture box into a fixed-size image button.
''' </summary>
Public Class briteZoUI
#Region "Translation"
    Public Shared Sub TranslateTable(ByRef TableToTranslate As TableLayoutPanel)
        ' Only direct children are visited; controls nested inside a child container are not
        ' translated by this loop.
        For Each Ctl As Control In TableToTranslate.Controls
            TranslateControl(Ctl)
        Next
    End Sub

    Public Shared Sub TranslatePanel(ByRef PanelToTranslate As Panel)
        For Each Ctl As Control In PanelToTranslate.Controls
            TranslateControl(Ctl)
        Next
    End Sub

    ''' <summary>
    ''' Controls of any type not tested here, such as buttons and text boxes, are left unchanged;
    ''' UltraButton text is translated only through TranslateButton.
    ''' </summary>
    Public Shared Sub TranslateControl(ByRef Ctl As Control)
        'Begin translation
        If TypeOf Ctl Is Infragistics.Win.Misc.UltraLabel Then
            TranslateLabel(CType(Ctl, Infragistics.Win.Misc.UltraLabel))
        ElseIf TypeOf Ctl Is Label Then
            TranslateLabel(CType(Ctl, Label))
        ElseIf TypeOf Ctl Is Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel Then
            TranslateHyperlink(CType(Ctl, Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel))
        ElseIf TypeOf Ctl Is LinkLabel Then
            TranslateHyperlink(CType(Ctl, LinkLabel))
        ElseIf TypeOf Ctl Is Infragistics.Win.UltraWinEditors.UltraComboEditor Then
            TranslateDropDown(CType(Ctl, Infragistics.Win.UltraWinEditors.UltraComboEditor))
        ElseIf TypeOf Ctl Is Infragistics.Win.UltraWinEditors.UltraOptionSet Then
            TranslateRadioGroup(CType(Ctl, Infragistics.Win.UltraWinEditors.UltraOptionSet))
        ElseIf TypeOf Ctl Is RadioButton Then
            TranslateRadioButton(CType(Ctl, RadioButton))
        End If
    End Sub

    Public Shared Sub TranslateLabel(ByRef Ctl As Infragistics.Win.Misc.UltraLabel)
        Ctl.Text = talvilixAppVars.ThisApp.TranslateText(Ctl.Text)
    End Sub
    Public Shared Sub TranslateLabel(ByRef Ctl As Label)
        Ctl.Text = talvilixAppVars.ThisApp.TranslateText(Ctl.Text)
    End Sub
    Public Shared Sub TranslateRadioButton(ByRef Ctl As RadioButton)
        Ctl.Text = talvilixAppVars.ThisApp.TranslateText(Ctl.Text)
    End Sub

    Public Shared Sub TranslateHyperlink(ByRef Ctl As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel)
        ' Value is typed as Object on this control, so it is cast to String before translation and
        ' the translated string is stored back.
        Ctl.Value = talvilixAppVars.ThisApp.TranslateText(CType(Ctl.Value, String))
    End Sub
    Public Shared Sub TranslateHyperlink(ByRef Ctl As LinkLabel)
        Ctl.Text = talvilixAppVars.ThisApp.TranslateText(Ctl.Text)
    End Sub

    Public Shared Sub TranslateRadioGroup(ByRef Ctl As Infragistics.Win.UltraWinEditors.UltraOptionSet)
        TranslateValueList(Ctl.Items)
    End Sub
    Public Shared Sub TranslateDropDown(ByRef Ctl As Infragistics.Win.UltraWinEditors.UltraComboEditor)
        TranslateValueList(Ctl.Items)
    End Sub
    Public Shared Sub TranslateValueList(ByRef ValueListToTranslate As Infragistics.Win.ValueListItemsCollection)
        For Each Itm As Infragistics.Win.ValueListItem In ValueListToTranslate
            ' Only DisplayText is replaced; each item's data value is untouched, so code reading
            ' the selected value still sees the untranslated keys.
            Itm.DisplayText = talvilixAppVars.ThisApp.TranslateText(Itm.DisplayText)
        Next
    End Sub
    Public Shared Sub TranslateButton(ByRef Ctl As Infragistics.Win.Misc.UltraButton)
        Ctl.Text = talvilixAppVars.ThisApp.TranslateText(Ctl.Text)
    End Sub
#End Region
#Region "Toolbars"
    Public Shared Sub AddMenu(ByRef ToolbarManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager, ByVal MenuID As String, Optional ByVal ToolbarID As String = "")
        'add a menu
        If MenuID = "" Then Exit Sub
        ' Missing menus come back as Nothing here and end the call quietly, so an unknown MenuID
        ' adds nothing.
        Dim m As fenmeVex.talvilixMenu = talvilixAppVars.ThisApp.Menus(MenuID)
        If m Is Nothing Then Exit Sub

        'all is fine, so we can start adding buttons
        Dim Counter As Short = 0
        For Each Itm In m.MenuItems.Items
            AddMenuItem(ToolbarManager, Itm, True, Counter, ToolbarID)
        Next
    End Sub

    ''' <summary>
    ''' hasVisibleItems is only ever set to True here, never cleared, so the caller must start it at
    ''' False to tell "no items" from "some items".
    ''' </summary>
    Public Shared Sub AddContextMenu(ByRef toolbarManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager, ByVal contextMenuId As String, Optional ByVal toHide As ArrayList = Nothing, Optional ByRef hasVisibleItems As Boolean = False, Optional ByRef deleteIsReInstate As Boolean = False, Optional ByRef isVirtualDelete As Boolean = False)

        'add a menu
        If Not String.IsNullOrEmpty(contextMenuId) Then
            Dim m As fenmeVex.talvilixMenu = talvilixAppVars.ThisApp.Menus(contextMenuId)
            If m Is Nothing Then

            Else
                'all is fine, so we can start adding buttons
                If toolbarManager.Tools.IndexOf(contextMenuId) >= 0 Then
                    hasVisibleItems = True
                Else
                    Dim counter As Short = 0
                    toolbarManager.Tools.Add(New Infragistics.Win.UltraWinToolbars.PopupMenuTool(contextMenuId))
                    If Not IsNothing(m.MenuItems.Items) Then
                        For Each menuItem In m.MenuItems.Items
                            ' Every item is attached under the new popup, whose key is
                            ' contextMenuId, rather than to a toolbar.
                            AddMenuItem(toolbarManager, menuItem, False, counter, String.Empty, contextMenuId, toHide, deleteIsReInstate, isVirtualDelete)
                        Next
                    End If
                    ' counter grows once for each item that passes the ToHide check, nested items
                    ' included, so it can be above zero even when the delete filter in AddMenuItem
                    ' drops every item.
                    If counter > 0 Then
                        hasVisibleItems = True
                    End If
                End If
            End If

        End If

    End Sub

    Private Shared Sub AddMenuItem(ByRef ToolbarManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager, ByVal MenuItem As fenmeVex.talvilixMenuItem, ByVal IsRoot As Boolean, ByRef Counter As Short, ByVal ToolbarId As String, Optional ByVal ParentPopupId As String = "", Optional ByVal ToHide As ArrayList = Nothing, Optional deleteIsReInstate As Boolean = False, Optional isVirtualDelete As Boolean = False)
        With MenuItem
            ' Items are hidden by their Target, not by their ID, and a hidden submenu drops its
            ' whole subtree.
            If ToHide IsNot Nothing AndAlso ToHide.Contains(.Target) Then Exit Sub
            Dim ToAdd As Infragistics.Win.UltraWinToolbars.ToolBase = Nothing
            ' Example: ID "Print" gives "mnu_Print"; an item with no ID, reached when Counter is
            ' 2, gives "mnu__3".
            Dim ToolId As String = briteZoUI.GetToolId("mnu_", .ID, Counter)
            ' The manager holds each key once, and a grid adds both bands' menus to it: a key that
            ' another menu took already gets this item's parent menu key in front.
            If ToolbarManager.Tools.IndexOf(ToolId) >= 0 Then ToolId = ParentPopupId & ToolId
            ' Only the "talvilix_Delete" item is relabelled: a virtual delete on a deleted record
            ' shows a restore entry, a virtual delete on a live record shows a mark-deleted entry,
            ' and a real delete gets the translated "{Delete}" text.
            If .ID = "talvilix_Delete" AndAlso isVirtualDelete <> False AndAlso deleteIsReInstate <> False Then
                .Text = "Mark as live"
                .Image = "talvilix_restore.png"
            ElseIf .ID = "talvilix_Delete" AndAlso isVirtualDelete <> False AndAlso Not deleteIsReInstate Then
                .Text = "Mark as deleted"
                .Image = "talvilix_Delete.png"
            ElseIf .ID = "talvilix_Delete" AndAlso Not isVirtualDelete Then
                .Text = talvilixAppVars.ThisApp.TranslateText("{Delete}")
                .Image = "talvilix_Delete.png"
            End If
            ' When isVirtualDelete and deleteIsReInstate are both True, only the Delete and
            ' ViewDetails items are built and every other item is skipped; in all other cases
            ' every item passes.
            If Not isVirtualDelete OrElse Not deleteIsReInstate OrElse .ID = "talvilix_Delete" OrElse .ID = "talvilix_ViewDetails" Then
                Select Case .Type
                    Case fenmeVex.talvilixMenuItem.ItemTypes.SubMenu
                        Dim Tool As New Infragistics.Win.UltraWinToolbars.PopupMenuTool(ToolId)
                        With Tool.SharedProps
                            .Caption = MenuItem.Text
                            If MenuItem.Image <> "" Then .AppearancesSmall.Appearance.Image = talvilixAppVars.ThisApp.GetImage(MenuItem.Image)
                            .ShowInCustomizer = False
                            .Enabled = MenuItem.Enabled
                        End With
                        ' The tool is registered with the manager first, because AddTool below
                        ' places an instance of it by key.
                        ToolbarManager.Tools.Add(Tool)

                        ' A root item with an empty ToolbarId is registered with the manager but
                        ' placed on no toolbar, and ToAdd stays Nothing.
                        If IsRoot Then 'add to toolbar
                            If ToolbarId <> "" Then
                                ToAdd = ToolbarManager.Toolbars.Item(ToolbarId).Tools.AddTool(Tool.Key)
                            End If
                        Else 'add to parent
                            ToAdd = CType(ToolbarManager.Tools(ParentPopupId), Infragistics.Win.UltraWinToolbars.PopupMenuTool).Tools.AddTool(Tool.Key)
                        End If
                        If ToAdd IsNot Nothing Then ToAdd.InstanceProps.IsFirstInGroup = MenuItem.NewGroup
                        'add submenu items
                        If MenuItem.MenuItems IsNot Nothing AndAlso MenuItem.MenuItems.Items IsNot Nothing Then
                            For Each Itm In MenuItem.MenuItems.Items
                                ' Children are added under this popup's key, and the two delete
                                ' flags are not passed down, so below this level they keep their
                                ' False defaults.
                                AddMenuItem(ToolbarManager, Itm, False, Counter, ToolbarId, Tool.Key, ToHide)
                            Next
                        End If
                    Case Else
                        Dim Tool As Infragistics.Win.UltraWinToolbars.ButtonTool
                        With MenuItem
                            ' The tool's key is ToolId, which may carry the parent popup prefix
                            ' added above.
                            Tool = GetButtonTool(ToolId, .Text, .Type, .Target, .Parameter, .ExtraData, .Image, .Tooltip, .Enabled, .CustomDll)
                        End With
                        ToolbarManager.Tools.Add(Tool)
                        If IsRoot Then 'add to toolbar
                            If ToolbarId <> "" Then
                                ToAdd = ToolbarManager.Toolbars.Item(ToolbarId).Tools.AddTool(Tool.Key)
                            End If
                        Else 'add to parent
                            ToAdd = CType(ToolbarManager.Tools(ParentPopupId), Infragistics.Win.UltraWinToolbars.PopupMenuTool).Tools.AddTool(Tool.Key)
                        End If
                        If ToAdd IsNot Nothing Then ToAdd.InstanceProps.IsFirstInGroup = MenuItem.NewGroup
                End Select
            End If
        End With
    End Sub

    Public Shared Function GetToolId(ByVal IdPrefix As String, ByVal ItemId As String, ByRef NoIdCounter As Byte) As String
        ' The counter goes up on every call, even when ItemId is given. It is a Byte, so a menu
        ' holding more than 255 items overflows it and the addition throws.
        NoIdCounter += CByte(1)
        If ItemId <> "" Then
            GetToolId = IdPrefix & ItemId
        Else
            GetToolId = IdPrefix & "_" & NoIdCounter
        End If
        Return GetToolId
    End Function

    Public Shared Function GetButtonTool(ByVal ID As String, ByVal Text As String, ByVal Type As fenmeVex.talvilixMenuItemBase.ItemTypes, ByVal Target As String, ByVal Parameter As String, ByVal ExtraData As String, ByVal Image As String, ByVal Tooltip As String, ByVal Enabled As Boolean, ByVal CustomDll As String) As Infragistics.Win.UltraWinToolbars.ButtonTool
        GetButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool(ID)
        With GetButtonTool
            ' Tag holds the item type as a number, then Target, Parameter, ExtraData and
            ' CustomDll, separated by "#"; for example, type 2 with target "Open" and the rest
            ' empty gives "2#Open###".
            .Tag = Byte.Parse(Type).ToString & "#" & Target & "#" & Parameter & "#" & ExtraData & "#" & CustomDll
            With .SharedProps
                ' A single "&" in an Infragistics caption marks a mnemonic, so " & " is doubled to
                ' show a literal ampersand; an "&" without surrounding spaces is left alone.
                If Text <> "" Then .Caption = Text.Replace(" & ", " && ")
                If Image <> "" Then
                    Dim imageObject As Object = Nothing
                    imageObject = talvilixAppVars.ThisApp.GetImage(Image)
                    If imageObject IsNot Nothing Then
                        .AppearancesSmall.Appearance.Image = imageObject
                        .AppearancesLarge.Appearance.Image = imageObject
                    End If
                End If
                If Tooltip <> "" Then .ToolTipText = Tooltip
                ' The style is chosen from the strings passed in, not from whether GetImage found
                ' an image. With both text and image empty, the final branch still picks
                ' ImageAndTextOnToolbars.
                If Text = "" AndAlso Image <> "" Then 'show image only
                    .DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
                ElseIf Text <> "" AndAlso Image = "" Then 'show text only
                    .DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
                Else
                    .DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndTextOnToolbars
                End If

                .ShowInCustomizer = False
                .Enabled = Enabled
            End With
        End With
    End Function
    ''' <summary>
    ''' Maps a tool instance, for example one placed on a toolbar or in a popup, to the manager's
    ''' shared tool with the same key. It returns Nothing for a Nothing tool or for a tool not
    ''' attached to a manager.
    ''' </summary>
    Public Shared Function GetRootTool(ByVal Tool As Infragistics.Win.UltraWinToolbars.ToolBase) As Infragistics.Win.UltraWinToolbars.ToolBase
        If Tool Is Nothing Then Return Nothing
        Tool = Tool.UnderlyingTool
        If Tool.ToolbarsManager Is Nothing Then Return Nothing
        Return Tool.ToolbarsManager.Tools(Tool.Key)
    End Function
#End Region
#Region "MakeImageButton"
    ''' <summary>
    ''' Both overloads use the same fixed 27 by 26 size, so image buttons made either way line up.
    ''' </summary>
    Public Shared Sub MakeImageButton(ByRef Button As Infragistics.Win.Misc.UltraButton, ByVal Image As String)
        With Button
            .Text = ""
            .Width = 27
            .Height = 26
            .Appearance.Image = talvilixAppVars.ThisApp.GetImage(Image)
        End With
    End Sub
    Public Shared Sub MakeImageButton(ByRef Button As PictureBox, ByVal Image As String)
        With Button
            ' The picture box shows the image as a centred background and uses a hand cursor to
            ' look clickable.
            .BackgroundImage = talvilixAppVars.ThisApp.GetImage(Image)
            .Text = ""
            .Width = 27
            .Height = 26
            .BackgroundImageLayout = ImageLayout.Center
            .Cursor = Cursors.Hand
        End With
    End Sub
#End Region
End Class
