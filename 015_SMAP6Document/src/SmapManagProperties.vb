' Holds eight named management property objects, one per fixed name constant, and gives each a
' starting value when an instance is created. The constructor first builds each object from its
' name, then seeds it: status from the initial status, revision and version at "0", origin and
' parent from file names, extension from the file extension, the SAP flag at "0" and a newly
' generated GUID. SMAPManagementProperties and KeepAllValues walk the same eight objects, so a new
' property has to be added to the fields, constants, constructor, list and KeepAllValues together.
Imports SMAP6.Base
''' <summary>
''' This class sets and keeps smap mangement properties, except property "DocumentType".
''' reason to separate DocumentType from others it may need template document to set a proper value.
''' </summary>
''' <remarks></remarks>
Public Class SmapManagProperties
    Private bWriteImmediately As Boolean = True ' otherwise, just set value and cache value bKeepValues
    Private pStatus As SmapManagProperty
    Private pRevision As SmapManagProperty
    Private pVersion As SmapManagProperty
    Private pOriginDoc As SmapManagProperty
    Private pParentDoc As SmapManagProperty
    Private pEXT As SmapManagProperty
    Private pSAPFlag As SmapManagProperty
    Private pUserGUID As SmapManagProperty

    Private Const sStatus As String = "Status"
    Private Const sRevision As String = "Revision"
    Private Const sVersion As String = "Version"
    Private Const sOriginDoc As String = "OriginDoc"
    Private Const sParentDoc As String = "ParentDoc"
    Private Const sEXT As String = "EXT"
    Private Const sSAPFlag As String = "SAP_NO_CHECKIN_FLAG"
    Private Const sUserGUID As String = "UserGUID"


#Region " Properties "
    ''' <summary>
    ''' The list is rebuilt on every read, in a fixed order from Status to UserGUID, so adding or
    ''' removing items in the returned list does not change the fields.
    ''' </summary>
    ReadOnly Property SMAPManagementProperties() As ArrayList
        Get
            Dim a As New ArrayList
            a.Add(Status)
            a.Add(Revision)
            a.Add(Version)
            a.Add(OriginDocument)
            a.Add(ParentDocument)
            a.Add(EXT)
            a.Add(SAPFlag)
            a.Add(UserGUID)
            Return a
        End Get
    End Property
    Property WriteImmediately() As Boolean
        Get
            Return bWriteImmediately
        End Get
        Set(ByVal value As Boolean)
            bWriteImmediately = value
        End Set
    End Property
    ReadOnly Property Status() As SmapManagProperty
        Get
            Return pStatus
        End Get
    End Property
    'Gets property Revision
    ReadOnly Property Revision() As SmapManagProperty
        Get
            Return pRevision
        End Get
    End Property
    'Gets property Version
    ReadOnly Property Version() As SmapManagProperty
        Get
            Return pVersion
        End Get
    End Property
    'Gets property OriginDocument
    ReadOnly Property OriginDocument() As SmapManagProperty
        Get
            Return pOriginDoc
        End Get
    End Property
    'Gets property ParentDocument
    ReadOnly Property ParentDocument() As SmapManagProperty
        Get
            Return pParentDoc
        End Get
    End Property
    'Gets property EXT
    ReadOnly Property EXT() As SmapManagProperty
        Get
            Return pEXT
        End Get
    End Property
    'Gets property SAPFlag
    ReadOnly Property SAPFlag() As SmapManagProperty
        Get
            Return pSAPFlag
        End Get
    End Property
    'Gets property UserGUID
    ReadOnly Property UserGUID() As SmapManagProperty
        Get
            Return pUserGUID
        End Get
    End Property
#End Region
    'Life Cycle

    Sub New(Optional ByVal eSuffix As TemplateSuffixes = TemplateSuffixes.None)
        ' All eight objects are created before any value is set, because the seeding calls below
        ' go through these fields; eSuffix only affects the parent document value.
        pStatus = New SmapManagProperty(sStatus)
        pRevision = New SmapManagProperty(sRevision)
        pVersion = New SmapManagProperty(sVersion)
        pOriginDoc = New SmapManagProperty(sOriginDoc)
        pParentDoc = New SmapManagProperty(sParentDoc)
        pEXT = New SmapManagProperty(sEXT)
        pSAPFlag = New SmapManagProperty(sSAPFlag)
        pUserGUID = New SmapManagProperty(sUserGUID)

        pStatus.SetValue(StatusResolver.GetStatus(Base.STATUS.Initial))
        pRevision.SetValue("0")
        pVersion.SetValue("0")
        pOriginDoc.SetByNewFileName()
        pParentDoc.SetByTemplateFileName(eSuffix)
        pEXT.SetByExtension()
        pSAPFlag.ChangeValue("0")
        ' Each instance gets its own newly generated GUID rather than a shared one.
        pUserGUID.SetValue([Global].GuidToString(System.Guid.NewGuid))
    End Sub
    ''' <summary>
    ''' Calls KeepValue on the same eight objects that SMAPManagementProperties lists, reading them
    ''' through the properties rather than the fields.
    ''' </summary>
    Sub KeepAllValues()
        Status.KeepValue()
        Revision.KeepValue()
        Version.KeepValue()
        OriginDocument.KeepValue()
        ParentDocument.KeepValue()
        EXT.KeepValue()
        SAPFlag.KeepValue()
        UserGUID.KeepValue()
    End Sub
End Class
