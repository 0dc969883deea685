Namespace FYMCommon
''' <summary>
''' A track leaving FromMap at exit FromExit and entering ToMap at exit ToExit (FYMYards3.zip).
''' IsReverseConn: the train arrives facing the other way. IsFerryConn: a ferry crossing, which
''' counts no miles.
''' </summary>
Public Class MapConnection
    Public Property FromMap As MapData
    Public Property FromExit As Integer
    Public Property ToMap As MapData
    Public Property ToExit As Integer
    Public Property IsReverseConn As Boolean
    Public Property IsFerryConn As Boolean
End Class
End Namespace
