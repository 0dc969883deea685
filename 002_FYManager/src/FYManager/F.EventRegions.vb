Imports FYMChat
Imports FYMCommon
Imports FYMWagonFile
Namespace FYManager
Partial Public Class F
    Inherits System.Windows.Forms.Form

#Region "Car Events"

#End Region

#Region "InMapData"

#End Region


#Region "Railroad Events"

#End Region

End Class
End Namespace
