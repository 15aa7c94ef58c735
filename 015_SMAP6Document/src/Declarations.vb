' Declarations of fields whose uses are in the class files but whose declarations were not.
Imports AlleVia.Common
Imports SMAP6.Base

Partial Public Class FileDocument
    ''' <summary>Prefix of the name of a link file, and of the name of the data part it links to.</summary>
    Protected Const LNKPrefix As String = "LNK_"
    Protected Const DATPrefix As String = "DAT_"
    ''' <summary>Extension of the link files.</summary>
    Protected Const NCFExt As String = "lnk"
    ''' <summary>The link file used when a link cannot be found (from the CAD link template).</summary>
    Protected Shared NCFLink As String
    ''' <summary>True while the document is a link file; its data part is then at m_NCFdisplayPath.</summary>
    Protected m_NCF As Boolean
    Protected m_NCFdisplayPath As String
    Protected m_LinksLoadedMain As Boolean
    Protected m_LinksLoadedAll As Boolean
End Class

Partial Public Class DBDocument
    Protected m_lang As Language
    ''' <summary>Part names per language.</summary>
    Protected m_LangStr As System.Collections.Specialized.StringDictionary
    Protected m_References As I_SmapLinkArray
    Protected m_IntRef As I_SmapLinkArray
    Protected m_RefLoaded As Boolean
    ''' <summary>Set while the document is written after its generation.</summary>
    Protected m_AfterGener As Boolean
End Class

Partial Public Class StdDocument
    Protected Shared m_genf As frmGenProgress
    ''' <summary>The file the SMAP stream of the part is read from, when it is not the part's own file.</summary>
    Protected m_StreamFN As String = ""
End Class

Partial Public Class UserDocument
    ' Custom properties in which an imported document keeps its SMAP data.
    Protected Const strStatus As String = "Status"
    Protected Const strVersion As String = "Version"
    Protected Const strRevision As String = "Revision"
    Protected Const strOriginDoc As String = "OriginDoc"
    Protected Const strParentDoc As String = "ParentDoc"
    Protected Const strUserGUID As String = "UserGUID"
    Protected Const strEXT As String = "Extension"
    ''' <summary>The state of the document in a document list.</summary>
    Public PowerInfo As New DBDocument.PowerInformation
End Class

Partial Public Class Category
    ' Custom properties that hold the part type and the pipe class of a part.
    Protected Const _ParttypeProp As String = "PartType"
    Protected Const _PipClass As String = "PipClass"
End Class

Partial Public Class DBDocArray
    Protected SmapProps As CatPropLT
End Class

Partial Public Class PropMan
    ''' <summary>The values, by property id.</summary>
    Friend vd As ValsDict
End Class

Partial Public Class InfoPropMan
    Protected um As UnitMan
    Protected ser55 As New Serialization55
    Protected ser60 As New Serialization60
End Class

Partial Public Class SMAPInfo
    ''' <summary>The characteristics and their values.</summary>
    Public pm As InfoPropMan
End Class
