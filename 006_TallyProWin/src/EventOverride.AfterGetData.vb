' After a data view loads, adjusts its grid according to the view's ID. The weekly timesheet views
' get each row's TTL cell recalculated from seven day columns. The past timesheet view gets a
' custom subtotal summary per day. The expense views get disabled-row colouring, column tweaks and
' mileage prices recalculated from employee or company rates. Company settings are read from
' AppVars.ThisTpApp on every call, so results follow the current company's posting units and
' configuration.
Imports fenmeVex.talvilixEnums
Imports fenmeVex.Classes
Imports briteZo.briteZoGeneral
Imports briteZo
Imports briteZo.talvilixUserControls
Imports fenmeVex.talvilixLogger
Imports System.ServiceModel
Imports System.Web
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports TallyProCommon
Imports TallyProCommon.Classes

Partial Public Class EventOverride
    Inherits TallyProCommon.EventOverride


#Region "CLIENT EVENTS"

#Region "CONTEXT - TsWeekly-TsWeekly_Review"

    ''' <summary>
    ''' ControlRef is converted implicitly to talvilixDataGrid, and the grid's DataSource is treated
    ''' as a DataSet whose first table backs the rows.
    ''' </summary>
    Public Overrides Sub DataView_AfterGetData(ByRef DataViewInst As fenmeVex.talvilixDataView, ByRef ControlRef As Object)
        Dim DataGrid As talvilixDataGrid = ControlRef
        Select Case DataViewInst.ID
            Case "TsWeekly", "TsWeekly_Review"

                'Note-AXD76H22 Automatically update the input row total
                Try
                    Dim MyDataSet As DataSet
                    MyDataSet = DataGrid.grdData.DataSource
                    ' Totals are only written when the bound table actually has a TTL column;
                    ' otherwise the rows are left untouched.
                    If MyDataSet.Tables(0).Columns.Contains("TTL") Then
                        Dim RowEnumVar As RowEnumerator = DataGrid.grdData.Rows.GetEnumerator
                        Do While RowEnumVar.MoveNext
                            Dim Row As UltraGridRow = RowEnumVar.Current
                            Dim DayHours As Decimal = 0
                            Dim DayMinutes As Decimal = 0
                            For DayIndex As Integer = 1 To 7
                                Dim Hours As Decimal = 0
                                ' A DBNull day cell counts as zero hours.
                                If Not IsDBNull(Row.Cells("Hours" & DayIndex).Value) Then
                                    Hours = Row.Cells("Hours" & DayIndex).Value
                                End If

                                Select Case AppVars.ThisTpApp.CurrentTpCompany.TimePostingUnits
                                    Case TpCompany.TimePostingUnitsEnum.AsHoursAndMinutes
                                        ' In hours-and-minutes mode the fraction is minutes, so
                                        ' 1.30 means 1h30. Fix gives 1, (130 Mod 100)/60 gives
                                        ' 0.5, and 1.5 decimal hours is added. DayMinutes
                                        ' therefore holds decimal hours despite its name.
                                        DayMinutes += (Fix(Hours)) + (((((Hours * 100) Mod 100) / 60) * 100) / 100)

                                    Case Else
                                        DayHours += Hours
                                End Select
                            Next

                            ' The current ReadOnly state of TTL is saved and cleared so the
                            ' computed total can be written, then restored after the row is
                            ' committed.
                            Dim bReadOnly = MyDataSet.Tables(0).Columns("TTL").ReadOnly
                            MyDataSet.Tables(0).Columns("TTL").ReadOnly = False
                            Select Case AppVars.ThisTpApp.CurrentTpCompany.TimePostingUnits
                                Case TpCompany.TimePostingUnitsEnum.AsHoursAndMinutes
                                    ' Converts decimal hours back to hours.minutes rounded to
                                    ' whole minutes. For example, 2.75 gives 165 minutes,
                                    ' Fix(165/60)=2 and 165 Mod 60 = 45, which becomes 0.45, so
                                    ' the cell shows 2.45.
                                    Dim totalH As Decimal = (Fix(Math.Round(DayMinutes * 60) / 60)) + ((Math.Round(DayMinutes * 60) Mod 60) / 100)
                                    Row.Cells("TTL").Value = totalH

                                Case Else
                                    Row.Cells("TTL").Value = DayHours

                            End Select

                            ' Commits the cell edit to the data source while the column is still
                            ' writable.
                            Row.Update()

                            MyDataSet.Tables(0).Columns("TTL").ReadOnly = bReadOnly
                        Loop

                    End If

                Catch ex As Exception
                    ' Exceptions whose message contains "Key already exists" are ignored silently.
                    ' Any other exception is shown to the user and logged.
                    If Not ex.Message.Contains("Key already exists") Then
                        ShowError("An error occurred whilst calculating the hours")
                        talvilixDatabase.LogError(ex)
                    End If
                End Try

            ' PostPast needs no post-load handling.
            Case "PostPast"

            Case "TsPast"

                'Note-AXD76H22 Add subtotals to the bottom
                Try
                    Dim MyBand As UltraGridBand = DataGrid.grdData.DisplayLayout.Bands(0)
                    For DayIndex As Integer = 1 To 7
                        ' Adds one custom summary per day, named from the day index.
                        ' PostingHoursAndMinutesSummary is given the HoursN source column and the
                        ' view ID, and the result is placed under the matching
                        ' HoursN_AsHoursAndMinutes_SubTotals column. If a summary with the same
                        ' key is added, the resulting exception is swallowed by the catch below.
                        With MyBand.Summaries.Add(String.Format("Smry_Hours{0}_AsHoursAndMinutes_SubTotals", DayIndex), SummaryType.Custom, New UI.PostingHoursAndMinutesSummary(String.Format("Hours{0}", DayIndex), DataViewInst.ID), MyBand.Columns(String.Format("Hours{0}_AsHoursAndMinutes_SubTotals", DayIndex)), SummaryPosition.UseSummaryPositionColumn, Nothing)
                            ' Shows the subtotal both in the fixed bottom footer and in group-by
                            ' row footers.
                            .SummaryDisplayArea = SummaryDisplayAreas.BottomFixed Or SummaryDisplayAreas.GroupByRowsFooter
                            .DisplayFormat = "{0:}"
                            .Appearance.TextHAlign = HAlign.Right
                            .Appearance.TextVAlign = VAlign.Middle
                            MyBand.Override.SummaryFooterCaptionVisible = DefaultableBoolean.False
                        End With
                    Next

                Catch ex As Exception
                    If Not ex.Message.Contains("Key already exists") Then
                        ShowError("An error occurred whilst calculating the hours")
                        talvilixDatabase.LogError(ex)
                    End If
                End Try

            Case "Adhoc_EX_Review"
                ' Disabled rows are drawn with black text instead of the default disabled colour.
                DataGrid.grdData.DisplayLayout.Override.RowAppearance.ForeColorDisabled = Color.Black
                ' This only applies when the EX_SLS company setting is on. SingleLineSubmit is
                ' made writable, and when BypassPostingInput("") returns True, every row's
                ' SingleLineSubmit is cleared to False.
                If AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EX_SLS") Then
                    Dim MyDataSet As DataSet
                    MyDataSet = DataGrid.grdData.DataSource
                    If MyDataSet.Tables(0).Columns.Contains("SingleLineSubmit") Then MyDataSet.Tables(0).Columns("SingleLineSubmit").ReadOnly = False
                    If TpWinApp.BypassPostingInput("") Then
                        Dim RowEnumVar As RowEnumerator = DataGrid.grdData.Rows.GetEnumerator
                        Do While RowEnumVar.MoveNext
                            Dim Row As UltraGridRow = RowEnumVar.Current
                            Row.Cells("SingleLineSubmit").Value = False
                        Loop
                    End If
                End If

            Case "Adhoc_EX"
                Dim MyDataSet As DataSet
                MyDataSet = DataGrid.grdData.DataSource
                DataGrid.grdData.DisplayLayout.Override.RowAppearance.ForeColorDisabled = Color.Black
                If AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EX_SLS") Then
                    ' With EX_SLS on, new rows get an EntryID default of 0.
                    If MyDataSet.Tables(0).Columns.Contains("EntryID") Then MyDataSet.Tables(0).Columns("EntryID").DefaultValue = 0
                End If
                ' With the mileage rate locked, each category "2" row is repriced. The employee's
                ' rate is used first, then the company default, and Hours acts as the quantity.
                ' For example, a rate of 0.45 with 120 in Hours gives a cost of 54.00, rounded to
                ' two places.
                If AppVars.ThisTpApp.CurrentTpCompany.MileageRateLocked Then
                    Dim RowEnumVar As RowEnumerator = DataGrid.grdData.Rows.GetEnumerator
                    Do While RowEnumVar.MoveNext
                        Dim Row As UltraGridRow = RowEnumVar.Current
                        ' Each row is activated in turn before its cells are written.
                        Row.Activated = True
                        If Not IsDBNull(Row.Cells("Category").Value) AndAlso Row.Cells("Category").Value.ToString = "2" Then
                            Dim MyHours As Decimal = 0
                            If Not IsDBNull(Row.Cells("Hours").Value) Then MyHours = NullD(Row.Cells("Hours").Value)
                            ' _UpdatingExpenseValues_Automatically is True only while these price
                            ' cells are written.
                            _UpdatingExpenseValues_Automatically = True
                            ' If neither rate is above zero, the row's prices are left unchanged.
                            If AppVars.ThisTpApp.CurrentEmployee.MileageRate > 0 Then
                                Row.Cells("tItemPrice").Value = AppVars.ThisTpApp.CurrentEmployee.MileageRate
                                Row.Cells("tCostPrice").Value = Math.Round(AppVars.ThisTpApp.CurrentEmployee.MileageRate * MyHours, 2)
                            ElseIf AppVars.ThisTpApp.CurrentTpCompany.DefaultMileageRate > 0 Then
                                Row.Cells("tItemPrice").Value = AppVars.ThisTpApp.CurrentTpCompany.DefaultMileageRate
                                Row.Cells("tCostPrice").Value = Math.Round(AppVars.ThisTpApp.CurrentTpCompany.DefaultMileageRate * MyHours, 2)
                            End If
                            _UpdatingExpenseValues_Automatically = False
                        End If
                    Loop
                End If

            Case Else

        End Select

    End Sub

#End Region

#End Region

End Class
