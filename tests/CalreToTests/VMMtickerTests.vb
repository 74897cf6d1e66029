Imports CalreTo
Imports Xunit

''' <summary>
''' The count thresholds are loose on purpose: of the 12,000 pixels, more than 1000 near-black ones
''' show the black fill was painted, and more than 50 clearly red ones show the red text was drawn
''' over it.
''' </summary>
Public Class VMMtickerTests
    <Fact>
    Public Sub MessageIsDrawnInTheTextColourOverTheFill()
        Using t As New VMMticker
            t.Size = New Size(300, 40)
            t.DrawFont = New Font(FontFamily.GenericSansSerif, 20, FontStyle.Bold)
            t.FillColor = Color.Black
            t.DrawColor = Color.Red
            ' Eight wide capitals in a 20-point bold font cover enough of the 300 by 40 area that
            ' a drawn message easily passes the red count.
            t.MessageHot = "WWWWWWWW"
            t.X = 0
            t.Y = 0
            Using bmp As New Bitmap(300, 40)
                t.DrawToBitmap(bmp, New Rectangle(0, 0, 300, 40))
                Dim reds As Integer = 0, blacks As Integer = 0
                For x As Integer = 0 To 299
                    For y As Integer = 0 To 39
                        Dim c As Color = bmp.GetPixel(x, y)
                        ' Blended edge pixels between red and black fail both tests and are
                        ' counted as neither colour.
                        If c.R > 200 AndAlso c.G < 60 AndAlso c.B < 60 Then reds += 1
                        If c.R < 30 AndAlso c.G < 30 AndAlso c.B < 30 Then blacks += 1
                    Next
                Next
                Assert.True(reds > 50, "text pixels: " & reds)
                Assert.True(blacks > 1000, "fill pixels: " & blacks)
            End Using
        End Using
    End Sub
End Class
