Imports FYMCommon
Imports FYManager

' In-game mail through the local FTP server's /BigErnie folder, as MessagingSystemForm sends and
' fetches it.
<Collection("GameData")>
Public Class MessagingSystemTests
    <Fact>
    Public Sub SentMailIsFetchedOnceByItsRecipientAndReadBack()
        Dim recipient As String = "Mail" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' Each player's session is rebuilt with StartUp, then switched online with a fresh
        ' FileTransferManager on F's logger before any mail call.
        StartUp("Sender")
        F.isOfflineMode = False
        F.fileTransferManager = New FileTransferManager(F.logger)
        Assert.True(MessagingSystemForm.SendMessage(recipient, "Hump", "Two cuts for track 3"))

        StartUp(recipient)
        F.isOfflineMode = False
        F.fileTransferManager = New FileTransferManager(F.logger)
        ' A unique recipient makes this the only mail waiting, so exactly one is fetched.
        Assert.Equal(1, MessagingSystemForm.FetchNewMessages())
        ' ReadMessages returns the mail the fetch saved locally, with sender, subject and text as
        ' sent.
        Dim message As InGameMessages.MessageData = MessagingSystemForm.ReadMessages().Single()
        Assert.Equal({"Sender", "Hump", "Two cuts for track 3"}, {message.sender, message.subject, message.messageText})
        ' Fetching moves the mail off the server.
        Assert.Equal(0, MessagingSystemForm.FetchNewMessages())
    End Sub

    <Fact>
    Public Sub MailThatCannotBeSavedStaysOnTheServer()
        Dim recipient As String = "Mail" & Guid.NewGuid().ToString("N").Substring(0, 8)
        StartUp("Sender")
        F.isOfflineMode = False
        F.fileTransferManager = New FileTransferManager(F.logger)
        Assert.True(MessagingSystemForm.SendMessage(recipient, "Hump", "Two cuts for track 3"))

        StartUp(recipient)
        F.isOfflineMode = False
        F.fileTransferManager = New FileTransferManager(F.logger)
        ' A folder under the mail's name stands where the fetched file would go.
        Dim name As String = F.fileTransferManager.GetMessageListTask().fileList.Single(Function(item) item.Name.StartsWith(recipient.ToUpper() & "_")).Name
        Directory.CreateDirectory(Path.Combine(MessagingSystemForm.MessagesDirPath, name))
        ' The folder blocks saving the fetched file, so the fetch counts 0 and the mail stays on
        ' the server until the fetch after the folder is removed.
        Assert.Equal(0, MessagingSystemForm.FetchNewMessages())
        Directory.Delete(Path.Combine(MessagingSystemForm.MessagesDirPath, name))
        Assert.Equal(1, MessagingSystemForm.FetchNewMessages())
    End Sub

    <Fact>
    Public Sub MailTheServerRefusesIsKept()
        StartUp("Sender")
        F.isOfflineMode = False
        F.fileTransferManager = New FileTransferManager(F.logger)
        Dim localPath As String = Path.Combine(MessagingSystemForm.MessagesDirPath, "Unsent.msg")
        File.WriteAllText(localPath, "<message/>")
        ' Uploading to a folder the server lacks fails, and the local file is not deleted.
        Assert.False(F.fileTransferManager.UploadSingleFileTask(localPath, "/NoSuchFolder/Unsent.msg", True).success)
        Assert.True(File.Exists(localPath))
    End Sub

    <Fact>
    Public Sub AnOldPlainTextMessageKeepsItsDateOnceConverted()
        StartUp()
        Dim plainPath As String = Path.Combine(MessagingSystemForm.MessagesDirPath, "TESTER-Bob.msg")
        File.WriteAllText(plainPath, "Two cuts for track 3")
        Dim written As New Date(2020, 3, 4, 5, 6, 7, DateTimeKind.Utc)
        File.SetLastWriteTimeUtc(plainPath, written)
        ' The first read turns the plain text file into XML, taking its date from the file's last
        ' write time in UTC.
        MessagingSystemForm.ReadMessages()
        ' The second read is of the XML file the first one wrote.
        Dim message As InGameMessages.MessageData = MessagingSystemForm.ReadMessages().Single()
        Assert.Equal(written, message.dateutc)
    End Sub
End Class
