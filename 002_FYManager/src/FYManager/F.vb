' Declares, as one part of the partial form class F, the process-wide state that the rest of the
' class works through: Shared fields for chat, version, date, map-connection, car-mark and
' setup-file data, a few Private constants, and the designer's menu items. Most fields are Shared,
' so every instance of F and any other code that reads F's fields sees a single copy. Assigning
' one of these fields anywhere changes it for every reader. Array and object fields start as
' Nothing, numeric fields as zero and Booleans as False until other code assigns them, so readers
' must allow for that order.
Imports System.IO
Imports FYMFileZip

Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class F
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------------------------------------------------------------- Global Variable Declarations ----------------------------------------------------------------------------------------------------------------------------
    Public Shared ilogon As Integer
    ''' <summary>
    ''' Being Shared, one chat client and one connection flag serve the whole process, and
    ''' isChatConnected reads False until something sets it.
    ''' </summary>
    Public Shared chatClient As FYMChat.ChatClient
    Public Shared isChatConnected As Boolean
    Public Shared chatHeaderLines As List(Of String)
    Public Shared StrYMaster() As String
    Public Shared strCurrentFile As String
    Public Shared intRoute As Integer

    ''' <summary>
    ''' Public Const values are copied into calling assemblies when they compile, so changing this
    ''' or NUM_CAR_TYPES means rebuilding those callers as well.
    ''' </summary>
    Public Const betaVersionNumber As Integer = 0
    Public Shared currentVersion As Version
    Public Shared versionString As String
    Public Shared strYMnames() As String
    Public Shared intYMnames As Integer
    ''' <summary>
    ''' Both names are Integer arrays because the parentheses sit on each name, and both stay
    ''' Nothing until they are sized.
    ''' </summary>
    Public Shared ithisyear(), iexpireday() As Integer
    Public Shared bolfromfile As Boolean
    Public Shared errnum As Integer
    Public Shared errtext As String

    Public Shared bolMapMinimised As Boolean
    Public Shared strdetector As String
    Public Shared strYMPropname() As String
    Public Shared strYMemail() As String
    Public Shared activemaptime As Single
    Public Const NUM_CAR_TYPES As Integer = 125

    Public Shared bolconnavail() As Boolean
    Public Shared inumconns As Integer
    Public Shared bolsavecheck As Boolean
    Public Shared icarsview As Integer
    Public Shared itrainview As Integer
    Public Shared infomap As Integer
    Public Shared bolitsfinished As Boolean
    Public Shared iambient As Integer
    ''' <summary>
    ''' Color is a structure, so this field starts as Color.Empty rather than Nothing.
    ''' </summary>
    Public Shared cChatcolor As System.Drawing.Color
    Public Shared inummess As Integer

    ''' <summary>
    ''' Private constants are visible to every part of the partial class F but not outside it.
    ''' </summary>
    Private Const strchatserver As String = "chatserver.example"
    Private Const strchatpassword As String = "CHAT_PASSWORD_PLACEHOLDER"
    Public Shared chatClientWindow As FYMChat.ChatWindow
    Public Shared bolauxstarted As Boolean
    Public Shared myMapsIDs() As Integer
    Public Shared iMyMaps As Integer
    Public Shared itoday As Integer
    Public Shared strRRState As String
    Public Shared ioffset As Integer
    ''' <summary>
    ''' Two String fields are declared on one line, and each starts as Nothing until assigned.
    ''' </summary>
    Public Shared strfiledownto, strheadertext As String
    Public Shared bolconnfiles As Boolean
    Public Shared currentConnMapID As Integer
    Public Shared iconnfiles() As Integer
    Public Shared conndates() As DateTime
    Public Shared inumcmaps As Integer
    Public Shared remotedate() As DateTime
    Public Shared iremote() As Integer

    Public Shared GameDataPaths As FYMCommon.GameDataPaths

    ''' <summary>
    ''' Each dictionary compares its String keys with the default comparer, which is ordinal and
    ''' case-sensitive, so keys that differ only in case become separate entries. All six stay
    ''' Nothing until they are created.
    ''' </summary>
    Public Shared iniFileInfoDict As Dictionary(Of String, SetupFileInfo)
    Public Shared TSARFileInfoDict As Dictionary(Of String, SetupFileInfo)
    Public Shared IMDBFileInfoDict As Dictionary(Of String, SetupFileInfo)
    Public Shared AutoDBFileInfoDict As Dictionary(Of String, SetupFileInfo)
    Public Shared connMapFileInfoDict As Dictionary(Of String, SetupFileInfo)
    Public Shared AllSetupFileInfoDict As Dictionary(Of String, SetupFileInfo)

    Public Shared idaynow As Integer
    Public Shared imthnow As Integer
    Public Shared iyearnow As Integer

    Public Shared opfiarr() As System.IO.FileInfo
    ''' <summary>
    ''' Each of these is an array whose elements are dictionaries from an Integer key to a List of
    ''' Integers, and both the array and each element must be created before use.
    ''' </summary>
    Public Shared IMDB() As Dictionary(Of Integer, List(Of Integer))
    Public Shared AutoDB() As Dictionary(Of Integer, List(Of Integer))
    Public Shared iactrn As Integer
    Public Shared iactrnAll As Integer

    Public Shared bolyardload As Boolean
    Public Shared icustom() As Integer
    Private Const strkey As String = "ENCRYPTION_KEY_PLACEHOLDER"
    ''' <summary>
    ''' Unlike most fields here, this one belongs to each instance, so a second F would hold its own
    ''' copy.
    ''' </summary>
    Private ikeyoffset() As Integer
    ''' <summary>
    ''' Because this field is Shared and WithEvents, assigning a new TSARForm to it moves any
    ''' Handles-bound handlers in F onto the new object.
    ''' </summary>
    Friend Shared WithEvents F_TSARForm As TSARForm
    ''' <summary>
    ''' Dim at class level makes these Private instance fields, not Shared ones.
    ''' </summary>
    Dim strfilepath, strdata As String
    ''' <summary>
    ''' These three arrays share a two-dimensional rank, while CarMarksNumEntries below is
    ''' one-dimensional.
    ''' </summary>
    Public Shared CarMarksEntries_ReportingMark(,) As String
    Public Shared CarMarksEntries_StartNumber(,) As Integer
    Public Shared CarMarksEntries_EndNumber(,) As Integer
    Public Shared CarMarksNumEntries() As Integer
    Public Shared ict() As Integer
    Public Shared ShowSort() As Integer
    Public Shared CarMarksCarTypeNames() As String
    Public Shared iMaxCarMark As Integer
    Public Shared defaultcarfiles() As String
    Public Shared bolnotrain As Boolean
    Public Shared carBlockColors() As System.Drawing.Color
    Const imAutoDBKey As String = "AUTODB_KEY_PLACEHOLDER"
    Public Shared fileTransferManager As FileTransferManager

    '-- Local object for components added with the Designer.
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Friend WithEvents lets methods in F bind to these menu items' events through Handles
    ''' clauses, and lets other code in the assembly reach the items.
    ''' </summary>
    Friend WithEvents Forum_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Help_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Help_HotKeys_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Help_PlayerNames_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Help_About_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Cars_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Cars_CreateCarMarks_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Cars_SetDefaultFiles_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadTutorialTrainsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowTutorialToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File_ConfirmYrdVersions_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InMapDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Map_InMapData_ExtractTrainsFromMapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Map_InMapData_RecoverLocalBackup_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Map_InMapData_RecoverServerBackupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Map_InMapData_ManuallyBackUpToServerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Map_Cars_CustomRailServiceToolStripMenuItem As ToolStripMenuItem
End Class
End Namespace
