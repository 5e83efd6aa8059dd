' Scales an image uniformly into a bounding size with high-quality bicubic resampling and returns
' the result as a new bitmap.
Option Strict On
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Drawing.Imaging

Public Class talvilixImaging

    Public Shared Function ShrinkToFit(ByVal image As Image, ByVal targetSize As Size) As Image
        Dim resizedImageSize As Size
        Dim imgWidth As Integer = image.Width
        Dim imgHeight As Integer = image.Height
        Dim rX As Single = CSng(targetSize.Width) / CSng(imgWidth)
        Dim rY As Single = CSng(targetSize.Height) / CSng(imgHeight)
        ' The smaller ratio keeps both sides within bounds: 400x200 into 100x100 gives rX 0.25 and
        ' rY 0.5, so 0.25 yields 100x50; ratios above 1 enlarge.
        Dim scaleRatio As Single = If(rY < rX, rY, rX)
        resizedImageSize.Width = CInt(imgWidth * scaleRatio)
        resizedImageSize.Height = CInt(imgHeight * scaleRatio)
        Dim resizedImage As Image = New Bitmap(resizedImageSize.Width, resizedImageSize.Height)
        Using g As Graphics = Graphics.FromImage(resizedImage)
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.DrawImage(image, 0, 0, resizedImageSize.Width, resizedImageSize.Height)
        End Using
        ' The caller owns the new bitmap and must dispose it.
        Return resizedImage
    End Function

End Class
