Option Strict On
Option Explicit On

Imports FYManager
Imports System.Drawing

Namespace FYMCommon
Public Module VehicleUtilities

#Region " Enums "

    Public Enum ArticType
        Unarticulated
        None = Unarticulated

        'Helix containsone of each type for the purposes of animation. Vehicles with a typegroup of "5" have a
        'unit count of 5. Ride carfiles ("Helix_1A_GS3.car") use "_A" instead of "_1of5A".
        Artic5_Unit1of5_A
        Artic5_Unit2of5_E
        Artic5_Unit3of5_D
        Artic5_Unit4of5_C
        Artic5_Unit5of5_B


        'There are two articulation types used in the game as well. The following two types are used in models.
        'Vehicles with a typegroup of "Articulated3" have a unit count of 6, with 2 of group A, 2 of group B,
        '2 of group C. For passenger cars, the file names are the units of group A. The group B cars have
        '_1of2 appended to the name. The group C cars have _2of2 appended to the name. Passenger cars use
        'up to three letters instead of up to two.            
        Artic3_Unit1of3_A
        Artic3_Unit2of3_C
        Artic3_Unit3of3_B


        'Vehicles with a typegroup of "Articulated2" have a unit count of 4, with 2 of group A and 2 of group B.
        'For passenger cars, the files are the units of group A. The group B cars have "_1of1" appended to the
        'file name. Passenger cars use up to three letters instead of up to two.
        Artic2_Unit1of2_A
        Artic2_Unit2of2_B
    End Enum

#End Region

#Region " Methods "

    ''' <summary>
    ''' CreateVehicle compares against these one-letter codes exactly. Any other string throws.
    ''' </summary>
    Public Const VEHICLE_TYPE_FREIGHTCAR As String = "F"
    Public Const VEHICLE_TYPE_LOCOMOTIVE As String = "E"
    Public Const VEHICLE_TYPE_CABOOSE As String = "C"
    Public Const VEHICLE_TYPE_IMCRANE As String = "I"

    'Locomotive
    Public Const CAR_TYPE_ID_LOCOMOTIVE As Integer = 1

    'Caboose
    Public Const CAR_TYPE_ID_CABOOSE As Integer = 3

    'Intermodal Crane
    Public Const CAR_TYPE_ID_IMCRANE As Integer = 16

    Public Const MAX_LOCO_FUEL_MILES As Single = 3000.0

    Public Const MAX_CAR_HISTORY_LINES As Integer = 100
    Public Const MAX_LOCO_HISTORY_LINES As Integer = 500

    'Note: Not all of these will be used
    Public Function CreateVehicle(ByVal vehicleTypeString As String) As Vehicle
        ' Every call returns a new object. A string outside the four codes, Nothing included,
        ' reaches Case Else and throws.
        Select Case vehicleTypeString
            Case VEHICLE_TYPE_FREIGHTCAR
                Return New Car

            Case VEHICLE_TYPE_LOCOMOTIVE
                Return New Locomotive

            Case VEHICLE_TYPE_CABOOSE
                Return New Caboose

            Case VEHICLE_TYPE_IMCRANE
                Return New IntermodalCrane

            Case Else
                Throw New Exception("Unknown vehicle car type: '" & vehicleTypeString & "'")

        End Select

    End Function


    ''' <summary>
    ''' Only vehicle.TypeGroup is read, so the result is a new vehicle of the same kind. This throws
    ''' if vehicle is Nothing.
    ''' </summary>
    Public Function CreateVehicle(ByVal vehicle As Vehicle) As Vehicle
        Return CreateVehicle(vehicle.TypeGroup)

    End Function

    ''' <summary>
    ''' ToOle packs each colour with red in the low byte. The result is three "&amp;H" values joined
    ''' by colons, in argument order: "&amp;Ha:&amp;Hb:&amp;Hc".
    ''' </summary>
    Public Function FormatColorString(ByVal color1 As System.Drawing.Color, ByVal color2 As System.Drawing.Color, ByVal color3 As System.Drawing.Color) As String
        Dim colorStrParts() As String = {"", "", ""}

        Dim index As Integer = 0
        For Each col As System.Drawing.Color In New Drawing.Color() {color1, color2, color3}
            colorStrParts(index) = "&H" & ColorConvert.Hex(System.Drawing.ColorTranslator.ToOle(col))

            index += 1
        Next

        Return String.Join(":", colorStrParts)

    End Function

    ''' <summary>
    ''' prevVeh is expected to be the car just ahead of veh. Cars that are not articulated are
    ''' ignored, and they also close off any run before them.
    ''' </summary>
    Public Sub AddCarToArticCarset(ByVal veh As Vehicle, ByVal prevVeh As Vehicle)
        If Not veh.IsArticulated Then
            Exit Sub

        End If

        ' No reference to the new set is kept here. The next car reaches it only through
        ' prevVeh.ArticCarset.
        If IsNothing(prevVeh) OrElse Not prevVeh.IsArticulated Then
            'This is the first car in the artic carset
            Dim set1 As New ArticulatedCarset(veh)

        ElseIf veh.ArticUnitLength <> prevVeh.ArticUnitLength OrElse veh.CarType <> prevVeh.CarType Then
            'The previous vehicle is the end of the previous artic set. This car starts a new artic set
            prevVeh.ArticCarset.MarkCarsetCompleted()

            Dim set2 As New ArticulatedCarset(veh)

        Else
            'This car is in between artic units
            Dim artCarset As ArticulatedCarset = prevVeh.ArticCarset
            ' Split() with no arguments splits on whitespace. A name with one word cannot be
            ' checked against the reporting mark.
            Dim vehPrts() As String = veh.Name.Split()

            ' Middle units always join the current set, and so does an end unit whose name is one
            ' word.
            If Not veh.IsArticEndUnit OrElse vehPrts.Length < 2 Then
                artCarset.AddCar(veh)

            ElseIf veh.Name.Contains(artCarset.ReportingMark) Then
                artCarset.AddCar(veh)

            Else
                artCarset.MarkCarsetCompleted()

                Dim set3 As New ArticulatedCarset(veh)
            End If
        End If

    End Sub

#End Region

End Module
End Namespace
