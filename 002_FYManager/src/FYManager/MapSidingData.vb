Imports FYMCommon

Namespace FYManager
Public Structure MapSidingData
    Dim MimSidingEntries As Dictionary(Of MapID, MIMSidingData)
End Structure

''' <summary>
''' The same allocations are kept twice, once keyed by siding number and once by CarTriplet. Update
''' each pair together so the two views match.
''' </summary>
Public Structure MIMSidingData
    Dim sidingNumbers As List(Of Integer)
    Dim sidingLoadCarAllocations As Dictionary(Of Integer, List(Of Integer))        'Siding number, list of CarTriplets
    Dim sidingUnloadCarAllocations As Dictionary(Of Integer, List(Of Integer))      'Siding number, List of CarTriplets
    Dim carLoadSidingsAvailable As Dictionary(Of Integer, List(Of Integer))         'CarTriplet, List of sidings available at source yard
    Dim carUnloadSidingsAvailable As Dictionary(Of Integer, List(Of Integer))       'CarTriplet, List of sidings available at destination yard
End Structure
End Namespace
