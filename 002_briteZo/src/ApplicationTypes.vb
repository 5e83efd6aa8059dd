Namespace ApplicationTypes
    Public Class UI
        ''' <summary>
        ''' How a grid filters: the grid's own filter row (None) or the filter-bank dialog. Zero on
        ''' a data view means the application's DefaultGridFilterMethod applies.
        ''' </summary>
        Public Enum FilterOptions As Byte
            None = 1
            WithFilterBank = 2
        End Enum
    End Class
End Namespace
