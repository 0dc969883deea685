' Dialog for one siding track. On load it finds the current siding through the map-draw object,
' titles itself with the siding's number, and lists every passenger or freight car type whose bit
' masks match the siding's load/unload mask. The buttons write the user's choice back into flags
' on that same map-draw object and then close the form, so the caller reads those flags after the
' dialog closes. listIndexToSelectionData links each list row position to its car type and
' articulation.
Namespace FYManager
Public Class SidingCarListForm
    Public Structure SelectionData
        Dim carType As FYMCommon.CarType
        Dim articulation As Integer
    End Structure

    Dim F_FYMMapDraw As fymmapdraw
    ''' <summary>
    ''' Keys are row positions in CarListView. They are filled in the same order as the rows are
    ''' added in the load handler.
    ''' </summary>
    Dim listIndexToSelectionData As New Dictionary(Of Integer, SelectionData)

    Public Sub New(ByVal F_FYMMapDraw As fymmapdraw)
        InitializeComponent()
        Me.F_FYMMapDraw = F_FYMMapDraw
    End Sub

    Private Function GetSelectedCarType() As SelectionData
        ' With no row selected, this returns a Nothing car type with articulation 1. Callers test
        ' carType for Nothing before using the result.
        If CarListView.SelectedIndices.Count = 0 Then Return New SelectionData With {.carType = Nothing, .articulation = 1}
        Return listIndexToSelectionData(CarListView.SelectedIndices(0))
    End Function

    Private Sub fsidings_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim thissiding As FYMCommon.TrackSection = F_FYMMapDraw.trackSections(F_FYMMapDraw.iSidingTrackSectionsArray(F_FYMMapDraw.ithissiding))
        ' A siding that is missing from tsSidingNumbers is treated as number 0. That falls through
        ' to the unnumbered title.
        Dim num = If(F_FYMMapDraw.tsSidingNumbers.ContainsKey(thissiding), F_FYMMapDraw.tsSidingNumbers(thissiding), 0)
        If num > 0 Then
            Me.Text = "U/L Track # " + num.ToString
        Else
            Me.Text = "UnNumbered U/L Track"
        End If

        If thissiding.IsLoadAndUnload Then
            Label1.Text = "This track will LOAD/UNLOAD the following cars"
        ElseIf thissiding.IsLoad Then
            Label1.Text = "This track will LOAD the following cars"
        ElseIf thissiding.IsUnload Then
            Label1.Text = "This track will UNLOAD the following cars"
        End If

        Label4.Text = Nothing
        ' Builds a multi-line list of names, one line for each map in OwnAndChildMaps that
        ' isOwnedByMIM reports for this siding.
        For Each mapdata As FYMCommon.MapData In F.CurrentMap.OwnAndChildMaps
            If thissiding.isOwnedByMIM(mapdata.ID) Then Label4.Text += mapdata.GetStateColonNameID() + Environment.NewLine
        Next
        Dim _UL_Mask As Long = thissiding.ulMask

        ' Clears the result flags first. If the user quits, the caller then sees no crane or car
        ' creation request.
        F_FYMMapDraw.doCreateIMCrane = False
        F_FYMMapDraw.doCreateCarsOnSiding = False
        F_FYMMapDraw.carTypeToCreateOnSiding = Nothing
        CreateIMCraneButton.Visible = False
        CreateIMCraneButton.Enabled = False
        CreateIMCraneLabel.Text = Nothing

        Dim _number_of_creatable_loadable_cars As Integer = 0

        CarListView.Visible = False
        CarListView.Items.Clear()
        Dim list As List(Of ListViewItem) = New List(Of ListViewItem)
        For Each cartype As FYMCommon.CarType In FYMCommon.GameData.CarTypes.Values
            If Not cartype.IsPassengerOrFreightCar Then Continue For

            ' And binds tighter than Or, so this is (mask And BitMask) Or (mask And
            ' ParentBitMask), and any nonzero result counts as True. For example, mask 6 with
            ' BitMask 4 gives 4, so the type is listed.
            If _UL_Mask And cartype.BitMask Or _UL_Mask And cartype.ParentBitMask Then
                If cartype.IsIMCar Then
                    CreateIMCraneButton.Visible = True
                    CreateIMCraneButton.Enabled = True
                    CreateIMCraneLabel.Text = "Create IM Crane"
                End If

                If cartype.AllowedArticulation.Length > 0 Then
                    For Each articulation In cartype.AllowedArticulation
                        ' Each allowed articulation gets its own row. A type allowing 2 and 3
                        ' therefore produces two rows.
                        Dim item As New ListViewItem(cartype.Name + " (" + articulation.ToString + "-car unit)")
                        item.BackColor = Color.Cyan
                        list.Add(item)
                        ' list.Count - 1 is the position this row will have after AddRange. That
                        ' makes it match SelectedIndices later.
                        listIndexToSelectionData(list.Count - 1) = New SelectionData With {.carType = cartype, .articulation = articulation}
                    Next
                Else
                    Dim item As New ListViewItem(cartype.Name)
                    item.BackColor = Color.Cyan
                    list.Add(item)
                    listIndexToSelectionData(list.Count - 1) = New SelectionData With {.carType = cartype, .articulation = 1}
                End If
            End If

        Next
        CarListView.Items.AddRange(list.ToArray())
        CarListView.Visible = True

        If F_FYMMapDraw.bolallowcreate = False Then
            CreateCarsButton.Enabled = False
            CreateCarsButton.Visible = False
            CreateCarsLabel.Text = Nothing
        Else
            ' A count of zero means no car type matched the mask, so there is nothing to create.
            If listIndexToSelectionData.Count = 0 Then
                CreateCarsButton.Enabled = False
                CreateCarsButton.Visible = False
                CreateCarsLabel.Text = Nothing
            Else
                CreateCarsButton.Enabled = True
                CreateCarsButton.Visible = True
                CreateCarsLabel.Text = "Create Cars"
            End If
        End If
    End Sub

    Private Sub CreateIMCraneButton_Click(sender As Object, e As EventArgs) Handles CreateIMCraneButton.Click
        F_FYMMapDraw.doCreateIMCrane = True
        Close()
    End Sub

    Private Sub QuitButton_Click(sender As Object, e As EventArgs) Handles QuitButton.Click
        Close()
    End Sub

    Private Sub CreateCarsButton_Click(sender As Object, e As EventArgs) Handles CreateCarsButton.Click
        Dim data = GetSelectedCarType()
        If data.carType Is Nothing Then
            MessageBox.Show("You must select a car type first!", "No car type selected", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' These three fields are the only output of this path. The caller acts on them once Close
        ' returns control.
        F_FYMMapDraw.doCreateCarsOnSiding = True
        F_FYMMapDraw.carTypeToCreateOnSiding = data.carType
        F_FYMMapDraw.carArticCountToCreateOnSiding = data.articulation
        Close()
    End Sub

    Private Sub CarListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CarListView.SelectedIndexChanged
        Dim data = GetSelectedCarType()
        If data.carType Is Nothing Then
            CreateCarsButton.Enabled = False
        Else
            ' Selecting a row enables creation only for types that are marked IsCreateable.
            CreateCarsButton.Enabled = data.carType.IsCreateable
        End If
    End Sub
End Class
End Namespace
