Imports System.Drawing
Imports System.Windows.Forms
Imports FYMChat

' FYMChat.ChatClient against the local IRC server (ngircd) that .ci/servers starts on
' chatserver.example:6667 with the password F.vb names. Every player joins one channel, so each
' test picks its own nicks and looks only at messages from them.
Public Class ChatClientTests
    Const Server As String = "chatserver.example"
    Const Password As String = "CHAT_PASSWORD_PLACEHOLDER"

    ''' <summary>
    ''' Appends the first eight hex digits of a fresh GUID to the prefix. The "N" format has no
    ''' hyphens, so "snd" becomes an 11-character nick. This gives every test and every run its own
    ''' names to filter the shared channel by.
    ''' </summary>
    Private Shared Function Nick(prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ' Waits up to five seconds; with pump, a window on this thread takes its posted calls meanwhile.
    Private Shared Function WaitFor(condition As Func(Of Boolean), Optional pump As Boolean = False) As Boolean
        ' The condition is tested before the deadline, so a condition that is already true returns
        ' True at once. Otherwise it is polled every 50 ms, and returning False lets the caller's
        ' Assert fail instead of hanging the test.
        Dim until As DateTime = DateTime.Now.AddSeconds(5)
        Do Until condition()
            If DateTime.Now > until Then Return False
            If pump Then Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Only messages raised after the handler is attached are caught, so tests call this after
    ''' Connect and before anything is sent. The concurrent queue lets the test thread enumerate
    ''' messages while the handler is still adding them.
    ''' </summary>
    Private Shared Function Collect(client As ChatClient) As Concurrent.ConcurrentQueue(Of ChatClient.ChatMessageInfo)
        Dim got As New Concurrent.ConcurrentQueue(Of ChatClient.ChatMessageInfo)
        AddHandler client.MessageReceived, Sub(s, m) got.Enqueue(m)
        Return got
    End Function

    <Fact>
    Public Sub ChatMessageArrivesWithSenderNameAndColour()
        Dim senderNick As String = Nick("snd"), newbieColour As Color = Color.FromArgb(255, 40, 206)
        Dim sender As New ChatClient(Server, Password, senderNick, newbieColour)
        Dim receiver As New ChatClient(Server, Password, Nick("rcv"), Color.Blue)
        Assert.True(sender.Connect())
        Assert.True(receiver.Connect())
        Dim got = Collect(receiver)
        Try
            sender.SendChatMessage("Yard full, hold @rcv trains")
            ' Filtering by the sender's nick skips whatever other players or parallel tests post
            ' on the same channel.
            Assert.True(WaitFor(Function() got.Any(Function(m) m.username = senderNick)))
            Dim info = got.First(Function(m) m.username = senderNick)
            Assert.Equal("Yard full, hold @rcv trains", info.message)
            ' Compared through ToArgb because Color equality also looks at whether a colour is
            ' named, not only at its four channels.
            Assert.Equal(newbieColour.ToArgb(), info.messageColor.ToArgb())
            ' Both sides keep it for the map's last-five list, the sender's own copy included.
            Assert.Equal("Yard full, hold @rcv trains", receiver.GetLatestMessages(5).Last(Function(m) m.username = senderNick).message)
            Assert.Equal(senderNick, sender.GetLatestMessages(1).Single().username)
            ' Spaces alone arrive as the colour alone: the server drops the trailing space.
            sender.SendChatMessage("   ")
            ' A count of 2 means the first message plus this blank one. The blank is then the
            ' later of the two.
            Assert.True(WaitFor(Function() got.Where(Function(m) m.username = senderNick).Count() = 2))
            Dim blank = got.Last(Function(m) m.username = senderNick)
            Assert.Equal("", blank.message)
            Assert.Equal(newbieColour.ToArgb(), blank.messageColor.ToArgb())
        Finally
            sender.Disconnect()
            receiver.Disconnect()
        End Try
    End Sub

    <Fact>
    Public Sub GameplayMessageReachesOnlyClientsThatShowThem()
        Dim senderNick As String = Nick("gps")
        Dim sender As New ChatClient(Server, Password, senderNick, Color.Green)
        Dim shows As New ChatClient(Server, Password, Nick("gpy"), Color.Blue) With {.showGameplayMessages = True}
        Dim hides As New ChatClient(Server, Password, Nick("gpn"), Color.Blue)
        ' And, not AndAlso, so all three clients try to connect even if one fails, and the Finally
        ' can disconnect all of them.
        Assert.True(sender.Connect() And shows.Connect() And hides.Connect())
        ' Both collectors are attached before anything is sent, so neither can miss the gameplay
        ' message.
        Dim shown = Collect(shows), hidden = Collect(hides)
        Try
            sender.SendGameplayMessage("Local 12 arriving at Elm Yard - 2 Engines, 40 Cars")
            ' Sent after, so once it is in, the gameplay message would have been too.
            sender.SendChatMessage("done")
            Assert.True(WaitFor(Function() shown.Where(Function(m) m.username = senderNick).Count() = 2 AndAlso hidden.Any(Function(m) m.username = senderNick)))
            ' Assert.Equal on sequences also checks order, so the gameplay message must arrive
            ' before "done".
            Assert.Equal({"Local 12 arriving at Elm Yard - 2 Engines, 40 Cars", "done"}, shown.Where(Function(m) m.username = senderNick).Select(Function(m) m.message))
            Assert.Equal({"done"}, hidden.Where(Function(m) m.username = senderNick).Select(Function(m) m.message))
            ' The filtering shows in the hidden client's stored history too, not only in the
            ' events it raised.
            Assert.DoesNotContain(hides.GetLatestMessages(10), Function(m) m.message.Contains("arriving"))
        Finally
            sender.Disconnect()
            shows.Disconnect()
            hides.Disconnect()
        End Try
    End Sub

    <Fact>
    Public Sub LogOnOfAnotherPlayerRaisesUserLoggedOn()
        Dim watcher As New ChatClient(Server, Password, Nick("wat"), Color.Blue)
        Dim newNick As String = Nick("new")
        Dim newcomer As New ChatClient(Server, Password, newNick, Color.Blue)
        Dim logons As New Concurrent.ConcurrentQueue(Of String)
        ' The handler is attached and the watcher connected before the newcomer joins, so the
        ' newcomer's log-on is seen live.
        AddHandler watcher.UserLoggedOn, Sub(s, u) logons.Enqueue(u)
        Assert.True(watcher.Connect())
        Try
            ' Inside the Try, so the watcher is still disconnected if the newcomer fails to
            ' connect.
            Assert.True(newcomer.Connect())
            Assert.True(WaitFor(Function() logons.Contains(newNick)))
        Finally
            watcher.Disconnect()
            newcomer.Disconnect()
        End Try
    End Sub

    <Fact>
    Public Sub WrongPasswordFailsToConnect()
        Dim client As New ChatClient(Server, "not-the-password", Nick("pwd"), Color.Blue)
        ' There is no Disconnect, since the client never got connected.
        Assert.False(client.Connect())
    End Sub

    <Fact>
    Public Sub WindowShowsHeaderAndMessagesAndSendsWhatIsTyped()
        Dim playerNick As String = Nick("win"), otherNick As String = Nick("oth")
        Dim player As New ChatClient(Server, Password, playerNick, Color.Blue)
        Dim other As New ChatClient(Server, Password, otherNick, Color.Red)
        Assert.True(player.Connect() And other.Connect())
        Dim got = Collect(other)
        ' The two header lines passed in must become the first two lines of the messages box,
        ' ahead of any chat.
        Dim window As New ChatWindow(player, {"Version=1.0.0", "Welcome to the yard"})
        Try
            window.Show()
            ' Find with True also searches nested containers by control Name, and Single fails if
            ' there is no such control or more than one.
            Dim box = CType(window.Controls.Find("MessagesBox", True).Single(), RichTextBox)
            other.SendChatMessage("hello from the hump")
            ' Pumping is on because the box belongs to a window on this thread. An incoming line
            ' reads as "{ nick } text".
            Assert.True(WaitFor(Function() box.Text.Contains("{ " & otherNick & " } hello from the hump"), True))
            Assert.Equal({"Version=1.0.0", "Welcome to the yard"}, box.Lines.Take(2))

            ' This fills the input box and clicks Send as a user would, so the window's own send
            ' path is what gets tested.
            window.Controls.Find("MessageTextBox", True).Single().Text = "hi back"
            CType(window.Controls.Find("SendButton", True).Single(), Button).PerformClick()
            Assert.True(WaitFor(Function() got.Any(Function(m) m.username = playerNick AndAlso m.message = "hi back"), True))
        Finally
            window.Close()
            player.Disconnect()
            other.Disconnect()
        End Try
    End Sub
End Class
