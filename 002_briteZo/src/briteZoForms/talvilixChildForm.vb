Imports System.ComponentModel
Imports fenmeVex
Imports fenmeVex.talvilixEnum
Namespace briteZoForms
Public Class talvilixChildForm
    Private _ChildFormInst As fenmeVex.talvilixChildForm
    Private _Parameter As String
    Private _ExtraData As String
    Private _Title As String
    Private _Header As String
    ''' <summary>
    ''' The three assistant controls are created lazily, at most one of each per form, and all are
    ''' docked in grpFormAssistant.
    ''' </summary>
    Private _fmaSearch As talvilixUserControls.talvilixSearch
    Private _fmaAdvancedSearch As talvilixUserControls.talvilixAdvancedSearch
    Private _fmaSavedReports As talvilixUserControls.talvilixSavedReports

    Private _BlockBackgroundPainting As Boolean


    ''' <summary>
    ''' Default constructor
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' ThisApp is Nothing in the designer, so the designer layout gets this margin too. This
        ' leaves 2 pixels on each side: the 678 wide panel becomes 674 wide at Left 2.
        If talvilixAppVars.ThisApp Is Nothing OrElse talvilixAppVars.ThisApp.UIStyle <> briteZoApp.UIStyleOption.IG2016Style Then
            'The resize to bring it in line with the 2016 style.
            pnlOuter.Left += 2
            pnlOuter.Width -= 4
        End If
    End Sub

    ''' <summary>
    ''' The fenmeVex Child Form Instance associated with this.
    ''' </summary>
    <Category("TALVILIX")> _
    Public Property ChildFormInst() As fenmeVex.talvilixChildForm
        Get
            Return _ChildFormInst
        End Get
        Set(ByVal value As fenmeVex.talvilixChildForm)
            _ChildFormInst = value
        End Set
    End Property

    ''' <summary>
    ''' Parameter that can be used when opening this form. (Not certain when this is used)
    ''' </summary>
    <Category("TALVILIX")> _
    Public Property Parameter() As String
        Get
            Return _Parameter
        End Get
        Set(ByVal value As String)
            _Parameter = value
        End Set
    End Property

    ''' <summary>
    ''' The Title of the Page.
    ''' </summary>
    <Category("TALVILIX")> _
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            If Not DesignMode Then
                ' Outside design mode ThisApp must be set, or translating the title fails.
                _Title = talvilixAppVars.ThisApp.TranslateText(value)
            Else
                _Title = value
            End If
            ' The window caption always matches the translated title.
            Text = _Title
        End Set
    End Property

    ''' <summary>
    ''' The text to be displayed in the blue band at the top of a page.
    ''' </summary>
    <Category("TALVILIX")> _
    Public Property Header() As String
        Get
            Return _Header
        End Get
        Set(ByVal value As String)
            ' The header is translated the same way as Title, so ThisApp must be set at run time.
            If Not DesignMode Then _Header = talvilixAppVars.ThisApp.TranslateText(value)
            If DesignMode Then _Header = value
            lblHeader.Text = _Header
        End Set
    End Property

    ''' <summary>
    ''' When set, OnPaintBackground skips the base painting. Areas not covered by child controls are
    ''' then left unpainted.
    ''' </summary>
    Protected Property BlockBackgroundPainting() As Boolean
        Get
            Return _BlockBackgroundPainting
        End Get
        Set(ByVal Value As Boolean)
            _BlockBackgroundPainting = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores key of data to be displayed on this page for when toggling between tabs.
    ''' </summary>
    ''' <remarks>This is the responsibility of the class that inherits talvilixChildForm</remarks>
    <Category("TALVILIX")> _
    Public Property ExtraData() As String
        Get
            Return _ExtraData
        End Get
        Set(ByVal value As String)
            _ExtraData = value
        End Set
    End Property

    ''' <summary>
    ''' Data other than text handed to the form when it is opened (LoadChildForm, OpenLinkTarget).
    ''' </summary>
    <Category("TALVILIX")> _
    Public Property ExtraObjectData As Object

    Public ReadOnly Property IsUsingCustomDpiSettings() As Boolean
        Get
            ' Any DPI other than 96 counts as custom; for example, 120 at 125% scaling returns
            ' True.
            Using g As Graphics = CreateGraphics()
                Return Not (g.DpiX = 96)
            End Using
        End Get
    End Property


    ''' <summary>
    ''' Abstract Method that needs to be implemented on each child form.
    ''' When view is changed it will also set the toolbar options.
    ''' This should highlight the associated menu item.
    ''' I.E. talvilixAdd, talvilixEdit, talvilixFind, talvilixTypeMaintenance
    ''' </summary>
    Public Overridable Sub SetToolbars()
    End Sub

    ''' <summary>
    ''' Abstract Method that needs to be implemented on each child form.
    ''' When view is clicked will also call the appropriate function to change to this view.
    ''' This does not change which menu item is highlighted, only perform the appropriate action.
    ''' </summary>
    ''' <param name="Target">Tab to set to Active</param>
    ''' <param name="Parameter">Optional parameter used to describe what tag to open in Key Tab.</param>
    ''' <remarks>Will perform the action requested.</remarks>
    Public Overridable Sub ProcessToolbarClick(ByVal Target As String, ByVal Parameter As String)
    End Sub

    ''' <summary>
    ''' Function for Search Key form
    ''' </summary>
    ''' <returns>Returns string containing the matching records</returns>
    Public Overridable Function GetKeyData() As String
    End Function

    ''' <summary>
    ''' Used to load the search control.
    ''' </summary>
    ''' <param name="SearchId">Key to get parameters for this search.</param>
    ''' <param name="ReturnControl">Control to return value to.</param>
    Public Sub SetSearch(ByVal SearchId As String, ByVal ReturnControl As Object, Optional ByVal ForceFormAssistantToVisible As Boolean = True)
        ' The control is built on the first call only. Later calls reuse it with a new SearchId
        ' and ReturnControl and call Build again.
        If _fmaSearch Is Nothing Then
            _fmaSearch = New talvilixUserControls.talvilixSearch
            grpFormAssistant.Controls.Add(_fmaSearch)
            _fmaSearch.Dock = DockStyle.Fill
        End If

        With _fmaSearch
            .SearchId = SearchId
            .ReturnControl = ReturnControl
            ' Every assistant control is docked Fill in the same group box, so only the one at the
            ' front of the z-order is seen.
            .BringToFront()
            .Build()
        End With

        If ForceFormAssistantToVisible Then ShowFormAssistant()
    End Sub

    ''' <summary>
    ''' Used to load the advanced search control.
    ''' </summary>
    ''' <param name="GridControl">grid control to add the data to.</param>
    ''' <param name="MakeVisible">If true the form assistant grouping will become visible.</param>
    Public Sub SetAdvancedSearch(ByVal GridControl As talvilixUserControls.talvilixDataGrid)
        SetAdvancedSearch(GridControl, True)
    End Sub
    Public Sub SetAdvancedSearch(ByVal GridControl As talvilixUserControls.talvilixDataGrid, ByVal MakeVisible As Boolean)
        ' GridControl is bound only on the first call. Later calls with a different grid still
        ' show the search for the first grid.
        If _fmaAdvancedSearch Is Nothing Then
            'Create the Form Assistant List control and add it to the Form Assistant Panel
            _fmaAdvancedSearch = New talvilixUserControls.talvilixAdvancedSearch
            grpFormAssistant.Controls.Add(_fmaAdvancedSearch)
            With _fmaAdvancedSearch
                .Dock = DockStyle.Fill
                .GridControl = GridControl
                .Build()
            End With
            ' The grid keeps a reference back to its advanced search control.
            GridControl.AdvancedSearch = _fmaAdvancedSearch
        End If

        If MakeVisible Then
            _fmaAdvancedSearch.BringToFront()
            ShowFormAssistant()
        End If
    End Sub

    Public Sub SetSavedReportSelector(ByVal dataFormControl As talvilixUserControls.talvilixDataEntry, ByVal reportId As String, ByVal reportType As ReportTypes)
        SetSavedReportSelector(dataFormControl, reportId, reportType, True)
    End Sub
    Public Sub SetSavedReportSelector(ByVal dataFormControl As talvilixUserControls.talvilixDataEntry, ByVal reportId As String, ByVal reportType As ReportTypes, ByVal makeVisible As Boolean)
        ' dataFormControl, reportId and reportType are used only on the first call. Later calls
        ' just bring the existing selector forward.
        If _fmaSavedReports Is Nothing Then
            'Create the Form Assistant List control and add it to the Form Assistant Panel
            _fmaSavedReports = New talvilixUserControls.talvilixSavedReports
            grpFormAssistant.Controls.Add(_fmaSavedReports)
            With _fmaSavedReports
                .Dock = DockStyle.Fill
                .DataFormControl = dataFormControl
                .ReportId = reportId
                .ReportType = reportType
                .Build()
            End With
        End If

        If makeVisible Then
            _fmaSavedReports.BringToFront()
            ShowFormAssistant()
        End If
    End Sub

    ''' <summary>
    ''' If we have a Form Assistant for this form, load it into the Form Assistant Panel
    ''' </summary>
    Public Sub LoadFormAssistant(ByVal FormAssistant As talvilixUserControls.talvilixFormAssistant, Optional ByVal ParentControl As Control = Nothing)
        ' Nothing is ignored, and the pane stays as it was.
        If FormAssistant IsNot Nothing Then
            grpFormAssistant.Controls.Add(FormAssistant)
            FormAssistant.Dock = DockStyle.Fill
            FormAssistant.ParentControl = ParentControl
            FormAssistant.BringToFront()
            ShowFormAssistant()
        End If
    End Sub


    ''' <summary>
    ''' Toggles between Form Assistant Visible state
    ''' </summary>
    Public Sub ToggleFormAssistant()
        ' Panel2 holds the assistant pane, so collapsed means hidden.
        spltMain.Panel2Collapsed = Not spltMain.Panel2Collapsed
    End Sub
    ''' <summary>
    ''' Makes the Form Assistant Visible
    ''' </summary>
    Public Sub ShowFormAssistant()
        spltMain.Panel2Collapsed = False
    End Sub

    ''' <summary>
    ''' Makes the Form Assistant Invisible
    ''' </summary>
    Public Sub HideFormAssistant()
        spltMain.Panel2Collapsed = True
    End Sub

    ''' <summary>
    ''' Ensures that the Form Assistant is hidden at start-up
    ''' </summary>
    ''' <param name="e"></param>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' The base OnLoad raises Load before the pane is hidden. A Load handler that shows the
        ' pane is therefore undone here.
        MyBase.OnLoad(e)

        ' Skipped in design mode so the pane stays visible in the designer.
        If Not DesignMode Then
            HideFormAssistant()
        End If

        If IsUsingCustomDpiSettings Then
            ' Docking replaces the anchored layout and drops the 2 pixel margin set in the
            ' constructor. The panel was added before the header labels, so the labels dock first
            ' and Fill takes the space below them.
            pnlOuter.Dock = DockStyle.Fill
        End If

        If talvilixAppVars.ThisApp IsNot Nothing AndAlso talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
            'The outer panel on every page contains the splitcontainer; giving the panel a margin is cleaner than giving the splitcontainer a margin.
            'The margins cause the area that contains the form to be between the main menu and the left-hand-nav as a white background instead of the grey, aligning with our Page Header.

            lblHeader.Appearance.BackGradientStyle = Infragistics.Win.GradientStyle.None
            lblHeader.BackColor = Color.White
            lblHeader.ForeColor = Color.Black
            lblHeader.Appearance.ForeColor = Color.Black
            ' The header grows from 23 to 26 pixels.
            lblHeader.Height += 3 '3 added for offset
            ' Height 0 hides the divider line under the header.
            lblHeaderDiv.Size = New Size(678, 0)
            lblHeaderDiv.ForeColor = Color.Black


            'Change the style of the groupboxes
            grpMainContent.BorderStyle = CType(4, Infragistics.Win.Misc.GroupBoxBorderStyle)
            grpFormAssistant.BorderStyle = CType(4, Infragistics.Win.Misc.GroupBoxBorderStyle)
        End If
    End Sub

    ''' <summary>
    ''' Prepare the form for display.
    ''' </summary>
    ''' <remarks>On the base talvilixChildForm, this method only sets the title if none is set.  It should be overridden 
    ''' in derived members, such as talvilixDataEntry, talvilixDashboard, etc.. </remarks>
    Public Overridable Sub Build()
        ' An unset Nothing title also equals "". ChildFormInst must be set before Build, or
        ' reading its Title fails.
        If Title = "" Then
            Title = _ChildFormInst.Title
        End If
    End Sub

    ''' <summary>
    ''' If the active form is changed, need to set the toolbars
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub talvilixChildForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        'Hide all the toolbars, then call the abstract method to re-show the toolbars for this form 
        'This is in case the form that has been activated previously had toolbars switched off (such as the login form)
        talvilixAppVars.ThisApp.HideAllToolbars()

        ' This must come after HideAllToolbars, or the toolbars for this form would be hidden
        ' again.
        Me.SetToolbars()
    End Sub


    ''' <summary>
    ''' Prevent the Background from being painted (leads to less flicker)
    ''' </summary>
    ''' <param name="e"></param>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        If Not _BlockBackgroundPainting Then
            MyBase.OnPaintBackground(e)
        End If
    End Sub

End Class
End Namespace
