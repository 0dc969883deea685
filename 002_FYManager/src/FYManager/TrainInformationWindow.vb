Imports System.Drawing.Text
Imports System.Media
Imports FYMCommon
Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class TrainInformationWindow
    Inherits System.Windows.Forms.Form

    'Required by the Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DestinationTabPage As System.Windows.Forms.TabPage
    Friend WithEvents LoadsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents SidingNumComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents LoadComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents RemoveLoadButton As System.Windows.Forms.Button
    Friend WithEvents AssignLoadButton As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SetToPoolDestButton As System.Windows.Forms.Button
    Friend WithEvents ChangeSourceButton As System.Windows.Forms.Button
    Friend WithEvents SetToOriginDestButton As System.Windows.Forms.Button
    Friend WithEvents CRSButton As System.Windows.Forms.Button
    Friend WithEvents SetToHereDestButton As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents FilterDestOnlyByRRCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FilterDestOnlyByRRComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FilterDestOnlyInStateComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents OnlyInCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents YardListComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents UnassignedDestButton As System.Windows.Forms.Button
    Friend WithEvents RandomNxDestButton As System.Windows.Forms.Button
    Friend WithEvents Random1xDestButton As System.Windows.Forms.Button
    Friend WithEvents SpecificDestButton As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CarPoolTabPage As System.Windows.Forms.TabPage
    Friend WithEvents ShipperPoolRemoveButton As System.Windows.Forms.Button
    Friend WithEvents ShipperPoolAssignButton As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents RepairTabPage As System.Windows.Forms.TabPage
    Friend WithEvents CarRepairStatusLabel As System.Windows.Forms.Label
    Friend WithEvents EmergencyRepairLabel As System.Windows.Forms.Label
    Friend WithEvents RepairInPlaceButton As System.Windows.Forms.Button
    Friend WithEvents BufferCarRemoveButton As System.Windows.Forms.Button
    Friend WithEvents BufferCarAssignButton As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents AssignSpacerCarButton As System.Windows.Forms.Button
    Friend WithEvents RemoveSpacerCarButton As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents DedicatedServiceRemoveButton As System.Windows.Forms.Button
    Friend WithEvents DedicatedServiceAssignButton As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

#Region "Fields"
    ''' <summary>
    ''' Shared, so there is one Train for the whole class rather than one per window. Setting it
    ''' while another window is open replaces the value every window reads through this field.
    ''' </summary>
    Public Shared TrainInfoTrain As Train

    'flag to indicate whether or not to execute form-populating code

    'initial number of items in the locomotive and caboose combo boxes

    'a list of all possible valid* destinations for cars in the train

    ''' <summary>
    ''' Public and Shared, so any code can replace this array or change its elements. It is Nothing
    ''' until something assigns it, so check it before indexing or reading its Length.
    ''' </summary>
    Public Shared vehicleArticIDs As Integer()

#End Region

    ''' <summary>
    ''' Public Shared Integer that starts at 0 and is shared by all windows. Any code in the program
    ''' can overwrite it.
    ''' </summary>
    Public Shared intselection As Integer

    'declare private fields

    ''' <summary>
    ''' These four dialog fields are Shared, so every TrainInformationWindow refers to the same
    ''' instance of each. Assigning a new form to one of them detaches the Handles-bound event
    ''' handlers from the old form and attaches them to the new one.
    ''' </summary>
    Friend Shared WithEvents F_CarHistory As CarHistoryForm

    Friend Shared WithEvents F_TSARForm As TSARForm

    Friend Shared WithEvents F_ChangeCarSourceForm As ChangeCarSourceForm

    Friend Shared WithEvents F_AddBlock As AddBlockForm

#Region "Declarations"

    ''' <summary>
    ''' Every Public Shared field in this region holds one value for the whole class. A value left
    ''' behind by one window is still there when another window or dialog reads it, so reset these
    ''' before reuse.
    ''' </summary>
    Public Shared carTypeChangerCarType As Integer

    Private iunassign As Integer 'number of unassigned cars
    ''' <summary>
    ''' These arrays start as Nothing. Reading Length or indexing them before they are sized with
    ''' ReDim or assigned throws NullReferenceException.
    ''' </summary>
    Private istatecount() As Integer 'count of each state on the train
    Private istateorder() As Integer 'ordered list of those states
    Public Shared currentMap As MapData
    Private imapsonroute() As Integer 'list of maps containing destinations for cars on the train
    'integer flags for custom map filtering
    Public Shared ispecificmap As Integer

    Public Shared locoChangerType As LocoType

    Public Shared crsCarType As CarType

    Public Shared crsDestMap As MapData
    Public Shared crsCarLoad As CarLoad
    Public Shared crsPoolFlag As Integer 'Pool flag
    Public Shared crsSelectionScheme As CRSSelectionScheme 'Selection scheme

    ''' <summary>
    ''' Shared and Nothing until assigned, like the other arrays here. Check it before indexing.
    ''' </summary>
    Public Shared retainedMapID() As Integer

    Private iyval As Integer 'used for ordering state lists so they can be pumped into combo boxes

    Public Shared crsSourceMap As MapData
    ''' <summary>
    ''' Declares two Integer fields in one statement, and both start at 0. Zero is also a valid list
    ''' index, so the default value alone does not show whether either field has been set.
    ''' </summary>
    Private mapFocusedCarIndex, nextFocusedCarIndex As Integer
    Private bolmkfnt As Boolean
    Public Shared numMarksToGenerate As Integer
    ''' <summary>
    ''' Shared String array that is Nothing until assigned. Any code that reads it has to allow for
    ''' that.
    ''' </summary>
    Public Shared generatedReportingMarks As String()

    Public Shared carRenumberType As CarType

    Public Shared bolmodBlk As Boolean

#End Region


#Region "Variables"

    Private F_FYMMapDraw As FYMMapDraw 'form to illustrate the current route pictorially
    Private isTrainFromFile As Boolean

#End Region
End Class
End Namespace
