Namespace talvilixUserControls.talvilixGridPanels
''' <summary>
''' Base class for grid panels. Every hook is an empty overridable, so a subclass overrides only the
''' steps it needs.
''' </summary>
Public Class talvilixGridPanel


    ''' <summary>
    ''' Neither property is set or checked in the base class.
    ''' </summary>
    Public Property DataGrid As talvilixDataGrid

    Public Property DataViewInst As fenmeVex.talvilixDataView

#Region "Events"


    ''' <summary>
    ''' Called as the data view is being initialised. Use to set grid properties and perform grid based design
    ''' </summary>
    Public Overridable Sub InitialiseLayout()

    End Sub

    ''' <summary>
    ''' Called before the implementing view queries the database. Can be used to protect people updating/deleting children of other records
    ''' </summary>
    Public Overridable Sub BeforeGetData(Optional IgnorePanelConstraints As Boolean = False)

    End Sub

    ''' <summary>
    ''' Called after the datagrid has binded through the dataview class, but before the grid is repainted, and control passed back
    ''' </summary>
    Public Overridable Sub AfterGetData()

    End Sub
    ''' <summary>
    ''' Called when a cell changes and is before the event is triggered on the dataview
    ''' </summary>
    Public Overridable Sub CellChange()

    End Sub

    ''' <summary>
    ''' Called after a cell update has been initiated
    ''' </summary>
    Public Overridable Sub AfterCellUpdate()

    End Sub

    ''' <summary>
    ''' Gets the print header for the specific view instance when a printout is performed
    ''' </summary>
    Public Overridable Function GetPrintHeaderText() As String
        ' Returns an empty string unless a subclass overrides it.
        Return ""
    End Function
#End Region


End Class
End Namespace
