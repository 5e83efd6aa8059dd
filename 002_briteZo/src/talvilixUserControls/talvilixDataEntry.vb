' Builds a scrollable data-entry panel from a talvilixDataForm definition and keeps the definition
' and the on-screen controls in step. Build is the entry point. It decides whether saving is
' allowed and reads the record. On the first call only, it lays out the sections through DoBuild,
' AddSection and MakeControl. It then fills the controls and copies their values back so a
' display-text baseline is recorded. Each definition control holds a reference to the input made
' for it, and every later read, write and event lookup goes through that link. While _Building is
' set the change and validation handlers do nothing; afterwards each edit marks unsaved changes,
' refreshes every definition value and calls the application's override hooks, which SaveData also
' calls around validation and saving.
#Region "Imports"
Imports fenmeVex
#End Region 'Imports

Namespace talvilixUserControls
''' <summary>
''' Data-entry panel built from a talvilixDataForm. Each section becomes a collapsible table of
''' label/input pairs, which is filled from the record or from defaults and written back to the
''' definition on change and on save.
''' </summary>
Public Class talvilixDataEntry

#Region "Constants & Variables"
    ''' <summary>
    ''' Form definition that everything reads and writes; it must be set before Build, which reads
    ''' its ID straight away.
    ''' </summary>
    Private _DataFormInst As talvilixDataForm
    ''' <summary>
    ''' Cleared by Build when the definition is a clone.
    ''' </summary>
    Private _KeyFieldData As String
    ''' <summary>
    ''' Set by the first user edit after building and cleared by PopulateControls and by a
    ''' successful SaveData; SaveData skips saving an existing record while it is False.
    ''' </summary>
    Private _UnSavedChanges As Boolean
    ''' <summary>
    ''' True until the first Build finishes, so the layout is made once and later Build calls only
    ''' reload and repopulate the existing controls.
    ''' </summary>
    Private _FirstBuild As Boolean = True
    ''' <summary>
    ''' Raised for the whole of Build so the change and validation handlers ignore events fired
    ''' while controls are created and filled, and so UpdateControlValue records the original
    ''' display text.
    ''' </summary>
    Private _Building As Boolean
    ''' <summary>
    ''' Together with the next field this picks the focus target: the first control, across all
    ''' sections, whose Visible reports True when it is made. The flag is not reset between
    ''' sections, so later sections cannot replace it.
    ''' </summary>
    Private _FirstFieldAdded As Boolean = False
    Private _FirstVisibleField As System.Windows.Forms.Control
    ''' <summary>
    ''' Whether the user may save. SetIfCanSave sets it, and GetData forces it False when an
    ''' existing record cannot be read. It is used to disable controls, show toolbar items and gate
    ''' Ctrl+S.
    ''' </summary>
    Private _CanSave As Boolean
    ''' <summary>
    ''' Three lookups filled together in AddSection for each section: the expander button and the
    ''' header label each map to the section's table, and the label also maps to its button so a
    ''' label click can update the button's +/- text.
    ''' </summary>
    Private _SectionPanels As New Dictionary(Of talvilixButton, System.Windows.Forms.TableLayoutPanel)
    Private _SectionPanels_Label As New Dictionary(Of talvilixLabel, System.Windows.Forms.TableLayoutPanel)
    Private _SectionPanels_ButtonLocator As New Dictionary(Of talvilixLabel, talvilixButton)
    ''' <summary>
    ''' Passed to Link search boxes as their owner and used by the form assistant calls, which need
    ''' it set.
    ''' </summary>
    Private _ParentChildForm As briteZoForms.talvilixChildForm
    Private _ParentDetailViewForm As briteZoForms.talvilixDetailViewForm
    ''' <summary>
    ''' Outer single-column table created on the first section; each section adds three rows to it.
    ''' </summary>
    Private WithEvents _tbl As System.Windows.Forms.TableLayoutPanel

    ''' <summary>
    ''' Absolute width in pixels given to each label column; input columns get either their
    ''' section's set width or a percentage share of what remains.
    ''' </summary>
    Const _LABELCOLWIDTH As Byte = 165
#End Region 'Constants & Variables

#Region "Constructors"
#End Region 'Constructors

#Region "Destructors"
#End Region 'Destructors

#Region "Properties"
    ''' <summary>
    ''' DoBuild runs only on the first Build, so the layout comes from the definition assigned at
    ''' that time.
    ''' </summary>
    Public Property DataFormInst() As talvilixDataForm
        Get
            DataFormInst = _DataFormInst
        End Get
        Set(ByVal Value As talvilixDataForm)
            _DataFormInst = Value
        End Set
    End Property
    ''' <summary>
    ''' True from the first user edit after a build until the next populate or successful save.
    ''' </summary>
    Public ReadOnly Property HasUnsavedChanges() As Boolean
        Get
            HasUnsavedChanges = _UnSavedChanges
        End Get
    End Property
    Public Property ParentChildForm As briteZoForms.talvilixChildForm
        Get
            ParentChildForm = _ParentChildForm
        End Get
        Set(value As briteZoForms.talvilixChildForm)
            _ParentChildForm = value
        End Set
    End Property
    Public Property ParentDetailViewForm As briteZoForms.talvilixDetailViewForm
        Get
            ParentDetailViewForm = _ParentDetailViewForm
        End Get
        Set(value As briteZoForms.talvilixDetailViewForm)
            _ParentDetailViewForm = value
        End Set
    End Property
    ''' <summary>
    ''' Reflects the last result from SetIfCanSave, lowered by GetData when reading an existing
    ''' record fails.
    ''' </summary>
    Public ReadOnly Property CanSave() As Boolean
        Get
            CanSave = _CanSave
        End Get
    End Property
#End Region 'Properties

#Region "Methods"
#Region "Private"

