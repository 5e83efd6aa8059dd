Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The images of talvilixImages.resx: the designers' images and the fallback of briteZoApp.GetImage.
    ''' </summary>
    Friend Class talvilixImages

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("briteZo.talvilixImages", GetType(talvilixImages).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property talvilix_Go_png() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("talvilix_Go_png"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property talvilix_Close_Small_gif() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("talvilix_Close_Small_gif"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property talvilix_DataExport_Large_png() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("talvilix_DataExport_Large_png"), System.Drawing.Bitmap)
            End Get
        End Property
    End Class
End Namespace
