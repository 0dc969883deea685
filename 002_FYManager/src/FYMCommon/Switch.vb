Namespace FYMCommon
''' <summary>
''' A switch at end A or end C of its common leg, sending trains from that end onto the normal or
''' the reverse leg. A new switch joins itself to that end of the common leg (switchEndA or
''' switchEndC). The lever is a short stroke beside the common leg near the joint; clicking near
''' its first point throws the switch.
''' </summary>
Public Class Switch
    Private Const LEVER_DISTANCE As Single = 12
    Private Const LEVER_LENGTH As Single = 8

    Public ReadOnly Property switchID As Integer
    Public ReadOnly Property commonLeg As TrackSection
    Public ReadOnly Property normalLeg As TrackSection
    Public ReadOnly Property reverseLeg As TrackSection
    Public ReadOnly Property IsNormal As Boolean
    Public ReadOnly Property leverX1 As Single
    Public ReadOnly Property leverY1 As Single
    Public ReadOnly Property leverX2 As Single
    Public ReadOnly Property leverY2 As Single

    Public Sub New(switchID As Integer, commonLeg As TrackSection, normalLeg As TrackSection, reverseLeg As TrackSection,
                   isEndA As Boolean, isNormal As Boolean)
        _switchID = switchID
        _commonLeg = commonLeg
        _normalLeg = normalLeg
        _reverseLeg = reverseLeg
        _IsNormal = isNormal

        Dim jointX, jointY, farX, farY As Single
        If isEndA Then
            commonLeg.switchEndA = Me
            jointX = commonLeg.X1 : jointY = commonLeg.Y1 : farX = commonLeg.X2 : farY = commonLeg.Y2
        Else
            commonLeg.switchEndC = Me
            jointX = commonLeg.X2 : jointY = commonLeg.Y2 : farX = commonLeg.X1 : farY = commonLeg.Y1
        End If
        ' Unit vector from the joint along the common leg, and the lever across it.
        Dim length As Single = commonLeg.Length
        Dim ux, uy As Single
        If length > 0 Then
            ux = (farX - jointX) / length
            uy = (farY - jointY) / length
        End If
        Dim distance As Single = Math.Min(LEVER_DISTANCE, length / 2)
        _leverX1 = jointX + ux * distance
        _leverY1 = jointY + uy * distance
        _leverX2 = _leverX1 - uy * LEVER_LENGTH
        _leverY2 = _leverY1 + ux * LEVER_LENGTH
    End Sub

    Public Sub ChangeSwitch()
        _IsNormal = Not _IsNormal
    End Sub

    Public Sub ForceNormal()
        _IsNormal = True
    End Sub

    Public Sub ForceReverse()
        _IsNormal = False
    End Sub

    Public Function GetActiveLeg() As TrackSection
        Return If(IsNormal, normalLeg, reverseLeg)
    End Function

    Public Function GetInactiveLeg() As TrackSection
        Return If(IsNormal, reverseLeg, normalLeg)
    End Function

    ''' <summary>
    ''' (common, normal, reverse) section IDs: the same triple as (id, ConnA, ConnB) or (id, ConnC,
    ''' ConnD) of the section the switch stands on.
    ''' </summary>
    Public Function AsTuple() As Tuple(Of Integer, Integer, Integer)
        Return New Tuple(Of Integer, Integer, Integer)(commonLeg.id, normalLeg.id, reverseLeg.id)
    End Function
End Class
End Namespace
