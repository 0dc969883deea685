Namespace FYManager
Partial Public Class TrainInformationWindow
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

#Region "Variables"

    ''' <summary>
    ''' Shared fields keep one copy across all windows and outlive any single window.
    ''' </summary>
    Public Shared strmapspecific As String = Nothing

    Public Shared locoChangerName As String = Nothing

    Public Shared trainIsFromMap As Boolean = False

    Public Shared iblknum As Integer = 0

    ''' <summary>
    ''' Bounds are upper indices, so each of these four arrays holds 11 slots, 0 through 10.
    ''' </summary>
    Public Shared iYardBlk(10) As Integer

    Public Shared istblk(10) As Integer

    Public Shared indblk(10) As Integer

    Public Shared strBlkNotes(10) As String

    ''' <summary>
    ''' TSARRoute that was manually set by the user.
    ''' </summary>
    Public Shared overwrittenTSARRoute As FYMCommon.TSARRoute = Nothing

    ''' <summary>
    ''' The Loco being displayed in the Locomotive Information Form.
    ''' </summary>
    Public Shared PaintEngineForm_Loco As FYMCommon.Locomotive = Nothing

    ''' <summary>
    ''' The Caboose being displayed in the Caboose Information Form.
    ''' </summary>
    Public Shared PaintEngineForm_Caboose As FYMCommon.Caboose = Nothing

    ''' <summary>
    ''' The tab index selected the last time the bottom right tab was changed.
    ''' </summary>
    Public Shared lastSelectedTabBottomRight As Integer = -1

#End Region

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on explicit dispose, not from the finalizer.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in either case so the base form frees its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
