Namespace FYManager
''' <summary>
''' Asks whether to save before closing: Yes saves and closes, No closes, Cancel stays. The buttons
''' carry the DialogResult, so the class needs no code.
''' </summary>
Public Class CloseDialog

End Class
End Namespace
