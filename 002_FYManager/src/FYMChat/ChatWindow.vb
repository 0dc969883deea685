Namespace FYMChat
''' <summary>
''' Shows the chat header lines, then the client's messages as "{ user } message" in the sender's
''' colour, and sends what the player types. The window only uses the client: connecting and
''' disconnecting are left to whoever made it.
''' </summary>
Public Class ChatWindow

    Private ReadOnly client As ChatClient
    Private ReadOnly headerLines As IEnumerable(Of String)

    Public Sub New(ByVal client As ChatClient, ByVal headerLines As IEnumerable(Of String))
        InitializeComponent()
        Me.client = client
        Me.headerLines = headerLines
    End Sub

    Private Sub ChatWindow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If headerLines IsNot Nothing Then
            For Each line In headerLines
                ShowLine(line, Color.Black)
            Next
        End If
        For Each messageInfo In client.GetLatestMessages(100)
            ShowMessage(messageInfo)
        Next
        AddHandler client.MessageReceived, AddressOf ReceiveAMessage
        AddHandler client.UserLoggedOn, AddressOf ReceiveUserLoggedOn
    End Sub

    Private Sub ChatWindow_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler client.MessageReceived, AddressOf ReceiveAMessage
        RemoveHandler client.UserLoggedOn, AddressOf ReceiveUserLoggedOn
    End Sub

    Private Sub SendButton_Click(sender As Object, e As EventArgs) Handles SendButton.Click
        If MessageTextBox.Text = "" Then Exit Sub
        client.SendChatMessage(MessageTextBox.Text)
        MessageTextBox.Clear()
    End Sub

    ' The client raises its events on its reading thread, so they are passed to the window's own.
    Private Sub ReceiveAMessage(ByVal sender As Object, ByVal messageInfo As ChatClient.ChatMessageInfo)
        If InvokeRequired Then
            BeginInvoke(New Action(Of ChatClient.ChatMessageInfo)(AddressOf ShowMessage), messageInfo)
        Else
            ShowMessage(messageInfo)
        End If
    End Sub

    Private Sub ReceiveUserLoggedOn(ByVal sender As Object, ByVal username As String)
        BeginInvoke(New Action(Of String, Color)(AddressOf ShowLine), username & " has logged on", Color.Gray)
    End Sub

    Private Sub ShowMessage(ByVal messageInfo As ChatClient.ChatMessageInfo)
        ShowLine("{ " & messageInfo.username & " } " & messageInfo.message, messageInfo.messageColor)
    End Sub

    Private Sub ShowLine(ByVal text As String, ByVal lineColor As Color)
        MessagesBox.SelectionStart = MessagesBox.TextLength
        MessagesBox.SelectionColor = lineColor
        MessagesBox.AppendText(text & Environment.NewLine)
    End Sub

End Class
End Namespace
