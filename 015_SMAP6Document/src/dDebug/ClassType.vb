' Lists document, array, category and property-array class kinds in the dDebug namespace.
Imports SMAP6.Document
Namespace Global.dDebug
Public Enum ClassType
    Document
    File_Document
    DB_Document
    [STD_Document]
    USER_Document
    DocArray
    DB_DocArray
    I_LinkArray
    Category
    CatDict
    PropArray
    CatPropArray
    PropArray_Online
    CatPropArray_Online
End Enum
End Namespace
