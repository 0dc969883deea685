Namespace FYMCommon
''' <summary>
''' A caboose, painted in a caboose scheme's three colours.
''' </summary>
Public Class Caboose
    Inherits Vehicle

    ''' <summary>
    ''' Groups every caboose under the caboose vehicle type.
    ''' </summary>
    Public Overrides ReadOnly Property TypeGroup As String
        Get
            Return VehicleUtilities.VEHICLE_TYPE_CABOOSE
        End Get
    End Property

    Public Property BaseColor As Color
    Public Property SecondColor As Color
    Public Property UnusedColor As Color

    ''' <summary>
    ''' The three colours are appended after the base line, joined by a colon, in the order Base,
    ''' Second, Unused.
    ''' </summary>
    Friend Overrides Function GetTypeIDLine() As String
        Return MyBase.GetTypeIDLine() & ":" & VehicleUtilities.FormatColorString(BaseColor, SecondColor, UnusedColor)
    End Function

    ''' <summary>
    ''' Stores the colours in the same order that GetTypeIDLine writes them.
    ''' </summary>
    Protected Overrides Sub SetColors(ByVal color1 As Color, ByVal color2 As Color, ByVal color3 As Color)
        BaseColor = color1
        SecondColor = color2
        UnusedColor = color3
    End Sub

    ''' <summary>
    ''' Colours are copied only when the target is also a Caboose; any other vehicle gets the base
    ''' properties alone.
    ''' </summary>
    Public Overrides Sub CopyPropertiesTo(ByVal target As Vehicle, ByVal includePosition As Boolean)
        MyBase.CopyPropertiesTo(target, includePosition)
        Dim targetCaboose = TryCast(target, Caboose)
        If targetCaboose IsNot Nothing Then targetCaboose.SetColors(BaseColor, SecondColor, UnusedColor)
    End Sub
End Class
End Namespace
