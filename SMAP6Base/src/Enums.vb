''' <summary>
''' Class of a property. Below 300 the classes of characteristics (10 constant, 20 variable, 30
''' interval or several values), from 300 up the document properties (file, custom, virtual, CAD).
''' Several spellings name one class and share its value.
''' </summary>
Public Enum PROP_CLASS
    NULL = 0
    unknown = 0
    not_spez = 0

    konstant = 10
    SINGLE_STATIC_VALUE = 10
    constSingleSmapProp = 10
    pcNUM_EDITABLE = 10
    CALC = 10
    variabl = 20
    SINGLE_VARIABLE = 20
    singleSmapProp = 20
    pcNUM_VARIABLE = 20
    SMAPVar = 20
    CHAR_VARIABLE = 20
    PARAMETRIC = 20
    intervall = 30
    constIntervalSmapProp = 30
    MULTI_VARIABLE = 30
    pcNUM_ADV = 30
    EXTENDED = 30
    MULTI_STATIC_VALUE = 40
    SYMBOL_STATIC_VALUE = 50
    SYMBOL_VARIABLE = 60
    SYMBOL_MULTI_VARIABLE = 70
    linked = 80
    from_db = 90
    auto_type = 100
    calculated = 110
    COMP = 120
    ENUMERAT = 130
    EXPRESS = 140
    [STRING] = 150
    ' The classes of the characteristics a part generated from the data base carries in its stream:
    ' single values, variables, and intervals (two values).
    TEXT = 10
    MULTI = 20
    LINK = 30
    PRP_VARIANT = 190
    IS_INTERNAL_TYP = 200
    CLASS_SEMANTIC = 210

    STD = 300
    STD_FILE = 300
    FILE = 300
    Smap = 300
    CLASS_SERV = 300
    PROP_CLASS_PARTNO = 310
    PROP_CLASS_DATE = 320
    CUSTOM = 400
    PLAIN_CUSTOM = 400
    PROP_CLASS_CUSTOM = 400
    CUSTOM_PROPERTIES = 400
    User = 400
    VIRTUAL = 500
    CAD = 600
    CAD_FILE = 600
    SYSTEM_SHEET = 700
    DOCUMENT = 710
    SYSTEM = 720
End Enum

''' <summary>Values as in the unit classes of AlleVia.Common.Units (Unit_Class).</summary>
Public Enum UNIT_CLASS
    unknown = -1
    none = 0
    UC_None = 0
    CLASS_NONE = 0
    PLAIN_STRING = 1
    ' A class of its own (not a length): its values keep no number (015's Category.ReadRestProps).
    Unit_Long = 2
    BOOL = 3
    NO = 3
    NULL = 4
    ANGLE = 5
    UC_AngleDegree = 5
    Time = 6
    UC_Time = 6
    LENGTH = 7
    LENGTH_CLASS = 7
    UC_LengthInch = 7
    MASS = 13
    PRESSURE_CLASS = 18
    PERCENT = 56
    DEC = 110
    NUMERIC = 110
    relative = 126
    custom = 127
    CUSTOM_UNIT = 127
    UC_UserDefined = 127
    ucCUST1 = 127
End Enum

''' <summary>
''' Units, numbered within their unit class as in AlleVia.Common.Units (Unit): the same number
''' means another unit in another class.
''' </summary>
Public Enum UNIT
    unknown = -1
    none = 0
    NL_none = 0
    EMPTY = 0
    UNITLESS = 0
    ' LENGTH
    METER = 1
    MILLIMETER = 2
    I2 = 2
    INCH = 3
    LU_Inch = 3
    FOOT = 4
    CENTIMETER = 5
    ' ANGLE
    DEG = 1
    AU_Degree = 1
    RAD = 2
    ' MASS
    GRAM = 1
    KILOGRAM = 2
    POUND = 4
    ' PRESSURE
    PASCAL = 1
    BAR = 2
    PSI = 3
    ' DEC
    DEC0 = 1
    ' PERCENT
    PERCENT = 1
    relative = 126
    custom = 127
    CU_CustomUnit = 127
