' A conversation window for one buddy. It shows incoming and outgoing messages in a rich text box,
' hands outgoing text to listeners as HTML through the SendMessage event, and reports the user's
' typing state to the buddy through Core.MainSocket. Setting WindowBuddy hooks the buddy's status
' and typing events, which are passed to the UI thread with BeginInvoke, and opens the per-buddy
' log when logging is on. AddMessage and AddSelf append coloured lines and log them, the
' text-changed handler and TypingTimer drive the typing notices, and OnClosing ends the log,
' unhooks the events and sends a last end-of-message notice. WindowBuddy must be set before use,
' since most methods read ConvoWindowBuddy without a null check.
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Web
#Region " Convo Window "
Public Class ConvoWindow
    Inherits System.Windows.Forms.Form

#Region " Member Variables"
    Private Const StoredUserDir As String = "\users\"
    Private Const StoredUserLogsDir As String = "\logs\"
    Private ConvoWindowBuddy As Connection.SSI.BuddyRecord
    Private ConvoWindowUser As Connection.UserPackage
    ''' <summary>
    ''' Holds the last typing state sent to the buddy, so Typing goes out once per burst of edits
    ''' and OnClosing can skip a final EndOfMessage that was already sent.
    ''' </summary>
    Private PreviousTypingState As Connection.TypingNotificationType
    Private ConvoWindowConfiguration As ConfigurationClass
    Private ConvoWindowIcons As ImageList
    ''' <summary>
    ''' Shown in the status panel after each received message; UpdateTypingStatus puts it back when
    ''' the buddy's text entry completes. It is Nothing until the first message arrives.
    ''' </summary>
    Private LastRecievedMessageTime As String
    ''' <summary>
    ''' Opened in append mode, so each session adds to the buddy's existing file; OnClosing closes
    ''' it.
    ''' </summary>
    Private LogStream As System.IO.StreamWriter
    ''' <summary>
    ''' Set after the first away auto-reply and never reset, so each window sends at most one
    ''' auto-reply however many messages arrive.
    ''' </summary>
    Private Poked As Boolean = False
#End Region

#Region "Properties"
    Public Property WindowBuddy() As Connection.SSI.BuddyRecord
        Get
            Return ConvoWindowBuddy
        End Get

        Set(ByVal Value As Connection.SSI.BuddyRecord)
            ' Each assignment adds another handler pair, while OnClosing removes one pair from the
            ' buddy held at close time, which matches a single assignment.
            ConvoWindowBuddy = Value

            'Add some eventHandlers
            AddHandler ConvoWindowBuddy.StatusChanged, AddressOf Me.StatusChanged
            AddHandler ConvoWindowBuddy.TypingNotificationRecieved, AddressOf Me.TypingNotification

            ' Sets the title and info bar at once instead of waiting for the first StatusChanged.
            Me.UpdateStatus()

            ' CreateDirectory leaves an existing folder as it is, and AppendText creates the file
            ' if it is missing; the blank line written first separates this session from earlier
            ' ones in the same file.
            If Core.myAIMConfig.LogConversations Then
                'Start logging this conversation
                System.IO.Directory.CreateDirectory(Application.StartupPath & StoredUserDir & Core.MainSocket.User.ScreenName & StoredUserLogsDir)
                LogStream = System.IO.File.AppendText(Application.StartupPath & StoredUserDir & Core.MainSocket.User.ScreenName & StoredUserLogsDir & Value.ScreenName & ".txt")
                WriteToLog("")
                WriteToLog("Session start (" & Value.FullScreenName & "): " & CStr(Date.Now))
            End If
        End Set
    End Property

    Public Property WindowUser() As Connection.UserPackage
        Get
            Return ConvoWindowUser
        End Get

        Set(ByVal Value As Connection.UserPackage)
            ConvoWindowUser = Value
        End Set
    End Property

    Public Property Icons() As ImageList
        Get
            Return ConvoWindowIcons
        End Get

        Set(ByVal Value As ImageList)
            ConvoWindowIcons = Value
        End Set
    End Property

    Private Property Info() As String
        Get
            Return InfoText1.Text
        End Get

        Set(ByVal Value As String)
            ' A non-empty value shows a 24-pixel info bar; an empty one collapses the panel to
            ' zero height and hides the label, which is how UpdateStatus hides the bar for an
            ' online buddy who is not away.
            If Value <> "" Then
                InfoPanel.Height = 24
                InfoText1.Visible = True
                InfoText1.Text = Value
            Else
                InfoPanel.Height = 0
                InfoText1.Visible = False
                InfoText1.Text = ""
            End If
        End Set
    End Property
