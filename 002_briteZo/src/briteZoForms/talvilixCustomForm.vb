' Declares an empty class in the briteZoForms namespace, with no members.
Namespace briteZoForms
Public Class talvilixCustomForm

End Class
End Namespace
