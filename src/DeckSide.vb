''' <summary>
''' How the queue runs. In the automatic mode (one; shown as Right with its start-time column) a deck
''' that reaches its mix point hands over to the other deck and each queued row shows the clock
''' time it will start (RemainingTime); in the manual mode (Left) the decks are started by hand.
''' </summary>
Public Enum DeckSide
    one = 0
    RemainingTime = one
    Right = one
    Left = 1
End Enum
