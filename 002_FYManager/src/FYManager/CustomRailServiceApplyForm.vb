Imports FYMCommon
Namespace FYManager
Public Class CustomRailServiceApplyForm
    ''' <summary>
    ''' Entry counts per car-type slot, filled by readcrsfile and sized for slots 0 to 125; the load
    ''' checks ask for slot TypeID - 1 to be non-zero before the list is shown.
    ''' </summary>
    Public Shared ixcnt() As Integer
    ''' <summary>
    ''' Destination map IDs indexed by car-type slot and entry number, 126 by 10001 cells; dispdata
    ''' skips cells that hold zero or less.
    ''' </summary>
    Public Shared iyardnload(,) As Integer
    Public Shared icommod(,) As Integer
    Public Shared ixpool(,) As Integer
    ''' <summary>
    ''' Count of entries dispdata loops over for each slot; readcrsfile sets it equal to ixcnt.
    ''' </summary>
    Public Shared iynl() As Integer
    ''' <summary>
    ''' Set True only once the first bytes of a crs file have been read; set False when the file is
    ''' missing.
    ''' </summary>
    Public Shared bolcrsdata As Boolean
    ''' <summary>
    ''' Load value read from the file header, compared in crsform_Load against the map's LoadMask.
    ''' </summary>
    Public Shared iloadval As Long
    Public Shared iyhere As MapID
    Private icrsyard As MapID
    Private strfile As String = Nothing


    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each failed check sets errnum and errtext, shows ErrorText modally and then calls Close; the
    ''' checks run in a fixed order, so only the first failure is reported.
    ''' </summary>
    Private Sub crsform_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim b As Boolean
        icrsyard = TrainInformationWindow.crsSourceMap.ID
        b = CurrentMap.IsSelfOrChild(icrsyard)
        ' Called before the checks because strfile, iloadval, iyhere and ixcnt are all set here;
        ' strfile stays Nothing until this runs.
        readcrsfile()
        If b = False Then
            Dim e1 As New ErrorText
            errnum = 80100
            errtext = "The first selected car must have been loaded at the current map."
            e1.ShowDialog(Me)
            Me.Close()
        ElseIf Not IO.File.Exists(strfile) Then
            Dim e1 As New ErrorText
            errnum = 80600
            errtext = "A crs file does not exist for this yard. Create and populate one then retry."
            e1.ShowDialog(Me)
            Me.Close()
        ElseIf GameData.Maps(icrsyard).LoadMask <> iloadval Then
            Dim e1 As New ErrorText
            errnum = 80500
            errtext = "CRS file Load Value and INI file load value do not match.Correct CRS value by opening file and re-saving."
            e1.ShowDialog(Me)
            Me.Close()
        ElseIf Not TrainInformationWindow.crsCarType.IsFreightCarType Then
            Dim e1 As New ErrorText
            errnum = 80400
            errtext = "Invalid Unit type selected on Train Information form. Engines, Caboose and Passenger cars are not valid selections"
            e1.ShowDialog(Me)
            Me.Close()
        ElseIf ixcnt(TrainInformationWindow.crsCarType.TypeID - 1) = 0 Then
            Dim e1 As New ErrorText
            errnum = 80300
            errtext = "No CRS Data found for selected car type. Either enter suitable data or select a different car type."
            e1.ShowDialog(Me)
            Me.Close()
        ElseIf icrsyard <> iyhere Then
            Dim e1 As New ErrorText
            errnum = 80200
            errtext = "CRS Data not valid for this yard."
            e1.ShowDialog(Me)
            Me.Close()
        End If


        Me.TextBox1.Text = CStr(GameData.Maps(icrsyard).GetStateColonNameID)
        Me.Label2.Text = CStr(TrainInformationWindow.crsCarType.Name)
        dispdata()
    End Sub
    ''' <summary>
    ''' Reallocates all shared arrays on every call, so data from an earlier form is dropped even
    ''' when no file exists.
    ''' </summary>
    Private Sub readcrsfile()
        Dim xc, xn As Integer
        iyardnload = New Integer(125, 10000) {}
        icommod = New Integer(125, 10000) {}
        ixpool = New Integer(125, 10000) {}
        iynl = New Integer(125) {}
        ixcnt = New Integer(125) {}
        ' The file name is the map ID followed by ".crs" inside the CRS directory.
        strfile = IO.Path.Combine(F.GameDataPaths.CRSDirPath, icrsyard & ".crs")
        If Not IO.File.Exists(strfile) Then
            bolcrsdata = False
            Exit Sub
        End If
        Using ofile As New IO.FileStream(strfile, IO.FileMode.Open)
            Using r1 As New IO.BinaryReader(ofile)
                Dim v(3) As Byte
                Dim e As Integer
                ' Reads up to three bytes to test for an empty file; if none come back, the method
                ' returns with bolcrsdata left as it was.
                e = r1.Read(v, 0, 3)
                If e = 0 Then
                    Exit Sub
                End If
                bolcrsdata = True
                ' Rewinds past the probe bytes so the header is read from offset zero.
                r1.BaseStream.Seek(0, IO.SeekOrigin.Begin)
                ' The header is an Int32 map ID followed by an Int64 load value, 12 bytes in all.
                iyhere = MapID.FromInt(CInt(r1.ReadInt32))
                iloadval = CLng(r1.ReadInt64)
                ' Blocks are read for slots 4 to 125 in order, each as an Int32 that is read and
                ' not stored, an Int32 count n, then n records of three Int32s; a block with n = 2
                ' takes 4 + 4 + 24 = 32 bytes.
                For xc = 4 To 125
                    xn = r1.ReadInt32
                    ixcnt(xc) = r1.ReadInt32
                    For xx1 As Integer = 0 To ixcnt(xc) - 1
                        iyardnload(xc, xx1) = r1.ReadInt32
                        icommod(xc, xx1) = r1.ReadInt32
                        ixpool(xc, xx1) = r1.ReadInt32
                    Next
                    iynl(xc) = ixcnt(xc)
                Next
            End Using
        End Using
    End Sub


    ''' <summary>
    ''' Rebuilds the list from the shared arrays for the selected car type; the list is hidden while
    ''' items are gathered and added in one AddRange call.
    ''' </summary>
    Private Sub dispdata()
        Lstv1.Visible = False
        Lstv1.Items.Clear()
        Dim LVI As ListViewItem
        Dim lvit As New List(Of ListViewItem)
        Dim xdest As Integer, xmap As MapData
        Dim nColor As Color
        Dim xc As Integer = CInt(TrainInformationWindow.crsCarType.TypeID - 1)
        For XX As Integer = 0 To iynl(xc) - 1
            If iyardnload(xc, XX) > 0 Then
                xdest = CInt(GameData.Maps(iyardnload(xc, XX)).ID)
                xmap = GameData.Maps(xdest)
                LVI = New ListViewItem(CStr(xmap.GetStateColonNameID))
                ' The array index goes in Tag so the entry can still be found after the list is
                ' sorted.
                LVI.Tag = XX
                LVI.UseItemStyleForSubItems = False
                ' Pool flag 1 paints the blank third cell powder blue and any other value paints
                ' it white; UseItemStyleForSubItems must be False for that colour to show.
                If ixpool(xc, XX) = 1 Then
                    nColor = Color.PowderBlue
                Else
                    nColor = Color.White
                End If
                With LVI.SubItems
                    .Add(CStr(GameData.CarLoads.GetCarLoad(TrainInformationWindow.crsCarType, icommod(xc, XX), True).Name))
                    .Add(" ", Color.Black, nColor, Font)
                    .Add(CStr(xdest))
                End With
                lvit.Add(LVI)
            End If
        Next
        Lstv1.Items.AddRange(lvit.ToArray)
        Lstv1.Visible = True
    End Sub

    ''' <summary>
    ''' The options group and Button5 are enabled only when exactly one row is selected.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lstv1.SelectedIndexChanged
        If Lstv1.SelectedIndices.Count = 1 Then
            Me.GroupBox1.Enabled = True
            Me.Button5.Enabled = True
        Else
            Me.GroupBox1.Enabled = False
            Me.Button5.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Toggles the pool flag of the entry behind the clicked row between 1 and 0 in the shared
    ''' array, then rebuilds the list so the colour updates; any earlier sort order is not
    ''' reapplied.
    ''' </summary>
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lstv1.DoubleClick
        Dim xc As Integer = CInt(TrainInformationWindow.crsCarType.TypeID - 1)
        Dim ix As Integer = CInt(Lstv1.SelectedItems(0).Tag)
        If ixpool(xc, ix) = 1 Then
            ixpool(xc, ix) = 0
        Else
            ixpool(xc, ix) = 1
        End If
        dispdata()
    End Sub

    ''' <summary>
    ''' Copies the selected entry's destination map, car load and pool flag into
    ''' TrainInformationWindow's shared fields, along with the chosen selection scheme, then closes.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If Me.Lstv1.SelectedIndices.Count = 0 Then Exit Sub
        Dim xc As Integer = CInt(TrainInformationWindow.crsCarType.TypeID - 1)
        Dim indx As Integer = -1
        ' The entry whose index was stored in the item's Tag when the list was built is used.
        For xx As Integer = 0 To iynl(xc) - 1
            If xx = CInt(Me.Lstv1.SelectedItems(0).Tag) Then
                indx = xx
                Exit For
            End If
        Next
        If indx = -1 Then Exit Sub
        TrainInformationWindow.crsDestMap = GameData.Maps(iyardnload(xc, indx))
        TrainInformationWindow.crsCarLoad = GameData.CarLoads.GetCarLoad(TrainInformationWindow.crsCarType, icommod(xc, indx), True)
        TrainInformationWindow.crsPoolFlag = ixpool(xc, indx)
        ' If no radio button is checked, crsSelectionScheme keeps its previous value.
        If Me.RadioButton1.Checked = True Then
            TrainInformationWindow.crsSelectionScheme = CRSSelectionScheme.SelectedCars
        ElseIf Me.RadioButton2.Checked = True Then
            TrainInformationWindow.crsSelectionScheme = CRSSelectionScheme.FromStart
        ElseIf Me.RadioButton3.Checked = True Then
            TrainInformationWindow.crsSelectionScheme = CRSSelectionScheme.BetweenSelectedCars
        ElseIf Me.RadioButton4.Checked = True Then
            TrainInformationWindow.crsSelectionScheme = CRSSelectionScheme.ToEnd
        ElseIf Me.RadioButton5.Checked = True Then
            TrainInformationWindow.crsSelectionScheme = CRSSelectionScheme.AllCars
        End If
        Me.Close()
    End Sub
    ''' <summary>
    ''' Clicking the same header again flips the direction; a new header starts ascending. With
    ''' header text "X", the first click gives "&gt; X", a second gives "&lt; X", and a third gives
    ''' "&gt; X" again.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, _
     ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
     Handles Lstv1.ColumnClick

        Dim new_sorting_column As ColumnHeader = _
            Lstv1.Columns(e.Column)

        Dim sort_order As System.Windows.Forms.SortOrder
        If m_SortingColumn Is Nothing Then
            sort_order = System.Windows.Forms.SortOrder.Ascending
        Else
            If new_sorting_column.Equals(m_SortingColumn) Then
                If m_SortingColumn.Text.StartsWith("> ") Then
                    sort_order = System.Windows.Forms.SortOrder.Descending
                Else
                    sort_order = System.Windows.Forms.SortOrder.Ascending
                End If
            Else
                sort_order = System.Windows.Forms.SortOrder.Ascending
            End If
            ' The two-character marker is stripped from the previously sorted header before the
            ' new one is marked, so markers never pile up.
            m_SortingColumn.Text = _
                m_SortingColumn.Text.Substring(2)
        End If
        m_SortingColumn = new_sorting_column
        If sort_order = System.Windows.Forms.SortOrder.Ascending Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If
        ' Column 1 passes index 1 to the comparer; any other column passes index 3, the cell
        ' holding the destination ID as text.
        If e.Column = 1 Then
            Lstv1.ListViewItemSorter = New ListViewComparer(1, sort_order)
        Else
            Lstv1.ListViewItemSorter = New ListViewComparer(3, sort_order)
        End If
        Lstv1.Sort()
    End Sub
    ''' <summary>
    ''' Holds at most one help window; Button1 reuses it unless it has been disposed.
    ''' </summary>
    Private WithEvents fCRSSetHelp As CustomRailServiceApplyHelpForm
    Private m_SortingColumn As ColumnHeader

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If fCRSSetHelp IsNot Nothing Then
            If fCRSSetHelp.IsDisposed = False Then
                fCRSSetHelp.WindowState = FormWindowState.Normal
                fCRSSetHelp.BringToFront()
            Else
                fCRSSetHelp = New CustomRailServiceApplyHelpForm
                fCRSSetHelp.Show()
            End If
        Else
            fCRSSetHelp = New CustomRailServiceApplyHelpForm
            fCRSSetHelp.Show()
        End If
    End Sub

    ''' <summary>
    ''' Closes the help window with this form so it does not stay open on its own.
    ''' </summary>
    Private Sub crsform_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If fCRSSetHelp IsNot Nothing Then
            If fCRSSetHelp.IsDisposed = False Then
                fCRSSetHelp.Close()
            End If
        End If
    End Sub
End Class
End Namespace
