''' <summary>
''' Colour helpers for text drawn over a coloured background.
''' </summary>
Module ColorUtil

    ''' <summary>
    ''' Black over light colours and white over dark ones, judged by perceived luminance
    ''' (0.299 R + 0.587 G + 0.114 B); the switch is at half of full scale.
    ''' </summary>
    Public Function GetContrastColor(ByVal background As Color) As Color
        Dim luminance As Double = (0.299 * background.R + 0.587 * background.G + 0.114 * background.B) / 255
        If luminance > 0.5 Then Return Color.Black
        Return Color.White
    End Function

End Module
