' Shows the trains read from MyTrains.apl in a sortable, colour-coded list, and keeps the player's
' list of train-name prefixes from MyTrains.mon. Load reads both files into form fields. After
' that, every view change sets iflag and jflag and calls opdata, which rebuilds the list from the
' parallel arrays. iflag picks the view: 0 for all trains, 1 for a typed prefix, 2 for the
' player's prefixes. jflag picks the state filter: 0 for none, 1 for origin, 2 for terminal.
' Buttons add or remove the selected train's prefix in strmyT in memory, and the file is rewritten
' only when Button5 is clicked.
Imports FYMCommon

Namespace FYManager
Public Class TrainMonitorForm

    ''' <summary>
    ''' Parallel arrays with one slot per train, filled by readdata and read by opdata for indexes 0
    ''' to tcnt - 1, so they must stay in step with each other.
    ''' </summary>
    Dim strt() As String
    Dim imap1() As String
    Dim imap2() As String
    Dim ipl() As String
    Dim idt() As String
    Dim istatus() As String
    Dim strorigin() As String
    Dim strterm() As String
    Dim idate() As String
    Dim tcnt As Integer
    ''' <summary>
    ''' Date text from the first line of the train file, shown in the form title.
    ''' </summary>
    Dim strdate As String = Nothing

    ''' <summary>
    ''' Indexed by each train's status field, as is the five-entry colour array in opdata, so status
    ''' values must lie in 0 to 4.
    ''' </summary>
    ReadOnly strstatus() As String = {"Local Drive", "M&T Server", "Obsolete TSAR Ref", "Terminated", "Interchange"}
    ''' <summary>
    ''' Column whose header currently carries the "&gt; " or "&lt; " marker; it is Nothing until the
    ''' first column click.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader
    Dim strtrain As String
    Dim itraintype() As Integer
    ''' <summary>
    ''' Last used index of strmyT, not a count: -1 means the player list is empty and 0 means it
    ''' holds one prefix.
    ''' </summary>
    Dim imyT As Integer = -1
    Dim strmyT() As String
    ''' <summary>
    ''' Prefix typed in TextBox1, used by opdata when iflag is 1.
    ''' </summary>
    Dim strRR As String = Nothing
    Dim bolmytrainsexist As Boolean
    Dim boldispmine As Boolean
    Dim iflag As Integer
    Dim jflag As Integer


    Private Sub TrainMon_Load(ByVal sender As Object, _
                              ByVal e As System.EventArgs) _
                              Handles MyBase.Load


        ' On screens narrower than 1200 pixels, the form and list are shrunk to the screen width
        ' and wide columns are cut back to their header size.
        Dim i As Integer = Screen.PrimaryScreen.Bounds.Width
        If i < 1200 Then
            Me.Width = i
            ListView1.Width = i - 20
            ListView1.AutoResizeColumn(4, ColumnHeaderAutoResizeStyle.HeaderSize)
            If i = 1024 Then
                ListView1.AutoResizeColumn(5, ColumnHeaderAutoResizeStyle.HeaderSize)

            End If
        End If
        ReDim itraintype(10)
        itraintype(10) = 1

        ' Leaves room in strmyT when readmytrains finds no file, so Button1 can still add
        ' prefixes; the first add shrinks the array with ReDim Preserve.
        ReDim strmyT(100)

        Button1.Enabled = False
        Button2.Enabled = False
        Button6.Enabled = False
        Button7.Enabled = False

        'Read players train file
        readmytrains()

        'Read master train file
        readdata()


        ' The item index doubles as the state ID: <Any> sits at 0 and state i at index i, which
        ' opdata compares directly with a map's StateID.
        ComboBox1.Items.Add("<Any>")
        For i = 1 To GameData.NumStates - 1
            ComboBox1.Items.Add(GameData.StateNames(i))
        Next i

        ComboBox2.Items.Add("<Any>")

        ' Starts on the player's own trains when a list was read, and otherwise on all trains.
        If bolmytrainsexist = True Then
            iflag = 2
            opdata()
            boldispmine = True
            Button7.Enabled = False
            Button6.Enabled = True
            Button1.Enabled = False

        Else
            'show all trains
            iflag = 0
            opdata()
            boldispmine = False
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch. Each train first passes the iflag test, which sets i2 to 1,
    ''' and then the jflag state test, which can clear it again. Rows are collected and added in one
    ''' AddRange, so if any conversion throws, the message is shown and the list stays empty because
    ''' Clear already ran. With iflag 2 and imyT at -1, no prefix is tested and no rows appear.
    ''' </summary>
    Private Sub opdata()
        Dim ilvitem As ListViewItem
        Dim curr_item As Integer
        ListView1.Items.Clear()
        Dim items As New List(Of ListViewItem)
        Dim colors As Color() = {Color.LightPink, Color.LightCyan, Color.PaleVioletRed, Color.LightGreen, Color.LightSkyBlue}

        Dim i2 As Integer
        Dim bole As Boolean = False
        Dim i As Integer = 0

        Dim ifcnt As Integer

        Try
            For i = 0 To tcnt - 1
                i2 = 0
                If iflag = 0 Then
                    i2 = 1

                ElseIf iflag = 1 Then
                    If strt(i).StartsWith(strRR) = True Then
                        i2 = 1
                    End If
                ElseIf iflag = 2 Then
                    ' Prefix match: a stored "ABC-" selects every train whose name starts with
                    ' that text.
                    For i1 = 0 To imyT
                        If strt(i).StartsWith(strmyT(i1)) = True Then
                            i2 = 1
                            Exit For
                        End If
                    Next i1
                End If

                ' Only ComboBox1 is consulted, so <Any> at index 0 keeps the row.
                If i2 = 1 And jflag > 0 Then
                    If jflag = 1 Then
                        If ComboBox1.SelectedIndex > 0 Then
                            If GameData.Maps(CInt(strorigin(i))).StateID <> ComboBox1.SelectedIndex Then
                                i2 = 0
                            End If
                        End If
                    ElseIf jflag = 2 Then
                        If ComboBox1.SelectedIndex > 0 Then
                            If GameData.Maps(CInt(strterm(i))).StateID <> ComboBox1.SelectedIndex Then
                                i2 = 0
                            End If
                        End If
                    End If
                End If


                If i2 = 1 Then
                    ilvitem = New ListViewItem(strt(i))
                    ilvitem.Tag = i
                    ' istatus holds text, and this assignment converts it to Integer for the
                    ' colour. For example, status "3" gives a LightGreen row labelled
                    ' "Terminated".
                    curr_item = istatus(i)
                    ilvitem.BackColor = colors(curr_item)
                    With ilvitem
                        .SubItems.Add(strstatus(istatus(i)))
                        .SubItems.Add(idt(i))
                        .SubItems.Add(GameData.Maps(CInt(imap1(i))).GetStateColonNameID)
                        .SubItems.Add(GameData.Maps(CInt(imap2(i))).GetStateColonNameID)
                        .SubItems.Add(GameData.Maps(CInt(strorigin(i))).GetStateColonNameID)
                        .SubItems.Add(GameData.Maps(CInt(strterm(i))).GetStateColonNameID)
                        .SubItems.Add(ipl(i))
                        ' Column 8 holds the numeric date built in readdata; ColumnClick sorts the
                        ' date column by it.
                        .SubItems.Add(CStr(idate(i)))
                    End With
                    items.Add(ilvitem)
                    ifcnt += 1

                End If


            Next i
            ListView1.Items.AddRange(items.ToArray)

            ' The title shows rows displayed over trains read, for example "Trains: 12 / 340".
            Me.Text = "FYM Train Monitor    Date:" & strdate & "     Trains: " & ifcnt & " / " & CStr(tcnt)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "FYM Train Monitor")
        End Try

        ListView1.Visible = True

    End Sub

    ''' <summary>
    ''' MyTrains.mon holds the last index on its first line, followed by that index plus one
    ''' prefixes, which is the layout Button5 writes. A missing file, a -1 header, or any read or
    ''' conversion error leaves bolmytrainsexist False, and this method enables Button7 only after a
    ''' full read.
    ''' </summary>
    Private Sub readmytrains()

        Dim strfl As String = F.GameDataPaths.GetTrainFilepath("MyTrains.mon")
        If System.IO.File.Exists(strfl) = False Then
            bolmytrainsexist = False
            Return
        End If

        imyT = -1
        Button7.Enabled = False

        Try
            Using fs As New IO.FileStream(F.GameDataPaths.GetTrainFilepath("MyTrains.mon"), IO.FileMode.Open, IO.FileAccess.Read)
                Using sr As New IO.StreamReader(fs)

                    imyT = CInt(sr.ReadLine)

                    If imyT = -1 Then
                        bolmytrainsexist = False
                        Exit Sub
                    End If

                    ReDim strmyT(imyT)
                    For i = 0 To imyT
                        strmyT(i) = sr.ReadLine
                    Next i
                End Using
            End Using
            bolmytrainsexist = True
            Button7.Enabled = True
        Catch ex As Exception
            bolmytrainsexist = False
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Reads MyTrains.apl: a date line, a count line, then one $-separated line per train. Each
    ''' train line holds the name, two map IDs, ipl, the date, the origin map, the terminal map and
    ''' the status. Opening the file and reading the count sit outside the Try, so a missing file or
    ''' a non-numeric count throws out to Load.
    ''' </summary>
    Private Sub readdata()

        Dim strline As String
        Dim i1() As String
        Dim strdpl() As String

        Using fs As New IO.FileStream(F.GameDataPaths.GetTrainFilepath("MyTrains.apl"), IO.FileMode.Open, IO.FileAccess.Read)
        Using sr As New IO.StreamReader(fs)
        strdate = sr.ReadLine
        tcnt = CInt(sr.ReadLine)

        ' The arrays take the header count. If reading stops early they keep that length while
        ' tcnt shrinks, so loops must run to tcnt rather than to the array length.
        ReDim Preserve strt(tcnt - 1)
        ReDim Preserve imap1(tcnt - 1)
        ReDim Preserve imap2(tcnt - 1)
        ReDim Preserve ipl(tcnt - 1)
        ReDim Preserve idt(tcnt - 1)
        ReDim Preserve istatus(tcnt - 1)
        ReDim Preserve strorigin(tcnt - 1)
        ReDim Preserve strterm(tcnt - 1)
        ReDim Preserve idate(tcnt - 1)

        Dim iread As Integer = 0
        Try
            ' A malformed line ends reading, and the count is cut to the lines read.
            For i = 0 To tcnt - 1
                strline = sr.ReadLine
                strdpl = strline.Split("$")
                strt(i) = strdpl(0)
                imap1(i) = strdpl(1)
                imap2(i) = strdpl(2)
                ipl(i) = strdpl(3)
                idt(i) = strdpl(4)
                i1 = idt(i).ToString.Split("/")
                ' Builds a sortable number from a three-part slash date, with the third part
                ' weighted most. For example, "7/4/25" gives 7 + 400 + 250000 = 250407.
                idate(i) = CStr(CDbl(i1(0)) + CDbl(i1(1)) * 100 + CDbl(i1(2)) * 10000)

                strorigin(i) = strdpl(5)
                strterm(i) = strdpl(6)
                istatus(i) = strdpl(7)
                ' iread is set only after every field of the line is stored, so a short line,
                ' which throws on strdpl, or end of file, where ReadLine returns Nothing and Split
                ' throws, is never counted.
                iread = i + 1
            Next i
        Catch ex As Exception
            tcnt = iread
        End Try

        sr.Close()
        End Using
        End Using
    End Sub

    ''' <summary>
    ''' The header marker is the only record of direction. Clicking the marked column again flips
    ''' "&gt; " to "&lt; " and back, and any other column starts ascending. The old marker is cut
    ''' off with Substring(2) before the new column is marked.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
                                Handles ListView1.ColumnClick
        ' Get the new sorting column.
        Dim new_sorting_column As ColumnHeader = ListView1.Columns(e.Column)

        ' Figure out the new sorting order.
        Dim sort_order As System.Windows.Forms.SortOrder
        If m_SortingColumn Is Nothing Then
            ' New column. Sort ascending.
            sort_order = System.Windows.Forms.SortOrder.Ascending
        Else
            ' See if this is the same column.
            If new_sorting_column.Equals(m_SortingColumn) Then
                ' Same column. Switch the sort order.
                If m_SortingColumn.Text.StartsWith("> ") Then
                    sort_order = System.Windows.Forms.SortOrder.Descending
                Else
                    sort_order = System.Windows.Forms.SortOrder.Ascending
                End If
            Else
                ' New column. Sort ascending.
                sort_order = System.Windows.Forms.SortOrder.Ascending
            End If

            ' Remove the old sort indicator.
            m_SortingColumn.Text = _
                m_SortingColumn.Text.Substring(2)
        End If

        ' Display the new sort order.
        m_SortingColumn = new_sorting_column
        If sort_order = System.Windows.Forms.SortOrder.Ascending Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If

        ' Create a comparer.
        If e.Column = 2 Then
            ' Column 2 shows the date as text, so it is sorted through the numeric date in column
            ' 8; the comparer is given the column index and the order.
            ListView1.ListViewItemSorter = New ListViewComparer(8, sort_order)
        Else
            ListView1.ListViewItemSorter = New ListViewComparer(e.Column, sort_order)
        End If

        ' Sort.
        ListView1.Sort()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) _
                              Handles Button3.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Adds the selected train's prefix to strmyT in memory. If an existing prefix already matches
    ''' the name, nothing changes.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) _
                              Handles Button1.Click

        If ListView1.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim stry() As String

        strtrain = ListView1.SelectedItems(0).Text.ToString

        For i = 0 To imyT
            If strtrain.StartsWith(strmyT(i)) Then
                Exit Sub
            End If
        Next i


        imyT += 1
        ReDim Preserve strmyT(imyT)
        ' The prefix keeps at most the first two dash-separated parts. For example, "ABC-12" gives
        ' "ABC-" and "ABC-12-3" gives "ABC-12-".
        stry = strtrain.Split("-")

        If stry.Length = 2 Then
            strmyT(imyT) = stry(0) & "-"
        Else
            strmyT(imyT) = stry(0) & "-" & stry(1) & "-"
        End If
        Button7.Enabled = True
        ' After the ReDim Preserve the array holds exactly imyT + 1 entries, so sorting it keeps
        ' the whole list ordered.
        Array.Sort(strmyT)

        'only save changes if user clicks on save mytrain btn

    End Sub

    ''' <summary>
    ''' Only one of Button1 (add) and Button2 (remove) is enabled, chosen by whether the player's
    ''' list is on screen.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, _
                                               ByVal e As System.EventArgs) _
                                               Handles ListView1.SelectedIndexChanged

        If ListView1.SelectedIndices.Count = 0 Then
            Exit Sub
        End If

        If ListView1.SelectedIndices(0) > -1 Then
            If boldispmine Then
                Button1.Enabled = False
                Button2.Enabled = True
            Else
                Button2.Enabled = False
                Button1.Enabled = True
            End If
        Else
            Button1.Enabled = False
            Button2.Enabled = False
        End If

    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, _
                                 ByVal e As System.Windows.Forms.KeyEventArgs) _
                                 Handles TextBox1.KeyDown

        If e.KeyCode <> Keys.Enter Then
            Exit Sub
        End If

        ' The typed text is matched as a plain prefix of the train name, so an empty entry matches
        ' every train.
        strRR = TextBox1.Text
        boldispmine = False
        iflag = 1
        opdata()
        Button6.Enabled = True

        If imyT > -1 Then
            Button7.Enabled = True
        End If

    End Sub


    Private Sub Button6_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) _
                              Handles Button6.Click

        ' Switches to all trains; the add button is re-enabled only if the player list is not
        ' empty.
        Button6.Enabled = False
        boldispmine = False

        If imyT > -1 Then
            Button7.Enabled = True
            Button2.Enabled = False
            Button1.Enabled = True
        End If
        iflag = 0
        opdata()


    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) _
                              Handles Button7.Click

        boldispmine = True

        Button6.Enabled = True
        Button7.Enabled = False
        Button1.Enabled = False
        Button2.Enabled = True
        iflag = 2
        opdata()

    End Sub


    ''' <summary>
    ''' Removes the selected train's prefix, built the same way as in Button1. Each matching entry
    ''' is overwritten with "ZZZZZ" and imyT is lowered once per match. The For bound is fixed when
    ''' the loop starts, so every original entry is still checked. The sort is relied on to move the
    ''' marked entries past the new last index, so that ReDim Preserve cuts them off.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) _
                              Handles Button2.Click

        ' check in player trains pnt to first line if single or second line if 2 line, if in mt remove from there

        If ListView1.SelectedIndices.Count = 0 Then
            Exit Sub
        End If


        Dim strmarray As String
        Dim stry() As String
        Dim i As Integer = 0, ix As Integer = 0

        strtrain = ListView1.SelectedItems(0).Text.ToString

        stry = strtrain.Split("-")

        If stry.Length = 2 Then
            strmarray = stry(0) & "-"
        Else
            strmarray = stry(0) & "-" & stry(1) & "-"
        End If

        For i = 0 To imyT
            If strmyT(i) = strmarray Then
                strmyT(i) = "ZZZZZ"
                imyT -= 1
            End If
        Next i

        If imyT > -1 Then
            Array.Sort(strmyT)
            ReDim Preserve strmyT(imyT - ix)
            Button7.Enabled = True
            iflag = 2
            opdata()
        Else
            ' When the list empties, one spare slot is kept and imyT at -1 leaves it unused; the
            ' view falls back to all trains.
            ReDim strmyT(0)
            Button6.Enabled = False
            Button7.Enabled = False
            iflag = 0
            opdata()
        End If

    End Sub

    ''' <summary>
    ''' Writes imyT followed by entries 0 to imyT, the layout readmytrains expects. With imyT at -1
    ''' the file holds only "-1", which reads back as no player trains.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) _
                              Handles Button5.Click

        'Save player trains to file
        Dim lstrmylst As New List(Of String)
        lstrmylst.Add(imyT)
        For i = 0 To imyT
            lstrmylst.Add(strmyT(i))
        Next i

        IO.File.WriteAllLines(F.GameDataPaths.GetTrainFilepath("MyTrains.mon"), lstrmylst)

    End Sub

    'jflag 0 all 1 origin 2 terminal
    Private Sub Button4_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) _
                              Handles Button4.Click

        'clear filter 

        ComboBox1.SelectedIndex = 0
        ' Resetting both combos and jflag removes the state filter but keeps the current iflag
        ' view.
        ComboBox2.SelectedIndex = 0
        jflag = 0
        opdata()

    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) _
                              Handles Button8.Click

        'Filter trains by origin
        '1 for origin

        If ComboBox1.SelectedIndex < 1 And ComboBox2.SelectedIndex < 1 Then
            Exit Sub
        End If

        ' jflag 1 makes opdata compare each train's origin map state with ComboBox1. It stays set
        ' across view changes until Button4 resets it.
        jflag = 1
        opdata()

    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) _
                              Handles Button9.Click

        If ComboBox1.SelectedIndex < 1 And ComboBox2.SelectedIndex < 1 Then
            Exit Sub
        End If

        'Filter trains by terminal
        '2 for terminal
        jflag = 2
        ' Works the same as the origin filter, but tests the state of the terminal map.
        opdata()

    End Sub

End Class

End Namespace
