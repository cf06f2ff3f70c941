''' <summary>
''' Delegates and argument classes through which the socket reports its stages, errors, incoming
''' messages and list-edit results. A ConnectionStatusEventArgs carries an ErrorEventArgs only for a
''' failed end, and an InboundMessageEventArgs pairs the sender's record with the decoded Message.
''' </summary>
Public Delegate Sub ConnectionStatusHandler(ByVal e As ConnectionStatusEventArgs)
Public Delegate Sub MessageRecievedHandler(ByVal e As InboundMessageEventArgs)
''' <summary>
''' Result is an SSIEditResult value as the server sent it; item is the BuddyRecord or GroupRecord
''' that was edited.
''' </summary>
Public Delegate Sub SSIEditResultCallbackHandler(ByVal result As Integer, ByVal item As Object)
Public Delegate Sub BuddyStatusChangedHandler(ByVal sender As SSI.BuddyRecord)

Public Class ConnectionStatusEventArgs
    Inherits EventArgs

    Public Sub New(ByVal statusCode As ConnectionStatus, ByVal errorArgs As ErrorEventArgs)
        Me.StatusCode = statusCode
        Me.ErrorArgs = errorArgs
    End Sub

    Public ReadOnly Property StatusCode As ConnectionStatus
    ''' <summary>
    ''' Nothing unless an Offline status ends the session with an error.
    ''' </summary>
    Public ReadOnly Property ErrorArgs As ErrorEventArgs
End Class

Public Class ErrorEventArgs
    Inherits EventArgs

    Public Sub New(ByVal errorType As ConnectionErrorType, ByVal errorCode As Integer, ByVal message As String, ByVal minorErrorCode As Integer)
        Me.ErrorType = errorType
        Me.ErrorCode = errorCode
        Me.Message = message
        Me.MinorErrorCode = minorErrorCode
    End Sub

    Public ReadOnly Property ErrorType As ConnectionErrorType
    ''' <summary>
    ''' A ConnectionError for the Connection type, an AIMErrorCode for Authorizing.
    ''' </summary>
    Public ReadOnly Property ErrorCode As Integer
    Public ReadOnly Property Message As String
    ''' <summary>
    ''' The socket error code when a failure came from a SocketException, otherwise 0.
    ''' </summary>
    Public ReadOnly Property MinorErrorCode As Integer
End Class

Public Class InboundMessageEventArgs
    Inherits EventArgs

    Public Sub New(ByVal messageFrom As SSI.BuddyRecord, ByVal inboundMessage As Message)
        Me.MessageFrom = messageFrom
        Me.InboundMessage = inboundMessage
    End Sub

    ''' <summary>
    ''' A record from the buddy list or, for a sender off the list, one record reused for every
    ''' later message from that name.
    ''' </summary>
    Public ReadOnly Property MessageFrom As SSI.BuddyRecord
    Public ReadOnly Property InboundMessage As Message
End Class
