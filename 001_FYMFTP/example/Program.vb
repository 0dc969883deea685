' Calls a few of fymfftp's helpers against the local servers and prints what came back:
' a train file is posted to the FTP server and recorded in MariaDB, then listed, sized,
' fetched back and taken off the list as a download.
' Usage: mono Example.exe [train file Yyyyy-train-n-recipient-sender.ext] [recipient]
Module Program
    ''' <summary>
    ''' FtpBase ends with a slash, so each file name is appended directly, and the bare value is the
    ''' directory that getFilelistWithData lists.
    ''' </summary>
    Const FtpBase As String = "ftp://gameserver.example/Trains/"
    Const FtpUser As String = "YOUR_FTP_USER"
    Const FtpPassword As String = "YOUR_FTP_PASSWORD"
    Const DbServer As String = "localhost"
    Const DbName As String = "fym"
    Const DbUser As String = "fym"
    Const DbPassword As String = "fym"

    Function Main(args As String()) As Integer
        ' Split on dashes, the default gives Y0102, 01E00F000C1 (the train), 001, TestPlayer (the
        ' recipient) and YardBoss.tr1.
        Dim fileName As String = If(args.Length > 0, args(0), "Y0102-01E00F000C1-001-TestPlayer-YardBoss.tr1")
        Dim player As String = If(args.Length > 1, args(1), "TestPlayer")

        Dim localFile As String = Path.Combine(Path.GetTempPath(), fileName)
        ' Content naming the file and the player lets the text printed after the download show
        ' what came back.
        File.WriteAllText(localFile, "Train " & fileName & " posted by " & player & vbCrLf)

        Console.WriteLine("MySQL server ok: " & fymfftp.checkserverok(DbServer, DbUser, DbPassword, DbName))
        Console.WriteLine("Uploaded: " & fymfftp.UploadFile(localFile, FtpBase & fileName, FtpUser, FtpPassword))
        Console.WriteLine("Size on server: " & fymfftp.getfilesize(FtpBase & fileName, FtpUser, FtpPassword))
        Dim written As DateTime
        fymfftp.getlastwritetime(FtpBase & fileName, FtpUser, FtpPassword, written)
        Console.WriteLine("Written on server: " & written.ToString("yyyy-MM-dd HH:mm"))

        ' The three lists are parallel: index i in each describes the same listed file.
        Dim names As New List(Of String), sizes As New List(Of Long), dates As New List(Of DateTime)
        fymfftp.getFilelistWithData(FtpUser, FtpPassword, FtpBase, names, sizes, dates)
        For i As Integer = 0 To names.Count - 1
            Console.WriteLine("  listed: " & names(i) & " (" & sizes(i) & " bytes)")
        Next

        ' Field 1 of the dash-split name is the train, e.g. 01E00F000C1 for the default; a name
        ' with no dash makes this index throw.
        Console.WriteLine("Recorded in trainfiles: " & fymfftp.mysqlTrainFileUpload(fileName, 0, DbServer, "trainfiles", DbName, DbUser, DbPassword, fileName.Split("-"c)(1), player))
        Dim ids() As Integer = Nothing, yards() As Integer = Nothing, tnames() As String = Nothing, fnames() As String = Nothing
        Dim postdates() As String = Nothing, postto() As String = Nothing, postby() As String = Nothing, ok As Boolean
        ' The arrays start as Nothing; the loop below reads them all by the index range of ids.
        fymfftp.getfilesfrommysql(DbServer, "trainfiles", DbName, DbUser, DbPassword, ids, yards, tnames, fnames, postdates, postto, postby, ok, player, True, 15)
        Console.WriteLine("Posted to " & player & ": " & ids.Length & " file(s)")
        For i As Integer = 0 To ids.Length - 1
            Console.WriteLine("  id " & ids(i) & ", yard " & yards(i) & ", train " & tnames(i) & ", by " & postby(i) & ", " & fnames(i) & ", " & postdates(i))
        Next

        ' A separate prefixed name keeps the download from overwriting the file that was uploaded.
        Dim fetched As String = Path.Combine(Path.GetTempPath(), "fetched-" & fileName)
        Console.WriteLine("Downloaded: " & fymfftp.DownloadFile(FtpBase & fileName, fetched, FtpUser, FtpPassword, 0) & ", " & File.ReadAllText(fetched).Trim())
        ' Only the first record found is moved, and only when there is one, since ids(0) needs a
        ' non-empty array.
        If ids.Length > 0 Then
            Console.WriteLine("Moved to history: " & fymfftp.mysqlTrainFileDownload(fileName, 1, DbServer, "trainfiles", "trainhistory", ids(0), DbName, DbUser, DbPassword, tnames(0), player))
        End If
        ' The delete below names the done- file, so it must run after this rename.
        Console.WriteLine("Renamed on server to done-" & fileName & ": " & fymfftp.RenameRemoteFile(FtpBase & fileName, "done-" & fileName, FtpUser, FtpPassword))
        Console.WriteLine("Deleted on server: " & fymfftp.DeleteRemoteFile(FtpBase & "done-" & fileName, FtpUser, FtpPassword))
        Return 0
    End Function
End Module
