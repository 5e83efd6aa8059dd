' A read-only text editor that holds a hidden data value and shows a display text for it, filled
' through a search run by its owning child form. Setting SearchId adds a search button once.
' Clicking that button or pressing F4 asks OwnerChildForm to run the search named by SearchId, and
' pressing Delete clears the value. InitLayout looks up the matching search object from the
' application, and SetValue(Value) uses that object to turn the stored value into display text.
' SearchId should therefore be set before layout is initialised, and OwnerChildForm before any
' search starts.
Imports fenmeVex.talvilixGeneral
Imports briteZo.briteZoForms

Namespace talvilixUserControls
  Public Class talvilixSearchBox
    Inherits Infragistics.Win.UltraWinEditors.UltraTextEditor

    Public Sub New()
      MyBase.New()

    End Sub
    Private _SearchId As String
    <System.ComponentModel.Category("TALVILIX")> _
    Public Overloads Property SearchId() As String
      Get
        Return _SearchId
      End Get
      Set(ByVal value As String)
        _SearchId = value
        If Not Me.DesignMode Then
          ' Errors while adding the button are caught and ignored, so assigning SearchId does not
          ' throw.
          Try
            SetSearchButton()
          Catch ex As Exception

          End Try
        End If
      End Set
    End Property

    Private _OwnerChildForm As briteZo.briteZoForms.talvilixChildForm
    Public Property OwnerChildForm() As briteZo.briteZoForms.talvilixChildForm
      Get
        Return _OwnerChildForm
      End Get
      Set(ByVal value As briteZo.briteZoForms.talvilixChildForm)
        _OwnerChildForm = value
      End Set
    End Property

    Private _SearchInst As fenmeVex.talvilixSearch

    Protected Overrides Sub InitLayout()
      MyBase.InitLayout()
      SetStaticProperties()
      If Not Me.DesignMode Then
        ' The lookup uses whatever SearchId holds at this point; changing SearchId later adds the
        ' button but does not repeat this lookup.
        _SearchInst = talvilixAppVars.ThisApp.Searches(_SearchId)
      End If

    End Sub
    Private Sub SetStaticProperties()
      Me.AcceptsReturn = True
      Me.ShowOverflowIndicator = True
      ' Being read-only stops users from typing, so the value changes only through SetValue or the
      ' keys handled below.
      Me.ReadOnly = True

      If talvilixAppVars.ThisApp IsNot Nothing Then
        If talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
          Me.AutoSize = False
          Me.Height = Me.Height + 5
        End If
      End If

    End Sub

    Private Sub SetSearchButton()
      Dim btn As Infragistics.Win.UltraWinEditors.EditorButton
      ' The IndexOf check stops repeated SearchId assignments from adding a second button.
      If Me.ButtonsRight.IndexOf("btnSearch") = -1 Then
        btn = New Infragistics.Win.UltraWinEditors.EditorButton("btnSearch")
        With btn
          .Appearance.Image = talvilixAppVars.ThisApp.GetImage("talvilix_Search.png")
          AddHandler .Click, AddressOf SearchBtnClick
        End With
        Me.ButtonsRight.Add(btn)
      End If
    End Sub


    Private Sub SearchBtnClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs)
      SetSearch()

    End Sub

    Private Sub talvilixTextBox_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
      Select Case e.KeyCode
        Case Keys.Delete
          ' Delete clears both the data value and the shown text.
          SetValue("", "")
        Case Keys.F4
          SetSearch()
      End Select

    End Sub

    Private Sub SetSearch()
      ' With no SearchId nothing happens; otherwise OwnerChildForm must already be set.
      If _SearchId <> "" Then
        Me.OwnerChildForm.SetSearch(_SearchId, Me, True)
      End If
    End Sub

    Private _DataValue As String
    Public Function GetValue() As String
      ' Callers get "" instead of Nothing when no value has been set.
      If _DataValue IsNot Nothing Then
        GetValue = _DataValue
      Else
        GetValue = ""
      End If
    End Function

    Public Sub SetValue(ByVal Value As String)
      _DataValue = Value
      SetDisplayText()
    End Sub

    Public Sub SetValue(ByVal Value As String, ByVal DisplayText As String)
      _DataValue = Value
      ' This overload uses the given display text as it is and skips the search lookup.
      Me.Text = DisplayText
    End Sub

    Private Sub SetDisplayText()
      Dim openError As Boolean
      Dim displayText As String

      ' Without a search instance, the raw data value is shown as the text.
      If _SearchInst Is Nothing Then
        Me.Text = _DataValue
        Exit Sub
      End If

      ' openError is reset before each call and read afterwards; when it comes back True,
      ' translated error text replaces the display text.
      openError = False
      displayText = _SearchInst.GetDisplayText(_DataValue, openError)
      If openError Then
        Me.Text = talvilixAppVars.ThisApp.TranslateText("<{Errors_RetrieveData_P}>")
      Else
        Me.Text = displayText
      End If

    End Sub

    Public Function GetDisplayText() As String
      Return Me.Text
    End Function

  End Class
End Namespace
