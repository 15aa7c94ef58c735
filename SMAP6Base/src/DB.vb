' The SMAP data base (documents, categories, properties). The members are declared with the
' forms their callers use; their bodies over SQLite belong to the issue of the data base layer.
Namespace DB

    Public Class Executive
        Public Enum DBType
            SQLITE = 1
            MSSQL = 2
            ORACLE = 3
            DB_REMOTE_SHARED = 4
        End Enum
    End Class

    Public Class DBCannotConnectException
        Inherits MultiLangException
        Public Sub New(ByVal det As String)
            MyBase.New(det)
        End Sub
    End Class

    Public Class DBWrongVersionException
        Inherits MultiLangException
        Public Sub New(ByVal det As String)
            MyBase.New(det)
        End Sub
    End Class

    Public Class Administrative
        Public Shared Event NewDBInfo()
        Public Shared Event NewDatabase()

        Public Class DBInfo
            Public Shared ReadOnly Property HasUGSdb() As Boolean
                Get
                    Throw New NotImplementedException
                End Get
            End Property
            Public Shared Sub SetNewDBInfo(ByVal server As String, ByVal dbName As String, ByVal type As Executive.DBType, ByVal user As String, ByVal pwd As String)
                Throw New NotImplementedException
            End Sub
        End Class

        Public Shared Sub TestConn()
            Throw New NotImplementedException
        End Sub
        Public Shared Sub UseNewDBInfo()
            Throw New NotImplementedException
        End Sub
        Public Shared Sub OnNewSACLoaded()
            Throw New NotImplementedException
        End Sub
        Public Shared Sub DropTempTable(ByVal name As String)
            Throw New NotImplementedException
        End Sub
        Public Shared ReadOnly Property ReadPriority() As dsPrior
            Get
                Throw New NotImplementedException
            End Get
        End Property
        Public Shared Function RunSQLQuery(ByVal sql As String, ByRef result As DataTable) As Boolean
            Throw New NotImplementedException
        End Function
    End Class

    Public Class DBDoc
        Public Shared Event DocumentUpdated(ByVal D As I_SMAPDocument)
        Public Shared Event DocumentRemoved(ByVal id_doc As Integer)

        Public Shared Property _DeleteUGSrecord() As Boolean
            Get
                Throw New NotImplementedException
            End Get
            Set(ByVal value As Boolean)
                Throw New NotImplementedException
            End Set
        End Property

        Public Shared Function GetDoc(ByVal filePath As String, ByVal doc As I_SMAPDocument, ByVal attribs As DOCATTRIB()) As Boolean
            Throw New NotImplementedException
        End Function
        Public Shared Function GetDoc(ByVal id_doc As Integer, ByVal doc As I_SMAPDocument, ByVal attribs As DOCATTRIB()) As Boolean
            Throw New NotImplementedException
        End Function
        Public Shared Sub WriteDoc(ByVal doc As I_SMAPDocument)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub RemoveDoc(ByVal id_doc As Integer, ByVal bKillLinks As Boolean)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub UpdateStatus(ByVal id_doc As Integer, ByVal status As STATUS)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub SetDocVersion(ByVal id_doc As Integer, ByVal version As SmapVersion)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub onDocAdded(ByVal doc As I_SMAPDocument)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub onDocUpdated(ByVal doc As I_SMAPDocument)
            Throw New NotImplementedException
        End Sub
        Public Shared Function Get_DocID_By_FilePath(ByVal filePath As String) As Integer
            Throw New NotImplementedException
        End Function
        Public Shared Function Get_DocID_By_GUIDVer(ByVal gv As GUIDVer) As Integer
            Throw New NotImplementedException
        End Function
        Public Shared Function Get_DocID_By_GUIDVer(ByVal guid As String, ByVal version As Integer) As Integer
            Throw New NotImplementedException
        End Function
        Public Shared Function Get_DocIDs_By_GUID(ByVal guid As String) As Integer()
            Throw New NotImplementedException
        End Function
        Public Shared Function GetDocByFilename(ByVal fileNameWE As String) As String
            Throw New NotImplementedException
        End Function
        Public Shared Sub LoadDocML(ByVal doc As I_SMAPDocument)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub AddLink(ByVal id_doc As Integer, ByVal id_linked As Integer, ByVal type As LinkType)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub UpdateLink(ByVal id_doc As Integer, ByVal id_linked As Integer)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub RemoveLinks(ByVal id_doc As Integer)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub GetLinkedFiles(ByVal doc As I_SMAPDocument, ByVal DA As I_SMAPDocArray)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub GetReferecedFiles(ByVal doc As I_SMAPDocument, ByVal DA As I_SMAPDocArray)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub ProcessFilter(ByVal filter As DBFilter, ByVal DA As I_SMAPDocArray)
            Throw New NotImplementedException
        End Sub
        Public Shared Function ProcessFilter(ByVal filter As DBFilter) As String
            Throw New NotImplementedException
        End Function
        Public Shared Function Loadpager(ByVal pager As I_Pager, ByVal tempTable As String) As String
            Throw New NotImplementedException
        End Function
        Public Shared Sub pg_LoadPage(ByVal pager As I_Pager, ByVal tempTable As String, ByVal start As Integer, ByVal count As Integer)
            Throw New NotImplementedException
        End Sub
        Public Shared Function bmkShow(ByVal term As DocDNFTerm) As Boolean
            Throw New NotImplementedException
        End Function
        Public Shared Function Gener_Get_MaxName(ByVal template As String, ByVal initValue As String) As String
            Throw New NotImplementedException
        End Function
        Public Shared Function Gener_Get_MaxName_byProp(ByVal template As String, ByVal guidProp As String, ByVal propName As String) As String
            Throw New NotImplementedException
        End Function
        Public Shared Function std_PartNameVerID(ByVal partName As String, ByVal fileNameWE As String) As DataTable
            Throw New NotImplementedException
        End Function
        Public Shared Function std_GUIDVerID(ByVal doc As I_SMAPDocument) As DataTable
            Throw New NotImplementedException
        End Function
        Public Shared Function im_IsParentIN(ByVal fileName As String) As DataSet
            Throw New NotImplementedException
        End Function
        Public Shared Sub rvSetLastRev(ByVal id_doc As Integer, ByVal bLast As Boolean)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub rvGetLatestRevisionORIG(ByVal origName As String, ByVal doc As I_SMAPDocument)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub rvGetLatestVersionORIG(ByVal origName As String, ByVal revision As Integer, ByVal doc As I_SMAPDocument)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub rvGetAllRevVerbyORIG(ByVal origName As String, ByVal DA As I_SMAPDocArray)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub rvGetDocsByPARENT(ByVal parentName As String, ByVal DA As I_SMAPDocArray)
            Throw New NotImplementedException
        End Sub
        Public Shared Function rvGetDocsByORIG(ByVal origName As String) As DataSet
            Throw New NotImplementedException
        End Function
        Public Shared Sub rvGetDocByFilename(ByVal fileNameWE As String, ByVal doc As I_SMAPDocument)
            Throw New NotImplementedException
        End Sub
        Public Shared Function EDSGetDocs(ByVal guids As String(), ByVal cats As String(), ByVal sort As String) As String(,)
            Throw New NotImplementedException
        End Function
    End Class

    Public Class DBCat
        Public Shared Event CategoryAdded(ByVal cat As I_Category)
        Public Shared Event CategoryDeleted(ByVal id As Integer)
        Public Shared Event CategoriesDeleted(ByVal id() As Integer)

        Public Shared ReadOnly Property RaiseEvents() As Boolean
            Get
                Throw New NotImplementedException
            End Get
        End Property
        Public Shared Sub ProcessFilter(ByVal filter As DBFilter, ByVal cats As I_CatArray, ByVal lang As Language)
            Throw New NotImplementedException
        End Sub
        Public Shared Function GetDocCountByIDCat(ByVal id_cat As Integer) As Integer
            Throw New NotImplementedException
        End Function
        Public Shared Function GetCatIDs_byCSPrefix(ByVal prefix As String) As DataTable
            Throw New NotImplementedException
        End Function
        Public Shared Function GetCatID_bybranchver(ByVal branch As String, ByVal version As Integer) As Integer
            Throw New NotImplementedException
        End Function
        Public Shared Function GetCatID_byGUIDver(ByVal guid As String, ByVal version As Integer) As Integer
            Throw New NotImplementedException
        End Function
        Public Shared Sub GetML(ByVal cat As I_Category)
            Throw New NotImplementedException
        End Sub
        Public Shared Function LoadCat(ByVal id_cat As Integer, ByVal cat As I_Category) As Boolean
            Throw New NotImplementedException
        End Function
        Public Shared Sub LoadCatsProp(ByVal id_cat As Integer, ByVal props As I_SMAPPropArray)
            Throw New NotImplementedException
        End Sub
        Public Shared Function LoadCatDoc(ByVal id_cat As Integer, ByVal cat As I_Category, ByVal attribs As DOCATTRIB()) As Boolean
            Throw New NotImplementedException
        End Function
        Public Shared Function LoadCatDocProps(ByVal id_cat As Integer, ByVal cat As I_Category) As Boolean
            Throw New NotImplementedException
        End Function
        Public Shared Sub LoadCatCS(ByVal cat As I_Category)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub LoadCatDefaults(ByVal id_cat As Integer, ByVal defaults As ValueList, ByVal cat As I_Category)
            Throw New NotImplementedException
        End Sub
        Public Shared Function AddCatDefault(ByVal val As I_Value, ByVal id_cat As Integer) As Boolean
            Throw New NotImplementedException
        End Function
        Public Shared Sub DeleteCatDefault(ByVal id_doc As Integer, ByVal id_cat As Integer)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub WriteCat(ByVal cat As I_Category)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub onCategoryAdded(ByVal cat As I_Category)
            Throw New NotImplementedException
        End Sub
        Public Shared Function TestUnitclass(ByVal id_cat As Integer, ByVal id_prop As Integer, ByVal uc As UNIT_CLASS) As Boolean
            Throw New NotImplementedException
        End Function
        Public Shared Function getAllCatProps(ByVal cats As CatListID) As PropertyIDList
            Throw New NotImplementedException
        End Function
    End Class

    Public Class DBProp
        Public Shared Event PropertyAdded(ByVal p As I_Property)
        Public Shared Event PropertySMAPAdded(ByVal p As I_SMAPProperty)
        Public Shared Event PropertyRemoved(ByVal id As Integer)
        Public Shared Event AfterCleanProperties()

        Public Shared Sub ReadAllProperties(ByVal props As I_PropArray)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub ReadAllCatsProp(ByVal props As I_SMAPPropArray)
            Throw New NotImplementedException
        End Sub
        Public Shared Function ReadDocProps(ByVal id_doc As Integer, ByVal vals As I_ValArray) As Boolean
            Throw New NotImplementedException
        End Function
        Public Shared Function Synchronize(ByVal p As I_Property) As SYNCHRONIZE_CMD
            Throw New NotImplementedException
        End Function
        Public Shared Sub WriteVal(ByVal id_doc As Integer, ByVal val As PropValTwin)
            Throw New NotImplementedException
        End Sub
        Public Shared Sub UpdateVal(ByVal id_doc As Integer, ByVal val As PropValTwin)
            Throw New NotImplementedException
        End Sub
        Public Shared Function IsPropValUnique(ByVal id_prop As Integer, ByVal value As String, ByVal filePath As String) As Boolean
            Throw New NotImplementedException
        End Function
        Public Shared Function GetDefLngPArtname(ByVal id_doc As Integer) As String
            Throw New NotImplementedException
        End Function
    End Class

