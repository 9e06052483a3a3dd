''' <summary>
''' Mouse states. Several actions have start, ongoing and end members, and the values are numbered
''' from 0 upward in the order declared.
''' </summary>
Public Enum MouseAutomatState
    START
    SELECTION_START
    SELECTION
    SELECTION_END
    MOVING_START
    MOVING
    MOVING_END
    CONNECTING_NEWSTARTPOINT_START
    CONNECTING_NEWSTARTPOINT
    CONNECTING_START
    CONNECTING
    CONNECTING_END
    EDITING
    CONTEXTMENU
    PASTING_START
    PASTING
    PASTING_END
End Enum
