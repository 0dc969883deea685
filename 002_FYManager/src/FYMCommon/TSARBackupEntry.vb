Namespace FYMCommon
''' <summary>
''' The name, notes, blocks and TSAR of a train as it was before another train absorbed it, so
''' they can be put back on a train later.
''' </summary>
Public Class TSARBackupEntry

    Private Shared _nextID As Integer = 1

    Public ReadOnly Property id As Integer
    Public ReadOnly Property Name As String
    Public ReadOnly Property DescriptionAndBlockData As String
    Public ReadOnly Property TSARID As String
    Public ReadOnly Property TSARRoute As TSARRoute
    Public ReadOnly Property TSARAssigner As String
    Public ReadOnly Property TSARAssignmentDateString As String

    Public Sub New(ByVal train As Train)
        id = _nextID
        _nextID += 1
        Name = train.Name
        DescriptionAndBlockData = train.DescriptionAndBlockData
        TSARID = train.TSARID
        TSARRoute = train.TSARRoute
        TSARAssigner = train.TSARAssigner
        TSARAssignmentDateString = train.TSARAssignmentDateString
    End Sub

    ''' <summary>
    ''' Same name, TSAR, notes and blocks.
    ''' </summary>
    Public Function IsSameTrainAs(ByVal other As TSARBackupEntry) As Boolean
        Return other IsNot Nothing AndAlso other.Name = Name AndAlso other.TSARID = TSARID AndAlso other.DescriptionAndBlockData = DescriptionAndBlockData
    End Function

    Public Sub ApplyToTrain(ByVal train As Train)
        train.Name = Name
        train.ParseDescriptionAndBlockData(DescriptionAndBlockData)
        train.TSARID = TSARID
        train.TSARRoute = TSARRoute
        train.TSARAssigner = TSARAssigner
        train.TSARAssignmentDateString = TSARAssignmentDateString
    End Sub
End Class
End Namespace
