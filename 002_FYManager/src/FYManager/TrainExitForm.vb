Namespace FYManager
''' <summary>
''' Shown when the map window's TrainToExit reaches exit currentExitNumber. The player picks where
''' the train goes, what happens to it and its exit speed; the answer goes to
''' F.ReturnedTrainExitData, which the map window passes to DoExit. Closing the window without OK
''' cancels the exit (AbortExit).
''' </summary>
Public Class TrainExitForm

    Private F_FYMMapDraw As fymmapdraw
    Private ReadOnly listedConnections As New List(Of MapConnection)

    ''' <summary>
    ''' The speed choices in SpeedComboBox order.
    ''' </summary>
    Private ReadOnly speeds As FYMConstants.TrainExitSpeed() = {
        FYMConstants.TrainExitSpeed.Current, FYMConstants.TrainExitSpeed.Speed60, FYMConstants.TrainExitSpeed.Speed50,
        FYMConstants.TrainExitSpeed.Speed40, FYMConstants.TrainExitSpeed.Speed30, FYMConstants.TrainExitSpeed.Speed20,
        FYMConstants.TrainExitSpeed.Speed15}

    Public Sub New(ByVal F_FYMMapDraw As fymmapdraw)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.F_FYMMapDraw = F_FYMMapDraw
    End Sub

    Private Sub TrainExitForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim exitNumber As Integer = F_FYMMapDraw.currentExitNumber
        TrainLabel.Text = F_FYMMapDraw.TrainToExit.Name & " has reached exit " & exitNumber & ". Next map:"
        For Each con As MapConnection In F.CurrentMap.Connections
            If con.FromExit <> exitNumber Then Continue For
            listedConnections.Add(con)
            DestinationsListBox.Items.Add(con.ToMap.GetIDNameState() & " (exit " & con.ToExit & ")")
        Next
        If DestinationsListBox.Items.Count > 0 Then
            DestinationsListBox.SelectedIndex = 0
        Else
            ' An exit leading nowhere can only deliver locally or turn back.
            RideRadioButton.Enabled = False
            SendRadioButton.Enabled = False
            LocalRadioButton.Checked = True
        End If

        SpeedComboBox.Items.AddRange({"Current", "60 mph", "50 mph", "40 mph", "30 mph", "20 mph", "15 mph"})
        SpeedComboBox.SelectedIndex = 0

        F.ReturnedTrainExitData = New TrainExitData With {
            .FromMap = F.CurrentMap,
            .ToMap = F.CurrentMap,
            .FromExitID = exitNumber,
            .ToExitID = exitNumber,
            .ExitSpeed = FYMConstants.TrainExitSpeed.Current,
            .ExitCode = FYMConstants.TrainExitCode.AbortExit
        }
    End Sub

    Private Sub LocalRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles LocalRadioButton.CheckedChanged
        DoubleDeliveryCheckBox.Enabled = LocalRadioButton.Checked
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Dim exitData As TrainExitData = F.ReturnedTrainExitData
        ' A local delivery stays on this map: DoExit's CheckLocal and the saved train take ToMap.
        If DestinationsListBox.SelectedIndex >= 0 AndAlso Not LocalRadioButton.Checked Then
            Dim con As MapConnection = listedConnections(DestinationsListBox.SelectedIndex)
            exitData.ToMap = con.ToMap
            exitData.ToExitID = con.ToExit
            exitData.IsReverseConn = con.IsReverseConn
            exitData.IsFerryConn = con.IsFerryConn
        End If
        exitData.ExitSpeed = speeds(SpeedComboBox.SelectedIndex)
        If RideRadioButton.Checked Then
            exitData.ExitCode = FYMConstants.TrainExitCode.RideToNextMap
        ElseIf SendRadioButton.Checked Then
            exitData.ExitCode = FYMConstants.TrainExitCode.SaveToHD
        ElseIf LocalRadioButton.Checked Then
            exitData.ExitCode = FYMConstants.TrainExitCode.LocalDelivery
            exitData.LDDoubleStateChange = DoubleDeliveryCheckBox.Checked
        ElseIf StayRadioButton.Checked Then
            exitData.ExitCode = FYMConstants.TrainExitCode.ForceStayInMap
        Else
            exitData.ExitCode = FYMConstants.TrainExitCode.AbortExit
        End If
        F.ReturnedTrainExitData = exitData
        Me.Close()
    End Sub

End Class
End Namespace
