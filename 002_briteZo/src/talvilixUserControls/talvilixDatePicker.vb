' A date editor that can limit which weekdays are accepted. When DaysAllowed lists weekday
' numbers, validation rejects a date whose weekday is not among them: it shows the allowed days,
' clears the value and cancels validation. Under the 2016 UI style it is made 5 pixels taller.
' GetStringValue returns the value formatted with the control's own format string.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Text
Imports fenmeVex
Imports briteZo.briteZoGeneral

Namespace talvilixUserControls
Public Class talvilixDatePicker
    Inherits Infragistics.Win.UltraWinEditors.UltraDateTimeEditor

    ''' <summary>
    ''' Comma-separated DayOfWeek numbers (Sunday is 0, Saturday is 6), with spaces ignored. A blank
    ''' value allows every day. For example, "1, 5" allows only Monday and Friday.
    ''' </summary>
    Public DaysAllowed As String

    Protected Overrides Sub InitLayout()
        MyBase.InitLayout()
        SetStaticProperties()
    End Sub

    Private Sub SetStaticProperties()
        If talvilixAppVars.ThisApp IsNot Nothing Then
            If talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
                Me.AutoSize = False
                Me.Height += 5
            End If
        End If
        ' CausesValidation must be True for the Validating handler below to run.
        Me.CausesValidation = True
    End Sub

    'the only reason to trap the validating event is to show a custom error message 
    'for restricting the allowed day(s) of the week
    Private Sub talvilixDatePicker_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating


        Try
            'If this is not trapped, app crashes when cell value is cleared using keyboard
            Dim ctrl As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
            Dim dat As DateTime
            Dim DaysOfWeek As Byte
            Dim restricted As Boolean = False
            Dim restrictedDates As New StringBuilder

            ctrl = DirectCast(sender, Infragistics.Win.UltraWinEditors.UltraDateTimeEditor)
            dat = CDate(ctrl.Value)
            If ctrl.Value Is Nothing Then Return

            DaysOfWeek = CByte(dat.DayOfWeek)
            If Not String.IsNullOrWhiteSpace(Me.DaysAllowed) Then
                Dim s() As String = DaysAllowed.Replace(" ", "").Split(New Char() {CChar(",")}, System.StringSplitOptions.RemoveEmptyEntries)
                If s IsNot Nothing Then
                    If s.Length > 0 Then
                        ' The date starts as restricted once the list has any entries, and becomes
                        ' unrestricted when a parsed entry equals the date's weekday. Non-numeric
                        ' entries are skipped. For example, with "1,5" a Wednesday (3) stays
                        ' restricted, and the message lists Monday and Friday.
                        restricted = True
                        For Each i As String In s
                            Dim dayNum As Integer
                            If Not Integer.TryParse(i, dayNum) Then Continue For
                            restrictedDates.AppendLine(CType(dayNum, DayOfWeek).ToString)
                            If DaysOfWeek = dayNum Then
                                restricted = False
                            End If
                        Next
                    End If
                End If
            End If
            If restricted Then
                ShowError("This field is restricted to allow only the following week days:" _
                          & vbNewLine & vbNewLine & restrictedDates.ToString)
                ' Clearing the value together with e.Cancel keeps focus in the editor until an
                ' allowed date or no date is entered.
                CType(sender, Infragistics.Win.UltraWinEditors.UltraDateTimeEditor).Value = Nothing
                e.Cancel = True
            End If
        Catch ex As Exception
        End Try

    End Sub


    Public Function GetStringValue() As String
        'this function returns the string value for the database, whereas .Value returns a datetime
        If MyBase.Value IsNot Nothing Then
            Return Convert.ToDateTime(MyBase.Value).ToString(MyBase.FormatString)
        Else
            Return ""
        End If

    End Function
End Class
End Namespace
