''' <summary>
''' The main form the application framework asks for in OnCreateMainForm. Startup always cancels
''' first, so it is never shown.
''' </summary>
Public Class DummyLoad
    Inherits System.Windows.Forms.Form
End Class
