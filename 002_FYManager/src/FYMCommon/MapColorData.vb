Imports System.IO

Namespace FYMCommon
''' <summary>
''' The colours the map window draws with, from the colour files in ColorFilesDirPath that the
''' main window and the colours form write: .gen (map colours, fonts and offsets of the label types,
''' car colours), .stp (states), .ycl (yards), .rrs (railroads), .crs (car types). A yard may have
''' its own files named by its map ID; the others come from FYMColours.*, and what no file gives
''' keeps its default. Colours are written "&amp;H" and the OLE colour in hex.
''' colour is indexed by TrackColorID and by the siding label codes 22 to 24; yardcolour by map ID
''' minus 1000; rrcolour by railroad ID minus 1; NewCarColour by car type ID.
''' </summary>
Public Class MapColorData
    Private Const DEFAULT_FILE_NAME As String = "FYMColours"

    Public colour(24) As Color
    Public Fontsize(8) As Integer
    Public xoffset(8) As Integer
    Public yoffset(8) As Integer
    Public CarColour(35) As Color
    Public statecolour(59) As Color
    Public yardcolour(8999) As Color
    Public rrcolour(500) As Color
    Public NewCarColour() As Color

    Public Sub New()
        SetDefaults()
    End Sub

    Private Sub SetDefaults()
        Dim mapColours As Color() = {
            Color.Silver, Color.White, Color.Yellow, Color.DimGray, Color.Gray, Color.LimeGreen, Color.Red,
            Color.Orange, Color.DeepSkyBlue, Color.Violet, Color.Lime, Color.Tomato, Color.Gold, Color.Aqua,
            Color.Magenta, Color.Khaki, Color.SkyBlue, Color.White, Color.White, Color.White, Color.White,
            Color.White, Color.Orange, Color.DeepSkyBlue, Color.Violet}
        mapColours.CopyTo(colour, 0)
        For i As Integer = 0 To 8
            Fontsize(i) = 1
            xoffset(i) = 0
            yoffset(i) = 0
        Next
        For Each colours As Color() In {CarColour, statecolour, yardcolour, rrcolour}
            For i As Integer = 0 To colours.Length - 1
                colours(i) = Color.White
            Next
        Next
        Dim maxTypeID As Integer = If(GameData.CarTypes.Count = 0, 0, GameData.CarTypes.Keys.Max())
        NewCarColour = New Color(Math.Max(63, maxTypeID)) {}
        For i As Integer = 0 To NewCarColour.Length - 1
            NewCarColour(i) = If(GameData.CarTypes.ContainsKey(i), GameData.CarTypes(i).DefaultColor, Color.White)
        Next
    End Sub

    ''' <summary>
    ''' The colours of the FYMColours.* files.
    ''' </summary>
    Public Sub ReadColorsINI()
        ReadYardColorsINI(-1)
    End Sub

    ''' <summary>
    ''' The colours for a yard: its own file of each kind where there is one, else FYMColours.*.
    ''' </summary>
    Public Sub ReadYardColorsINI(mapID As Integer)
        SetDefaults()
        ReadGeneral(FindFile(mapID, "gen"))
        ReadRows(FindFile(mapID, "stp"), Sub(row, key, c) statecolour(row + 1) = c)
        ReadRows(FindFile(mapID, "ycl"), Sub(row, key, c) yardcolour(CInt(key) - 1000) = c)
        ReadRows(FindFile(mapID, "rrs"), Sub(row, key, c) rrcolour(row) = c)
        ReadRows(FindFile(mapID, "crs"), Sub(row, key, c)
                                              If row >= NewCarColour.Length Then ReDim Preserve NewCarColour(row)
                                              NewCarColour(row) = c
                                          End Sub)
    End Sub

    Private Shared Function FindFile(mapID As Integer, extension As String) As String
        Dim yardFile As String = GameDataPaths.GetColorsFilepath(mapID & "." & extension)
        If mapID >= 0 AndAlso File.Exists(yardFile) Then Return yardFile
        Dim defaultFile As String = GameDataPaths.GetColorsFilepath(DEFAULT_FILE_NAME & "." & extension)
        If File.Exists(defaultFile) Then Return defaultFile
        Return Nothing
    End Function

    Private Shared Function IsColour(text As String) As Boolean
        Return text.StartsWith("&H")
    End Function

    Private Shared Function ParseColour(text As String) As Color
        Return ColorTranslator.FromOle(CInt(text))
    End Function

    ''' <summary>
    ''' Colour rows ("&amp;H..." or "key:&amp;H...") after the version and section lines, numbered
    ''' from 0.
    ''' </summary>
    Private Shared Sub ReadRows(filepath As String, setColour As Action(Of Integer, String, Color))
        If filepath Is Nothing Then Return
        Dim row As Integer = 0
        For Each line As String In File.ReadAllLines(filepath)
            Dim f As String() = SplitString.SplitColon(line)
            If Not IsColour(f(f.Length - 1)) Then Continue For
            setColour(row, f(0), ParseColour(f(f.Length - 1)))
            row += 1
        Next
    End Sub

    Private Sub ReadGeneral(filepath As String)
        If filepath Is Nothing Then Return
        Dim section As String = ""
        Dim row As Integer = 0
        For Each line As String In File.ReadAllLines(filepath)
            If line.StartsWith("<") Then
                section = line
                row = 0
                Continue For
            End If
            If line.Trim() = "" Then Continue For
            Select Case section
                Case "<MapColours>"
                    colour(row) = ParseColour(line)
                Case "<Fonts & Offsets>"
                    Dim f As String() = SplitString.SplitColon(line)
                    Fontsize(row) = CInt(f(0))
                    xoffset(row) = CInt(f(1))
                    yoffset(row) = CInt(f(2))
                Case "<CarColours>"
                    CarColour(row + 4) = ParseColour(line)
            End Select
            row += 1
        Next
    End Sub
End Class
End Namespace
