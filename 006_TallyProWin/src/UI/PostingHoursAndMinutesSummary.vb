' Totals an hours column for a grid summary, switching between hours-and-minutes and decimal hours
' according to the company's time posting units and the source screen. BeginCustomSummary clears
' both running totals, AggregateCustomSummary adds each row's value to one of them, and
' EndCustomSummary turns whichever total was filled into the displayed text.
Option Strict Off
Option Explicit On
Imports TallyProCommon.TpCompany
Imports TallyProCommon.TpCompany.TimePostingUnitsEnum
Imports TXTextControl

Namespace UI
    Public Class PostingHoursAndMinutesSummary
        Implements Infragistics.Win.UltraWinGrid.ICustomSummaryCalculator

        Private _Totals As Decimal = 0
        ''' <summary>
        ''' Holds decimal hours built from hours-and-minutes entries; EndCustomSummary uses it
        ''' instead of _Totals whenever it is positive.
        ''' </summary>
        Private _TotalsHM As Double = 0.0#
        Private _LookupHoursColumn As String
        Private _Source As String

        Public Sub New(ByVal lookupHoursColumn As String, ByVal source As String)
            _Source = source
            _LookupHoursColumn = lookupHoursColumn
        End Sub

        Public Sub AggregateCustomSummary(summarySettings As Infragistics.Win.UltraWinGrid.SummarySettings, row As Infragistics.Win.UltraWinGrid.UltraGridRow) Implements Infragistics.Win.UltraWinGrid.ICustomSummaryCalculator.AggregateCustomSummary
            ' Reads the configured lookup column, which need not be the summary's own source
            ' column.
            Dim val As Object = row.GetCellValue(summarySettings.SourceColumn.Band.Columns(_LookupHoursColumn))
            If val IsNot System.DBNull.Value Then
                Try
                    ' Values that fail conversion are skipped by the empty Catch, and zero or
                    ' negative values are never added.
                    Dim d As Decimal = CDec(val)
                    If d > 0 Then
                        If _Source = "TsWeekly" OrElse _Source = "TsWeekly_Review" Then
                            If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.TimePostingUnits = TimePostingUnitsEnum.AsHoursAndMinutes Then
                                ' Converts an h.mm entry to decimal hours, so 1.30 gives 1 + 30/60
                                ' = 1.5.
                                _TotalsHM += Fix(d) + ((d * 100) Mod 100) / 60 * 100 / 100
                            Else
                                _Totals += d
                            End If
                        Else
                            _Totals += d
                        End If
                    End If

                Catch ex As Exception
                End Try
            End If
        End Sub

        Public Function EndCustomSummary(summarySettings As Infragistics.Win.UltraWinGrid.SummarySettings, rows As Infragistics.Win.UltraWinGrid.RowsCollection) As Object Implements Infragistics.Win.UltraWinGrid.ICustomSummaryCalculator.EndCustomSummary
            Dim ReturnValue As Object
            If _TotalsHM > 0 Then
                ' Rounds to whole minutes and writes them back as h.mm: 4.25 hours is 255 minutes,
                ' giving 4 + 15/100 = 4.15.
                Dim MyVal As Decimal = CDec(Fix(Math.Round(_TotalsHM * 60) / 60) + (Math.Round(_TotalsHM * 60) Mod 60) / 100)
                ReturnValue = String.Format("{0:0.00}", MyVal)
            Else
                If _Source <> "PostPast" AndAlso TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.TimePostingUnits = TimePostingUnitsEnum.AsHoursAndMinutes Then
                    ' Treats the fraction as decimal hours and rewrites it as minutes, so 2.5
                    ' gives 2 + 0.5*60/100 = 2.30.
                    Dim MyVal As Decimal = CDec(Fix(_Totals) + (((_Totals * 100) Mod 100) / 100) * 60 / 100)
                    ReturnValue = String.Format("{0:0.00}", MyVal)
                Else
                    ' The "#.##" format renders a zero total as an empty string.
                    ReturnValue = String.Format("{0:#.##}", _Totals)
                End If
            End If
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Clearing both totals keeps one calculation from carrying into the next, since the fields
        ''' persist on the instance.
        ''' </summary>
        Public Sub BeginCustomSummary(summarySettings As Infragistics.Win.UltraWinGrid.SummarySettings, rows As Infragistics.Win.UltraWinGrid.RowsCollection) Implements Infragistics.Win.UltraWinGrid.ICustomSummaryCalculator.BeginCustomSummary
            _Totals = 0
            _TotalsHM = 0.0#
        End Sub

    End Class
End Namespace
