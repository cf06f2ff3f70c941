''' <summary>
''' The client's own rules, and its controls as the program builds them (run under X).
''' </summary>
<Collection("server")>
Public Class ClientTests
    Public Sub New()
        ' xUnit builds a new instance for each test, so every test starts from a fresh shared
        ' configuration even though several tests below change Core.myAIMConfig.
        Core.myAIMConfig = New ConfigurationClass
    End Sub

    ''' <summary>
    ''' Searches every descendant, not only direct children; a missing name fails on the (0) index,
    ''' and a control of another type fails the cast.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Closes each modal window the code opens with the answer given, as the user would, and keeps its title.</summary>
    Friend Shared Function CloseModals(ByVal titles As List(Of String), Optional ByVal answer As DialogResult = DialogResult.Cancel) As Timer
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    ' ToArray takes a snapshot first, because setting DialogResult
                                    ' on a modal form closes it and changes OpenForms during the
                                    ' loop.
                                    For Each modal As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToArray()
                                        titles.Add(modal.Text)
                                        modal.DialogResult = answer
                                    Next
                                End Sub
        closer.Start()
        Return closer
    End Function

    <Fact>
    Public Sub AwayMessageNameFallsBackToItsText()
        Assert.Equal("Lunch", New AwayMessage("Out to lunch", "Lunch", False).MessageName)
        ' An empty name falls back to the text, with the line break turned into a space.
        Assert.Equal("Out to lunch back soon", New AwayMessage("Out to lunch" & ControlChars.CrLf & "back soon", "", False).MessageName)
        ' A missing name with 40 characters of text gives 27 characters plus "...", 30 in all.
        Assert.Equal(New String("x"c, 27) & "...", New AwayMessage(New String("x"c, 40), Nothing, False).MessageName)
        ' The raw text is 34 characters, nine "ab" plus eight CrLf, but the expected name is the
        ' 26-character text with spaces, kept whole. So the length cut applies after line breaks
        ' become spaces.
        Assert.Equal(String.Join(" ", Enumerable.Repeat("ab", 9)), New AwayMessage(String.Join(ControlChars.CrLf, Enumerable.Repeat("ab", 9)), "", False).MessageName)
    End Sub

    <Fact>
    Public Sub ConversationsAreKeyedByFoldedScreenName()
        Dim windows As New ConvoWindowCollection
        ' "Some One", "someone", "SOME ONE" and "some one" all map to the one key "someone":
        ' spaces are dropped and case is folded. A second Add of that key throws.
        windows.Add("Some One", Nothing)
        Assert.True(windows.Contains("someone"))
        Assert.Equal({"someone"}, windows.Keys.Cast(Of String).ToArray())
        Assert.Throws(Of ArgumentException)(Function() windows.Add("SOME ONE", Nothing))
        windows.Remove("some one")
        Assert.Equal(0, windows.Count)
    End Sub

    <Fact>
    Public Sub StoredUsersCountPasswordsAndKeepOneStartupUser()
        Dim users As New StoredUserList
        Dim first As New StoredUser("first", True, True)
        Dim second As New StoredUser("second", True, True)
        users.SetUser(first)
        users.SetUser(second)
        users.SetUser(New StoredUser("nopass", False, True))
        ' Setting "first" again replaces the entry instead of adding one, so two users with
        ' passwords remain, "first" and "second". "nopass" is stored without one.
        users.SetUser(New StoredUser("first", True, False))
        Assert.Equal(2, users.WithPasswordCount)
        ' Only one startup user is kept. Setting "second" cleared the flag on the original "first"
        ' object, and "nopass", though it asked for startup, did not take the place.
        Assert.Same(second, users.ConnectOnStartup)
        Assert.False(first.ConnectOnStartup)
        users.Remove("second")
        Assert.Equal(1, users.WithPasswordCount)
        ' Removing the startup user leaves none; no other user is promoted.
        Assert.Null(users.ConnectOnStartup)

        ' Loading drops the users whose data file is gone, relative to the current folder.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "users", "first"))
        IO.File.WriteAllText(IO.Path.Combine(folder, "users", "first", "data.usr"), "")
        Dim previous As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = folder
        Try
            users.Save("users.dat")
            Assert.Equal({"first"}, StoredUserList.Load("users.dat").Keys.Cast(Of String).ToArray())
        Finally
            Environment.CurrentDirectory = previous
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub ConfigurationClampsFontSizesAndFormatsTheTime()
        Dim config As New ConfigurationClass
        config.MyFont = New Font(FontFamily.GenericSansSerif, 9.75!)
        ' The setter changes the size: 9.75 is expected to come back as 10, and both 33 and 60
        ' come back as 38, so it does more than cap at 38.
        Assert.Equal(10.0!, config.MyFont.Size)
        config.MyFont = New Font(FontFamily.GenericSansSerif, 33)
        Assert.Equal(38.0!, config.MyFont.Size)
        config.MyFont = New Font(FontFamily.GenericSansSerif, 60)
        Assert.Equal(38.0!, config.MyFont.Size)
        config.TimeStampFormat = "[%h-%m-%s]"
        ' Each of %h, %m and %s is expected to become two digits.
        Assert.Matches("^\[\d\d-\d\d-\d\d\]$", config.TimeString)

        ' The dialog keeps the format when its box is left empty.
        Core.myAIMConfig = config
        Dim screen As New ConfigScreen(New AwayMessageCollection, False)
        screen.Show()
        Find(Of TextBox)(screen, "txtTimeStampFormat").Text = ""
        Find(Of Button)(screen, "btnOK").PerformClick()
        Assert.Equal("[%h-%m-%s]", config.TimeStampFormat)
        screen.Dispose()
    End Sub

    <Fact>
    Public Sub SignInDialogTakesTheChoicesStoredForTheName()
        Dim users As New StoredUserList
        users.SetUser(New StoredUser("alice", True, True))
        users.SetUser(New StoredUser("bob", True, False))
        Dim dialog As New ConnectDialog
        ' Users is set before ScreenName, because setting the name is what looks up that user's
        ' stored choices.
        dialog.Users = users
        dialog.ScreenName = "alice"
        Assert.True(dialog.PasswordSet And dialog.AutoLogin)
        dialog.ScreenName = "bob"
        Assert.True(dialog.SavePassword)
        Assert.False(dialog.AutoLogin)
        dialog.Dispose()
    End Sub

    <Fact>
    Public Sub ConversationSendsHtmlAndShowsItStripped()
        ' (255, 0, 10) is expected to appear as "#ff000a", in lowercase hex. The expected HTML
        ' also shows "<" escaped as &lt;, CrLf as <br>, and the font face taken from the
        ' configuration.
        Core.myAIMConfig.MyFontColor = Color.FromArgb(255, 0, 10)
        Dim window As New ConvoWindow
        Assert.Equal("<HTML><BODY><font face=""" & Core.myAIMConfig.MyFont.Name & """><font size=""2""><font color=""#ff000a"">a&lt;b<br>c</BODY></HTML>",
                     window.EncodeHTML("a<b" & ControlChars.CrLf & "c"))
        ' Stripping reverses the encoding: <br> becomes CrLf, tags are dropped and &amp; becomes
        ' "&".
        Assert.Equal("a" & ControlChars.CrLf & "x & y", window.StripHTML("a<br><b>x</b> &amp; y"))
        window.Dispose()
    End Sub

    ''' <summary>Hands the box the key-down and character messages that Mono makes of each key press.</summary>
    Private Shared Sub Press(ByVal box As Control, ByVal keys As String)
        ' WndProc is protected, so it is reached by reflection. Calling it directly feeds the box
        ' the same path a real key press takes.
        Dim wndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        For Each key As Char In keys
            ' A carriage return maps to the Enter key code. Letters use their uppercase code,
            ' since a key-down code names the key, not the character.
            Dim code As Integer = If(key = ControlChars.Cr, Windows.Forms.Keys.Enter, AscW(Char.ToUpper(key)))
            ' &H100 is WM_KEYDOWN and &H102 is WM_CHAR. box.Handle creates the window handle if it
            ' does not exist yet.
            wndProc.Invoke(box, {Windows.Forms.Message.Create(box.Handle, &H100, New IntPtr(code), IntPtr.Zero)})
            wndProc.Invoke(box, {Windows.Forms.Message.Create(box.Handle, &H102, New IntPtr(AscW(key)), IntPtr.Zero)})
        Next
    End Sub

    <Fact>
    Public Sub EnterSendsTheLineAndLeavesTheBoxEmpty()
        ' Logging is off while the window opens, so no log is started for this conversation.
        Core.myAIMConfig.LogConversations = False
        Dim window As New ConvoWindow
        window.WindowUser = New UserPackage("Me Myself", "secret")
        window.WindowBuddy = New BuddyRecord("Some One", 1, 1)
        Dim sent As New List(Of String)
        AddHandler window.SendMessage, Sub(ByRef message As Connection.Message) sent.Add(window.StripHTML(message.MessageString))
        window.Show()
        Dim box As RichTextBox = Find(Of RichTextBox)(window, "MessageToSendTextBox")
        Press(box, "one" & ControlChars.Cr & "two" & ControlChars.Cr)
        ' Each Enter sends the line typed so far as its own message and clears the box, so two
        ' lines give two messages.
        Assert.Equal({"one", "two"}, sent.ToArray())
        Assert.Equal("", box.Text)
        ' Typing into the conversation box goes on in the input box.
        Press(Find(Of RichTextBox)(window, "ConvoTextBox"), "hi")
        Assert.Equal("hi", box.Text)
        ' Logging turned on after the window opened has no log to write to.
        Core.myAIMConfig.LogConversations = True
        window.Close()
        window.Dispose()
    End Sub

    <Fact>
    Public Sub BuddyListShowsGroupsWithCountsAndOfflineLast()
        Dim data As New SSIData
        Dim friends As New GroupRecord("Friends", 1)
        Dim family As New GroupRecord("Family", 2)
        data.Master.Groups.AddRange({friends, family})
        Dim online As New BuddyRecord("On Line", 1, 1)
        online.IsOnline = True
        friends.AddBuddy(online)
        friends.AddBuddy(New BuddyRecord("Off Line", 1, 2))
        family.AddBuddy(New BuddyRecord("Away One", 2, 3))
        family.Buddies(0).IsOnline = True
        family.Buddies(0).IsAway = True

        Dim list As New BuddyList
        list.LoadBuddyList(data)
        ' Loading the same list twice must not subscribe the list to a buddy's StatusChanged
        ' twice. The private delegate field behind the event is read to count its handlers, which
        ' is expected to be one.
        list.LoadBuddyList(data)
        Assert.Single(CType(GetType(BuddyRecord).GetField("StatusChangedEvent", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(online), [Delegate]).GetInvocationList())
        ' Each group shows online/total, such as Friends (1/2). Offline buddies are moved under a
        ' separate "Offline" node placed last.
        Assert.Equal({"Friends (1/2)", "Family (1/1)", "Offline"}, list.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        Assert.Equal("Off Line", list.Nodes(2).Nodes(0).Text)
        ' The expected image indexes are 2 for online, 3 for online but away, and 4 for offline.
        Assert.Equal({2, 3, 4}, {list.Nodes(0).Nodes(0).ImageIndex, list.Nodes(1).Nodes(0).ImageIndex, list.Nodes(2).Nodes(0).ImageIndex})

        online.IsOnline = False
        ' After UpdateStatus, Friends drops to 0/2 and the Offline node holds both "Off Line" and
        ' "On Line".
        list.UpdateStatus(online)
        Assert.Equal("Friends (0/2)", list.Nodes(0).Text)
        Assert.Equal(2, list.Nodes(2).Nodes.Count)
        list.Dispose()
    End Sub

    <Fact>
    Public Sub PrettyButtonPaintsEachStyle()
        Dim button As New PrettyButton
        Using canvas As New Bitmap(20, 20)
            ' Nothing is asserted; the test only requires that both the default style and Cross
            ' paint without throwing.
            button.DrawToBitmap(canvas, New Rectangle(0, 0, 20, 20))
            button.ImageStyle = PrettyButton.ButtonStyle.Cross
            button.DrawToBitmap(canvas, New Rectangle(0, 0, 20, 20))
        End Using
        button.Dispose()
    End Sub

    <Fact>
    Public Sub AwayMessageWindowRaisesDoneWithTheUsersChoices()
        Dim window As New NewAwayMessageWindow
        Dim done As New List(Of String)
        AddHandler window.Done, Sub(message, save, away) done.Add(message.MessageName & "|" & message.Message & "|" & message.AutoReply & "|" & save & "|" & away)
        window.MessageName = "Lunch"
        window.Message = "Out to lunch"
        window.AutoReply = False
        Find(Of CheckBox)(window, "chkSave").Checked = False
        window.Show()
        Find(Of Button)(window, "btnOK").PerformClick()
        ' The final True comes from the go-away box, which the test never touches, so it is
        ' expected to start checked. Save is False because chkSave was unchecked.
        Assert.Equal({"Lunch|Out to lunch|False|False|True"}, done.ToArray())

        Dim editor As New NewAwayMessageWindow
        ' MustSave hides both the save and go-away boxes. CanChangeName False makes the name box
        ' read-only.
        editor.MustSave = True
        editor.CanChangeName = False
        Assert.False(Find(Of CheckBox)(editor, "chkSave").Visible Or Find(Of CheckBox)(editor, "chkGoAway").Visible)
        Assert.True(Find(Of TextBox)(editor, "txtName").ReadOnly)
        window.Dispose()
        editor.Dispose()
    End Sub

    <Fact>
    Public Sub GroupNameIsAskedForAgainWhenLeftEmpty()
        Dim titles As New List(Of String)
        Dim closer As Timer = CloseModals(titles)
        Dim window As New GroupNameWindow
        window.Show()
        ' With an empty name, OK is expected to raise a modal titled "New group", which
        ' CloseModals answers. The window keeps DialogResult None, so it stays open for a second
        ' try.
        Find(Of Button)(window, "btnOK").PerformClick()
        closer.Dispose()
        Assert.Equal({"New group"}, titles.ToArray())
        Assert.Equal(DialogResult.None, window.DialogResult)
        window.Dispose()
    End Sub

    <Fact>
    Public Sub BuddyEditorPreselectsTheGivenGroup()
        Dim master As New MasterGroup
        master.Groups.AddRange({New GroupRecord("Friends", 1), New GroupRecord("Family", 2)})
        ' The second argument is a group id; id 2 is "Family", which must come up selected.
        Dim editor As New BuddyListEditor(master, 2)
        Assert.Equal("Family", Find(Of TreeView)(editor, "GroupTree").SelectedNode.Text)
        editor.Dispose()
    End Sub
End Class
