Namespace FYMCommon
''' <summary>
''' Values follow declaration order, so inserting an entry renumbers every later classification.
''' </summary>
Public Enum MapClassification

    'Yard counts as regional container yard
    MajorYard
    MediumYard
    SmallYard
    IMHub
    IMTerminal
    LargeIndustry
    MediumIndustry
    SmallIndustry
    Child
    Virtual
End Enum
End Namespace
