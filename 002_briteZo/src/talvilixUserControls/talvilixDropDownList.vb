' A drop-down editor limited to picking from its own items, showing at most 15 at a time and made
' taller under the 2016 UI style. Every list-loading overload converts its input into a two-row
' string array: row 0 holds the data values and row 1 the display texts. The array-based SetList
' then loads the items, translating each display text. The getters and setters read or choose the
' selection by data value or by display text.
Imports System.Windows.Forms
Imports Infragistics.Win
Imports fenmeVex.talvilixGeneral
Imports fenmeVex

Namespace talvilixUserControls
Public Class talvilixDropDownList
    Inherits Infragistics.Win.UltraWinEditors.UltraComboEditor


    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitLayout()
        MyBase.InitLayout()
        SetStaticProperties()
    End Sub

#Region "Private Functions"
    Private Sub SetStaticProperties()
        Me.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ShowOverflowIndicator = True
        Me.MaxDropDownItems = 15
        If talvilixAppVars.ThisApp IsNot Nothing Then
            If talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
                Me.AutoSize = False
                Me.Height += 5
            End If
        End If
    End Sub
#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Returns the selected item's data value as text, or an empty string when nothing is selected.
    ''' </summary>
    Public Function GetValue() As String
        If Me.SelectedItem Is Nothing Then
            Return ""
        End If
        Return Me.SelectedItem.DataValue.ToString
    End Function

    Public Sub SetValue(ByVal Value As Object)
        Me.Value = Value
    End Sub

    ''' <summary>
    ''' Selects the first item whose display text matches exactly; note that display texts are
    ''' stored translated. If no item matches, the selection is cleared.
    ''' </summary>
    Public Sub SetValueByDisplayText(Value As String)
        For Each itm As Infragistics.Win.ValueListItem In Me.Items
            If itm.DisplayText = Value Then
                Me.SelectedItem = itm
                Return
            End If
        Next
        Me.SelectedItem = Nothing
    End Sub

    Public Function GetDisplayText() As String
        If Me.SelectedItem Is Nothing Then
            Return ""
        End If
        Return Me.SelectedItem.DisplayText.ToString
    End Function

    ''' <summary>
    ''' Each entry serves as both value and display text; for example, {"A","B"} gives the items A/A
    ''' and B/B. An empty list produces an upper bound of -1, so the loop is skipped and the final
    ''' call clears the items.
    ''' </summary>
    Public Overloads Sub SetList(ByVal ListValues As ArrayList)
        Dim values(,) As String
        Dim i As Short
        If ListValues Is Nothing Then
            Me.Items.Clear()
            Return
        End If
        ReDim values(1, ListValues.Count - 1)
        For i = 0 To CShort(values.GetUpperBound(1))
            values(0, i) = CStr(ListValues(i))
            values(1, i) = CStr(ListValues(i))
        Next
        SetList(values)
    End Sub

    ''' <summary>
    ''' Column 0 supplies the data values and column 1 the display texts, so the table needs at
    ''' least two columns.
    ''' </summary>
    Public Overloads Sub SetList(ByVal dt As DataTable)
        Dim values(,) As String
        Dim i As Short
        If dt Is Nothing Then
            Me.Items.Clear()
            Return
        End If
        ReDim values(1, dt.Rows.Count - 1)
        For i = 0 To CShort(values.GetUpperBound(1))
            values(0, i) = dt.Rows(i)(0).ToString
            values(1, i) = dt.Rows(i)(1).ToString
        Next
        SetList(values)
    End Sub

    ''' <summary>
    ''' The items are cleared first, so each call replaces the list. Values are stored as given, and
    ''' only the display texts go through TranslateText.
    ''' </summary>
    Public Overloads Sub SetList(ByVal ListValues(,) As String)
        Me.Items.Clear()
        If ListValues Is Nothing Then
            Return
        Else
            For i As Short = 0 To CShort(ListValues.GetUpperBound(1))
                Me.Items.Add(ListValues(0, i), talvilixAppVars.ThisApp.TranslateText(ListValues(1, i)))
            Next
        End If
    End Sub


    Public Overloads Sub SetList(ByVal DelimitedString As String)
        Dim values(,) As String

        values = fenmeVex.talvilixGeneral.GetArrayFromString(DelimitedString)
        SetList(values)
    End Sub
#End Region

End Class
End Namespace
