''' <summary>
''' Enumerates template suffix kinds, from None through PlaceAndPlausibility.
''' </summary>
Public Enum TemplateSuffixes
    None
    Template
    Create
    Import
    PlaceAndPlausibility
End Enum
