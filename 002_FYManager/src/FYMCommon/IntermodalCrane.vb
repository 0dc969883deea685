' Models a vehicle whose name, description, horsepower, length and weight are fixed values, while
' type group and car type are assigned once in the constructor.
Option Strict On
Option Explicit On
Option Infer Off

Namespace FYMCommon
Friend NotInheritable Class IntermodalCrane
    Inherits Vehicle
    Private Const IM_CRANE_REPORTING_MARK As String = "IM Crane"
    Public Overrides ReadOnly Property TypeGroup As String
    Public Overrides Property CarType As CarType
    Public Overrides Property Name() As String
        Get
            Return MyBase.Name
        End Get
        Set(ByVal value As String)
            ' The incoming value is discarded, so every assignment, including the constructor's,
            ' stores the fixed mark instead.
            MyBase.Name = IM_CRANE_REPORTING_MARK
        End Set
    End Property
    Public Overrides ReadOnly Property HP As Integer
        Get
            Return 50
        End Get
    End Property
    Public Overrides ReadOnly Property Length As Integer
        Get
            Return 10
        End Get
    End Property
    Public Overrides ReadOnly Property Weight As Integer
        Get
            Return 2000
        End Get
    End Property

    ''' <summary>
    ''' TypeGroup is read-only, so this constructor is its only place of assignment.
    ''' </summary>
    Sub New()
        TypeGroup = "I"
        CarType = GameData.CarTypes(16)
        Name = IM_CRANE_REPORTING_MARK
    End Sub
    Public Overrides Function GetDescription() As String
        ' Returns the same constant as Name, so description and name always match.
        Return IM_CRANE_REPORTING_MARK
    End Function
End Class
End Namespace
