''' <summary>
'''   Provides a type that can help to draw the literal string inside a control.
''' </summary>
Public NotInheritable Class TextFitter
    ''' <summary>
    '''   Draws the string centred inside the control.
    ''' </summary>
    Public Shared Sub DrawCenteredText(ByVal control As Object, ByVal e As PaintEventArgs, ByVal value As String)
        ' Anything that is not a Control is ignored, because TryCast gives Nothing and nothing is
        ' drawn.
        Dim target As Control = TryCast(control, Control)
        If (target Is Nothing) Then Return
        Dim rect As Rectangle = target.ClientRectangle
        Const maxSize As Single = 50.0!
        Const minSize As Single = 5.0!
        Using defaultFont As New Font("Verdana", 20.25!, FontStyle.Bold)
            Dim stringSize As SizeF
            ' FitFont fills stringSize ByRef with the text's size in the returned font, which is
            ' used to centre it in the client area.
            Using drawingFont As Font = FitFont(e.Graphics, minSize, maxSize, rect.Size, value, defaultFont, stringSize)
                Dim point As New PointF((CSng(rect.Width) - stringSize.Width) / 2.0!, (CSng(rect.Height) - stringSize.Height) / 2.0!)
                e.Graphics.DrawString(value, drawingFont, Brushes.Black, point)
            End Using
        End Using
    End Sub

    ''' <summary>
    '''   Gets the autosized font.
    ''' </summary>
    Public Shared Function FitFont(ByVal drawingGraphics As Graphics, ByVal minFontSize As Single, ByVal maxFontSize As Single, ByVal container As Size, ByVal drawingText As String, ByVal defaultFont As Font, ByRef retSize As SizeF) As Font
        ' When the minimum and maximum sizes are equal, the font is rebuilt at exactly that size.
        If (maxFontSize = minFontSize) Then defaultFont = New Font(defaultFont.FontFamily, minFontSize, defaultFont.Style)
        retSize = drawingGraphics.MeasureString(drawingText, defaultFont)
        ' With no range to scale within, the font is returned as it is.
        If (maxFontSize <= minFontSize) Then Return defaultFont
        Dim heightRatio As Single = CSng(container.Height) / retSize.Height
        Dim widthRatio As Single = CSng(container.Width) / retSize.Width
        ' The smaller ratio makes the text fit both dimensions. For example, a 300x40 area with
        ' text measuring 100x20 gives 3 and 2, so 2 is used and 20.25 becomes 40.5.
        Dim ratio As Single = If((heightRatio < widthRatio), heightRatio, widthRatio)
        Dim newSize As Single = (defaultFont.Size * ratio)
        ' The scaled size is kept within the minimum and maximum sizes.
        If (newSize < minFontSize) Then
            newSize = minFontSize
        ElseIf (newSize > maxFontSize) Then
            newSize = maxFontSize
        End If
        defaultFont = New Font(defaultFont.FontFamily, newSize, defaultFont.Style)
        ' The text is measured again so retSize matches the returned font.
        retSize = drawingGraphics.MeasureString(drawingText, defaultFont)
        Return defaultFont
    End Function
End Class
