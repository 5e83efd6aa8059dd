' Shows a modal popup asking how to go online, returning the selected option on accept or
' Cancelled on close.
Namespace WinForms
Public Class GoOnlineOptions
    Inherits briteZo.briteZoForms.talvilixPopup
    Enum OnlineOptionsResult As Byte
        UploadOfflineData = 0
        UseOnlineData = 1
        Cancelled = 2
    End Enum

    Private _Result As OnlineOptionsResult

    Public Function ShowOptions() As OnlineOptionsResult
        ' Resets the selection to UploadOfflineData before each display.
        optOnlineOptions.Value = 0
        MyBase.ShowDialog()
        Return _Result
    End Function

    Private Sub btnAccept_Click(sender As Object, e As EventArgs) Handles btnAccept.Click
        ' The option value maps directly onto the enum, so 0 uploads offline data and 1 uses
        ' online data.
        _Result = CType(CByte(optOnlineOptions.Value), OnlineOptionsResult)
        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        _Result = OnlineOptionsResult.Cancelled
        Me.Close()
    End Sub
End Class
End Namespace
