''' <summary>
''' Enumerates the document operations, such as creating, importing, releasing, copying, opening and
''' plotting, with None first.
''' </summary>
Public Enum FunctionTypes
    None
    NewDoc
    ImportDoc
    ReleaseDoc
    UnreleaseDoc
    CopyDoc
    RevisionDoc
    VersionDoc
    ReregisterDoc
    RemoveDoc
    PlaceAndCopyDoc
    InvisibleDoc
    InvalidateDoc
    PlausibilityCheck
    OpenDoc
    PlotDoc
End Enum
