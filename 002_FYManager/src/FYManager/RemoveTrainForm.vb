' Confirmation dialog for removing a train. Remove writes the chosen option as a number into the
' drawing object's removeTrainFormResponse field. Cancel closes without writing, so that field
' keeps its earlier value.
Namespace FYManager
Public Class RemoveTrainForm

    ''' <summary>
    ''' Must be set before the form is shown, because Load reads its Name.
    ''' </summary>
    Public Property train As FYMCommon.Train

    Private F_FYMMapDraw As fymmapdraw

    Public Sub New(ByVal F_FYMMapDraw As fymmapdraw)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.F_FYMMapDraw = F_FYMMapDraw
    End Sub
    Private Sub removetrain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = train.Name
    End Sub

    Private Sub RemoveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click
        ' reserves .Dialogresult = System.windows.forms.DialogResult.OK

        If ByeExit1RadioButton.Checked Then F_FYMMapDraw.removeTrainFormResponse = 1
        If ByeInPlaceRadioButton.Checked Then F_FYMMapDraw.removeTrainFormResponse = 0
        If DeleteRadioButton.Checked Then F_FYMMapDraw.removeTrainFormResponse = 2

        Me.Close()
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        Me.Close()
    End Sub

End Class

End Namespace
