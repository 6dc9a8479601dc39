''' <summary>
''' Holds one of two directions, Forward or Backward, and nothing else.
''' </summary>
Public Enum AssistantAction
    Forward
    Backward
End Enum