#End Region

#Region " Sockets "
#End Region

#Region " Methods "
    Public Sub New()
        ' Must come first, because setting the icon and FontChange both use controls it creates;
        ' FontChange then applies the saved font and colour to the input box.
        Me.InitializeComponent()
        Icon = CType(Core.GraphicResources.GetObject("icon_message"), System.Drawing.Icon)

        FontChange()
    End Sub

    Public Sub TypingNotification(ByVal sender As Connection.SSI.BuddyRecord, ByVal type As Connection.TypingNotificationType)
        ' BeginInvoke queues UpdateTypingStatus on the form's UI thread with the same two
        ' arguments and returns without waiting, so the event source is never blocked by the UI.
        Me.BeginInvoke(New Connection.SSI.TypingNotificationRecievedHandler(AddressOf UpdateTypingStatus), New Object() {sender, type})
    End Sub

    Public Sub StatusChanged(ByVal sender As Connection.SSI.BuddyRecord)
        ' Same marshalling as TypingNotification, which is needed because UpdateStatus changes the
        ' title and the info panel.
        Me.BeginInvoke(New MethodInvoker(AddressOf UpdateStatus))
    End Sub

    Private Sub MessageToSendTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MessageToSendTextBox.LostFocus
        ' The clipboard items act only on MessageToSendTextBox, so they are enabled only while it
        ' has focus; Undo and Select All are left as they are.
        CutMenuItem.Enabled = False
        CopyMenuItem.Enabled = False
        PasteMenuItem.Enabled = False
        DeleteMenuItem.Enabled = False
    End Sub

    Private Sub MessageToSendTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MessageToSendTextBox.GotFocus
        CutMenuItem.Enabled = True
        CopyMenuItem.Enabled = True
        PasteMenuItem.Enabled = True
        DeleteMenuItem.Enabled = True
    End Sub

    Private Sub CloseMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseMenuItem.Click
        Me.Close()
    End Sub

    Private Sub UndoMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UndoMenuItem.Click
        MessageToSendTextBox.Undo()
    End Sub

    Private Sub CutMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CutMenuItem.Click
        MessageToSendTextBox.Cut()
    End Sub

    Private Sub CopyMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyMenuItem.Click
        MessageToSendTextBox.Copy()
    End Sub

    Private Sub PasteMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PasteMenuItem.Click
        MessageToSendTextBox.Paste()
    End Sub

    Private Sub DeleteMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteMenuItem.Click
        MessageToSendTextBox.SelectedText = ""
    End Sub

    Private Sub SelectAllMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectAllMenuItem.Click
        MessageToSendTextBox.SelectAll()
    End Sub

    Public Sub Flash()
        Dim myFlashInfo As WinFlashWindowArgs
        ' Flashes only when the window is minimised or is not the active form, so a conversation
        ' the user is already reading does not flash.
        If WindowState = FormWindowState.Minimized Or Not Form.ActiveForm Is Me Then
            'we are minimised or not active so flash the window
            With myFlashInfo
                ' Len of the structure gives its size in bytes, five Integers or 20, which
                ' FlashWindowEx reads from the first field.
                .Size = Len(myFlashInfo)
                .Handle = Handle.ToInt32()
                ' 3 flashes both the caption and the taskbar button and 12 keeps flashing until
                ' the window comes to the foreground; a Speed of 0 uses the default cursor blink
                ' rate.
                .Flags = FlashAll Or FlashTimerNoFG
                .Count = 5
                .Speed = 0
            End With
            WinFlashWindow(myFlashInfo)
        End If
    End Sub

