Imports System.Data

#Region " Documents "

''' <summary>
''' The shared members of a document record: the parts of its file name, its ids, its revision and
''' version, its status, and a default indexer over its attributes.
''' </summary>
Public Interface I_DocBase
    Property Extension() As String
    Property FileName() As String
    Property FileNameWE() As String
    Property FilePath() As String
    Property GUIDDoc() As String
    Property ID() As Integer
    Property ID_Cat() As Integer
    Property Revision() As SmapVersion
    Property StatusID() As STATUS
    Property Version() As SmapVersion
    ''' <summary>
    ''' This default property lets a caller write doc(DOCATTRIB.FILEPATH) and get any attribute as
    ''' an Object, such as those that Global.DocAll lists; Global.IsDBEmpty treats Nothing, DBNull,
    ''' "" and "#" as empty values.
    ''' </summary>
    Default Property Val(ByVal attrib As DOCATTRIB) As Object
    Property GUIDVer() As GUIDVer
End Interface

''' <summary>
''' Text forms of the record for display, one function for each shown field, kept apart from the
''' typed values of I_DocBase.
''' </summary>
Public Interface I_DocDisplay
    Function DisplayStatus() As String
    Function DisplayPriority() As String
    Function DisplayPath() As String
    Function DisplayExtension() As String
    Function DisplayFileName() As String
    Function DisplayFileNameWE() As String
    Function DisplayRevision() As String
    Function DisplayVersion() As String
    Function RealPartName() As String
    Function ViewPath() As String
End Interface

''' <summary>A source of table data that takes edited tables back.</summary>
Public Interface I_ReportableUpdate
    Inherits I_Reportable
    ''' <summary>
    ''' Takes back a table that was edited in a report grid; BeginUpdate and EndUpdate are declared
    ''' beside it as a pair.
    ''' </summary>
    Sub Upload(ByVal DT As DataTable)
    Sub BeginUpdate()
    Sub EndUpdate()
End Interface

''' <summary>
''' A document is both a record and a report source that takes edits back; getNew returns another
''' I_Document, and the same factory name recurs on the arrays, properties and values below.
''' </summary>
Public Interface I_Document
    Inherits I_DocBase, I_ReportableUpdate
    ReadOnly Property Properties() As I_PropMan
    Function getNew() As I_Document
End Interface

''' <summary>
''' Documents can be reached both by integer id and by file path: Item, Delete and Contains each
''' come in both overloads.
''' </summary>
Public Interface I_DocArray
    Inherits IEnumerable
    Sub Add(ByVal value As I_Document)
    Sub Clear()
    Function getNew() As I_Document
    Default ReadOnly Property Item(ByVal id As Integer) As I_Document
    Default ReadOnly Property Item(ByVal Filepath As String) As I_Document
    Sub Delete(ByVal id As Integer)
    Sub Delete(ByVal Filepath As String)
    Function Contains(ByVal Id As Integer) As Boolean
    Function Contains(ByVal FilePath As String) As Boolean
    ReadOnly Property Count() As Integer
End Interface

Public Interface I_DocEnumerable
    Inherits IEnumerable
    Default ReadOnly Property Item(ByVal id As Integer) As I_Document
    Default ReadOnly Property Item(ByVal Filepath As String) As I_Document
    ''' <summary>
    ''' Shadows redeclares the GetEnumerator inherited from IEnumerable inside this interface.
    ''' </summary>
    Shadows Function GetEnumerator() As IEnumerator
End Interface

Public Interface I_SMAPDocument
    ''' <summary>
    ''' The event passes the id the document had before the change, so listeners that keep documents
    ''' by id can find the old entry.
    ''' </summary>
    Event ID_Changed(ByVal oldID As Integer)
    Property Lang() As Language
    Sub AddLang(ByVal aPartname As String, ByVal id_lang As Language)
    ReadOnly Property DB_Loaded() As Boolean
    ReadOnly Property DB_PropsLoaded() As Boolean
    Property PartName() As String
    Property PriorityID() As Integer
    Sub Synchronize()
    Function DB_Delete() As Boolean
    Property ID() As Integer
    ''' <summary>
    ''' Each DB_Read method has two overloads, one that takes an I_SMAPDocArray DA and one without
    ''' it; bForceRead defaults to False, the Main readers return Integer and the All readers return
    ''' Boolean.
    ''' </summary>
    Function DB_ReadMainLinks(Optional ByVal bForceRead As Boolean = False) As Integer
    Function DB_ReadMainLinks(ByVal DA As I_SMAPDocArray, Optional ByVal bForceRead As Boolean = False) As Integer
    Function DB_ReadAllLinks(Optional ByVal bForceRead As Boolean = False) As Boolean
    Function DB_ReadAllLinks(ByVal DA As I_SMAPDocArray, Optional ByVal bForceRead As Boolean = False) As Boolean
    Function DB_ReadMainReferences(Optional ByVal bForceRead As Boolean = False) As Integer
    Function DB_ReadMainReferences(ByVal DA As I_SMAPDocArray, Optional ByVal bForceRead As Boolean = False) As Integer
    ReadOnly Property DB_ReferencesLoaded() As Boolean
    Function DB_ReadAllReferences(Optional ByVal bForceRead As Boolean = False) As Boolean
    Function DB_ReadAllReferences(ByVal DA As I_SMAPDocArray, Optional ByVal bForceRead As Boolean = False) As Boolean
    Sub DB_UpdateMainLinks()
    Sub DB_UpdateAllLinks()
