' Lets the user pick message recipients from the names in F.strYMnames, and preselects replyingTo
' if it is set. Assign replyingTo before the form loads, because it is read only in the Load
' handler. OK copies the selected names into MessagingSystemForm.selectedRecipients and returns
' DialogResult.OK. Cancel returns DialogResult.Cancel.
Namespace FYManager
Public Class MessagingSystemSendForm

    Public replyingTo As String = Nothing

    Private Sub MessagingSystemSendForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each name As String In F.strYMnames
            ' In Visual Basic, comparing a string with Nothing also matches "", so null and empty
            ' names are both skipped.
            If name = Nothing Then Continue For
            PlayerNameListBox.Items.Add(name)
        Next
        If Not IsNothing(replyingTo) Then SelectUser(replyingTo)
    End Sub

    Public Sub SelectUser(username As String)
        Dim TFObject As Object = Nothing
        For Each Item As Object In PlayerNameListBox.Items
            If CType(Item, String) = username Then TFObject = CType(Item, String)
        Next
        ' If no item matches, the selection is left unchanged.
        If Not IsNothing(TFObject) Then PlayerNameListBox.SelectedItem = TFObject
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        If PlayerNameListBox.SelectedItems.Count = 0 Then Return
        ' The list is cleared first so that names from an earlier selection are never kept.
        MessagingSystemForm.selectedRecipients.Clear()
        For Each item As String In PlayerNameListBox.SelectedItems
            MessagingSystemForm.selectedRecipients.Add(item)
        Next
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
