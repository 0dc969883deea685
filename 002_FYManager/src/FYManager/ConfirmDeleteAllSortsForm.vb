Namespace FYManager
''' <summary>
''' Confirms clearing every sort. OK confirms; the buttons carry the DialogResult. The same
''' instance is shown again each time, so it keeps no state.
''' </summary>
Public Class ConfirmDeleteAllSortsForm

End Class
End Namespace
