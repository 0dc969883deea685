' Edits per-exit hotbox detector settings for each assigned map and previews the spoken detector
' report. Picking a map reads that map's det3.txt into parallel 100-slot arrays indexed by exit
' number. Picking an exit copies its flags into the check boxes, and every check box or railroad
' change writes back to the slot of the current exit, iexitnum, and rebuilds the preview text.
' Button2 stores the current exit as a colon line in stroutput, Button3 blanks it, and Button4
' writes the version line plus every stored line back to the file. Button1 writes only the current
' exit to textdet.txt, runs buildvoicestring on it with fixed test values and, on a match, times a
' DetectorThread run; Button5 deletes that test file and closes.
Imports System.IO
Imports FYMCommon

Namespace FYManager
Public Class HotboxSetupForm
    ''' <summary>
    ''' Railroad name per exit, stored as the second colon field of each saved line.
    ''' </summary>
    Dim strRRteams As String()
    ''' <summary>
    ''' Index of the exit being edited in every per-exit array. readfile also sets it while parsing,
    ''' so right after readfile it holds the last exit read until an exit is selected in ListBox2.
    ''' </summary>
    Dim iexitnum As Int32
    ''' <summary>
    ''' Per-exit flags, 0 or 1, that also index the label arrays below; any other value makes
    ''' listboxtext throw.
    ''' </summary>
    Dim irepeat As Int32()
    Dim ispeed As Int32()
    Dim itemp As Int32()
    Dim ilength As Int32()
    Dim isafe As Int32()
    Dim imax As Int32
    ''' <summary>
    ''' Label pairs indexed by a flag: entry 0 is Nothing, which adds nothing to the preview, except
    ''' for strsafe, which still adds " Out".
    ''' </summary>
    Dim strrpt As String() = {Nothing, " Repeat - No Defects - "}
    Dim strspd As String() = {Nothing, " Speed [number] mph - "}
    Dim strlength As String() = {Nothing, " Length [number] feet - "}
    Dim strsafe As String() = {" Out", " Safety First - Out"}
    Dim strtemp As String() = {Nothing, " Temperature [number] Degrees - "}
    ''' <summary>
    ''' Line to save for each exit; Nothing means the exit is left out when Button4 writes the file.
    ''' </summary>
    Dim stroutput As String()
    ''' <summary>
    ''' Set by readfile, so Button4 saves to the file of whichever map is selected.
    ''' </summary>
    Dim strfilepath As String
    Private Sub hotbox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Slots 0 to 99, so exit numbers read from files or connections must stay within that
        ' range.
        ReDim irepeat(99)
        ReDim ispeed(99)
        ReDim itemp(99)
        ReDim ilength(99)
        ReDim isafe(99)
        ReDim strRRteams(99)
        ReDim stroutput(99)
        ListBox1.Items.Clear()
        ' Load the maps
        For Each NextMap In GameData.AssignedMaps
            ListBox1.Items.Add(NextMap.GetStateColonNameID)
        Next
        ' Requires at least one assigned map. Selecting it raises ListBox1_SelectedIndexChanged,
        ' which loads the first map.
        ListBox1.SetSelected(0, True)
    End Sub

    Private Sub readfile()
        ' List position is mapped to a map ID through MapIndexToID(SelectedIndex + 1), so list
        ' order must follow map index order.
        strfilepath = Path.Combine(GameDataPaths.YardsDirPath, GameData.MapIndexToID(ListBox1.SelectedIndex + 1) & "det3.txt")
        ' Each map starts from cleared per-exit state, so nothing of the map shown before is kept.
        For Each perExit As Array In New Array() {irepeat, ispeed, itemp, ilength, isafe, strRRteams, stroutput}
            Array.Clear(perExit, 0, perExit.Length)
        Next
        ' With no saved file, only the repeat flag is set for every exit.
        If File.Exists(strfilepath) = False Then
            For i As Int32 = 0 To 99
                irepeat(i) = 1
            Next
            Return
        End If

        Dim Line As String
        Dim strsplit As String()
        Dim versionline As String
        '*** read report file
        Using DetectorFileStream As New FileStream(strfilepath, FileMode.Open, FileAccess.Read)
            Using HotboxReader = New StreamReader(DetectorFileStream)
                imax = -1
                ' The first line is a version tag; only when it equals hbversion are the flag
                ' fields 2 to 6 trusted.
                versionline = HotboxReader.ReadLine()
                While HotboxReader.Peek > -1
                    Line = HotboxReader.ReadLine
                    strsplit = Line.Split(":")
                    ' Field order is exit:railroad:repeat:temp:speed:length:safe, the same order
                    ' Button2 and Button1 write. A line with fewer fields, or a non-numeric field,
                    ' throws here.
                    iexitnum = CInt(strsplit(0))
                    strRRteams(iexitnum) = strsplit(1)
                    If versionline = hbversion Then
                        irepeat(iexitnum) = CInt(strsplit(2))
                        ispeed(iexitnum) = CInt(strsplit(4))
                        itemp(iexitnum) = CInt(strsplit(3))
                        ilength(iexitnum) = CInt(strsplit(5))
                        isafe(iexitnum) = CInt(strsplit(6))
                        stroutput(iexitnum) = Line
                    Else
                        irepeat(iexitnum) = 1
                        ispeed(iexitnum) = 0
                        itemp(iexitnum) = 0
                        ilength(iexitnum) = 0
                        isafe(iexitnum) = 1
                        stroutput(iexitnum) = Line & ":1:0:0:0:1"
                    End If
                    If iexitnum > imax Then imax = iexitnum
                End While
            End Using
        End Using
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim imapindex = ListBox1.SelectedIndex
        ' readfile must run first so the per-exit arrays hold this map's data before the exit
        ' selection below reads them.
        readfile()
        Dim i As Int32
        Dim NextMap As MapData
        ListBox2.Items.Clear()
        i = -1
        NextMap = GameData.Maps(GameData.MapIndexToID(imapindex + 1))
        ' Only a change from the previous FromExit adds an entry, so each exit appears once only
        ' when its connections are adjacent in Connections.
        For Each NextExit In NextMap.Connections
            If NextExit.FromExit <> i Then
                ListBox2.Items.Add(NextExit.FromExit)
                i = NextExit.FromExit
            End If
        Next
        If ListBox2.Items.Count > 0 Then
            ' Raises ListBox2_SelectedIndexChanged, which points iexitnum at the first exit and
            ' loads its check boxes. This happens while ListBox3 still holds the previous list, so
            ' an exit with no railroad may take the previously selected name.
            ListBox2.SetSelected(0, True)
        End If

        '*** populate Railroad list
        i = 0
        ListBox3.Items.Clear()
        ListBox3.Items.AddRange(NextMap.AllRailroads.Select(Function(rr) rr.Name).ToArray)
        ' Throws if the map has no railroads. This raises ListBox3_SelectedIndexChanged, which
        ' assigns the selected railroad to the current exit: the one it holds, or the first when it
        ' holds none of the list.
        ListBox3.SetSelected(Math.Max(0, NextMap.AllRailroads.FindIndex(Function(rr) rr.Name = strRRteams(iexitnum))), True)
    End Sub

    Private Sub ListBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox2.SelectedIndexChanged
        iexitnum = CInt(ListBox2.SelectedItem)
        ' An exit with no stored railroad takes the one currently selected in ListBox3.
        If strRRteams(iexitnum) = Nothing Then
            strRRteams(iexitnum) = CStr(ListBox3.SelectedItem)
        End If
        If irepeat(iexitnum) = 1 Then
            ' Setting Checked raises the matching CheckedChanged handler only when the value
            ' changes; that handler writes the same flag back and refreshes the preview.
            CheckBox4.Checked = True
        Else
            CheckBox4.Checked = False
        End If
        If itemp(iexitnum) = 1 Then
            CheckBox1.Checked = True
        Else
            CheckBox1.Checked = False
        End If
        If ispeed(iexitnum) = 1 Then
            CheckBox2.Checked = True
        Else
            CheckBox2.Checked = False
        End If
        If ilength(iexitnum) = 1 Then
            CheckBox3.Checked = True
        Else
            CheckBox3.Checked = False
        End If
        If isafe(iexitnum) = 1 Then
            CheckBox5.Checked = True
        Else
            CheckBox5.Checked = False
        End If
        listboxtext()
    End Sub
    Private Sub listboxtext()
        ' Preview of the report sentence built from the current exit's state. "[number]" is
        ' literal text, since no real values are known here.
        TextBox1.Text = strRRteams(iexitnum) & " - Detector - Exit " & CStr(iexitnum) & " - No Defects -" & strrpt(irepeat(iexitnum)) & "Total Axles [number] -" & _
                        strtemp(itemp(iexitnum)) & strspd(ispeed(iexitnum)) & strlength(ilength(iexitnum)) & strsafe(isafe(iexitnum))
    End Sub

    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            ' Changes only the in-memory flag. Nothing is saved until Button2 stores the line and
            ' Button4 writes the file.
            irepeat(iexitnum) = 1
        Else
            irepeat(iexitnum) = 0
        End If
        listboxtext()
    End Sub

    Private Sub ListBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox3.SelectedIndexChanged
        ' Also runs when ListBox1_SelectedIndexChanged reselects a railroad, so the exit's stored
        ' name follows the list.
        strRRteams(iexitnum) = CStr(ListBox3.SelectedItem)
        listboxtext()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            itemp(iexitnum) = 1
        Else
            itemp(iexitnum) = 0
        End If
        listboxtext()
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            ispeed(iexitnum) = 1
        Else
            ispeed(iexitnum) = 0
        End If
        listboxtext()
    End Sub
    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            ilength(iexitnum) = 1
        Else
            ilength(iexitnum) = 0
        End If
        listboxtext()
    End Sub

    Private Sub CheckBox5_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked = True Then
            isafe(iexitnum) = 1
        Else
            isafe(iexitnum) = 0
        End If
        listboxtext()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Drops the current exit from the next save.
        stroutput(iexitnum) = Nothing
    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim iwrite As Int32 = 0
        Dim filecontent As New List(Of String)
        filecontent.Add(hbversion)
        For iline As Int32 = 0 To 99
            ' Lines are written in exit order, 0 to 99, after the version line.
            If stroutput(iline) <> Nothing Then
                filecontent.Add(stroutput(iline))
                iwrite = 1
            End If
        Next
        ' If every entry is Nothing, the file on disk is left as it is.
        If iwrite > 0 Then
            File.WriteAllLines(strfilepath, filecontent)
        End If
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Builds the saved line from the current in-memory state, in the field order readfile
        ' expects, e.g. exit 12 with all flags on gives "12:ABC:1:1:1:1:1".
        stroutput(iexitnum) = iexitnum.ToString & ":" & strRRteams(iexitnum) & _
        ":" & irepeat(iexitnum).ToString & ":" & itemp(iexitnum).ToString & ":" & _
        ispeed(iexitnum).ToString & ":" & CStr(ilength(iexitnum)) & ":" & CStr(isafe(iexitnum))
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim imatch As Int32
        Dim filecontent As New List(Of String)
        Dim filename As String

        ' Save, close and store buttons stay disabled while the test runs, so the state cannot
        ' change under it.
        Button4.Enabled = False
        Button5.Enabled = False
        Button2.Enabled = False
        Button3.Enabled = False

        filecontent.Add(hbversion)
        ' The test uses the current, possibly unsaved, settings of this exit rather than
        ' stroutput.
        filecontent.Add(iexitnum.ToString & ":" & strRRteams(iexitnum) & _
                        ":" & irepeat(iexitnum).ToString & ":" & itemp(iexitnum).ToString & _
                        ":" & ispeed(iexitnum).ToString & ":" & CStr(ilength(iexitnum)) & ":" & CStr(isafe(iexitnum)))
        filename = Path.Combine(GameDataPaths.YardsDirPath, "textdet.txt")
        File.WriteAllLines(filename, filecontent)

        ' Fixed test values: 30 cars, no damaged cars, -17 degrees, 52 mph and 1234 feet. boltest
        ' True keeps the file path out of any error message.
        Call buildvoicestring(filename, iexitnum, 30, 0, imatch, -17, 52, 1234, True)

        ' imatch stays 0 when the test line was rejected or did not produce a report, so only the
        ' buttons are restored.
        If imatch = 0 Then
            Button4.Enabled = True
            Button5.Enabled = True
            Button2.Enabled = True
            Button3.Enabled = True
        Else

            bolitsfinished = False
            Utility.SendTimerCommand(FYMDirectXTimer.Start)

            Dim od As New DetectorThread
            Dim DetectorMessageThread As New Threading.Thread(AddressOf od.InstanceMethod)
            DetectorMessageThread.Start()
            ' Blocks the UI thread until bolitsfinished becomes True. The elapsed time read
            ' afterwards covers the whole detector thread run.
            While bolitsfinished = False

            End While

            Dim selapsedtime As Single = Utility.SendTimerCommand(FYMDirectXTimer.GetElapsedTime)
            Utility.SendTimerCommand(FYMDirectXTimer.Stop)
            TextBox2.Text = CStr(selapsedtime)

            Button4.Enabled = True
            Button5.Enabled = True
            Button2.Enabled = True
            Button3.Enabled = True
        End If
    End Sub
    Public Shared Sub HBError(linex As String, strfileread As String)
        ' Gives the error text something to show when the bad line is empty.
        If linex = Nothing Then linex = "Empty Line"
        Dim frmx As New ErrorText
        ' The error number and text are set before the dialog is shown, so ErrorText can display
        ' them.
        errnum = 9780
        errtext = "Invalid Data for HotBox Detector Setup. Remove the following data line from the file " & Environment.NewLine & _
        strfileread & Environment.NewLine & linex
        frmx.ShowDialog()
    End Sub
    ''' <summary>
    ''' Finds the first line for exit iexnum in a detector file and builds strdetector as
    ''' colon-separated single characters, with * padding unused digit slots. With Button1's values,
    ''' exit 12, railroad ABC and all flags on, it gives
    ''' "1:2:A:B:C:*:0:1:1:1:6:-:1:7:*:5:2:1:2:3:4:1". imatch is set to 1 on success and 0 on
    ''' rejection, and is left unchanged when no line carries the exit.
    ''' </summary>
    Public Shared Sub buildvoicestring(strdetectorfile As String, iexnum As Int32, inumcars As Int32, inumdamaged As Int32, _
                                        ByRef imatch As Int32, ifarenheight As Int32, ifast As Int32, ifeet As Int32, boltest As Boolean)
        Dim str As String
        Dim strsplit As String()
        Dim itmp As Int32 = 0
        Dim strfileread As String
        Dim x As Char
        '*** read report file
        Using DetectorFileStream As New FileStream(strdetectorfile, FileMode.Open, FileAccess.Read)
            Using HotboxReader = New StreamReader(DetectorFileStream)
                ' Skips the version line.
                str = HotboxReader.ReadLine

                While HotboxReader.Peek > -1
                    str = HotboxReader.ReadLine
                    strsplit = str.Split(":")
                    Try
                        ' A non-numeric exit field stops the whole read with an error, without
                        ' looking at later lines.
                        itmp = CInt(strsplit(0))
                    Catch ex As Exception
                        imatch = 0
                        If boltest = True Then
                            strfileread = Nothing
                        Else
                            strfileread = strdetectorfile
                        End If
                        HBError(str, strfileread)
                        HotboxReader.Close()
                        Return
                    End Try

                    '*** if exit matching
                    If itmp = iexnum Then
                        imatch = 1
                        'field sets detector type and track / yard / AEI
                        If strsplit(0).Length > 1 Then
                            ' Splits a two-digit exit into its digits: 12 gives "1:2". A single
                            ' digit is padded in front, so 5 gives "*:5".
                            strdetector = strsplit(0).Remove(1, 1) & ":" & _
                                                       strsplit(0).Remove(0, 1)
                        ElseIf strsplit(0).Length = 1 Then
                            strdetector = "*:" & strsplit(0)
                        Else
                            imatch = 0
                        End If

                        'field sets mile point

                        If imatch = 1 Then
                            ' The second field is spelled out as characters in four slots, padded
                            ' at the end: "ABCD" gives "A:B:C:D" and "AB" gives "A:B:*:*". Any
                            ' other length rejects the line.
                            If strsplit(1).Length = 4 Then
                                strdetector = strdetector & ":" & _
                                strsplit(1).Remove(1, 3) & ":"
                                strsplit(1) = strsplit(1).Remove(0, 1)
                                strdetector = strdetector & strsplit(1).Remove(1, 2) & ":"
                                strsplit(1) = strsplit(1).Remove(0, 1)
                                strdetector = strdetector & strsplit(1).Remove(1, 1) & ":" & _
                                strsplit(1).Remove(0, 1)
                            ElseIf strsplit(1).Length = 3 Then
                                strdetector = strdetector & ":" & _
                                strsplit(1).Remove(1, 2) & ":"
                                strsplit(1) = strsplit(1).Remove(0, 1)
                                strdetector = strdetector & strsplit(1).Remove(1, 1) & ":" & _
                                strsplit(1).Remove(0, 1) & ":*"
                            ElseIf strsplit(1).Length = 2 Then
                                strdetector = strdetector & ":" & _
                                strsplit(1).Remove(1, 1) & ":" & _
                                strsplit(1).Remove(0, 1) & ":*:*"
                            Else : imatch = 0
                            End If

                            'field sets derail (must be 0) 

                            If imatch = 1 Then
                                ' With no damaged cars the report carries derail 0, repeat, axles,
                                ' temperature, speed, length and safety. Otherwise only the
                                ' damaged count follows.
                                If inumdamaged = 0 Then
                                    strdetector = strdetector & ":0"

                                    'field sets repeat flag

                                    strdetector = strdetector & ":" & _
                                    strsplit(2)

                                    'field sets total number of axles
                                    str = CStr((inumcars - 1) * 4)
                                    If inumcars - 1 > 24 Then
                                        strdetector = strdetector & ":" & _
                                        str.Remove(1, 2) & ":"

                                        str = str.Remove(0, 1)
                                        strdetector = strdetector & str.Remove(1, 1) & ":" & _
                                        str.Remove(0, 1)
                                    ElseIf inumcars - 1 > 2 And inumcars - 1 <= 24 Then
                                        strdetector = strdetector & ":" & _
                                        str.Remove(1, 1) & ":" & _
                                        str.Remove(0, 1) & ":*"
                                    ElseIf inumcars - 1 <= 2 And inumcars - 1 > 0 Then
                                        strdetector = strdetector & ":" & _
                                        str & ":*:*"
                                    Else
                                        imatch = 0
                                    End If

                                    ' detector input field sets optional Fahrenheit temperature

                                    If CDbl(strsplit(3)) = 1 Then
                                        If ifarenheight >= 0 Then
                                            strdetector = strdetector & ":+:"
                                        Else : strdetector = strdetector & ":-:"
                                            ifarenheight = Math.Abs(ifarenheight)
                                        End If
                                        str = CStr(ifarenheight)
                                        If ifarenheight >= 100 Then
                                            strdetector = strdetector & str.Remove(1, 2) & ":"
                                            str = str.Remove(0, 1)
                                            strdetector = strdetector & str.Remove(1, 1) & ":" & _
                                            str.Remove(0, 1)
                                        ElseIf ifarenheight >= 10 And ifarenheight < 100 Then
                                            strdetector = strdetector & str.Remove(1, 1) & ":" & _
                                            str.Remove(0, 1) & ":*"
                                        ElseIf ifarenheight >= 0 And ifarenheight < 10 Then
                                            strdetector = strdetector & str & ":*:*"
                                        Else
                                            imatch = 0
                                        End If
                                    Else
                                        strdetector = strdetector & ":*:*:*:*"
                                    End If

                                    ' field sets optional speed

                                    If CDbl(strsplit(4)) = 1 Then
                                        ' Speed fills two slots: 52 gives "5:2" and 7 gives "7:*".
                                        ' Zero or negative speed rejects the line.
                                        str = CStr(ifast)
                                        If ifast >= 10 Then
                                            strdetector = strdetector & ":" & _
                                            str.Remove(1, 1) & ":" & _
                                            str.Remove(0, 1)
                                        ElseIf ifast > 0 And ifast < 10 Then
                                            strdetector = strdetector & ":" & _
                                             str & ":*"
                                        Else
                                            imatch = 0
                                        End If
                                    Else
                                        strdetector = strdetector & ":*:*"
                                    End If

                                    ' field sets optional length

                                    If CDbl(strsplit(5)) = 1 Then
                                        ' Length fills four slots: 1234 gives "1:2:3:4" and 250
                                        ' gives "2:5:0:*". A length of 10 or less rejects the
                                        ' line.
                                        str = CStr(ifeet)
                                        If ifeet >= 1000 Then
                                            strdetector = strdetector & ":" & _
                                            str.Remove(1, 3) & ":"
                                            str = str.Remove(0, 1)
                                            strdetector = strdetector & str.Remove(1, 2) & ":"
                                            str = str.Remove(0, 1)
                                            strdetector = strdetector & str.Remove(1, 1) & ":" & _
                                            str.Remove(0, 1)
                                        ElseIf ifeet >= 100 And ifeet < 1000 Then
                                            strdetector = strdetector & ":" & _
                                            str.Remove(1, 2) & ":"
                                            str = str.Remove(0, 1)
                                            strdetector = strdetector & str.Remove(1, 1) & ":" & _
                                            str.Remove(0, 1) & ":*"
                                        ElseIf ifeet > 10 And ifeet < 100 Then
                                            strdetector = strdetector & ":" & _
                                            str.Remove(1, 1) & ":" & _
                                            str.Remove(0, 1) & ":*:*"
                                        Else
                                            imatch = 0
                                        End If
                                    Else
                                        strdetector = strdetector & ":*:*:*:*"
                                    End If

                                    ' The safety flag is appended even when a field above has set
                                    ' imatch to 0.
                                    strdetector = strdetector & ":" & _
                                    strsplit(6)

                                    ' On rejection the loop continues; a later line for the same
                                    ' exit rebuilds strdetector from its first assignment.
                                    If imatch = 1 Then
                                        Exit While
                                    End If
                                Else
                                    If inumdamaged > 0 Then
                                        imatch = 1
                                        ' The derail slot becomes 1, then each digit of the
                                        ' damaged count, padded to three slots: 7 gives
                                        ' ":1:7:*:*".
                                        strdetector = strdetector & ":" & "1"
                                        For Each x In CStr(inumdamaged)
                                            strdetector = strdetector & ":" & x
                                        Next
                                        If inumdamaged < 100 Then
                                            strdetector = strdetector & ":*"
                                        End If
                                        If inumdamaged < 10 Then
                                            strdetector = strdetector & ":*"
                                        End If
                                    Else
                                        imatch = 0
                                    End If
                                    If imatch = 1 Then
                                        Exit While
                                    End If

                                End If

                            End If
                        End If
                    End If

                End While
            End Using
        End Using

    End Sub
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim filename = Path.Combine(GameDataPaths.YardsDirPath, "textdet.txt")
        ' The test file only exists after Button1 has run, so its absence is not an error.
        If File.Exists(filename) = True Then
            File.Delete(filename)
        End If
        Close()
    End Sub
End Class
End Namespace