#Region "Build"
    ''' <summary>
    ''' Counts each section's controls and lays out only sections with at least one, so empty
    ''' sections get no header, spacer or table; the count is passed on so AddSection can size its
    ''' rows.
    ''' </summary>
    Private Sub DoBuild()
        Dim intNumberOfControls As Byte
        ' Nothing to lay out without a definition or its section list.
        If _DataFormInst Is Nothing Then Exit Sub
        If _DataFormInst.Sections Is Nothing Then Exit Sub
        For Each Section As talvilixDataFormSection In _DataFormInst.Sections.Items
            intNumberOfControls = 0
            For Each Ctl As talvilixDataFormControl In Section.Controls.Items
                intNumberOfControls += 1
            Next
            If intNumberOfControls > 0 Then
                'Only add the section if there's at least one control for it
                AddSection(Section, intNumberOfControls)
            End If
        Next Section
    End Sub

    ''' <summary>
    ''' Adds one section to the outer table as three rows: a header panel holding the expander
    ''' button and a clickable title, a one-pixel spacer line, and a grid of label/input pairs. Each
    ''' definition control gets its label and input linked back through Ctl.Control and
    ''' Ctl.LabelControl, and the section's visibility starts from section.Expanded.
    ''' </summary>
    Private Sub AddSection(section As fenmeVex.talvilixDataFormSection, controlCount As Byte)
        ' The outer table is made lazily, so a form whose sections are all empty never gets one.
        If _tbl Is Nothing Then
            AddOuterTable()
        End If

        'Create the table
        Dim sectionTbl As New Windows.Forms.TableLayoutPanel With {
          .AutoSize = True,
          .AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink,
          .Dock = DockStyle.Fill,
          .ColumnCount = section.NumberOfColumns * 2,
          .RowCount = Math.Ceiling(controlCount / section.NumberOfColumns)
       }

        'IG2016
        If talvilixAppVars.ThisApp IsNot Nothing AndAlso talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
            ' Under the IG2016 style each section table gets 11 pixels of right padding and 25
            ' below.
            sectionTbl.Padding = New Padding(0, 0, 11, 25)
        End If

        'Add the columns
        For colIdx As Byte = 0 To sectionTbl.ColumnCount - 1
            ' The grid has two columns per section column, label then input. With NumberOfColumns
            ' 2 there are four columns: 0 and 2 are labels at 165 pixels, while 1 and 3 are inputs
            ' for section columns Floor(1/2)=0 and Floor(3/2)=1. Each input column uses its
            ' ColumnWidths entry when above zero, or a 99 percent share otherwise.
            Dim cStyle As New Windows.Forms.ColumnStyle
            If talvilixGeneral.IsEven(colIdx) Then
                'Labels use a fixed width
                cStyle.SizeType = SizeType.Absolute
                cStyle.Width = _LABELCOLWIDTH
            Else
                'Controls
                Dim columnIndex As Byte = Math.Floor(colIdx / 2)
                'If a column width is set then apply it else take all that's left

                If section.ColumnWidths(columnIndex) > 0 Then
                    cStyle.SizeType = Windows.Forms.SizeType.Absolute
                    cStyle.Width = section.ColumnWidths(columnIndex)
                Else
                    cStyle.SizeType = Windows.Forms.SizeType.Percent
                    ' Percent columns split whatever the absolute columns leave, so two unset
                    ' input columns share the remainder equally.
                    cStyle.Width = 99
                End If
            End If
            sectionTbl.ColumnStyles.Add(cStyle)
        Next

        'Add the controls to the table
        Dim r As Byte = 0, c As Byte = 0
        ' Filled by MakeControl for each control: rowsToAdd is how far c moves after placing it
        ' and rowsToSpan is how many rows its input covers.
        Dim rowsToAdd As Byte, rowsToSpan As Byte
        ' Controls fill downward, then across; in the Controls.Add calls r is passed as the column
        ' and c as the row. With 5 controls and 2 columns, RowCount is Ceiling(5/2)=3, so controls
        ' 1-3 go to rows 0-2 in columns 0/1. For control 4, c is 3 and 3+1>3, so r moves to 2 and
        ' c back to 0; controls 4-5 then go to rows 0-1 in columns 2/3. Row spans that grow
        ' RowCount also raise this wrap point.
        For Each Ctl As talvilixDataFormControl In section.Controls.Items
            'If the control will fit in the space left in the last column then do so
            'else add another column
            If c + 1 > sectionTbl.RowCount Then
                r += 2
                c = 0
            End If

            'Add the label
            Dim lblCtl As New Windows.Forms.Label
            With lblCtl
                ' A single & is doubled because a WinForms label treats & as a mnemonic marker; a
                ' colon is appended only to non-empty captions.
                .Text = Ctl.LabelText.Replace("&", "&&")
                If .Text <> "" Then
                    .Text &= ":"
                End If
                .TextAlign = Drawing.ContentAlignment.MiddleLeft
                ' Required fields are marked by red label text.
                If Ctl.IsRequired = True Then
                    .ForeColor = System.Drawing.Color.Red
                End If
            End With
            sectionTbl.Controls.Add(lblCtl, r, c)
            lblCtl.Dock = DockStyle.Fill

            'Now add the control
            Dim NewCtl As Control = MakeControl(Ctl, section.NumberOfColumns, rowsToAdd, rowsToSpan)
            sectionTbl.Controls.Add(NewCtl, r + 1, c)
            ' A spanning input covers several rows, and the table grows by the extra rows so the
            ' grid still has room for the remaining controls.
            If rowsToSpan > 1 Then
                sectionTbl.SetRowSpan(NewCtl, rowsToSpan)
                sectionTbl.RowCount += (rowsToSpan - 1)
            End If

            'I guess we need control.parent set, so you can reasonable call descendants
            Ctl.Control = NewCtl
            Ctl.LabelControl = lblCtl

            ' Checked for each control until one is found; Build focuses it after the controls are
            ' filled.
            If Not _FirstFieldAdded Then
                If NewCtl.Visible Then
                    _FirstVisibleField = NewCtl
                    _FirstFieldAdded = True
                End If
            End If

            'Move down by the rows the control takes
            c += rowsToAdd
        Next

        'Display a spacer at the bottom of the section
        sectionTbl.RowCount += 1

        'Add a label to be used as a section pseudo-header
        Dim lblSection As New talvilixLabel()
        With lblSection
            .Appearance.ForeColor = Drawing.Color.RoyalBlue
            .Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.False
            .Appearance.FontData.Underline = Infragistics.Win.DefaultableBoolean.True
            .Appearance.TextVAlign = Infragistics.Win.VAlign.Bottom
            .Appearance.Cursor = Cursors.Hand
            .Text = section.Header
            .WrapText = False
            .Size = New Size(570, .Size.Height)
            AddHandler .Click, AddressOf lblSectionHandler
        End With

        'Add a label  to act as a spacer below the section label
        Dim lblSpacer As New talvilixLabel

        With lblSpacer
            If talvilixAppVars.ThisApp Is Nothing OrElse talvilixAppVars.ThisApp.UIStyle <> briteZoApp.UIStyleOption.IG2016Style Then
                .Appearance.BackColor = Drawing.Color.RoyalBlue
                .Appearance.BackColor2 = Drawing.Color.White
            End If

            .Appearance.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
            .Size = New Size(600, 1)
        End With

        'Add an expander/collapser button to the label
        Dim btn As New talvilixButton
        btn.Text = "+"
        btn.TabStop = False
        btn.Width = 15
        btn.Height = 15
        AddHandler btn.Click, AddressOf btnSectionExpander

        'We cant a table layout that will contain both the label and the collapse/expand button  position of the button is something of akluge
        Dim pnlSub As New System.Windows.Forms.Panel With {
            .Dock = System.Windows.Forms.DockStyle.Fill
         }

        pnlSub.Controls.Add(btn)
        pnlSub.Controls.Add(lblSection)
        ' Height is worked out before the button is moved, from its default location at Y 0: 0 +
        ' 15 + 5 gives a 20-pixel header panel.
        pnlSub.Height = btn.Location.Y + btn.Height + 5
        btn.Location = New Point(4, 5)
        ' The title starts 4 pixels right of the button, at X 4 + 15 + 4 = 23, and one pixel above
        ' the panel top.
        lblSection.Location = New Point(btn.Location.X + btn.Width + 4, -1)

        ' Dictionary.Add throws on a duplicate key; each button and label here is newly made, so
        ' one entry per section is added to each lookup.
        _SectionPanels.Add(btn, sectionTbl)
        _SectionPanels_Label.Add(lblSection, sectionTbl)
        _SectionPanels_ButtonLocator.Add(lblSection, btn)
        ' Collapsed sections start hidden with a + button, expanded ones visible with -.
        sectionTbl.Visible = section.Expanded
        btn.Text = IIf(sectionTbl.Visible, "-", "+")

        'The Section & spacer labels are added to column 0
        _tbl.RowCount += 1
        ' Each row is appended by raising RowCount first and adding at RowCount - 1, so sections
        ' stack in definition order.
        _tbl.Controls.Add(pnlSub, 0, _tbl.RowCount - 1)
        _tbl.RowCount += 1
        _tbl.Controls.Add(lblSpacer, 0, _tbl.RowCount - 1)

        'The section table is added to column 0 and setting .Dock to "Fill"
        'will cause it to fill all the remaining row space
        _tbl.RowCount += 1
        _tbl.Controls.Add(sectionTbl, 0, _tbl.RowCount - 1)
    End Sub

    ''' <summary>
    ''' A title click toggles the section's table and sets the matching button to - when shown and +
    ''' when hidden, the same as a button click.
    ''' </summary>
    Private Sub lblSectionHandler(sender As Object, e As EventArgs)
        Dim lbl As talvilixLabel = DirectCast(sender, talvilixLabel)
        ' The lookup throws KeyNotFoundException for an unregistered label; only labels made by
        ' AddSection have this handler attached.
        Dim section As Windows.Forms.TableLayoutPanel = _SectionPanels_Label(lbl)
        section.Visible = Not section.Visible
        _SectionPanels_ButtonLocator(lbl).Text = IIf(section.Visible, "-", "+")
    End Sub

    ''' <summary>
    ''' Creates the scrolling, docked outer table and adds it to this control; it is called from
    ''' AddSection only while _tbl is Nothing.
    ''' </summary>
    Private Sub AddOuterTable()
        _tbl = New Windows.Forms.TableLayoutPanel
        With _tbl
            .AutoScroll = True
            .AutoSize = True
            .AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
            .Dock = DockStyle.Fill
        End With
        Me.Controls.Add(_tbl)
    End Sub
    ''' <summary>
    ''' Creates the input for one definition control by type. It sets the name (a type prefix plus
    ''' DataField), the enabled state and the visibility, and hooks the change and Validating events
    ''' to the shared handlers. Unknown types return Nothing. The ByRef outputs tell AddSection how
    ''' many rows the input takes.
    ''' </summary>
    Private Function MakeControl(controlInst As fenmeVex.talvilixDataFormControl,
                                  numberOfColumnsInSection As Byte,
                                  ByRef rowsToAdd As Byte,
                                  ByRef rowsToSpan As Byte) As Control

        'Creates the control if it's a data entry control
        'NOTE: c and r can add to the number of rows and columns that would
        'normally have been used so they must be passed by ref so taht
        'AddSection can set the size of the table
        rowsToAdd = 1
        rowsToSpan = 1
        Select Case controlInst.ControlType
            Case talvilixDataFormControl.ControlTypes.Text,
              talvilixDataFormControl.ControlTypes.Hyperlink
                Dim tmp As New cslUserControls.cslTextBox
                With tmp
                    .Name = "txt" & controlInst.DataField

                    .Anchor = AnchorStyles.Left Or AnchorStyles.Right
                    .Enabled = GetIfControlIsEnabled(controlInst)
                    .Visible = controlInst.Visible
                    .ForceUpperCase = controlInst.UpperCase
                    .HasButton = controlInst.HasButton
                    .ButtonText = controlInst.ButtonText
                    If controlInst.ControlType = talvilixDataFormControl.ControlTypes.Hyperlink Then
                        .IsHyperlink = True
                    End If
                    If controlInst.MaxLength > 0 Then
                        .MaxLength = controlInst.MaxLength
                    End If
                    ' RowSpan above 1 is handled in two ways. In a multi-column section the box
                    ' keeps one grid row and shows a multiline drop-down of RowSpan lines. In a
                    ' single-column section it becomes a normal multiline box: with RowSpan 3, a
                    ' box of height h grows to 4h, covers 3 rows and moves the next control down 3
                    ' rows.
                    If controlInst.RowSpan > 1 Then
                        'Work out if this section is definable as one column (then make the control heigher)
                        'or 2 in table (in which case adjust the rowspan)

                        If numberOfColumnsInSection > 1 Then
                            .MultiLineDropDown = True
                            .MultiLineDropDownRowSpan = controlInst.RowSpan
                        Else
                            .MultiLineNormal = True
                            .Height = .Height * (controlInst.RowSpan + 1)
                            rowsToAdd = controlInst.RowSpan
                            rowsToSpan = controlInst.RowSpan
                        End If
                    End If
                    ' On a new record an auto-populated field shows the translated placeholder and
                    ' is locked; PopulateControls skips such fields, so the placeholder is not
                    ' overwritten by a default.
                    If _DataFormInst.IsAddNew AndAlso controlInst.AutoPopulate Then
                        .Text = talvilixAppVars.ThisApp.TranslateText("<{Auto_A}>")
                        .Enabled = False
                        .ForceUpperCase = False
                    End If
                    ' Text and hyperlink boxes are the only inputs wired to Ctl_ButtonClicked.
                    AddHandler .ValueChanged, AddressOf Ctl_ValueChanged
                    AddHandler .Validating, AddressOf Ctl_Validating
                    AddHandler .ButtonClicked, AddressOf Ctl_ButtonClicked
                End With
                Return tmp
            Case fenmeVex.talvilixDataFormControl.ControlTypes.Link
                Dim tmp As New talvilixSearchBox
                With tmp
                    .Name = "txt" & controlInst.DataField

                    .Anchor = AnchorStyles.Left Or AnchorStyles.Right
                    .Enabled = GetIfControlIsEnabled(controlInst)
                    .Visible = controlInst.Visible
                    .SearchId = controlInst.SearchId
                    ' The search box gets the parent child form, so ParentChildForm should be set
                    ' before Build for link fields.
                    .OwnerChildForm = ParentChildForm

                    AddHandler .ValueChanged, AddressOf Ctl_ValueChanged
                    AddHandler .Validating, AddressOf Ctl_Validating
                End With
                Return tmp
            Case talvilixDataFormControl.ControlTypes.DateTime
                Dim tmp As New talvilixDatePicker
                With tmp
                    .Name = "dte" & controlInst.DataField
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Right
                    .Enabled = GetIfControlIsEnabled(controlInst)
                    .Visible = controlInst.Visible
                    .FormatString = controlInst.Format
                    ' Only time-only and date-time settings get an input mask here; other settings
                    ' leave the picker's own mask.
                    Select Case controlInst.DateTimeInclude
                        Case fenmeVex.talvilixData.DateTimeConversions.TimeOnly
                            .MaskInput = "hh:mm:ss"
                        Case fenmeVex.talvilixData.DateTimeConversions.DateTime
                            .MaskInput = "dd/mm/yyyy hh:mm:ss"
                    End Select

                    .DaysAllowed = controlInst.DaysAllowed


                    AddHandler .ValueChanged, AddressOf Ctl_ValueChanged
                    AddHandler .Validating, AddressOf Ctl_Validating
                End With
                Return tmp
            Case fenmeVex.talvilixDataFormControl.ControlTypes.Boolean
                Dim tmp As New talvilixCheckBox
                With tmp
                    .Name = "chk" & controlInst.DataField
                    .Enabled = GetIfControlIsEnabled(controlInst)
                    .Visible = controlInst.Visible

                    ' Checkboxes report changes through CheckedChanged, routed to the same handler
                    ' as the other inputs.
                    AddHandler .CheckedChanged, AddressOf Ctl_ValueChanged
                    AddHandler .Validating, AddressOf Ctl_Validating
                End With
                Return tmp
            Case fenmeVex.talvilixDataFormControl.ControlTypes.List
                Dim tmp As New talvilixDropDownList
                With tmp
                    .Name = "ddl" & controlInst.DataField
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Right
                    .Enabled = GetIfControlIsEnabled(controlInst)
                    .Visible = controlInst.Visible
                    .SetList(controlInst.ValueList)

                    AddHandler .ValueChanged, AddressOf Ctl_ValueChanged
                    AddHandler .Validating, AddressOf Ctl_Validating
                End With
                Return tmp
            Case talvilixDataFormControl.ControlTypes.CheckedList
                Dim tmp As New talvilixCheckedDropDownList
                With tmp
                    .Name = "ddl" & controlInst.DataField

                    .Anchor = AnchorStyles.Left Or AnchorStyles.Right
                    .Enabled = GetIfControlIsEnabled(controlInst)
                    .Visible = controlInst.Visible
                    .CheckedListSettings.ListSeparator = controlInst.DisplaySeperator
                    .SetList(controlInst.ValueList)

                    AddHandler .ValueChanged, AddressOf Ctl_ValueChanged
                    AddHandler .Validating, AddressOf Ctl_Validating
                End With
                Return tmp
            Case fenmeVex.talvilixDataFormControl.ControlTypes.Lookup
                Dim tmp As New cslUserControls.cslComboBox
                With tmp
                    .Name = "cmb" & controlInst.DataField

                    .Anchor = AnchorStyles.Left Or AnchorStyles.Right
                    .Enabled = GetIfControlIsEnabled(controlInst)
                    .Visible = controlInst.Visible
                    .LookupId = controlInst.LookupId
                    .LookupFilter = controlInst.LookupFilter
                    ' A required lookup never offers a blank row, whatever IncludeBlankRow says.
                    If controlInst.IsRequired = True Then
                        .IncludeBlankRow = False
                    Else
                        .IncludeBlankRow = controlInst.IncludeBlankRow
                    End If

                    ' Items are loaded immediately, passing the form ID when there is a definition
                    ' and an empty ID when not.
                    If IsNothing(DataFormInst) Then
                        .GetData("")
                    Else
                        .GetData(DataFormInst.ID)
                    End If

                    AddHandler .ValueChanged, AddressOf Ctl_ValueChanged
                    AddHandler .Validating, AddressOf Ctl_Validating
                End With
                Return tmp
            Case fenmeVex.talvilixDataFormControl.ControlTypes.Numeric
                Dim tmp As New cslNumericalInput
                With tmp
                    .Name = "num" & controlInst.DataField
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Right
                    .Enabled = GetIfControlIsEnabled(controlInst)
                    .Visible = controlInst.Visible
                    .AllowNegativeValue = controlInst.AllowNegativeValue

                    AddHandler .ValueChanged, AddressOf Ctl_ValueChanged
                    AddHandler .Validating, AddressOf Ctl_Validating
                End With
                Return tmp
            Case fenmeVex.talvilixDataFormControl.ControlTypes.AddressInput
                Dim ctlAddress As New talvilixAddressPicker With {
                .Name = "adp" & controlInst.DataField,
                .Anchor = AnchorStyles.Left Or AnchorStyles.Right,
                .Enabled = GetIfControlIsEnabled(controlInst),
                .Visible = controlInst.Visible
            }

                AddHandler ctlAddress.ValueChanged, AddressOf Ctl_ValueChanged
                AddHandler ctlAddress.Validating, AddressOf Ctl_Validating
                Return ctlAddress
            Case fenmeVex.talvilixDataFormControl.ControlTypes.RichText
                Dim tmp As New talvilixRichTextBox
                With tmp
                    .Name = "txt" & controlInst.DataField
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Right
                    .Enabled = GetIfControlIsEnabled(controlInst)
                    .Visible = controlInst.Visible

                    ' Rich text uses the single-column multiline layout whatever the section's
                    ' column count, so it spans RowSpan grid rows.
                    If controlInst.RowSpan > 1 Then
                        'Work out if this section is definable as one column (then make the control heigher)
                        'or 2 in table (in which case adjust the rowspan)
                        .MultiLineNormal = True
                        .Height = .Height * (controlInst.RowSpan + 1)
                        rowsToAdd = controlInst.RowSpan
                        rowsToSpan = controlInst.RowSpan
                    End If

                    ' Rich text reports edits through TextChanged.
                    AddHandler .TextChanged, AddressOf Ctl_ValueChanged
                    AddHandler .Validating, AddressOf Ctl_Validating
                End With
                Return tmp
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' New and cloned records use the add-new flags, and existing records use the edit flags; in
    ''' both cases the field must be enabled and updatable. A control that passes is still disabled
    ''' when saving is not allowed, or when the user's roles and level fail the field's test. Build
    ''' runs SetIfCanSave and GetData before DoBuild, so _CanSave is current here.
    ''' </summary>
    Private Function GetIfControlIsEnabled(controlInst As fenmeVex.talvilixDataFormControl) As Boolean
        Dim blnEnabled As Boolean = True
        If _DataFormInst.IsAddNew Then
            blnEnabled = controlInst.EnabledAddNew AndAlso controlInst.DbUpdateAddNew
        ElseIf _DataFormInst.IsClone Then
            blnEnabled = controlInst.EnabledAddNew AndAlso controlInst.DbUpdateAddNew
        Else
            blnEnabled = controlInst.Enabled AndAlso controlInst.DbUpdateEdit
        End If
        If blnEnabled AndAlso Not _CanSave Then blnEnabled = False
        If blnEnabled AndAlso Not talvilixUIGeneral.TestRolesAndAccessLevels(controlInst.EnabledRoles, controlInst.EnabledLevel) Then
            blnEnabled = False
        End If
        GetIfControlIsEnabled = blnEnabled
    End Function
#End Region 'Build

    ''' <summary>
    ''' Cuts the value to the box's MaxLength before showing it: with MaxLength 5, "abcdefgh" is
    ''' shown as "abcde". A Nothing value clears the box through Value instead of Text.
    ''' </summary>
    Private Sub SetTextboxValue(ByRef txt As talvilixTextBox, Value As String)
        If Value IsNot Nothing Then
            If Value.Length > txt.MaxLength Then
                Value = Value.Substring(0, txt.MaxLength)
            End If
            txt.Text = Value
        Else
            txt.Value = ""
        End If
    End Sub

    ''' <summary>
    ''' Nothing becomes an empty box; other values are shown unchanged, with no length cut.
    ''' </summary>
    Private Sub SetRichTextBoxValue(ByRef txt As talvilixRichTextBox, Value As String)
        If Value IsNot Nothing Then
            txt.Text = Value
        Else
            txt.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Nothing is passed on as an empty string, so SetValue receives a string in both branches.
    ''' </summary>
    Private Sub SetSearchBoxValue(ByRef srch As talvilixSearchBox, Value As String)
        If Value IsNot Nothing Then
            srch.SetValue(Value)
        Else
            srch.SetValue("")
        End If
    End Sub


    ''' <summary>
    ''' Accepts the stored string form of a date. An empty string clears the picker and the literal
    ''' "Now" sets the current date and time. A string IsDate accepts is parsed with the current
    ''' culture and passed to the Date overload; anything else clears the picker.
    ''' </summary>
    Private Sub SetDatePickerValue(ByRef dte As talvilixDatePicker, Value As String)
        Select Case Value
            Case Is = ""
                dte.Value = Nothing
            Case Is = "Now"
                dte.Value = Date.Now
            Case Else
                If IsDate(Value) Then
                    SetDatePickerValue(dte, Date.Parse(Value))
                Else
                    dte.Value = Nothing
                End If
        End Select
    End Sub
    Private Sub SetDatePickerValue(ByRef dte As talvilixDatePicker, Value As Date)
        dte.Value = Value
    End Sub

    ''' <summary>
    ''' Turns the stored string into a Boolean through talvilixGeneral.GetBoolean, then sets the
    ''' checkbox through the Boolean overload.
    ''' </summary>
    Private Sub SetCheckboxValue(ByRef chk As talvilixCheckBox, Value As String)
        Dim blnChecked As Boolean = talvilixGeneral.GetBoolean(Value)
        SetCheckboxValue(chk, blnChecked)
    End Sub
    Private Sub SetCheckboxValue(ByRef chk As talvilixCheckBox, Value As Boolean)
        chk.Checked = Value
    End Sub
    ''' <summary>
    ''' The list, checked list, combo box and address setters hand the value unchanged to the
    ''' control's own SetValue.
    ''' </summary>
    Private Sub SetDropDownListValue(ByRef ddl As talvilixDropDownList, Value As Object)
        ddl.SetValue(Value)
    End Sub

    Private Sub SetCheckedDropDownListValue(ByRef ddl As talvilixCheckedDropDownList, Value As Object)
        ddl.SetValue(Value)
    End Sub


    Private Sub SetComboBoxValue(ByRef cmb As talvilixComboBox, Value As Object)
        cmb.SetValue(Value)
    End Sub

    ''' <summary>
    ''' Numeric input takes the value as given; PopulateControls and SetControlValue pass a string
    ''' here.
    ''' </summary>
    Private Sub SetNumericalInputValue(ByRef num As talvilixNumericalInput, Value As Object)
        num.Value = Value
    End Sub

    Private Sub SetAddressInputValue(ByRef ctl As talvilixAddressPicker, Value As Object)
        ctl.SetValue(Value)
    End Sub

    ''' <summary>
    ''' Skipped during Build. Otherwise it finds the definition behind the sender and lets the
    ''' application override validate it, handing over e.Cancel. Inputs not linked to a definition
    ''' are ignored.
    ''' </summary>
    Private Sub Ctl_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Dim DataFormControlInst As fenmeVex.talvilixDataFormControl
        If _Building Then Exit Sub

        DataFormControlInst = GetDataFormControl(DirectCast(sender, Windows.Forms.Control))
        If DataFormControlInst Is Nothing Then Exit Sub
        talvilixAppVars.ThisApp.Override.DataForm_ControlValidating(_DataFormInst,
                                                               DataFormControlInst,
                                                               Me, e.Cancel)
    End Sub

    ''' <summary>
    ''' Each user edit after Build marks the form unsaved and copies every control's value into the
    ''' definitions. Only then does it call the override, so the hook sees current values for all
    ''' fields, not just the one that changed.
    ''' </summary>
    Private Sub Ctl_ValueChanged(sender As Object, e As System.EventArgs)
        Dim ctlInst As fenmeVex.talvilixDataFormControl
        If _Building Then Exit Sub

        _UnSavedChanges = True

        'This might be slow as I'm calling it just to update one value.
        'But using SendKey or SendMessage to send a ENTER to refresh more than one blows away any rules on the field.
        'My main concern is to get the display labels updated

        UpdateControlValues()

        ctlInst = GetDataFormControl(DirectCast(sender, Windows.Forms.Control))
        If ctlInst Is Nothing Then Exit Sub
        talvilixAppVars.ThisApp.Override.DataForm_ControlValueChanged(_DataFormInst,
                                                                 ctlInst,
                                                                 Me)

    End Sub
    ''' <summary>
    ''' Runs when a text box's button is pressed; it refreshes all definition values before handing
    ''' the click, with the field's definition, to the override.
    ''' </summary>
    Private Sub Ctl_ButtonClicked(ByVal sender As Object)
        Dim ctlInst As fenmeVex.talvilixDataFormControl
        UpdateControlValues()
        ctlInst = GetDataFormControl(DirectCast(sender, Windows.Forms.Control))
        If ctlInst Is Nothing Then Exit Sub
        talvilixAppVars.ThisApp.Override.DataForm_ControlButtonClicked(_DataFormInst,
                                                               ctlInst, Me)
    End Sub


    ''' <summary>
    ''' Linear search of every section for the definition whose linked control is this exact
    ''' instance, by reference comparison; returns Nothing when none matches.
    ''' </summary>
    Private Function GetDataFormControl(userControl As Windows.Forms.Control) As fenmeVex.talvilixDataFormControl
        For Each section As talvilixDataFormSection In _DataFormInst.Sections.Items

            For Each Ctl As talvilixDataFormControl In section.Controls.Items
                If Ctl.Control Is userControl Then
                    GetDataFormControl = Ctl
                    Exit Function
                End If
            Next
        Next
        GetDataFormControl = Nothing
    End Function

    ''' <summary>
    ''' New records are saveable without a role check; existing records need the form's update roles
    ''' and level to pass.
    ''' </summary>
    Private Sub SetIfCanSave()
        Dim blnCanSave As Boolean = False

        If _DataFormInst.IsAddNew Then
            blnCanSave = True
        Else
            If talvilixUIGeneral.TestRolesAndAccessLevels(_DataFormInst.UpdateRoles,
                                                     _DataFormInst.UpdateLevel) Then
                blnCanSave = True
            End If
        End If
        _CanSave = blnCanSave
    End Sub

    ''' <summary>
    ''' Shows the data-form toolbar and sets item visibility from _CanSave and the record mode. Save
    ''' and Save &amp; Close need saving allowed; Save Next also needs a new record and
    ''' AllowSaveAndAddNew. Next and Previous record appear only for existing records. Call after
    ''' Build so _CanSave is set.
    ''' </summary>
    Public Sub ShowToolbar()
        Dim DataFormToolbar As fenmeVex.talvilixToolbar = talvilixAppVars.ThisApp.Toolbars.PresetToolbar(talvilixToolbar.PresetTypes.DataForm)
        ' No preset configured: report the missing structure and leave the toolbar as it is.
        If DataFormToolbar Is Nothing Then
            briteZoGeneral.ShowAppStuctureMissingPreset("Toolbar", "DataForm")
            Exit Sub
        End If
        Select Case DataFormToolbar.ID
            Case ""
                'Do nothing - the app structure will warn the user at some other point
            Case Else
                talvilixAppVars.ThisApp.SetToolbarVisibility(DataFormToolbar.ID, True)
                talvilixAppVars.ThisApp.SetToolbarItemVisibility(DataFormToolbar.ID, "talvilix_Save", _CanSave)
                talvilixAppVars.ThisApp.SetToolbarItemVisibility(DataFormToolbar.ID, "talvilix_SaveClose", _CanSave)
                If _DataFormInst.IsAddNew Then
                    If _CanSave AndAlso _DataFormInst.AllowSaveAndAddNew Then
                        talvilixAppVars.ThisApp.SetToolbarItemVisibility(DataFormToolbar.ID, "talvilix_SaveNext", True)
                    Else
                        talvilixAppVars.ThisApp.SetToolbarItemVisibility(DataFormToolbar.ID, "talvilix_SaveNext", False)
                    End If
                Else
                    talvilixAppVars.ThisApp.SetToolbarItemVisibility(DataFormToolbar.ID, "talvilix_SaveNext", False)
                End If
                talvilixAppVars.ThisApp.SetToolbarItemVisibility(DataFormToolbar.ID, "talvilix_NextRec", Not _DataFormInst.IsAddNew)
                talvilixAppVars.ThisApp.SetToolbarItemVisibility(DataFormToolbar.ID, "talvilix_PrevRec", Not _DataFormInst.IsAddNew)
        End Select
    End Sub

    ''' <summary>
    ''' Every target, whatever its value, is forwarded to the application's override along with the
    ''' definition, the parameter and this control.
    ''' </summary>
    Public Sub ProcessToolbarClick(Target As String, Parameter As String)
        Select Case Target
            Case Else
                talvilixAppVars.ThisApp.Override.DataForm_ToolbarClick(_DataFormInst, Target, Parameter, Me)
        End Select
    End Sub


    ''' <summary>
    ''' Reads the record into the definition. On failure for an existing record the error is shown
    ''' and saving is switched off, which on the first Build also makes DoBuild create the controls
    ''' disabled.
    ''' </summary>
    Private Sub GetData()
        If _DataFormInst.GetRecordData = False Then
            ' Only a record already saved can be overwritten with what the form failed to read. A
            ' form with no key, such as a new record or report parameters, has nothing to read.
            If Not _DataFormInst.IsAddNew Then
                briteZoGeneral.ShowSystemError()
                _CanSave = False
            End If
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Fills every input from the definition. New records take a default: the override may set
    ''' Ctl.DefaultValue first, and an unset default gives an empty string. Existing records take
    ''' Ctl.Value. Ends by clearing the unsaved flag so the freshly loaded values count as the clean
    ''' state.
    ''' </summary>
    Private Sub PopulateControls()
        Dim strValue As String = String.Empty
        talvilixAppVars.ThisApp.Override.DataForm_BeforeControlsPopulated(_DataFormInst, Me)

        For Each Section As talvilixDataFormSection In _DataFormInst.Sections.Items

            For Each Ctl As talvilixDataFormControl In Section.Controls.Items
                ' Empty branch: auto-populated fields on a new record keep the placeholder
                ' MakeControl set.
                If _DataFormInst.IsAddNew AndAlso Ctl.AutoPopulate Then

                Else
                    If _DataFormInst.IsAddNew Then
                        talvilixAppVars.ThisApp.Override.DataForm_GetDefaultValue(_DataFormInst.ID, Ctl)
                    End If
                    If _DataFormInst.IsAddNew Then
                        If Ctl.DefaultValue <> "" Then
                            'Default value can only be a static value at present
                            strValue = Ctl.DefaultValue
                        Else
                            strValue = ""
                        End If
                    Else
                        strValue = Ctl.Value
                    End If
                    ' Each type is routed to its own setter, which casts the linked control to the
                    ' matching class.
                    Select Case Ctl.ControlType
                        Case Is = talvilixDataFormControl.ControlTypes.Text,
                           talvilixDataFormControl.ControlTypes.Hyperlink
                            SetTextboxValue(DirectCast(Ctl.Control, talvilixTextBox), strValue)
                        Case Is = talvilixDataFormControl.ControlTypes.RichText
                            SetRichTextBoxValue(DirectCast(Ctl.Control, talvilixRichTextBox), strValue)
                        Case Is = talvilixDataFormControl.ControlTypes.Link
                            SetSearchBoxValue(DirectCast(Ctl.Control, talvilixSearchBox), strValue)
                        Case Is = talvilixDataFormControl.ControlTypes.DateTime
                            SetDatePickerValue(DirectCast(Ctl.Control, talvilixDatePicker), strValue)
                        Case Is = talvilixDataFormControl.ControlTypes.Boolean
                            SetCheckboxValue(DirectCast(Ctl.Control, talvilixCheckBox), strValue)
                        Case Is = talvilixDataFormControl.ControlTypes.List
                            SetDropDownListValue(DirectCast(Ctl.Control, talvilixDropDownList), strValue)
                        Case Is = fenmeVex.talvilixDataFormControl.ControlTypes.CheckedList
                            SetCheckedDropDownListValue(DirectCast(Ctl.Control, talvilixCheckedDropDownList), strValue)
                        Case Is = fenmeVex.talvilixDataFormControl.ControlTypes.Lookup
                            SetComboBoxValue(DirectCast(Ctl.Control, talvilixComboBox), strValue)
                        Case Is = fenmeVex.talvilixDataFormControl.ControlTypes.Numeric
                            SetNumericalInputValue(DirectCast(Ctl.Control, talvilixNumericalInput), strValue)
                        Case Is = talvilixDataFormControl.ControlTypes.AddressInput
                            SetAddressInputValue(DirectCast(Ctl.Control, talvilixAddressPicker), strValue)
                    End Select
                End If
            Next
        Next
        talvilixAppVars.ThisApp.Override.DataForm_AfterControlsPopulated(_DataFormInst, Me)

        _UnSavedChanges = False
    End Sub
    ''' <summary>
    ''' Copies control values into the definition and validates; on failure errors are shown and
    ''' False is returned. An existing record with no edits returns True without saving, while a new
    ''' record is saved even without edits. The BeforeSave override can cancel, and a failed Save
    ''' shows a system error. After success the unsaved flag and changed-field tracking are reset,
    ''' AfterSave runs, config sheets show a restart message and listed grid forms are refreshed.
    ''' </summary>
    Public Function SaveData() As Boolean
        UpdateControlValues()
        Dim Errors As fenmeVex.talvilixErrorCollection = Nothing
        Dim IsSystemError As Boolean = False
        If Not _DataFormInst.Validate(Errors, IsSystemError) Then
            If IsSystemError Then
                briteZoGeneral.ShowSystemError()
            Else
                briteZoGeneral.ShowError(Errors)
            End If
            Return False
        End If

        Dim passwordToSave As String = ""

        ' Forms with these three IDs carry a password; the before-save hook fills passwordToSave,
        ' which the after-save hook receives together with the current user's email.
        Select Case _DataFormInst.ID
            Case "talvilix_User", "talvilix_User_WithLowerAccessLevel", "DTF_EmployeesAndUsers"
                briteZoApp.BeforeSaveDataFormWithPassword(DataFormInst, passwordToSave)
        End Select

        ' The no-edit shortcut comes after validation and the password hook, so those still run
        ' when nothing is saved.
        If Not _DataFormInst.IsAddNew AndAlso Not HasUnsavedChanges Then
            Return True
        End If

        'Reworked so descendent tool has to jacket the IEventOverride methods
        Dim Cancel As Boolean
        ' Cancel starts False; the override sets it to stop the save, and False is returned with
        ' no message from here.
        talvilixAppVars.ThisApp.Override.DataForm_BeforeSave(DataFormInst, Cancel)
        If Cancel Then
            Return False
        End If

        'Do the local save
        If Not _DataFormInst.Save() Then
            briteZoGeneral.ShowSystemError()
            Return False
        Else
            Select Case _DataFormInst.ID
                Case "talvilix_User", "talvilix_User_WithLowerAccessLevel", "DTF_EmployeesAndUsers"
                    briteZoApp.AfterSaveDataFormWithPassword(DataFormInst, talvilixAppVars.ThisApp.CurrentUser.EMail, passwordToSave)
            End Select

            _UnSavedChanges = False

            'IEventOverride.DataForm_AfterSave is jacketed
            'Now available to the talvilixAppVars Tool
            talvilixAppVars.ThisApp.Override.DataForm_AfterSave(_DataFormInst, Me)

            If _DataFormInst.Type = talvilixDataForm.DataFormTypes.ConfigSheet Then
                'Don't want to reload child form with the updated data because that would cause the config form
                'to close. Instead have a dialogue hiding the 
                briteZoGeneral.talvilixMsg("{Msg_Cfg_Rstrt}",
                                     MessageBoxButtons.OK,
                                     MessageBoxIcon.Asterisk,
                                     "",
                                   MessageBoxDefaultButton.Button1)
            End If
            ' Called after the AfterSave override, so that hook runs before the changed-field
            ' tracking is cleared.
            DataFormInst.ResetChangedFields()


            'Refresh open grids
            Dim strForms() = DataFormInst.RefreshChildFormsOnSave
            ' RefreshChildFormsOnSave may be Nothing or empty; each listed form name is refreshed
            ' through the application.
            If strForms IsNot Nothing AndAlso strForms.Length() > 0 Then
                For Each strForm As String In strForms
                    talvilixAppVars.ThisApp.RefreshGridForm(strForm)
                Next
            End If
            Return True
        End If
    End Function
    ''' <summary>
    ''' Pulls the current value of every input into its definition; called before saving, on each
    ''' change and button click, and at the end of Build.
    ''' </summary>
    Public Sub UpdateControlValues()
        For Each Section As talvilixDataFormSection In _DataFormInst.Sections.Items
            For Each Ctl As talvilixDataFormControl In Section.Controls.Items
                UpdateControlValue(Ctl)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Reads the linked control by type into Value. For lookups, lists, checked lists and links it
    ''' also sets DisplayText. Types not listed leave the definition as is. During Build the display
    ''' text is also copied to OriginalDisplayText, giving a baseline of what was loaded.
    ''' </summary>
    Private Sub UpdateControlValue(ByRef control As talvilixDataFormControl)
        'Updates the value property from the control
        Select Case control.ControlType
            Case Is = talvilixDataFormControl.ControlTypes.Boolean
                control.Value = DirectCast(control.Control, talvilixCheckBox).Checked
            Case Is = talvilixDataFormControl.ControlTypes.Lookup
                Dim ctrlCmb As talvilixComboBox = DirectCast(control.Control, talvilixComboBox)
                control.Value = ctrlCmb.GetValue("")
                control.DisplayText = ctrlCmb.GetDisplayText("")
            Case Is = talvilixDataFormControl.ControlTypes.DateTime
                control.Value = DirectCast(control.Control, talvilixDatePicker).GetStringValue()
            Case Is = talvilixDataFormControl.ControlTypes.List
                Dim ctrlDDL As talvilixDropDownList = DirectCast(control.Control, talvilixDropDownList)
                control.Value = ctrlDDL.GetValue
                control.DisplayText = ctrlDDL.GetDisplayText
            Case Is = talvilixDataFormControl.ControlTypes.CheckedList
                Dim ctrlCDDL As talvilixCheckedDropDownList = DirectCast(control.Control, talvilixCheckedDropDownList)
                control.Value = ctrlCDDL.GetValue
                control.DisplayText = ctrlCDDL.GetCheckedDisplayText()
            Case Is = talvilixDataFormControl.ControlTypes.Text,
              talvilixDataFormControl.ControlTypes.Hyperlink
                control.Value = DirectCast(control.Control, talvilixTextBox).Text
            Case Is = talvilixDataFormControl.ControlTypes.RichText
                control.Value = DirectCast(control.Control, talvilixRichTextBox).Text
            Case Is = talvilixDataFormControl.ControlTypes.Numeric
                control.Value = DirectCast(control.Control, talvilixNumericalInput).Value
            Case Is = talvilixDataFormControl.ControlTypes.Link
                Dim ctrlsfs As talvilixSearchBox = DirectCast(control.Control, talvilixSearchBox)
                control.Value = ctrlsfs.GetValue
                control.DisplayText = ctrlsfs.GetDisplayText
            Case Is = talvilixDataFormControl.ControlTypes.AddressInput
                Dim ctlAddress As talvilixAddressPicker = DirectCast(control.Control, talvilixAddressPicker)
                control.Value = ctlAddress.GetValue
        End Select

        If _Building Then
            control.OriginalDisplayText = control.DisplayText
        End If
    End Sub
    ''' <summary>
    ''' Looks up the definition by DataField and sets its control through the same setters
    ''' PopulateControls uses; an unknown field is ignored. Outside Build, a control that raises its
    ''' change event goes through Ctl_ValueChanged and marks the form unsaved.
    ''' </summary>
    Public Sub SetControlValue(DataField As String, NewValue As String)
        'Sets a controls value, used after initial display
        'Looks up the underlying control instance and then calls
        'the specific routine for setting the value of the user control
        Dim DataFormControlInst As fenmeVex.talvilixDataFormControl
        DataFormControlInst = _DataFormInst.GetControl(DataField)
        If DataFormControlInst Is Nothing Then
            Exit Sub
        End If
        Select Case DataFormControlInst.ControlType
            Case talvilixDataFormControl.ControlTypes.Text,
            talvilixDataFormControl.ControlTypes.Hyperlink
                SetTextboxValue(DirectCast(DataFormControlInst.Control, talvilixTextBox), NewValue)
            Case talvilixDataFormControl.ControlTypes.RichText
                SetRichTextBoxValue(DirectCast(DataFormControlInst.Control, talvilixRichTextBox), NewValue)
            Case talvilixDataFormControl.ControlTypes.Link
                SetSearchBoxValue(DirectCast(DataFormControlInst.Control, talvilixSearchBox), NewValue)
            Case talvilixDataFormControl.ControlTypes.DateTime
                SetDatePickerValue(DirectCast(DataFormControlInst.Control, talvilixDatePicker), NewValue)
            Case talvilixDataFormControl.ControlTypes.Boolean
                SetCheckboxValue(DirectCast(DataFormControlInst.Control, talvilixCheckBox), NewValue)
            Case talvilixDataFormControl.ControlTypes.List
                SetDropDownListValue(DirectCast(DataFormControlInst.Control, talvilixDropDownList), NewValue)
            Case talvilixDataFormControl.ControlTypes.CheckedList
                SetCheckedDropDownListValue(DirectCast(DataFormControlInst.Control, talvilixCheckedDropDownList), NewValue)
            Case talvilixDataFormControl.ControlTypes.Lookup
                SetComboBoxValue(DirectCast(DataFormControlInst.Control, talvilixComboBox), NewValue)
            Case talvilixDataFormControl.ControlTypes.Numeric
                SetNumericalInputValue(DirectCast(DataFormControlInst.Control, talvilixNumericalInput), NewValue)
            Case talvilixDataFormControl.ControlTypes.AddressInput
                SetAddressInputValue(DirectCast(DataFormControlInst.Control, talvilixAddressPicker), NewValue)
        End Select
    End Sub

    ''' <summary>
    ''' An expander click toggles the section's table and flips the button text between - (shown)
    ''' and + (hidden).
    ''' </summary>
    Private Sub btnSectionExpander(sender As Object, e As EventArgs)
        Dim btn As talvilixButton = DirectCast(sender, talvilixButton)
        Dim sectionPanel As Windows.Forms.TableLayoutPanel = _SectionPanels(btn)
        sectionPanel.Visible = Not sectionPanel.Visible
        btn.Text = IIf(sectionPanel.Visible, "-", "+")
    End Sub


    ''' <summary>
    ''' Entry point for each load or reload, and the order matters. Handlers are muted and the
    ''' layout override runs. SetIfCanSave and GetData then settle _CanSave before the first DoBuild
    ''' uses it for enabled states. Controls are filled and read back to record their original
    ''' display text, and the first visible field is focused. Only the first call builds the layout.
    ''' </summary>
    Public Sub Build()
        _Building = True

        ' These three user forms get their password handling set up before the layout override
        ' sees the definition.
        If _DataFormInst.ID = "talvilix_User" OrElse
           _DataFormInst.ID = "talvilix_User_WithLowerAccessLevel" OrElse
           _DataFormInst.ID = "DTF_EmployeesAndUsers" Then
            talvilixApplication.BuildDataFormWithPassword(_DataFormInst)
        End If
        talvilixAppVars.ThisApp.Override.DataForm_InitialiseLayout(_DataFormInst, Me, _ParentChildForm)

        SetIfCanSave()
        GetData()
        If _FirstBuild Then DoBuild()
        PopulateControls()
        UpdateControlValues()

        ' Focus is set before _Building is cleared, so any change or validation events it raises
        ' are still ignored.
        If _FirstVisibleField IsNot Nothing Then _FirstVisibleField.Focus()

        _Building = False
        _FirstBuild = False

        ' A clone keeps the loaded values but has _KeyFieldData cleared.
        If _DataFormInst.IsClone Then
            _KeyFieldData = ""
        End If
    End Sub
    ''' <summary>
    ''' Both form-assistant calls go straight to ParentChildForm, which must be set.
    ''' </summary>
    Public Sub LoadFormAssistant(FormAssistant As talvilixFormAssistant)
        ParentChildForm.LoadFormAssistant(FormAssistant, Me)
    End Sub
    Public Sub HideFormAssistant()
        ParentChildForm.HideFormAssistant()
    End Sub
    ''' <summary>
    ''' Ctrl+S saves the data
    ''' </summary>
    Private Sub talvilixDataEntry_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        ' Ctrl+S saves only when saving is allowed; SaveData shows its own errors, so its result
        ' is not used here.
        If e.Control AndAlso e.KeyCode = Windows.Forms.Keys.S AndAlso _CanSave Then
            SaveData()
        End If
    End Sub
#End Region 'Private

#Region "Public"

#End Region 'Public

#End Region 'Methods

#Region "Events"
#End Region 'Events

#Region "Interfaces"
#End Region 'Interfaces

End Class
End Namespace
