' A drop-down editor set up for multi-select with check boxes, whose value is the set of checked
' items. Every SetList overload turns its input into a two-row string array, with row 0 holding
' data values and row 1 holding display texts. It then hands that array to the array overload,
' which rebuilds Items with translated display texts. SetValue checks items by display text from a
' separator-joined string, while GetValue and GetCheckedDisplayText both return the editor's text.
Namespace talvilixUserControls

  Public Class talvilixCheckedDropDownList
    Inherits Infragistics.Win.UltraWinEditors.UltraComboEditor

    Public Sub New()
      MyBase.New()
    End Sub

    Protected Overrides Sub InitLayout()
      MyBase.InitLayout()
      SetStaticProperties()

    End Sub

    Private Sub SetStaticProperties()
      Me.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
      Me.ShowOverflowIndicator = True
      Me.MaxDropDownItems = 15
      Me.CheckedListSettings.CheckBoxStyle = Infragistics.Win.CheckStyle.CheckBox
      Me.CheckedListSettings.CheckBoxAlignment = ContentAlignment.MiddleLeft
      Me.CheckedListSettings.ItemCheckArea = Infragistics.Win.ItemCheckArea.Item
      ' With CheckedItems as the value source, the editor's value comes from the checked items
      ' rather than from a single selection.
      Me.CheckedListSettings.EditorValueSource = Infragistics.Win.EditorWithComboValueSource.CheckedItems

      If talvilixAppVars.ThisApp IsNot Nothing Then
        If talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style = True Then
          Me.AutoSize = False
          Me.Height = Me.Height + 5
        End If
      End If


    End Sub


    Public Function GetValue() As String
      Return Me.Text
    End Function

    Public Sub SetValue(ByVal Value)
      Dim values() As String
      Dim val As String
      Dim l As Infragistics.Win.ValueListItemEnumerator
      Dim li As Infragistics.Win.ValueListItem

      ' Each piece is matched against display texts, not data values, and every item whose display
      ' text matches is checked. Items that were already checked stay checked. Because the list
      ' stores translated texts, the pieces must be in their translated form.
      values = Split(Value, Me.CheckedListSettings.ListSeparator)
      If values.Length > 0 Then
        For Each val In values
          l = Me.Items.GetEnumerator()
          While l.MoveNext()
            li = l.Current
            If li.DisplayText = val Then
              li.CheckState = CheckState.Checked
            End If
          End While
        Next

      End If

    End Sub

    Public Sub SetValueByDisplayText(ByVal Value As String)
      Dim l As Infragistics.Win.ValueListItemEnumerator
      Dim li As Infragistics.Win.ValueListItem
      l = Me.Items.GetEnumerator()
      While l.MoveNext()
        li = l.Current
        ' Only the first matching item is selected; if nothing matches, the selection is cleared.
        If li.DisplayText = Value Then
          Me.SelectedItem = li
          Exit Sub
        End If
      End While
      Me.SelectedItem = Nothing

    End Sub
    Public Function GetCheckedDisplayText() As String
      Return Me.Text
    End Function

    Public Sub SetList(ByVal ListValues As ArrayList)
      Dim tempList(,) As String
      Dim I As Short
      ' Passing Nothing empties the list.
      If ListValues Is Nothing Then
        Items.Clear()
        Exit Sub
      End If
      ' An empty ArrayList gives a second dimension of length 0, so the loop is skipped and the
      ' list ends up empty.
      ReDim tempList(1, ListValues.Count - 1)
      For I = 0 To tempList.GetUpperBound(1)
        ' The same string serves as both the data value and the display text.
        tempList(0, I) = CStr(ListValues(I))
        tempList(1, I) = CStr(ListValues(I))
      Next
      SetList(tempList)


    End Sub

    Public Sub SetList(ByVal dt As DataTable)
      Dim tempList(,) As String
      Dim i As Short
      If dt Is Nothing Then
        Items.Clear()
        Exit Sub
      End If
      ' Column 0 supplies the data value and column 1 the display text, so the table needs at
      ' least two columns. The Short counter limits the list to 32767 rows, and a larger table
      ' overflows it.
      ReDim tempList(1, dt.Rows.Count - 1)
      For i = 0 To tempList.GetUpperBound(1)
        tempList(0, i) = dt.Rows(i).Item(0).ToString
        tempList(1, i) = dt.Rows(i).Item(1).ToString
      Next
      SetList(tempList)
    End Sub

    Public Sub SetList(ByVal ListValues(,) As String)
      Dim item As Short
      Items.Clear()
      If ListValues IsNot Nothing Then
        For item = 0 To ListValues.GetUpperBound(1)
          ' Only the display text is translated; data values are stored unchanged.
          Items.Add(ListValues(0, item), talvilixAppVars.ThisApp.TranslateText(ListValues(1, item)))
        Next item
      End If

    End Sub
    Public Sub SetList(ByVal DelimitedString As String)
      Dim ListValues(,) As String
      ' GetArrayFromString does the parsing, and its result takes the same rebuild path, which
      ' also clears the list if it returns Nothing.
      ListValues = fenmeVex.talvilixGeneral.GetArrayFromString(DelimitedString)
      SetList(ListValues)
    End Sub

  End Class

End Namespace
