' Collects From and To text in a dialog and reports the outcome to the passed fymmapdraw through
' its createNewSwitchedRoad flag. Each text change re-checks both boxes, so OK is enabled only
' when neither box is empty or contains a colon; Cancel sets the flag False.
Namespace FYManager
Public Class CreateSwitchedRoadForm
    Dim F_FYMMapDraw As fymmapdraw
    Public Sub New(F_FYMMapDraw As fymmapdraw)
        InitializeComponent()
        Me.F_FYMMapDraw = F_FYMMapDraw
    End Sub
    Private Sub CancelButton_Click(sender As System.Object, e As System.EventArgs) Handles CancelButton.Click
        F_FYMMapDraw.createNewSwitchedRoad = False
        Me.Close()
    End Sub
    Private Sub OKButton_Click(sender As System.Object, e As System.EventArgs) Handles OKButton.Click
        ' These checks repeat CheckTextOK's rules, so the flag is True only for two non-empty,
        ' colon-free texts: "A" and "B" give True, while "A:1" gives False.
        If IsNothing(FromTextBox.Text) Or FromTextBox.Text = "" Or (FromTextBox.Text.Contains(":")) Then
            F_FYMMapDraw.createNewSwitchedRoad = False
        ElseIf IsNothing(ToTextBox.Text) Or ToTextBox.Text = "" Or (ToTextBox.Text.Contains(":")) Then
            F_FYMMapDraw.createNewSwitchedRoad = False
        Else
            F_FYMMapDraw.createNewSwitchedRoad = True
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' With From set to "X" and To left empty, OK stays disabled.
    ''' </summary>
    Private Sub CheckTextOK(ByVal text As String)
        ' Each box passes its own text; both boxes must hold valid text before OK is enabled.
        If IsNothing(text) Or text = "" Or (text.Contains(":")) Or FromTextBox.Text = "" Or FromTextBox.Text.Contains(":") Or ToTextBox.Text = "" Or ToTextBox.Text.Contains(":") Then
            OKButton.Enabled = False
        Else
            OKButton.Enabled = True
        End If
    End Sub

    Private Sub FromTextBox_TextChanged(sender As Object, e As System.EventArgs) Handles FromTextBox.TextChanged
        CheckTextOK(FromTextBox.Text)
    End Sub

    Private Sub ToTextBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles ToTextBox.TextChanged
        CheckTextOK(ToTextBox.Text)
    End Sub
End Class
End Namespace
