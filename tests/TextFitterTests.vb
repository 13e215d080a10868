''' <summary>
''' Checks TextFitter.FitFont, which scales a start font so the text fits a box as measured by a
''' Graphics, and keeps the result between a minimum and a maximum size.
''' </summary>
Public Class TextFitterTests

    <Fact>
    Public Sub FitFontScalesByTheTighterOfWidthAndHeight()
        Using bmp As New Bitmap(10, 10), g As Graphics = Graphics.FromImage(bmp), start As New Font("DejaVu Sans", 20.0F)
            Dim measured As SizeF = g.MeasureString("Hello", start)
            Dim size As SizeF
            Dim fitted As Font = TextFitter.FitFont(g, 5.0F, 100.0F, New Size(300, 40), "Hello", start, size)
            ' The box height of 40 over the measured height and the width of 300 over the measured
            ' width give two factors; the smaller one times 20 pt is the expected size to three
            ' places, and size returns the fitted text's measurement.
            Assert.Equal(20.0F * Math.Min(40.0F / measured.Height, 300.0F / measured.Width), fitted.Size, 3)
            Assert.Equal(g.MeasureString("Hello", fitted), size)
        End Using
    End Sub

    <Fact>
    Public Sub FitFontKeepsToItsLimits()
        Using bmp As New Bitmap(10, 10), g As Graphics = Graphics.FromImage(bmp), start As New Font("DejaVu Sans", 20.0F)
            Dim size As SizeF
            ' A 4x2 box would shrink below 5, so the minimum wins; a huge box would grow past 50,
            ' so the maximum wins; equal limits fix the size; when the minimum exceeds the
            ' maximum, the start font itself comes back.
            Assert.Equal(5.0F, TextFitter.FitFont(g, 5.0F, 50.0F, New Size(4, 2), "Hello", start, size).Size)
            Assert.Equal(50.0F, TextFitter.FitFont(g, 5.0F, 50.0F, New Size(4000, 2000), "Hello", start, size).Size)
            Assert.Equal(12.0F, TextFitter.FitFont(g, 12.0F, 12.0F, New Size(4000, 2000), "Hello", start, size).Size)
            Assert.Same(start, TextFitter.FitFont(g, 30.0F, 10.0F, New Size(4000, 2000), "Hello", start, size))
        End Using
    End Sub

End Class
