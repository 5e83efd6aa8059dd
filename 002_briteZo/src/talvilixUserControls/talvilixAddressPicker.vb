' Holds an address as eight string properties and lets the user fill them by looking up a
' postcode. Pressing Enter in the postcode box or clicking Go runs Search, which loads the
' matching address strings into the drop-down. Picking one of those strings parses it back into
' the properties through SetValue and then raises ValueChanged. GetValue joins the eight
' properties again with ", ", so the strings that GetValue writes and SetValue reads use the same
' format.
Namespace talvilixUserControls
  Public Class talvilixAddressPicker

    Public Property NameNumberBusiness As String
    Public Property Street As String
    Public Property Additional1 As String
    Public Property Additional2 As String
    Public Property Additional3 As String
    Public Property PostTown As String
    Public Property County As String
    Public Property Postcode As String

    Public Sub SetValue(ByVal value As Object)
      Dim sValue As String = TryCast(value, String)
      If sValue IsNot Nothing Then

        ' Splitting on ", " means that a part which itself contains ", " becomes extra pieces.
        Dim arrAddress() As String = sValue.Split(New String() {", "}, StringSplitOptions.None)

        ' Only a string with exactly eight parts is applied; any other count, or a value that is
        ' not a string, leaves every property unchanged. For example "A, B, , , , C, D, E" splits
        ' into eight pieces, and Additional1 to Additional3 are set to "".
        If arrAddress.Length = 8 Then
          NameNumberBusiness = arrAddress(0)
          Street = arrAddress(1)
          Additional1 = arrAddress(2)
          Additional2 = arrAddress(3)
          Additional3 = arrAddress(4)
          PostTown = arrAddress(5)
          County = arrAddress(6)
          Postcode = arrAddress(7)

        End If

      End If

    End Sub

    Friend Function GetValue() As String
      ' Properties that are Nothing format as empty strings, so an unset picker returns ", , , , ,
      ' , , ".
      Return String.Format("{0}, {1}, {2}, {3}, {4}, {5}, {6}, {7}", NameNumberBusiness, Street, Additional1, Additional2, Additional3, PostTown, County, Postcode)
    End Function

    Public Event ValueChanged As EventHandler

    Private Sub btnGo_Click(sender As Object, e As EventArgs) Handles btnGo.Click
      Search()
    End Sub


    Private Sub talvilixAddressPicker_ValueChanged(sender As Object, e As EventArgs) Handles tbxPostcode.ValueChanged

    End Sub

    Private Sub ddlAddresses_ValueChanged(sender As Object, e As EventArgs) Handles ddlAddresses.ValueChanged
      ' The event is raised after SetValue, so listeners already see the new properties.
      SetValue(ddlAddresses.Text)
      RaiseEvent ValueChanged(Me, e)
    End Sub

    Private Sub tbxPostcode_KeyDown(sender As Object, e As KeyEventArgs) Handles tbxPostcode.KeyDown
      If e.KeyCode = Keys.Enter Then
        Search()
      End If
    End Sub

    Private Sub Search()
      Dim addresses As List(Of String) = fenmeVex.talvilixGeneral.FindAddresses(tbxPostcode.Text)
      ' The list is bound even when it is empty or Nothing, which clears earlier results before
      ' the error is shown.
      ddlAddresses.DataSource = addresses
      If addresses Is Nothing OrElse addresses.Count = 0 Then
        briteZoGeneral.ShowError("No addresses found matching the supplied post code.")
      End If

    End Sub

    Private Sub talvilixAddressPicker_Load(sender As Object, e As EventArgs) Handles MyBase.Load
      ' Upper casing is applied to what the user types, so FindAddresses always receives an
      ' upper-case postcode.
      tbxPostcode.CharacterCasing = CharacterCasing.Upper
    End Sub
  End Class

End Namespace
