' The project's tests (tests/Tests.vbproj, assembly FYMTests) reach the Friend train file types
' (LoadTrainFile, OptionalResult, RepairAssigner and the others).
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("FYMTests")>
