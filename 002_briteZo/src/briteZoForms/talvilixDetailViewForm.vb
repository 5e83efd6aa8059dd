' Hosts a tabbed detail view for one record, or for a new record when the key is empty, where each
' tab holds either a data-entry control or a list grid. Build sets the header and, on its first
' run only, creates the tab controls through AddTab, which records each kept tab in an array whose
' positions match tabMain's. PopulateTabs then walks that array and gives each control its data
' form or data view, with the current key substituted in. Toolbar clicks and Ctrl+S lead to
' SaveData, which saves the entry control, refreshes the owning grid, saves editable child grids
' and then stays, closes, reopens as edit or starts another new record. Record navigation and
' closing both pass through TestIfSaved, so the user is asked before unsaved changes are lost.
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabs
Imports Infragistics.Win.UltraWinTabControl
Imports C1.Win.C1FlexGrid
Imports fenmeVex
Imports briteZo.talvilixUserControls

Namespace briteZoForms
Public Class talvilixDetailViewForm
    Inherits briteZoForms.talvilixChildForm

#Region "Private Enums"
    ''' <summary>
    ''' Chooses what SaveData does after a successful save; the toolbar Parameter text is converted
    ''' to it, so "1" means save then close.
    ''' </summary>
    Public Enum SaveDataEnum As Byte
        Save = 0
        SaveAndClose = 1
        SaveAndNext = 2
    End Enum
#End Region

#Region "Private Properties"
    Private _DetailViewInst As talvilixDetailView
    Private _KeyFieldData As String
    Private _DataFormStaticValues As Hashtable
    ''' <summary>
    ''' Grid this form was opened from; it is used for record navigation, for "@" static values and
    ''' for the refresh after saving, and it is set to Nothing when a call on it throws.
    ''' </summary>
    Private _OwnerGrid As talvilixDataGrid
    ''' <summary>
    ''' Tabs actually kept by AddTab, in the order they were added to tabMain, so index X here
    ''' matches tabMain.Tabs(X) in PopulateTabs and SaveData.
    ''' </summary>
    Private _TabsAdded As talvilixTab()
    ''' <summary>
    ''' True until the end of the first Build; it decides whether tabs are created and whether grids
    ''' are built or only refetch their data.
    ''' </summary>
    Private _FirstBuild As Boolean = True
    Private _IsClone As Boolean = False
    ''' <summary>
    ''' Entry control of the last Detail tab that passed the read-role test; it stays Nothing when
    ''' no such tab exists.
    ''' </summary>
    Private _ctlData As talvilixDataEntry
#End Region

#Region "Public Properties"
    <Category("TALVILIX")>
    Public Property DetailViewInst As talvilixDetailView
        Get
            Return _DetailViewInst
        End Get
        Set(value As talvilixDetailView)
            _DetailViewInst = value
        End Set
    End Property
    <Category("TALVILIX")>
    Public ReadOnly Property IsAddNew As Boolean
        Get
            ' Nothing and an empty key both count as add-new, since VB string equality treats
            ' Nothing as "".
            Return CBool(IIf(_KeyFieldData = "", True, False))
        End Get
    End Property
    <Category("TALVILIX")>
    Public Property KeyFieldData As String
        Get
            Return _KeyFieldData
        End Get
        Set(value As String)
            _KeyFieldData = value
        End Set
    End Property
    <Category("TALVILIX")>
    Public Property IsClone As Boolean
        Get
            Return _IsClone
        End Get
        Set(value As Boolean)
            _IsClone = value
        End Set
    End Property
    <Category("TALVILIX")>
    Public Property DataFormStaticValues As Hashtable
        Get
            Return _DataFormStaticValues
        End Get
        Set(value As Hashtable)
            _DataFormStaticValues = value
        End Set
    End Property
    <Category("TALVILIX")>
    Public Property OwnerGrid As talvilixDataGrid
        Get
            Return _OwnerGrid
        End Get
        Set(value As talvilixDataGrid)
            _OwnerGrid = value
        End Set
    End Property
    <Category("TALVILIX")>
    Public ReadOnly Property DataEntryInst As talvilixDataEntry
        Get
            Return _ctlData
        End Get
    End Property
