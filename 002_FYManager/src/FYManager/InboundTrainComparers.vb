Namespace FYManager
''' <summary>
''' The orders of InboundTrainsForm's list. Names are spelt as the form calls them.
''' </summary>
''' <remarks>.trn files come before .tr1 files.</remarks>
Public Class InboundsByTr1Comprarer
    Implements IComparer(Of InboundTrain)

    Public Function Compare(x As InboundTrain, y As InboundTrain) As Integer Implements IComparer(Of InboundTrain).Compare
        Return x.IsTr1File.CompareTo(y.IsTr1File)
    End Function
End Class

Public Class InboundsByExitComprarer
    Implements IComparer(Of InboundTrain)

    Public Function Compare(x As InboundTrain, y As InboundTrain) As Integer Implements IComparer(Of InboundTrain).Compare
        Return x.ExitNumber.CompareTo(y.ExitNumber)
    End Function
End Class

Public Class InboundsByFilenameComparer
    Implements IComparer(Of InboundTrain)

    Public Function Compare(x As InboundTrain, y As InboundTrain) As Integer Implements IComparer(Of InboundTrain).Compare
        Return String.Compare(x.Filename, y.Filename, StringComparison.OrdinalIgnoreCase)
    End Function
End Class

Public Class InboundsByNameComparer
    Implements IComparer(Of InboundTrain)

    Public Function Compare(x As InboundTrain, y As InboundTrain) As Integer Implements IComparer(Of InboundTrain).Compare
        Return String.Compare(x.TrainName, y.TrainName, StringComparison.CurrentCultureIgnoreCase)
    End Function
End Class

''' <remarks>By age in days, so the form's descending order puts the oldest first.</remarks>
Public Class InboundsByAgeComparer
    Implements IComparer(Of InboundTrain)

    Public Function Compare(x As InboundTrain, y As InboundTrain) As Integer Implements IComparer(Of InboundTrain).Compare
        Return x.DaysOld.CompareTo(y.DaysOld)
    End Function
End Class
End Namespace
