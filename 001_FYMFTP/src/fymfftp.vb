' Connects a client to an FTP server and a MySQL database through Shared helpers that keep no
' state, so each call carries its own server, user and password. The FTP side reads a remote
' file's size and timestamp, downloads, uploads, deletes, renames and lists files, and
' fymfiledownload runs the size and timestamp queries before its download retries. The database
' side opens a fresh MySqlConnection per call, runs one lookup and then an insert, update or
' delete, and closes it. It reports the outcome as a Boolean or a ByRef flag instead of throwing.
' Several database methods split a file name on hyphens to get column values, so those names must
' follow that layout.
Imports System.Net
Imports System.IO
Imports System.Threading
Imports System.Text.RegularExpressions

Imports MySql.Data.MySqlClient

''' <summary>
''' All members are Shared and the class has no fields, so no call depends on an earlier one. Each
''' database method builds the same four-part connection string from server, user id, password and
''' database.
''' </summary>
Public Class fymfftp
    'checkserverok
    ' - check if accessible correct SQL online
    'fymfiledownload
    ' - This function downloads file from the ftp server
    'getfilesize
    ' - Gets the filesize in bytes
    'getlastwritetime
    ' - Get latest wrtie time of file
    'DownloadFile
    ' - Downloads file from network to local directory with strict error control.
    'UploadFile
    ' - Uploads a local file to the network with strict error control.
    'DeleteRemoteFile
    ' - Deletes files from a remote folder
    'RenameRemoteFile
    '- Rename files on remote server for upload name clearifications
    'getFilelistWithData
    ' - Get basic list of files with data
    'getfilesfrommysql
    ' - Presents list of files to process in MySql retrun is bolsuccess
    ' bollimit will limit extremely large datasets and build page by page
    'mysqlTrainFileUpload
    ' - Inserts data into MySql for data uploaded
    'mysqlTrainFileDownload
    ' - Updates data in MySql when files are downloaded
    'playerlogon
    ' - Creates or updates player logon time and with name and version
    'playerCLA
    ' - Creates or updates player cla and version number. Also updates timestamp
    'mysqlcheckoption
    '- gets the users status from mysql
    ' mysqlTrainFileInsert
    ' - Inserts a single file to the database
    'mysqlTrainTerminate
    ' - Inserts data into MySql for data removed
    Public Shared Function checkserverok(ByVal strserver As String, ByVal struserid As String, ByVal strpwd As String, ByVal strdatabase As String) As Boolean
        ' Reachability is tested by a real Open with the given credentials. Only a MySqlException
        ' yields False; other exception types pass to the caller.
        Dim mysqlcon1 As New MySqlConnection

        mysqlcon1.ConnectionString = "server=" + strserver + "; user id=" + struserid + "; password=" + strpwd + "; database=" + strdatabase
        Try
            mysqlcon1.Open()
        Catch myerror As MySqlException
            Return False
        End Try
        ' The connection exists only for this probe and is closed as soon as Open succeeds.
        mysqlcon1.Close()
        Return True
    End Function ' checkserverok
    'Download file from website
    Public Shared Sub fymfiledownload(ByVal strdom As String, ByVal strlocal As String, ByVal struser As String, ByVal strpwd As String, ByVal bolscheme As Boolean)
        ' iserversize stays 0 unless the up-to-date check fetches it. A 0 later signals that the
        ' server size still has to be queried.
        Dim iserversize As Integer = 0
        Dim iactual As Integer = 0
        ' bolscheme2 and intcheck drive the retry loop below. bolscheme2 turns False when a
        ' download's length matches, and intcheck counts mismatches, allowing at most two
        ' attempts.
        Dim bolscheme2 As Boolean = True
        Dim intcheck As Integer = 0
        Dim strversion As String = Nothing

        Try

            ' Without a local copy the timestamp and size comparison is skipped and iserversize
            ' stays 0, which sends execution to the size query and the download loop.
            If (System.IO.File.Exists(strlocal)) Then
                'read the date of the file on the remote server
                Dim serverdate As DateTime
                ' getlastwritetime rethrows any FTP error, which lands in the empty catch at the
                ' end of this sub. An unreachable server or a missing remote file therefore ends
                ' the call with no download and no error reported.
                getlastwritetime(strdom, struser, strpwd, serverdate)

                'get the date on the local file
                Dim localdate As DateTime
                Dim f1 As New System.IO.FileInfo(strlocal)
                localdate = f1.LastWriteTime

                ' The local copy is kept only if it is at least as new as the server's copy and
                ' has the same byte length. A local file written after the server's copy, with
                ' 1200 bytes against a server size of 1200, exits here. The same file at 1180
                ' bytes, or any local file older than the server's, falls through to a fresh
                ' download.
                If serverdate <= localdate Then
                    iserversize = getfilesize(strdom, struser, strpwd)
                    If (System.IO.File.Exists(strlocal)) Then
                        Dim fl As New System.IO.FileInfo(strlocal)
                        ' Lengths are held as Integer, so CInt throws OverflowException for a file
                        ' larger than Integer.MaxValue bytes, and the outer catch absorbs it.
                        iactual = CInt(fl.Length)
                    Else
                        iactual = 0
                    End If
                    ' Equal sizes end the call with the local file untouched. Unequal sizes fall
                    ' through with iserversize already set, so the size is not queried a second
                    ' time.
                    If iserversize = iactual Then
                        Exit Sub
                    End If
                End If
            End If
            ' Runs when no local copy existed, when the local copy was older, or when the server
            ' reported 0. The loop below then compares against a size freshly requested from the
            ' server.
            If iserversize = 0 Then
                iserversize = getfilesize(strdom, struser, strpwd)
            End If
            ' Each pass deletes the local file, downloads it again and compares the new length
            ' with the server size; a match ends the loop and a mismatch is counted. Two
            ' mismatches also end it, leaving the last download on disk. With a server size of
            ' 1200 and two downloads of 1180 bytes, intcheck reaches 2 and the 1180-byte file
            ' stays.
            Do While bolscheme2 AndAlso intcheck < 2

                If (System.IO.File.Exists(strlocal)) Then
                    ' Removing the old copy first means a download that writes nothing leaves no
                    ' file. The FileInfo length read below then throws FileNotFoundException, and
                    ' the outer catch ends the sub rather than comparing a stale file.
                    System.IO.File.Delete(strlocal)
                End If

                If bolscheme = True Then
                    ' With bolscheme True the file is fetched through the Visual Basic
                    ' My.Computer.Network helper with an empty user name and password, no progress
                    ' UI, a 10000 ms timeout and overwrite enabled. struser and strpwd are not
                    ' passed on this path.
                    My.Computer.Network.DownloadFile(strdom, strlocal, "", "", _
                False, 10000, True) ' raw file

                Else
                    Dim bolok As Boolean

                    ' Scheme 0 tells DownloadFile not to rename the result, so the file is still
                    ' at strlocal for the length check that follows.
                    bolok = fymfftp.DownloadFile(strdom, strlocal, struser, strpwd, 0)
                End If

                ' The length is read again after each attempt, so a truncated transfer shows up as
                ' a mismatch.
                Dim f1 As New System.IO.FileInfo(strlocal)
                iactual = CInt(f1.Length)

                ' A server size of -550 or 0, as getfilesize returns on failure, is compared like
                ' any other size and normally counts as a mismatch.
                If iactual <> iserversize Then
                    intcheck += 1
                Else
                    bolscheme2 = False
                End If

            Loop
        Catch ex As Exception
        End Try
    End Sub 'This function downloads file from the ftp server
    'Get exact file size in bytes from the remote server
    Public Shared Function getfilesize(ByVal strremote As String, ByVal struser As String, ByVal strpwd As String) As Integer


        ' WebRequest.Create returns the base type and the assignment narrows it to FtpWebRequest.
        ' A non-FTP URI therefore throws InvalidCastException here, outside the Try, and the
        ' exception reaches the caller.
        Dim request As System.Net.FtpWebRequest = WebRequest.Create(strremote)
        request.Method = System.Net.WebRequestMethods.Ftp.GetFileSize
        request.Credentials = New NetworkCredential(struser, strpwd)

        Dim response As Net.FtpWebResponse = Nothing

        ' Three kinds of result come back: the byte count from the SIZE reply, -550 when the
        ' failure text carries the FTP reply code 550, and 0 for any other failure. A missing
        ' remote file thus gives -550, while an empty file and an unrelated failure both give 0.
        Dim ifilesize As Integer = 0
        Try
            response = request.GetResponse


            If Not response Is Nothing Then

                ' ContentLength is a Long, so CInt throws for sizes above Integer.MaxValue. The
                ' catch then returns 0 unless the exception text contains 550.
                ifilesize = CInt(response.ContentLength)

                response.Close()
            End If
        Catch ex As Exception

            ' The test searches the whole ex.ToString() text, which includes the message and the
            ' stack trace, rather than a parsed status code.
            If ex.ToString().Contains("550") Then
                ifilesize = -550
            End If
        End Try


        Return ifilesize

    End Function
    'gets the last write time from the server
    Public Shared Sub getlastwritetime(ByVal strremote As String, ByVal struser As String, ByVal strpwd As String, ByRef datelastwrite As DateTime)


        ' Unlike getfilesize, failures are not folded into a value; the exception is rethrown, so
        ' every caller must catch it. datelastwrite is left as passed in when GetResponse returns
        ' Nothing.
        Dim request As System.Net.FtpWebRequest = WebRequest.Create(strremote)
        request.Method = System.Net.WebRequestMethods.Ftp.GetDateTimestamp
        request.Credentials = New NetworkCredential(struser, strpwd)

        Dim response As Net.FtpWebResponse = Nothing

        Try
            response = request.GetResponse


            If Not response Is Nothing Then

                ' LastModified holds the timestamp from the server's MDTM reply.
                datelastwrite = response.LastModified

                response.Close()
            End If
        Catch ex As Exception

            ' Throw ex restarts the exception's stack trace at this line; the exception type and
            ' message are unchanged.
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Makes at most two attempts and catches and retries only a WebException. Any other exception
    ''' type, such as one from File.Move in the rename step, reaches the caller. Returns True on the
    ''' first success and False once two attempts have failed.
    ''' </summary>
    Public Shared Function DownloadFile(ByVal fromLocation As String, ByVal toLocation As String, ByVal struser As String, ByVal strpwd As String, ByVal ischeme As Integer) As Boolean
        Using myWebClient As New WebClient
            Dim keepTrying As Boolean = True
            Dim errorCount As Integer = 0
            Dim theError As Exception = Nothing

            ' User NetworkCredential
            Dim myCredentials As New NetworkCredential(struser, strpwd)

            Do While keepTrying AndAlso errorCount < 2
                Try

                    ' Bypass proxy
                    myWebClient.Proxy = Nothing
                    myWebClient.Credentials = myCredentials


                    myWebClient.DownloadFile(fromLocation, toLocation)

                    keepTrying = False

                    ' With ischeme 1 the file is renamed by replacing every ".zr" in the full
                    ' local path with ".xx", so C:\in\a.zr becomes C:\in\a.xx. A ".zr" inside a
                    ' folder name is replaced too. File.Move throws if the target name already
                    ' exists.
                    If ischeme = 1 Then
                        'rename the downloaded file
                        Dim toLocation2 As String
                        toLocation2 = toLocation.Replace(".zr", ".xx")
                        System.IO.File.Move(toLocation, toLocation2)
                    End If
                    ' Returning from inside the Using block still disposes the WebClient.
                    Return True
                Catch ex As WebException
                    theError = ex
                    errorCount += 1
                End Try
            Loop

        End Using
        Return False
    End Function
    ''' <summary>
    ''' Follows the same retry pattern as DownloadFile but allows up to three attempts. Only a
    ''' WebException is retried, and False is returned after the third failure.
    ''' </summary>
    Public Shared Function UploadFile(ByVal fromLocation As String, ByVal toLocation As String, ByVal struser As String, ByVal strpwd As String) As Boolean
        Using myWebClient As New WebClient
            Dim keepTrying As Boolean = True
            Dim errorCount As Integer = 0
            Dim theError As Exception = Nothing

            ' User NetworkCredential
            Dim myCredentials As New NetworkCredential(struser, strpwd)

            ' The attempt limit is what ends a run of failures, since keepTrying is cleared only
            ' just before the successful Return.
            Do While keepTrying AndAlso errorCount < 3
                Try

                    ' Bypass proxy
                    myWebClient.Proxy = Nothing
                    myWebClient.Credentials = myCredentials


                    ' WebClient.UploadFile takes the remote address first and the local file
                    ' second. toLocation must therefore be the remote URI and fromLocation the
                    ' local path.
                    myWebClient.UploadFile(toLocation, fromLocation)

                    keepTrying = False
                    Return True
                Catch ex As WebException
                    theError = ex
                    errorCount += 1
                End Try
            Loop

        End Using
        Return False
    End Function
    'delete file from sever with strict error control
    Public Shared Function DeleteRemoteFile(ByVal strremote1 As String, ByVal struser As String, ByVal strpwd As String) As Boolean

        ' Makes up to ten delete attempts with a 100 ms pause after each failure, so a persistent
        ' error costs about a second of waiting before False. Every exception type is retried.
        ' cnterror starts at 0 because Visual Basic zeroes a local Integer declared without a
        ' value.
        Dim cnterror As Integer
        Dim bolterror As Boolean = True
        ' bolterror never changes, so the loop is left only by the Return on success or by
        ' reaching ten failures.
        Do While bolterror = True AndAlso cnterror < 10

            Try
                ' A new request is built on each attempt because a WebRequest cannot be sent again
                ' once GetResponse has been called on it.
                Dim request As System.Net.FtpWebRequest = WebRequest.Create(strremote1)
                request.Credentials = New NetworkCredential(struser, strpwd)
                request.Method = System.Net.WebRequestMethods.Ftp.DeleteFile

                Dim response As Net.FtpWebResponse = Nothing

                response = request.GetResponse
                response.Close()
                Return True


            Catch ex As Exception
                System.Threading.Thread.Sleep(100)
                cnterror += 1
            End Try

        Loop
        Return False
    End Function
    'rename file from sever with strict error control
    Public Shared Function RenameRemoteFile(ByVal strremote1 As String, ByVal strnewname As String, ByVal struser As String, ByVal strpwd As String) As Boolean

        ' Uses the same ten-attempt, 100 ms retry loop as DeleteRemoteFile.
        ' strnewname is the new name within strremote1's folder (or a path from the server's root).
        Dim cnterror As Integer
        Dim bolterror As Boolean = True
        Do While bolterror = True AndAlso cnterror < 10

            Try
                Dim request As System.Net.FtpWebRequest = WebRequest.Create(strremote1)
                request.Credentials = New NetworkCredential(struser, strpwd)
                request.Method = System.Net.WebRequestMethods.Ftp.Rename
                ' RenameTo must be set before GetResponse, because the rename is carried out by
                ' that call.
                request.RenameTo = strnewname

                Dim response As Net.FtpWebResponse = Nothing

                ' GetResponse throws on an FTP error reply, so reaching the Return means the
                ' server accepted the rename.
                response = request.GetResponse
                Return True


            Catch ex As Exception
                System.Threading.Thread.Sleep(100)
                cnterror += 1
            End Try

        Loop
        Return False
    End Function
    ''' <summary>
    ''' Fills three parallel lists from a detailed directory listing, so index i in filenames,
    ''' filesizes and modifiedDates describes the same entry. The lists are passed ByRef and must
    ''' already exist, since they are cleared rather than created. Up to three attempts are made,
    ''' and the exception from the third failure is rethrown to the caller.
    ''' </summary>
    Public Shared Sub getFilelistWithData(ByVal struser As String, ByVal strpwd As String, ByVal strpath As String, ByRef filenames As List(Of String), ByRef filesizes As List(Of Long), ByRef modifiedDates As List(Of DateTime))
        Dim numFiles As Integer = 0
        Dim listFiles As New List(Of String)()
        Dim keepTrying As Boolean = True
        Dim counter As Integer = 0
        ' keepTrying becomes False once the listing has been read, and counter caps the attempts
        ' at three.
        Do While keepTrying AndAlso (counter < 3)
            Try
                ' Clearing at the start of each attempt keeps half-filled results from an earlier
                ' failed attempt out of the lists.
                listFiles.Clear()
                filenames.Clear()
                filesizes.Clear()
                modifiedDates.Clear()
                ' DirectCast throws InvalidCastException for a non-FTP URI. Because this is inside
                ' the Try, that counts as a failed attempt.
                Dim request As Net.FtpWebRequest = DirectCast(Net.WebRequest.Create(strpath), Net.FtpWebRequest)
                request.Method = System.Net.WebRequestMethods.Ftp.ListDirectoryDetails
                request.Credentials = New Net.NetworkCredential(struser, strpwd)
                ' KeepAlive False closes the FTP control connection when this request finishes, so
                ' no connection is held between attempts.
                request.KeepAlive = False
                Dim response As Net.FtpWebResponse = DirectCast(request.GetResponse(), Net.FtpWebResponse)
                Dim responseStream As IO.Stream = response.GetResponseStream()
                Dim readStream As New IO.StreamReader(responseStream)
                ' read in the entire response
                Dim line As String = Nothing

                ' parse the results into our data lists
                Dim listRegEx As String = _
                    "^([\w-]+)\s+(\d+)\s+(\S+)\s+(\S+)\s+(\d+)\s+(\w+\s+\d+\s+\d+|\w+\s+\d+\s+\d+:\d+)\s+(.+)$"

                ' date formats returned by FTP
                Dim dateFormat1() As String = {"MMM dd HH:mm", "MMM dd H:mm", _
                    "MMM d HH:mm", "MMM d H:mm"}
                ' dateFormat1 covers a month, day and hour:minute with a one- or two-digit day and
                ' hour. dateFormat2 covers a month, day and four-digit year. Both are parsed under
                ' en-US, so English month abbreviations are read the same whatever the machine's
                ' culture.
                Dim dateFormat2() As String = {"MMM dd yyyy", "MMM d yyyy"}

                ' The pattern matches a Unix-style LIST line: group 1 is permissions, 2 link
                ' count, 3 owner, 4 group, 5 size, 6 date and 7 name. Take a line with size 1200,
                ' a month-day-time date field and the name my file.txt. Group 5 is 1200, and group
                ' 7 is my file.txt with its space kept, because it takes everything after the
                ' date.
                Dim reg As New Regex(listRegEx)
                Try
                    ' All lines are read, and the stream and response are closed in Finally,
                    ' before any parsing. A parse error therefore cannot leave the FTP connection
                    ' open.
                    Do While Not readStream.EndOfStream
                        listFiles.Add(readStream.ReadLine)
                    Loop
                Finally
                    readStream.Close()
                    response.Close()
                End Try
                keepTrying = False
                For Each item As String In listFiles
                    ' Unix-style listings begin with a total block-count line that has no file
                    ' fields, so it is skipped before matching.
                    If item.StartsWith("total ") Then
                        Continue For
                    End If
                    ' parse the line into our data values
                    Dim aMatch As Match = reg.Match(item)
                    ' Every line other than a total line must match. For a line that does not, group 5 is empty, CLng
                    ' throws, and the whole attempt counts as a failure.
                    Dim fileSize As Long = CLng(aMatch.Groups(5).Value)
                    Dim modifiedDate As DateTime
                    ' Runs of spaces in the date are collapsed to one, because listings pad
                    ' single-digit days with an extra space that the single-spaced formats would
                    ' reject.
                    Dim dateString As String = Regex.Replace(aMatch.Groups(6).Value, "\s+", " ")

                    ' A colon means the listing shows a time instead of a year, which selects
                    ' dateFormat1; otherwise dateFormat2 is used. IndexOf greater than 0 is enough
                    ' because group 6 starts with a word character, never a colon.
                    If dateString.IndexOf(":") > 0 Then
                        ' a time is given instead of the year, the current year is assumed
                        modifiedDate = _
                            DateTime.ParseExact(dateString, dateFormat1, _
                                                System.Globalization.CultureInfo.GetCultureInfo("en-us"), _
                                                Globalization.DateTimeStyles.None)
                    Else
                        ' the date is given with its year
                        modifiedDate = _
                            DateTime.ParseExact(dateString, dateFormat2, _
                                                System.Globalization.CultureInfo.GetCultureInfo("en-us"), _
                                                Globalization.DateTimeStyles.None)


                    End If
                    ' For a symbolic link, group 7 also includes the arrow and target text. The
                    ' three Add calls that follow run together for each parsed line, so the lists
                    ' keep equal lengths and matching indices.
                    Dim fileName As String = aMatch.Groups(7).Value

                    ' add the data to our requested lists
                    filesizes.Add(CLng(fileSize))
                    modifiedDates.Add(CType(modifiedDate, DateTime))
                    filenames.Add(fileName)

                Next


            Catch ex As Exception
                numFiles = 0
                counter += 1
                ' The third failure is rethrown to the caller; before that, a failure only
                ' increments counter.
                If counter = 3 Then
                    Throw ex

                End If
            End Try
        Loop

    End Sub
    'Get data from database
    Public Shared Sub getfilesfrommysql(ByVal strserver As String, ByVal strtable As String, ByVal strdatabase As String, ByVal struserid As String, _
    ByVal strpwd As String, ByRef id() As Integer, ByRef iyd() As Integer, ByRef tname() As String, ByRef fname() As String, _
    ByRef postdate() As String, ByRef strpost2() As String, ByRef strpostb() As String, _
    ByRef bolsuccess As Boolean, ByVal strusername As String, ByVal bollimit As Boolean, ByVal imylimit As Integer)

        ' Every output array is reset to 10001 slots, indices 0 to 10000, discarding what the
        ' caller passed in. A result with more rows overruns them, and that attempt fails like any
        ' other error.
        ReDim fname(10000)
        ReDim id(10000)
        ReDim iyd(10000)
        ReDim tname(10000)
        ReDim postdate(10000)
        ReDim strpost2(10000)
        ReDim strpostb(10000)

        Dim myerror As Exception = Nothing
        ' bolsuccess starts False and becomes True only after a query completes and the arrays are
        ' trimmed. The caller should read the arrays only when it is True.
        bolsuccess = False
        ' Slot 4 is overwritten with imylimit and becomes the LIMIT of the filtered query, which
        ' runs when ic is 4.
        Dim ilimit() As Integer = {2000, 200, 50, 20, 15}
        ilimit(4) = imylimit
        Dim mysqlCon As New MySqlConnection()
        mysqlCon.ConnectionString = "server=" + strserver + "; user id=" + struserid + "; password=" + strpwd + "; database=" + strdatabase
        ' A failed Open leaves bolsuccess False and the arrays at their reset size of 10001 empty
        ' slots.
        Try
            mysqlCon.Open()
        Catch merror As MySqlException
            bolsuccess = False
            Exit Sub
        End Try
        Try
            Dim mysqlAdapter As New MySqlDataAdapter
            Dim mysqlCommand As New MySqlCommand
            Dim mysqlReader As MySqlDataReader
            Dim strsql As String = Nothing
            Dim highestValue As Integer
            Dim lowestvalue As Integer
            ' The two queries below leave highestValue at the largest id plus one and lowestvalue
            ' at the smallest id minus one. On an empty table neither loop body runs and both stay
            ' 0.
            strsql = "SELECT id FROM " + strtable + " ORDER BY id DESC LIMIT 1"
            mysqlCommand.Connection = mysqlCon
            mysqlCommand.CommandText = strsql
            mysqlAdapter.SelectCommand = mysqlCommand
            mysqlReader = mysqlCommand.ExecuteReader()

            If mysqlReader.HasRows Then
                Do While mysqlReader.Read
                    highestValue = mysqlReader("id") + 1
                Loop
            End If
            mysqlReader.Close()

            strsql = "SELECT id FROM " + strtable + " ORDER BY id ASC LIMIT 1"
            mysqlCommand.Connection = mysqlCon
            mysqlCommand.CommandText = strsql
            mysqlAdapter.SelectCommand = mysqlCommand
            mysqlReader = mysqlCommand.ExecuteReader()

            If mysqlReader.HasRows Then
                Do While mysqlReader.Read
                    lowestvalue = mysqlReader("id") - 1
                Loop
            End If
            mysqlReader.Close()
            Dim icnt As Integer = 0
            Dim bolterror2 As Boolean = True
            Dim ic As Integer
            ' True starts ic at 4, giving a single try of the query filtered by postto and limited
            ' to imylimit rows. False starts ic at 0, giving up to four tries of the unfiltered
            ' query. The loop stops once ic reaches 4, so the unfiltered path never falls through
            ' to the filtered one: failing at ic 0, 1, 2 and 3 ends with bolsuccess False.
            If bollimit = True Then
                ic = 4
            Else
                ic = 0
            End If
            ' Do with Loop While tests at the bottom, so one query runs even when bollimit starts
            ' ic at 4.
            Do

                Try
                    If ic < 4 Then
                        ' The unfiltered query returns every row of strtable ordered by yard,
                        ' whatever strusername holds.
                        strsql = "SELECT * FROM " + strtable + " ORDER BY yard ASC"
                        mysqlCommand.Connection = mysqlCon
                        mysqlCommand.CommandText = strsql
                        mysqlAdapter.SelectCommand = mysqlCommand
                        mysqlReader = mysqlCommand.ExecuteReader()
                        If mysqlReader.HasRows Then
                            Do While mysqlReader.Read
                                ' Each column is converted to its array's type on assignment. A
                                ' DBNull in any column throws and fails the attempt.
                                id(icnt) = mysqlReader("id")
                                iyd(icnt) = mysqlReader("yard")
                                tname(icnt) = mysqlReader("tname")
                                strpost2(icnt) = mysqlReader("postto")
                                strpostb(icnt) = mysqlReader("postby")
                                fname(icnt) = mysqlReader("fname")
                                postdate(icnt) = mysqlReader("postdate")
                                icnt += 1
                            Loop
                        End If
                        mysqlReader.Close()
                    Else
                        ' Only postto is a parameter. The LIMIT is the integer imylimit written
                        ' into the text, so with imylimit 25 the statement ends in LIMIT 25.
                        strsql = "SELECT * FROM " + strtable + " WHERE postto=@postto ORDER BY yard ASC " & " LIMIT " & ilimit(ic)
                        mysqlCommand.Connection = mysqlCon
                        mysqlCommand.CommandText = strsql
                        ' Parameters are cleared first so that a repeated run of this command does
                        ' not add a second @postto.
                        mysqlCommand.Parameters.Clear()
                        ' If(strusername, "") turns Nothing into an empty string so the parameter
                        ' carries a value. The other database methods use the same guard for
                        ' optional strings.
                        mysqlCommand.Parameters.AddWithValue("@postto", If(strusername, ""))
                        mysqlAdapter.SelectCommand = mysqlCommand
                        mysqlReader = mysqlCommand.ExecuteReader()
                        If mysqlReader.HasRows Then
                            Do While mysqlReader.Read
                                id(icnt) = mysqlReader("id")
                                iyd(icnt) = mysqlReader("yard")
                                tname(icnt) = mysqlReader("tname")
                                strpost2(icnt) = mysqlReader("postto")
                                strpostb(icnt) = mysqlReader("postby")
                                fname(icnt) = mysqlReader("fname")
                                postdate(icnt) = mysqlReader("postdate")
                                icnt += 1
                            Loop
                        End If
                        mysqlReader.Close()

                    End If

                    bolterror2 = False
                    ' Trimming to icnt - 1 keeps exactly the rows read. With no matching rows,
                    ' icnt is 0 and ReDim Preserve to -1 yields empty arrays while bolsuccess is
                    ' still set True.
                    ReDim Preserve id(icnt - 1)

                    ReDim Preserve iyd(icnt - 1)

                    ReDim Preserve tname(icnt - 1)
                    ReDim Preserve fname(icnt - 1)
                    ReDim Preserve postdate(icnt - 1)
                    ReDim Preserve strpost2(icnt - 1)
                    ReDim Preserve strpostb(icnt - 1)


                    bolsuccess = True


                    ' Closing here and again after the loop does no harm, since closing an already
                    ' closed connection does nothing.
                    mysqlCon.Close()

                Catch theerror As Exception
                    mysqlReader.Close()
                    myerror = theerror
                    ' A failed attempt restarts at index 0, so the next attempt overwrites rows
                    ' from the partial read rather than appending to them.
                    icnt = 0
                    ic += 1
                End Try
            Loop While bolterror2 AndAlso (ic < 4)
            mysqlCon.Close()

        Catch myserror As Exception
            mysqlCon.Close()
            bolsuccess = False
        End Try

    End Sub
    ' mysqlTrainFileUpload
    'Upload into mysql
    Public Shared Function mysqlTrainFileUpload(ByVal strfile As String, ByVal istatus As Integer, ByVal strserver As String, ByVal strtable As String, ByVal strdatabase As String, ByVal struserid As String, ByVal strpwd As String, ByVal strtsymbol As String, ByVal strfymuser As String) As Boolean
        ' Inserts one row describing strfile. The yard, part3 and type columns come from the name
        ' split on hyphens, and the values are positional, so the table's column order must match.
        ' Returns True when the INSERT ran without an exception, and False on a connection or SQL
        ' failure or a name that does not parse.
        Dim mysqlCon As New MySqlConnection()
        mysqlCon.ConnectionString = "server=" + strserver + "; user id=" + struserid + "; password=" + strpwd + "; database=" + strdatabase
        Try
            mysqlCon.Open()
        Catch myerror As MySqlException
            Return False
        End Try
        Try
            Dim mysqlAdapter As New MySqlDataAdapter
            Dim mysqlCommand As New MySqlCommand
            Dim mysqlReader As MySqlDataReader
            Dim strsql As String = Nothing
            Dim strsql2 As String = Nothing

            Dim istatus2 As Integer = 0


            Dim astr() As String
            ' The name needs at least five hyphen-separated parts, and its first part needs at
            ' least five characters. For X1234-a-b-c-DATA.zip, yard is 1234 (characters 1 to 4 of
            ' the first part), part3 is c, and ttype is DATA (the fifth part minus its last four
            ' characters). A shorter name throws and returns False.
            astr = strfile.Split("-")
            Dim strsplit2 As String = astr(4)
            Dim i As Integer = strsplit2.Length
            Dim strtype As String = strsplit2.Substring(0, i - 4)
            ' The first value is an empty string for the leading column, and istatus is written as
            ' quoted text. The date is day-month-year without zero padding, so day 5 of month 3 is
            ' stored as 5-3 followed by a hyphen and the year.
            strsql = "INSERT INTO " + strtable + " VALUES(" & "'" & "'," & _
                     "@yard, @tsymbol, " & _
                     "@part3,@ttype,@fname,'" & Date.Now.Day & _
                     "-" & Date.Now.Month & "-" & Date.Now.Year & "','" & istatus & "')"

            mysqlCommand.Connection = mysqlCon
            mysqlCommand.CommandText = strsql
            mysqlCommand.Parameters.AddWithValue("@yard", astr(0).Substring(1, 4))
            mysqlCommand.Parameters.AddWithValue("@tsymbol", If(strtsymbol, ""))
            mysqlCommand.Parameters.AddWithValue("@part3", astr(3))
            mysqlCommand.Parameters.AddWithValue("@ttype", strtype)
            mysqlCommand.Parameters.AddWithValue("@fname", strfile)
            mysqlAdapter.SelectCommand = mysqlCommand

            ' ExecuteReader runs the INSERT without reading rows or checking the affected-row
            ' count, so True means only that no exception occurred.
            mysqlReader = mysqlCommand.ExecuteReader()

            mysqlCon.Close()

            Return True

        Catch myserror As Exception
            mysqlCon.Close()
            Return False
        End Try

    End Function

    ' mysqlTrainFileUploadX
    'Upload into mysql
    Public Shared Function mysqlTrainFileUploadX(ByVal strfile As String, ByVal istatus As Integer, ByVal strserver As String, ByVal strtable As String, ByVal strdatabase As String, ByVal struserid As String, ByVal strpwd As String, ByVal strtsymbol As String, ByVal strfymuser As String, ByVal strtsarref As String, ByVal strtcreate As String, ByVal strtplayer As String) As Boolean
        ' Works like mysqlTrainFileUpload but adds three columns, tsarref, tcreate and tplayer,
        ' between tsymbol and part3. The table must have them in that position.
        Dim mysqlCon As New MySqlConnection()
        mysqlCon.ConnectionString = "server=" + strserver + "; user id=" + struserid + "; password=" + strpwd + "; database=" + strdatabase
        Try
            mysqlCon.Open()
        Catch myerror As MySqlException
            Return False
        End Try
        Try
            Dim mysqlAdapter As New MySqlDataAdapter
            Dim mysqlCommand As New MySqlCommand
            Dim mysqlReader As MySqlDataReader
            Dim strsql As String = Nothing
            Dim strsql2 As String = Nothing

            Dim istatus2 As Integer = 0


            Dim astr() As String
            astr = strfile.Split("-")
            Dim strsplit2 As String = astr(4)
            Dim i As Integer = strsplit2.Length
            Dim strtype As String = strsplit2.Substring(0, i - 4)
            strsql = "INSERT INTO " + strtable + " VALUES(" & "'" & "'," & _
                     "@yard, @tsymbol, @tsarref, @tcreate, @tplayer, " & _
                     "@part3,@ttype,@fname,'" & Date.Now.Day & _
                     "-" & Date.Now.Month & "-" & Date.Now.Year & "','" & istatus & "')"

            mysqlCommand.Connection = mysqlCon
            mysqlCommand.CommandText = strsql
            mysqlCommand.Parameters.AddWithValue("@yard", astr(0).Substring(1, 4))
            mysqlCommand.Parameters.AddWithValue("@tsymbol", If(strtsymbol, ""))
            mysqlCommand.Parameters.AddWithValue("@tsarref", If(strtsarref, ""))
            mysqlCommand.Parameters.AddWithValue("@tcreate", If(strtcreate, ""))
            mysqlCommand.Parameters.AddWithValue("@tplayer", If(strtplayer, ""))
            mysqlCommand.Parameters.AddWithValue("@part3", astr(3))
            mysqlCommand.Parameters.AddWithValue("@ttype", strtype)
            mysqlCommand.Parameters.AddWithValue("@fname", strfile)
            mysqlAdapter.SelectCommand = mysqlCommand

            mysqlReader = mysqlCommand.ExecuteReader()

            mysqlCon.Close()

            Return True

        Catch myserror As Exception
            mysqlCon.Close()
            Return False
        End Try

    End Function
    'Opdate mysql for Download
    Public Shared Function mysqlTrainFileDownload(ByVal strfile As String, ByVal istatus As Integer, ByVal strserver As String, ByVal strtable As String, ByVal strtable2 As String, ByVal idint As Integer, ByVal strdatabase As String, ByVal struserid As String, ByVal strpwd As String, ByVal strtsymbol As String, ByVal strfymuser As String) As Boolean
        ' Moves one row from strtable to strtable2. It reads the row whose id is idint, inserts a
        ' copy with strfymuser, today's date and istatus added, then deletes the original. A
        ' missing id returns False. If the INSERT fails the original stays; if the DELETE then
        ' fails, the row exists in both tables and False is returned.
        Dim mysqlCon As New MySqlConnection()
        mysqlCon.ConnectionString = "server=" + strserver + "; user id=" + struserid + "; password=" + strpwd + "; database=" + strdatabase
        Try
            mysqlCon.Open()
        Catch myerror As MySqlException
            Return False
        End Try
        Try
            Dim mysqlAdapter As New MySqlDataAdapter
            Dim mysqlCommand As New MySqlCommand
            Dim mysqlReader As MySqlDataReader
            Dim strsql As String = Nothing
            Dim strsql2 As String = Nothing

            Dim istatus2 As Integer = 0

            strsql = "SELECT * FROM " + strtable + " WHERE id='" & idint & _
                     "' LIMIT 1"

            mysqlCommand.Connection = mysqlCon
            mysqlCommand.CommandText = strsql
            mysqlAdapter.SelectCommand = mysqlCommand

            mysqlReader = mysqlCommand.ExecuteReader()
            Dim icritiquegroup As Integer = 0


            ' LIMIT 1 means at most one row comes back, so a single Read covers the result.
            If mysqlReader.HasRows Then
                mysqlReader.Read()
                ' Values are positional: an empty first column, yard, tname, fymuser, postto,
                ' postby, fname, today's unpadded day-month-year, the original postdate, and
                ' istatus.
                strsql = "INSERT INTO " + strtable2 + " VALUES(" & "'" & "'," & _
                "@yard, @tname, " & _
                "@fymuser,@postto," & _
                "@postby,@fname,'" & _
                DateTime.Now.Day & "-" & DateTime.Now.Month & "-" & DateTime.Now.Year & _
                "',@postdate,'" & istatus & "')"
                ' Parameter values are taken from the reader before it is closed, because its
                ' columns cannot be read afterwards. ToString turns a DBNull column into an empty
                ' string.
                mysqlCommand.Parameters.AddWithValue("@yard", mysqlReader("yard").ToString())
                mysqlCommand.Parameters.AddWithValue("@tname", mysqlReader("tname").ToString())
                mysqlCommand.Parameters.AddWithValue("@fymuser", If(strfymuser, ""))
                mysqlCommand.Parameters.AddWithValue("@postto", mysqlReader("postto").ToString())
                mysqlCommand.Parameters.AddWithValue("@postby", mysqlReader("postby").ToString())
                mysqlCommand.Parameters.AddWithValue("@fname", mysqlReader("fname").ToString())
                mysqlCommand.Parameters.AddWithValue("@postdate", mysqlReader("postdate").ToString())
                ' The reader must be closed before the next ExecuteReader, since a MySQL
                ' connection allows only one open reader at a time.
                mysqlReader.Close()
                mysqlCommand.Connection = mysqlCon
                mysqlCommand.CommandText = strsql
                mysqlAdapter.SelectCommand = mysqlCommand

                mysqlReader = mysqlCommand.ExecuteReader()
            Else
                ' With no row found nothing has been written, so returning False leaves both
                ' tables unchanged.
                mysqlCon.Close()
                mysqlReader.Close()
                Return False
            End If
            mysqlReader.Close()
            ' The DELETE runs only after the INSERT returned without an exception, so a row leaves
            ' strtable only once its copy exists in strtable2.
            strsql = "DELETE FROM " + strtable + " WHERE id='" & idint & "'"

            mysqlCommand.Connection = mysqlCon
            mysqlCommand.CommandText = strsql
            ' Clearing the parameters keeps the INSERT's values off the DELETE, which uses none.
            mysqlCommand.Parameters.Clear()
            mysqlAdapter.SelectCommand = mysqlCommand

            mysqlReader = mysqlCommand.ExecuteReader()
            mysqlReader.Close()
            mysqlCon.Close()

            Return True

        Catch myserror As Exception
            mysqlCon.Close()
            Return False
        End Try

    End Function
    ' mysqlTrainFileDownloadX
    ' Update mysql for Download
    Public Shared Function mysqlTrainFileDownloadX(ByVal strfile As String, ByVal istatus As Integer, ByVal strserver As String, ByVal strtable As String, ByVal strtable2 As String, ByVal idint As Integer, ByVal strdatabase As String, ByVal struserid As String, ByVal strpwd As String, ByVal strtsymbol As String, ByVal strfymuser As String) As Boolean
        ' Performs the same move as mysqlTrainFileDownload but also copies the source row's tsar,
        ' tcreate and tplayer after tname. strtable2 must have those columns in that position, and
        ' strtable must contain them, or reading them by name throws and False is returned.
        Dim mysqlCon As New MySqlConnection()
        mysqlCon.ConnectionString = "server=" + strserver + "; user id=" + struserid + "; password=" + strpwd + "; database=" + strdatabase
        Try
            mysqlCon.Open()
        Catch myerror As MySqlException
            Return False
        End Try
        Try
            Dim mysqlAdapter As New MySqlDataAdapter
            Dim mysqlCommand As New MySqlCommand
            Dim mysqlReader As MySqlDataReader
            Dim strsql As String = Nothing
            Dim strsql2 As String = Nothing

            Dim istatus2 As Integer = 0

            strsql = "SELECT * FROM " + strtable + " WHERE id='" & idint & _
                     "' LIMIT 1"

            mysqlCommand.Connection = mysqlCon
            mysqlCommand.CommandText = strsql
            mysqlAdapter.SelectCommand = mysqlCommand

            mysqlReader = mysqlCommand.ExecuteReader()
            Dim icritiquegroup As Integer = 0


            If mysqlReader.HasRows Then
                mysqlReader.Read()
                strsql = "INSERT INTO " + strtable2 + " VALUES(" & "'" & "'," & _
                "@yard, @tname, " & _
                "@tsar, @tcreate, " & _
                "@tplayer, " & _
                "@fymuser,@postto," & _
                "@postby,@fname,'" & _
                DateTime.Now.Day & "-" & DateTime.Now.Month & "-" & DateTime.Now.Year & _
                "',@postdate,'" & istatus & "')"
                mysqlCommand.Parameters.AddWithValue("@yard", mysqlReader("yard").ToString())
                mysqlCommand.Parameters.AddWithValue("@tname", mysqlReader("tname").ToString())
                mysqlCommand.Parameters.AddWithValue("@tsar", mysqlReader("tsar").ToString())
                mysqlCommand.Parameters.AddWithValue("@tcreate", mysqlReader("tcreate").ToString())
                mysqlCommand.Parameters.AddWithValue("@tplayer", mysqlReader("tplayer").ToString())
                mysqlCommand.Parameters.AddWithValue("@fymuser", If(strfymuser, ""))
                mysqlCommand.Parameters.AddWithValue("@postto", mysqlReader("postto").ToString())
                mysqlCommand.Parameters.AddWithValue("@postby", mysqlReader("postby").ToString())
                mysqlCommand.Parameters.AddWithValue("@fname", mysqlReader("fname").ToString())
                mysqlCommand.Parameters.AddWithValue("@postdate", mysqlReader("postdate").ToString())
                mysqlReader.Close()
                mysqlCommand.Connection = mysqlCon
                mysqlCommand.CommandText = strsql
                mysqlAdapter.SelectCommand = mysqlCommand

                mysqlReader = mysqlCommand.ExecuteReader()
            Else
                mysqlCon.Close()
                mysqlReader.Close()
                Return False
            End If
            mysqlReader.Close()
            strsql = "DELETE FROM " + strtable + " WHERE id='" & idint & "'"

            mysqlCommand.Connection = mysqlCon
            mysqlCommand.CommandText = strsql
            mysqlCommand.Parameters.Clear()
            mysqlAdapter.SelectCommand = mysqlCommand

            mysqlReader = mysqlCommand.ExecuteReader()
            mysqlReader.Close()
            mysqlCon.Close()

            Return True

        Catch myserror As Exception
            mysqlCon.Close()
            Return False
        End Try

    End Function
    'playerlogon
    Public Shared Function playerlogon(ByVal strserver As String, ByVal strtable As String, ByVal strdatabase As String, ByVal struserid As String, ByVal strpwd As String, ByVal inum As Integer, ByVal strplayer As String) As Boolean
        ' Records a logon for strplayer by finding the row by pname and either inserting a new one
        ' or shifting the stored values. On update, tnumber takes inum, pnumber takes the old
        ' tnumber, ldate takes the current UTC time and odate takes the old ldate. For a row with
        ' tnumber 7, a call with inum 9 leaves tnumber 9 and pnumber 7. Returns False on any
        ' connection or SQL error.
        Dim mysqlCon As New MySqlConnection()
        mysqlCon.ConnectionString = "server=" + strserver + "; user id=" + struserid + "; password=" + strpwd + "; database=" + strdatabase
        Try
            mysqlCon.Open()
        Catch myerror As MySqlException
            Return False
        End Try
        Try
            Dim mysqlAdapter As New MySqlDataAdapter
            Dim mysqlCommand As New MySqlCommand
            Dim mysqlReader As MySqlDataReader
            Dim strsql As String = Nothing
            Dim idvalue As Integer = 0
            Dim strtime As String = Nothing
            Dim strtime2 As String = Nothing
            Dim itnumber As Integer = 0
            ' LIMIT 1 means only the first matching row is considered if a name appears more than
            ' once.
            strsql = "SELECT * FROM " + strtable + " WHERE pname=@pname " & _
                     "LIMIT 1"
            mysqlCommand.Connection = mysqlCon
            mysqlCommand.CommandText = strsql
            mysqlCommand.Parameters.AddWithValue("@pname", If(strplayer, ""))
            mysqlAdapter.SelectCommand = mysqlCommand
            mysqlReader = mysqlCommand.ExecuteReader()

            If mysqlReader.HasRows Then
                mysqlReader.Read()
                ' Column 0 is taken as the row id; idvalue 0 afterwards means no row was found, so
                ' a row whose id is 0 is handled as new.
                idvalue = mysqlReader(0)
                ' Direct assignment from the reader throws on a DBNull in ldate or tnumber, which
                ' the outer catch turns into False.
                strtime2 = mysqlReader("ldate")
                itnumber = mysqlReader("tnumber")

            End If

            mysqlReader.Close()
            ' The date and the time both come from the same UTC moment, with the time written in
            ' 24-hour form whatever the current culture is.
            Dim stime As DateTime = DateTime.Now.ToUniversalTime
            strtime = stime.Day & "-" & stime.Month & "-" & stime.Year & " " & stime.ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            mysqlCommand.Parameters.Clear()
            ' The lookup's @pname was cleared above, so the INSERT adds its own copy.
            If idvalue = 0 Then
                ' A new row gets inum as its first number and 0 as its second, since itnumber is
                ' still 0. It also gets the current time, and an empty odate because strtime2 is
                ' Nothing for a new player.
                strsql = "INSERT INTO " + strtable + " VALUES(" & "'" & "',@pname, '" & inum & "', '" & itnumber & _
                "', '" & strtime & "', @odate)"
                mysqlCommand.Parameters.AddWithValue("@pname", If(strplayer, ""))
            Else
                ' tnumber, pnumber and ldate are written as quoted text, and the id found above
                ' picks the single row to change.
                strsql = "UPDATE " + strtable + " SET tnumber='" & inum & "', pnumber='" & itnumber & "', ldate='" & strtime & "', odate=@odate WHERE id='" & idvalue & "'"
            End If
            ' @odate is added once for both statements, and Nothing becomes an empty string.
            mysqlCommand.Parameters.AddWithValue("@odate", If(strtime2, ""))
            mysqlCommand.CommandText = strsql
            mysqlAdapter.SelectCommand = mysqlCommand

            mysqlReader = mysqlCommand.ExecuteReader()
            mysqlCon.Close()

            Return True

        Catch myserror As Exception
            mysqlCon.Close()
            Return False
        End Try

    End Function
    'playerCLA
    Public Shared Function playerCLA(ByVal strserver As String, ByVal strtable As String, ByVal strdatabase As String, ByVal struserid As String, ByVal strpwd As String, _
    ByVal strplayer As String, ByVal strCLAs As String, ByVal strvers As String, ByVal i1 As Integer, ByVal i2 As Integer, ByVal i3 As Integer, ByVal i4 As Integer) As Boolean
        ' Records a player's version and CLA string by looking up the row by player, then
        ' inserting a new row with i1 to i4 or updating ldate, clas and version. i1 to i4 are
        ' written only on insert, so later calls never change them.
        Dim mysqlCon As New MySqlConnection()
        mysqlCon.ConnectionString = "server=" + strserver + "; user id=" + struserid + "; password=" + strpwd + "; database=" + strdatabase
        Try
            mysqlCon.Open()
        Catch myerror As MySqlException
            Return False
        End Try
        Try
            Dim mysqlAdapter As New MySqlDataAdapter
            Dim mysqlCommand As New MySqlCommand
            Dim mysqlReader As MySqlDataReader
            Dim strsql As String = Nothing
            Dim idvalue As Integer = 0


            ' The lookup matches a column named player, not pname as in playerlogon, so the two
            ' methods expect different table layouts.
            strsql = "SELECT * FROM " + strtable + " WHERE player=@player " & _
                     "LIMIT 1"

            mysqlCommand.Connection = mysqlCon
            mysqlCommand.CommandText = strsql
            mysqlCommand.Parameters.AddWithValue("@player", If(strplayer, ""))
            mysqlAdapter.SelectCommand = mysqlCommand

            mysqlReader = mysqlCommand.ExecuteReader()

            If mysqlReader.HasRows Then
                mysqlReader.Read()
                idvalue = mysqlReader(0)

            End If

            mysqlReader.Close()
            ' Uses the same UTC date and time as playerlogon.
            Dim stime As DateTime = DateTime.Now.ToUniversalTime
            Dim strtime2 As String = stime.Day & "-" & stime.Month & "-" & stime.Year & " " & stime.ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            mysqlCommand.Parameters.Clear()
            If idvalue = 0 Then

                ' Values are positional: an empty first column, player, the UTC time, version,
                ' clas, and the four integers as quoted text.
                strsql = "INSERT INTO " + strtable + " VALUES(" & "'" & "',@player, '" & strtime2 & "', @vers" & _
                ", @clas, '" & i1 & "', '" & i2 & "', '" & i3 & "', '" & i4 & "')"
                mysqlCommand.Parameters.AddWithValue("@player", If(strplayer, ""))
            Else
                strsql = "UPDATE " + strtable + " SET ldate='" & strtime2 & "', clas=@clas, version=@vers WHERE id='" & idvalue & "'"
            End If
            ' @vers and @clas are used by both statements, so they are added after the branch;
            ' only the INSERT needs @player.
            mysqlCommand.Parameters.AddWithValue("@vers", If(strvers, ""))
            mysqlCommand.Parameters.AddWithValue("@clas", If(strCLAs, ""))
            mysqlCommand.CommandText = strsql
            mysqlAdapter.SelectCommand = mysqlCommand

            mysqlReader = mysqlCommand.ExecuteReader()


            mysqlCon.Close()

            Return True

        Catch myserror As Exception
            mysqlCon.Close()
            Return False
        End Try

    End Function
    ' mysqlcheckoption
    ' Read the mysql to check the status fopr the user
    Public Shared Function mysqlcheckoption(ByVal strserver As String, ByVal strtable As String, ByVal strdatabase As String, ByVal struserid As String, ByVal strpwd As String, ByVal strplayer As String) As Boolean

        ' Returns True only when the player's row exists and its status column is 1. A missing
        ' row, any other status, a failed connection and any query error all give False, so the
        ' caller cannot tell them apart.
        Dim mysqlCon As New MySqlConnection()
        mysqlCon.ConnectionString = "server=" + strserver + "; user id=" + struserid + "; password=" + strpwd + "; database=" + strdatabase
        Try
            mysqlCon.Open()
        Catch myerror As MySqlException
            Return False
        End Try
        Try
            Dim mysqlAdapter As New MySqlDataAdapter
            Dim mysqlCommand As New MySqlCommand
            Dim mysqlReader As MySqlDataReader
            Dim strsql As String = Nothing
            Dim idvalue As Integer = 0

            ' Only the status column is selected, and LIMIT 1 takes the first row when a player
            ' appears more than once.
            strsql = "SELECT status FROM " + strtable + " WHERE player=@player " & _
                     "LIMIT 1"

            mysqlCommand.Connection = mysqlCon
            mysqlCommand.CommandText = strsql
            mysqlCommand.Parameters.AddWithValue("@player", If(strplayer, ""))
            mysqlAdapter.SelectCommand = mysqlCommand

            mysqlReader = mysqlCommand.ExecuteReader()

            If mysqlReader.HasRows Then
                mysqlReader.Read()
                ' Assigning the status column to an Integer throws for DBNull or a non-numeric
                ' value, which ends in False through the catch.
                idvalue = mysqlReader("status")
            End If

            mysqlReader.Close()

            mysqlCon.Close()
            If idvalue = 1 Then
                Return True
            Else
                Return False
            End If
        Catch myserror As Exception
            mysqlCon.Close()
            Return False
        End Try
    End Function
    'mysqlTrainFileInsert
    ' Inserts a single file to the database
    Public Shared Function mysqlTrainFileInsert(ByVal strfile As String, ByVal istatus As Integer, ByVal strserver As String, _
                                                ByVal strtable As String, ByVal strdatabase As String, ByVal struserid As String, _
                                                ByVal strpwd As String, ByVal strtsymbol As String, ByVal strfymuser As String) As Boolean
        ' Inserts or updates the row for strfile, keyed by fname. istatus 0 sets postdate to
        ' today, downby to empty and dodate to 0-0-0. Any other istatus sets downby to strfymuser
        ' and dodate to today. The name is split on hyphens only on the insert path, so an
        ' existing row can be updated even when its name would not parse.
        Dim mysqlCon As New MySqlConnection()
        mysqlCon.ConnectionString = "server=" + strserver + "; user id=" + struserid + "; password=" + strpwd + "; database=" + strdatabase
        Try
            mysqlCon.Open()
        Catch myerror As MySqlException
            Return False
        End Try
        Try
            Dim mysqlAdapter As New MySqlDataAdapter
            Dim mysqlCommand As New MySqlCommand
            Dim mysqlReader As MySqlDataReader
            Dim strsql As String = Nothing
            Dim idvalue As Integer = 0
            ' get idvalue to see if record exists

            strsql = "SELECT id FROM " + strtable + " WHERE fname=@fname " & _
                     "LIMIT 1"

            mysqlCommand.Connection = mysqlCon
            mysqlCommand.CommandText = strsql
            mysqlCommand.Parameters.AddWithValue("@fname", If(strfile, ""))
            mysqlAdapter.SelectCommand = mysqlCommand
            mysqlReader = mysqlCommand.ExecuteReader()

            ' An existing row's id is read from column 0, and idvalue 0 afterwards selects the
            ' insert path.
            If mysqlReader.HasRows Then
                mysqlReader.Read()
                idvalue = mysqlReader(0)

            End If

            mysqlReader.Close()
            ' Clearing removes the lookup's @fname, so the second statement gets only the
            ' parameters its branch adds.
            mysqlCommand.Parameters.Clear()
            ' nulldateInt produces the placeholder 0-0-0 for a date column not yet set. strDownBy
            ' is Nothing, which concatenates as an empty string.
            Dim nulldateInt As Integer = 0
            Dim strDownBy As String = Nothing
            If idvalue = 0 Then
                Dim astr() As String
                astr = strfile.Split("-")
                Dim strsplit2 As String = astr(4)
                Dim i As Integer = strsplit2.Length
                Dim strtype As String = strsplit2.Substring(0, i - 4)
                If istatus = 0 Then
                    ' Values are positional: an empty first column, yard, tsymbol, an empty
                    ' downby, part3, ttype, fname, today as postdate, 0-0-0 as dodate, and
                    ' istatus.
                    strsql = "INSERT INTO " + strtable + " VALUES(" & "'" & "'," & _
                        "@yard, @tsymbol, '" & _
                        strDownBy & "', @part3,@ttype,@fname,'" & Date.Now.Day & _
                        "-" & Date.Now.Month & "-" & Date.Now.Year & "','" & _
                         nulldateInt & "-" & nulldateInt & "-" & nulldateInt & "','" & istatus & "')"
                Else

                    ' This is the mirror case: downby is strfymuser, postdate is 0-0-0 and dodate
                    ' is today.
                    strsql = "INSERT INTO " + strtable + " VALUES(" & "'" & "'," & _
                        "@yard, @tsymbol, " & _
                        "@fymuser, @part3,@ttype,@fname,'" & _
                        nulldateInt & "-" & nulldateInt & "-" & nulldateInt & "','" & _
                        Date.Now.Day & "-" & Date.Now.Month & "-" & Date.Now.Year & "','" & istatus & "')"
                    mysqlCommand.Parameters.AddWithValue("@fymuser", If(strfymuser, ""))
                End If
                mysqlCommand.Parameters.AddWithValue("@yard", astr(0).Substring(1, 4))
                mysqlCommand.Parameters.AddWithValue("@tsymbol", If(strtsymbol, ""))
                mysqlCommand.Parameters.AddWithValue("@part3", astr(3))
                mysqlCommand.Parameters.AddWithValue("@ttype", strtype)
                mysqlCommand.Parameters.AddWithValue("@fname", strfile)

            Else
                If istatus = 0 Then
                    ' An existing row with istatus 0 gets a new tname, an empty downby, today's
                    ' postdate and dodate 0-0-0, while yard, part3 and ttype are kept.
                    strsql = "UPDATE " + strtable + " SET tname=@tsymbol" & _
                    ", downby='" & strDownBy & "', postdate='" & Date.Now.Day & "-" & Date.Now.Month & "-" & _
                Date.Now.Year & "', dodate='" & nulldateInt & "-" & nulldateInt & "-" & nulldateInt & _
                    "', status='" & istatus & "' WHERE id='" & idvalue & "'"
                    mysqlCommand.Parameters.AddWithValue("@tsymbol", If(strtsymbol, ""))
                Else


                    ' For any other istatus only downby, dodate and status change, so postdate
                    ' keeps its earlier value.
                    strsql = "UPDATE " + strtable + " SET downby=@fymuser" & _
                    ", dodate='" & Date.Now.Day & "-" & Date.Now.Month & "-" & _
                Date.Now.Year & "', status='" & istatus & "' WHERE id='" & idvalue & "'"
                    mysqlCommand.Parameters.AddWithValue("@fymuser", If(strfymuser, ""))

                End If
            End If
            mysqlCommand.CommandText = strsql
            mysqlAdapter.SelectCommand = mysqlCommand

            mysqlReader = mysqlCommand.ExecuteReader()

            mysqlCon.Close()

            Return True

        Catch myserror As Exception
            mysqlCon.Close()
            Return False
        End Try

    End Function
    'Opdate mysql for Termination
    Public Shared Function mysqlTrainTerminate(ByVal strfile As String, ByVal istatus As Integer, ByVal strserver As String, ByVal strtable2 As String, ByVal strtsymbol2 As String, ByVal strdatabase As String, ByVal struserid As String, ByVal strpwd As String, ByVal strtsymbol As String, ByVal strfymuser As String) As Boolean

        ' Inserts one row into strtable2 for strfile and changes no other table. Returns False on
        ' a connection or SQL failure, or when strfile is shorter than five characters.
        Dim mysqlCon As New MySqlConnection()
        mysqlCon.ConnectionString = "server=" + strserver + "; user id=" + struserid + "; password=" + strpwd + "; database=" + strdatabase
        Try
            mysqlCon.Open()
        Catch myerror As MySqlException
            Return False
        End Try
        Try
            Dim mysqlAdapter As New MySqlDataAdapter
            Dim mysqlCommand As New MySqlCommand
            Dim mysqlReader As MySqlDataReader
            Dim strsql As String = Nothing
            Dim strsql2 As String = Nothing

            Dim maxCount As Integer = 0

            Dim istatus2 As Integer = 0

            ' The @ttype value is characters 1 to 4 of the whole name, the same characters the
            ' other methods store as yard. For X1234-a-b-c-DATA.zip it is 1234.
            Dim strtype As String = strfile.Substring(1, 4)
            ' Add file to table2
            strsql = "INSERT INTO " + strtable2 + " VALUES(" & "'" & "'," & _
                "@ttype, @tsymbol, @fymuser" & _
                ",@tsymbol2,'" & _
                "',@fname,'" & Date.Now.Day & _
                "-" & Date.Now.Month & "-" & Date.Now.Year & "','" & _
                "','" & istatus & "')"

            ' Values are positional: an empty first column, ttype, tsymbol, fymuser, tsymbol2, an
            ' empty column, fname, today's unpadded day-month-year, another empty column, and
            ' istatus.
            mysqlCommand.Connection = mysqlCon
            mysqlCommand.CommandText = strsql
            mysqlCommand.Parameters.AddWithValue("@ttype", strtype)
            mysqlCommand.Parameters.AddWithValue("@tsymbol", If(strtsymbol, ""))
            mysqlCommand.Parameters.AddWithValue("@fymuser", If(strfymuser, ""))
            mysqlCommand.Parameters.AddWithValue("@tsymbol2", If(strtsymbol2, ""))
            mysqlCommand.Parameters.AddWithValue("@fname", strfile)
            mysqlAdapter.SelectCommand = mysqlCommand

            ' ExecuteReader runs the INSERT, and the reader it returns is closed before the
            ' connection.
            mysqlReader = mysqlCommand.ExecuteReader()

            mysqlReader.Close()
            mysqlCon.Close()

            Return True

        Catch myserror As Exception
            mysqlCon.Close()
            Return False
        End Try

    End Function
    ' mysqlTrainFileTerminateX
    'Opdate mysql for Termination
    Public Shared Function mysqlTrainTerminateX(ByVal strfile As String, ByVal istatus As Integer, ByVal strserver As String, ByVal strtable2 As String, ByVal strtsymbol2 As String, ByVal strdatabase As String, ByVal struserid As String, ByVal strpwd As String, ByVal strtsymbol As String, ByVal strfymuser As String, ByVal strtsar As String, ByVal strtc As String, ByVal strpl As String) As Boolean

        ' Performs the same insert as mysqlTrainTerminate, with tsar, tc and pl placed between
        ' tsymbol and fymuser. strtable2 must have those three extra columns in that position.
        Dim mysqlCon As New MySqlConnection()
        mysqlCon.ConnectionString = "server=" + strserver + "; user id=" + struserid + "; password=" + strpwd + "; database=" + strdatabase
        Try
            mysqlCon.Open()
        Catch myerror As MySqlException
            Return False
        End Try
        Try
            Dim mysqlAdapter As New MySqlDataAdapter
            Dim mysqlCommand As New MySqlCommand
            Dim mysqlReader As MySqlDataReader
            Dim strsql As String = Nothing
            Dim strsql2 As String = Nothing

            Dim maxCount As Integer = 0

            Dim istatus2 As Integer = 0

            Dim strtype As String = strfile.Substring(1, 4)
            ' Add file to table2
            strsql = "INSERT INTO " + strtable2 + " VALUES(" & "'" & "'," & _
                "@ttype, @tsymbol, @tsar, @tc, @pl, @fymuser" & _
                ",@tsymbol2,'" & _
                "',@fname,'" & Date.Now.Day & _
                "-" & Date.Now.Month & "-" & Date.Now.Year & "','" & _
                "','" & istatus & "')"

            mysqlCommand.Connection = mysqlCon
            mysqlCommand.CommandText = strsql
            mysqlCommand.Parameters.AddWithValue("@ttype", strtype)
            mysqlCommand.Parameters.AddWithValue("@tsymbol", If(strtsymbol, ""))
            ' tsar, tc and pl become empty strings when Nothing, so the INSERT always gets a value
            ' for each.
            mysqlCommand.Parameters.AddWithValue("@tsar", If(strtsar, ""))
            mysqlCommand.Parameters.AddWithValue("@tc", If(strtc, ""))
            mysqlCommand.Parameters.AddWithValue("@pl", If(strpl, ""))
            mysqlCommand.Parameters.AddWithValue("@fymuser", If(strfymuser, ""))
            mysqlCommand.Parameters.AddWithValue("@tsymbol2", If(strtsymbol2, ""))
            mysqlCommand.Parameters.AddWithValue("@fname", strfile)
            mysqlAdapter.SelectCommand = mysqlCommand

            mysqlReader = mysqlCommand.ExecuteReader()

            mysqlReader.Close()
            mysqlCon.Close()

            Return True

        Catch myserror As Exception
            mysqlCon.Close()
            Return False
        End Try

    End Function
End Class
