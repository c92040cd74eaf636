''' <summary>
''' Three choices numbered 0 to 2: no action, delete, or move.
''' </summary>
Public Enum PostActions
    NoAction = 0
    Delete = 1
    Move = 2
End Enum
