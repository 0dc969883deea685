' Holds three helper classes: a list-box item that shows a name but compares by integer ID, a road
' record whose switch entries are read from and written to a colon-separated line, and a holder of
' Direct3D coloured-vertex arrays. SwitchedRoad keeps its entries private and hands out copies, so
' every change goes through AddOrEditSwitchEntry or RemoveSwitchEntryById. The vertex holder sizes
' its arrays from scene object counts plus fixed headroom, and the arrays only ever grow.
Imports Microsoft.DirectX
Imports FYMCommon

Namespace FYManager
Public Class ListBoxItemWithID
	Public Property Name As String
	Public Property ID As Integer

	Public Sub New(name As String, id As Integer)
		Me.Name = name
		Me.ID = id
	End Sub

	Public Overrides Function ToString() As String
		Return Name
	End Function

	''' <summary>
	''' Compares by ID against another item or a plain Integer, so an item can be matched to a
	''' stored ID. A Nothing left side, or any other type on the right, gives False.
	''' </summary>
	Public Shared Operator =(a As ListBoxItemWithID, b As Object) As Boolean
		If (a Is Nothing) Then Return False
		If (TypeOf b Is ListBoxItemWithID) Then Return a.ID = DirectCast(b, ListBoxItemWithID).ID
		If (TypeOf b Is Integer) Then Return a.ID = CType(b, Integer)
		Return False
	End Operator

	Public Shared Operator <>(a As ListBoxItemWithID, b As Object) As Boolean
		If (a Is Nothing) Then Return False
		If (TypeOf b Is ListBoxItemWithID) Then Return Not (a.ID = DirectCast(b, ListBoxItemWithID).ID)
		If (TypeOf b Is Integer) Then Return Not (a.ID = CType(b, Integer))
		Return True
	End Operator
End Class

Public Class SwitchedRoad
	Public Property FromName As String = "" '<< name of the road
	Public Property ToName As String = "" '<< name of the road
	Public Property RoadID As Integer
	Private ReadOnly _switches As List(Of SwitchedRoadEntry) '<< all the switches on this road

	Public ReadOnly Property SwitchEntries As List(Of SwitchedRoadEntry)
		Get
			'Returns a ShallowCopy of the switch entries - this is so that it is not directly added to, but via the AddOrEdit function
			Return New List(Of SwitchedRoadEntry)(_switches)
		End Get
	End Property

	Public Sub New(roadID As Integer)
		Me.RoadID = roadID
		_switches = New List(Of SwitchedRoadEntry)
	End Sub

	Public Sub New(roadID As Integer, fileLine As String)
		Me.New(roadID)
		LoadSwitchedRoadFromFile(fileLine)
	End Sub

	''' <summary>
	''' Reads FromName:ToName:count and then switchID/flag pairs from index 3 to the end of the
	''' line, so the stored count is not used. For example, "A:B:2:5:0:7:1" gives switch 5 with
	''' isNormal True and switch 7 with isNormal False.
	''' </summary>
	Private Sub LoadSwitchedRoadFromFile(fileLine As String)
		Dim splitData = SplitString.SplitColon(fileLine)
		_FromName = splitData(0)
		ToName = splitData(1)

		For i = 3 To splitData.Length - 1 Step 2
			'Create a new one
			Dim newEntry = New SwitchedRoadEntry With {
				.switchID = CType(splitData(i), Integer),
				.isNormal = Not CType(splitData(i + 1), Boolean)
			}

			_switches.Add(newEntry)
		Next
	End Sub

	''' <summary>
	''' Writes the same format that LoadSwitchedRoadFromFile reads, with flag "0" for normal and "1"
	''' otherwise, so a saved line reloads to the same entries.
	''' </summary>
	Public Function WriteSwitchedRoadLine() As String
		Dim ret = String.Format("{0}:{1}:{2}", FromName, ToName, _switches.Count)

		For Each s In _switches
			If s.isNormal Then
				ret &= String.Format(":{0}:{1}", s.switchID, "0")
			Else
				ret &= String.Format(":{0}:{1}", s.switchID, "1")
			End If
		Next

		Return ret
	End Function

	''' <summary>
	''' Removing and then appending moves an edited switch to the end of the list. Saved lines
	''' therefore list switches in the order they were last edited.
	''' </summary>
	Public Sub AddOrEditSwitchEntry(switchID As Integer, isNormal As Boolean)
		'Remove it if there is already a switch with this ID
		RemoveSwitchEntryById(switchID)

		'Add a new entry
		Dim switchEntry As New SwitchedRoadEntry With {
			.switchID = switchID,
			.isNormal = isNormal
		}

		_switches.Add(switchEntry)
	End Sub

	''' <summary>
	''' Returns the first entry whose ID matches, or Nothing if none does.
	''' </summary>
	Public Function GetSwitchEntryByID(switchID As Integer) As SwitchedRoadEntry
		For Each s In _switches
			If s.switchID = switchID Then Return s
		Next

		Return Nothing
	End Function

	Public Sub RemoveSwitchEntryById(switchID As Integer)
		Dim switchEntry = GetSwitchEntryByID(switchID)

		If Not IsNothing(switchEntry) Then _switches.Remove(switchEntry)
	End Sub

	Public Function GetRouteName() As String
		Return String.Format("{0} <--> {1}", FromName, ToName)
	End Function

	Public Function GetNumberOfSwitches() As Integer
		Return _switches.Count
	End Function