#End Region

#Region "Event Overrides"
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        ' With custom DPI settings the tab control is docked to fill the form; the Office2003 tab
        ' style is applied unless the app uses the IG2016 UI style, and also when no app instance
        ' exists.
        If IsUsingCustomDpiSettings = True Then
            tabMain.Dock = DockStyle.Fill
        End If

        If Not talvilixAppVars.ThisApp Is Nothing Then
            If talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then

            Else
                tabMain.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003
            End If
        Else
            tabMain.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003
        End If

    End Sub
#End Region

#Region "Private/Public Methods"
    Public Overrides Sub Build()
        Dim _Tab As talvilixTab

        'build header   
        MyBase.Build()

        'subsequent times
        Header = _DetailViewInst.Title & " : "
        ' With a title of "Orders", a new record shows "Orders : {AddNew}" and an existing one
        ' shows "Orders : " followed by the display text for the key.
        If IsAddNew Then
            Header &= "{AddNew}"
        Else
            Header = Header & _DetailViewInst.GetDisplayText(_KeyFieldData)
        End If


        'first time (can change)
        If _FirstBuild = True Then
            'clear tabs
            tabMain.Tabs.Clear()

            'add tabs to tabmain
            For Each _Tab In _DetailViewInst.Tabs.Items
                ' On add-new only tabs flagged ShowOnAddNew, plus every Detail tab, are offered;
                ' on later Builds the tab set from the first run is kept even if the key changes.
                If IsAddNew Then
                    If _Tab.ShowOnAddNew Or _Tab.ContentType = fenmeVex.talvilixChildForm.FormContentTypes.Detail Then
                        AddTab(_Tab)
                    End If
                Else
                    AddTab(_Tab)
                End If
            Next
        End If


        'add content
        PopulateTabs()

        'no longer first pass
        _FirstBuild = False

    End Sub
    ''' <summary>
    ''' Creates the tab page and its control for one tab definition. For List and Detail tabs,
    ''' whenever the content cannot be shown, the tab just added is removed and the method exits
    ''' before AddToAddedTabsCollection, which keeps the recorded array in step with tabMain.
    ''' </summary>
    Private Sub AddTab(ByVal Tab As talvilixTab)
        Dim _Tab As Infragistics.Win.UltraWinTabControl.UltraTab
        Dim _DataForm As talvilixDataForm
        Dim _ctlGrid As talvilixDataGrid
        Dim _DataView As talvilixDataView

        Select Case Tab.ContentType
            Case fenmeVex.talvilixChildForm.FormContentTypes.List
                'don't add lists if we are cloning
                If IsClone = True Then
                    Exit Sub
                End If

                _Tab = tabMain.Tabs.Add(Tab.ID, Tab.Title)
                ' The view fetched here only decides whether the tab is kept; PopulateTabs fetches
                ' its own copy to bind to the grid.
                _DataView = talvilixAppVars.ThisApp.DataViews.ItemCopy(Tab.ContentId)

                'do we have a data view? if so add the grid
                If Not _DataView Is Nothing Then
                    _ctlGrid = New cslUserControls.cslDataGrid

                    With _ctlGrid
                        If Not talvilixAppVars.ThisApp Is Nothing Then
                            ' The IG2016 style stretches the inner grid past its container edges:
                            ' it moves up 2 and left 1, and becomes 4 taller and 2 wider.
                            If talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
                                .grdData.Top = .grdData.Top - 2
                                .grdData.Height = .grdData.Height + 4
                                .grdData.Width = .grdData.Width + 2
                                .grdData.Location = New Point(.grdData.Location.X - 1, .grdData.Location.Y)
                            End If
                        End If

                        .ParentDetailViewForm = Me
                        .HasBorder = False
                        .Dock = DockStyle.Fill
                    End With

                    _Tab.TabPage.Controls.Add(_ctlGrid)
                Else
                    tabMain.Tabs.Remove(_Tab)
                    Exit Sub
                End If
            Case fenmeVex.talvilixChildForm.FormContentTypes.Detail
                _Tab = tabMain.Tabs.Add(Tab.ID, Tab.Title)
                ' Item is enough here because this data form is only checked for existence and
                ' read permissions, not bound.
                _DataForm = talvilixAppVars.ThisApp.DataForms.Item(Tab.ContentId)
                If _DataForm Is Nothing Then
                    tabMain.Tabs.Remove(_Tab)
                    Exit Sub
                End If

                ' Tabs whose data form fails the read-role and read-level test are dropped rather
                ' than shown empty.
                If talvilixUIGeneral.TestRolesAndAccessLevels(_DataForm.ReadRoles, _DataForm.ReadLevel) = True Then
                    ' Each passing Detail tab replaces _ctlData, so when there are several Detail
                    ' tabs the last one is what SaveData, the toolbars and the closing checks use.
                    _ctlData = New cslUserControls.cslDataEntry

                    With _ctlData
                        .ParentDetailViewForm = Me
                        .Dock = DockStyle.Fill
                        .ParentChildForm = Me
                    End With
                    _Tab.TabPage.Controls.Add(_ctlData)
                Else
                    tabMain.Tabs.Remove(_Tab)
                    Exit Sub
                End If
        End Select

        AddToAddedTabsCollection(Tab)
    End Sub
    Private Sub AddToAddedTabsCollection(ByVal Tab As talvilixTab)
        ' Grows the array by one on each call: Nothing becomes length 1, and length n becomes n+1
        ' with the existing entries kept; the new tab goes in the last slot.
        If _TabsAdded Is Nothing Then
            ReDim _TabsAdded(0)
        Else
            ReDim Preserve _TabsAdded(_TabsAdded.GetLength(0))
        End If

        _TabsAdded(_TabsAdded.GetUpperBound(0)) = Tab
    End Sub
    ''' <summary>
    ''' Fills or refreshes the control of every recorded tab; it runs on each Build, so controls may
    ''' already hold content from an earlier record.
    ''' </summary>
    Private Sub PopulateTabs()
        Dim _DataForm As talvilixDataForm
        Dim _DataView As talvilixDataView
        Dim _Tab As talvilixTab
        Dim _DataFormStaticValuesEntry As DictionaryEntry
        Dim _ctlGrid As talvilixDataGrid

        If Not _TabsAdded Is Nothing Then
            ' X indexes both _TabsAdded and tabMain.Tabs, which relies on AddTab adding to both in
            ' step.
            For X As Byte = 0 To _TabsAdded.GetUpperBound(0)
                _Tab = _TabsAdded(X)
                Select Case _Tab.ContentType
                    Case fenmeVex.talvilixChildForm.FormContentTypes.Detail
                        ' The data form from ItemCopy takes this pass's key and clone flag before
                        ' static values are added.
                        _DataForm = talvilixAppVars.ThisApp.DataForms.ItemCopy(_Tab.ContentId)
                        _DataForm.KeyFieldData = Me.KeyFieldData
                        _DataForm.IsClone = _IsClone

                        'static values from tab
                        If Not _Tab.DataFormStaticValues Is Nothing Then
                            For Each _DataFormStaticValuesEntry In _Tab.DataFormStaticValues
                                ' DictionaryEntry is a structure, so this assignment changes only
                                ' the loop copy; the tab's hashtable keeps its {KeyField}
                                ' placeholder, which is substituted again on the next Build.
                                _DataFormStaticValuesEntry.Value = _DataFormStaticValuesEntry.Value.ToString.Replace("{KeyField}", KeyFieldData)
                                _DataForm.AddStaticValue(_DataFormStaticValuesEntry.Key, _DataFormStaticValuesEntry.Value)
                            Next
                        End If

                        'static values from detail view (which may add/overwrite)
                        If Not DataFormStaticValues Is Nothing Then
                            For Each _DataFormStaticValuesEntry In DataFormStaticValues
                                _DataFormStaticValuesEntry.Value = _DataFormStaticValuesEntry.Value.ToString.Replace("{KeyField}", KeyFieldData)
                                _DataForm.AddStaticValue(_DataFormStaticValuesEntry.Key, _DataFormStaticValuesEntry.Value)
                            Next
                        End If

                        ' The entry control that AddTab placed on the page is its first control.
                        With CType(tabMain.Tabs(X).TabPage.Controls(0), talvilixDataEntry)
                            If Not .DataFormInst Is Nothing Then
                                ' When rebuilding, control references held by the previous data
                                ' form are merged into the new one before it replaces the old.
                                _DataForm.MergeControlReferences(.DataFormInst)
                            End If

                            .DataFormInst = _DataForm
                            .Build()

                            ' The data is built with the source key, and then the key is cleared
                            ' on the data form only; this form's KeyFieldData and header stay
                            ' unchanged.
                            If _IsClone = True Then
                                .DataFormInst.KeyFieldData = ""
                            End If
                        End With

                    Case fenmeVex.talvilixChildForm.FormContentTypes.List
                        _DataView = talvilixAppVars.ThisApp.DataViews.ItemCopy(_Tab.ContentId)

                        'add the parent record constraint
                        If _Tab.GridConstraints IsNot Nothing Then
                            For Each _DataFormStaticValuesEntry In _Tab.GridConstraints
                                ' The key becomes a quoted SQL literal with its quotes doubled:
                                ' the key O'Neil gives 'O''Neil', and a Nothing key gives ''.
                                _DataFormStaticValuesEntry.Value = _DataFormStaticValuesEntry.Value.ToString.Replace("{KeyField}", "'" & If(KeyFieldData, "").Replace("'", "''") & "'")
                                _DataView.AddSqlConstraint(_DataFormStaticValuesEntry.Key, _DataFormStaticValuesEntry.Value)
                            Next
                        End If

                        'add static values
                        If Not _Tab.DataFormStaticValues Is Nothing Then
                            Dim _SVHash As New Hashtable(_Tab.DataFormStaticValues.Count)
                            Dim _SVKey As String
                            Dim _SVValue As String
                            Dim _SVReplace As Boolean
                            Dim _SVField As String

                            For Each _DataFormStaticValuesEntry In _Tab.DataFormStaticValues
                                _SVValue = _DataFormStaticValuesEntry.Value.ToString
                                _SVReplace = True

                                ' A value such as "@CustomerId" names a column of the owner grid's
                                ' selected row; every "@" is stripped to get the field name, and
                                ' that row's value is used instead. This path needs _OwnerGrid to
                                ' be set.
                                If _SVValue.StartsWith("@") Then
                                    _SVField = _DataFormStaticValuesEntry.Value.ToString.Replace("@", "")
                                    _SVValue = _OwnerGrid.GetSelected(_SVField)

                                    'if field has @ prefix then ensure we add only when it matches the row selected in the grid
                                    If _OwnerGrid.GetSelectedKey.ToLower <> If(KeyFieldData, "").ToLower Then
                                        _SVReplace = False
                                    End If
                                End If

                                ' Substitution runs after the "@" lookup, so a looked-up value
                                ' that contains {KeyField} is also replaced.
                                _SVValue = _SVValue.Replace("{KeyField}", KeyFieldData)
                                If _SVReplace = True Then _SVHash.Add(_DataFormStaticValuesEntry.Key, _SVValue)
                            Next

                            ' A new hashtable is built instead of editing the tab's own, so "@"
                            ' entries dropped for a mismatched row stay available on later passes.
                            _DataView.DataFormStaticValues = _SVHash
                        End If

                        _ctlGrid = CType(tabMain.Tabs(X).TabPage.Controls(0), talvilixDataGrid)

                        If Not talvilixAppVars.ThisApp Is Nothing Then
                            ' The IG2016 style removes the borders from the grid and the page and
                            ' switches the tab control to the default view style.
                            If talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
                                _ctlGrid.BorderStyle = BorderStyle.None
                                tabMain.Tabs(X).TabPage.BorderStyle = BorderStyle.None
                                tabMain.Tabs(X).TabPage.Controls(0).Dock = DockStyle.Fill

                                UltraTabPageControl1.Location = New Point(0, 0)

                                tabMain.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Default
                            End If
                        End If

                        ' The app-level override receives the data view and the grid before they
                        ' are bound, so any layout it sets is in place for the first Build.
                        talvilixAppVars.ThisApp.Override.DataView_InitialiseLayout(_DataView, _ctlGrid)

                        With _ctlGrid
                            .DataViewInst = _DataView
                            ' Grids are fully built once; later passes, such as record moves or
                            ' save-and-next, only refetch data under the new constraints.
                            If _FirstBuild Then
                                .Build()
                            Else
                                .GetData(False, False)
                            End If
                        End With

                End Select
            Next
        End If
    End Sub
    ''' <summary>
    ''' Shows the toolbars for the entry control, for the detail view and, on a List tab, for its
    ''' grid; tabMain_SelectedTabChanged hides all toolbars first, so only those of the current tab
    ''' remain.
    ''' </summary>
    Public Overrides Sub SetToolbars()
        Dim _Tab As talvilixTab
        Dim _ContentType As fenmeVex.talvilixChildForm.FormContentTypes

        'safeguard
        If tabMain.SelectedTab Is Nothing Then
            Exit Sub
        End If

        'turn on detail view toolbars
        If Not _ctlData Is Nothing Then
            _ctlData.ShowToolbar()
        End If

        If _DetailViewInst.ToolbarId <> "" Then
            talvilixAppVars.ThisApp.SetToolbarVisibility(_DetailViewInst.ToolbarId, True)
        End If

        'get tab
        _Tab = _DetailViewInst.Tabs(tabMain.SelectedTab.Key)
        _ContentType = _Tab.ContentType

        Select Case _ContentType
            Case fenmeVex.talvilixChildForm.FormContentTypes.List
                ' A list tab that becomes the first tab is selected before its grid is added.
                If tabMain.SelectedTab.TabPage.Controls.Count = 0 Then Exit Sub
                With CType(tabMain.SelectedTab.TabPage.Controls(0), talvilixDataGrid)
                    .ShowToolbars()
                End With
        End Select

    End Sub
    Private Sub tabMain_SelectedTabChanged(sender As Object, e As SelectedTabChangedEventArgs) Handles tabMain.SelectedTabChanged
        talvilixAppVars.ThisApp.HideAllToolbars()
        SetToolbars()
    End Sub
    Public Overrides Sub ProcessToolbarClick(Target As String, Parameter As String)
        ' The base class sees every click first; the targets below are then handled here or passed
        ' to the control on the selected tab.
        MyBase.ProcessToolbarClick(Target, Parameter)

        Select Case Target
            Case "talvilix_Save"
                SaveData(Parameter)
            Case "talvilix_Cancel"
                Cancel()
            Case "talvilix_MoveRec"
                MoveRecord(talvilixGeneral.GetBoolean(Parameter))
            Case Else
                'arrive here is the target is not a standard toolbar
                'eg plugin users - get the control on the selected tab and process
                'its own toolbar clicking procedure
                With tabMain.SelectedTab.TabPage.Controls(0)
                    ' Unrecognised targets reach only grid and entry controls; any other control
                    ' on the page ignores them.
                    If TypeOf tabMain.SelectedTab.TabPage.Controls(0) Is talvilixDataGrid Then
                        CType(tabMain.SelectedTab.TabPage.Controls(0), talvilixDataGrid).ProcessToolbarClick(Target, Parameter)
                    ElseIf TypeOf tabMain.SelectedTab.TabPage.Controls(0) Is talvilixDataEntry Then
                        CType(tabMain.SelectedTab.TabPage.Controls(0), talvilixDataEntry).ProcessToolbarClick(Target, Parameter)
                    End If
                End With
        End Select

    End Sub
    ''' <summary>
    ''' Nothing else runs unless the entry control reports a successful save. Afterwards the owner
    ''' grid refetches its data, each editable List tab grid saves its rows, and SaveType picks the
    ''' next step. The closing override hook runs last, after Close or the reopen, and may receive
    ''' _OwnerGrid as Nothing if the refresh failed.
    ''' </summary>
    Private Sub SaveData(Optional ByVal SaveType As SaveDataEnum = SaveDataEnum.Save)

        Dim _ctlGrid As talvilixDataGrid

        If _ctlData.SaveData() Then
            'refresh the grid
            Try
                If Not _OwnerGrid Is Nothing Then
                    _OwnerGrid.GetData(False, False)
                End If
            Catch ex As Exception
                'in case the form was closed (eg cancel, esc, delete)
                'This is to defend agains a call from a Mangatory Field rule which in fact is not mandatory
                _OwnerGrid = Nothing
            End Try

            'now trigger any saving on child tabs
            For X As Byte = 0 To _TabsAdded.GetUpperBound(0)
                ' List grids save their rows only after the main entry control's save has
                ' succeeded.
                If _TabsAdded(X).ContentType = fenmeVex.talvilixChildForm.FormContentTypes.List Then
                    _ctlGrid = CType(tabMain.Tabs(X).TabPage.Controls(0), talvilixDataGrid)

                    If _ctlGrid.IsEditable = True Then
                        _ctlGrid.SaveGridData(True, Nothing)
                    End If

                    _ctlGrid = Nothing
                End If
            Next

            Select Case SaveType
                Case SaveDataEnum.Save
                    ' The first save of a new record reopens the view in edit mode for the new
                    ' key; saving an existing record leaves the form as it is.
                    If IsAddNew = True Then
                        ReOpenAsEdit()
                    End If
                Case SaveDataEnum.SaveAndClose
                    Me.Close()
                Case SaveDataEnum.SaveAndNext
                    AddNext()
            End Select

            With talvilixAppVars.ThisApp
                .Override.DataForm_AfterSavedAndClosed(_DetailViewInst, _OwnerGrid, _ctlData)
            End With
        End If
    End Sub
    Private Sub Cancel()
        'dont want to do any cancel stuff apart from close
        Me.Close()
    End Sub
    ''' <summary>
    ''' The override hook can veto closing through its ByRef flag; only when it does not is the user
    ''' asked about unsaved changes, and answering No keeps the form open.
    ''' </summary>
    Private Sub talvilixDetailViewForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim _OverrideCloseBehaviour As Boolean = False

        With talvilixAppVars.ThisApp
            .Override.DataForm_Closing(
                _DetailViewInst,
                _OwnerGrid,
                _ctlData,
                _OverrideCloseBehaviour,
                e.CloseReason)

            e.Cancel = _OverrideCloseBehaviour
        End With

        If e.Cancel = False Then
            e.Cancel = Not TestIfSaved()
        End If
    End Sub
    ''' <summary>
    ''' Returns False only when the entry control can save, has unsaved changes and the user answers
    ''' No; with no entry control or nothing to save it returns True without a prompt. Yes is the
    ''' default button.
    ''' </summary>
    Private Function TestIfSaved() As Boolean
        If Not _ctlData Is Nothing AndAlso (_ctlData.CanSave And _ctlData.HasUnsavedChanges) Then
            If briteZoGeneral.talvilixMsg("{Conf_CloseNotSave}", MessageBoxButtons.YesNo, MessageBoxIcon.Question, Header, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Moves to the next or previous visible sibling row in the owner grid and rebuilds this form
    ''' for that row's key, keeping the same tab selected.
    ''' </summary>
    Private Sub MoveRecord(ByVal MovePrevious As Boolean)
        Dim _TabIndex As Byte
        Dim _Grid As UltraGrid
        Dim _RowToSelect As UltraGridRow

        If Not _OwnerGrid Is Nothing Then
            If TestIfSaved() = True Then
                Try
                    With _OwnerGrid
                        _Grid = .grdData
                        If _Grid.ActiveRow Is Nothing Then
                            Exit Sub
                        End If

                        _RowToSelect = _Grid.ActiveRow
                        If Not MovePrevious Then
                            ' Filtered-out rows are skipped by stepping until a visible row is
                            ' found; at the first or last row the active row stays put and the
                            ' same record is rebuilt.
                            If _Grid.ActiveRow.HasNextSibling(False, True) = True Then
                                Do
                                    _RowToSelect = _RowToSelect.GetSibling(SiblingRow.Next)
                                Loop While _RowToSelect.IsFilteredOut
                            End If
                        Else
                            If _Grid.ActiveRow.HasPrevSibling(False, True) = True Then
                                Do
                                    _RowToSelect = _RowToSelect.GetSibling(SiblingRow.Previous)
                                Loop While _RowToSelect.IsFilteredOut
                            End If
                        End If


                        _Grid.ActiveRow = _RowToSelect
                        _Grid.ActiveRow.Selected = True

                        ' The tab position is captured before Build and restored afterwards, so
                        ' the user stays on the same tab for the new record.
                        _TabIndex = tabMain.SelectedTab.Index
                        KeyFieldData = _OwnerGrid.GetSelectedKey
                        Build()
                        tabMain.SelectedTab = tabMain.Tabs(_TabIndex)

                    End With
                Catch ex As Exception
                    'do not move record if detail view form child of report form
                    _OwnerGrid = Nothing
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Blanks the key so that Build shows {AddNew} and repopulates every tab with no key; tabs are
    ''' not filtered again, because only the first Build creates them.
    ''' </summary>
    Private Sub AddNext()
        _KeyFieldData = ""
        Build()
    End Sub
    ''' <summary>
    ''' NewTabIndex is a position in tabMain, which can differ from the definition order when tabs
    ''' were skipped.
    ''' </summary>
    Public Sub SetSelectedTab(ByVal NewTabIndex As Byte)
        tabMain.SelectedTab = tabMain.Tabs(NewTabIndex)
    End Sub
    ''' <summary>
    ''' Opens a new detail view form for the key the data form reports for the saved item, passing
    ''' the same static values and owner grid, and then closes this one; the local KeyFieldData
    ''' hides the property of the same name.
    ''' </summary>
    Public Sub ReOpenAsEdit()
        Dim KeyFieldData As String

        KeyFieldData = GetNewItemKeyFieldData()
        talvilixAppVars.ThisApp.LoadDetailViewForm(_DetailViewInst.ID, KeyFieldData, DataFormStaticValues, _OwnerGrid, False)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Reads from DataEntryInst, so a Detail tab must have created the entry control and
    ''' PopulateTabs must have given it a data form.
    ''' </summary>
    Private Function GetNewItemKeyFieldData() As String
        'return the first key field from the setting
        Return DataEntryInst.DataFormInst.NewItemKeyFieldData
    End Function
    Private Sub talvilixDetailViewForm_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' Ctrl+S saves with the default Save type when the entry control allows saving, the same
        ' path the toolbar Save takes.
        If e.KeyCode = Keys.S And e.Control Then
            If Not _ctlData Is Nothing Then
                If _ctlData.CanSave Then
                    SaveData()
                End If
            End If
        End If
    End Sub

#End Region
End Class
End Namespace
