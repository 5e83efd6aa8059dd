' A drop-down grid that fills itself from a copy of an application data view chosen by LookupId.
' GetData fetches that copy once and creates the grid columns from the view's column definitions
' on first use. It then lets the application override cancel the load, binds the returned data
' set, and makes the key and display fields the value and display members. With AllowNull set, a
' hidden blank row is appended so an empty choice exists. Before each drop-down the columns are
' auto-sized once per load and the list is widened to fit them; SetValue and GetValue match rows
' by the key field, so GetData must have run first.
Imports System.ComponentModel
Imports fenmeVex
Namespace talvilixUserControls
Public Class talvilixGridComboBox
    Inherits Infragistics.Win.UltraWinGrid.UltraDropDown

    Private _LookupId As String
    ''' <summary>
    ''' Stays Nothing until GetData finds the view, and the same copy is reused on every later call,
    ''' so changing LookupId after the first successful load does not fetch a different view.
    ''' </summary>
    Private _DataViewInst As talvilixDataView    'This will be set when the data is loaded, so the method can be used on other controls.

    Public Sub New()
        MyBase.New()

    End Sub

    <Category("TALVILIX")> _
    Public Property LookupId As String
        Get
            Return _LookupId
        End Get
        Set(value As String)
            _LookupId = value
        End Set
    End Property

    Public ReadOnly Property DataViewInst As talvilixDataView
        Get
            Return _DataViewInst
        End Get
    End Property

    ''' <summary>
    ''' _ColumnsAutoSized is cleared by each successful GetData so the next drop-down re-fits the
    ''' columns to the new rows; _ColumnsAdded limits AddColumns to a single run.
    ''' </summary>
    Private _ColumnsAutoSized As Boolean
    Private _ColumnsAdded As Boolean
    Private _AllowNull As Boolean

    <Category("TALVILIX")> _
    Public Property AllowNull As Boolean
        Get
            Return _AllowNull
        End Get
        Set(value As Boolean)
            _AllowNull = value
        End Set
    End Property

    ''' <summary>
    ''' Outside design mode the XML preset is applied unless the 2016 style is active; any exception
    ''' there, including one from a missing application object, is swallowed so the static
    ''' properties are still set.
    ''' </summary>
    Protected Overrides Sub InitLayout()
        MyBase.InitLayout()
        If Me.DesignMode = False Then
            Try
                If talvilixAppVars.ThisApp.UIStyle <> briteZoApp.UIStyleOption.IG2016Style Then
                    ApplyPresetFromXml(talvilixAppVars.ThisApp.ResourceFolder & "CtlTemplates\talvilix_ComboBox.xml")
                End If

            Catch ex As Exception
            End Try
        End If
        SetStaticProperties()
    End Sub

    ''' <summary>
    ''' Theme colours are applied to every band only under the 2016 style; when no application
    ''' object exists, the scroll, fit and font settings are still made.
    ''' </summary>
    Private Sub SetStaticProperties()

        Me.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn

        Me.Font = New Font("Tahoma", 8.25!, FontStyle.Regular)

        If talvilixAppVars.ThisApp IsNot Nothing Then
            If talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
                Me.DisplayLayout.Override.RowAppearance.BorderColor = talvilixAppVars.ThisApp.ColourScheme3
                Me.DisplayLayout.Override.CellAppearance.BorderColor = talvilixAppVars.ThisApp.ColourScheme3
                If Me.DisplayLayout.Bands IsNot Nothing Then
                    With Me.DisplayLayout.Bands.GetEnumerator
                        Do While .MoveNext
                            With .Current.Override
                                .HeaderAppearance.BackColor = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
                                .HeaderAppearance.BorderColor = talvilixAppVars.ThisApp.ColourScheme3
                                .HotTrackHeaderAppearance.BackColor = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
                                .HotTrackHeaderAppearance.BorderColor = talvilixAppVars.ThisApp.ColourScheme3

                                .HeaderAppearance.BackColor2 = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
                                .HeaderAppearance.BorderColor2 = talvilixAppVars.ThisApp.ColourScheme3
                                .HotTrackHeaderAppearance.BackColor2 = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
                                .HotTrackHeaderAppearance.BorderColor2 = talvilixAppVars.ThisApp.ColourScheme3

                                .GroupByColumnHeaderAppearance.BackColor = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
                                .GroupByColumnHeaderAppearance.BorderColor = talvilixAppVars.ThisApp.ColourScheme3
                                .GroupByColumnHeaderAppearance.BackColor2 = talvilixAppVars.ThisApp.ColourSchemePrimaryBackground
                                .GroupByColumnHeaderAppearance.BorderColor2 = talvilixAppVars.ThisApp.ColourScheme3

                                .HeaderAppearance.ForeColor = IIf(talvilixAppVars.ThisApp.UseLightTextOnPrimaryBackground = True, Color.White, Color.Black)
                                .HotTrackHeaderAppearance.ForeColor = IIf(talvilixAppVars.ThisApp.UseLightTextOnPrimaryBackground = True, Color.White, Color.Black)
                                .GroupByColumnHeaderAppearance.ForeColor = IIf(talvilixAppVars.ThisApp.UseLightTextOnPrimaryBackground = True, Color.White, Color.Black)
                            End With
                        Loop
                    End With
                End If
                Me.DisplayLayout.Override.CellPadding = 4
                Me.DisplayLayout.Bands(0).ColHeaderLines = 1
                Me.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
                Me.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns False only when loading fails or yields no data set; an empty LookupId, an unknown
    ''' view or a cancel from the override all return True with nothing bound. An empty
    ''' ParentDataViewForCombo makes no call on the view.
    ''' </summary>
    Public Function GetData(Optional ParentDataViewForCombo As String = "") As Boolean

        If _LookupId = "" Then Return True

        If _DataViewInst Is Nothing Then
            _DataViewInst = talvilixAppVars.ThisApp.DataViews.ItemCopy(_LookupId)
            If _DataViewInst Is Nothing Then Return True
        End If

        If Not ParentDataViewForCombo = "" Then
            _DataViewInst.SetParentDataViewIdForComboBoxOnly(ParentDataViewForCombo)
        End If

        If Not _ColumnsAdded Then AddColumns()

        Dim Cancel As Boolean = False

        ' Setting Cancel to True in the override stops the load but is still reported as success.
        talvilixAppVars.ThisApp.Override.DataView_BeforeGetData(_DataViewInst, Cancel, True)

        If Cancel Then Return True

        Dim err As Boolean = False
        Dim ds As DataSet = _DataViewInst.GetDataSet(False, err)

        If err = False AndAlso Not ds Is Nothing Then
            If _AllowNull Then
                'Add a blank row to the table
                Dim vals(_DataViewInst.Columns.Count - 1) As String
                Dim Col As Byte = 0
                ds.Tables(0).Constraints.Clear()
                For Each C As talvilixDataViewColumn In _DataViewInst.Columns.Items
                    vals(Col) = String.Empty
                    Col += 1
                Next
                ds.Tables(0).Rows.Add(vals)
            End If
            Me.SetDataBinding(ds, ds.Tables(0).TableName, False)
            ' The blank row was added last, so it is the last bound row and is hidden from the
            ' list; the RowSelected handler turns any selection of it into no selection.
            If _AllowNull Then
                Me.Rows(Me.Rows.Count - 1).Hidden = True
            End If
        Else
            Return False
        End If

        ' Each member is set only when its field exists as a grid column; otherwise the earlier
        ' setting stays.
        If Me.DisplayLayout.Bands(0).Columns.IndexOf(_DataViewInst.KeyField) > -1 Then Me.ValueMember = _DataViewInst.KeyField
        If Me.DisplayLayout.Bands(0).Columns.IndexOf(_DataViewInst.DisplayField) > -1 Then Me.DisplayMember = _DataViewInst.DisplayField

        _ColumnsAutoSized = False

        Return True


    End Function

    ''' <summary>
    ''' Creates one grid column per view column, keyed by its DataField. The Align text is parsed as
    ''' a number and used directly as the horizontal alignment of both header and cells, so it must
    ''' be a numeric string from 0 to 255 or Byte.Parse throws.
    ''' </summary>
    Private Sub AddColumns()

        For Each C In _DataViewInst.Columns.Items

            Dim Col As Infragistics.Win.UltraWinGrid.UltraGridColumn = Me.DisplayLayout.Bands(0).Columns.Add(C.DataField)

            With Col.Header
                .Caption = C.Header
                .Appearance.TextHAlign = Byte.Parse(C.Align)
            End With

            Col.Width = C.Width
            Col.Hidden = Not C.Visible
            Col.CellAppearance.TextHAlign = Byte.Parse(C.Align)
            Col.Format = C.Format

        Next

        _ColumnsAdded = True
    End Sub


    ''' <summary>
    ''' The drop-down width is the sum of every column width, hidden columns included, plus 20, but
    ''' never less than the control's own width. For example, columns of 80 and 120 on a control 250
    ''' wide give 220, so 250 is used.
    ''' </summary>
    Private Sub talvilixComboBox_BeforeDropDown(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.BeforeDropDown

        Dim newWidth As Int16

        If _ColumnsAutoSized = False Then
            With Me.DisplayLayout.Bands(0).Columns.GetEnumerator()
                Do While .MoveNext
                    .Current.PerformAutoResize(Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)
                Loop
            End With
            _ColumnsAutoSized = True
        End If

        With Me.DisplayLayout.Bands(0).Columns.GetEnumerator()
            Do While .MoveNext
                Dim C As Infragistics.Win.UltraWinGrid.UltraGridColumn = .Current
                newWidth += C.Width
            Loop
        End With

        newWidth += 20

        If newWidth < Me.Width Then
            Me.DropDownWidth = Me.Width
        Else
            Me.DropDownWidth = newWidth
        End If


    End Sub

    ''' <summary>
    ''' Matches the key field's text without regard to case and skips filtered-out rows. The first
    ''' match is selected, and no match clears the selection. An empty Value matches the blank row
    ''' added for AllowNull.
    ''' </summary>
    Public Sub SetValue(ByVal Value As String)

        With Me.Rows.GetEnumerator()
            Do While .MoveNext
                Dim R As Infragistics.Win.UltraWinGrid.UltraGridRow = .Current
                If R.Cells(_DataViewInst.KeyField).Value.ToString.ToLower = Value.ToLower AndAlso R.IsFilteredOut = False Then
                    Me.SelectedRow = R
                    Exit Sub
                End If
            Loop
        End With

        Me.SelectedRow = Nothing

    End Sub

    ''' <summary>
    ''' Returns the selected row's key value, or an empty string when nothing is selected; the
    ''' assignment to GetValue converts the cell value to String.
    ''' </summary>
    Public Function GetValue() As String

        If Me.SelectedRow Is Nothing Then Return "" Else GetValue = Me.SelectedRow.Cells(Me.DataViewInst.KeyField).Value

    End Function

    ''' <summary>
    ''' Uses the same case-insensitive key match as SetValue but also returns filtered-out rows;
    ''' returns Nothing when no row matches or there are no rows.
    ''' </summary>
    Private Function GetRowByValue(ByVal Value As String) As Infragistics.Win.UltraWinGrid.UltraGridRow

        Dim gr As Infragistics.Win.UltraWinGrid.UltraGridRow

        If Me.Rows Is Nothing Then
            Return Nothing
        End If

        With Me.Rows.GetEnumerator()
            Do While .MoveNext
                gr = .Current
                If gr.Cells(_DataViewInst.KeyField).Value.ToString.ToLower = Value.ToLower Then
                    Return gr
                End If
            Loop
        End With

        Return Nothing

    End Function

    ''' <summary>
    ''' Selecting a hidden row, such as the AllowNull blank row, ends with no row selected.
    ''' </summary>
    Private Sub talvilixGridComboBox_RowSelected(sender As Object, e As Infragistics.Win.UltraWinGrid.RowSelectedEventArgs) Handles Me.RowSelected

        If e.Row Is Nothing = False Then
            If e.Row.Hidden Then SelectedRow = Nothing
        End If

    End Sub

End Class
End Namespace
