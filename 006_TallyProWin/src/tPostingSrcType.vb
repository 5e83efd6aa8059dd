' Own definition (missing from the tree): the posting type Resource.TransferToWeeklyTimePostings takes (1 writes TransactionsWeekly, 2 TransactionsTime).
''' <summary>Scheduler: appointments become the day-view postings (TransactionsTime) that WeeklyTime shows.</summary>
Public Enum tPostingSrcType As Byte
    Scheduler = 2
End Enum