End Enum

Public Enum VAL_FORMAT
    empty = 0
    GENERAL = 1
    FRACTION = 2
    INT = 3
    I2 = 4
    RANGE = 5
    vfBIN = 6
    str = 30
    [STRING] = 30
    string_ = 30
    IS_STR_VAL = 30
End Enum

''' <summary>Values as in AlleVia.Common.Units (Var_Type).</summary>
Public Enum VAR_TYPE
    EMPTY = 0
    INT = 3
    Float = 5
    [DOUBLE] = 5
    REAL = 5
    bool = 11
    [BOOLEAN] = 11
    [CHAR] = 30
    [STRING] = 30
    Dat = 64
    DATE_ = 64
    NUM_DATE = 64
End Enum

''' <summary>single and interval have the same significance; unknown holds no value yet.</summary>
Public Enum MULTI_VAL_CLASS
    unknown = 0
    NULL = 0
    EMPTY = 0
    [single] = 1
    EDITABLE = 1
    VALF = 1
    VARIABLE = 1
    ' A bolted-connection attribute (BCStream.BCItem) holds one value of each variant.
    LIST = 1
    interval = 2
    INRANGE = 2
    vector = 3
    DISTINCT = 3
    MIXED = 3
End Enum

<Flags()> Public Enum PROP_FLAG
    NONE = 0
End Enum

''' <summary>What DBProp.Synchronize did: nothing, added the property, or found it stored.</summary>
Public Enum SYNCHRONIZE_CMD
    NONE = 0
    ADDED = 1
    FOUND = 2
End Enum

''' <summary>
''' Status of a document in the DB. The review states run from IsReviewed (and SS_1OK) on, one
''' value per review alias.
''' </summary>
Public Enum STATUS
    NONE = 0
    ' A registered standard part whose file is not generated yet (PFCOM generates status 0).
    STD = 0
    OK = 1
    VALID = 3
    NOT_AVAILABLE = 4
    OutOfDate = 5
    OLD = 6
    Added = 7
    ReservedByMe = 8
    PENDING = 9
    COLLECTION_PENDING = 10
    APPROVED = 11
    IsFinal = 12
    NA = 13
    Initial = 14
    INDOCSYS = 15
    ENGINERING = 16
    FILE_NOT_FOUND = 17
    SMAP_IN_Nativ = 18
    SMAP_OUT_Nativ = 19
    SMAP_IN_Extern = 20
    SMAP_OUT_Ordered = 21
    unknown = 22
    IsReviewed = 30
    SS_1OK = 30
    Review_Approval_1 = 30
    Review_Initial = 46
    UNDEFINED = 47
    NOTEXISTS = 60
    ' No status yet: a new document, or a user document without its status property (Document.New,
    ' UserDocument.ResolveCustProps set -1).
    NOT_SET = -1
End Enum

Public Enum ADVANCED_STATUS
    undefined = 0
    RCO_ToCDMFromEng = 1
    RCO_ToEngFromCDM = 2
    RCO_ToCDMFromOut = 3
    RCO_ToOutFromCDM = 4
    REV_ToCDM = 5
    RCO_Done = 7
End Enum

''' <summary>
''' Attributes of a document record; the value is the column index in the document row (dsDoc).
''' </summary>
Public Enum DOCATTRIB
    FILEPATH = 0
    atPATH = 0
    FULLPATH = 0
    PARTNAME = 1
    atGUID = 2
    GUIDVer = 2
    SOURCEFILEPATH = 3
    REVISION = 4
    VERSION = 5
    atVERSION = 5
    STATUSID = 6
    PRIORITY = 7
    ID_Cat = 8
    atCATEGORY = 8
    ID_DOC = 9
    VARIANT_ID = 10
    o_ID_doc_orig = 11
    o_ID_doc_parent = 12
    DM_LinkFileName = 13
    LAS_REV = 14
    m_state = 15
    FILE_NAME = 16
    DOC_EXT = 17
