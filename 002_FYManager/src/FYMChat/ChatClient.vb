Namespace FYMChat
''' <summary>
''' The connection to the chat server, which speaks IRC: the server password, the player's name as
''' nick, and one channel that every player joins. Chat lines travel as PRIVMSG and gameplay
''' announcements as NOTICE, each starting with the sender's colour as "#RRGGBB ", which is stripped
''' on arrival. Events are raised on the reading thread; the player's own messages are raised too,
''' on the sending thread, as the server does not send them back.
''' </summary>
Public Class ChatClient

    Public Class ChatMessageInfo
        Public username As String
        Public message As String
        Public messageColor As Color
    End Class

    Public Const ChatChannel As String = "#FYM"
    Private Const TimeoutMs As Integer = 10000
    Private Shared ReadOnly colourPrefix As New Text.RegularExpressions.Regex("^#([0-9A-Fa-f]{6})( |$)")

    Public Event MessageReceived(ByVal sender As Object, ByVal messageInfo As ChatMessageInfo)
    Public Event UserLoggedOn(ByVal sender As Object, ByVal username As String)
    ''' <summary>Raised when the connection dropped and could not be made again.</summary>
    Public Event ServerDisconnected As EventHandler

    ''' <summary>When False, gameplay messages from others (and one's own) are dropped.</summary>
    Public showGameplayMessages As Boolean
    ''' <summary>The colour sent with each of the player's messages.</summary>
    Public chatColor As Color

    Private ReadOnly server As String
    Private ReadOnly port As Integer
    Private ReadOnly password As String
    Private ReadOnly username As String
    Private tcp As Net.Sockets.TcpClient
    Private reader As IO.StreamReader
    Private writer As IO.StreamWriter
    Private disconnecting As Boolean
    Private ReadOnly messages As New List(Of ChatMessageInfo)
    Private ReadOnly sendLock As New Object

    Public Sub New(ByVal server As String, ByVal password As String, ByVal username As String, ByVal chatColor As Color, Optional ByVal port As Integer = 6667)
        Me.server = server
        Me.password = password
        Me.username = username
        Me.chatColor = chatColor
        Me.port = port
    End Sub

    ''' <summary>
    ''' Logs on and joins the chat channel. False when the server cannot be reached, refuses the
    ''' password or the nick, or does not answer within the timeout.
    ''' </summary>
    Public Function Connect() As Boolean
        CloseConnection()
        disconnecting = False
        Try
            tcp = New Net.Sockets.TcpClient
            If Not tcp.ConnectAsync(server, port).Wait(TimeoutMs) Then Throw New TimeoutException("No answer from " & server)
            Dim stream = tcp.GetStream()
            stream.ReadTimeout = TimeoutMs
            reader = New IO.StreamReader(stream, New Text.UTF8Encoding(False))
            writer = New IO.StreamWriter(stream, New Text.UTF8Encoding(False)) With {.NewLine = vbCrLf, .AutoFlush = True}
            SendLine("PASS " & password)
            SendLine("NICK " & username)
            SendLine("USER " & username & " 0 * :" & username)
            Do
                Dim line = reader.ReadLine()
                If line Is Nothing Then Return CloseConnection()
                Dim prefix As String = Nothing, command As String = Nothing, params As List(Of String) = Nothing
                ParseLine(line, prefix, command, params)
                If command = "PING" Then
                    SendLine("PONG :" & params.LastOrDefault())
                ElseIf command = "001" Then
                    SendLine("JOIN " & ChatChannel)
                ElseIf command = "JOIN" AndAlso IsSelf(prefix) Then
                    Exit Do
                ElseIf command = "ERROR" OrElse (command Like "[45]##" AndAlso command <> "422") Then
                    ' ERROR is a refused password; 4xx and 5xx replies are a refused nick or join
                    ' (422 only says there is no message of the day).
                    Return CloseConnection()
                End If
            Loop
            stream.ReadTimeout = Threading.Timeout.Infinite
        Catch ex As Exception
            Return CloseConnection()
        End Try
        Dim readThread As New Threading.Thread(AddressOf ReadLoop) With {.IsBackground = True, .Name = "Chat reader"}
        readThread.Start()
        Return True
    End Function

    Public Sub Disconnect()
        disconnecting = True
        Try
            If writer IsNot Nothing Then SendLine("QUIT :Leaving")
        Finally
            CloseConnection()
        End Try
    End Sub

    Public Sub SendChatMessage(ByVal message As String)
        Send("PRIVMSG", message, False)
    End Sub

    Public Sub SendGameplayMessage(ByVal message As String)
        Send("NOTICE", message, True)
    End Sub

    ''' <summary>The last count messages shown, oldest first.</summary>
    Public Function GetLatestMessages(ByVal count As Integer) As IEnumerable(Of ChatMessageInfo)
        SyncLock messages
            Return messages.Skip(Math.Max(0, messages.Count - count)).ToList()
        End SyncLock
    End Function

    ''' <summary>An IRC line carries no line break, so each line of the message is sent on its own.</summary>
    Private Sub Send(ByVal command As String, ByVal message As String, ByVal isGameplay As Boolean)
        Dim colour As String = String.Format("#{0:X2}{1:X2}{2:X2} ", chatColor.R, chatColor.G, chatColor.B)
        For Each line In message.Split({vbCrLf, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            SendLine(command & " " & ChatChannel & " :" & colour & line)
            AddMessage(username, colour & line, isGameplay)
        Next
    End Sub

    Private Sub SendLine(ByVal line As String)
        SyncLock sendLock
            writer.WriteLine(line)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Reads until the connection ends. Unless Disconnect ended it, a few tries are made to connect
    ''' again before ServerDisconnected is raised.
    ''' </summary>
    Private Sub ReadLoop()
        Try
            Do
                Dim line = reader.ReadLine()
                If line Is Nothing Then Exit Do
                Dim prefix As String = Nothing, command As String = Nothing, params As List(Of String) = Nothing
                ParseLine(line, prefix, command, params)
                Dim nick As String = prefix.Split("!"c)(0)
                Select Case command
                    Case "PING"
                        SendLine("PONG :" & params.LastOrDefault())
                    Case "PRIVMSG", "NOTICE"
                        If params.Count = 2 AndAlso String.Equals(params(0), ChatChannel, StringComparison.OrdinalIgnoreCase) Then
                            AddMessage(nick, params(1), command = "NOTICE")
                        End If
                    Case "JOIN"
                        If Not IsSelf(prefix) Then RaiseEvent UserLoggedOn(Me, nick)
                End Select
            Loop
        Catch ex As Exception
        End Try
        If disconnecting Then Return
        For attempt = 1 To 3
            Threading.Thread.Sleep(2000)
            If disconnecting Then Return
            If Connect() Then Return
        Next
        RaiseEvent ServerDisconnected(Me, EventArgs.Empty)
    End Sub

    Private Sub AddMessage(ByVal sender As String, ByVal text As String, ByVal isGameplay As Boolean)
        If isGameplay AndAlso Not showGameplayMessages Then Return
        ' A message without the colour prefix (from a plain IRC client) is shown in black.
        Dim info As New ChatMessageInfo With {.username = sender, .message = text, .messageColor = Color.Black}
        Dim m = colourPrefix.Match(text)
        If m.Success Then
            info.messageColor = Color.FromArgb(255, Color.FromArgb(Convert.ToInt32(m.Groups(1).Value, 16)))
            info.message = text.Substring(m.Length)
        End If
        SyncLock messages
            messages.Add(info)
        End SyncLock
        RaiseEvent MessageReceived(Me, info)
    End Sub

    Private Function IsSelf(ByVal prefix As String) As Boolean
        Return String.Equals(prefix.Split("!"c)(0), username, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>Splits ":prefix COMMAND param param :trailing param".</summary>
    Private Shared Sub ParseLine(ByVal line As String, ByRef prefix As String, ByRef command As String, ByRef params As List(Of String))
        prefix = ""
        If line.StartsWith(":") Then
            prefix = line.Substring(1, line.IndexOf(" "c) - 1)
            line = line.Substring(line.IndexOf(" "c) + 1)
        End If
        Dim trailingAt As Integer = line.IndexOf(" :")
        Dim trailing As String = Nothing
        If trailingAt >= 0 Then
            trailing = line.Substring(trailingAt + 2)
            line = line.Substring(0, trailingAt)
        End If
        params = line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).ToList()
        command = params(0).ToUpperInvariant()
        params.RemoveAt(0)
        If trailing IsNot Nothing Then params.Add(trailing)
    End Sub

    ''' <summary>Closes the socket; returns False so a failed Connect can end with it.</summary>
    Private Function CloseConnection() As Boolean
        If tcp IsNot Nothing Then tcp.Close()
        tcp = Nothing
        Return False
    End Function

End Class
End Namespace
