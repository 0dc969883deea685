' Fills a caller-supplied array of Direct3D position-coloured vertices with line segments for the
' yard map, two vertices per line. DrawTrack writes one segment for each visible track section.
' DrawSwitches writes each switch's active leg and lever, then, when enabled, each common leg.
' Both methods take the write cursor i1 and the line counter inumlines by reference, so calls can
' be chained and each one continues where the previous one stopped. The array must already hold
' every vertex written; an undersized array raises IndexOutOfRangeException. Colours come from
' colorData entries, latch and turntable selection state, the hump direction on F, and
' switched-road state.
Imports Microsoft.DirectX.Direct3D

Imports FYMCommon.GameData

Namespace FYManager
Partial Public Class fymmapdraw
    Inherits FYMCommon.GameViewForm

    'fill in vertix information for lines, returns number of lines added
    Private Sub DrawTrack(gfxLineData() As CustomVertex.PositionColored, ByRef i1 As Integer, ByRef inumlines As Integer)
        Dim aSection As FYMCommon.TrackSection
        Dim idx As Integer
        ' A hidden section is drawn only when bolshowhidden is set and the section is not
        ' isolated, and highways are never drawn here. Each section that is drawn adds exactly two
        ' vertices and one line, so i1 advances by twice the lines added.
        For Each aSection In trackSections.Values
            'don't draw if hidden (unless ctrl pressed)
            If aSection.IsHidden AndAlso ((Not bolshowhidden) OrElse aSection.IsIsolatedSection) Then Continue For

            'if this is a highway, skip it
            If aSection.IsHighway Then Continue For

            'TT special case
            If aSection.IsTurntable Then
                ' Linear search for the turntable slot whose TTtrack entry equals this section's
                ' id. Setting itelly to numTurntables ends the loop after the first match, so with
                ' numTurntables = 3 and TTtrack(2) = id, idx becomes 2. If nothing matches, idx
                ' keeps the value from an earlier section, or 0 on the first.
                For itelly = 1 To numTurntables
                    If aSection.id = TTtrack(itelly) Then
                        idx = itelly
                        itelly = numTurntables
                    End If
                Next itelly
                ' Turntable end points come from the per-slot ittx1/itty1 arrays at idx rather
                ' than from the section's display coordinates.
                gfxLineData(i1).X = ittx1(idx)
                gfxLineData(i1).Y = itty1(idx)
            Else
                gfxLineData(i1).X = aSection.X1Display
                gfxLineData(i1).Y = aSection.Y1Display
            End If
            ' Every vertex written here uses Z = 1.0, so all lines lie in the same plane.
            gfxLineData(i1).Z = 1.0F
            ' Colour precedence for the first vertex: latched first (either latch id while rlatch
            ' > 0), then the selected turntable, else the section's colorData entry. The hump
            ' check below runs afterwards and overrides whichever was chosen.
            If (aSection.id = ilatch1 And rlatch > 0) OrElse
               (aSection.id = ilatch2 And rlatch > 0) Then 'If this is latched show in different colour
                gfxLineData(i1).Color = Color.CornflowerBlue.ToArgb
            ElseIf (aSection.IsTurntable AndAlso aSection.id = TTtrack(ittselect)) Then
                gfxLineData(i1).Color = Color.SkyBlue.ToArgb
            Else
                'use section colour to draw line
                gfxLineData(i1).Color = colorData.colour(aSection.SectionColorID).ToArgb
            End If
            If aSection.IsHump Then 'If this is a hump show in different colour
                'Depending if this is the shunt direction or not, the colour has to be changed
                If F.bolsource Then 'Draws hump in reverse colour
                    gfxLineData(i1).Color = Color.Crimson.ToArgb
                Else
                    gfxLineData(i1).Color = Color.Cyan.ToArgb
                End If
            End If
            i1 += 1
            If aSection.IsTurntable Then 'TTrack Special case
                gfxLineData(i1).X = ittx2(idx)
                gfxLineData(i1).Y = itty2(idx)
            Else
                gfxLineData(i1).X = aSection.X2Display
                gfxLineData(i1).Y = aSection.Y2Display
            End If
            gfxLineData(i1).Z = 1.0F
            ' The same precedence is applied to the second vertex, except that a latched section
            ' ends in Pink, so its line shades from CornflowerBlue to Pink.
            If (aSection.id = ilatch1 AndAlso rlatch > 0) OrElse
               (aSection.id = ilatch2 AndAlso rlatch > 0) Then 'If this is latched show in different colour
                gfxLineData(i1).Color = Color.Pink.ToArgb
            ElseIf (aSection.IsTurntable AndAlso aSection.id = TTtrack(ittselect)) Then
                gfxLineData(i1).Color = Color.SkyBlue.ToArgb
            Else
                'use section colour to draw line
                gfxLineData(i1).Color = colorData.colour(aSection.SectionColorID).ToArgb
            End If
            If aSection.IsHump Then 'If this is a hump show in different colour
                'Depending if this is the shunt direction or not, the colour has to be changed
                If F.bolsource Then 'Draws hump in reverse colour
                    gfxLineData(i1).Color = Color.Crimson.ToArgb
                Else
                    gfxLineData(i1).Color = Color.Cyan.ToArgb
                End If
            End If
            i1 += 1
            ' One line is counted only after both of its vertices are written.
            inumlines += 1
        Next
    End Sub 'DrawTrack

    Private Sub DrawSwitches(gfxLineData() As CustomVertex.PositionColored, ByRef i1 As Integer, ByRef inumlines As Integer)
        ' Lever colours are read once before the loop: entry 5 for a switch in normal position,
        ' entry 6 otherwise. Legs use entry 2.
        Dim normalSwitchColour As Integer = colorData.colour(5).ToArgb
        Dim manualSwitchColour As Integer = colorData.colour(6).ToArgb
        For Each aSwitch As FYMCommon.Switch In switches.Values
            'draw switch tracks
            'draw active leg first
            Dim aTrackSection As FYMCommon.TrackSection = aSwitch.GetActiveLeg
            ' A leg is coloured OrangeRed only when the route view or switched-road recording is
            ' on and this switch's ID is in switchesSetBySwitchedRoad; every other case uses entry
            ' 2.
            gfxLineData(i1).X = aTrackSection.X1Display
            gfxLineData(i1).Y = aTrackSection.Y1Display
            gfxLineData(i1).Z = 1.0F
            If bolviewrou OrElse isSwitchedRoadRecordingActive Then
                If switchesSetBySwitchedRoad.Contains(aSwitch.switchID) Then
                    gfxLineData(i1).Color = Color.OrangeRed.ToArgb
                Else
                    gfxLineData(i1).Color = colorData.colour(2).ToArgb
                End If
            Else
                gfxLineData(i1).Color = colorData.colour(2).ToArgb
            End If
            i1 += 1
            gfxLineData(i1).X = aTrackSection.X2Display
            gfxLineData(i1).Y = aTrackSection.Y2Display
            gfxLineData(i1).Z = 1.0F
            If bolviewrou OrElse isSwitchedRoadRecordingActive Then
                If switchesSetBySwitchedRoad.Contains(aSwitch.switchID) Then
                    gfxLineData(i1).Color = Color.OrangeRed.ToArgb
                Else
                    gfxLineData(i1).Color = colorData.colour(2).ToArgb
                End If
            Else
                gfxLineData(i1).Color = colorData.colour(2).ToArgb
            End If
            i1 += 1
            inumlines += 1

            'draw leveres
            gfxLineData(i1).X = aSwitch.leverX1
            gfxLineData(i1).Y = aSwitch.leverY1
            gfxLineData(i1).Z = 1.0F
            ' The lever's two vertices are written at i1 and i1 + 1 before i1 advances by 2. Each
            ' switch therefore adds four vertices and two lines in this loop.
            gfxLineData(i1 + 1).X = aSwitch.leverX2
            gfxLineData(i1 + 1).Y = aSwitch.leverY2
            gfxLineData(i1 + 1).Z = 1.0F
            If aSwitch.IsNormal Then
                gfxLineData(i1).Color = normalSwitchColour
                gfxLineData(i1 + 1).Color = normalSwitchColour
            Else
                gfxLineData(i1).Color = manualSwitchColour
                gfxLineData(i1 + 1).Color = manualSwitchColour
            End If
            i1 += 2
            inumlines += 1
        Next aSwitch

        'draw common leg
        If Options.BooleanOption("ShowCommonLeg") OrElse bolviewrou Then
            ' This second pass runs only when the ShowCommonLeg option or the route view is on. It
            ' appends two vertices and one line per switch after all active legs and levers. For
            ' example, 10 switches give 40 vertices and 20 lines, or 60 and 30 with common legs.
            For Each aSwitch As FYMCommon.Switch In switches.Values
                Dim aTrackSection As FYMCommon.TrackSection = aSwitch.commonLeg
                gfxLineData(i1).X = aTrackSection.X1Display
                gfxLineData(i1).Y = aTrackSection.Y1Display
                gfxLineData(i1).Z = 1.0F
                If bolviewrou OrElse isSwitchedRoadRecordingActive Then
                    If switchesSetBySwitchedRoad.Contains(aSwitch.switchID) Then
                        gfxLineData(i1).Color = Color.OrangeRed.ToArgb
                    Else
                        gfxLineData(i1).Color = colorData.colour(2).ToArgb
                    End If
                Else
                    gfxLineData(i1).Color = colorData.colour(2).ToArgb
                End If
                i1 += 1

                gfxLineData(i1).X = aTrackSection.X2Display
                gfxLineData(i1).Y = aTrackSection.Y2Display
                gfxLineData(i1).Z = 1.0F
                If bolviewrou Or isSwitchedRoadRecordingActive Then
                    If switchesSetBySwitchedRoad.Contains(aSwitch.switchID) Then
                        gfxLineData(i1).Color = Color.OrangeRed.ToArgb
                    Else
                        gfxLineData(i1).Color = colorData.colour(2).ToArgb
                    End If
                Else
                    gfxLineData(i1).Color = colorData.colour(2).ToArgb
                End If
                i1 += 1
                inumlines += 1
            Next
        End If
    End Sub 'DrawSwitches

End Class
End Namespace
