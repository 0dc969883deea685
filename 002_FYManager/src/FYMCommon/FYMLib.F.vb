Namespace FYMCommon
''' <summary>
''' The FYMLib members that read the main window F's shared data.
''' </summary>
Partial Public Module FYMLib
    Private Const CustomColoursFileName As String = "CustomColours.txt"
    Private _trainFileTracker As FYManager.TrainFileTracker

    ''' <summary>
    ''' The log of train file activity, kept in the trains folder; made on first use.
    ''' </summary>
    Public ReadOnly Property trainFileTracker As FYManager.TrainFileTracker
        Get
            If _trainFileTracker Is Nothing Then
                _trainFileTracker = New FYManager.TrainFileTracker(GameDataPaths.TrainsDirPath)
            End If
            Return _trainFileTracker
        End Get
    End Property

    ''' <summary>
    ''' Loads F.icustom, the colour dialogs' custom colours, from CustomColours.txt (one value a
    ''' line) in the colour files folder. Without the file F.icustom is left as it is.
    ''' </summary>
    Public Sub GetCustomColours()
        Dim filepath As String = GameDataPaths.GetColorsFilepath(CustomColoursFileName)
        If Not IO.File.Exists(filepath) Then Return
        FYManager.F.icustom = IO.File.ReadAllLines(filepath).Select(Function(line) CInt(line)).ToArray()
    End Sub

    Public Sub SaveCustomColours()
        IO.File.WriteAllLines(GameDataPaths.GetColorsFilepath(CustomColoursFileName),
                              FYManager.F.icustom.Select(Function(colour) CStr(colour)))
    End Sub

    ''' <summary>
    ''' The yardmaster text of a map as read from FYMYMRR.zip ("None" for no yardmaster). A
    ''' trailing "*" marks the map as open to new yardmasters; withoutAvailableMark drops it, which
    ''' leaves the plain name to compare with a username.
    ''' </summary>
    Public Function GetYMAtYardID(mapID As Integer, withoutAvailableMark As Boolean) As String
        Dim yardMaster As String = Nothing
        If mapID - 1000 <= FYManager.F.StrYMaster.GetUpperBound(0) Then yardMaster = FYManager.F.StrYMaster(mapID - 1000)
        If String.IsNullOrEmpty(yardMaster) Then yardMaster = "None"
        If withoutAvailableMark Then yardMaster = yardMaster.TrimEnd("*"c)
        Return yardMaster
    End Function
End Module
End Namespace
