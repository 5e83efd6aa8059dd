' Main MDI shell window. On load it styles its Infragistics controls for either the IG2016 look or
' the older look, then builds the main menu, toolbars, navigation groups, status bar and the home
' dashboard from the definitions held on talvilixAppVars.ThisApp. Navigation links, explorer bar
' items and toolbar buttons each carry a "#"-delimited tag that is turned into a talvilixLink and
' passed to OpenLinkTarget. OpenLinkTarget handles the reserved "talvilix_" targets itself and
' dispatches every other link by its item type. Public setters let child forms change toolbar
' tools by toolbar ID and tool ID. On closing, only the form that is current or critical closes
' its child forms and ends the server session.
Imports briteZo.talvilixUserControls
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinExplorerBar
Imports fenmeVex

Namespace briteZoForms
Public Class talvilixMain
	Dim _MenuCtlCount As Byte
	''' <summary>
	''' Passed with each toolbar item to briteZoUI.GetToolId when the tool key is built.
	''' </summary>
	Dim _ToolbarCtlCount As Byte
	''' <summary>
	''' Suffix for explorer bar group keys ("grp_0", "grp_1", ...), raised once per group by both
	''' builders. Being a Byte, it allows 256 groups before the increment overflows.
	''' </summary>
	Dim _NavGroupCount As Byte
	''' <summary>
	''' True for the form started normally. The copy created by "talvilix_RebuildMain" sets it to
	''' False. It decides whether a rebuild hides or closes this form, and whether FormClosing runs
	''' the exit sequence.
	''' </summary>
	Public IsTheCriticalForm As Boolean = True
	Private Sub BuildNavigationMenu()

		expNav.Groups.Clear()

		' With no navigation groups defined, a structure message is shown and the "NavigationBar"
		' toolbar is hidden instead of building anything.
		If talvilixAppVars.ThisApp.NavigationGroups Is Nothing Then
			briteZoGeneral.ShowAppStructureMissingCategory("NavigationGroup")
			tlbManager.Toolbars("NavigationBar").Visible = False
		Else
			For Each navGrp As talvilixNavigationGroup In talvilixAppVars.ThisApp.NavigationGroups.Items
				' Each group is built in the classic link-control form unless the application's UI
				' style is IG2016.
				If talvilixAppVars.ThisApp Is Nothing OrElse talvilixAppVars.ThisApp.UIStyle <> briteZoApp.UIStyleOption.IG2016Style Then
					AddNavigationGroup(navGrp)
				Else
					AddNavigationGroupUsingIG2016Style(navGrp)
				End If
			Next
		End If
	End Sub
	''' <summary>
	''' This is the old Navigation Bar format
	''' </summary>
	''' <param name="NavigationGroup"></param>
	Private Sub AddNavigationGroup(NavigationGroup As talvilixNavigationGroup)

		' Each group's container holds up to two talvilixLinkGroup controls, one for Views and one
		' for Links.
		Dim grp As UltraExplorerBarGroup
		Dim grpCtl As talvilixUserControls.talvilixLinkGroup = Nothing
		Dim links As talvilixNavigationLinkCollection = Nothing
		Dim img As Image = Nothing
		Dim Caption As String = ""

		grp = expNav.Groups.Add("grp_" & _NavGroupCount.ToString, NavigationGroup.Text)

		' Runs Links (1) first and then Views (0). All controls are docked Top, and WinForms
		' places the last-added Top control at the top, so Views ends up above Links. This matches
		' the Views-then-Links order of the IG2016 builder.
		For ix As Int16 = 1 To 0 Step -1

			Select Case ix
				Case 0
					links = NavigationGroup.Views
					Caption = "Views"
				Case 1
					links = NavigationGroup.Links
					Caption = "Links"
			End Select

			' A collection that is Nothing adds no control, so a group with neither collection is
			' left empty.
			If Not links Is Nothing Then
				grpCtl = New briteZo.talvilixUserControls.talvilixLinkGroup(Caption)
				With grpCtl
					For Each lk As fenmeVex.talvilixNavigationLink In links.Items
						img = Nothing
						img = talvilixAppVars.ThisApp.GetImage(lk.Image)
						' Tag layout is "type#target#parameter#extradata#customdll", for example
						' "3#Invoices#x##". Byte.Parse accepts only a whole number 0-255 as the
						' type, and normalises "03" to "3". talvilixLink is built back from this
						' string.
						.AddLink(lk.Text, Byte.Parse(lk.Type).ToString & "#" & lk.Target & "#" & lk.Parameter & "#" & lk.ExtraData & "#" & lk.CustomDll, img)
					Next
					' Every link control raises its clicked tag back to NavigationLinkClicked,
					' which rebuilds the talvilixLink from the tag string.
					AddHandler .talvilix_LinkClicked, AddressOf NavigationLinkClicked
				End With

				grp.Container.Controls.Add(grpCtl)
				grpCtl.Dock = DockStyle.Top
			End If
		Next
		' Raised even for an empty group, so group keys never repeat.
		_NavGroupCount += 1
	End Sub

	''' <summary>
	''' IG2016 layout: links become plain explorer bar items directly in the group instead of user
	''' controls, and clicks arrive through expNav_ItemClick.
	''' </summary>
	Private Sub AddNavigationGroupUsingIG2016Style(NavigationGroup As talvilixNavigationGroup)
		Dim grp As UltraExplorerBarGroup
		Dim links As talvilixNavigationLinkCollection = Nothing
		' The caption gets a line break followed by a space, which gives the header a second line.
		grp = expNav.Groups.Add("grp_" & _NavGroupCount.ToString, NavigationGroup.Text & vbNewLine & " ")
		For ix As Int16 = 0 To 1
			Select Case ix
				Case 0
					links = NavigationGroup.Views
				Case 1
					links = NavigationGroup.Links
			End Select
			If links IsNot Nothing Then
				For Each lk As talvilixNavigationLink In links.Items
					Dim t As New UltraExplorerBarItem
					' The key is the link text, so two links with the same text in one group share
					' a key.
					t.Key = lk.Text
					t.Text = lk.Text
					' Same tag layout as the classic builder. expNav_ItemClick reads it back into
					' a talvilixLink.
					t.Tag = Byte.Parse(lk.Type).ToString & "#" & lk.Target & "#" & lk.Parameter & "#" & lk.ExtraData & "#" & lk.CustomDll
					t.Settings.AppearancesSmall.Appearance.Image = Nothing
					t.Settings.Height = 30
					t.Settings.AppearancesSmall.Appearance.Image = talvilixAppVars.ThisApp.GetImage(lk.Image)
					grp.Items.AddRange(New UltraExplorerBarItem() {t})
				Next
			End If
		Next
		_NavGroupCount += 1

		' Each new group starts collapsed and the first group is expanded again, so after all
		' groups are built only the first one is open.
		grp.Expanded = False
		expNav.Groups.Item(0).Expanded = True

		' Replaced on every call; the last filter assigned is the one that stays.
		expNav.DrawFilter = New briteZo.talvilixUserControls.NoRowBordersDrawFilter
	End Sub
	''' <summary>
	''' Handler for clicking on a navigation link
	''' </summary>
	''' <param name="Tag"></param>
	Private Sub NavigationLinkClicked(Tag As String)
		' No key field data is passed for navigation clicks.
		OpenLinkTarget(New talvilixLink(Tag), "")

	End Sub
	''' <summary>
	''' Builds all toolbars defined for the application
	''' </summary>
	Private Sub BuildToolbars()

		' The missing-structure message is shown, but building still continues when the toolbar collection exists.
		If IsNothing(talvilixAppVars.ThisApp.Toolbars) OrElse IsNothing(talvilixAppVars.ThisApp.Toolbars.Items) OrElse IsNothing(talvilixAppVars.ThisApp.Toolbars.Item("talvilix_Main")) Then
			briteZoGeneral.ShowAppStructureMissingObjectError("Toolbar", "talvilix_Main")
			If IsNothing(talvilixAppVars.ThisApp.Toolbars) OrElse IsNothing(talvilixAppVars.ThisApp.Toolbars.Items) Then Exit Sub
		End If
		For Each tb As talvilixToolbar In talvilixAppVars.ThisApp.Toolbars.Items
			BuildToolbar(tb)
		Next
		'Only make the rebuild toolbar button visible when we are debugging the application, otherwise hide it from users
		If Debugger.IsAttached Then
			' The visibility is applied through the application object rather than directly on
			' tlbManager.
			talvilixAppVars.ThisApp.SetToolbarItemVisibility("talvilix_Main", "talvilix_RebuildMain", True)
		Else
			talvilixAppVars.ThisApp.SetToolbarItemVisibility("talvilix_Main", "talvilix_RebuildMain", False)

		End If
	End Sub

	''' <summary>
	''' Builds an UltraToolbar, adds it to the ToolbarsManager and iterates through the talvilixToolbarItems to add them as controls
	''' </summary>
	''' <param name="Toolbar">Toolbar Object</param>
	Private Sub BuildToolbar(Toolbar As talvilixToolbar)

		' Uses And, not AndAlso, so ToolbarItems is read even when ID is Nothing. ToolbarItems
		' must therefore exist on every toolbar definition.
		If Not IsNothing(Toolbar.ID) And Not IsNothing(Toolbar.ToolbarItems.Items) Then

			' The toolbar's key is the definition ID, which HideAllToolbars and GetToolbarItem
			' later match against.
			Dim tlb As UltraToolbar = tlbManager.Toolbars.AddToolbar(Toolbar.ID)
			With tlb
				'Only the Main Toolbar can be visible by default
				.Visible = Toolbar.IsMainToolbar
				.ShowInToolbarList = False
				.DockedRow = 1
			End With

			For Each tbi As talvilixToolbarItem In Toolbar.ToolbarItems.Items
				AddToolbarItem(tlb, tbi)
			Next
		End If
	End Sub

	''' <summary>
	''' Adds a UltraToolbar Tool, given a ToolbarItem
	''' </summary>
	''' <param name="Toolbar">UltraToolbar to add Tool to</param>
	''' <param name="ToolbarItem">talvilixToolbarItem - definition of the item to add</param>
	Private Sub AddToolbarItem(ByRef Toolbar As UltraToolbar, ToolbarItem As talvilixToolbarItem)

		' Tool keys come from the "tlb_" prefix. GetToolbarItem adds the same prefix when a caller
		' passes a bare ID.
		Dim toolId As String = briteZoUI.GetToolId("tlb_", ToolbarItem.ID, _ToolbarCtlCount)
		Dim tlbTool As ToolBase = Nothing

		Select Case ToolbarItem.ControlType
			Case talvilixEnum.ToolbarControlTypes.Button
				With ToolbarItem
					' The tool is registered once in the manager's shared Tools collection, and
					' then an instance is placed on this toolbar by key.
					Dim mnuTool As ButtonTool = briteZoUI.GetButtonTool(toolId, .Text, .Type, .Target, .Parameter, .ExtraData, .Image, .Tooltip, .Enabled, .CustomDll)
					tlbManager.Tools.Add(mnuTool)
					tlbTool = Toolbar.Tools.AddTool(mnuTool.Key)
				End With
			Case talvilixEnum.ToolbarControlTypes.ImageAndLabel

				Dim itm As New LabelTool(toolId)

				With itm.SharedProps
					' A spaced ampersand is doubled so it shows as text rather than marking a
					' mnemonic. For example, "Sales & Returns" becomes "Sales && Returns" and
					' displays as "Sales & Returns". Ampersands without spaces around them are
					' left as they are.
					If ToolbarItem.Text <> String.Empty Then .Caption = ToolbarItem.Text.Replace(" & ", " && ")
					If ToolbarItem.Image <> String.Empty Then
						Dim ic As Object = Nothing
						ic = talvilixAppVars.ThisApp.GetImage(ToolbarItem.Image)
						' GetImage can return Nothing. In that case the tool keeps no image while
						' still using the ImageAndText display style.
						If ic IsNot Nothing Then
							.AppearancesSmall.Appearance.Image = ic
							.AppearancesLarge.Appearance.Image = ic
						End If
					End If
					.DisplayStyle = ToolDisplayStyle.ImageAndText
					If ToolbarItem.Tooltip <> "" Then
						.ToolTipText = ToolbarItem.Tooltip
					End If
					.ShowInCustomizer = False
					.Enabled = ToolbarItem.Enabled


				End With
				tlbManager.Tools.Add(itm)
				tlbTool = Toolbar.Tools.AddTool(itm.Key)

		End Select
		' Sets the separator on this toolbar's instance of the tool, not on its shared properties.
		tlbTool.InstanceProps.IsFirstInGroup = ToolbarItem.NewGroup

	End Sub


	Public Sub SetToolbarVisibility(ToolbarId As String, Visible As Boolean)

		' An unknown toolbar ID is ignored.
		If tlbManager.Toolbars.IndexOf(ToolbarId) > -1 Then
			Dim ub As UltraToolbar = tlbManager.Toolbars.Item(ToolbarId)
			With ub
				.Visible = Visible
				' The column is set to the toolbar count (for example 4 when four toolbars exist),
				' which moves the toolbar toward the end of its docked row.
				.DockedColumn = tlbManager.Toolbars.Count
			End With
		End If
	End Sub

	''' <summary>
	''' The main toolbar, the main menu bar and "talvilix_NavBar" always stay visible.
	''' </summary>
	Public Sub HideAllToolbars()
		For Each tlb As UltraToolbar In tlbManager.Toolbars
			' Requires MainToolbar to be set on the toolbar collection, because its ID is read for
			' every toolbar.
			If tlb.Key <> talvilixAppVars.ThisApp.Toolbars.MainToolbar.ID Then
				If Not tlb.IsMainMenuBar Then
					If tlb.Key <> "talvilix_NavBar" Then
						tlb.Visible = False
					End If
				End If
			End If
		Next
	End Sub

	''' <summary>
	''' Public method to change the visibility of a toolbar item.
	''' </summary>
	''' <param name="ToolbarId"></param>
	''' <param name="ToolId"></param>
	''' <param name="Visible"></param>
	''' <remarks>
	''' Typically called by child forms when Tools are enabled/disabled
	''' </remarks>
	Public Sub SetToolbarItemVisibility(ToolbarId As String, ToolId As String, Visible As Boolean)
		' A missing toolbar or tool makes this, and the other setters below, do nothing.
		Dim t As ToolBase = GetToolbarItem(ToolbarId, ToolId)
		If t IsNot Nothing Then t.SharedProps.Visible = Visible

	End Sub

	Public Sub SetToolbarItemText(ToolbarId As String, ToolId As String, NewText As String)
		Dim t As ToolBase = GetToolbarItem(ToolbarId, ToolId)
		' The text is passed through TranslateText before it is shown. The tooltip setter below
		' does the same.
		If t IsNot Nothing Then t.SharedProps.Caption = talvilixAppVars.ThisApp.TranslateText(NewText)

	End Sub

	Public Sub SetToolbarItemTooltip(ToolbarId As String, ToolId As String, NewText As String)
		Dim t As ToolBase = GetToolbarItem(ToolbarId, ToolId)
		If t IsNot Nothing Then t.SharedProps.ToolTipText = talvilixAppVars.ThisApp.TranslateText(NewText)

	End Sub

	''' <summary>
	''' Sets the image to be used on the Toolbar item
	''' </summary>
	''' <param name="ToolbarId">The ToolbarID containing the Toolbarltem</param>
	''' <param name="ToolId">The ToolbarltemID to be amended</param>
	''' <param name="NewImage">The string representing the new Image</param>
	Public Sub SetToolbarItemImage(ToolbarId As String, ToolId As String, NewImage As String)

		Dim t As ToolBase = GetToolbarItem(ToolbarId, ToolId)
		If t IsNot Nothing Then
			Dim img As Object = Nothing
			' Unlike the ImageAndLabel build, the result is not checked, so a lookup that yields
			' Nothing clears the tool's current image.
			img = talvilixAppVars.ThisApp.GetImage(NewImage)
			With t
				.SharedProps.AppearancesSmall.Appearance.Image = img
				.SharedProps.AppearancesLarge.Appearance.Image = img
			End With
		End If

	End Sub

	Public Sub SetToolbarItemEnabled(ToolbarId As String, ToolId As String, IsEnabled As Boolean)
		Dim t As ToolBase = GetToolbarItem(ToolbarId, ToolId)
		If t IsNot Nothing Then t.SharedProps.Enabled = IsEnabled
	End Sub

	''' <summary>
	''' Lookups are by key on one toolbar. For example, ToolId "Save" becomes "tlb_Save", while
	''' "tlb_Save" is left as it is; the prefix check is case-sensitive. Callers change SharedProps,
	''' so every instance of the tool on any toolbar changes.
	''' </summary>
	Private Function GetToolbarItem(ToolbarId As String, ToolId As String) As ToolBase

		If ToolId.StartsWith("tlb_") = False Then ToolId = "tlb_" & ToolId

		If tlbManager.Toolbars.IndexOf(ToolbarId) > -1 AndAlso tlbManager.Toolbars.Item(ToolbarId).Tools.IndexOf(ToolId) > -1 Then
			GetToolbarItem = tlbManager.Toolbars.Item(ToolbarId).Tools.Item(ToolId)
		Else
			GetToolbarItem = Nothing
		End If

	End Function

	Public Sub UpdateOpenFormToolbars()
		Dim cf As talvilixChildForm
		' Asks each open talvilixChildForm to reapply its own toolbar state; other MDI children
		' are skipped.
		For Each f As Form In Me.MdiChildren
			If TypeOf (f) Is talvilixChildForm Then
				cf = f
				cf.SetToolbars()
			End If
		Next
	End Sub

	Private Sub tlbManager_ToolClick(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles tlbManager.ToolClick
		' Every toolbar tool click comes through here, including menu bar tools added by
		' briteZoUI.AddMenu.
		ProcessToolbarLink(e.Tool)
	End Sub


	Public Sub ProcessToolbarLink(Tool As ToolBase)
		' Only button tools act. Label tools and other kinds ignore clicks.
		If TypeOf Tool Is ButtonTool Then

			' The tag is read from the root tool returned by briteZoUI.GetRootTool, and
			' talvilixLink parses it.
			Dim s As String = briteZoUI.GetRootTool(Tool).Tag
			Dim lk As New talvilixLink(s)
			OpenLinkTarget(lk, "")
		End If
	End Sub

	Public Sub OpenLinkTarget(Link As talvilixLink, Optional KeyFieldData As String = "", Optional Data As Object = Nothing)

		' A link with an empty target does nothing.
		If Link.Target <> "" Then
			' Reserved "talvilix_" targets are handled here. Any other target is dispatched by its
			' ItemType below.
			Dim CoreTarget As Boolean = True
			Select Case Link.Target
				Case "talvilix_Home"
					GoToHomePage()
				Case "talvilix_ExitApp"
					Me.Close()
				Case "talvilix_ToggleNavBar"
					ToggleNavigationBar()
				Case "talvilix_Help_Contents", "talvilix_Help_Index", "talvilix_Help_Search", "talvilix_Help_CurrPage", "talvilix_Help_Faq", "talvilix_Help_Support"
					talvilixAppVars.ThisApp.ProcessHelpLink(Link.Target)
				Case "talvilix_About"
					ShowAbout()
				Case "talvilix_ConnSetting"
					talvilixAppVars.ThisApp.OpenConnectionSettings()
				Case "talvilix_SendEmail"
					talvilixAppVars.ThisApp.LoadEmailEditor()

				Case "talvilix_ChangePassword"
					talvilixAppVars.ThisApp.ChangePassword()

				Case "talvilix_HashPasswords"
					talvilixAppVars.ThisApp.HashAllPasswords()

				Case "talvilix_RebuildMain"
					' Reloads the configuration and opens a fresh main form, which becomes
					' talvilixAppVars.MainFormRef.
					talvilixAppVars.ThisApp.SetFullConfigurationData()
					Dim f As New talvilixMain
					f.IsTheCriticalForm = False
					talvilixAppVars.MainFormRef = f
					f.Show()

					' The startup form is only hidden, because closing it would run the exit
					' sequence in FormClosing. A rebuilt copy is closed instead: its FormClosing
					' returns early because MainFormRef already points to the newer form.
					If Me.IsTheCriticalForm = True Then
						Me.Hide()
					Else
						Me.Close()
					End If
				Case "talvilix_CloseAllTabs"
					CloseAllTabs()
				Case "talvilix_RolesAndAccessLevelReport"
					Dim res As Boolean = talvilixAppVars.ThisApp.LoadRolesAndAccessLevelReport()
					If res = False Then
						Exit Sub
					End If
				Case Else
					CoreTarget = False
			End Select

			' Non-reserved targets are dispatched by the item type that talvilixLink takes from
			' the tag's first field.
			If CoreTarget = False Then
				Select Case Link.ItemType
					Case talvilixMenuItemBase.ItemTypes.Browse
						talvilixAppVars.ThisApp.LoadChildForm(Link.Target, Link.Parameter, Link.ExtraData, Link.CustomDll, KeyFieldData, Data)
					Case talvilixMenuItemBase.ItemTypes.Form
						If Not talvilixAppVars.ThisApp.OpenForm(Link.Target, True, False, False, Nothing, Nothing, False, Link.Parameter, False, Link.ExtraData, Link.CustomDll) Then talvilixAppVars.ThisApp.LoadChildForm(Link.Target, Link.Parameter, Link.ExtraData, Link.CustomDll, KeyFieldData, Data) ' a target naming no form class is a child form ID (the home page's links)

					Case talvilixMenuItemBase.ItemTypes.Url
						talvilixAppVars.ThisApp.OpenUrl(Link.Target)
					Case talvilixMenuItemBase.ItemTypes.Toolbar
						' Needs an active child that is a talvilixChildForm.
						CType(Me.ActiveMdiChild, talvilixChildForm).ProcessToolbarClick(Link.Target, Link.Parameter)
					Case talvilixMenuItemBase.ItemTypes.CustomFunction
						talvilixAppVars.ThisApp.CallCustomDllFunction(Link.CustomDll, Link.Target, Link.Parameter, Link.ExtraData)
					Case talvilixMenuItemBase.ItemTypes.KeyDataBrowse
						' The KeyData types act only when a custom DLL is named. The active
						' child's key data takes the place of Link.Parameter, and a Nothing key
						' does nothing.
						If Link.CustomDll <> "" Then
							Dim key As String = CType(Me.ActiveMdiChild, talvilixChildForm).GetKeyData
							If Not IsNothing(key) Then talvilixAppVars.ThisApp.LoadChildForm(Link.Target, key, "", Link.CustomDll, "")
						End If
					Case talvilixMenuItemBase.ItemTypes.KeyDataFunction
						If Link.CustomDll <> "" Then
							Dim key As String = CType(Me.ActiveMdiChild, talvilixChildForm).GetKeyData
							If Not IsNothing(key) Then talvilixAppVars.ThisApp.CallCustomDllFunction(Link.CustomDll, Link.Target, key, "")
						End If
					Case talvilixMenuItemBase.ItemTypes.KeyDataForm
						If Link.CustomDll <> "" Then
							Dim key As String = CType(Me.ActiveMdiChild, talvilixChildForm).GetKeyData
							If Not IsNothing(key) Then talvilixAppVars.ThisApp.OpenForm(Link.Target, True, False, False, Nothing, Nothing, False, key, False, "", Link.CustomDll)
						End If

				End Select
			End If
		End If
	End Sub

	Private Sub CloseAllTabs()
		' Walks backwards because closing a tab removes it from the collection. For example, with
		' tabs [Home, Orders, Stock], index 2 and then index 1 are closed, and Home at index 0
		' stays. Only the first tab group is affected.
		For ix As Int32 = mdiManager.TabGroups(0).Tabs.Count - 1 To 0 Step -1
			' The home tab is recognised by its displayed text, compared case-insensitively with
			' "home".
			If mdiManager.TabGroups(0).Tabs(ix).TextResolved.ToLowerInvariant <> "home" Then
				mdiManager.TabGroups(0).Tabs(ix).Close()
			End If
		Next
	End Sub

	Private Sub GoToHomePage()
		Dim f As talvilixDashboard = GetHomePageForm()
		If Not f Is Nothing Then f.Activate()
	End Sub

	Public Function GetHomePageForm() As talvilixDashboard
		If Me.MdiChildren Is Nothing OrElse Me.MdiChildren.Length = 0 Then
			Return Nothing
		Else
			' Returns the first MDI child only when it is a talvilixDashboard, and Nothing
			' otherwise. LoadDashboard opens the dashboard as the last step of Load.
			Return TryCast(Me.MdiChildren(0), talvilixDashboard)
		End If
	End Function

	Private Sub ToggleNavigationBar()
		' Does nothing in the IG2016 style.
		If talvilixAppVars.ThisApp.UIStyle <> briteZoApp.UIStyleOption.IG2016Style Then
			tlbManager.Toolbars.Item("talvilix_NavBar").Visible = Not tlbManager.Toolbars.Item("talvilix_NavBar").Visible
		End If
	End Sub

	''' <summary>
	''' Closes and disposes every MDI child. MdiChildren is read once as an array, so closing forms
	''' inside the loop does not disturb it. Returns True on every path.
	''' </summary>
	Private Function ExitApplication() As Boolean
		SetStatusBarText("{Exit} ...")

		For Each f As Form In Me.MdiChildren
			f.Close()
			f.Dispose()
		Next
		Return True
	End Function
	''' <summary>
	''' Displays the systems AboutBox
	''' </summary>
	Public Sub ShowAbout()

		Dim a As talvilixAboutBox = New talvilixAboutBox
		' ShowDialog does not dispose the form when it closes, so it is disposed explicitly.
		a.ShowDialog()
		a.Dispose()
	End Sub


	Private Sub talvilixMain_Load(sender As Object, e As EventArgs) Handles Me.Load

		'Changes for the new IG UI
		If Not talvilixAppVars.ThisApp Is Nothing AndAlso talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
			mdiManager.ViewStyle = Infragistics.Win.UltraWinTabbedMdi.ViewStyle.VisualStudio2005
			tlbManager.Style = ToolbarStyle.VisualStudio2005
			stsMain.ViewStyle = Infragistics.Win.UltraWinStatusBar.ViewStyle.Office2003
			expNav.ViewStyle = UltraExplorerBarViewStyle.VisualStudio2005
			expNav.Style = UltraExplorerBarStyle.ExplorerBar
			expNav.Margins.Top = 0
			expNav.Margins.Right = 0
			expNav.Margins.Bottom = 0
			expNav.Margins.Left = 0
			expNav.GroupSpacing = 0
			expNav.AnimationEnabled = False
			expNav.BorderStyle = Infragistics.Win.UIElementBorderStyle.None

			mdiManager.BorderStyle = Infragistics.Win.UltraWinTabbedMdi.MdiClientBorderStyle.Solid

			tlbManager.Appearance.FontData.SizeInPoints = 9.0!

			mdiManager.TabGroupSettings.TabAreaAppearance.BackColor = talvilixAppVars.ThisApp.ColourScheme1
			mdiManager.TabGroupSettings.CloseButtonLocation = Infragistics.Win.UltraWinTabs.TabCloseButtonLocation.HeaderArea

		Else
			' Old style
			mdiManager.ViewStyle = Infragistics.Win.UltraWinTabbedMdi.ViewStyle.VisualStudio2005
			tlbManager.Style = ToolbarStyle.Office2003
			stsMain.ViewStyle = Infragistics.Win.UltraWinStatusBar.ViewStyle.Office2003
			expNav.ViewStyle = UltraExplorerBarViewStyle.Office2003
			expNav.GroupSettings.Style = GroupStyle.Office2007
			expNav.Style = UltraExplorerBarStyle.Toolbox
		End If


		If Not Me.DesignMode Then
			Me.Text = GetFormTitle()
			Me.Icon = talvilixAppVars.ThisApp.GetApplicationIcon
			' The build order is menu, toolbars, navigation, status bar, then dashboard. The
			' status bar reads CurrentUser, so a user must already be set.
			BuildMainMenu()
			BuildToolbars()
			BuildNavigationMenu()
			SetStatusBar()
			LoadDashboard()
		End If


	End Sub

	Private Function GetFormTitle() As String
		If talvilixAppVars.ThisApp.IsMultiCompany = True Then
			' For example "Payroll - North Ltd" when multi-company, or just the application name
			' otherwise.
			GetFormTitle = talvilixAppVars.ThisApp.Name & " - " & talvilixAppVars.ThisApp.CurrentUser.Company.Name
		Else
			GetFormTitle = talvilixAppVars.ThisApp.Name
		End If

	End Function

	Private Sub talvilixMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

		' Rebuilt copies that are no longer the current main form close without ending the
		' session.
		If Me.IsTheCriticalForm = False AndAlso talvilixAppVars.MainFormRef IsNot Me Then Exit Sub

		If ExitApplication() = False Then
			e.Cancel = True
		End If

		' Any failure while ending the session is swallowed, so closing always goes ahead.
		Try
			Dim ac As New AppClosing
			ac.Show()
			Me.Cursor = Cursors.WaitCursor
			' Lets the AppClosing window paint before the thread blocks on the wait below.
			Application.DoEvents()

			Dim tasks(1) As Task
			tasks(0) = Task.Run(Sub() fenmeVex.talvilixWs.CloseAuthenticatedSession())
			tasks(1) = Task.Run(Sub() System.Threading.Thread.Sleep(10000))
			' Ending the session is raced against a 10-second sleep. WaitAny returns on whichever
			' finishes first, so closing waits at most about 10 seconds.
			Task.WaitAny(tasks)
		Catch ex As Exception

		End Try

	End Sub

	Private Sub talvilixMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
		' Shows the window size, such as "1024 x 768", only in the normal window state; it is
		' cleared when maximised or minimised.
		If Me.WindowState <> FormWindowState.Maximized And Me.WindowState <> FormWindowState.Minimized Then
			stsMain.Panels("Activity").Text = Me.Width & " x " & Me.Height
		Else
			stsMain.Panels("Activity").Text = ""
		End If

	End Sub


	''' <summary>
	''' Creates the main menu structure and populates the menus
	''' </summary>
	Private Sub BuildMainMenu()

		tlbManager.Toolbars.Item("talvilix_MenuBar").Tools.Clear()

		If IsNothing(talvilixAppVars.ThisApp.Menus) OrElse IsNothing(talvilixAppVars.ThisApp.Menus.MainMenu) Then
			' The error is shown, and the menu is not built.
			briteZoGeneral.ShowAppStructureError("Unable to locate Main Menu. There should be one Menu with IsMainMenu set to true")
			Exit Sub

		End If
		briteZoUI.AddMenu(tlbManager, talvilixAppVars.ThisApp.Menus.MainMenu.ID, "talvilix_MenuBar")

	End Sub


	''' <summary>
	''' Adds information into the correct StatusBar Panel
	''' </summary>
	Private Sub SetStatusBar()

		Dim StatusBarPanel As String = ""
		Dim InfoValue As String = ""

		' Requires CurrentUser to be set; each panel is filled from this user.
		Dim u As fenmeVex.IUser = talvilixAppVars.ThisApp.CurrentUser

		For AreaIx As Byte = 0 To 4
			Select Case AreaIx
				Case 0
					StatusBarPanel = "UserName"
					InfoValue = u.FullName & " (" & u.LogCode & ")"
				Case 1
					StatusBarPanel = "UserNo"
					InfoValue = u.UserNumber.ToString
				Case 2
					StatusBarPanel = "AccessLevel"
					' Roles are shown when present; otherwise the numeric access level is shown.
					If String.IsNullOrWhiteSpace(u.RolesAsString) Then
						InfoValue = u.AccessLevel.ToString
					Else
						InfoValue = u.RolesAsString
					End If
				Case 3
					StatusBarPanel = "CompanyCode"
					InfoValue = u.CompanyCode & " (" & u.CompanyNumber.ToString & ")"
			End Select
			stsMain.Panels(StatusBarPanel).Text = InfoValue
		Next
		u = Nothing

	End Sub

	Public Sub SetStatusBarText(Text As String)
		With stsMain
			.Panels("Activity").Text = talvilixAppVars.ThisApp.TranslateText(Text)
			' Repaints at once, so the text appears even when the caller is about to block, as
			' ExitApplication is.
			.Refresh()
		End With
	End Sub

	''' <summary>
	''' Loads the Dashboard
	''' </summary>
	Private Sub LoadDashboard()

		' The home page needs a child form definition with ID "talvilix_Home"; without it a
		' structure error is shown and no dashboard opens.
		If IsNothing(talvilixAppVars.ThisApp.ChildForms) OrElse IsNothing(talvilixAppVars.ThisApp.ChildForms("talvilix_Home")) Then
			briteZoGeneral.ShowAppStructureMissingObjectError("ChildForm", "talvilix_Home")
			Exit Sub
		End If
		Dim cfDef As fenmeVex.talvilixChildForm = talvilixAppVars.ThisApp.ChildForms("talvilix_Home")
		If Not cfDef Is Nothing Then

			Dim f As talvilixDashboard = Nothing
			' f is used right after this call, which relies on OpenForm filling it in through that
			' argument.
			talvilixAppVars.ThisApp.OpenForm("talvilixDashboard", False, False, True, Me, f, False, "", False, "", "")
			' Named "frmHome" so the dashboard can be identified among the MDI children.
			f.Name = "frmHome"

			f.ChildFormInst = cfDef

		End If
	End Sub

	Private Sub stsMain_Click(sender As Object, e As EventArgs) Handles stsMain.Click
		stsMain.Panels("Activity").Text = ""
	End Sub

	''' <summary>
	''' Makes the bar behave like an accordion: every other expanded group collapses when one starts
	''' expanding.
	''' </summary>
	Private Sub expNav_GroupExpanding(sender As Object, e As CancelableGroupEventArgs) Handles expNav.GroupExpanding
		Dim udg As UltraExplorerBarGroup
		For Each udg In expNav.Groups

			If udg.Expanded = True Then
				If e.Group Is udg Then
				Else
					udg.Expanded = False
				End If
			End If

		Next
	End Sub

	Private Sub expNav_ItemClick(sender As Object, e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles expNav.ItemClick
		Dim lnk As New talvilixLink(CStr(e.Item.Tag))
		Dim handled As Boolean = False
		' The application override gets the first chance at the click. If it sets handled to True,
		' the link is not opened here.
		talvilixAppVars.ThisApp.Override.NavigationLink_Click(lnk, handled)
		If handled = False Then
			' A fresh link is built from the tag, so changes the override makes to lnk do not
			' reach OpenLinkTarget.
			OpenLinkTarget(New talvilixLink(CStr(e.Item.Tag)), "")
		End If
	End Sub
End Class
End Namespace
