Imports briteZo.talvilixUserControls
Imports Infragistics.Win.Misc

Namespace talvilixUserControls
Public Class talvilixSearch


#Region "private properties"

    Private _SearchId As String 'the id of the search
    Private _SearchInst As fenmeVex.talvilixSearch 'actual search object
    Private _ReturnCtl As Object 'reference to the control chosen for returning (could be a datagrid cell)
    Private _HasResults As Boolean 'the search is paused until the initial search is run
    Private _SearchBuilt As Boolean 'controls whether the search should be built or not
    Private _BindingData As Boolean 'controls whether the data is currently binding (prevents firing of other events)

#End Region

#Region "public Properties"

    ''' <summary>
    ''' Id if the search. Also calls for a search rebuild if it changes
    ''' </summary>
    Public Property SearchId As String
        Get
            Return _SearchId
        End Get
        Set(ByVal value As String)
            ' Setting the same id again keeps the current build.
            If value <> _SearchId Then
                _SearchBuilt = False
            End If
            _SearchId = value
        End Set
    End Property


    Public Property ReturnControl As Object
        Get
            Return _ReturnCtl
        End Get
        Set(ByVal value As Object)
            _ReturnCtl = value
        End Set
    End Property

#End Region


    Private Sub talvilixSearch_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not Me.DesignMode Then
            lblBy.Text = talvilixAppVars.ThisApp.TranslateText("{By}:")
        End If
    End Sub

#Region "Build"

    ''' <summary>
    ''' Builds the search screen based on the parsed search id
    ''' </summary>
    Public Sub Build()
        ' Build does nothing once built; only a changed SearchId makes it reload. If the id has no
        ' search object, the flag stays False and a later call tries again.
        If Not _SearchBuilt Then
            'reference the passed search object
            _SearchInst = talvilixAppVars.ThisApp.Searches(_SearchId)
            'make sure objects exists
            If _SearchInst Is Nothing Then Return

            'set the header
            Me.Header = "{Find}: " & _SearchInst.Title

            'populate the combo
            cmbSearchBy.Items.Clear()
            For Each sf In _SearchInst.SearchFields.Items
                cmbSearchBy.Items.Add(sf.Field, sf.DisplayText)
            Next
            cmbSearchBy.SelectedIndex = 0 'defaults to first

            'clear results
            lstResults.DataSource = Nothing

            'set built flag
            _SearchBuilt = True
            ' The built flag is already set, so the screen counts as built even if this first
            ' search fails.
            If _SearchInst.Prepopulate Then
                PerformSearch() 'run search
            End If

        End If
    End Sub

#End Region

#Region "Search"

    'search button click
    Private Sub btnFind_Click(sender As Object, e As EventArgs) Handles btnFind.Click
        PerformSearch() 'run search
    End Sub
    ''' <summary>
    ''' Performs the search
    ''' </summary>
    Private Sub PerformSearch()
        '(on error resume next not possible as this is called frequently and it pays to catch errors)
        Dim lngErrorNo As Integer
        Dim ds As DataSet

        'make sure search has been built
        If _SearchInst Is Nothing Then Return
        If cmbSearchBy.SelectedItem Is Nothing Then Return

        ' Stays True while the list is cleared and rebound, so selection changes raised by the
        ' binding do not return a value.
        _BindingData = True
        ' While this is False, the placeholder messages added to the list are never returned as
        ' values.
        _HasResults = False 'set to no results
        'clear the results
        lstResults.DataSource = Nothing
        lstResults.Items.Clear()

        'list the results
        ds = _SearchInst.PeformSearch(cmbSearchBy.SelectedItem.DataValue, _txtSearch.Text)
        If lngErrorNo Then
            lstResults.Items.Add("<" & talvilixAppVars.ThisApp.TranslateText("{Errors_RetrieveData_A}") & ">")
        ElseIf ds Is Nothing Then
            lstResults.Items.Add("<" & talvilixAppVars.ThisApp.TranslateText("{Msg_NoItem_P}") & ">")
        Else

            ' Only the first table is read. An empty table shows the same no-item message as a
            ' Nothing result.
            If ds.Tables(0).Rows.Count > 0 Then
                _HasResults = True 'there are results
                'bind them
                With _lstResults
                    .DataSource = ds.Tables(0)
                    ' ValueMember supplies the key that is returned. DisplayMember supplies the
                    ' text passed to a search box.
                    .ValueMember = _SearchInst.KeyField
                    .DisplayMember = _SearchInst.DisplayField
                End With

            Else
                lstResults.Items.Add("<" & talvilixAppVars.ThisApp.TranslateText("{Msg_NoItem_P}") & ">")
            End If

        End If
        _BindingData = False
    End Sub

#End Region

#Region "Return Value"

    Private Sub lstResults_SelectedValueChanged(sender As Object, e As EventArgs) Handles lstResults.SelectedValueChanged
        If Not _BindingData Then
            ReturnValue() 'return the value
        End If
    End Sub
    Private Sub ReturnValue()
        If _HasResults Then
            If _ReturnCtl IsNot Nothing Then
                Try
                    ' A search box receives both key and text and the panel closes. A grid cell
                    ' receives only the key and the panel stays open for more picks. Other control
                    ' types are ignored. An exception here is discarded, leaving the panel open.
                    If TypeOf ReturnControl Is talvilixSearchBox Then
                        DirectCast(_ReturnCtl, talvilixSearchBox).SetValue(lstResults.SelectedValue, lstResults.Text)
                        Me.Close() 'close search on output
                    ElseIf TypeOf ReturnControl Is Infragistics.Win.UltraWinGrid.UltraGridCell Then
                        DirectCast(_ReturnCtl, Infragistics.Win.UltraWinGrid.UltraGridCell).Value = lstResults.SelectedValue
                    End If
                Catch ex As Exception

                End Try

            End If
        End If

    End Sub


#End Region


End Class
End Namespace
