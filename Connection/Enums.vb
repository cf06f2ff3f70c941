''' <summary>
''' The stages of a session. Connect reports them in this order, and every end reports Offline.
''' </summary>
Public Enum ConnectionStatus
    Offline
    Connecting
    Authorizing
    Authorized
    SettingUpServices
    SendingBuddyList
    Online
    LoggingOff
    Disconnecting
End Enum

Public Enum ConnectionErrorType
    Connection
    Authorizing
End Enum

Public Enum ConnectionError
    CouldNotConnect
    LostConnection
    ReadError
End Enum

''' <summary>
''' The error codes of the login server's TLV 0x0008.
''' </summary>
Public Enum AIMErrorCode
    InvalidNamePass = &H1
    ServiceTempUnavaliable = &H2
    UnknownOrGeneralError = &H3
    IncorrectNamePass = &H4
    MismatchNamePass = &H5
    InternalClientError = &H6
    InvalidAccountError = &H7
    DeletedAccount = &H8
    ServiceTempUnavaliable2 = &H10
    AccountSuspended = &H11
    RateLimitExceeded = &H18
    OldVersion = &H1B
End Enum

''' <summary>
''' The result codes of SNAC(13,0E), one for each edited item.
''' </summary>
Public Enum SSIEditResult
    Success = &H0
    ItemNotFound = &H2
    BuddyExists = &H3
    ScreenNameInvalid = &HA
    ListLimitReached = &HC
    CantAddICQContact = &HD
    RequiresAuthorization = &HE
End Enum

''' <summary>
''' The first three are the wire values 0, 1 and 2. An incoming 0 is reported as
''' TextEntrySuccessful, and both it and EndOfMessage go out as 0.
''' </summary>
Public Enum TypingNotificationType
    EndOfMessage = 0
    TextEntered = 1
    Typing = 2
    TextEntrySuccessful = 3
End Enum