End Class

Public Class GraphicsVertexBuffers
	''' <summary>
	''' The counts start at -1 so that the constructor's calls with size 0 still allocate arrays.
	''' </summary>
	Private numLines As Integer = -1
	Private numPoints As Integer = -1
	Private numIMCranes As Integer = -1
	Private _lineData As Direct3D.CustomVertex.PositionColored()
	Private _pointData As Direct3D.CustomVertex.PositionColored()
	Private _imCraneLineData As Direct3D.CustomVertex.PositionColored()
	Private _imCranePointData As Direct3D.CustomVertex.PositionColored()

	'Interface
	Public ReadOnly Property LineData As Direct3D.CustomVertex.PositionColored()
		Get
			Return _lineData
		End Get
	End Property

	Public ReadOnly Property PointData As Direct3D.CustomVertex.PositionColored()
		Get
			Return _pointData
		End Get
	End Property

	Public ReadOnly Property IMCraneLineData As Direct3D.CustomVertex.PositionColored()
		Get
			Return _imCraneLineData
		End Get
	End Property

	Public ReadOnly Property IMCranePointData As Direct3D.CustomVertex.PositionColored()
		Get
			Return _imCranePointData
		End Get
	End Property

	Public Sub New()
		ResizeLines(0)
		ResizePoints(0)
		ResizeIMCranes(0)
	End Sub

	Public Sub Resize(numVehicles As Integer, numTrains As Integer, numTrackSections As Integer, numSwitches As Integer, numIMCranes As Integer, numMisc As Integer)
		' For example, 10 track sections, 2 switches, 3 vehicles and no misc items give
		' 20+12+30+0+4096 = 4158 line vertices. With 3 vehicles and 1 train, the point count is
		' 60+4+8+3 = 75.
		Dim numLines = (numTrackSections * 2) + (numSwitches * 6) + (numVehicles * 10) + (numMisc * 8) + 4096
		Dim p = (numVehicles * 20) + (numTrains * 4) + 8 + 3

		ResizeLines(numLines)
		ResizePoints(p)
		ResizeIMCranes(numIMCranes)
	End Sub

	''' <summary>
	''' A size not larger than the current one leaves the array as it is. ReDim without Preserve
	''' discards the old contents and creates size+1 elements.
	''' </summary>
	Private Sub ResizeLines(size As Integer)
		If Not size > numLines Then Exit Sub
		ReDim _lineData(size)
		numLines = size
	End Sub

	Private Sub ResizePoints(size As Integer)
		If Not size > numPoints Then Exit Sub
		ReDim _pointData(size)
		numPoints = size
	End Sub

	Private Sub ResizeIMCranes(size As Integer)
		If Not size > numIMCranes Then Exit Sub
		' Each crane gets 8 line-vertex slots and 4 point-vertex slots.
		ReDim _imCraneLineData(size * 8)
		ReDim _imCranePointData(size * 4)
		numIMCranes = size
	End Sub
End Class
End Namespace
