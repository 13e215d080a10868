''' <summary>
''' The AnimateWindow styles: Roll unless one of the others is given.
''' </summary>
Public Enum AnimationStyle
    Roll = 0
    Center = &H10
    Slide = &H40000
    Blend = &H80000
End Enum

''' <summary>
''' The AnimateWindow directions for Roll and Slide: left to right, right to left, top to bottom, bottom to top.
''' </summary>
Public Enum AnimationDirection
    Right = &H1
    Left = &H2
    Down = &H4
    Up = &H8
End Enum
