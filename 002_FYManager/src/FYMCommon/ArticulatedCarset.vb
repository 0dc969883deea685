Namespace FYMCommon
''' <summary>
''' The units of one articulated set, first to last as they stand in the train. Indexing with a
''' vehicle tells whether it belongs to the set (Nothing never does). Sets are built by
''' VehicleUtilities.AddCarToArticCarset.
''' </summary>
Public Class ArticulatedCarset

    Private ReadOnly _units As New List(Of Vehicle)

    ''' <summary>
    ''' Starts a set with its first unit.
    ''' </summary>
    Public Sub New(ByVal firstUnit As Vehicle)
        TrySetReportingMark(firstUnit.Name)
        AddCar(firstUnit)
    End Sub

    ''' <summary>
    ''' The mark and number the set's units share, e.g. "TTX 654321" for "TTX 654321 A".
    ''' </summary>
    Public Property ReportingMark As String = ""
    ''' <summary>
    ''' Set once a unit of another set has followed the last unit.
    ''' </summary>
    Public Property IsCompleted As Boolean

    Public ReadOnly Property ArticLength As Integer
        Get
            Return _units.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal veh As Vehicle) As Boolean
        Get
            Return veh IsNot Nothing AndAlso _units.Contains(veh)
        End Get
    End Property

    Public Sub AddCar(ByVal veh As Vehicle)
        _units.Add(veh)
        veh.ArticCarset = Me
    End Sub

    Public Sub MarkCarsetCompleted()
        IsCompleted = True
    End Sub

    ''' <summary>
    ''' Takes the mark from an end unit's name, the name without its unit letter. A name of one word
    ''' leaves the mark unchanged.
    ''' </summary>
    Public Sub TrySetReportingMark(ByVal unitName As String)
        Dim trimmed As String = unitName.Trim()
        Dim lastSpace As Integer = trimmed.LastIndexOf(" "c)
        If lastSpace > 0 Then ReportingMark = trimmed.Substring(0, lastSpace).Trim()
    End Sub

    ''' <summary>
    ''' The end unit nearer to the given unit in the set; the first unit on a tie.
    ''' </summary>
    Public Function GetEndUnit(ByVal veh As Vehicle) As Vehicle
        Dim index As Integer = _units.IndexOf(veh)
        If index > (_units.Count - 1) / 2 Then Return _units(_units.Count - 1)
        Return _units(0)
    End Function
End Class
End Namespace
