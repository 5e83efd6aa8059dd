Imports System.Xml
Imports fenmeVex

Namespace talvilixUserControls
    ''' <summary>
    ''' A named set of report parameter values a user keeps for one report, stored in
    ''' csl_SavedReports (one row per set; the values as an XML list of name and value).
    ''' </summary>
    Public Class talvilixSavedReport
        ''' <summary>
        ''' Zero means the set is not stored yet; Save inserts a row in that case and then fills Id
        ''' from the database.
        ''' </summary>
        Public Property Id As Integer
        Public Property Name As String = ""
        Public Property ReportId As String = ""
        Public Property ReportType As talvilixEnum.ReportTypes
        ''' <summary>
        ''' Keys are parameter names. Values are saved as text, so after GetData every value is a
        ''' String, whatever type it had when saved.
        ''' </summary>
        Public Property SavedParameters As New Hashtable

        Public Sub New()
        End Sub

        Public Sub New(id As Integer)
            Me.Id = id
        End Sub

        ''' <summary>
        ''' This SQL condition limits rows to the current user's company and user number. It is
        ''' added to every read, update and delete, so a row belonging to another user is never
        ''' loaded or changed through this class.
        ''' </summary>
        Private Shared ReadOnly Property OwnerFilter As String
            Get
                Dim user = talvilixAppVars.ThisApp.CurrentUser
                Return "csl_Company = " & talvilixData.MakeNum(user.CompanyNumber) & " AND csl_User = " & talvilixData.MakeNum(user.UserNumber)
            End Get
        End Property

        ''' <summary>
        ''' The current user's saved sets for the report, as ID and Name columns ordered by name.
        ''' </summary>
        Public Shared Function GetList(reportId As String, reportType As talvilixEnum.ReportTypes) As DataTable
            Return talvilixWsHelper.GetDataTable("SELECT ID, Name FROM csl_SavedReports WHERE " & OwnerFilter &
                " AND ReportID = " & talvilixData.MakeStr(reportId) & " AND ReportType = " & CInt(reportType) & " ORDER BY Name")
        End Function

        ''' <summary>
        ''' Loads the set by Id for the current user. It returns False, with the properties left
        ''' unchanged, when the query reports an error or finds no matching row.
        ''' </summary>
        Public Function GetData() As Boolean
            Dim errors As Boolean = False
            Dim table As DataTable = talvilixWsHelper.GetDataTable("SELECT Name, ReportID, ReportType, Parameters FROM csl_SavedReports WHERE ID = " & Id & " AND " & OwnerFilter, errors)
            If errors OrElse table Is Nothing OrElse table.Rows.Count = 0 Then Return False
            Dim row As DataRow = table.Rows(0)
            Name = CStr(talvilixGeneral.NotNull(row("Name")))
            ReportId = CStr(talvilixGeneral.NotNull(row("ReportID")))
            ReportType = CType(CInt(row("ReportType")), talvilixEnum.ReportTypes)
            SavedParameters = ReadParameters(CStr(talvilixGeneral.NotNull(row("Parameters"))))
            Return True
        End Function

        ''' <summary>
        ''' Adds the set when it has no ID yet, otherwise updates its name and values.
        ''' </summary>
        Public Function Save() As Boolean
            ' The values are serialized and quoted once here, and the result is used by both the
            ' insert and the update.
            Dim parameters As String = talvilixData.MakeStr(WriteParameters(SavedParameters))
            If Id = 0 Then
                Dim user = talvilixAppVars.ThisApp.CurrentUser
                If Not talvilixWsHelper.ExecuteSqlStatement("INSERT INTO csl_SavedReports (csl_Company, csl_User, ReportID, ReportType, Name, Parameters) VALUES (" &
                    talvilixData.MakeNum(user.CompanyNumber) & ", " & talvilixData.MakeNum(user.UserNumber) & ", " & talvilixData.MakeStr(ReportId) & ", " &
                    CInt(ReportType) & ", " & talvilixData.MakeStr(Name) & ", " & parameters & ")") Then Return False
                Dim errors As Boolean = False
                ' The new row's ID is taken as the largest ID among this user's rows with the same
                ' name. If this lookup fails, the inserted row stays, Save returns False and Id
                ' remains 0.
                Dim newId As Object = talvilixWsHelper.GetScalarValue("SELECT MAX(ID) FROM csl_SavedReports WHERE " & OwnerFilter & " AND Name = " & talvilixData.MakeStr(Name), errors)
                If errors OrElse newId Is Nothing OrElse IsDBNull(newId) Then Return False
                Id = CInt(newId)
                Return True
            End If
            Return talvilixWsHelper.ExecuteSqlStatement("UPDATE csl_SavedReports SET Name = " & talvilixData.MakeStr(Name) & ", Parameters = " & parameters &
                " WHERE ID = " & Id & " AND " & OwnerFilter)
        End Function

        ''' <summary>
        ''' Because of the owner condition, a set owned by someone else is left in place.
        ''' </summary>
        Public Function Delete() As Boolean
            Return talvilixWsHelper.ExecuteSqlStatement("DELETE FROM csl_SavedReports WHERE ID = " & Id & " AND " & OwnerFilter)
        End Function

        ''' <summary>
        ''' Builds text such as &lt;Parameters&gt;&lt;Parameter
        ''' Name="Region"&gt;North&lt;/Parameter&gt;&lt;/Parameters&gt;. A Nothing or empty table
        ''' gives just the empty root element, which ReadParameters reads back as an empty table.
        ''' </summary>
        Private Shared Function WriteParameters(values As Hashtable) As String
            Dim doc As New XmlDocument
            Dim root As XmlElement = doc.CreateElement("Parameters")
            doc.AppendChild(root)
            If values IsNot Nothing Then
                For Each entry As DictionaryEntry In values
                    Dim node As XmlElement = doc.CreateElement("Parameter")
                    node.SetAttribute("Name", CStr(entry.Key))
                    ' A Nothing value is stored as empty text. Any other value is stored through
                    ' ToString, so its type is not kept.
                    node.InnerText = If(entry.Value Is Nothing, "", entry.Value.ToString())
                    root.AppendChild(node)
                Next
            End If
            Return doc.OuterXml
        End Function

        ''' <summary>
        ''' Reverses WriteParameters. Empty text gives an empty table, and text that is not valid
        ''' XML makes LoadXml throw, which passes out of GetData.
        ''' </summary>
        Private Shared Function ReadParameters(xml As String) As Hashtable
            Dim values As New Hashtable
            If xml = "" Then Return values
            Dim doc As New XmlDocument
            doc.LoadXml(xml)
            For Each node As XmlElement In doc.SelectNodes("/Parameters/Parameter")
                ' If a name appears more than once, the last value wins because the indexer
                ' overwrites earlier entries.
                values(node.GetAttribute("Name")) = node.InnerText
            Next
            Return values
        End Function
    End Class
End Namespace
