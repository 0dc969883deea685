' Lists the entries in F.tsarBackupEntries in reverse stored order and shows details for the
' selected one. A selection shows its origin and destination yard names, its notes and its train
' description. Copy stores the selected entry in F.selectedBackupEntry. Load resets that field to
' Nothing, so closing with Quit leaves no selection.
Imports FYMCommon

Namespace FYManager
Public Class TSARDataRecoveryForm

    Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Maps each list box index to its entry.
    ''' </summary>
    Private ReadOnly lookupDict As New Dictionary(Of Integer, TSARBackupEntry)

    Private Sub TSARDataRecoveryForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        lookupDict.Clear()
        TSARRecoveryListBox.Items.Clear()
        For Each bue As TSARBackupEntry In F.tsarBackupEntries.Values.Reverse
            ' The key is read before Add, so the first entry gets 0, the second 1, and so on,
            ' matching the item positions.
            lookupDict(TSARRecoveryListBox.Items.Count) = bue ' we rely on items being the same list here
            TSARRecoveryListBox.Items.Add(bue.Name)
        Next
        F.selectedBackupEntry = Nothing
        ' Setting the index from -1 to 0 raises SelectedIndexChanged, which fills the info box for
        ' the first entry.
        If TSARRecoveryListBox.Items.Count > 0 Then TSARRecoveryListBox.SelectedIndex = 0
    End Sub

    ' user changed selection, display backup info
    Private Sub TSARRecoveryListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TSARRecoveryListBox.SelectedIndexChanged
        TSARInfoTextBox.Clear()
        Dim idx = TSARRecoveryListBox.SelectedIndex
        If idx = -1 Then Return ' selection is cleared

        Dim bue As TSARBackupEntry = lookupDict(idx)
        Dim tsar As TSARRoute = bue.TSARRoute
        Dim route As String = ""
        Dim notes As String = ""
        ' Without a route, both the route and notes lines are empty, so the text starts with two
        ' blank lines.
        If tsar IsNot Nothing Then
            route = GameData.Maps(tsar.OriginYardID).GetNameState() + " - " + GameData.Maps(tsar.DestinationYardID).GetNameState()
            notes = tsar.Notes
        End If
        TSARInfoTextBox.Text = String.Join(Environment.NewLine, route, notes,
            Train.ExtractTrainDescriptionOnly(bue.DescriptionAndBlockData).Replace("~", Environment.NewLine))
    End Sub


    Private Sub QuitButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles QuitButton.Click
        Me.Close()
    End Sub

    Private Sub CopyButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyButton.Click
        Dim idx = TSARRecoveryListBox.SelectedIndex
        If idx = -1 Then Return
        ' Only this handler sets selectedBackupEntry to an entry.
        F.selectedBackupEntry = lookupDict(idx)
        Me.Close()
    End Sub


End Class
End Namespace