End Interface

Public Interface I_SMAPDocArray
    Inherits I_DocArray, I_Reportable
    ''' <summary>
    ''' Overloads adds a getNew that takes a category id and returns an I_SMAPDocument, beside the
    ''' parameterless getNew of I_DocArray.
    ''' </summary>
    Overloads Function getNew(ByVal id_cat As Integer) As I_SMAPDocument
    Function GetISmapDoc(ByVal ID As Integer) As I_SMAPDocument
    Function GetISmapDoc(ByVal Filepath As String) As I_SMAPDocument
    Property UseViewIndex() As Boolean
    Property HideInvisibleChars() As Boolean
End Interface

Public Interface I_LinkArray
    Inherits IList
    ''' <summary>
    ''' Shadows hides the Object-typed Add and Item of IList behind members typed as I_Document for
    ''' callers that use this interface.
    ''' </summary>
    Shadows Sub Add(ByVal value As I_Document)
    Default Shadows Property Item(ByVal index As Integer) As I_Document
End Interface

Public Interface I_SmapLinkArray
    Inherits I_LinkArray
    Function GetISmapDoc(ByVal index As Integer) As I_SMAPDocument
End Interface

''' <summary>
''' Links and InterPLinks are two separate arrays of the same type; I_ReferenceHolder pairs its
''' references the same way with I_SmapLinkArray.
''' </summary>
Public Interface I_LinkHolder
    ReadOnly Property Links() As I_LinkArray
    ReadOnly Property InterPLinks() As I_LinkArray
End Interface

Public Interface I_ReferenceHolder
    ReadOnly Property References() As I_SmapLinkArray
    ReadOnly Property InterPReferences() As I_SmapLinkArray
End Interface

''' <summary>A link of a document to another file.</summary>
Public Interface I_Link
End Interface

#End Region

#Region " Properties and values "

Public Interface I_Property
    Function getNew() As I_Property
    Property GUIDProp() As String
    Property ID() As Integer
    Property Name() As String
    Property Lang() As Language
    ''' <summary>
    ''' The PROP_CLASS of the definition; Global.OldFileToNew maps the old file property slots onto
    ''' these classes.
    ''' </summary>
    Property SmapType() As PROP_CLASS
    Function DBLoaded() As Boolean
    Function Loaded() As Boolean
    Property UnitClass() As UNIT_CLASS
End Interface

Public Interface I_SMAPProperty
    Inherits I_Property
    Shadows Function getNew() As I_SMAPProperty
    Property Unit() As UNIT
    Property CustomUnit() As String
    Property Variable() As String
    Property id_cat() As Integer
    Property Flags() As PROP_FLAG
    Property Label() As String
End Interface

''' <summary>
''' The value of one property for one document, tied to both by ID_Doc and ID_Prop; NumVal also has
''' an indexed form, and StrVal has a read-only form that takes a Formated flag.
''' </summary>
Public Interface I_Value
    Function getNew() As I_Value
    Property ID_Doc() As Integer
    Property ID_Prop() As Integer
    Property NumVal() As Double
    Property NumVal(ByVal index As Integer) As Double
    Property ValFormat() As VAL_FORMAT
    Property StrVal() As String
    ReadOnly Property StrVal(ByVal Formated As Boolean) As String
    ''' <summary>
    ''' The brackets are needed because Default is a Visual Basic keyword.
    ''' </summary>
    Property [Default]() As Boolean
End Interface

