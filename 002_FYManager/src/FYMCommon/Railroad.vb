Namespace FYMCommon
''' <summary>
''' A railroad's reporting mark, e.g. "BNSF". An empty mark belongs to railroad 0 (no railroad).
''' </summary>
Public Class ReportingMark

    Public ReadOnly Property Mark As String

    Public Sub New(ByVal mark As String)
        Me.Mark = If(mark, "")
    End Sub

    Public Overrides Function ToString() As String
        Return Mark
    End Function
End Class

''' <summary>
''' One railroad of the world (FYMYards.zip). Name is the reporting mark; FullName the long name.
''' Two Railroad objects are equal when their IDs are.
''' </summary>
Public Class Railroad

    Public Property ID As Integer
    Public Property FullName As String = ""
    Public Property Mark As ReportingMark = New ReportingMark("")
    ''' <summary>
    ''' Set while reading FYMYMRR.zip for the first railroad listed against a map.
    ''' </summary>
    Public Property IsMapOwningRailroad As Boolean

    Public ReadOnly Property Name As String
        Get
            Return If(Mark Is Nothing, "", Mark.ToString())
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Name
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim other = TryCast(obj, Railroad)
        Return other IsNot Nothing AndAlso other.ID = ID
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return ID
    End Function

    Public Shared Operator =(ByVal a As Railroad, ByVal b As Railroad) As Boolean
        If a Is Nothing OrElse b Is Nothing Then Return a Is b
        Return a.ID = b.ID
    End Operator

    Public Shared Operator <>(ByVal a As Railroad, ByVal b As Railroad) As Boolean
        Return Not a = b
    End Operator
End Class

''' <summary>
''' IDs of the railroads the car statistics count in their own columns (other IDs go to "other").
''' </summary>
Public Enum Railroads
    Canadian_National = 6
    CSX = 7
    BNSF_Consolidated = 9
    Norfolk_Southern = 12
    Kansas_City_Southern = 19
    Canadian_Pacific = 34
    BNSF_Intermodal = 41
End Enum

''' <summary>
''' IDs of the railroads the hump statistics count in their own columns.
''' </summary>
Public Enum RailroadID
    PullmanPioneer = 50
    IllinoisCentral = 51
    SantaFe = 52
    RockIsland = 53
    SouthernPacificLines = 54
    UnionPacificRailroad = 55
    AngloCanadianChemicalCorporation = 56
End Enum
End Namespace