End Namespace

''' <summary>Connects to the SMAP data base, creating it when it does not exist.</summary>
Public Class DBCreator
    Public Shared Sub ConnectDB(ByVal server As String, ByVal dbName As String, ByVal user As String, ByVal pwd As String, ByVal stdProps As I_PropArray, ByVal platform As Settings.eTargetPlatform, ByVal bCreate As Boolean)
        Throw New NotImplementedException
    End Sub
End Class

''' <summary>Writes the parts of the categories to the data base of the UGS application.</summary>
Public Class UGS
    Public Shared Function cs_Add(ByVal name As String) As Integer
        Throw New NotImplementedException
    End Function
    Public Shared Sub cs_Add_Val(ByVal guid As String, ByVal id_cs As Integer, ByVal val As Double, ByVal strVal As String, ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal d As Integer, ByVal e As Integer, ByVal f As Integer, ByVal strDisp As String, ByVal id_norm As Integer)
        Throw New NotImplementedException
    End Sub
    Public Shared Sub cs_change_desc(ByVal guid As String, ByVal desc As String)
        Throw New NotImplementedException
    End Sub
    Public Shared Sub cs_Change_PipClass(ByVal guid As String, ByVal pipClass As String)
        Throw New NotImplementedException
    End Sub
    Public Shared Sub cs_Remove(ByVal guid As String)
        Throw New NotImplementedException
    End Sub
    Public Shared Sub BC_Add(ByVal guid As String, ByVal v1 As Double, ByVal v2 As Double, ByVal v3 As Double, ByVal v4 As Double, ByVal v5 As Double, ByVal v6 As Double, ByVal v7 As Double, ByVal s1 As String, ByVal v8 As Double, ByVal v9 As Double, ByVal v10 As Double, ByVal v11 As Double, ByVal v12 As Double, ByVal v13 As Double, ByVal s2 As String, ByVal v14 As Double, ByVal v15 As Double, ByVal id_norm As Integer, ByVal catGuid As String)
        Throw New NotImplementedException
    End Sub
    Public Shared Sub BC_change_desc(ByVal guid As String, ByVal desc As String)
        Throw New NotImplementedException
    End Sub
    Public Shared Sub BC_Remove(ByVal guid As String)
        Throw New NotImplementedException
    End Sub
    Public Shared Sub FW_Add(ByVal guid As String, ByVal id_norm As Integer, ByVal partType As String)
        Throw New NotImplementedException
    End Sub
    Public Shared Sub FW_Remove(ByVal guid As String)
        Throw New NotImplementedException
    End Sub
End Class
