''' <summary>
''' Renders a TransparentLabel into a bitmap and checks that its text sits centred across the width.
''' </summary>
Public Class TransparentLabelTests

    <Fact>
    Public Sub PaintingDrawsTheTextInTheMiddle()
        Using label As New TransparentLabel With {.Text = "MM", .Size = New Size(200, 60), .BackColor = Color.White},
              bmp As New Bitmap(200, 60)
            label.DrawToBitmap(bmp, New Rectangle(0, 0, 200, 60))
            ' Both bounds start outside 0..199, so every dark pixel (brightness under 0.5) narrows
            ' them; right > left shows that text was drawn, and the midpoint must lie within 10 px
            ' of 100.
            Dim left As Integer = 200, right As Integer = -1
            For x As Integer = 0 To 199
                For y As Integer = 0 To 59
                    If bmp.GetPixel(x, y).GetBrightness() < 0.5 Then
                        left = Math.Min(left, x)
                        right = Math.Max(right, x)
                    End If
                Next
            Next
            Assert.True(right > left)
            Assert.InRange((left + right) / 2, 90, 110)
        End Using
    End Sub

End Class