#Region "Get StringRTF with Enriched Font tags from a config file"
    '-----------------------------------------------
    ' NOTE: 7 = 38 pt, 6 = 24 pt, 5 = 18 pt, 4 = 14 pt, 
    '       3 = 12 pt, 2 = 10 pt, 1 = 8 pt

    Public Function ConvertFontSize(ByVal pointSize As Single) As Integer
        ' Only the exact sizes 8, 10, 12, 14, 18, 24 and 38 match; any other size, such as 11 or
        ' 9.75, falls through and returns 0, so EncodeHTML writes size="0".
        Select Case pointSize
            Case 38
                ConvertFontSize = 7

            Case 24
                ConvertFontSize = 6

            Case 18
                ConvertFontSize = 5

            Case 14
                ConvertFontSize = 4

            Case 12
                ConvertFontSize = 3

            Case 10
                ConvertFontSize = 2

            Case 8
                ConvertFontSize = 1
        End Select
    End Function

    '-----------------------------------------------
    Public Function StripHTML(ByVal strHTML As String) As String
        ' The <br> tags become CRLF before the tag regex runs, or they would be removed with no
        ' line break; the Text compare also matches "<BR>".
        Dim Str As String = Replace(strHTML, "<br>", Chr(13) & Chr(10), Compare:=CompareMethod.Text)
        ' The lazy "+?" removes each tag from "<" up to the nearest ">", across newlines, so a
        ' bare "<" followed later by ">" takes all the text between them.
        Str = Regex.Replace(Str, "<(.|\n)+?>", "")
        ' Decoding comes after stripping so an encoded "&lt;b&gt;" ends up as the text "<b>"
        ' instead of being removed as a tag. For example, "a<br><b>x</b> &amp; y" gives "a", CRLF,
        ' "x & y".
        Str = HttpUtility.HtmlDecode(Str)
        Return Str
    End Function

    Public Function EncodeHTML(ByVal str As String) As String
        ' Encoding first turns typed "<" into "&lt;" so it cannot act as a tag, and the <br> added
        ' next is not escaped because it comes after encoding.
        str = HttpUtility.HtmlEncode(str)
        str = Replace(str, Chr(13) & Chr(10), "<br>")

        ' Each byte becomes two lowercase hex digits, so 10 gives "0a"; the wrappers are prepended
        ' innermost first, so red Verdana at 10 pt with "hi" gives <HTML><BODY><font
        ' face="Verdana"><font size="2"><font color="#ff0000">hi</BODY></HTML>.
        str = "<font color=""#" & Convert.ToString(Core.myAIMConfig.MyFontColor.R, 16).PadLeft(2, "0") & _
            Convert.ToString(Core.myAIMConfig.MyFontColor.G, 16).PadLeft(2, "0") & _
            Convert.ToString(Core.myAIMConfig.MyFontColor.B, 16).PadLeft(2, "0") & """>" & _
            str
        str = "<font size=""" & ConvertFontSize(Core.myAIMConfig.MyFont.Size) & """>" & str
        str = "<font face=""" & Core.myAIMConfig.MyFont.Name & """>" & str
        str = "<HTML><BODY>" & str & "</BODY></HTML>"

        '<font face="Verdana"><font size="2"><font color="#ff0000">Redtext</font></font></font>

        Return str
    End Function
#End Region

    ''' <summary>
    ''' LogStream is only opened in the WindowBuddy setter when logging is on, so a window opened
    ''' while logging was off writes nothing, even once logging is turned on.
    ''' </summary>
    Public Sub WriteToLog(ByVal logMessage As String)
        ' Flushing after each line keeps the file current, so the History command opens the
        ' conversation up to the latest line while the window is still open.
        If LogStream Is Nothing Then Exit Sub
        LogStream.WriteLine(logMessage)
        LogStream.Flush()
    End Sub

    '-----------------------------------------------------------------
    Public Sub UpdateStatus()
        'Update window appearance
        Me.Text = ConvoWindowBuddy.FullScreenName & " - Instant Message"

        'Change the info bar
        If Not ConvoWindowBuddy.IsOnline Then
            ' An offline buddy gets the offline text even if the away flag is also set, because
            ' that check comes first.
            Info = ConvoWindowBuddy.FullScreenName & " is offline."
        ElseIf ConvoWindowBuddy.IsAway Then
            Info = ConvoWindowBuddy.FullScreenName & " is away."
        Else
            Info = ""
        End If
    End Sub

    Public Sub UpdateTypingStatus(ByVal sender As Connection.SSI.BuddyRecord, ByVal type As Connection.TypingNotificationType)
        ' Any type not listed, such as EndOfMessage, leaves the status panel unchanged.
        Select Case type
            Case Connection.TypingNotificationType.TextEntrySuccessful
                Me.StatusPanel.Text = LastRecievedMessageTime
                Exit Select
            Case Connection.TypingNotificationType.Typing
                Me.StatusPanel.Text = ConvoWindowBuddy.FullScreenName & " is typing a message."
                Exit Select
            Case Connection.TypingNotificationType.TextEntered
                Me.StatusPanel.Text = ConvoWindowBuddy.FullScreenName & " has entered text."
                Exit Select
        End Select
    End Sub

    Public Sub AddMessage(ByRef message As Connection.Message)
        'first play the sound if enabled
        If Core.myAIMConfig.PlayMessageSounds And Not Core.MainSocket.User.UserAway Then
            ' The sound is skipped while the user is away, unlike in AddSelf.
            Sound.PlayWave(Core.myAIMConfig.MessageSound)
        End If
        'Now put the message text in the message box
        'by getting the message and putting it into the appropriate box
        ConvoTextBox.SelectionStart = ConvoTextBox.Text.Length
        ConvoTextBox.SelectionFont = Core.myAIMConfig.MyFont
        ConvoTextBox.SelectionColor = System.Drawing.Color.Red
        'set the username colour to red
        If Core.myAIMConfig.UseTimeStamp Then
            'if we are putting the time in then 
            ConvoTextBox.SelectedText = ConvoTextBox.SelectedText & Core.myAIMConfig.TimeString & " "
        End If
        ConvoTextBox.SelectedText = ConvoTextBox.SelectedText & ConvoWindowBuddy.FullScreenName

        If message.AutoMessage Then
            ConvoTextBox.SelectedText = ConvoTextBox.SelectedText & " automatic response: "
        Else
            ConvoTextBox.SelectedText = ConvoTextBox.SelectedText & ": "
        End If

        ' The body is inserted in black with its HTML removed, so it shows as plain text.
        ConvoTextBox.SelectionColor = System.Drawing.Color.Black
        'set the message text to black

        ConvoTextBox.SelectedText = ConvoTextBox.SelectedText & StripHTML(message.MessageString) & ControlChars.NewLine


        ' Date.Now is turned into text in the current culture's default format.
        LastRecievedMessageTime = "Last message recieved at " & Date.Now & "."
        Me.StatusPanel.Text = LastRecievedMessageTime

        ' Log lines always start with TimeString, whether or not UseTimeStamp is set for the
        ' display.
        If Core.myAIMConfig.LogConversations Then
            If message.AutoMessage Then
                WriteToLog(Core.myAIMConfig.TimeString & " " & ConvoWindowBuddy.FullScreenName & " automatic response: " & StripHTML(message.MessageString))
            Else
                WriteToLog(Core.myAIMConfig.TimeString & " " & ConvoWindowBuddy.FullScreenName & ": " & StripHTML(message.MessageString))
            End If
        End If

        'Respond to pokes if we are away
        If Not Me.Poked Then
            ' A reply goes out only while away and only if the current away message has AutoReply
            ' set; Send with True shows the reply through AddSelf and leaves the input box alone.
            If Core.MainSocket.User.UserAway Then
                Dim AwayMessage As AwayMessage = DirectCast(Core.MainSocket.User.GetObject("CurrentAwayMessage"), AwayMessage)

                If AwayMessage.AutoReply Then
                    'We only reply to the first poke
                    Me.Poked = True
                    Send(AwayMessage.Message, True)
                End If
            End If
        End If


        'And roll down the read only text box
        'This should take effect in a sec
        ConvoTextBox.ScrollToEnd()

        'Flash if we need to
        Me.Flash()
    End Sub



    '---------------------------------
    Public Sub AddSelf(ByRef message As String, ByRef automessage As Boolean)
        'first play the sound if enabled
        If Core.myAIMConfig.PlayMessageSounds Then
            ' Plays even while the user is away, unlike in AddMessage.
            Sound.PlayWave(Core.myAIMConfig.MessageSound)
        End If

        'Now put the message text in the message box

        'by getting the message and putting it into the appropriate box
        ConvoTextBox.SelectionStart = ConvoTextBox.Text.Length
        ConvoTextBox.SelectionFont = Core.myAIMConfig.MyFont
        ' The header is blue while the body below uses the user's own font colour, matching what
        ' the buddy receives.
        ConvoTextBox.SelectionColor = System.Drawing.Color.Blue
        If Core.myAIMConfig.UseTimeStamp Then
            'if we are putting the time in then 
            ConvoTextBox.SelectedText = ConvoTextBox.SelectedText & Core.myAIMConfig.TimeString & " "
        End If
        ' An automatic reply is labelled with the buddy's name, other messages with the user's own
        ' name; both the window and the log get the text as typed, not the HTML sent.
        If automessage Then
            ConvoTextBox.SelectedText = ConvoTextBox.SelectedText & "Automatic response sent to " & ConvoWindowBuddy.FullScreenName & ": "
        Else
            ConvoTextBox.SelectedText = ConvoTextBox.SelectedText & ConvoWindowUser.FullScreenName & ": "
        End If

        ConvoTextBox.SelectionColor = Core.myAIMConfig.MyFontColor

        ConvoTextBox.SelectedText = ConvoTextBox.SelectedText & message & ControlChars.NewLine

        If Core.myAIMConfig.LogConversations Then
            If automessage Then
                WriteToLog(Core.myAIMConfig.TimeString & " Automatic response sent to " & ConvoWindowBuddy.FullScreenName & ": " & message)
            Else
                WriteToLog(Core.myAIMConfig.TimeString & " " & ConvoWindowUser.FullScreenName & ": " & message)
            End If
        End If

        'And roll down the read only text box
        ConvoTextBox.ScrollToEnd()
    End Sub

    ''' <summary>
    ''' Has no Handles clause; the Send button runs SendButtonClick instead.
    ''' </summary>
    Private Sub SendButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Send()
    End Sub

    Private Sub MessageToSendTextBoxKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MessageToSendTextBox.KeyDown
        ' Enter sends and Shift+Enter inserts a new line. SuppressKeyPress keeps the Enter from
        ' going on to the box; Handled alone does not under Mono.
        If e.KeyCode = Keys.Enter AndAlso Not e.Shift Then
            Me.Send()
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub Send()
        Send(MessageToSendTextBox.Text, False)
    End Sub

    Private Sub Send(ByVal message As String, ByVal automessage As Boolean)
        ' Empty text is ignored, so Enter on an empty box sends nothing; the message is shown
        ' locally before SendMessage is raised.
        If message.Length > 0 Then
            'Package the message
            Dim OutgoingMessage As New Connection.Message(ConvoWindowBuddy.ScreenName, EncodeHTML(message), automessage)

            Me.AddSelf(message, automessage)

            ' Auto-replies leave the input box alone so a half-typed message survives; Clear fires
            ' TextChanged, which sends EndOfMessage, and ClearUndo stops Undo from bringing back
            ' sent text.
            If Not automessage Then
                'Clear the messagetextbox window
                Me.MessageToSendTextBox.Clear()
                Me.MessageToSendTextBox.ClearUndo()
            End If

            'Raise the event
            RaiseEvent SendMessage(OutgoingMessage)
        End If
    End Sub
    Private Sub SendButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendButton.Click
        Me.Send()
    End Sub
    Private Sub ConvoTextBoxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ConvoTextBox.KeyPress
        ' Typing a character into the read-only conversation box moves focus to the input box and
        ' puts the character there; Ctrl shortcuts such as copy stay with the conversation box.
        If Not Char.IsControl(e.KeyChar) Then
            MessageToSendTextBox.Focus()
            MessageToSendTextBox.SelectedText = e.KeyChar
            e.Handled = True
        End If
    End Sub


    Private Sub FontClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FontMenuItem.Click, FontButton.Click

        FontPicker.Font = Core.myAIMConfig.MyFont
        ' The font and colour go into the shared configuration, so every window's EncodeHTML uses
        ' them for later messages, but FontChange updates only this window's input box.
        If FontPicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            Core.myAIMConfig.MyFont = FontPicker.Font
            Core.myAIMConfig.MyFontColor = FontPicker.Color
            FontChange()
        End If
    End Sub

    Private Sub FontChange()
        MessageToSendTextBox.Font = Core.myAIMConfig.MyFont
        MessageToSendTextBox.ForeColor = Core.myAIMConfig.MyFontColor
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Logging is checked again here, so if it was turned off after the window opened no end
        ' line is written, though an open stream is still closed.
        If Core.myAIMConfig.LogConversations Then
            WriteToLog("Session end (" & Me.ConvoWindowBuddy.FullScreenName & "):" & CStr(Date.Now))
        End If
        If Not LogStream Is Nothing Then
            LogStream.Close()
        End If

        'Remove event handlers
        RemoveHandler ConvoWindowBuddy.StatusChanged, AddressOf StatusChanged
        RemoveHandler ConvoWindowBuddy.TypingNotificationRecieved, AddressOf TypingNotification

        'Clean up typing state & release buddy
        If Me.PreviousTypingState <> Connection.TypingNotificationType.EndOfMessage Then
            Core.MainSocket.SendTypingNotify(Me.ConvoWindowBuddy.ScreenName, Connection.TypingNotificationType.EndOfMessage)
        End If

        MyBase.OnClosing(e)
    End Sub

    Private Sub MessageToSendTextBoxTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MessageToSendTextBox.TextChanged
        ' An empty box sends EndOfMessage on every such change; otherwise each edit restarts
        ' TypingTimer and Typing is sent only when the previous state was something else.
        If MessageToSendTextBox.Text = "" Then
            TypingTimer.Stop()
            PreviousTypingState = Connection.TypingNotificationType.EndOfMessage
            Core.MainSocket.SendTypingNotify(ConvoWindowBuddy.ScreenName, Connection.TypingNotificationType.EndOfMessage)
        Else
            TypingTimer.Stop()
            TypingTimer.Start()
            If PreviousTypingState <> Connection.TypingNotificationType.Typing Then
                PreviousTypingState = Connection.TypingNotificationType.Typing
                Core.MainSocket.SendTypingNotify(ConvoWindowBuddy.ScreenName, Connection.TypingNotificationType.Typing)
            End If
        End If
    End Sub

    Private Sub TypingTimerTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TypingTimer.Tick
        ' Stopping the timer means TextEntered goes out once per pause; the next edit sends Typing
        ' again because the state is no longer Typing.
        TypingTimer.Stop()
        PreviousTypingState = Connection.TypingNotificationType.TextEntered
        Core.MainSocket.SendTypingNotify(ConvoWindowBuddy.ScreenName, Connection.TypingNotificationType.TextEntered)
    End Sub

    Private Sub ConvoTextBox_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles ConvoTextBox.LinkClicked
        Dim target As Uri = ParseLink(e.LinkText)
        ' Only web and mail links are opened, and the address that was checked is the one started.
        If target Is Nothing OrElse Array.IndexOf(New String() {Uri.UriSchemeHttp, Uri.UriSchemeHttps, Uri.UriSchemeFtp, Uri.UriSchemeMailto}, target.Scheme) < 0 Then
            Exit Sub
        End If
        System.Diagnostics.Process.Start(target.AbsoluteUri)
    End Sub

    Private Function ParseLink(ByVal linkText As String) As Uri
        Try
            Return New Uri(linkText)
        Catch
        End Try
        Try
            Return New Uri("http://" & linkText)
        Catch
        End Try
        Return Nothing
    End Function

    Private Sub AddBuddyMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddBuddyMenuItem.Click
        RaiseEvent AddBuddy(ConvoWindowBuddy)
    End Sub

    Private Sub HistoryMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HistoryMenuItem.Click, HistoryButton.Click
        Try
            ' Opens the same log path the WindowBuddy setter writes, with whatever program the
            ' shell has for .txt files; the catch covers a missing file or a failed start.
            System.Diagnostics.Process.Start(Application.StartupPath & StoredUserDir & Core.MainSocket.User.ScreenName & StoredUserLogsDir & ConvoWindowBuddy.ScreenName & ".txt")
        Catch ex As Exception
            MessageBox.Show("Unable to open log file for " & ConvoWindowBuddy.FullScreenName & ". This buddy might not have a log file yet.", "Open Log", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SaveMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveMenuItem.Click
        If SaveConvoDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' SaveFile with only a path writes rich text format, whatever extension the user
            ' chose.
            ConvoTextBox.SaveFile(SaveConvoDialog.FileName)
        End If
    End Sub
#End Region

#Region " send message "
    ''' <summary>
    ''' Raised by Send with the HTML-encoded message; the window itself never sends it over the
    ''' socket.
    ''' </summary>
    Event SendMessage(ByRef MessageToSend As Connection.Message)
#End Region

#Region " add buddy "
    Event AddBuddy(ByRef buddy As Connection.SSI.BuddyRecord)
#End Region

#Region " functions for Flash function above "

    ''' <summary>
    ''' Sequential layout keeps the field order FlashWindowEx expects: size, window handle, flags,
    ''' count and timeout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Private Structure WinFlashWindowArgs
        Public Size As Integer
        Public Handle As Integer
        Public Flags As Integer
        Public Count As Integer
        Public Speed As Integer
    End Structure

    Private Const FlashAll As Int32 = 3
    Private Const FlashTimerNoFG As Int32 = 12
    ''' <summary>
    ''' ByRef passes a pointer to the structure, which is how FlashWindowEx takes its argument.
    ''' </summary>
    Private Declare Function WinFlashWindow Lib "User32" Alias "FlashWindowEx" (ByRef ex As WinFlashWindowArgs) As Integer
#End Region

End Class
#End Region
