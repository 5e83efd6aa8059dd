' Builds a read-only report in the grid flg that lists, for each menu, navigation link, toolbar,
' detail view, data view and data form in the application's configuration XML, the roles or access
' level each element needs. The constructor calls ProduceReport right after InitializeComponent,
' so the grid is filled before the form is first shown. ProduceReport parses the XML once and
' walks each section with nested For Each loops. It writes rows at one shared cursor, c1Row, and
' uses columns further to the right for deeper levels, while GetRolesAndAccessLevel formats every
' permission cell. Toolbar clicks then print the finished grid or save it to an Excel file.
Option Explicit On 

Imports briteZo.briteZoDataView
Imports System.Xml
Imports briteZo.WinForms.TextControlForm
Imports <xmlns:vb="talvilixEnterprise">
Imports C1.Win.C1FlexGrid
Imports fenmeVex

Namespace WinForms
''' <summary>
''' Inherits the custom base form so the application shell can call the SetToolbars and
''' ProcessToolbarClick overrides below; the report content is produced only from the constructor.
''' </summary>
Public Class RolesAndAccessLevelReport
    Inherits briteZoForms.talvilixCustomForm

    Public Structure ChartType
        Dim Code As Integer
        Dim Description As String
        Dim Level As Byte
        Dim SignChange As Boolean
        Dim BlankLines As Byte
    End Structure

    Dim Chart() As ChartType

    ''' <summary>
    ''' Set on the first Activated event so that ShowFormAssistant runs once per form instance, not
    ''' each time the form regains focus.
    ''' </summary>
    Private _loadInd As Boolean = False
    Private _bsInd As Boolean
    Private _firstBSCode As Integer = 50
    Private _yearNumber As Integer
    Private _periodNumber As Integer

    ''' <summary>
    ''' Constructs the form and fills the report synchronously, so opening the form costs a full
    ''' walk of the configuration XML.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Must come after InitializeComponent, because ProduceReport writes into flg and pnlGrid,
        ' which the designer code creates; errors raised during the XML walk are caught inside
        ' ProduceReport.
        ProduceReport()

    End Sub

    ''' <summary>
    ''' Activated fires on every activation; the _loadInd guard limits the assistant to the first
    ''' one.
    ''' </summary>
    Private Sub Forecast_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not _loadInd Then
            ShowFormAssistant()
            _loadInd = True
        End If
    End Sub

    ''' <summary>
    ''' Docking at Load makes the panel and grid fill the form; the grid contents were already
    ''' written by the constructor before this runs.
    ''' </summary>
    Private Sub Forecast_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        flg.Dock = DockStyle.Fill
        pnlGrid.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' Calls the base first so its toolbar setup runs, then makes the report's own toolbar visible
    ''' by its configured name.
    ''' </summary>
    Public Overrides Sub SetToolbars()
        MyBase.SetToolbars()

        ThisApp.SetToolbarVisibility("RolesAndAccessLevelToolbar", True)

    End Sub

    ''' <summary>
    ''' Dispatches on the toolbar Target string; Parameter is not read here, and any target other
    ''' than the two below does nothing.
    ''' </summary>
    Public Overrides Sub ProcessToolbarClick(ByVal Target As String, ByVal Parameter As String)

        Dim excelOutPath As String

        Select Case Target

            Case "talvilix_Print"
                ' Printing happens only when the grid panel is visible, which ProduceReport sets
                ' after writing the title row; the grid is scaled to page width, a print dialog is
                ' shown, and the current user's company name is passed as the header text.
                If pnlGrid.Visible Then flg.PrintGrid("RolesAndAccessLevelReport", PrintGridFlags.FitToPageWidth _
                                            Or PrintGridFlags.ShowPrintDialog, talvilixAppVars.ThisApp.CurrentUser.Company.Name, "")

            Case "talvilix_ExportExcel"
                ' An empty path means the dialog was cancelled or not confirmed; the test further
                ' down then skips the export entirely.
                excelOutPath = ""

                With fleSaveExport
                    ' The dialog starts in the process working directory, and RestoreDirectory
                    ' puts that directory back after it closes, so CurDir returns the same folder
                    ' on the next export.
                    .InitialDirectory = CurDir()
                    .Filter = "Excel files (*.xls)|*.xls|All files (*.*)|*.*"
                    .FilterIndex = 1
                    .RestoreDirectory = True
                    ' The dialog asks the user before an existing file can be chosen, so the
                    ' deletion below only runs after that confirmation.
                    .OverwritePrompt = True

                    If .ShowDialog() = DialogResult.OK Then
                        excelOutPath = .FileName
                    End If

                End With

                If excelOutPath <> "" Then
                    ' Dir returns a non-empty name when the file exists; the old file is deleted
                    ' first so SaveExcel writes to a fresh path, and if Kill throws, the message
                    ' is shown and the export is abandoned with no file written.
                    If Dir(excelOutPath) <> "" Then
                        Try
                            Kill(excelOutPath)
                        Catch ex As Exception
                            briteZoGeneral.talvilixMsg("Cannot overwrite existing file - " & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1)
                            Exit Sub

                        End Try
                    End If

                    ' Saves the grid's current rows; ProduceReport trimmed the row count to the
                    ' written rows plus one, so the exported sheet does not carry thousands of
                    ' empty rows.
                    flg.SaveExcel(excelOutPath)

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Walks six sections of the configuration XML in a fixed order: Menus, NavigationLinks,
    ''' Toolbars, DetailViews, DataViews, DataForms. It writes one grid row per listed element with
    ''' its permission text. c1Row is the single write cursor for every section: each block writes
    ''' at c1Row and then advances it, so later blocks never overwrite earlier ones. A section whose
    ''' XML element is missing or empty still gets its title row.
    ''' </summary>
    Private Sub ProduceReport()

        Dim reportName As String = "Roles & Access Level Report"
        ' Column pairs by depth: name and permission sit in columns 1/2 for top-level elements,
        ' 2/3 for their children and 3/4 for grandchildren. c1Col2 and c1Col3 share column 2, and
        ' c1Col4 and c1Col5 share column 3, so each level starts one column right of its parent.
        Dim c1Col As Integer = 1
        Dim c1Col2 As Integer = 2
        Dim c1Col3 As Integer = 2
        Dim c1Col4 As Integer = 3
        Dim c1Col5 As Integer = 3
        Dim c1Col6 As Integer = 4
        ' Writing starts at row 1; columns 0 and 5 are left as narrow margins.
        Dim c1Row As Integer = 1

        Header = reportName
        ' The wait cursor stays on for the whole build; the Finally block restores the default
        ' cursor even when the walk fails.
        Cursor.Current = Cursors.WaitCursor

        With flg

            ' Drawing is suspended while many cells are written, avoiding a repaint per cell;
            ' Finally turns it back on.
            .Redraw = False
            Dim borderStyle As CellStyle = .Styles.Add("BottomBorder")
            borderStyle.Border.Color = System.Drawing.Color.Black
            borderStyle.Border.Direction = BorderDirEnum.Horizontal
            borderStyle.Border.Width = 1

            Dim boldStyle As CellStyle = .Styles.Add("FontBold")
            ' Each style's font is rebuilt from that style's own current font name and size, so
            ' only the weight, slant or colour changes from the grid's base look.
            boldStyle.Font = New Font(boldStyle.Font.Name, boldStyle.Font.Size, FontStyle.Bold)

            Dim boldBorderStyle As CellStyle = .Styles.Add("FontBoldBottomBorder")
            boldBorderStyle.Font = New Font(boldBorderStyle.Font.Name, boldBorderStyle.Font.Size, FontStyle.Bold)
            boldBorderStyle.Border.Color = System.Drawing.Color.Black
            boldBorderStyle.Border.Direction = BorderDirEnum.Horizontal
            boldBorderStyle.Border.Width = 2

            Dim italicsStyle As CellStyle = .Styles.Add("FontItalic")
            italicsStyle.Font = New Font(italicsStyle.Font.Name, italicsStyle.Font.Size, FontStyle.Italic)

            Dim normalStyle As CellStyle = .Styles.Add("FontNormal")
            normalStyle.Font = New Font(normalStyle.Font.Name, normalStyle.Font.Size, FontStyle.Regular)

            Dim hdr1Style As CellStyle = .Styles.Add("Header1")
            ' Top-level section titles use a fixed 12-point bold blue font, while Header2 below
            ' keeps the default size and is used for sub-headings and column captions.
            hdr1Style.Font = New Font(hdr1Style.Font.Name, 12, FontStyle.Bold)
            hdr1Style.ForeColor = System.Drawing.Color.Blue

            Dim hdr2Style As CellStyle = .Styles.Add("Header2")
            hdr2Style.Font = New Font(hdr2Style.Font.Name, hdr2Style.Font.Size, FontStyle.Bold)
            hdr2Style.ForeColor = System.Drawing.Color.Blue

            Dim normNegStyle As CellStyle = .Styles.Add("Negative")
            normNegStyle.Font = New Font(normNegStyle.Font.Name, normNegStyle.Font.Size, normNegStyle.Font.Style)
            normNegStyle.ForeColor = System.Drawing.Color.Red

            Dim boldNegStyle As CellStyle = .Styles.Add("NegativeFontBold")
            boldNegStyle.Font = New Font(boldNegStyle.Font.Name, boldNegStyle.Font.Size, FontStyle.Bold)
            boldNegStyle.ForeColor = System.Drawing.Color.Red

            Dim boldBottomBorderNegStyle As CellStyle = .Styles.Add("NegativeFontBoldBottomBorder")
            boldBottomBorderNegStyle.Font = New Font(boldBottomBorderNegStyle.Font.Name, boldBottomBorderNegStyle.Font.Size, FontStyle.Bold)
            boldBottomBorderNegStyle.ForeColor = System.Drawing.Color.Red
            boldBottomBorderNegStyle.Border.Color = System.Drawing.Color.Black
            boldBottomBorderNegStyle.Border.Direction = BorderDirEnum.Horizontal
            boldBottomBorderNegStyle.Border.Width = 2

            Dim boldStyleTextRight As CellStyle = .Styles.Add("FontBoldTextRight")
            boldStyleTextRight.Font = New Font(boldStyleTextRight.Font.Name, boldStyleTextRight.Font.Size, FontStyle.Bold)
            boldStyleTextRight.TextAlign = TextAlignEnum.RightCenter

            Dim boldStyleWrapText As CellStyle = .Styles.Add("FontBoldWrapText")
            boldStyleWrapText.Font = New Font(boldStyleWrapText.Font.Name, boldStyleWrapText.Font.Size, FontStyle.Bold)
            boldStyleWrapText.TextAlign = TextAlignEnum.RightCenter
            boldStyleWrapText.WordWrap = True

            ' Clearing to zero rows first discards any existing rows. Then 10000 rows are
            ' allocated as a fixed upper bound for the report, and Finally trims the count back to
            ' c1Row + 1.
            .Rows.Count = 0

            ' Spill merging lets long text flow into empty cells to its right, so section titles
            ' and long role lists can run past the 150-pixel content columns.
            .AllowMerging = AllowMergingEnum.Spill
            ' Six columns in all: 0 and 5 are 20-wide margins, and 1 to 4 carry the content.
            .Cols.Count = 6
            .Rows.Count = 10000

            .Cols(0).Width = 20
            .Cols(1).Width = 150
            .Cols(2).Width = 150
            .Cols(3).Width = 150
            .Cols(4).Width = 150
            .Cols(5).Width = 20

            ' The title row includes the application's program name; it takes row 1, and the
            ' cursor then moves to row 2.
            .Item(c1Row, 1) = "Roles & Access Level Report for: " & ThisApp.ProgramName

            .SetCellStyle(c1Row, 1, hdr1Style)
            c1Row += 1
            ' Making the panel visible here also enables the Print button handler, which checks
            ' pnlGrid.Visible.
            pnlGrid.Visible = True
            Me.HideFormAssistant()

            ' The full application configuration arrives as one XML string; every section below is
            ' read from this single document by an XPath under the Application root element.
            Dim xml As String = ThisApp.GetFullConfigurationXml()
            Dim doc As New System.Xml.XmlDocument
            Dim node As XmlNode
            Dim menu As talvilixMenu
            Dim menuItem As talvilixMenuItem
            Dim menuItems As talvilixMenuItemCollection
            Dim menuCollection As talvilixMenuCollection
            Dim navLink As talvilixNavigationLink
            Dim navLinks As talvilixNavigationLinkCollection
            Dim navGroup As talvilixNavigationGroup
            Dim navGroupCollection As talvilixNavigationGroupCollection
            Dim toolbar As talvilixToolbar
            Dim toolbarItem As talvilixToolbarItem
            Dim toolbarItems As talvilixToolbarItemCollection
            Dim toolbarCollection As talvilixToolbarCollection
            Dim detailView As talvilixDetailView
            Dim detailViewCollection As talvilixDetailViewCollection
            Dim tab As talvilixTab
            Dim tabs As talvilixTabCollection
            Dim dataView As talvilixDataView
            Dim dataViewCollection As talvilixDataViewCollection
            Dim column As talvilixDataViewColumn
            Dim columns As talvilixDataViewColumnCollection
            Dim dataForm As talvilixDataForm
            Dim dataFormCollection As talvilixDataFormCollection
            Dim sect As talvilixDataFormSection
            Dim sects As talvilixDataFormSectionCollection
            Dim ctrl As talvilixDataFormControl
            Dim ctrls As talvilixDataFormControlCollection

            ' Any exception while loading or walking the XML stops all remaining sections, but
            ' rows already written stay, because Finally still trims and redraws the grid.
            Try
                'first get the menus
                doc.LoadXml(xml)
                ' SelectSingleNode returns Nothing when the Menus element is absent; the MENUS
                ' title is still written and its body is skipped.
                node = doc.SelectSingleNode("Application/Menus")

                .Item(c1Row, 1) = "MENUS: "
                .SetCellStyle(c1Row, 1, hdr1Style)
                ' Advancing by 2 leaves one blank row between a section title and its first entry.
                c1Row += 2

                If node IsNot Nothing AndAlso node.HasChildNodes Then
                    menuCollection = New talvilixMenuCollection(node)

                    For Each node1 As XmlNode In node.ChildNodes
                        'if menu here process then
                        menu = New talvilixMenu(node1)
                        ' GetData is called on each element before its ID, Roles and AccessLevel
                        ' are read; the same call-then-read order is repeated for every element
                        ' type below.
                        menu.GetData()
                        If menu IsNot Nothing Then
                            .Item(c1Row, c1Col) = "MENU:"
                            .SetCellStyle(c1Row, c1Col, hdr2Style)
                            c1Row += 1
                            .Item(c1Row, c1Col) = menu.ID

                            .SetCellStyle(c1Row, c1Col, boldStyle)
                            ' Top-level permission text goes in column 2 with a label prefix, on
                            ' the same row as the menu ID.
                            .Item(c1Row, c1Col2) = "Roles/AccessLevel: " & Me.GetRolesAndAccessLevel(menu.Roles, menu.AccessLevel)
                            .SetCellStyle(c1Row, c1Col2, boldStyle)
                            c1Row += 1
                        End If

                        ' Every child element of a menu is walked, but only a non-empty element
                        ' named MenuItems gets the two heading rows. Children of differently named
                        ' elements are still listed as items, just without a heading.
                        For Each node2 As XmlNode In node1.ChildNodes
                            menuItems = New talvilixMenuItemCollection(node2)
                            menuItems.GetData()
                            ' Example: a menu whose MenuItems element holds three titled items
                            ' produces a MENUITEMS row, a column-caption row, then three item
                            ' rows, five rows in all.
                            If node2.HasChildNodes And node2.Name = "MenuItems" Then
                                .Item(c1Row, c1Col3) = "MENUITEMS:"
                                .SetCellStyle(c1Row, c1Col3, hdr2Style)
                                c1Row += 1
                                .Item(c1Row, c1Col3) = "Menu Item"
                                .SetCellStyle(c1Row, c1Col3, hdr2Style)
                                .Item(c1Row, c1Col4) = "Roles/AccessLevel"
                                .SetCellStyle(c1Row, c1Col4, hdr2Style)
                                c1Row += 1

                            End If
                            For Each node3 As XmlNode In node2.ChildNodes
                                menuItem = New talvilixMenuItem(node3)
                                menuItem.GetData()
                                ' Items with empty Text get no row, but the loop below still
                                ' visits their children, so sub items of an untitled item are
                                ' still listed.
                                If menuItem IsNot Nothing And menuItem.Text <> "" Then
                                    ' Captions go through ThisApp.TranslateText before display,
                                    ' while the permission strings are shown as formatted.
                                    .Item(c1Row, c1Col3) = ThisApp.TranslateText(menuItem.Text)
                                    .SetCellStyle(c1Row, c1Col3, normalStyle)
                                    .Item(c1Row, c1Col4) = Me.GetRolesAndAccessLevel(menuItem.Roles, menuItem.AccessLevel)
                                    .SetCellStyle(c1Row, c1Col4, normalStyle)
                                    c1Row += 1

                                End If

                                For Each node4 As XmlNode In node3.ChildNodes
                                    'sub items
                                    menuItems = New talvilixMenuItemCollection(node4)
                                    menuItems.GetData()
                                    ' The sub-heading is printed only when the element has more
                                    ' than one child node. Example: two sub items print the
                                    ' heading, the caption row, then two item rows, while a single
                                    ' sub item prints just its own row.
                                    If node4.HasChildNodes And node4.ChildNodes.Count > 1 Then
                                        .Item(c1Row, c1Col5) = "SUB MENUITEMS:"
                                        .SetCellStyle(c1Row, c1Col5, hdr2Style)
                                        c1Row += 1
                                        .Item(c1Row, c1Col5) = "Menu Item"
                                        .SetCellStyle(c1Row, c1Col5, hdr2Style)
                                        .Item(c1Row, c1Col6) = "Roles/AccessLevel"
                                        .SetCellStyle(c1Row, c1Col6, hdr2Style)
                                        c1Row += 1
                                    End If

                                    ' Sub items use columns 3 and 4, one step right of the menu
                                    ' items.
                                    For Each node5 As XmlNode In node4.ChildNodes
                                        'sub item details
                                        menuItem = New talvilixMenuItem(node5)
                                        menuItem.GetData()
                                        If menuItem IsNot Nothing And menuItem.Text <> "" Then
                                            .Item(c1Row, c1Col5) = ThisApp.TranslateText(menuItem.Text)
                                            .SetCellStyle(c1Row, c1Col5, normalStyle)
                                            .Item(c1Row, c1Col6) = Me.GetRolesAndAccessLevel(menuItem.Roles, menuItem.AccessLevel)
                                            .SetCellStyle(c1Row, c1Col6, normalStyle)
                                            c1Row += 1

                                        End If

                                    Next

                                Next

                            Next

                        Next
                    Next

                End If

                'navigation 
                node = doc.SelectSingleNode("Application/NavigationLinks")
                ' Each later section begins with +2, leaving one blank row after the previous
                ' section's last entry.
                c1Row += 2

                'NAVIGATION LINKS:
                .Item(c1Row, 1) = "NAVIGATION LINKS: "
                .SetCellStyle(c1Row, 1, hdr1Style)
                c1Row += 2
                If Not node Is Nothing AndAlso node.HasChildNodes Then
                    navGroupCollection = New talvilixNavigationGroupCollection(node)

                    ' Each child of NavigationLinks is treated as a navigation group, shown by its
                    ' translated Text with its permission on the same row.
                    For Each node1 As XmlNode In node.ChildNodes
                        'navigation group
                        navGroup = New talvilixNavigationGroup(node1)
                        navGroup.GetData()
                        If navGroup IsNot Nothing Then
                            .Item(c1Row, c1Col) = "NAVIGATION GROUP:"
                            .SetCellStyle(c1Row, c1Col, hdr2Style)
                            c1Row += 1
                            .Item(c1Row, c1Col) = ThisApp.TranslateText(navGroup.Text)
                            .SetCellStyle(c1Row, c1Col, boldStyle)
                            .Item(c1Row, c1Col2) = "Roles/AccessLevel: " & Me.GetRolesAndAccessLevel(navGroup.Roles, navGroup.AccessLevel)
                            .SetCellStyle(c1Row, c1Col2, boldStyle)
                            c1Row += 1

                        End If

                        For Each node2 As XmlNode In node1.ChildNodes
                            'links
                            navLinks = New talvilixNavigationLinkCollection(node2)
                            navLinks.GetData()
                            ' The heading is the child element's name in upper case, so Views
                            ' becomes "VIEWS: " and Links becomes "LINKS: "; other child names get
                            ' no heading, but their children are still listed.
                            If node2.HasChildNodes And (node2.Name = "Views" Or node2.Name = "Links") Then
                                .Item(c1Row, c1Col3) = node2.Name.ToUpper & ": "
                                .SetCellStyle(c1Row, c1Col3, hdr2Style)
                                c1Row += 1
                                .Item(c1Row, c1Col3) = "Item"
                                .SetCellStyle(c1Row, c1Col3, hdr2Style)
                                .Item(c1Row, c1Col4) = "Roles/AccessLevel"
                                .SetCellStyle(c1Row, c1Col4, hdr2Style)
                                c1Row += 1
                            End If

                            For Each node3 As XmlNode In node2.ChildNodes
                                navLink = New talvilixNavigationLink(node3)
                                navLink.GetData()
                                ' Links with empty Text are omitted, so their permissions do not
                                ' appear in the report.
                                If navLink IsNot Nothing And navLink.Text <> "" Then
                                    .Item(c1Row, c1Col3) = ThisApp.TranslateText(navLink.Text)
                                    .SetCellStyle(c1Row, c1Col3, normalStyle)
                                    .Item(c1Row, c1Col4) = Me.GetRolesAndAccessLevel(navLink.Roles, navLink.AccessLevel)
                                    .SetCellStyle(c1Row, c1Col4, normalStyle)
                                    c1Row += 1

                                End If

                            Next

                        Next
                    Next

                End If

                'Toolbars

                node = doc.SelectSingleNode("Application/Toolbars")
                c1Row += 2

                'TOOLBARS
                .Item(c1Row, 1) = "TOOLBARS: "
                .SetCellStyle(c1Row, 1, hdr1Style)
                c1Row += 2

                If Not node Is Nothing AndAlso node.HasChildNodes Then

                    toolbarCollection = New talvilixToolbarCollection(node)

                    ' Toolbars follow the menu layout: ID and permission at depth one, then the
                    ' entries of a ToolbarItems element at depth two.
                    For Each node1 As XmlNode In node.ChildNodes

                        toolbar = New talvilixToolbar(node1)
                        toolbar.GetData()
                        If toolbar IsNot Nothing Then
                            .Item(c1Row, c1Col) = "TOOLBAR:"
                            .SetCellStyle(c1Row, c1Col, hdr2Style)
                            c1Row += 1
                            .Item(c1Row, c1Col) = toolbar.ID  'e.g. PayablesToolbar
                            .SetCellStyle(c1Row, c1Col, boldStyle)
                            .Item(c1Row, c1Col2) = "Roles/AccessLevel: " & Me.GetRolesAndAccessLevel(toolbar.Roles, toolbar.AccessLevel)
                            .SetCellStyle(c1Row, c1Col2, boldStyle)
                            c1Row += 1
                        End If

                        For Each node2 As XmlNode In node1.ChildNodes

                            toolbarItems = New talvilixToolbarItemCollection(node2)
                            toolbarItems.GetData()
                            If node2.HasChildNodes And node2.Name = "ToolbarItems" Then
                                .Item(c1Row, c1Col3) = node2.Name.ToUpper & ": "
                                .SetCellStyle(c1Row, c1Col3, hdr2Style)
                                c1Row += 1
                                .Item(c1Row, c1Col3) = "Item"
                                .SetCellStyle(c1Row, c1Col3, hdr2Style)
                                .Item(c1Row, c1Col4) = "Roles/AccessLevel"
                                .SetCellStyle(c1Row, c1Col4, hdr2Style)
                                c1Row += 1
                            End If

                            For Each node3 As XmlNode In node2.ChildNodes
                                toolbarItem = New talvilixToolbarItem(node3)
                                toolbarItem.GetData()
                                ' Toolbar items are identified by Target, which is also passed
                                ' through translation; an item with empty Target is not listed.
                                If toolbarItem IsNot Nothing And toolbarItem.Target <> "" Then
                                    .Item(c1Row, c1Col3) = ThisApp.TranslateText(toolbarItem.Target)
                                    .SetCellStyle(c1Row, c1Col3, normalStyle)
                                    .Item(c1Row, c1Col4) = Me.GetRolesAndAccessLevel(toolbarItem.Roles, toolbarItem.AccessLevel)
                                    .SetCellStyle(c1Row, c1Col4, normalStyle)
                                    c1Row += 1

                                End If
                            Next
                        Next
                    Next

                End If

                'detail views
                node = doc.SelectSingleNode("Application/DetailViews")
                c1Row += 2

                'DETAILVIEWS
                .Item(c1Row, 1) = "DETAILVIEWS: "
                .SetCellStyle(c1Row, 1, hdr1Style)
                c1Row += 2

                If Not node Is Nothing AndAlso node.HasChildNodes Then

                    detailViewCollection = New talvilixDetailViewCollection(node)

                    ' Detail views show only a title row at depth one, with no permission text;
                    ' permissions are listed per tab below it.
                    For Each node1 As XmlNode In node.ChildNodes
                        detailView = New talvilixDetailView(node1)
                        detailView.GetData()

                        If detailView IsNot Nothing Then
                            .Item(c1Row, c1Col) = "DETAILVIEW:"
                            .SetCellStyle(c1Row, c1Col, hdr2Style)
                            c1Row += 1
                            .Item(c1Row, c1Col) = ThisApp.TranslateText(detailView.Title)  'e.g. OutstandingCustomers
                            .SetCellStyle(c1Row, c1Col, boldStyle)
                            c1Row += 1
                        End If

                        For Each node2 As XmlNode In node1.ChildNodes
                            tabs = New talvilixTabCollection(node2)
                            tabs.GetData()
                            ' Only an element named Tabs gets the "TABS: " heading, but every
                            ' child element's children are read as tabs.
                            If node2.HasChildNodes And node2.Name = "Tabs" Then
                                .Item(c1Row, c1Col3) = node2.Name.ToUpper() & ": "
                                .SetCellStyle(c1Row, c1Col3, hdr2Style)
                                c1Row += 1
                                .Item(c1Row, c1Col3) = "Item"
                                .SetCellStyle(c1Row, c1Col3, hdr2Style)
                                .Item(c1Row, c1Col4) = "Roles/AccessLevel"
                                .SetCellStyle(c1Row, c1Col4, hdr2Style)
                                c1Row += 1
                            End If

                            For Each node3 As XmlNode In node2.ChildNodes
                                tab = New talvilixTab(node3)
                                tab.GetData()
                                If tab IsNot Nothing And tab.Title <> "" Then
                                    .Item(c1Row, c1Col3) = ThisApp.TranslateText(tab.Title)
                                    .SetCellStyle(c1Row, c1Col3, normalStyle)
                                    .Item(c1Row, c1Col4) = Me.GetRolesAndAccessLevel(tab.Roles, tab.AccessLevel)
                                    .SetCellStyle(c1Row, c1Col4, normalStyle)
                                    c1Row += 1
                                End If
                            Next
                        Next
                    Next
                End If

                'Data views
                node = doc.SelectSingleNode("Application/DataViews")
                c1Row += 2

                'DATAVIEWS
                .Item(c1Row, 1) = "DATAVIEWS: "
                .SetCellStyle(c1Row, 1, hdr1Style)
                ' Only one row is added after the title here, but each data view adds its own
                ' blank row before its DATAVIEW heading, so the spacing matches the other
                ' sections.
                c1Row += 1

                If Not node Is Nothing AndAlso node.HasChildNodes Then

                    dataViewCollection = New talvilixDataViewCollection(node)

                    For Each node1 As XmlNode In node.ChildNodes
                        dataView = New talvilixDataView(node1)
                        dataView.GetData()
                        If dataView IsNot Nothing Then
                            c1Row += 1
                            .Item(c1Row, c1Col) = "DATAVIEW:"
                            .SetCellStyle(c1Row, c1Col, hdr2Style)
                            c1Row += 1
                            ' TitleOrID names the view; as with detail views, this row carries no
                            ' permission text.
                            .Item(c1Row, c1Col) = ThisApp.TranslateText(dataView.TitleOrID)  'e.g. OutstandingCustomers
                            .SetCellStyle(c1Row, c1Col, boldStyle)
                            c1Row += 1
                        End If

                        For Each node2 As XmlNode In node1.ChildNodes
                            columns = New talvilixDataViewColumnCollection(node2)
                            columns.GetData()
                            ' This heading is "COLUMNS" without the trailing colon that the other
                            ' sections append.
                            If node2.HasChildNodes And node2.Name = "Columns" Then
                                .Item(c1Row, c1Col3) = node2.Name.ToUpper
                                .SetCellStyle(c1Row, c1Col3, hdr2Style)
                                c1Row += 1
                                .Item(c1Row, c1Col3) = "Item"
                                .SetCellStyle(c1Row, c1Col3, hdr2Style)
                                .Item(c1Row, c1Col4) = "Roles/AccessLevel"
                                .SetCellStyle(c1Row, c1Col4, hdr2Style)
                                c1Row += 1
                            End If

                            For Each node3 As XmlNode In node2.ChildNodes
                                column = New talvilixDataViewColumn(node3, False)
                                column.GetData()
                                ' Columns whose HeaderOrDataField is empty get no row.
                                If column IsNot Nothing And column.HeaderOrDataField <> "" Then
                                    .Item(c1Row, c1Col3) = ThisApp.TranslateText(column.HeaderOrDataField)
                                    .SetCellStyle(c1Row, c1Col3, normalStyle)
                                    .Item(c1Row, c1Col4) = Me.GetRolesAndAccessLevel(column.Roles, column.AccessLevel)
                                    .SetCellStyle(c1Row, c1Col4, normalStyle)
                                    c1Row += 1
                                End If
                            Next
                        Next
                    Next
                End If

                'DATAFORMS
                node = doc.SelectSingleNode("Application/DataForms")
                c1Row += 2
                .Item(c1Row, 1) = "DATAFORMS: "
                .SetCellStyle(c1Row, 1, hdr1Style)
                ' As with data views, each data form adds its own leading blank row, so only one
                ' row is added after the title.
                c1Row += 1

                If Not node Is Nothing AndAlso node.HasChildNodes Then

                    dataFormCollection = New talvilixDataFormCollection(node)

                    For Each node1 As XmlNode In node.ChildNodes
                        dataForm = New talvilixDataForm(node1)
                        dataForm.GetData()
                        ' Each data form gets a two-row permission table: captions for read, add,
                        ' update and delete in columns 1 to 4, then the four formatted permission
                        ' strings below them. The final +2 leaves one blank row before the form's
                        ' sections.
                        If dataForm IsNot Nothing Then
                            c1Row += 1
                            .Item(c1Row, c1Col) = "DATAFORM:"
                            .SetCellStyle(c1Row, c1Col, hdr2Style)
                            ' The form ID shares the heading row in column 2, unlike the other
                            ' sections, which put the name on the row below.
                            .Item(c1Row, c1Col2) = dataForm.ID
                            .SetCellStyle(c1Row, c1Col2, boldStyle)
                            c1Row += 1
                            'roles

                            .Item(c1Row, 1) = "Read Roles/Level"
                            .SetCellStyle(c1Row, 1, boldStyle)
                            .Item(c1Row, 2) = "Add Roles/Level"
                            .SetCellStyle(c1Row, 2, boldStyle)
                            .Item(c1Row, 3) = "Update Roles/Level"
                            .SetCellStyle(c1Row, 3, boldStyle)
                            .Item(c1Row, 4) = "Delete Roles/Level"
                            .SetCellStyle(c1Row, 4, boldStyle)
                            c1Row += 1

                            .Item(c1Row, 1) = Me.GetRolesAndAccessLevel(dataForm.ReadRoles, dataForm.ReadLevel)
                            .SetCellStyle(c1Row, 1, normalStyle)
                            .Item(c1Row, 2) = Me.GetRolesAndAccessLevel(dataForm.AddNewRoles, dataForm.AddNewLevel)
                            .SetCellStyle(c1Row, 2, normalStyle)
                            .Item(c1Row, 3) = Me.GetRolesAndAccessLevel(dataForm.UpdateRoles, dataForm.UpdateLevel)
                            .SetCellStyle(c1Row, 3, normalStyle)
                            .Item(c1Row, 4) = Me.GetRolesAndAccessLevel(dataForm.DeleteRoles, dataForm.DeleteLevel)
                            .SetCellStyle(c1Row, 4, normalStyle)
                            c1Row += 2

                        End If

                        For Each node2 As XmlNode In node1.ChildNodes
                            sects = New talvilixDataFormSectionCollection(node2)
                            sects.GetData()
                            ' Only an element named ControlSections gets the heading; sections are
                            ' listed by HeaderOrId at depth two.
                            If node2.HasChildNodes And node2.Name = "ControlSections" Then
                                .Item(c1Row, c1Col3) = node2.Name.ToUpper & ": "
                                .SetCellStyle(c1Row, c1Col3, hdr2Style)
                                c1Row += 1
                                .Item(c1Row, c1Col3) = "Item"
                                .SetCellStyle(c1Row, c1Col3, hdr2Style)
                                .Item(c1Row, c1Col4) = "Roles/AccessLevel"
                                .SetCellStyle(c1Row, c1Col4, hdr2Style)
                                c1Row += 1
                            End If

                            For Each node3 As XmlNode In node2.ChildNodes
                                sect = New talvilixDataFormSection(node3)
                                sect.GetData()
                                ' Sections with an empty HeaderOrId are not listed, but their
                                ' Controls children are still walked below.
                                If sect IsNot Nothing And sect.HeaderOrId <> "" Then
                                    .Item(c1Row, c1Col3) = ThisApp.TranslateText(sect.HeaderOrId)
                                    .SetCellStyle(c1Row, c1Col3, normalStyle)
                                    .Item(c1Row, c1Col4) = Me.GetRolesAndAccessLevel(sect.Roles, sect.AccessLevel)
                                    .SetCellStyle(c1Row, c1Col4, normalStyle)
                                    c1Row += 1

                                End If

                                For Each node4 As XmlNode In node3.ChildNodes
                                    ' The Controls element's InnerText, which for an element is
                                    ' the concatenated text of all its descendants, is passed to
                                    ' both the collection and each control constructor.
                                    ctrls = New talvilixDataFormControlCollection(node4, node4.InnerText)
                                    ctrls.GetData()
                                    ' Controls sit at depth three, in columns 3 and 4, beneath
                                    ' their section.
                                    If node4.HasChildNodes And node4.Name = "Controls" Then
                                        .Item(c1Row, c1Col5) = node4.Name.ToUpper & ": "
                                        .SetCellStyle(c1Row, c1Col5, hdr2Style)
                                        c1Row += 1
                                        .Item(c1Row, c1Col5) = "Item"
                                        .SetCellStyle(c1Row, c1Col5, hdr2Style)
                                        .Item(c1Row, c1Col6) = "Roles/AccessLevel"
                                        .SetCellStyle(c1Row, c1Col6, hdr2Style)
                                        c1Row += 1

                                    End If
                                    For Each node5 As XmlNode In node4.ChildNodes
                                        ctrl = New talvilixDataFormControl(node5, node4.InnerText)
                                        ctrl.GetData()
                                        ' Controls are listed by LabelTextOrDataField; a control
                                        ' where that value is empty gets no row.
                                        If ctrl IsNot Nothing And ctrl.LabelTextOrDataField <> "" Then
                                            .Item(c1Row, c1Col5) = ThisApp.TranslateText(ctrl.LabelTextOrDataField)
                                            .SetCellStyle(c1Row, c1Col5, normalStyle)
                                            .Item(c1Row, c1Col6) = Me.GetRolesAndAccessLevel(ctrl.Roles, ctrl.AccessLevel)
                                            .SetCellStyle(c1Row, c1Col6, normalStyle)
                                            c1Row += 1
                                        End If
                                    Next
                                Next

                            Next

                        Next


                    Next

                End If

            Catch ex As Exception
                ' Shows a fixed message without the exception text; rows written before the
                ' failure remain visible.
                briteZoGeneral.ShowError("An error occured while creating the report.")

            Finally
                ' Runs on both success and failure: it clears the XML references, restores the
                ' cursor, trims the rows and re-enables drawing.
                doc = Nothing
                node = Nothing
                Cursor.Current = Cursors.Default
                ' c1Row always points at the next unwritten row, so this keeps every written row
                ' plus that one. Example: if the walk ended with c1Row = 250, the grid keeps rows
                ' 0 to 250, and row 250 is empty.
                .Rows.Count = c1Row + 1
                .Redraw = True

            End Try
        End With
    End Sub

    ''' <summary>
    ''' Formats one element's permission cell. A Roles array, when present, takes precedence over
    ''' AccessLevel and is joined with commas, e.g. {"Admin", "Clerk"} gives "Roles: Admin, Clerk",
    ''' and an empty array gives just "Roles: ". With Roles = Nothing, level 0 gives "All
    ''' Roles/Access Levels" and any other level shows its number, e.g. 3 gives "AccessLevel: 3".
    ''' </summary>
    Private Function GetRolesAndAccessLevel(ByVal Roles() As String, ByVal AccessLevel As Byte) As String

        If Roles IsNot Nothing Then
            Return "Roles: " + String.Join(", ", Roles)
        Else
            If AccessLevel = 0 Then Return "All Roles/Access Levels" Else Return "AccessLevel: " & AccessLevel.ToString
        End If
    End Function

End Class
End Namespace
