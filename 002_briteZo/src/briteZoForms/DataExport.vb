' Lets the user pick server-defined tables and start an export of them to a titled data file. On
' build, it fetches the export definitions from the web service, keeps them in _Tables, and fills
' the checked list with one item per definition. Clicking the export link first validates the
' input. It then logs a new export, maps each checked item back to its definition by raw name to
' collect table IDs, and starts the export.
Imports System.Text.RegularExpressions
Imports briteZo.briteZoUI

Namespace briteZoForms
Public Class talvilixDataExport
    Inherits talvilixCustomForm

    Public Overrides Sub Build()
        MyBase.Build()
        BuildForm()
    End Sub

    Private _Tables() As fenmeVex.talvilixServer.talvilixDataExportDefinition
    Private Sub BuildForm()
        Header = "{DataUtil_Export}"
        PopulateCheckedListBox()
        TranslateHyperlink(hplExport)
    End Sub

    Public Overrides Sub SetToolbars()
        MyBase.SetToolbars()
        talvilixAppVars.ThisApp.SetToolbarVisibility(talvilixAppVars.ThisApp.Toolbars.PresetToolbar(fenmeVex.talvilixToolbar.PresetTypes.FormActions).ID, True)
    End Sub

    Private Sub PopulateCheckedListBox()
        _Tables = fenmeVex.talvilixWs.GetDataExportDefinitions()
        ' When the service returns Nothing the list stays empty, so validation will always reject
        ' an export.
        If _Tables Is Nothing = False Then
            For Each dbTable In _Tables
                Dim ex As New DataExportListItem
                ex.Name = dbTable.Name
                ex.TranslatedName = talvilixAppVars.ThisApp.TranslateText(dbTable.Name)
                Me.chklstTables.Items.Add(ex)
            Next
        End If
    End Sub

    Private Sub hplExport_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles hplExport.LinkClicked
        If ValidateInput() = True Then ExportData()
    End Sub

    Private Function ValidateInput() As Boolean
        Dim errs As New fenmeVex.talvilixErrorCollection

        If Me.chklstTables.CheckedItems.Count <= 0 Then errs.Add("{Err_ExpNoTbl}")
        If Me.txtTitle.Text = "" Then errs.Add(fenmeVex.talvilixErrorMsg.NotEntered("{Title}"))

        If errs.Count > 0 Then
            ShowError(errs)
            Return False
        End If
        Return True
    End Function

    Private Sub ExportData()
        Dim DataFilePath As String = ""
        ' Keeps only ASCII letters, digits, underscore and hyphen from the title, then appends the
        ' first eight hex characters of a new GUID; "Q3 Sales!" becomes "Q3Sales_" plus those
        ' eight characters.
        Dim DataFileName As String = String.Concat(Regex.Replace(Me.txtTitle.Text, "[^A-Za-z0-9_-]", ""),
                                                   "_",
                                                   Guid.NewGuid().ToString.Substring(0, 8))

        ' A false result from LogNew stops the export before any table is resolved.
        If fenmeVex.talvilixDataExport.LogNew(DataFileName, DataFilePath) = False Then
            ShowSystemError()
            Exit Sub
        End If

        ' The array is sized to the checked count, which matches the CheckedIndices count used by
        ' the loop.
        Dim TargetTableIDs(Me.chklstTables.CheckedItems.Count - 1) As Integer
        For i As Integer = 0 To Me.chklstTables.CheckedIndices.Count - 1
            If TypeOf Me.chklstTables.CheckedItems(i) Is DataExportListItem = False Then
                ShowError("Failed to verify selected export request.")
                Exit Sub
            End If

            Dim selItem As DataExportListItem = Me.chklstTables.CheckedItems(i)
            ' The ID is found by the untranslated name stored in the item, not by its translated
            ' text.
            TargetTableIDs(i) = CInt(GetTableByName(selItem.Name).Id)
        Next

        fenmeVex.talvilixDataExport.Start(DataFileName, DataFilePath, TargetTableIDs, Me.txtPassword.Text)
        talvilixMsg("{Prmpt_ExportStrt}", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1)
    End Sub

    ''' <summary>
    ''' Linear search where the first matching name wins; returns Nothing when no definitions were
    ''' loaded or none match.
    ''' </summary>
    Private Function GetTableByName(ByVal name As String) As fenmeVex.talvilixServer.talvilixDataExportDefinition
        If _Tables Is Nothing = False Then
            For Each dbTable In _Tables
                If dbTable.Name = name Then Return dbTable
            Next
        End If
        Return Nothing
    End Function
End Class
''' <summary>
''' Pairs the raw definition name, used for lookup, with its translated text.
''' </summary>
Public Class DataExportListItem
    Public Property Name As String
    Public Property TranslatedName As String
End Class
End Namespace
