' Compares what the selected map can load and unload on the server with what its local yard file
' shows. On load, it lists every parent car type the server map can load or unload. The compare
' button reads the yard file of the map's parent, or of the map itself. It skips to the version
' header, gathers the MIM lines before "[Lines]" and parses them into polygons. It then goes
' through the track sections the current map owns and turns their mask bits into car types. The
' summed local masks are shown next to the server's LoadMask and UnloadMask.
Namespace FYManager
Public Class MapULForm
    Private Sub mapprops_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim curMap As FYMCommon.MapData = FYMCommon.GameData.Maps(FYMCommon.GameData.MapIndexToID(MapsAndTrainsWindow.imapinfo))
        ServerMapName.Text = curMap.GetNameState & ": Server capabilities"

        For Each curType In FYMCommon.GameData.ParentCarTypes
            If curMap.CanLoad(curType) Then SeverLoadCapListBox.Items.Add(curType.Name)
            If curMap.CanUnload(curType) Then ServerUnloadCapListBox.Items.Add(curType.Name)
        Next
    End Sub
    ''' <summary>
    ''' Local unload (iulval) and load (ildval) masks, rebuilt on every compare.
    ''' </summary>
    Private ildval As Long
    Private iulval As Long
    Private Sub CompareButton_Click(sender As Object, e As EventArgs) Handles CompareButton.Click
        Dim oldformat As Boolean = False
        Dim strYardPath As String
        Dim curMap As FYMCommon.MapData = FYMCommon.GameData.Maps(FYMCommon.GameData.MapIndexToID(MapsAndTrainsWindow.imapinfo))
        Dim parentMap As FYMCommon.MapData = FYMCommon.GameData.Maps(curMap.ParentOrOwnID)
        strYardPath = F.GameDataPaths.GetYardDataFilepath(curMap.ParentOrOwnID, "yrd")

        ' With no yard file there is nothing to compare, so an error dialog with code 9640 is
        ' shown instead.
        If Not IO.File.Exists(strYardPath) Then
            Dim NoData As New ErrorText
            F.errnum = 9640
            F.errtext = "No local yard file available with which to compare u/l values."
            NoData.ShowDialog(Me)
            Exit Sub
        End If

        ' The whole file is queued so the header and MIM parts are used up by Dequeue, leaving
        ' only track lines for the loop below.
        Dim allyardtext As New Queue(Of String)(IO.File.ReadLines(strYardPath))
        Dim bills As New HashSet(Of Integer)
        Dim bilds As New HashSet(Of Integer)

        iulval = 0
        ildval = 0
        Dim strLine As String
        Dim tsct As FYMCommon.TrackSection
        Dim ixSection As Integer = 0
        Dim bulFound As Integer = 0

        'Going forward, this will only be used to find track-based capabilities.  Get yard existance from elsewhere.

        While Not allyardtext.Peek().StartsWith("FYM Map E")
            allyardtext.Dequeue()
        End While
        ' Drops lines up to the version header, then reads the version from what follows its first
        ' 16 characters; for example, 3.1 selects the old section format, while 4.0 does not.
        Dim fileverstr As String = allyardtext.Dequeue.Remove(0, 16)
        Dim filever As Single = CSng(fileverstr)     'Assuming that fileverstr is never going to be so long that it exceeds a float 
        If filever >= 2.2 And filever < 4 Then oldformat = True

        'The following code should load all the MIM's on the map.
        Dim strMIMText As New Queue(Of String)
        ' Lines between the header and "[Lines]" define the MIMs; blank ones are dropped before
        ' parsing.
        While allyardtext.Peek() <> "[Lines]"
            strLine = allyardtext.Dequeue()
            If Not strLine.Trim = "" Then strMIMText.Enqueue(strLine)
        End While
        Dim mimpolygons As List(Of FYMCommon.MIMPolygon) = FYMCommon.MIMPolygon.ParseMIMData(strMIMText, True)
        'end MIM loading code
        For Each curline In allyardtext
            If curline.StartsWith("L") Then
                tsct = New FYMCommon.TrackSection(curline, oldformat, ixSection)

                ' Sections that neither load nor unload, or whose mask is zero, cannot add any car
                ' type.
                If Not (tsct.IsLoad OrElse tsct.IsUnload) Then Continue For
                If tsct.ulMask = 0 Then Continue For

                If mimpolygons.Count > 0 Then
                    fymmapdraw.AssignTrackToMIMs(tsct, mimpolygons, parentMap)
                Else
                    ' Ownership goes to the parent map, so the check below passes only when the
                    ' current map's ID equals the parent's.
                    tsct.AddMimOwner(parentMap.ID)  'in case there are no MIMs defined in the yard file
                End If

                If Not tsct.isOwnedByMIM(curMap.ID) Then Continue For

                If tsct.IsUnload Then
                    ' Collects the index of each set mask bit from 4 to 62; for example, bits 5
                    ' and 7 add 5 and 7 to the set.
                    For i As Integer = 4 To 62
                        If (tsct.ulMask And Math.Pow(2, i)) <> 0 Then
                            bills.Add(i)
                        End If
                    Next
                    bulFound = 1
                End If

                If tsct.IsLoad Then
                    For i As Integer = 4 To 62
                        If (tsct.ulMask And Math.Pow(2, i)) <> 0 Then
                            bilds.Add(i)
                        End If
                    Next
                    bulFound = 1
                End If

            End If
        Next
        iulval = 0
        ildval = 0

        ' Set indices are matched against car type IDs, and the BitMask of each match is added to
        ' the local total.
        If bulFound = 1 Then
            For Each curtype In FYMCommon.GameData.ParentCarTypes
                If bills.Contains(curtype.TypeID) Then
                    iulval += curtype.BitMask
                    LocalUnloadCapListBox.Items.Add(curtype.TypeID & " " & curtype.Name)
                End If
                If bilds.Contains(curtype.TypeID) Then
                    ildval += curtype.BitMask
                    LocalLoadCapListBox.Items.Add(curtype.TypeID & " " & curtype.Name)
                End If
            Next
        End If

        ' Local totals go in TextBox4 and TextBox3, with the server's load and unload masks beside
        ' them.
        TextBox4.Text = iulval
        TextBox3.Text = ildval
        TextBox1.Text = FYMCommon.GameData.Maps(FYMCommon.GameData.MapIndexToID(MapsAndTrainsWindow.imapinfo)).LoadMask
        TextBox2.Text = FYMCommon.GameData.Maps(FYMCommon.GameData.MapIndexToID(MapsAndTrainsWindow.imapinfo)).UnloadMask
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
End Namespace
