Imports FYMCommon

Namespace FYManager
Public Class PaintEngineForm
    ''' <summary>
    ''' Slot 0 is the base colour, slot 1 the long hood or caboose second colour, and slot 2 the
    ''' short hood colour. For cabooses slot 2 is always Gray and is never saved.
    ''' </summary>
    Private iwcolor(2) As Color
    Private ithistime As Integer
    Private feetToMeters As Double = 0.3048
    Private liveryIndexLookup As New Dictionary(Of Integer, Integer)

    Private _IsCabooseMode As Boolean = False
    Public Property IsCabooseMode As Boolean
        Get
            Return _IsCabooseMode
        End Get
        Set(value As Boolean)
            _IsCabooseMode = value

            ' Cabooses use only two colours, so the third button is hidden. The list is rebuilt so
            ' that it shows only the liveries whose IsCaboose flag matches the mode.
            Color3Button.Visible = Not value
            PopulateLiveryBox()
        End Set
    End Property

    Private Sub fEnginePaint_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' F.icustom has to be loaded before it is copied into the colour dialog on the next line.
        GetCustomColours()

        'Set the form's custom colours to the custom colours from the external colour dialog
        ColorDialog1.CustomColors = F.icustom

        PopulateLiveryBox()

        If IsCabooseMode Then
            Dim selectedCaboose = GetSelectedCaboose()
            If IsNothing(selectedCaboose) Then
                ' With no vehicle, nothing is selected and no colours are loaded.
                Return
            End If

            iwcolor(0) = selectedCaboose.BaseColor
            iwcolor(1) = selectedCaboose.SecondColor
            iwcolor(2) = Color.Gray

            ' PopulateLiveryBox leaves nothing selected, so this assignment raises
            ' SelectedIndexChanged. That handler reloads the vehicle's colours, paints the preview
            ' and colours the buttons.
            LiveryListBox.SelectedIndex = 0
        Else
            Dim loco = GetSelectedLoco()
            If IsNothing(loco) Then
                Return
            End If

            iwcolor(0) = loco.BaseColor
            iwcolor(1) = loco.LongHoodColor
            iwcolor(2) = loco.ShortHoodColor

            LiveryListBox.SelectedIndex = 0
        End If

        ' Brings the dialog to the front once loading is finished.
        Me.Activate()
    End Sub

    Private Sub PopulateLiveryBox()
        liveryIndexLookup.Clear()
        LiveryListBox.Items.Clear()
        LiveryListBox.Items.Add("Current Livery")
        Dim i = 0
        For Each livery In F.locoColors
            If livery.IsCaboose = IsCabooseMode Then
                LiveryListBox.Items.Add(livery.Name)
                ' Row 0 is the fixed "Current Livery" entry, so preset rows start at 1. The value
                ' is the position in F.locoColors counted over all liveries, including the ones
                ' skipped by the filter. For example, if the first caboose livery is third in the
                ' list, row 1 maps to 2.
                liveryIndexLookup(LiveryListBox.Items.Count - 1) = i
            End If
            i += 1
        Next
    End Sub

    Private Function GetSelectedLoco() As Locomotive
        Return TrainInformationWindow.PaintEngineForm_Loco
    End Function

    Private Function GetSelectedCaboose() As Caboose
        Return TrainInformationWindow.PaintEngineForm_Caboose
    End Function

    Private Sub Draw()
        'If all is well, let's draw!
        If Not IsNothing(iwcolor(0)) AndAlso Not IsNothing(iwcolor(1)) AndAlso Not IsNothing(iwcolor(2)) Then
            If IsCabooseMode Then
                DrawCaboose()
            Else
                DrawLoco()
            End If
        End If
    End Sub

    Private Sub DrawLoco()
        'Declare variables
        Dim iGraphics As Graphics = Me.CreateGraphics()
        Dim ileng As Integer = 29

        ' The engine
        Dim ishine As Color = ColorTranslator.FromOle(&H808080)
        Dim iblack As Color = ColorTranslator.FromOle(0)
        Dim ipenn As New Pen(iblack, 1)
        Dim ipenng As New Pen(ishine, 11)
        Dim ipenc As New Pen(iwcolor(0), 1)
        Dim ipencc As New Pen(iwcolor(1), 1)
        Dim ipen020c As New Pen(iwcolor(2), 1) ' for UP "Armour Yellow" cabs 

        '======== Location ========='
        ' Positions are static, so only a horizontal offset is applied
        Dim ix As Integer = 15
        '==========================='

        'Draw Shine
        iGraphics.DrawLine(ipenng, 184 + ix, 128, 232 + ix, 128)
        iGraphics.DrawLine(ipenn, 185 + ix, 128, 231 + ix, 128)

        'Draw Cab
        iGraphics.DrawLine(ipenc, 194 + ix, 129, 221 + ix, 129)
        iGraphics.DrawLine(ipenc, 193 + ix, 128, 222 + ix, 128)
        iGraphics.DrawLine(ipenc, 194 + ix, 127, 221 + ix, 127)

        'Draw trim
        iGraphics.DrawLine(ipencc, 195 + ix, 128, 207 + ix, 128)

        'Armour Yellow line
        iGraphics.DrawLine(ipen020c, 214 + ix, 128, 220 + ix, 128)

        'Dispose
        ipenn.Dispose()
        ipenng.Dispose()
        ipenc.Dispose()
        ipencc.Dispose()
        ipen020c.Dispose()
        iGraphics.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a caboose, based on the engine's coordinates (not distinct from the engine)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DrawCaboose()
        'Declare variables
        Dim iGraphics As Graphics = Me.CreateGraphics()

        '======== Location ========='
        'Define the caboose's geometry for drawing
        Dim length As Integer = 24
        Dim xpos As Integer = 208
        Dim ypos As Integer = 128
        Dim trainWidth As Integer
        'Set the width of the train to be the length of an average brass caboose (assumed 50 feet)
        '50ft, in pixels
        trainWidth = 50 * feetToMeters / 2
        'Set the end pixels of the train
        Dim xStart As Integer = xpos - length
        Dim xEnd As Integer = xpos + length
        'Set the edge pixels of the train
        Dim leftEdge As Integer = xpos - (length - 1)
        Dim rightEdge As Integer = xpos + (length - 1)
        'Set the top and bottom pixels of the train
        Dim bottomEdge As Integer = xpos - trainWidth
        Dim topEdge As Integer = xpos + trainWidth
        'Set the pixel geometry of the cupola
        Dim leftCupola As Integer = bottomEdge - (bottomEdge - topEdge) / 2.5
        Dim rightCupola As Integer = topEdge - (topEdge - bottomEdge) / 3
        '==========================='

        ' The Caboose 
        Dim red As Color = ColorTranslator.FromOle(&H808080)
        Dim iblack As Color = ColorTranslator.FromOle(0)
        'Colour for a gray cupola
        Dim grayc As Color = ColorTranslator.FromOle(&HC0C0C0)
        Dim ipenn As New Pen(iblack, 1)
        Dim ipenng As New Pen(red, 5)
        Dim ipenc As New Pen(iwcolor(0), 1)
        Dim ipencc As New Pen(iwcolor(1), 1)

        'Draw Caboose shine
        iGraphics.DrawLine(ipenng, xStart, ypos, xEnd, ypos)
        iGraphics.DrawLine(ipenn, leftEdge, ypos, rightEdge, ypos)

        'Draw main body
        iGraphics.DrawLine(ipenc, bottomEdge, ypos + 1, topEdge, ypos + 1)
        iGraphics.DrawLine(ipenc, bottomEdge - 1, ypos, topEdge + 1, ypos)
        iGraphics.DrawLine(ipenc, bottomEdge, ypos - 1, topEdge, ypos - 1)

        'Draw caboose cupola
        iGraphics.DrawLine(ipencc, leftCupola, ypos, rightCupola, ypos)

        'Dispose
        ipenn.Dispose()
        ipenng.Dispose()
        ipenc.Dispose()
        ipencc.Dispose()
        iGraphics.Dispose()
    End Sub

    Private Sub SetButtonColors()
        Color1Button.BackColor = iwcolor(0)
        Color2Button.BackColor = iwcolor(1)
        Color3Button.BackColor = iwcolor(2)
    End Sub

    Private Sub Redraw(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Every Paint event draws the preview. The buttons are coloured only on the first one;
        ' after that, the livery and colour-button handlers keep them up to date.
        Draw()
        If ithistime = 0 Then
            SetButtonColors()
            ithistime = 1
        End If
    End Sub

    Private Sub LiveryListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LiveryListBox.SelectedIndexChanged
        'Current selected livery
        If LiveryListBox.SelectedIndex = 0 Then
            If IsCabooseMode Then
                'Revert to the caboose's current colors
                Dim selectedCaboose = GetSelectedCaboose()
                If IsNothing(selectedCaboose) Then
                    Return
                End If
                iwcolor(0) = selectedCaboose.BaseColor
                iwcolor(1) = selectedCaboose.SecondColor
                iwcolor(2) = Color.Gray
            Else
                'Revert to the engine's current colors
                Dim loco = GetSelectedLoco()
                If IsNothing(loco) Then
                    Return
                End If
                iwcolor(0) = loco.BaseColor
                iwcolor(1) = loco.LongHoodColor
                iwcolor(2) = loco.ShortHoodColor
            End If

            'Preset livery
        Else
            ' Row numbers must be translated through liveryIndexLookup, because the filtered list
            ' box rows do not line up with F.locoColors.
            Dim customLivery = F.locoColors(liveryIndexLookup(LiveryListBox.SelectedIndex))
            iwcolor(0) = customLivery.Color1
            iwcolor(1) = customLivery.Color2
            ' Presets give cabooses a fixed grey third colour, matching the value loaded for the
            ' current livery.
            If IsCabooseMode Then
                iwcolor(2) = Color.Gray
            Else
                iwcolor(2) = customLivery.Color3
            End If

        End If

        Draw()
        SetButtonColors()
    End Sub

    Private Sub Color1Button_Click(sender As Object, e As EventArgs) Handles Color1Button.Click
        ' The colour is applied only when the dialog returns OK, so cancelling it leaves the
        ' preview unchanged.
        If ColorDialog1.ShowDialog(Me) = DialogResult.OK Then
            iwcolor(0) = ColorDialog1.Color
            Draw()
            SetButtonColors()
        End If
    End Sub

    Private Sub Color2Button_Click(sender As Object, e As EventArgs) Handles Color2Button.Click
        If ColorDialog1.ShowDialog(Me) = DialogResult.OK Then
            iwcolor(1) = ColorDialog1.Color
            Draw()
            SetButtonColors()
        End If
    End Sub

    Private Sub Color3Button_Click(sender As Object, e As EventArgs) Handles Color3Button.Click
        If ColorDialog1.ShowDialog(Me) = DialogResult.OK Then
            iwcolor(2) = ColorDialog1.Color
            Draw()
            SetButtonColors()
        End If
    End Sub

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        'Retrieve the relevant train
        If IsCabooseMode Then
            Dim selectedCaboose = GetSelectedCaboose()
            ' Change colours in the engine structure
            If Not IsNothing(selectedCaboose) Then
                selectedCaboose.BaseColor = iwcolor(0)
                selectedCaboose.SecondColor = iwcolor(1)
            End If
        Else
            Dim loco = GetSelectedLoco()
            ' Change colours in the engine structure
            If Not IsNothing(loco) Then
                loco.BaseColor = iwcolor(0)
                loco.LongHoodColor = iwcolor(1)
                loco.ShortHoodColor = iwcolor(2)
            End If
        End If


        'Add the current colours to the list of custom colours
        F.icustom = ColorDialog1.CustomColors
        SaveCustomColours()
        Me.Close()
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        'Add the current colours to the list of custom colours
        F.icustom = ColorDialog1.CustomColors
        SaveCustomColours()
        Me.Close()
    End Sub
End Class
End Namespace
