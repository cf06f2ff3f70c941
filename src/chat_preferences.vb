''' <summary>
''' Lists when message sounds play and which message directions trigger them.
''' </summary>
Public Enum MessageSoundSettings
    DoNotPlay
    PlayUnfocused
    AllwaysPlay
End Enum
Public Enum MessageSoundEvents
    Both
    Inbound
    Outbound
End Enum
