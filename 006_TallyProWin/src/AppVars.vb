Imports briteZo.briteZoApp

Module AppVars

    Enum EReportType
        View 'prints report by going directly to printing without the print preview dialog
        [Report] 'prints report by first showing the print preview dialog
        Export 'if available, provides a way for a user to specify an export type (E.g. Excel, PDF, MS-Word etc.) and/or export to a different location.
        Other
        Designer
    End Enum

    Public ThisTpApp As TpWinApp
    ' The application object, as briteZo's talvilixAppVars holds it.
    Public ReadOnly Property ThisApp As briteZo.briteZoApp
        Get
            Return briteZo.talvilixAppVars.ThisApp
        End Get
    End Property
    Public GenObj As Object
    Public GenDte() As Date
    ''' <summary>
    ''' This is never set here, so it starts as View, the first member, with value 0.
    ''' </summary>
    Public PreviousReportType As EReportType

    Public PostingForBeforeJournalOpen As Integer = 0
    Public PostingForBeforeJournalOpen_NotifyOnChange As Boolean = True

End Module
