' A dialog for choosing, per siding number and car type, the default load stored on the
' map-drawing object passed to the constructor. Loading it builds a siding-number-to-mask map from
' tsSidingNumbers and fills the siding combo box, with 0 shown as "NDS". Picking a siding lists
' the matching car types beside their current defaults, and picking a car type lists its loads.
' Double-clicking a load writes it into defaultCarLoads. Only Save leaves bolsavecomm True.
Option Explicit On
Option Strict On

Imports FYMCommon

Namespace FYManager
Public Class SetDefaultLoadsForm
    ''' <summary>
    ''' Row-aligned with CarTypeListBox, so a list index maps straight back to its CarType.
    ''' </summary>
    Private intcarlist As List(Of CarType)
    ''' <summary>
    ''' Row-aligned with AvailableLoadsListBox; entry 0 is the null load that stands behind
    ''' "&lt;None&gt;".
    ''' </summary>
    Private carLoadLookup As New List(Of FYMCommon.CarLoad)
    Private sidingNumberULMasks As New Dictionary(Of Integer, Int64)

    ''' <summary>
    ''' Must be assigned before the form is shown, because Load walks its keys.
    ''' </summary>
    Public Property tsSidingNumbers As Dictionary(Of TrackSection, Integer)
    Dim F_FYMMapDraw As fymmapdraw
    Public Sub New(F_FYMMapDraw As fymmapdraw)
        InitializeComponent()
        Me.F_FYMMapDraw = F_FYMMapDraw
    End Sub

    Private Sub QuitButton_Click(sender As Object, e As EventArgs) Handles QuitButton.Click

        Me.Close()


    End Sub

    Private Sub setloads_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Cleared on open so closing by Quit or the window leaves it False; only SaveButton sets
        ' it True.
        F_FYMMapDraw.bolsavecomm = False

        ' Compile a mapping of sidingnumbers to UL masks
        For Each ts In tsSidingNumbers.Keys
            If ts.IsLoad AndAlso ts.ulMask <> 0 Then
                Dim sidingNumber As Integer = tsSidingNumbers(ts)
                ' Positive sidings keep the last mask seen, while key 0 accumulates: NDS masks 1
                ' then 4 give 5.
                If sidingNumber > 0 OrElse Not sidingNumberULMasks.ContainsKey(0) Then
                    ' For all except NDS, map 1:1
                    ' In the case of NDS being specified, we just stop at the first one we see :-p
                    sidingNumberULMasks(sidingNumber) = ts.ulMask
                Else
                    ' NDS needs to be ORed into the 0-key
                    sidingNumberULMasks(sidingNumber) = sidingNumberULMasks(sidingNumber) Or ts.ulMask
                End If
            End If
        Next

        ' Only siding numbers 0 to 100 are offered, ascending, so NDS comes first when present.
        For i = 0 To 100
            If sidingNumberULMasks.ContainsKey(i) Then
                If i = 0 Then
                    SidingNumberComboBox.Items.Add("NDS")
                Else
                    SidingNumberComboBox.Items.Add(i)
                End If
            End If
        Next

        If SidingNumberComboBox.Items.Count > 0 Then
            ' Raises SelectedIndexChanged, which fills the car type and default load lists.
            SidingNumberComboBox.SelectedIndex = 0
        End If
    End Sub

    Private Sub SidingNumberComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SidingNumberComboBox.SelectedIndexChanged
        updatelb1()
    End Sub

    Private Sub updatelb1()

        Dim sidingNumber As Integer
        Dim SidingNumberText = CStr(SidingNumberComboBox.SelectedItem)
        ' Turns the "NDS" label back into key 0, the inverse of the Load step.
        If SidingNumberText = "NDS" Then
            sidingNumber = 0
        Else
            sidingNumber = CInt(SidingNumberText)
        End If

        Dim uLMask = sidingNumberULMasks(sidingNumber)

        CarTypeListBox.Items.Clear()
        DefaultLoadListBox.Items.Clear()
        intcarlist = New List(Of CarType)

        For Each carType In GameData.CarTypes.Values
            If carType.IsRoadrailerCar Then Continue For

            ' A type matches through its own or its parent's bit: mask 6 with BitMask 2 is
            ' included.
            If ((carType.BitMask And uLMask) <> 0) OrElse ((carType.ParentBitMask And uLMask) <> 0) Then
                CarTypeListBox.Items.Add(carType.Name)
                intcarlist.Add(carType)

                Dim defaultCarLoad As CarLoad = F_FYMMapDraw.GetDefaultCarLoadForSiding(sidingNumber, carType)

                If defaultCarLoad IsNot Nothing Then
                    DefaultLoadListBox.Items.Add(defaultCarLoad.Name)
                Else
                    ' Keeps DefaultLoadListBox row-aligned with CarTypeListBox even when no
                    ' default exists.
                    DefaultLoadListBox.Items.Add(GameData.CarLoads.GetNullCarLoad().Name)
                End If

            End If

        Next

        If CarTypeListBox.Items.Count > 0 Then
            ' Raises CarTypeListBox_SelectedIndexChanged, which fills the available loads.
            CarTypeListBox.SelectedIndex = 0
        End If

    End Sub


    Private Sub CarTypeListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CarTypeListBox.SelectedIndexChanged
        AvailableLoadsListBox.Items.Clear()
        ' Reached after the car list is cleared and nothing is selected.
        If CarTypeListBox.SelectedIndex = -1 Then Return
        Dim selCarType As CarType = intcarlist(CarTypeListBox.SelectedIndex)

        carLoadLookup.Clear()

        AvailableLoadsListBox.Items.Add("<None>")
        carLoadLookup.Add(GameData.CarLoads.GetNullCarLoad())

        For Each carLoad In GameData.CarLoads.GetAllCarLoadsForType(selCarType)
            AvailableLoadsListBox.Items.Add(carLoad.Name)
            carLoadLookup.Add(carLoad)
        Next
    End Sub

    Private Sub AvailableLoadsListBox_DoubleClick(sender As Object, e As EventArgs) Handles AvailableLoadsListBox.DoubleClick
        If AvailableLoadsListBox.SelectedIndex = -1 OrElse CarTypeListBox.SelectedIndex = -1 Then Return

        Dim sidingNumber As Integer
        Dim sidingNumberText = CStr(SidingNumberComboBox.SelectedItem)
        If sidingNumberText = "NDS" Then
            sidingNumber = 0
        Else
            sidingNumber = CInt(sidingNumberText)
        End If

        Dim selCarTypeID = CInt(intcarlist(CarTypeListBox.SelectedIndex).TypeID)

        Dim carLoad = carLoadLookup(AvailableLoadsListBox.SelectedIndex)

        ' Keyed by (siding, type ID) and overwrites any earlier choice; "<None>" stores the null
        ' load.
        F_FYMMapDraw.defaultCarLoads.Item(Tuple.Create(sidingNumber, selCarTypeID)) = carLoad

        ' Redraws the defaults, which also resets the car type selection to the first row.
        updatelb1()
    End Sub

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        F_FYMMapDraw.bolsavecomm = True
        Me.Close()
    End Sub
End Class
End Namespace
