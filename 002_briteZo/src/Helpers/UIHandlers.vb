Imports fenmeVex
Imports Tools.General

Namespace Helpers
  ''' <summary>
  ''' Shared wrappers that pass UI feedback and prompts on to briteZoGeneral, converting between the
  ''' cslUIGeneral types and the message-box result types.
  ''' </summary>
  Public Class UIHandlers

    Public Shared Sub LogExceptionAndShowSystemError(ByVal e As Exception)

      briteZoGeneral.LogExceptionAndShowSystemError(e)

    End Sub

    Public Shared Sub ProcessUIActionResult(ByVal result As cslUIGeneral.UIActionResult)

      ' Forwards the result with an empty string and False as fixed extra arguments.
      briteZoGeneral.ProcessUIActionResult(result, "", False)

    End Sub

    Public Shared Sub ShowError(Optional ByVal errorCollection As fenmeVex.cslErrorCollection = Nothing)

      ' A missing collection falls back to the generic system error.
      If errorCollection IsNot Nothing Then
        briteZoGeneral.ShowError(errorCollection)
      Else
        briteZoGeneral.ShowSystemError()
      End If


    End Sub

    Public Shared Sub ShowError(Optional ByVal errors As String = Nothing)

      ' Null, empty or whitespace-only text such as "  " shows the system error rather than a
      ' blank message.
      If Not String.IsNullOrWhiteSpace(errors) Then

        briteZoGeneral.ShowError(errors)

      Else

        briteZoGeneral.ShowSystemError()

      End If


    End Sub

    Public Shared Function GetUserInput(ByVal text As String, ByVal title As String, ByVal responseType As cslUIGeneral.UserInputResponseTypes) As cslUIGeneral.UserInputResponses

      ' Only YesNo selects Yes/No buttons; every other response type shows OK/Cancel, always with
      ' a question icon and the first button as default.
      Select Case briteZoGeneral.cslMsg(text, CType(IIf(responseType = cslUIGeneral.UserInputResponseTypes.YesNo, MessageBoxButtons.YesNo, MessageBoxButtons.OKCancel), MessageBoxButtons), MessageBoxIcon.Question, title, MessageBoxDefaultButton.Button1)
        Case DialogResult.No
          Return cslUIGeneral.UserInputResponses.No
        Case DialogResult.Yes
          Return cslUIGeneral.UserInputResponses.Yes
        Case DialogResult.OK
          Return cslUIGeneral.UserInputResponses.Ok
        Case DialogResult.Cancel
          Return cslUIGeneral.UserInputResponses.Cancel
        ' Any dialog result outside the four handled ones maps to None.
        Case Else
          Return cslUIGeneral.UserInputResponses.None
      End Select

    End Function

  End Class
End Namespace
