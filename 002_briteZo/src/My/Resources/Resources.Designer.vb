Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The images of Resources.resx that the designers name.
    ''' </summary>
    Friend Class Resources

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("briteZo.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property talvilix_Search() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("talvilix_Search"), System.Drawing.Bitmap)
            End Get
        End Property
    End Class
End Namespace