End Enum

''' <summary>
''' Standard file properties; 1 to 8 are the ones every document has. SW_ID (the user) and CAD_ID (the
''' CAD system's company), which generation writes, follow the CAD (9 to 12) and virtual (13 to 18) ids.
''' </summary>
Public Enum FILE_ID
    FILENAME = 1
    FILENAMEEXT = 2
    FILEPATH = 3
    FILESHORTNAME = 4
    FILEDN = 5
    FILEDT = 6
    FILEMASS = 7
    TEMPLATENAME = 8
    SW_ID = 19
    CAD_ID = 20
End Enum

''' <summary>CAD properties; every document has 1 to 4 (item id, revision, name, section).</summary>
Public Enum CAD_ID
    NO_CAD_ID = 0
    ITEM = 1
    Cad_2 = 1
    ITEMREV = 2
    Cad_3 = 2
    ITEMTITLE = 3
    Cad_4 = 3
    ITEMSECTION = 4
    Herst_krz = 5
    Part_Number = 6
    Part_Type = 7
    CadParamText = 8
End Enum

''' <summary>Virtual properties (file name, extension, user, file dates); every document has 1 to 6.</summary>
Public Enum VIRTUAL_ID
    vcFILE_NAME = 1
    vcFILE_EXT = 2
    vID_OriginalDoc = 3
    PID_FAI = 3
    vcFILE_CREATEDATE = 4
    Date_создания = 4
    vcFILE_CHANGEDATE = 5
    Date_Mod = 5
    vcFILE_ACCESSDATE = 6
    Date_Приведения = 6
End Enum

Public Enum CAD_TYPE
    NONE = 0
    SolidEdge = 1
    INVENTOR = 2
    InvPart = 2
End Enum

Public Enum CAT_ID
    NONE = 0
    FRAME_PROFILE = 1
    cidPipeStream = 2
End Enum

Public Enum NORM_ID
    NONE = 0
End Enum

Public Enum CHAR_SET
    ANSI = 0
    CHARSET_1 = 1
    ASCII = 2
    aRus = 204
    aUNIC = 1200
End Enum

Public Enum FILE_SYSTEM
    LOCAL = 0
    Server = 1
    DEVIANT = 2
    SEFILE = 3
End Enum

Public Enum LinkType
    LNKBASIC = 1
    LNKINTERP = 2
End Enum

Public Enum GUID_AUTHORITY
    INVALID = 0
    MY = 1
    GUIDDB = 2
    SMAPDB = 3
    SMAP_CHECKING = 4
    SMAP_ASSIGNMENT = 5
End Enum

Public Enum GUID_DB
    INVALID = 0
    SQLITE = 1
    MSSQL = 2
    ORACLE = 3
End Enum

Public Enum GUID_TYPE
    GUIDA = 0
    CATEGORY_GUID = 1
    CAT = 1
    PROPERTY_GUID = 2
    PROP = 2
    MAIN_PROP = 2
    PART_GUID = 3
    PART = 3
    CUSTOM_GUID = 4
End Enum

''' <summary>Summary-information properties of a file, by their property id.</summary>
Public Enum StdFileProperty
    Title = 2
    Subject = 3
    Author = 4
    Keywords = 5
    Comments = 6
    Category = 18
    Manager = 14
    Company = 15
End Enum

Public Enum CadDocProperty
    DocumentNumber = 1
    RevisionNumber = 2
    ProjectName = 3
    Material = 4
End Enum

''' <summary>Kinds of property a DB row holds (SmapTyp).</summary>
Public Enum TID
    Custom = PROP_CLASS.CUSTOM
End Enum

''' <summary>Comparisons of a filter clause: =, &lt;&gt;, &lt;, &lt;=, &gt;, &gt;=, begins with, contains, like (wildcards).</summary>
Public Enum Comparation
    C0 = 0
    C1 = 1
    C2 = 2
    C3 = 3
    C4 = 4
    C5 = 5
    C6 = 6
    C7 = 7
    C8 = 8
End Enum
