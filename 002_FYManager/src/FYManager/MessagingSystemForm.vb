Imports System.IO

Namespace FYManager
''' <summary>
''' In-game mail. Mail for the player waits on the server in F.serverMessagesDir as
''' "&lt;RECIPIENT&gt;_&lt;sender&gt;_&lt;date&gt;.msg" (InGameMessages); Check Mail moves it into the
''' player's Messages folder, where it stays until deleted. Send asks for the recipients with
''' MessagingSystemSendForm and uploads one message to each.
''' </summary>
Public Class MessagingSystemForm

    ''' <summary>
    ''' Filled by MessagingSystemSendForm when it closes with Send.
    ''' </summary>
    Public Shared selectedRecipients As New List(Of String)

    ''' <summary>
    ''' Kept in the same order as the rows of MessagesListView, because ShowMessages fills both from
    ''' one list, so a selected row index picks its message.
    ''' </summary>
    Private ReadOnly messages As New List(Of InGameMessages.MessageData)

    Private Shared ReadOnly Property Username As String
        Get
            ' Read from the options on each use, so a changed username takes effect without
            ' reopening the form.
            Return GameData.Options.StringOption("Username")
        End Get
    End Property

    Friend Shared ReadOnly Property MessagesDirPath As String
        Get
            Dim dirPath As String = Path.Combine(F.GameDataPaths.UserDataDirPath, "Messages")
            ' CreateDirectory does nothing when the folder already exists, so every caller gets a
            ' folder it can read from and write to.
            Directory.CreateDirectory(dirPath)
            Return dirPath
        End Get
    End Property

    Private Sub MessagingSystemForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Fetching comes first so that mail waiting on the server shows in the list as soon as the
        ' form opens.
        FetchNewMessages()
        ShowMessages()
    End Sub

    ''' <summary>
    ''' Downloads the player's mail from the server, removing it there. Returns the number fetched.
    ''' </summary>
    Friend Shared Function FetchNewMessages() As Integer
        Dim listResult As FileListResult = F.fileTransferManager.GetMessageListTask()
        ' With no list from the server, nothing is fetched and the count is 0.
        If listResult.fileList Is Nothing Then Return 0
        ' Upper-cased because SendMessage upper-cases the recipient part of the name. For example,
        ' player "bob" gets the prefix "BOB_", which matches "BOB_alice_<date>.msg".
        Dim prefix As String = Username.ToUpper() & "_"
        Dim fetched As Integer = 0
        For Each item As FluentFTP.FtpListItem In listResult.fileList
            If Not (item.Name.StartsWith(prefix) AndAlso item.Name.EndsWith(InGameMessages.FILE_EXT_MSG)) Then Continue For
            Dim localPath As String = Path.Combine(MessagesDirPath, item.Name)
            ' Only downloads that report success are counted, so the return value can be less than
            ' the number of matching files.
            If F.fileTransferManager.DownloadSingleFileTask(localPath, F.serverMessagesDir & "/" & item.Name, True).success Then
                fetched += 1
            End If
        Next
        Return fetched
    End Function

    ''' <summary>
    ''' The messages in the player's Messages folder, newest first.
    ''' </summary>
    Friend Shared Function ReadMessages() As List(Of InGameMessages.MessageData)
        Dim list As New List(Of InGameMessages.MessageData)
        For Each messageFile As String In Directory.GetFiles(MessagesDirPath, "*" & InGameMessages.FILE_EXT_MSG)
            list.Add(InGameMessages.XMLFileToMessageData(messageFile))
        Next
        ' Sorted by dateutc, descending, so row 0 is always the newest message.
        Return list.OrderByDescending(Function(m) m.dateutc).ToList()
    End Function

    Private Sub ShowMessages()
        ' Both lists are rebuilt from the folder, so any selection is lost; that is why the
        ' message text is cleared at the end.
        messages.Clear()
        messages.AddRange(ReadMessages())
        ' BeginUpdate and EndUpdate stop the list from redrawing once for each added row.
        MessagesListView.BeginUpdate()
        MessagesListView.Items.Clear()
        For Each message In messages
            MessagesListView.Items.Add(New ListViewItem({message.sender, message.subject,
                                                         message.dateutc.ToLocalTime().ToString("g")}))
        Next
        MessagesListView.EndUpdate()
        MessageTextBox.Text = Nothing
    End Sub

    Private Sub RefreshButton_Click(sender As Object, e As EventArgs) Handles RefreshButton.Click
        Me.Cursor = Cursors.WaitCursor
        FetchNewMessages()
        ShowMessages()
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub MessagesListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MessagesListView.SelectedIndexChanged
        If MessagesListView.SelectedIndices.Count = 0 Then
            MessageTextBox.Text = Nothing
        Else
            ' Only the first selected row is shown, even when several rows are selected.
            MessageTextBox.Text = messages(MessagesListView.SelectedIndices(0)).messageText
        End If
    End Sub

    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        If MessagesListView.SelectedIndices.Count = 0 Then Return
        ' Only the local copy is deleted. Rereading the folder keeps messages and the rows in step
        ' after the removal.
        File.Delete(messages(MessagesListView.SelectedIndices(0)).filepath)
        ShowMessages()
    End Sub

    ''' <summary>
    ''' Holds the sender of the message being answered and is passed to the send form as replyingTo.
    ''' It is Nothing for a new message.
    ''' </summary>
    Private replyTo As String = Nothing

    Private Sub ReplyButton_Click(sender As Object, e As EventArgs) Handles ReplyButton.Click
        If MessagesListView.SelectedIndices.Count = 0 Then Return
        Dim message As InGameMessages.MessageData = messages(MessagesListView.SelectedIndices(0))
        replyTo = message.sender
        ' A subject that already starts with "Re: " keeps it, so "Cars" becomes "Re: Cars" and
        ' "Re: Cars" stays as it is.
        SubjectTextBox.Text = If(message.subject.StartsWith("Re: "), message.subject, "Re: " & message.subject)
        BodyTextBox.Focus()
    End Sub

    Private Sub NewButton_Click(sender As Object, e As EventArgs) Handles NewButton.Click
        replyTo = Nothing
        SubjectTextBox.Text = Nothing
        BodyTextBox.Text = Nothing
    End Sub

    Private Sub SendButton_Click(sender As Object, e As EventArgs) Handles SendButton.Click
        Using sendForm As New MessagingSystemSendForm With {.replyingTo = replyTo}
            ' Any result other than OK cancels the send. The send form fills selectedRecipients
            ' before it closes.
            If sendForm.ShowDialog(Me) <> DialogResult.OK Then Return
        End Using

        Me.Cursor = Cursors.WaitCursor
        Dim failed As New List(Of String)
        For Each recipient As String In selectedRecipients
            ' A failed recipient is noted and the loop goes on, so the other recipients still get
            ' the message.
            If Not SendMessage(recipient, SubjectTextBox.Text, BodyTextBox.Text) Then failed.Add(recipient)
        Next
        Me.Cursor = Cursors.Arrow

        If failed.Count > 0 Then
            Dim err As New ErrorText
            F.errnum = 99002
            F.errtext = "The message could not be sent to: " & String.Join(", ", failed)
            err.ShowDialog(Me)
        Else
            ' The compose fields are cleared only when every upload succeeded, so after a partial
            ' failure the text is still there to send again.
            NewButton.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Writes the message as XML and uploads it to the server under the recipient's name.
    ''' </summary>
    Friend Shared Function SendMessage(recipient As String, subject As String, messageText As String) As Boolean
        ' For recipient "bob" and username "Alice" the name is "BOB_Alice_<UTC date>.msg". Only
        ' the recipient part is upper-cased.
        Dim filename As String = recipient.ToUpper() & "_" & Username & "_" &
            DateTime.UtcNow.ToString(InGameMessages.MESSAGE_DATE_FORMAT_STRING) & InGameMessages.FILE_EXT_MSG
        ' The message is written to the temp folder rather than the Messages folder, so sent mail
        ' never appears in the sender's own list.
        Dim localPath As String = Path.Combine(Path.GetTempPath(), filename)
        InGameMessages.MessageToXML(Username, recipient, subject, messageText).Save(localPath)
        Return F.fileTransferManager.UploadSingleFileTask(localPath, F.serverMessagesDir & "/" & filename, True).success
    End Function

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

End Class
End Namespace
