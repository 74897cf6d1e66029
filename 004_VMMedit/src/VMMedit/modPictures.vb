Namespace VMMedit
Module modPictures

    ' Picture Mode variables and Enumeration.

    Public oldImage As Bitmap
    Public newImage As Bitmap

    Public MyPicFadeMode As PicFade_Mode

    Public Enum PicFade_Mode
        Dissolve = 0
        Circle = 1
        Square = 2
    End Enum

    ' this routine will create an empty bitmap so that the dowork function has something to draw.
    ' Make it 20 X 20 pixels so that it doesnt use much memory.
    Public Sub MakeEmptyImages()
        ' create an empty placeholder for the newImage. This will be overwritten when the "New" image is set
        Dim bEmpty As New Bitmap(20, 20, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim g As Graphics = Graphics.FromImage(bEmpty)

        g.Clear(Color.Black)
        g.Dispose()

        ' Both names refer to the same bitmap, so disposing either one disposes both.
        oldImage = bEmpty
        newImage = bEmpty

    End Sub ' MakeEmptyImages

    ' pass in the width and height so that the image is the correct size.
    Public Sub SetNewImage(ByVal width As Integer, ByVal height As Integer, ByVal control As PictureBox)
        ' A Bitmap cannot be 0 by 0, so a missing image or a non-positive size yields a black
        ' placeholder at least 1 by 1.
        If control.Image Is Nothing OrElse width <= 0 OrElse height <= 0 Then
            Dim emptyBmp As New Bitmap(System.Math.Max(width, 1), System.Math.Max(height, 1), System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(emptyBmp)
                g.Clear(Color.Black)
            End Using
            newImage = emptyBmp
            Exit Sub
        End If

        Dim nImageX As Integer = control.Image.Width
        Dim nImageY As Integer = control.Image.Height

        ' new source source rectangle
        Dim nSrcX As Integer = 0
        Dim nSrcY As Integer = 0

        ' new destination rectangle
        Dim nDestX As Integer = 0
        Dim nDestY As Integer = 0

        Dim nScale As Single = 0
        Dim fScalerX As Single = 0
        Dim fScalerY As Single = 0

        ' determine the scaling factor needed for each dimension
        ' this also uses scaling so as not to pixelate.
        ' this will scale down if too big or scale up if too small.
        fScalerX = CSng(width / nImageX)
        fScalerY = CSng(height / nImageY)

        ' determine the applied scaling factor as well as the origin of the image
        If fScalerY < fScalerX Then
            ' use fScalerY to scale up or down as needed
            nScale = fScalerY
            nDestX = (width - (nImageX * nScale)) / 2
        Else
            ' use fScalerX to scale up or down as needed
            nScale = fScalerX
            nDestY = (height - (nImageY * nScale)) / 2
        End If

        ' get the new scaled image dimensions
        Dim nDestWidth As Integer = (nImageX * nScale)
        Dim nDestHeight As Integer = (nImageY * nScale)

        ' create the new bitmap - this is what the paint routine will use.
        ' 32 bpp, as Mono's libgdiplus draws a 24 bpp bitmap black on screen.
        Dim dstImage As New Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        ' gets the drawing canvas for the new image
        Dim dstGraphics As Graphics = Graphics.FromImage(dstImage)
        ' set the default backcolor of the new image
        dstGraphics.Clear(Color.Black)
        ' draw the new image onto the new bitmap as needed
        dstGraphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        dstGraphics.DrawImage(control.Image, New Rectangle(nDestX, nDestY, nDestWidth, nDestHeight), New Rectangle(nSrcX, nSrcY, nImageX, nImageY), GraphicsUnit.Pixel)
        dstGraphics.Dispose()
        ' make the new bitmap the shared code newImage so that the paint routine can use it.
        newImage = dstImage

    End Sub ' SetNewImage

End Module
End Namespace
