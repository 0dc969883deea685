Imports FYMFTP

' fymfftp against the local servers that .ci/servers starts: the game's FTP server on
' gameserver.example and MariaDB with 001_FYMFTP/src/schema.sql.
Public Class FymfftpTests
    ''' <summary>
    ''' Every FTP call below gets a full URL built by appending a file name to this folder, with the
    ''' FTP account passed as separate arguments.
    ''' </summary>
    Const Ftp As String = "ftp://gameserver.example/Trains/"
    Const User As String = "YOUR_FTP_USER"
    Const Pwd As String = "YOUR_FTP_PASSWORD"
    Const Db As String = "localhost", DbName As String = "fym", DbUser As String = "fym", DbPwd As String = "fym"

    ''' <summary>
    ''' Each call makes a fresh folder under the temp path, so same-named files from different tests
    ''' never collide and a download can be written beside its source.
    ''' </summary>
    Private Shared Function LocalFile(name As String, text As String) As String
        Dim p As String = Path.Combine(Path.GetTempPath(), "fymftp-" & Guid.NewGuid().ToString("N"), name)
        Directory.CreateDirectory(Path.GetDirectoryName(p))
        File.WriteAllText(p, text)
        Return p
    End Function

    ' Runs sql with its parameters given as name/value pairs.
    Private Shared Function Scalar(sql As String, ParamArray pairs() As Object) As Object
        ' Each query opens its own connection, and the Using block closes it even when
        ' ExecuteScalar throws.
        Using con As New MySql.Data.MySqlClient.MySqlConnection("server=" & Db & "; user id=" & DbUser & "; password=" & DbPwd & "; database=" & DbName)
            con.Open()
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(sql, con)
            ' Arguments are read in pairs: for ("@on", a, "@off", b) the loop runs with i = 0 and
            ' i = 2, adding @on = a and @off = b; an odd last item has no partner and is skipped.
            For i As Integer = 0 To pairs.Length - 2 Step 2
                cmd.Parameters.AddWithValue(pairs(i), pairs(i + 1))
            Next
            ' ExecuteScalar gives the first column of the first row, so callers build one value
            ' with CONCAT_WS or COUNT(*); the INSERT caller ignores the result.
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Eight hex digits of a GUID keep file names and table rows apart from those left by earlier
    ''' runs against the same server and database.
    ''' </summary>
    Private Shared Function Unique(prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    <Fact>
    Public Sub UploadListSizeDateDownloadDelete()
        ' The random digits land in the fourth dash-separated part, and the name still ends in
        ' "-Sender.tr1".
        Dim name As String = Unique("Y0102-01E00F000C1-001-") & "-Sender.tr1"
        Dim src As String = LocalFile(name, "consist line" & vbCrLf)
        Assert.True(fymfftp.UploadFile(src, Ftp & name, User, Pwd))

        Assert.Equal(CInt(New FileInfo(src).Length), fymfftp.getfilesize(Ftp & name, User, Pwd))
        Dim written As DateTime
        ' The time comes back through the last argument; the five-minute window allows for clock
        ' differences between this machine and the server.
        fymfftp.getlastwritetime(Ftp & name, User, Pwd, written)
        Assert.True(Math.Abs((written - DateTime.Now).TotalMinutes) < 5)

        Dim names As New List(Of String), sizes As New List(Of Long), dates As New List(Of DateTime)
        ' The three lists are filled in step, so the index of a name in names also finds its size
        ' in sizes.
        fymfftp.getFilelistWithData(User, Pwd, Ftp, names, sizes, dates)
        Dim i As Integer = names.IndexOf(name)
        Assert.True(i >= 0)
        Assert.Equal(New FileInfo(src).Length, sizes(i))

        ' ischeme 1 renames a downloaded .zr to .xx.
        Dim dst As String = Path.Combine(Path.GetDirectoryName(src), "got.zr1")
        ' With ischeme 1 the file lands under a renamed path, "got.zr1" becoming "got.xx1", which
        ' is why the read below uses the replaced name.
        Assert.True(fymfftp.DownloadFile(Ftp & name, dst, User, Pwd, 1))
        Assert.Equal("consist line" & vbCrLf, File.ReadAllText(dst.Replace(".zr", ".xx")))

        Assert.True(fymfftp.DeleteRemoteFile(Ftp & name, User, Pwd))
        ' getfilesize returns -550 for a file the server does not have, here because the delete
        ' above removed it.
        Assert.Equal(-550, fymfftp.getfilesize(Ftp & name, User, Pwd))
        Assert.False(fymfftp.DeleteRemoteFile(Ftp & name, User, Pwd))
    End Sub

    <Fact>
    Public Sub RenameKeepsTheFileUnderItsNewName()
        Dim name As String = Unique("rn-") & ".tr1", renamed As String = Unique("rn-") & ".tr1"
        Assert.True(fymfftp.UploadFile(LocalFile(name, "x"), Ftp & name, User, Pwd))
        ' The new name is taken within the old file's folder.
        Assert.True(fymfftp.RenameRemoteFile(Ftp & name, renamed, User, Pwd))
        ' The old name now gives -550, so the rename moved the file rather than copying it; the
        ' new name reports 1 byte, the "x" uploaded.
        Assert.Equal(-550, fymfftp.getfilesize(Ftp & name, User, Pwd))
        Assert.Equal(1, fymfftp.getfilesize(Ftp & renamed, User, Pwd))
        ' A missing file fails every try.
        Assert.False(fymfftp.RenameRemoteFile(Ftp & name, renamed, User, Pwd))
        fymfftp.DeleteRemoteFile(Ftp & renamed, User, Pwd)
    End Sub

    <Fact>
    Public Sub FileDownloadFetchesOnlyWhenTheLocalCopyDiffers()
        Dim name As String = Unique("fd-") & ".ini"
        Dim src As String = LocalFile(name, "Version=1")
        Assert.True(fymfftp.UploadFile(src, Ftp & name, User, Pwd))
        Dim local As String = Path.Combine(Path.GetDirectoryName(src), "copy.ini")

        ' With no local copy yet, this first call fetches the server's file.
        fymfftp.fymfiledownload(Ftp & name, local, User, Pwd, False)
        Assert.Equal("Version=1", File.ReadAllText(local))

        ' Same size and newer than the server's copy: kept as it is.
        File.WriteAllText(local, "Version=2")
        ' "Version=2" has the same nine bytes as "Version=1" and its write time is pushed an hour
        ' ahead, so both size and age say the local copy is current.
        File.SetLastWriteTime(local, DateTime.Now.AddHours(1))
        fymfftp.fymfiledownload(Ftp & name, local, User, Pwd, False)
        Assert.Equal("Version=2", File.ReadAllText(local))

        ' Another size: fetched again.
        File.WriteAllText(local, "Version=22")
        File.SetLastWriteTime(local, DateTime.Now.AddHours(1))
        ' "Version=22" is ten bytes against the server's nine, so the size differs and the server
        ' copy replaces it despite the newer local time.
        fymfftp.fymfiledownload(Ftp & name, local, User, Pwd, False)
        Assert.Equal("Version=1", File.ReadAllText(local))
        fymfftp.DeleteRemoteFile(Ftp & name, User, Pwd)
    End Sub

    <Fact>
    Public Sub FtpErrorPaths()
        Dim local As String = LocalFile("x.tr1", "x")
        ' A bad password fails every try.
        Assert.False(fymfftp.UploadFile(local, Ftp & "bad.tr1", User, "wrong"))
        Assert.False(fymfftp.DownloadFile(Ftp & "none.tr1", local & ".got", User, "wrong", 0))
        ' A missing file.
        Assert.False(fymfftp.DownloadFile(Ftp & "none.tr1", local & ".got", User, Pwd, 0))
        ' A missing file gives -550 from getfilesize, while getlastwritetime below throws instead.
        Assert.Equal(-550, fymfftp.getfilesize(Ftp & "none.tr1", User, Pwd))
        Dim d As DateTime
        Assert.ThrowsAny(Of Exception)(Sub() fymfftp.getlastwritetime(Ftp & "none.tr1", User, Pwd, d))
        ' A listing that can't be had is rethrown after the third try.
        Assert.ThrowsAny(Of Exception)(Sub() fymfftp.getFilelistWithData(User, "wrong", Ftp, New List(Of String), New List(Of Long), New List(Of DateTime)))
    End Sub

    <Fact>
    Public Sub ServerCheck()
        Assert.True(fymfftp.checkserverok(Db, DbUser, DbPwd, DbName))
        Assert.False(fymfftp.checkserverok(Db, DbUser, "wrong", DbName))
    End Sub

    <Fact>
    Public Sub PostedTrainIsListedForItsRecipientAndMovedOnDownload()
        Dim player As String = Unique("P")
        Dim name As String = "Y0102-01E00F000C1-001-" & player & "-Sender.tr1"
        ' The name splits on "-" into five parts: yard 102 comes from "Y0102" and postto from the
        ' fourth part, the unique player, as the asserts below read back.
        Assert.True(fymfftp.mysqlTrainFileUpload(name, 0, Db, "trainfiles", DbName, DbUser, DbPwd, "01E00F000C1", "Sender"))

        Dim ids() As Integer = Nothing, yards() As Integer = Nothing, tnames() As String = Nothing, fnames() As String = Nothing
        Dim dates() As String = Nothing, postto() As String = Nothing, postby() As String = Nothing, ok As Boolean
        ' With a player and True, only rows posted to that player come back, so the unique name
        ' yields exactly one row.
        fymfftp.getfilesfrommysql(Db, "trainfiles", DbName, DbUser, DbPwd, ids, yards, tnames, fnames, dates, postto, postby, ok, player, True, 15)
        Assert.True(ok)
        Assert.Equal(1, ids.Length)
        Assert.Equal(102, yards(0))
        Assert.Equal("01E00F000C1", tnames(0))
        Assert.Equal(player, postto(0))
        Assert.Equal("Sender", postby(0))
        Assert.Equal(name, fnames(0))
        ' The date is held as text, day, month and year joined by "-" with no leading zeros.
        Assert.Equal(Now.Day & "-" & Now.Month & "-" & Now.Year, dates(0))

        ' Unlimited: every row, in yard order.
        fymfftp.getfilesfrommysql(Db, "trainfiles", DbName, DbUser, DbPwd, ids, yards, tnames, fnames, dates, postto, postby, ok, Nothing, False, 15)
        Assert.True(ok)
        Assert.Contains(name, fnames)

        Dim id As Integer = CInt(Scalar("SELECT id FROM trainfiles WHERE fname=@fname", "@fname", name))
        ' Status 1 moves the row: it leaves trainfiles and a row naming the taker appears in
        ' trainhistory.
        Assert.True(fymfftp.mysqlTrainFileDownload(name, 1, Db, "trainfiles", "trainhistory", id, DbName, DbUser, DbPwd, "01E00F000C1", "Taker"))
        ' COUNT(*) comes back as a 64-bit value, hence the comparison with 0L.
        Assert.Equal(0L, CLng(Scalar("SELECT COUNT(*) FROM trainfiles WHERE fname=@fname", "@fname", name)))
        Assert.Equal("Taker", Scalar("SELECT downby FROM trainhistory WHERE fname=@fname", "@fname", name))
        ' No row with that id any more.
        Assert.False(fymfftp.mysqlTrainFileDownload(name, 1, Db, "trainfiles", "trainhistory", id, DbName, DbUser, DbPwd, "01E00F000C1", "Taker"))
    End Sub

    <Fact>
    Public Sub TsarVariantsCarryTheirFields()
        Dim player As String = Unique("X")
        Dim name As String = "Y0103-02W-002-" & player & "-Sender.tr1"
        ' The X variant takes three more values, stored as tsar, tcreate and tplayer in the
        ' history row once the train is downloaded.
        Assert.True(fymfftp.mysqlTrainFileUploadX(name, 0, Db, "trainfilesx", DbName, DbUser, DbPwd, "02W", "Sender", "TSAR7", "Maker", "Runner"))
        Dim id As Integer = CInt(Scalar("SELECT id FROM trainfilesx WHERE fname=@fname", "@fname", name))
        Assert.True(fymfftp.mysqlTrainFileDownloadX(name, 1, Db, "trainfilesx", "trainhistoryx", id, DbName, DbUser, DbPwd, "02W", "Taker"))
        Assert.Equal("TSAR7|Maker|Runner|Taker|" & player, Scalar("SELECT CONCAT_WS('|', tsar, tcreate, tplayer, downby, postto) FROM trainhistoryx WHERE fname=@fname", "@fname", name))

        Dim ended As String = Unique("Y0104-T-")
        ' Terminating writes straight to the history table with no upload first: yard 104 comes
        ' from "Y0104", the reason "Why" lands in postto and the integer 5 becomes status.
        Assert.True(fymfftp.mysqlTrainTerminateX(ended, 5, Db, "trainhistoryx", "Why", DbName, DbUser, DbPwd, "03E", "Ender", "TSAR8", "Maker", "Runner"))
        Assert.Equal("104|03E|TSAR8|Ender|Why|5", Scalar("SELECT CONCAT_WS('|', yard, tname, tsar, downby, postto, status) FROM trainhistoryx WHERE fname=@fname", "@fname", ended))
        Dim ended2 As String = Unique("Y0105-T-")
        ' The plain variant writes the same fields but has no tsar, tcreate or tplayer.
        Assert.True(fymfftp.mysqlTrainTerminate(ended2, 4, Db, "trainhistory", "Why", DbName, DbUser, DbPwd, "04E", "Ender"))
        Assert.Equal("105|04E|Ender|Why|4", Scalar("SELECT CONCAT_WS('|', yard, tname, downby, postto, status) FROM trainhistory WHERE fname=@fname", "@fname", ended2))
    End Sub

    <Fact>
    Public Sub FileNamesThatDoNotSplitIntoFivePartsAreRefused()
        ' "Y0102-01E-001-IMCrane.tr1" splits into only four parts, so each variant returns False;
        ' "Y01" below is a single part.
        Assert.False(fymfftp.mysqlTrainFileUpload("Y0102-01E-001-IMCrane.tr1", 0, Db, "trainfiles", DbName, DbUser, DbPwd, "01E", "S"))
        Assert.False(fymfftp.mysqlTrainFileUploadX("Y0102-01E-001-IMCrane.tr1", 0, Db, "trainfilesx", DbName, DbUser, DbPwd, "01E", "S", "", "", ""))
        Assert.False(fymfftp.mysqlTrainFileInsert("Y0102-01E-001-IMCrane.tr1", 0, Db, "trainlog", DbName, DbUser, DbPwd, "01E", "S"))
        Assert.False(fymfftp.mysqlTrainTerminate("Y01", 0, Db, "trainhistory", "", DbName, DbUser, DbPwd, "", ""))
        ' A five-part name still fails when the database login is refused, so False covers
        ' connection errors as well as bad names.
        Assert.False(fymfftp.mysqlTrainFileUpload("Y0102-01E00F000C1-001-a-b.tr1", 0, Db, "trainfiles", DbName, DbUser, "wrong", "01E", "S"))
    End Sub

    <Fact>
    Public Sub TrainLogInsertsThenUpdatesByFileName()
        Dim name As String = "Y0106-05E-001-" & Unique("R") & "-Poster.tr1"
        ' Status 0 inserts a new row; postby comes from the name's last part, "Poster", not from
        ' the "Nobody" argument.
        Assert.True(fymfftp.mysqlTrainFileInsert(name, 0, Db, "trainlog", DbName, DbUser, DbPwd, "05E", "Nobody"))
        ' CONCAT_WS skips NULL but keeps empty strings, so "||" shows downby stored as an empty
        ' string, and dodate holds "0-0-0" until a download.
        Assert.Equal("106|05E||Poster|0-0-0|0", Scalar("SELECT CONCAT_WS('|', yard, tname, downby, postby, dodate, status) FROM trainlog WHERE fname=@fname", "@fname", name))
        ' A download updates the same row.
        Assert.True(fymfftp.mysqlTrainFileInsert(name, 1, Db, "trainlog", DbName, DbUser, DbPwd, "05E", "Taker"))
        Assert.Equal(1L, CLng(Scalar("SELECT COUNT(*) FROM trainlog WHERE fname=@fname", "@fname", name)))
        ' The update sets downby to the argument, dodate to the day-month-year and status to 1.
        Assert.Equal("Taker|" & Now.Day & "-" & Now.Month & "-" & Now.Year & "|1", Scalar("SELECT CONCAT_WS('|', downby, dodate, status) FROM trainlog WHERE fname=@fname", "@fname", name))
    End Sub

    <Fact>
    Public Sub PlayerRowsAreCreatedThenShifted()
        Dim player As String = Unique("L")
        ' A first logon creates the row with tnumber 7, pnumber 0 and an empty odate, hence the
        ' trailing "|".
        Assert.True(fymfftp.playerlogon(Db, "playerlogons", DbName, DbUser, DbPwd, 7, player))
        Assert.Equal("7|0|", Scalar("SELECT CONCAT_WS('|', tnumber, pnumber, odate) FROM playerlogons WHERE pname=@pname", "@pname", player))
        Dim firstDate As String = CStr(Scalar("SELECT ldate FROM playerlogons WHERE pname=@pname", "@pname", player))
        ' A second logon shifts values in the same row: tnumber 7 moves to pnumber, the old ldate
        ' to odate, and tnumber becomes 9.
        Assert.True(fymfftp.playerlogon(Db, "playerlogons", DbName, DbUser, DbPwd, 9, player))
        Assert.Equal("9|7|" & firstDate, Scalar("SELECT CONCAT_WS('|', tnumber, pnumber, odate) FROM playerlogons WHERE pname=@pname", "@pname", player))
        Assert.Equal(1L, CLng(Scalar("SELECT COUNT(*) FROM playerlogons WHERE pname=@pname", "@pname", player)))

        Assert.True(fymfftp.playerCLA(Db, "playerclas", DbName, DbUser, DbPwd, player, "-O", "1.0.0", 1, 2, 3, 4))
        Assert.True(fymfftp.playerCLA(Db, "playerclas", DbName, DbUser, DbPwd, player, "-BNC", "1.0.1", 5, 6, 7, 8))
        ' The update changes the switches and version only.
        Assert.Equal("-BNC|1.0.1|1|2|3|4", Scalar("SELECT CONCAT_WS('|', clas, version, i1, i2, i3, i4) FROM playerclas WHERE player=@player", "@player", player))
    End Sub

    <Fact>
    Public Sub LogonTimeIsTheUtcTimeOnATwelveHourClock()
        Dim player As String = Unique("U")
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' The culture is set to en-US only for the call and put back in Finally, so other tests on
        ' this thread keep theirs.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Assert.True(fymfftp.playerlogon(Db, "playerlogons", DbName, DbUser, DbPwd, 1, player))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Dim ldate As String = CStr(Scalar("SELECT ldate FROM playerlogons WHERE pname=@pname", "@pname", player))
        ' Parsing ldate with the invariant culture and comparing it to UtcNow shows the stored
        ' time is UTC, not local.
        Dim stored As DateTime = DateTime.ParseExact(ldate, "d-M-yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        Assert.True(Math.Abs((stored - DateTime.UtcNow).TotalMinutes) < 2)
    End Sub

    <Fact>
    Public Sub OptionIsOnOnlyForStatusOne()
        Dim onPlayer As String = Unique("O"), offPlayer As String = Unique("O")
        ' Rows go straight into playeroptions because only status matters: 1 for one player, 2 for
        ' the other; a player with no row gives False like status 2.
        Scalar("INSERT INTO playeroptions (player, status) VALUES (@on, 1), (@off, 2)", "@on", onPlayer, "@off", offPlayer)
        Assert.True(fymfftp.mysqlcheckoption(Db, "playeroptions", DbName, DbUser, DbPwd, onPlayer))
        Assert.False(fymfftp.mysqlcheckoption(Db, "playeroptions", DbName, DbUser, DbPwd, offPlayer))
        Assert.False(fymfftp.mysqlcheckoption(Db, "playeroptions", DbName, DbUser, DbPwd, Unique("none")))
    End Sub
End Class