''' <summary>Property definitions keyed by id.</summary>
Public Interface I_PropArray
    Inherits IDictionary
    Overloads Sub Add(ByVal value As I_Property)
End Interface

Public Interface I_SMAPPropArray
    Default ReadOnly Property Item(ByVal ID_cat As Integer, ByVal ID_prop As Integer) As I_SMAPProperty
    Function getNew() As I_SMAPProperty
    Sub Add(ByVal value As I_SMAPProperty)
    Sub Delete(ByVal ID_cat As Integer, ByVal ID_prop As Integer)
End Interface

Public Interface I_ValArray
    Sub Add(ByVal value As I_Value)
    Sub Clear()
    Sub Delete(ByVal id_prop As Integer)
    Function getNew() As I_Value
    Default ReadOnly Property Item(ByVal id_prop As Integer) As I_Value
End Interface

Public Interface I_PropMan
    Sub Add(ByVal val As I_Value)
    Sub Add(ByVal id_doc As Integer, ByVal id_prop As Integer, ByVal numval As Double, ByVal strval As String, ByVal valfor As VAL_FORMAT)
    ''' <summary>
    ''' The two five-argument overloads differ only in their types: (Double, String, VAL_FORMAT) in
    ''' the one above, and (Double, Double, String) here for a minimum and a maximum.
    ''' </summary>
    Sub Add(ByVal id_doc As Integer, ByVal id_prop As Integer, ByVal minVal As Double, ByVal maxVal As Double, ByVal strval As String)
    Function GetValue(ByVal id_prop As Integer) As I_Value
    Property Format() As String
    Function IsClassSupported(ByVal pc As PROP_CLASS) As Boolean
    Function ToDataSet() As DataSet
End Interface

Public Interface I_MultiLang
    Property Lang() As Language
    ''' <summary>
    ''' HasLang can be asked for one property id in a language or for the whole object in a
    ''' language.
    ''' </summary>
    Function HasLang(ByVal iProp As Integer, ByVal nLangID As Language) As Boolean
    Function HasLang(ByVal id_lang As Language) As Boolean
    Sub RemoveLang(ByVal nLangID As Language)
    ReadOnly Property Langs() As Language()
    ReadOnly Property AnyLang() As Language
End Interface

Public Interface I_MultiVar
    Property Var() As Integer
    Function HasVar(ByVal id_var As Integer) As Boolean
End Interface

Public Interface I_Check
    Function Check(ByVal lm As LogMan) As Boolean
End Interface

Public Interface I_Serializable
    ''' <summary>
    ''' The StreamMan is passed ByRef, so an implementation may replace the caller's reference.
    ''' </summary>
    Sub Serialize(ByRef sm As StreamMan)
End Interface

#End Region

#Region " Categories "

Public Interface I_Category
    Inherits I_FDCategory
    Property Lang() As Language
    ReadOnly Property Defaults() As ValueList
    Function DisplayVersion() As String
    Property Version() As Integer
    Property Branch() As String
    Property Catalog() As Integer
    Property GUIDCat() As String
    ''' <summary>
    ''' Shadows redeclares the ID inherited from I_FDCategory; Version is a plain Integer here,
    ''' unlike the SmapVersion of I_DocBase.
    ''' </summary>
    Shadows Property ID() As Integer
    Property Norma() As Integer
    Property Specification() As String
    ReadOnly Property CSData() As CSSet
    Property Navigation() As String
    Property DXFcode() As String
    Property GUIDVer() As GUIDVer
End Interface

Public Interface I_FDCategory
    Property ID() As Integer
End Interface

#End Region

#Region " Reports "

''' <summary>A source of rows for a report grid.</summary>
Public Interface I_Reportable
    Event DataChange()
    ''' <summary>
    ''' DT is passed ByRef, so an implementation may return a different table; Pfilter and Dfilter
    ''' list the properties and document attributes, and the remaining flags and SortCOl are passed
    ''' through as they are.
    ''' </summary>
    Sub Fill(ByRef DT As DataTable, ByVal Pfilter As PropertyIDList, ByVal Dfilter As DocAttribList, ByVal FilterChanged As Boolean, ByVal units As Boolean, ByVal RemoveC As Boolean, ByVal SortCOl As Integer)
End Interface

Public Interface I_CatArray
    Inherits I_Reportable, IEnumerable
    Sub Add(ByVal value As I_Category)
    Sub Clear()
    Function Contains(ByVal id As Integer) As Boolean
    Sub Delete(ByVal id As Integer)
    Function getNew() As I_Category
    Default ReadOnly Property Item(ByVal id As Integer) As I_Category
    ReadOnly Property Count() As Integer
    Property UseWizSettings() As Boolean
    Property LoadDocCounts() As Boolean
    ReadOnly Property LoadedLang() As Language
    ''' <summary>
    ''' The language of the last load is exposed as LoadedLang.
    ''' </summary>
    Sub DB_Load(ByVal lngDisplay As Language)
End Interface

Public Interface I_Report
    Event BeginLoadData()
    Event EndLoadData()
    Event ReportDataChanged(ByVal Data As Object)
    ReadOnly Property DAfilter() As DocAttribList
    ReadOnly Property Pfilter() As PropertyIDList
    Property DataSource() As I_Reportable
    Sub Rebind()
End Interface

Public Interface I_DynamicReport
    Property Datasource() As I_ReportableUpdate
    Sub UpdateSource()
End Interface

Public Interface I_Filtrable
    Property Filter() As DBFilter
    Sub DB_LoadWithFilter()
End Interface

Public Interface I_Pager
    ''' <summary>
    ''' The nested enum holds the values that PagerType can take.
    ''' </summary>
    Enum PagerSortType
        ByID = 0
        ByAttribute = 1
        ByProperty = 2
    End Enum
    Event OnFirstPage()
    Event OnLastPage()
    Event PageChanged()
    Property PagerType() As PagerSortType
    Property Count() As Integer
    Property DocPerPage() As Integer
    Sub FirstPage()
    Sub LastPage()
    Sub NextPage()
    Sub PrevPage()
    Property Page() As Integer
    Property PageCount() As Integer
    Sub LoadAllPages()
    Sub clear()
    Property StartPage() As Integer
End Interface

#End Region
