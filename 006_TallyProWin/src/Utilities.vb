' Shared scheduling helpers around Infragistics UltraWinSchedule: culture-based time and calendar
' names, conversion of a TimeSpan to wording such as "1.5 hours" and back, and recurrence
' calculations over weekday bit flags. FormatTimeSpan and ParseTimeSpan use the same unit words
' and the same 7-day week and 30-day month, so unparenthesised text from the first can be read by
' the second. Every member is Shared and keeps no state.
Imports Infragistics.Win.UltraWinSchedule
Imports System.Globalization

Friend Class Utilities
    Public Sub New()
    End Sub
    Friend Shared ReadOnly Property TimeFormatString() As String
        Get
            ' Strips the seconds from the long time pattern: "HH:mm:ss" loses ":s" to become
            ' "HH:mms", then the remaining "s" goes, giving "HH:mm"; "h:mm:ss tt" likewise becomes
            ' "h:mm tt".
            Return CultureInfo.CurrentCulture.DateTimeFormat.LongTimePattern.Replace(":s", String.Empty).Replace("s", String.Empty)
        End Get
    End Property

    ''' <summary>
    ''' Uses the Gregorian calendar whatever calendar the culture uses, so a February date in a leap
    ''' year returns 29.
    ''' </summary>
    Friend Shared Function GetTotalNumberOfDaysInMonth(theDate As Date) As Integer

        Dim gc As New System.Globalization.GregorianCalendar
        Return gc.GetDaysInMonth(theDate.Year, theDate.Month)

    End Function

    Friend Shared ReadOnly Property DaysOfWeek() As String()
        Get
            Return CultureInfo.CurrentCulture.DateTimeFormat.DayNames
        End Get
    End Property

    Friend Shared ReadOnly Property MonthsOfYear() As String()
        Get
            'HACK: We have restricted the monthsOfYear array to only 12 months even if there is a 13th month present
            'in the semantics. This is because we do not have support for a 13th like in gregorian calendar.
            Dim monthsOfYear_Renamed(11) As String
            ' MonthNames always has 13 entries; only indexes 0 to 11 are copied.
            Dim monthsOfYear_Loc() As String = _
                   CultureInfo.CurrentCulture.DateTimeFormat.MonthNames

            For i As Integer = 0 To 11
                monthsOfYear_Renamed(i) = monthsOfYear_Loc(i)
            Next i

            Return monthsOfYear_Renamed
        End Get
    End Property

    ''' <summary>
    ''' Picks the largest unit whose amount is at least 1 and a whole, half or quarter number,
    ''' trying 30-day months, then weeks, days and hours, and falls back to minutes rounded to a
    ''' whole number. For example, 45 days gives "1.5 months", 14 days gives "2 weeks", 31 days
    ''' gives "31 days" and 90 minutes gives "1.5 hours". An "s" is added only above 1.
    ''' </summary>
    Friend Shared Function FormatTimeSpan(timeSpan As TimeSpan, encloseInParentheses As Boolean) As String

        ' Only minutes keeps its sign, so a negative span shows as positive when a larger unit is
        ' chosen, while the minutes fallback keeps the minus sign.
        Dim minutes As Double = timeSpan.TotalMinutes
        Dim hours As Double = Math.Abs(timeSpan.TotalHours)
        Dim days As Double = Math.Abs(timeSpan.TotalDays)
        Dim weeks As Double = Math.Abs(days / 7.0)
        Dim months As Double = Math.Abs(days / 30.0)
        Dim text As String = String.Empty

        If minutes = 0 Then
            text = "0 minutes"

        Else
            Dim formattableSpecifier As String = "f0"

            ' IsFormattable sets the specifier through ByRef, so 2.25 days is printed with f2 as
            ' "2.25 days".
            If IsFormattable(months, formattableSpecifier) Then
                text = months.ToString(formattableSpecifier) & " month"
                If months > 1 Then
                    text &= "s"
                End If
            ElseIf IsFormattable(weeks, formattableSpecifier) Then
                text = weeks.ToString(formattableSpecifier) & " week"
                If weeks > 1 Then
                    text &= "s"
                End If
            ElseIf IsFormattable(days, formattableSpecifier) Then
                text = days.ToString(formattableSpecifier) & " day"
                If days > 1 Then
                    text &= "s"
                End If
            ElseIf IsFormattable(hours, formattableSpecifier) Then
                text = hours.ToString(formattableSpecifier) & " hour"
                If hours > 1 Then
                    text &= "s"
                End If
            Else
                text = minutes.ToString("f0") & " minute"
                If minutes > 1 Then
                    text &= "s"
                End If
            End If


        End If
        If encloseInParentheses Then
            text = "(" & text & ")"
        End If
        Return text
    End Function

    ''' <summary>
    ''' Accepts values of at least 1 that are whole (f0), multiples of 0.5 (f1) or multiples of 0.25
    ''' (f2). For example, 1.5 fails the whole test but passes the half test, while 1.1 fails all
    ''' three and sends the caller to a smaller unit.
    ''' </summary>
    Private Shared Function IsFormattable(value As Double, ByRef formatSpecifier As String) As Boolean
        formatSpecifier = "f0"

        If value < 1 Then
            Return False
        End If

        Dim isFormattable_Renamed As Boolean = False
        If value Mod 1 = 0 Then
            isFormattable_Renamed = True
            formatSpecifier = "f0"
        ElseIf value Mod 0.5 = 0 Then
            isFormattable_Renamed = True
            formatSpecifier = "f1"
        ElseIf value Mod 0.25 = 0 Or value Mod 0.75 = 0 Then
            isFormattable_Renamed = True
            formatSpecifier = "f2"
        End If

        Return isFormattable_Renamed
    End Function

    Friend Shared Function ParseTimeSpan(value As String, ByRef timeSpan As TimeSpan) As Boolean
        ' timeSpan is cleared first, so every False result leaves it at Zero.
        timeSpan = TimeSpan.Zero
        If value Is Nothing Then
            Return False
        End If

        If value.IndexOf("minute") > -1 _
                 Or value.IndexOf("hour") > -1 _
                 Or value.IndexOf("day") > -1 _
                 Or value.IndexOf("week") > -1 _
                 Or value.IndexOf("month") > -1 _
                 Or value.IndexOf("year") > -1 Then

            Dim doubleString As String = value
            Dim isMinute As Boolean = False, isHour As Boolean = False, isDay As Boolean = False, isWeek As Boolean = False, isMonth As Boolean = False, isYear As Boolean = False

            If value.IndexOf("minute") > -1 Then
                doubleString = doubleString.Replace("minute", String.Empty)
                isMinute = True
            ElseIf value.IndexOf("hour") > -1 Then
                doubleString = doubleString.Replace("hour", String.Empty)
                isHour = True
            ElseIf value.IndexOf("day") > -1 Then
                doubleString = doubleString.Replace("day", String.Empty)
                isDay = True
            ElseIf value.IndexOf("week") > -1 Then
                doubleString = doubleString.Replace("week", String.Empty)
                isWeek = True
            ElseIf value.IndexOf("month") > -1 Then
                doubleString = doubleString.Replace("month", String.Empty)
                isMonth = True
            ElseIf value.IndexOf("year") > -1 Then
                doubleString = doubleString.Replace("year", String.Empty)
                isYear = True
            End If

            doubleString = doubleString.Replace("s", String.Empty)
            doubleString = doubleString.Replace(" ", String.Empty)

            Try
                Dim valueAsDouble As Double = Convert.ToDouble(doubleString)

                If isMinute = True Then
                    timeSpan = TimeSpan.FromMinutes(valueAsDouble)
                ElseIf isHour = True Then
                    timeSpan = TimeSpan.FromHours(valueAsDouble)
                ElseIf isDay = True Then
                    timeSpan = TimeSpan.FromDays(valueAsDouble)
                ElseIf isWeek = True Then
                    timeSpan = TimeSpan.FromDays(valueAsDouble * 7)
                ElseIf isMonth = True Then
                    ' Months and years are fixed at 30 and 365 days.
                    timeSpan = TimeSpan.FromDays(valueAsDouble * 30)
                ElseIf isYear = True Then
                    timeSpan = TimeSpan.FromDays(valueAsDouble * 365)
                End If

                Return True
            Catch
                Return False
            End Try

        End If

        Return False
    End Function

    ''' <summary>
    ''' Finds the first date in the month with the same weekday, then compares theDate with that
    ''' date plus 0, 7, 14 and 21 days, ignoring time. A fourth match returns Fourth even when it is
    ''' also the last in the month, and a fifth returns Last; in a 31-day month starting on a
    ''' Sunday, the 22nd is Fourth and the 29th is Last.
    ''' </summary>
    Friend Shared Function GetOccurrenceOfDayInMonth(theDate As Date) As RecurrencePatternOccurrenceOfDayInMonth

        Dim lookupDate As New Date(theDate.Year, theDate.Month, 1, 0, 0, 0)

        For j As Integer = 1 To 7
            If lookupDate.DayOfWeek = theDate.DayOfWeek Then
                Exit For
            End If

            lookupDate = lookupDate.AddDays(1)
        Next j

        If lookupDate.Date = theDate.Date Then
            Return RecurrencePatternOccurrenceOfDayInMonth.First
        End If

        Dim nextWeekDateTime As Date = lookupDate.Date.AddDays(7)

        If nextWeekDateTime.Month <> theDate.Month Then
            Return RecurrencePatternOccurrenceOfDayInMonth.Last
        End If

        If nextWeekDateTime = theDate.Date Then
            Return RecurrencePatternOccurrenceOfDayInMonth.Second
        End If

        nextWeekDateTime = lookupDate.Date.AddDays(14)


        If nextWeekDateTime.Month <> theDate.Month Then
            Return RecurrencePatternOccurrenceOfDayInMonth.Last
        End If

        If nextWeekDateTime = theDate.Date Then
            Return RecurrencePatternOccurrenceOfDayInMonth.Third
        End If

        nextWeekDateTime = lookupDate.Date.AddDays(21)

        If nextWeekDateTime.Month <> theDate.Month Then
            Return RecurrencePatternOccurrenceOfDayInMonth.Last
        End If

        If nextWeekDateTime = theDate.Date Then
            Return RecurrencePatternOccurrenceOfDayInMonth.Fourth
        End If

        Return RecurrencePatternOccurrenceOfDayInMonth.Last
    End Function

    ''' <summary>
    ''' Maps bit 2^i to slot i for indexes 0 to 6, the same layout
    ''' GetRecurrencePatternDaysOfWeekFromDayOfWeek produces. It copies the week into slots 7 to 13
    ''' so that the gap from the last selected day to the first one of the next week is counted,
    ''' then takes the smallest gap between consecutive selected slots, starting from 7. With
    ''' indexes 1 and 5 selected, the slots are 1, 5, 8 and 12 and the gaps 4, 3 and 4, giving 3
    ''' days; a single day or no day gives 7.
    ''' </summary>
    Friend Shared Function GetShortestDurationFromDaysOfWeek(daysOfWeek As RecurrencePatternDaysOfWeek) As TimeSpan
        Dim days(14) As Boolean

        For i As Integer = 0 To 13
            days(i) = False
        Next

        For i As Integer = 0 To 6
            Dim dayOfWeek As Integer = CInt(Math.Pow(2, i))

            days(i) = (CInt(daysOfWeek) And dayOfWeek) = dayOfWeek

        Next

        'We need this since we need to consider the last set selected day of week from the previous week, if any, 
        'to arrive at the shortest duration
        For i As Integer = 7 To 13
            days(i) = days((i - 7))
        Next

        Dim firstSelectedDay As Integer = -1
        Dim shortestDuration As Integer = 7

        For i As Integer = 0 To 13
            If Not days(i) Then
                Continue For
            End If

            If days(i) AndAlso firstSelectedDay = -1 Then
                firstSelectedDay = i
            ElseIf days(i) AndAlso firstSelectedDay >= 0 Then
                Dim currentDuration As Integer = i - firstSelectedDay
                shortestDuration = Math.Min(shortestDuration, currentDuration)
                firstSelectedDay = i
            End If
        Next

        Return New TimeSpan(shortestDuration, 0, 0, 0)
    End Function


    ''' <summary>
    ''' Raises 2 to the DayOfWeek index, so Sunday (0) maps to 1 and Saturday (6) maps to 64.
    ''' </summary>
    Friend Shared Function GetRecurrencePatternDaysOfWeekFromDayOfWeek(dayOfWeek As DayOfWeek) As RecurrencePatternDaysOfWeek
        Dim index As Integer = CInt(dayOfWeek)
        Return CType(CInt(Math.Pow(2, index)), RecurrencePatternDaysOfWeek)
    End Function

    ''' <summary>
    ''' Two Nothing values are equal and a single Nothing is unequal. Otherwise the recurrences
    ''' match only when every listed start, duration, pattern and range property is equal, with
    ''' durations compared as total minutes.
    ''' </summary>
    Friend Shared Function AreRecurrencesEqual(recurrence1 As AppointmentRecurrence, recurrence2 As AppointmentRecurrence) As Boolean
        If recurrence1 Is Nothing AndAlso recurrence2 Is Nothing Then
            Return True
        End If

        If (recurrence1 Is Nothing AndAlso recurrence2 IsNot Nothing) Or (recurrence2 Is Nothing AndAlso recurrence1 IsNot Nothing) Then
            Return False
        End If

        If recurrence1.OccurrenceStartTime = recurrence2.OccurrenceStartTime AndAlso recurrence1.OccurrenceDuration.TotalMinutes = recurrence2.OccurrenceDuration.TotalMinutes AndAlso recurrence1.PatternDayOfMonth = recurrence2.PatternDayOfMonth AndAlso recurrence1.PatternDaysOfWeek = recurrence2.PatternDaysOfWeek AndAlso recurrence1.PatternFrequency = recurrence2.PatternFrequency AndAlso recurrence1.PatternInterval = recurrence2.PatternInterval AndAlso recurrence1.PatternMonthOfYear = recurrence2.PatternMonthOfYear AndAlso recurrence1.PatternOccurrenceOfDayInMonth = recurrence2.PatternOccurrenceOfDayInMonth AndAlso recurrence1.PatternType = recurrence2.PatternType AndAlso recurrence1.RangeEndDate = recurrence2.RangeEndDate AndAlso recurrence1.RangeLimit = recurrence2.RangeLimit AndAlso recurrence1.RangeMaxOccurrences = recurrence2.RangeMaxOccurrences AndAlso recurrence1.RangeStartDate = recurrence2.RangeStartDate Then
            Return True
        End If

        Return False
    End Function

End Class
