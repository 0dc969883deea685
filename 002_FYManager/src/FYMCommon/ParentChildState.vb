' Marks a map as a parent, a mapped child or a virtual child.
Namespace FYMCommon
Public Enum ParentChildState
    Parent
    MappedChild
    VirtualChild
End Enum
End Namespace
