' Turns loosely typed values, typically database fields that may hold DBNull, into typed values
' with fallback defaults. It also adds a title formatter, a SQL date literal builder, calendar
' period boundary calculators and an XML serialiser. The Null* and CNull* functions share one
' pattern: DBNull and Nothing are tested first, then a conversion is tried, and any failure yields
' the type's default. No call order is required, and the public fields are the only shared state.
Imports System.Reflection
Imports briteZo.briteZoApp
Imports System.Windows.Forms
Imports Infragistics.Win

Module General

    Public CostLedgerCode As String
    Public ClientContactNumber As String
    Public SalesLedgerCode As String
    Public EmployeeNumber As String
    Public InvoiceLinks(1) As String
    ''' <summary>
    ''' Conversion failures also yield an empty string, so the result is never Nothing.
    ''' </summary>
    Function NullS(o As Object) As String
        If IsDBNull(o) = True Then
            Return ""
        End If
        If IsNothing(o) = True Then
            Return ""
        End If
        Try
            Return Convert.ToString(o)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    'DO NOT USE ROUND WITHIN A FUNCTION - USE IT ONLY WHEN THE RESULT IS SET TO AN OBJECT
    Function NullD(o As Object) As Decimal
        ' Return Nothing in a Decimal function yields 0, so DBNull, Nothing and text such as "abc"
        ' all come back as 0, and cannot be told apart from a stored zero.
        If IsDBNull(o) = True Then
            Return Nothing
        End If
        If IsNothing(o) = True Then
            Return Nothing
        End If
        Try
            Return Convert.ToDecimal(o)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Every fallback is Date.MinValue, which is what Nothing means for a Date; IsDate screens out
    ''' non-date text before the cast.
    ''' </summary>
    Function NullDte(o As Object) As Date
        If IsDBNull(o) = True Then
            Return Nothing
        End If
        If IsNothing(o) = True Then
            Return Nothing
        End If
        If IsDate(o) = False Then
            Return Nothing
        End If
        Return CType(o, Date)

    End Function

    Function NullBool(o As Object) As Boolean
        If IsDBNull(o) = True Then
            Return Nothing
        End If
        If IsNothing(o) = True Then
            Return Nothing
        End If
        Try
            Return Convert.ToBoolean(o)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Failures give 0; Convert.ToInt32 rounds numeric ties to even, so 2.5 gives 2, while the
    ''' string "2.5" fails conversion and gives 0.
    ''' </summary>
    Function NullI(o As Object) As Integer
        If IsDBNull(o) = True Then
            Return Nothing
        End If
        If IsNothing(o) = True Then
            Return Nothing
        End If
        Try
            Return Convert.ToInt32(o)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Out-of-range values such as 40000 raise an overflow that is caught and returned as 0.
    ''' </summary>
    Function NullShort(o As Object) As Short
        If IsDBNull(o) = True Then
            Return 0
        End If
        If IsNothing(o) = True Then
            Return 0
        End If
        Try
            Return Convert.ToInt16(o)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Function NullByte(o As Object) As Byte
        If IsDBNull(o) = True Then
            Return 0
        End If
        If IsNothing(o) = True Then
            Return 0
        End If
        Try
            Return Convert.ToByte(o)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Translates the text, then splits camel case by inserting a space before each capital A to Z
    ''' that follows a character other than a capital or a space. A run of capitals stays joined, so
    ''' an untranslated "invoiceVATCode" becomes "invoice VATCode". CapThis starts False, so a
    ''' capital in the first position also gets a space in front.
    ''' </summary>
    Function MakeTitle(s As String) As String

        Dim CapThis As Boolean = False
        Dim i As Integer = 0
        Dim c As Integer

        'translate the title
        s = CType(briteZo.cslAppVars.ThisApp, fenmeVex.talvilixApplication).TranslateText(s)

        'loop thru and insert a space in front of every
        'capitalised letter that follows a lowercase 
        'letter
        Do While i < s.Length - 1
            ' The loop bound is re-read each pass, so inserted spaces extend it, but the last
            ' character is never examined and a single trailing capital gets no space.
            c = Asc(s.Substring(i, 1))

            If c > 64 And c < 91 Then 'capitalised letter

                If CapThis = False Then
                    s = s.Insert(i, " ")
                    i = i + 1
                End If
                CapThis = True
            ElseIf c = 32 Then
                CapThis = True

            Else
                CapThis = False

            End If

            i = i + 1

        Loop

        Return s

    End Function

    ''' <summary>
    ''' Unlike NullS there is no Try, so an exception from o.ToString reaches the caller.
    ''' </summary>
    Function CNullS(o As Object) As String
        If IsDBNull(o) = True Then
            Return ""
        End If
        If IsNothing(o) = True Then
            Return ""
        End If
        Return o.ToString
    End Function

    Function CNullI(o As Object) As Integer
        If IsDBNull(o) = True Then
            Return Nothing
        End If
        If IsNothing(o) = True Then
            Return Nothing
        End If
        Try
            Return Convert.ToInt32(o)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Function CNullD(o As Object) As Date
        If IsDBNull(o) = True Then
            Return Nothing
        End If
        If IsNothing(o) = True Then
            Return Nothing
        End If
        If IsDate(o) = False Then
            Return Nothing
        End If
        Return Convert.ToDateTime(o)
    End Function

    Function CNullB(o As Object) As Boolean
        If IsDBNull(o) = True Then
            Return Nothing
        End If
        If IsNothing(o) = True Then
            Return Nothing
        End If
        Try
            Return Convert.ToBoolean(o)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Function CNullDec(o As Object) As Decimal
        If IsDBNull(o) = True Then
            Return Nothing
        End If
        If IsNothing(o) = True Then
            Return Nothing
        End If
        Try
            Return Convert.ToDecimal(o)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Function CNullByt(o As Object) As Byte
        If IsDBNull(o) = True Then
            Return Nothing
        End If
        If IsNothing(o) = True Then
            Return Nothing
        End If
        Try
            Return Convert.ToByte(o)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Builds a SQL literal: missing or non-date input gives the unquoted keyword NULL, otherwise
    ''' the date in single quotes as two-digit day, culture-abbreviated month and four-digit year,
    ''' with any time dropped.
    ''' </summary>
    Function CCNullSDate(o As Object) As String
        If IsDBNull(o) = True Then
            Return "NULL"
        End If
        If IsNothing(o) = True Then
            Return "NULL"
        End If
        If IsDate(o) = False Then
            Return "NULL"
        End If
        Return "'" & Format(CType(o, Date), "dd MMM yyyy") & "'"
    End Function

    ''' <summary>
    ''' True exactly when Convert.ToInt32 succeeds, which is when NullI returns a converted value; a
    ''' numeric 2.7 passes, while the string "2.7" and values beyond the Int32 range fail.
    ''' </summary>
    Function TestI(o As Object) As Boolean
        If IsDBNull(o) = True Then
            Return False
        End If
        If IsNothing(o) = True Then
            Return False
        End If
        Try
            Convert.ToInt32(o)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Returns the first day of the month (type 0), calendar quarter (1) or year (2) containing
    ''' oDate, with no time part; any other type gives Date.MinValue.
    ''' </summary>
    Function GetPeriodBeginning(oDate As Date, oPeriodType As Byte) As Date

        Dim sQUnitZero As Date = DateSerial(1900, 1, 1)
        Dim intQ As Long
        Dim dteTemp As Date

        Select Case oPeriodType

            Case 0 'monthly
                ' Adding one to the boundary count from the 1900 base reaches the start of the
                ' next period, and stepping back one period gives this period's start: mid-May
                ' goes to the 1st of June, then to the 1st of May.
                intQ = DateDiff(DateInterval.Month, sQUnitZero, oDate) + 1
                dteTemp = DateAdd(DateInterval.Month, intQ, sQUnitZero)
                GetPeriodBeginning = DateAdd(DateInterval.Month, -1, dteTemp)

            ' This branch works in calendar quarters, so a date in August yields the 1st of July.
            Case 1 '4 weekly
                intQ = DateDiff(DateInterval.Quarter, sQUnitZero, oDate) + 1
                dteTemp = DateAdd(DateInterval.Quarter, intQ, sQUnitZero)
                GetPeriodBeginning = DateAdd(DateInterval.Quarter, -1, dteTemp)

            Case 2 'year
                intQ = DateDiff(DateInterval.Year, sQUnitZero, oDate) + 1
                dteTemp = DateAdd(DateInterval.Year, intQ, sQUnitZero)
                GetPeriodBeginning = DateAdd(DateInterval.Year, -1, dteTemp)
            Case Else
                GetPeriodBeginning = Nothing
        End Select


    End Function

    ''' <summary>
    ''' Subtracts one day from the start of the following period instead, giving the last day of the
    ''' month, quarter or year; a February date in a leap year gives the 29th.
    ''' </summary>
    Function GetPeriodEnd(oDate As Date, oPeriodType As Byte) As Date

        Dim sQUnitZero As Date = DateSerial(1900, 1, 1)
        Dim intQ As Long
        Dim dteTemp As Date

        Select Case oPeriodType

            Case 0 'monthly
                intQ = DateDiff(DateInterval.Month, sQUnitZero, oDate) + 1
                dteTemp = DateAdd(DateInterval.Month, intQ, sQUnitZero)
                GetPeriodEnd = DateAdd(DateInterval.Day, -1, dteTemp)

            Case 1 '4 weekly
                intQ = DateDiff(DateInterval.Quarter, sQUnitZero, oDate) + 1
                dteTemp = DateAdd(DateInterval.Quarter, intQ, sQUnitZero)
                GetPeriodEnd = DateAdd(DateInterval.Day, -1, dteTemp)

            Case 2 'year
                intQ = DateDiff(DateInterval.Year, sQUnitZero, oDate) + 1
                dteTemp = DateAdd(DateInterval.Year, intQ, sQUnitZero)
                GetPeriodEnd = DateAdd(DateInterval.Day, -1, dteTemp)
            Case Else
                GetPeriodEnd = Nothing
        End Select


    End Function

    ''' <summary>
    ''' Uses an XmlSerializer built for the object's runtime type; a Nothing argument or any
    ''' failure, such as a type lacking a public parameterless constructor, returns Nothing.
    ''' </summary>
    Function SerialiseToXml(ObjectInst As Object) As String

        Dim sw As System.IO.StringWriter
        If ObjectInst Is Nothing Then Return Nothing

        Try
            Dim xmlserialiser As New System.Xml.Serialization.XmlSerializer(ObjectInst.GetType)
            sw = New System.IO.StringWriter
            xmlserialiser.Serialize(sw, ObjectInst)
            Return sw.ToString
        Catch ex As Exception
            Return Nothing
        Finally
            If sw IsNot Nothing Then
                sw.Close()
                sw.Dispose()
                sw = Nothing
            End If
        End Try

    End Function

End Module
