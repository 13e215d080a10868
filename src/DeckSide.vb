''' <summary>
''' How the queue runs. In the automatic mode (shown with its start-time column) a deck
''' that reaches its mix point hands over to the other deck and each queued row shows the clock
''' time it will start; in the manual mode the decks are started by hand.
''' </summary>
Public Enum DeckSide
    Automatic = 0
    Manual = 1
End Enum
