''' <summary>
''' The main window as the program starts it, against the stand-in server.
''' </summary>
<Collection("server")>
Public Class ProgramTests
    Private ReadOnly Server As ServerFixture

    Public Sub New(ByVal server As ServerFixture)
        Me.Server = server
    End Sub

    ''' <summary>
    ''' Polls the condition while pumping the Windows message queue, because the form changes only
    ''' as its queued messages are handled. Fails with TimeoutException after about 10 seconds,
    ''' sleeping 20 ms between checks. A condition that is already true returns at once without
    ''' pumping.
    ''' </summary>
    Private Shared Sub PumpUntil(ByVal condition As Func(Of Boolean))
        Dim deadline As Date = Date.Now.AddSeconds(10)
        Do Until condition()
            If Date.Now > deadline Then Throw New TimeoutException("The window never got there.")
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    <Fact>
    Public Sub StartupUserSignsInShowsTheListAndReceivesAMessage()
        ' True sets ConnectOnStartup, so showing the window signs Alice in by itself against the
        ' fixture's port.
        SaveAlice(True)
        Dim window As New MainForm
        Try
            window.Show()
            ' The loaded list is judged by three top-level nodes. The first header then reads 0/2:
            ' none of the group's two buddies are online yet.
            PumpUntil(Function() window.List.Nodes.Count = 3)
            Assert.Equal("Buddies (0/2)", window.List.Nodes(0).Text)
            Assert.Equal("Alice Tester", Core.MainSocket.User.FullScreenName)

            Dim bobStatuses As Waiting(Of ConnectionStatusEventArgs) = Nothing
            ' Bob's statuses are collected but not awaited. The header changing to 1/2 is what
            ' shows that Bob is online.
            Dim bob As OscarSocket = Server.SignOn("Bob Tester", "bobpass", bobStatuses)
            PumpUntil(Function() window.List.Nodes(0).Text = "Buddies (1/2)")
            ' The HTML body carries an entity, and the conversation must show it decoded as "hello
            ' & bye", without tags.
            bob.SendMessage(New Connection.Message("Alice Tester", "<HTML><BODY>hello &amp; bye</BODY></HTML>", False))
            PumpUntil(Function() Application.OpenForms.OfType(Of ConvoWindow).Any())
            Dim conversation As ConvoWindow = Application.OpenForms.OfType(Of ConvoWindow).First()
            Assert.Equal("Bob Tester - Instant Message", conversation.Text)
            Dim shown As RichTextBox = CType(conversation.Controls.Find("ConvoTextBox", True)(0), RichTextBox)
            Assert.Contains("Bob Tester: hello & bye", shown.Text)
            bob.Disconnect()
            Core.MainSocket.Disconnect()
            ' Either outcome counts as signed off: the list cleared, or the offline view shown.
            PumpUntil(Function() Core.MainSocket.User.SSI Is Nothing OrElse window.Controls.Find("OfflineView", True)(0).Visible)
            ' A dropped connection leaves the menus signed out.
            PumpUntil(Function() window.Menu.MenuItems(0).MenuItems.Cast(Of MenuItem).Single(Function(item) item.Text = "Sign In...").Enabled)
        Finally
            ' Runs even when an assertion fails, so the window and the saved users never leak into
            ' the next test.
            window.Dispose()
            DeleteUsers()
        End Try
    End Sub

    <Fact>
    Public Sub SavedSizeComesBackAndCloseSendsTheWindowToTheTray()
        ' False keeps the window offline, so only the size and tray behaviour are exercised.
        SaveAlice(False)
        ' Set after SaveAlice, which replaces myAIMConfig with a new ConfigurationClass. Setting
        ' it earlier would be lost.
        Core.myAIMConfig.LastWH = New Size(450, 520)
        Dim window As New MainForm
        Try
            window.Show()
            Application.DoEvents()
            Assert.Equal(New Size(450, 520), window.Size)
            ' Kept to prove that restoring reuses the same native window rather than creating a
            ' new one.
            Dim handle As IntPtr = window.Handle
            ' Signed in, the offline view is hidden and misses a resize of the window.
            Dim offline As Control = window.Controls.Find("OfflineView", True)(0)
            offline.Hide()
            ' The window grows by 60 pixels while the view is hidden. The check at Show expects
            ' the view to catch up to the new client width.
            window.Width += 60
            ' Close here only hides the window, so it can still be restored from the tray.
            window.Menu.MenuItems(0).MenuItems.Cast(Of MenuItem).Single(Function(item) item.Text = "Close").PerformClick()
            Application.DoEvents()
            Assert.False(window.Visible)
            ' TrayMenuRestore is not public, so it is read through reflection and clicked
            ' directly.
            Dim restore As MenuItem = CType(GetType(MainForm).GetProperty("TrayMenuRestore", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(window), MenuItem)
            restore.PerformClick()
            Application.DoEvents()
            Assert.True(window.Visible)
            Assert.Equal(FormWindowState.Normal, window.WindowState)
            ' Under Mono a new window raises Load again, which runs the start-up again.
            Assert.Equal(handle, window.Handle)
            offline.Show()
            Assert.Equal(window.ClientSize.Width, offline.Width)
        Finally
            window.Dispose()
            DeleteUsers()
        End Try
    End Sub

    <Fact>
    Public Sub ListedUserWithoutHerDataIsAskedForThePassword()
        SaveAlice(False)
        ' users.dat still lists Alice, but her data.usr is now empty.
        IO.File.WriteAllText(IO.Path.Combine(Application.StartupPath, "users", "Alice Tester", "data.usr"), "")
        Dim titles As New List(Of String)
        ' The timer from ClientTests.CloseModals fills titles. The assertion expects exactly one
        ' dialog, titled "MyAIM Messenger".
        Dim closer As Timer = ClientTests.CloseModals(titles)
        Dim window As New MainForm
        Try
            window.Show()
            Application.DoEvents()
            CType(window.Controls.Find("LoginButton", True)(0), Button).PerformClick()
            Assert.Equal({"MyAIM Messenger"}, titles.ToArray())
        Finally
            closer.Dispose()
            window.Dispose()
            DeleteUsers()
        End Try
    End Sub

    <Fact>
    Public Sub DeletedUserStaysDeletedAfterExit()
        ' Alice signs in at start. Disconnecting below brings up the Delete button, which the test
        ' waits for.
        SaveAlice(True)
        Dim titles As New List(Of String)
        ' DialogResult.Yes is passed so the removal confirmation is accepted.
        Dim closer As Timer = ClientTests.CloseModals(titles, DialogResult.Yes)
        Dim window As New MainForm
        Try
            window.Show()
            PumpUntil(Function() window.List.Nodes.Count = 3)
            Core.MainSocket.Disconnect()
            PumpUntil(Function() window.Controls.Find("DeleteButton", True).Any(Function(button) button.Visible))
            CType(window.Controls.Find("DeleteButton", True)(0), Button).PerformClick()
            ' TrayMenuExit is not public; clicking it through reflection exits the way the tray
            ' menu does.
            CType(GetType(MainForm).GetProperty("TrayMenuExit", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(window), MenuItem).PerformClick()
            PumpUntil(Function() Not window.Visible)
            ' Both the list entry and her data.usr must be gone after the exit.
            Assert.False(StoredUserList.Load("users.dat").Contains("Alice Tester"))
            Assert.False(IO.File.Exists(IO.Path.Combine(Application.StartupPath, "users", "Alice Tester", "data.usr")))
            Assert.Equal({"Remove user"}, titles.ToArray())
        Finally
            closer.Dispose()
            window.Dispose()
            DeleteUsers()
        End Try
    End Sub

    ''' <summary>Saves Alice with her password, as the Sign In dialog does, against the stand-in.</summary>
    Private Sub SaveAlice(ByVal connectOnStartup As Boolean)
        ' A fresh configuration each test keeps one test's settings out of the next.
        Core.myAIMConfig = New ConfigurationClass
        ' Each window gets its own socket; the disposed windows of earlier tests still listen on theirs.
        Core.MainSocket = New OscarSocket
        ' Points the client at the fixture's loopback port instead of a real server.
        Core.myAIMConfig.Server = "127.0.0.1"
        Core.myAIMConfig.Port = Server.Port
        Dim userFolder As String = IO.Path.Combine(Application.StartupPath, "users", "Alice Tester")
        IO.Directory.CreateDirectory(userFolder)
        Dim alice As New Connection.UserPackage("Alice Tester", "alicepass")
        alice.SavePassword = True
        alice.ConnectOnStartup = connectOnStartup
        alice.SaveToFile(IO.Path.Combine(userFolder, "data.usr"))
        Dim users As New StoredUserList
        users.SetUser(New StoredUser(alice))
        ' users.dat is written by relative path, while the user folder sits under StartupPath.
        ' DeleteUsers removes both.
        users.Save("users.dat")
    End Sub

    ''' <summary>
    ''' Deletes users.dat and the whole users folder recursively. Every test calls it in Finally.
    ''' </summary>
    Private Shared Sub DeleteUsers()
        IO.File.Delete("users.dat")
        IO.Directory.Delete(IO.Path.Combine(Application.StartupPath, "users"), True)
    End Sub
End Class
