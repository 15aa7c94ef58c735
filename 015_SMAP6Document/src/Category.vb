' Builds and persists a category of standard part documents, either from a stream file or from the
' database through DB.DBCat. ReadSmapInfo drives a file import in a fixed order: Init, the stream
' read, the optional piping and BC streams, ReadCategoryFromSI, then ProcessMP or ProcessSP,
' property reading, LoadSmapPropDef and ReadRestProps. Along the way it raises events whose ByRef
' Abort can stop the import. Documents created during an import get a BeforeRegistate handler that
' checks them against database records, and when HasUGSdb is set they also get an AfterRegistrate
' handler that writes piping and BC data. Synchronize writes the category header first so
' documents can take its ID, then the documents, the property definitions and the default values.
Imports AlleVia.Common

Imports SMAP6.Base
Imports SMAP6.Base.Settings
Imports DB = SMAP6.Base.DB

''' <summary>Class that extends list of documents with category environment</summary>
''' <remarks>Base objects for data exchange between Cad and UGS PDM</remarks>
Public Class Category
    Inherits STDDocArray
    Implements I_Category

    ''' <summary>
    ''' Streams at or above this version get the newer part-path handling in ReadDocFromSIMS: an
    ''' empty folder is taken from the norm end category, and the file name can carry a version
    ''' suffix.
    ''' </summary>
    Private Shared ReadOnly VERSION_TO_CHECK_PATHS As System.Version = New System.Version(6, 5)
    ''' <summary>
    ''' Oldest stream version the document readers accept; ReadDocFromSIMS and ReadDocFromSISS throw
    ''' InvalidSmapInfoException for anything lower.
    ''' </summary>
    Private Shared ReadOnly VERSION_TO_READ As System.Version = New System.Version(5, 5)

    ''' <summary>Occurs when ID of catalog is changed on Write_Cat command</summary>
    Public Event Id_Changed(ByVal oldID As Integer)
    ''' <summary>
    ''' Per-language texts keyed "BRANCH@" or "SPEC@" followed by the language converted with CStr.
    ''' It stays Nothing until LangStr first touches it, and HasLang treats Nothing as meaning only
    ''' the current LRS language exists.
    ''' </summary>
    Friend m_LangStr As System.Collections.Specialized.StringDictionary
    ''' <summary>
    ''' Language whose stream texts become m_Branch and m_Spec. ReadCategoryFromSI sets it, and it
    ''' then selects the language-specific part records and property definitions.
    ''' </summary>
    Friend DefLang As Language
    ''' <summary>
    ''' Temporary document that reads file properties inside ReadSmapInfo when no listed document
    ''' does it; it is set back to Nothing before ReadSmapInfo returns True.
    ''' </summary>
    Private propdoc As StdDocument
    ''' <summary>
    ''' Creates the dictionary on first access, so code reading through this property never gets
    ''' Nothing, unlike code reading m_LangStr directly.
    ''' </summary>
    Protected ReadOnly Property LangStr() As System.Collections.Specialized.StringDictionary
        Get
            If m_LangStr Is Nothing Then m_LangStr = New System.Collections.Specialized.StringDictionary
            Return m_LangStr
        End Get
    End Property
    ''' <param name="id_lang">Language identifier</param>
    Public Function HasLang(ByVal id_lang As Language) As Boolean
        ' With no texts stored, only the current LRS language counts as present, so the Lang
        ' setter can still switch to it. Otherwise a language is present when its branch key
        ' exists; the spec key is not checked.
        If m_LangStr Is Nothing Then Return id_lang = Singleton(Of LRS).Instance.Language
        Return LangStr.ContainsKey("BRANCH@" & CStr(id_lang))
    End Function
    Public Property Lang() As Language Implements SMAP6.Base.I_Category.Lang
        Get
            Return m_lang
        End Get
        Set(ByVal Value As Language)
            ' Falls back to DefaultLanguage when the requested language is missing; if that is
            ' missing too, Lang, Branch and Specification all stay unchanged. When m_LangStr is
            ' Nothing only m_lang moves, and Branch and Specification keep their values.
            If HasLang(Value) Then
                If m_LangStr IsNot Nothing Then m_Branch = LangStr("BRANCH@" & CStr(Value))
                If m_LangStr IsNot Nothing Then m_Spec = LangStr("SPEC@" & CStr(Value))
                m_lang = Value
            Else
                If HasLang(DefaultLanguage) Then
                    If m_LangStr IsNot Nothing Then m_Branch = LangStr("BRANCH@" & CStr(DefaultLanguage))
                    If m_LangStr IsNot Nothing Then m_Spec = LangStr("SPEC@" & CStr(DefaultLanguage))
                    m_lang = DefaultLanguage
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' StringDictionary.Add throws on a key that is already present, and the empty Catch blocks
    ''' swallow that, so the first text stored for a language stays in the dictionary. Branch and
    ''' Specification are still overwritten when id_lang is the current LRS language, even if the
    ''' dictionary kept older texts.
    ''' </summary>
    Public Sub AddLang(ByVal aBranch As String, ByVal aSpec As String, ByVal id_lang As Language)
        Try
            LangStr.Add("BRANCH@" & CStr(id_lang), aBranch)
        Catch
        End Try
        Try
            LangStr.Add("SPEC@" & CStr(id_lang), aSpec)
        Catch
        End Try
        If id_lang = Singleton(Of LRS).Instance.Language Then
            Branch = aBranch
            Specification = aSpec
        End If

    End Sub
    ''' <summary>Call this subroutine before you want to write category to database</summary>
    ''' <remarks>autocall</remarks>
    Public Sub GetML()
        DB.DBCat.GetML(Me)
    End Sub
    ''' <summary>
    ''' Starts as the current LRS language, the same language HasLang and AddLang treat as current.
    ''' </summary>
    Protected m_lang As Language = Singleton(Of LRS).Instance.Language
    ''' <summary>
    ''' Set by the DB_Load_* methods; DB_Load_Docs, DB_Load_DocVals and DB_Load_CS do nothing until
    ''' m_Cat_Loaded is True.
    ''' </summary>
    Private m_Cat_Loaded As Boolean = False, m_Docs_Loaded As Boolean = False, m_PropVals_Loaded As Boolean = False
    ''' <summary>
    ''' Decides in onBeforeRegistration whether CheckVer or NoCheckVer judges a registration; the
    ''' default is CheckVer.
    ''' </summary>
    Private m_CheckVer As Boolean = True
    Public Property CheckVersion() As Boolean
        Get
            Return m_CheckVer
        End Get
        Set(ByVal Value As Boolean)
            m_CheckVer = Value
        End Set
    End Property

    ''' <summary>version of category</summary>
    Private m_Version As Integer
    ''' <summary>branch of category</summary>
    Private m_Branch As String
    ''' <summary>catalog ID of category</summary>
    Private m_Catalog As Integer
    ''' <summary>GUID of category</summary>
    Private m_GuidCat As String
    ''' <summary>Internal ID of database record</summary>
    Private m_Id As Integer
    ''' <summary>Norma ID of category</summary>
    Private m_Norma As Integer
    ''' <summary>Category specification</summary>
    Private m_Spec As String
    ''' <summary>Unique Selection ID</summary>
    Private m_CSData As CSSet
    ''' <summary>GUID version object</summary>
    Private mGUIDVer As SMAP6.Base.GUIDVer = SMAP6.Base.GUIDVer.EMPTY
    ''' <summary>Category navigation code</summary>
    Private m_Navigation As String
    ''' <summary>Category preview identifier</summary>
    Private m_DXFcode As String
    ''' <summary>
    ''' Category default values, created lazily by Defaults. ReadRestProps adds stream values
    ''' flagged Default, DB_Load_Defaults reloads them from the database, and WriteCatDefaults
    ''' stores them after synchronisation.
    ''' </summary>
    Private m_DefArray As ValueList
#Region " I_Category Implementation "
    Public ReadOnly Property Defaults() As ValueList Implements I_Category.Defaults
        Get
            If m_DefArray Is Nothing Then m_DefArray = New ValueList
            Return m_DefArray
        End Get
    End Property
    Public Function DisplayVersion() As String Implements I_Category.DisplayVersion
        ' Taken from GUIDVer, which the Version, GUIDCat and GUIDVer setters keep in step with
        ' m_Version and m_GuidCat.
        Return GUIDVer.Version.ToString
    End Function
    Public Property Version() As Integer Implements I_Category.Version
        Get
            Return m_Version
        End Get
        Set(ByVal Value As Integer)
            m_Version = Value
            ' A new GUIDVer is built that keeps the current GUID and carries the new version, so
            ' DisplayVersion and GUIDVer.Version follow Version.
            mGUIDVer = New SMAP6.Base.GUIDVer(mGUIDVer.GUID, Value)
        End Set
    End Property
    Public Property Branch() As String Implements I_Category.Branch
        Get
            Return m_Branch
        End Get
        Set(ByVal Value As String)
            m_Branch = Value
        End Set
    End Property
    Public Property Catalog() As Integer Implements I_Category.Catalog
        Get
            Return m_Catalog
        End Get
        Set(ByVal Value As Integer)
            m_Catalog = Value
        End Set
    End Property
    Public Property GUIDCat() As String Implements I_Category.GUIDCat
        Get
            Return m_GuidCat
        End Get
        Set(ByVal Value As String)
            m_GuidCat = Value
            ' Same pattern as Version: the GUID part of mGUIDVer is replaced and its version is
            ' kept.
            mGUIDVer = New SMAP6.Base.GUIDVer(Value, mGUIDVer.Version)
        End Set
    End Property
    Public Property ID() As Integer Implements I_Category.ID, I_FDCategory.ID
        Get
            Return m_Id
        End Get
        Set(ByVal Value As Integer)
            m_Id = Value
        End Set
    End Property
    Public Property Norma() As Integer Implements I_Category.Norma
        Get
            Return m_Norma
        End Get
        Set(ByVal Value As Integer)
            m_Norma = Value
        End Set
    End Property
    Public Property Specification() As String Implements I_Category.Specification
        Get
            Return m_Spec
        End Get
        Set(ByVal Value As String)
            m_Spec = Value
        End Set
    End Property

    ''' <summary>
    ''' Stays Nothing until DB_Load_CS assigns a new set.
    ''' </summary>
    Public ReadOnly Property CSData() As CSSet Implements I_Category.CSData
        Get
            Return m_CSData
        End Get
    End Property
    Public Property GUIDVer() As SMAP6.Base.GUIDVer Implements I_Category.GUIDVer
        Get
            Return mGUIDVer
        End Get
        Set(ByVal Value As SMAP6.Base.GUIDVer)
            ' A Nothing value is ignored, leaving the GUID and version as they were. Otherwise the
            ' GUID and the integer version are copied into m_GuidCat and m_Version, so all three
            ' stay consistent.
            If Value Is Nothing Then Exit Property
            mGUIDVer = Value
            m_GuidCat = Value.GUID
            m_Version = Value.Version.ToInteger
        End Set
    End Property
    Public Property Navigation() As String Implements I_Category.Navigation
        Get
            Return m_Navigation
        End Get
        Set(ByVal Value As String)
            m_Navigation = Value
        End Set
    End Property
    Public Property DXFcode() As String Implements I_Category.DXFcode
        Get
            Return m_DXFcode
        End Get
        Set(ByVal Value As String)
            m_DXFcode = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Resets the document list and header fields before a file read. "#" is the placeholder for an
    ''' empty navigation code or preview identifier, the same one ReadCategoryFromSI uses for blank
    ''' stream values. The ID, the language texts and the defaults are not reset here.
    ''' </summary>
    Protected Sub Init()
        Clear()
        Branch = ""
        Specification = ""
        Norma = 0
        Catalog = 0
        GUIDVer = SMAP6.Base.GUIDVer.EMPTY
        Navigation = "#"
        DXFcode = "#"
    End Sub
    ''' <summary>Event raised when System Information readed</summary>
    ''' <param name="Abort">Set to true when we want to abort reading of information</param>
    Public Event SIReadComplete(ByRef Abort As Boolean)
    ''' <summary>Occurs when SmapInformation reading is completed and we start to read 
    ''' STD properties from std file. You probably do not need read properties before you set
    ''' <seealso cref="SMAP6.Base.SettingsBase.LoadPropOnNewSet"/> to False </summary>
    ''' <param name="Abort">Set to true when we want to abort reading of information</param>
    Public Event DocBeginLoad(ByRef Abort As Boolean)
    ''' <summary>Occurs when reading of properites from std stream begins</summary>
    ''' <param name="Abort">Set to true when we want to abort reading of information</param>
    Public Event PropsBeginLoad(ByRef Abort As Boolean)
    ''' <summary>Occurs when abort parameter cancels next abort receive</summary>
    Public Event CancelNextAbortReg()

    ''' <param name="Path">Path to file with System Information</param>
    ''' <param name="Abort">Set to true when we want to abort reading of information</param>
    ''' <summary>Read System Information from file and try to find informations about cateogory</summary>
    Public Function ReadSmapInfo(ByVal Path As String, ByRef Abort As Boolean,
                                 Optional ByVal IgnoreProps As Boolean = False,
                                 Optional ByVal ReadSinglePar As Boolean = True) As Boolean
        ' Returns False when Abort ends the import and True when documents and properties were
        ' read; unreadable files and bad streams throw. From the first event onward, xsmap is
        ' disposed in the Finally block whatever the outcome.
        Dim xsmap As SMAPInfo = New SMAPInfo

        ' From here on, getNew attaches onBeforeRegistration to every document it creates, so each
        ' registration runs the version checks.
        m_ReadingSIfromFile = True ' Category is read from form, so inform registration system about it

        xsmap.lm = New MemoryLogMan
        Init()

        Try
            ' path and Path are the same parameter, because VB names are not case-sensitive. A
            ' file is accepted if the CAD manager supports its extension or if its extension is
            ' smp in any case.
            Dim fp As String = FileServer.GetDataPath(path)
            Dim fExt As String = FileServer.GetExtensionName(fp)
            If Not (Cad.CadServer.CADMan.IsExtensionSupported(fext) Or LCase(fExt) = "smp") Then
                Throw New FileDocument.NCFCannotResolveException(fp)
            End If

            xsmap.Read(fp, False, False, False, False, False)
        Catch ex As FileDocument.NCFCannotResolveException
            ' A new exception is thrown without the path. MultiLangException passes through
            ' unchanged, and every other failure becomes NoSmapStreamException carrying the path
            ' and the original text.
            Throw New FileDocument.NCFCannotResolveException()
        Catch ex As StreamNotFoundException
            Throw New NoSmapStreamException(Path, ex.ToString)
        Catch ex As AlleVia.Common.MultiLangException
            Throw ex
        Catch ex As Exception
            Throw New NoSmapStreamException(Path, ex.ToString)
        End Try

        ' The piping and BC streams are optional. Each is read from the same path, and a failure
        ' leaves that stream Nothing instead of stopping the import. The piping definition read
        ' here is reused for every document in onUGSdocAfterRegistrate.
        If DB.Administrative.DBInfo.HasUGSdb Then
            Try
                xPIp = New PipingStream
                xPIp.Read(Path)
                HasPIP = True
                xPIPCSdef = UGSDBWriter.ReadPipStreamDEF(xPIp)
            Catch ex As Exception
                xPIp = Nothing
                HasPIP = False
            End Try
            Try
                xBC = New BCStream
                xBC.Read(Path)
                HasBC = True
            Catch ex As Exception
                xBC = Nothing
            End Try
        End If

        ' Handlers of SIReadComplete and DocBeginLoad may set Abort, which stops the import before
        ' any document is created.
        Try
        RaiseEvent SIReadComplete(Abort)
        If Abort Then Return False
        If Not ReadCategoryFromSI(xsmap) Then Return False

        RaiseEvent DocBeginLoad(Abort)
        If Abort Then Return False

        '' Reading of documents

        If xsmap.stream.nStreamType = SMAPInfo.STREAM_TYPE.MULTISTREAM Then

            '' Multistream reading

            If Not path.StartsWith(Settings.StandardFolder, StringComparison.InvariantCultureIgnoreCase) Then abort = True

            ' A multistream file is processed only when its path starts with
            ' Settings.StandardFolder. This is a plain prefix match that ignores case.
            If Not abort Then ProcessMP(xsmap, path)
        Else

            '' Singlestream processing

            If Not ReadSinglePar Then
                ''check if this folder is alowed
                Select Case Settings.TargetPlatform
                    ' With ReadSinglePar False, the file must lie under the standard, generation
                    ' or working folder. For FTP the path must also be a URL. WebDav and the HTTP
                    ' file server compare the local forms of the paths and accept only the
                    ' generation and working folders.
                    Case 1  '' Win Share
                        If Not (Path.StartsWith(Settings.StandardFolder, StringComparison.InvariantCultureIgnoreCase) _
                                Or path.StartsWith(Settings.GenFolder, StringComparison.InvariantCultureIgnoreCase) _
                                Or path.StartsWith(Settings.WorkingFolder, StringComparison.InvariantCultureIgnoreCase)) Then
                            abort = True
                        End If

                    Case 2  '' FTP
                        If Not FileServer.IsURL(path) Then
                            abort = True
                        End If
                        If Not (Path.StartsWith(Settings.StandardFolder, StringComparison.InvariantCultureIgnoreCase) _
                        Or path.StartsWith(Settings.GenFolder, StringComparison.InvariantCultureIgnoreCase) _
                        Or path.StartsWith(Settings.WorkingFolder, StringComparison.InvariantCultureIgnoreCase)) Then
                            abort = True
                        End If

                    Case 3  '' WebDav
                        If Not (FileServer.GetLocalPath(path).StartsWith(FileServer.GetLocalPath(Settings.GenFolder), StringComparison.InvariantCultureIgnoreCase) _
                                Or FileServer.GetLocalPath(path).StartsWith(FileServer.GetLocalPath(Settings.WorkingFolder), StringComparison.InvariantCultureIgnoreCase)) Then
                            abort = True
                        End If

                    Case 4  '' Http file server
                        If Not (FileServer.GetLocalPath(path).StartsWith(FileServer.GetLocalPath(Settings.GenFolder), StringComparison.InvariantCultureIgnoreCase) _
                      Or FileServer.GetLocalPath(path).StartsWith(FileServer.GetLocalPath(Settings.WorkingFolder), StringComparison.InvariantCultureIgnoreCase)) Then
                            abort = True
                        End If

                End Select
            Else
                ' Abort is already False here, since the earlier tests returned on True, so a
                ' single stream is always read when ReadSinglePar is True.
                abort = False
            End If

            If Not abort Then ProcessSP(xsmap, path)
        End If


        ' Raised only when a folder check rejected the path.
        If abort Then RaiseEvent CancelNextAbortReg()

        ' PropsBeginLoad handlers receive Abort, but restoring the saved value discards any change
        ' they make. Only the folder checks decide the test that follows.
        Dim ba As Boolean = Abort
        RaiseEvent PropsBeginLoad(Abort)
        abort = ba

        If Abort Then Return False
        If xsmap.stream.nStreamType = SMAPInfo.STREAM_TYPE.MULTISTREAM Then
            ' For a multistream, properties are read from the file itself, and readStdCustProps
            ' copies their definitions and values onto every variant document.
            propdoc = New StdDocument(path)
            If Not propdoc.File_ReadProps(True) Then Throw New FileDocument.CannotReadPropertiesException
            readStdCustProps()
        Else
            ' For a single stream, the entry under key -2 reads its own properties when it exists,
            ' and only in that case does IgnoreProps allow a failed read. Without such an entry, a
            ' temporary document reads them and any failure throws.
            If Me(-2) Is Nothing Then
                propdoc = New StdDocument(path)
                If Not propdoc.File_ReadProps(True) Then Throw New FileDocument.CannotReadPropertiesException
            Else
                If Not CType(Me(-2), StdDocument).File_ReadProps(True) Then
                    If Not IgnoreProps Then Throw New FileDocument.CannotReadPropertiesException
                End If
            End If
        End If
        ' Property definitions must be loaded before ReadRestProps, because it uses the smapID map
        ' and the SmapProps entries created there.
        LoadSmapPropDef(xsmap)
        Try
            ReadRestProps(xsmap)
        Catch ex As Exception
            Throw New BadStreamPropertiesException
        End Try
        ' Drops the temporary document and the ID map; the next import creates them again.
        propdoc = Nothing
        smapID = Nothing

            Return True
        Finally
            Try
                ' Disposal errors are swallowed so they cannot replace the result or the exception
                ' of the import.
                xsmap.Dispose()
            Catch
            End Try
        End Try
    End Function
    ''' <summary>
    ''' Copies every property definition of propdoc into this category's Properties as a new
    ''' definition with the same ID, name, SMAP type and GUID. Each document then gets one ValueDef
    ''' per property value of propdoc, tagged with that document's ID, and File_PropsLoaded is set
    ''' on it.
    ''' </summary>
    Private Sub readStdCustProps()
        Dim entry As DictionaryEntry
        Dim pr, pr1 As I_Property
        Dim de As DictionaryEntry
        Dim xtd As StdDocument

        For Each entry In propdoc.Properties.pd
            pr1 = Properties.getNew
            pr = CType(entry.Value, I_Property)
            pr1.ID = pr.ID
            pr1.Name = pr.Name
            pr1.SmapType = pr.SmapType
            pr1.GUIDProp = pr.GUIDProp
            Properties.Add(pr1)
        Next
        For Each de In Me
            xtd = CType(de.Value, StdDocument)

            For Each prt As PropValTwin In propdoc.Properties
                Dim xprop As ValueDef = New ValueDef(prt.strVal, prt.Id_prop)
                xprop.ID_Doc = CType(xtd, DBDocument).ID
                CType(xtd, StdDocument).Properties.Add(xprop)
            Next
            xtd.File_PropsLoaded = True
        Next
    End Sub

    ''' <summary>
    ''' For every document and every mapped stream property, reads the value for the document's
    ''' variant, re-tags it with the new property ID and the document's ID, and adds it to the
    ''' document.
    ''' </summary>
    Private Sub ReadRestProps(ByRef xsmap As SMAPInfo)
        Dim pe As DictionaryEntry
        Dim xsd As SMAPValueDef
        Dim xtd As StdDocument

        Dim smpe As DictionaryEntry
        Dim xcpr As ValueDef
        For Each pe In Me
            xtd = CType(pe.Value, StdDocument)
            For Each smpe In smapID
                ' Single-stream documents carry VariantID -1, so negative variants read variant 0.
                xsmap.pm.Var = CInt(IIf(xtd.VariantID < 0, 0, xtd.VariantID))
                ' smpe.Key is the property ID inside the stream, and smpe.Value is the ID of the
                ' PropDef that LoadSmapPropDef created for it.
                xcpr = CType(CType(xsmap.pm, I_ValArray)(CInt(smpe.Key)), ValueDef)
                xcpr.ID_Doc = CType(xtd, DBDocument).ID

                xcpr.ID_Prop = CType(smpe.Value, Integer)

                ' The definition is found by its new ID and this category's ID, and its
                ' SMAPValueDef supplies the display text stored as StrVal.
                xsd = New SMAPValueDef(SmapProps.findBY(CInt(smpe.Value), Me.ID), xcpr)
                xcpr.StrVal = xsd.DisplayValue
                ' For Unit_Long values the first numeric value is set to Single.MaxValue, whatever
                ' the stream held.
                If xsd.UnitClass = UNIT_CLASS.Unit_Long Then xcpr.NumVal(0) = Single.MaxValue
                ' Values flagged Default also go into Defaults, which WriteCatDefaults later
                ' writes to the database.
                If xcpr.Default Then defaults.Add(xcpr)
                xtd.Properties.Add(xcpr)
            Next
            ' The virtual file property takes the document's file name. When xsmap.gs exists, it
            ' adds more properties for the same variant.
            xtd.Properties.Virtual(VIRTUAL_ID.PID_FAI) = xtd.FileName
            If Not (xsmap.gs Is Nothing) Then xsmap.gs.AddPropsTo(xtd.Properties, CInt(IIf(xtd.VariantID < 0, 0, xtd.VariantID)))
        Next
    End Sub
#Region " Property definitions reading "
    ''' <summary>
    ''' Maps stream property IDs to the IDs of the PropDef objects created for them. LoadSmapPropDef
    ''' fills it, and ReadSmapInfo clears it at the end.
    ''' </summary>
    Private smapID As System.Collections.Specialized.HybridDictionary
    Private Sub LoadSmapPropDef(ByRef SI As SMAPInfo)
        ' Creates one PropDef per stream property, reading definitions in DefLang, and renumbers
        ' each stream definition to its PropDef's ID. HybridDictionary.Add throws on a repeated
        ' stream ID, which ends the import.
        smapID = New System.Collections.Specialized.HybridDictionary(8)
        For i As Integer = 0 To SI.pm.nPropSum - 1
            Dim xsd As SMAPPropDef = CType(SI.pm.LNG_Item(Me.ID, i, Me.DefLang), SMAPPropDef)
            xsd.Lang = DefLang
            Dim xprd As PropDef = CType(Properties.getNew, PropDef)
            ' The stream ID must be recorded before xsd.ID is overwritten on the next line, or
            ' ReadRestProps could no longer look up values by stream index.
            smapID.Add(xsd.ID, xprd.ID)
            xsd.ID = xprd.ID
            xprd.m_LangStr = xsd.m_LangStr
            xprd.m_lang = xsd.m_lang
            xprd.UnitClass = xsd.UnitClass
            xprd.Name = xsd.Name
            xprd.SmapType = xsd.SmapType
            xprd.GUIDProp = xsd.GUIDProp
            ' A blank GUID is stored as EMPTY_GUID.
            If xprd.GUIDProp = "" Then xprd.GUIDProp = EMPTY_GUID
            ' Keeps the stream definition's ID in step whenever the PropDef's ID changes.
            AddHandler xprd.ID_Changed, AddressOf xsd.OnBasePropIDChanged
            Properties.Add(xprd)
            SmapProps.Add(xsd)
        Next
    End Sub
#End Region
    Private Function ReadCategoryFromSI(ByRef SI As SMAPInfo) As Boolean
        ' Copies header data and per-language texts from the stream. It returns True, or throws
        ' EmptyCategoryException when DefLang has no branch. GUIDVer is set through its property
        ' so m_GuidCat and m_Version follow.
        m_Catalog = CInt(SI.stream.SH.nCatalogID)
        m_Norma = CInt(SI.stream.SH.nNormID)
        GUIDVer = New SMAP6.Base.GUIDVer(SI.stream.SH.guidCat, SI.stream.SH.PartVersion)
        m_Navigation = SI.stream.SH.strVisNavCat
        m_DXFcode = SI.stream.SH.strPreviewCode

        ' Blank or whitespace values become "#", the same placeholder Init uses.
        If m_Navigation.Trim = "" Then m_Navigation = "#"
        If m_DXFcode.Trim = "" Then m_DXFcode = "#"

        '' set catname based od default language
        Dim xstrBranch, xstrSpec As String
        Dim xlang As Language

        '' Remember UGS branch name
        If SI.HasLang(DefaultLanguage) Then
            ' DefLang is DefaultLanguage when the stream has it, otherwise the current LRS
            ' language. m_UGSBranch is the default-language path without trailing backslashes, and
            ' onUGSdocAfterRegistrate uses it as the fallback pipe class.
            DefLang = DefaultLanguage
            m_UGSBranch = SI.stream.LH(DefLang).strCatPath.TrimEnd({"\"c}).Trim
        Else
            DefLang = Singleton(Of LRS).Instance.Language
            m_UGSBranch = ""
        End If

        ' Languages with an empty branch are skipped, except DefLang, whose empty branch throws.
        ' Trailing backslashes are trimmed, so "A\B\" is stored as "A\B".
        For Each xlang In SupportedLanguages
            xstrBranch = SI.stream.LH(xlang).strCatPath.TrimEnd({"\"c}).Trim
            xstrSpec = SI.stream.LH(xlang).strCatSpec.Trim
            If xstrBranch <> "" Then
                ' A missing spec is derived from the branch by Base.Utils.GetLastCat.
                If xstrSpec = "" Then xstrSpec = Base.Utils.GetLastCat(xstrBranch)
                ' The stream's texts replace those a category loaded from the data base holds.
                LangStr("BRANCH@" & CStr(xlang)) = xstrBranch
                LangStr("SPEC@" & CStr(xlang)) = xstrSpec
                ' DefLang's texts also become the current Branch and Specification; m_lang does
                ' not change.
                If xlang = DefLang Then
                    m_Branch = xstrBranch
                    m_Spec = xstrSpec
                End If
            Else
                If xlang = DefLang Then Throw New EmptyCategoryException(Me.DefLang)
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Builds the document for one part variant of a multistream and computes its file path below
    ''' GenFolder or a URL base. It adds the document unless one with that path is already listed,
    ''' and returns True or throws.
    ''' </summary>
    Private Function ReadDocFromSIMS(ByRef MS As MultiStream, ByVal var As Integer, ByVal xpath As String) As Boolean

        If MS.si.StreamVersion.CompareTo(VERSION_TO_READ) < 0 Then Throw New InvalidSmapInfoException(MS.si.StreamVersion.ToString)

        Dim xstd As StdDocument = CType(getNew(1), StdDocument)
        Dim xFFolder, xFName As String
        xFFolder = MS.LH(DefLang)(var).strPartFolder
        xFName = MS.LH(DefLang)(var).strPartFileName


        ' Example with AddVersion on: file "part.prt" and header version "3" give the base name
        ' "part_v3", to which FileServer.AddExtension re-adds the extension "prt".
        If MS.si.StreamVersion.CompareTo(VERSION_TO_CHECK_PATHS) >= 0 Then
            ' New file path processing

            If Trim(xFFolder) = "" Then
                ' An empty part folder is taken from the end category of the norm path.
                xFFolder = FileServer.PathFromNorm(MS.LH(DefLang).strEndCat, True)
            End If

            Dim ver As String
            If Settings.AddVersion Then
                ver = String.Format("{0}_v{1}",
                                    FileServer.GetFileNameWithoutExtension(xFName), MS.SH.strPartVersion)
            Else
                ver = FileServer.GetFileNameWithoutExtension(xFName)
            End If
            xFName = FileServer.AddExtension(ver, FileServer.GetExtensionName(xFName))
        End If

        ' From here the folder holds folder plus file name, and the following steps put a base
        ' path in front of it.
        xFFolder = FileServer.BuildPath(xFFolder, xFName)

        ' The base is two folder levels above the source file.
        Dim _basePath As String = FileServer.GetParentFolderName(xpath) ' ../../xx - end of category
        _basePath = FileServer.GetParentFolderName(_basePath)

        Dim relPath As String = ""
        If Not FileServer.IsURL(_basePath) Then
            ' For local paths, the last segment of the base is kept as a sub-folder unless the
            ' base is GenFolder itself, and the result is rooted in GenFolder. URL bases are used
            ' directly.
            If _basePath <> GenFolder Then relPath = Base.Utils.GetLastCat(_basePath)
            xFFolder = FileServer.BuildPath(relPath, xFFolder)
            xFFolder = FileServer.BuildPath(GenFolder, xFFolder)
        Else
            xFFolder = FileServer.BuildPath(_basePath, xFFolder)
        End If

        xFFolder = FileServer.RepairPath(xFFolder)


        CType(xstd, FileDocument).FilePath = xFFolder
        xstd.VariantID = var
        xstd.PriorityID = MS.SD(var).nPriority
        ' Multistream documents get status STD, the variant index as VariantID, and the source
        ' file in SourceFP. STD is the status that CheckVer, NoCheckVer and
        ' onUGSdocAfterRegistrate test for.
        xstd.GUIDVer = New SMAP6.Base.GUIDVer(MS.SD(var).guidPart, MS.SH.strPartVersion)
        xstd.StatusID = SMAP6.Base.STATUS.STD
        xstd.SourceFP = xpath
        Dim xPartname As String
        Dim lang As Language
        For Each lang In SupportedLanguages
            ' Part names are stored per language under "PARTNAME@" keys. A blank name matters only
            ' for DefLang, where it throws EmptyPartNameException.
            xPartname = MS.LH(lang)(var).strPartName.Trim
            If Not xPartname = "" Then
                xstd.LangStr.Add("PARTNAME@" & CStr(lang), xPartname)
                If lang = DefLang Then xstd.PartName = xPartname
            Else
                If lang = DefLang Then Throw New EmptyPartNameException(DefLang, 0)
            End If
        Next

        '' constructing path and finding
        '' if technical ID already exists in the list

        If Not Contains(CType(xstd, FileDocument).FilePath) Then Me.Add(xstd)
        '' Writing UGS stream STD
        If DB.Administrative.DBInfo.HasUGSdb Then AddHandler xstd.AfterRegistrate, AddressOf onUGSdocAfterRegistrate
        Return True
    End Function

    ''' <summary>
    ''' Builds the single document of a single stream, using the file's own path (made managed on
    ''' WebDav and the HTTP file server). It always adds the document and returns True or throws.
    ''' </summary>
    Private Function ReadDocFromSISS(ByRef SS As SingleStream, ByVal xpath As String) As Boolean

        If SS.si.StreamVersion.CompareTo(VERSION_TO_READ) < 0 Then Throw New InvalidSmapInfoException(SS.si.StreamVersion.ToString)

        Dim xstd As StdDocument = CType(getNew(1), StdDocument)

        Select Case Settings.TargetPlatform
            Case 3  '' WebDav
                xpath = FileServer.GetManagedPath(xpath, True)
            Case 4  '' File Web Server
                xpath = FileServer.GetManagedPath(xpath, True)
        End Select

        CType(xstd, FileDocument).FilePath = xpath




        ' The stream's file name is kept separately from FilePath; a blank one throws before the
        ' other fields are set.
        xstd.StreamFilename = SS.LH(DefLang)(0).strPartFileName
        '' dokument name parts
        If xstd.StreamFilename.Trim = "" Then Throw New EmptyPartNameException(DefLang, 0)
        ' VariantID -1 and status VALID mark a single-stream document. ReadRestProps maps the
        ' negative variant to 0, and onUGSdocAfterRegistrate passes 0 for any document that is not
        ' STD.
        xstd.VariantID = -1
        xstd.PriorityID = SS.SD.nPriority
        xstd.GUIDVer = New SMAP6.Base.GUIDVer(SS.SD.guidPart, SS.SH.strPartVersion)
        xstd.StatusID = SMAP6.Base.STATUS.VALID
        ' "#" stands for no source file.
        xstd.SourceFP = "#"
        '' Reading descriptions

        Dim xPartname As String
        Dim lang As Language
        For Each lang In SupportedLanguages
            xPartname = SS.LH(lang)(0).strPartName.Trim
            If xPartname <> "" Then
                xstd.LangStr.Add("PARTNAME@" & CStr(lang), xPartname)
                If lang = DefLang Then xstd.PartName = xPartname
            Else
                If lang = DefLang Then Throw New EmptyPartNameException(DefLang, 0)
            End If
        Next
        ' Unlike ReadDocFromSIMS, this adds the document without checking for an already listed
        ' path.
        Add(xstd)
        '' Lock synchro for WebDav FFile
        FileServer.SynchronizeManaged(CType(xstd, FileDocument).FilePath)
        '' Writing UGS stream STD
        If DB.Administrative.DBInfo.HasUGSdb Then AddHandler xstd.AfterRegistrate, AddressOf onUGSdocAfterRegistrate

        Return True
    End Function
    ''' <summary>
    ''' Reads one document per part of the multistream, for variants 0 to nPartCount - 1. The
    ''' results are discarded because the reader returns True or throws.
    ''' </summary>
    Private Sub ProcessMP(ByVal SI As SMAPInfo, ByVal xpath As String)
        For var As Integer = 0 To SI.ms.nPartCount - 1
            Dim aorV As Boolean = ReadDocFromSIMS(SI.ms, var, xpath)
        Next
    End Sub
    Private Sub ProcessSP(ByVal SI As SMAPInfo, ByVal xpath As String)
        Dim aorV As Boolean = ReadDocFromSISS(SI.ss, xpath)
    End Sub
    ''' <summary>
    ''' AfterRegistrate handler attached when HasUGSdb is set. Once a document is registered, it
    ''' writes the document's piping and BC data and adjusts descriptions and the pipe class through
    ''' UGS and UGSDBWriter.
    ''' </summary>
    Private Sub onUGSdocAfterRegistrate(ByVal d As DBDocument)
        ' registrace 3D modelu v UGS

        If d.GUIDVer.GUID = EMPTY_GUID THEN return

        '' Writing Piping STD
        If HasPIP Then ' pcs structure
            ' Only STD documents pass their own variant; all other documents use variant 0.
            UGSDBWriter.ReadPipStreamVals(xPIp, d.GUIDVer.GUID, xPIPCSdef, Norma, CInt(IIf(d.StatusID = STATUS.STD, d.VariantID, 0)))
        End If
        If HasBC Then ' bc structure
            UGSDBWriter.ReadBCstream(xBC, CInt(IIf(d.StatusID = STATUS.STD, d.VariantID, 0)), d.GUIDVer.GUID, Norma, GUIDVer.GUID)
        End If

        Dim IdDef As Integer
        Dim stTypedilu As String
        ' When the part-type custom property has a value, it becomes the description in whichever
        ' of the piping and BC structures were read. Profile part types are also registered with
        ' FW_Add.
        If d.Properties.HasCustom(Me._ParttypeProp, IdDef) = PropMan.HAS_CUSTOM.HasValue Then
            stTypedilu = d.Properties(IdDef).StrVal
            If HasPIP Then UGS.cs_change_desc(d.GUIDVer.GUID, stTypedilu)
            If HasBC Then UGS.BC_change_desc(d.GUIDVer.GUID, stTypedilu)
            If Base.Utils.Is_ProfilParttype(stTypedilu) Then UGS.FW_Add(d.GUIDVer.GUID, Norma, stTypedilu)
        End If
        ' An explicit pipe-class property wins; otherwise the default-language branch in
        ' m_UGSBranch is used.
        If d.Properties.HasCustom(_PipClass, IdDef) = PropMan.HAS_CUSTOM.HasValue Then
            stTypedilu = d.Properties(IdDef).StrVal
            If HasPIP Then UGS.cs_Change_PipClass(d.GUIDVer.GUID, stTypedilu)
        Else
            '' Change piplass to branch for new Categories
            If HasPIP Then UGS.cs_Change_PipClass(d.GUIDVer.GUID, m_UGSBranch)
        End If

    End Sub

#Region " DB Data and propertes loading "
    ''' <summary>
    ''' Loads the header, then the property definitions for the resulting ID into SmapProps.
    ''' m_Cat_Loaded records whether the header load worked and gates the other loaders.
    ''' </summary>
    Public Sub DB_Load_Cat(ByVal Id_Cat As Integer)
        m_Cat_Loaded = DB.DBCat.LoadCat(Id_Cat, Me)
        DB.DBCat.LoadCatsProp(ID, Me.SmapProps)
    End Sub
    Public Sub DB_Load_Docs()
        If Not m_Cat_Loaded Then Exit Sub
        m_Docs_Loaded = DB.DBCat.LoadCatDoc(ID, Me, DocAll)
    End Sub
    Public Sub DB_Load_DocVals()
        If Not m_Cat_Loaded Then Exit Sub
        m_PropVals_Loaded = DB.DBCat.LoadCatDocProps(ID, Me)
    End Sub
    ''' <summary>
    ''' A new CSSet replaces any earlier one before loading, so each call starts from an empty set.
    ''' </summary>
    Public Sub DB_Load_CS()
        If Not m_Cat_Loaded Then Exit Sub
        m_CSData = New CSSet
        DB.DBCat.LoadCatCS(Me)
    End Sub
    Public Sub DB_Load_CS(ByVal Id_Cat As Integer)
        DB_Load_Cat(Id_Cat)
        DB_Load_CS()
    End Sub
    ''' <summary>
    ''' Clears the local defaults before reloading them for the current ID.
    ''' </summary>
    Public Sub DB_Load_Defaults()
        defaults.Clear()
        DB.DBCat.LoadCatDefaults(ID, defaults, Me)
    End Sub
    ''' <summary>
    ''' The header must load first, because the other loaders use ID and are skipped when the header
    ''' load failed.
    ''' </summary>
    Public Sub DB_Load(ByVal id_cat As Integer)
        DB_Load_Cat(id_cat)
        DB_Load_Docs()
        DB_Load_DocVals()
        DB_Load_Defaults()
    End Sub
#End Region
    ''' <summary>
    ''' Set at the start of ReadSmapInfo; while it is True, getNew attaches onBeforeRegistration to
    ''' new documents.
    ''' </summary>
    Private m_ReadingSIfromFile As Boolean = False
    ''' <summary>
    ''' Writes the category first so m_Id is known; without a positive ID nothing else happens.
    ''' Otherwise each document is linked to the category, and the stored defaults are deleted so
    ''' WriteCatDefaults can write them again after the documents.
    ''' </summary>
    Protected Sub BeforeSynchro()
        DB_Write_Cat()
        If m_Id <= 0 Then Exit Sub
        Dim doc As DictionaryEntry
        For Each doc In Me
            CType(doc.Value, DBDocument).ID_Cat = m_Id
        Next
        '' articles pre copmpletly new category
        DeleteDefaults()
    End Sub
    ''' <summary>
    ''' newCat is decided before BeforeSynchro, because writing the category is what gives a new
    ''' category its ID. Only this overload raises onCategoryAdded, and only when
    ''' DB.DBCat.RaiseEvents is set.
    ''' </summary>
    Public Overrides Sub Synchronize()
        Dim newCat As Boolean = True
        If ID > 0 Then newCat = False

        BeforeSynchro()
        MyBase.Synchronize()
        SynchronizeSMProps()
        WriteCatDefaults()
        If newCat And DB.DBCat.RaiseEvents Then
            DB.DBCat.onCategoryAdded(Me)
        End If
    End Sub
    ''' <summary>
    ''' Same sequence as the parameterless overload, but ABORT is passed to the base and no
    ''' category-added notification is raised.
    ''' </summary>
    Public Overrides Sub Synchronize(ByRef ABORT As Boolean)
        BeforeSynchro()
        MyBase.Synchronize(ABORT)
        SynchronizeSMProps()
        WriteCatDefaults()
    End Sub
    ''' <summary>
    ''' Same sequence again, with the guids dictionary passed on to the base synchronisation.
    ''' </summary>
    Public Overloads Sub Synchronize(ByRef Abort As Boolean, guids As Dictionary(Of String, String))
        BeforeSynchro()
        MyBase.Synchronize(Abort, guids)
        SynchronizeSMProps()
        WriteCatDefaults()
    End Sub
    ''' <summary>
    ''' Writes each default against the category ID. When a write fails, the matching document's
    ''' part name is looked up for the error message.
    ''' </summary>
    Protected Sub WriteCatDefaults()
        For Each val As I_Value In defaults
            If Not DB.DBCat.AddCatDefault(val, Me.ID) Then
                Dim DocName As String
                Dim scan As DictionaryEntry
                For Each scan In Me
                    If CType(scan.Value, I_Document).ID = val.ID_Doc Then
                        DocName = CType(scan.Value, I_SMAPDocument).PartName
                        Exit For
                    End If
                Next


                ' DocName starts as Nothing, which VB's = treats as equal to "". So this second
                ' lookup by key runs whenever the loop found no match and the document ID is
                ' negative.
                If DocName = "" And val.ID_Doc < 0 AndAlso Me.Contains(val.ID_Doc) Then DocName = CType(Me(val.ID_Doc), I_SMAPDocument).PartName
                OnDBError(DocName, Singleton(Of LRS).Instance("Category.DefaultError", "#<Category.DefaultError>"))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes each default currently held from the database, by document and category ID; the
    ''' local list is kept.
    ''' </summary>
    Public Sub DeleteDefaults()
        Dim def As I_Value
        For Each def In defaults
            DB.DBCat.DeleteCatDefault(def.ID_Doc, Me.ID)
        Next
    End Sub
    ''' <summary>
    ''' Writes the header. When that gives the category a different ID, the SMAP property
    ''' definitions move to the new ID and Id_Changed reports the old one.
    ''' </summary>
    Public Sub DB_Write_Cat()
        Dim old_id As Integer = m_Id
        DB.DBCat.WriteCat(Me)
        If m_Id <> old_id Then
            ChangeSMPropsID_cat(old_id, m_Id)
            RaiseEvent Id_Changed(old_id)
        ElseIf m_Id = 0 Then
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Each SMAP property definition is written only if the database accepts its unit class for
    ''' this category. Otherwise an error naming the branch and the property is reported, and that
    ''' definition is skipped.
    ''' </summary>
    Private Sub SynchronizeSMProps()
        Dim smp As SMAPPropDef
        For Each smp In SmapProps
            If DB.DBCat.TestUnitclass(Me.ID, smp.ID, smp.UnitClass) Then
                smp.Synchronize()
            Else
                OnDBError(m_Branch, String.Format(Singleton(Of LRS).Instance("strWrongUnitclass", "#<strWrongUnitclass>"), m_Branch, smp.Name))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Categories with an ID of 0 or below ignore filter changes; otherwise the defaults are
    ''' reloaded after the base handles the change.
    ''' </summary>
    Public Overrides Sub onFilterChanged()
        If m_Id <= 0 Then Exit Sub
        MyBase.onFilterChanged()
        DB_Load_Defaults()
    End Sub
    ''' <summary>
    ''' Defaults that point at the old document ID are moved to the document's current ID before the
    ''' base handles the change. The document is found using the old ID as key.
    ''' </summary>
    Public Overrides Sub OnDocIDChanged(ByVal oldId As Integer)
        Dim d As I_Document = Me(oldId)
        If Not d Is Nothing Then
            Dim val As I_Value
            For Each val In defaults
                If val.ID_Doc = oldId Then val.ID_Doc = d.ID
            Next
        End If
        MyBase.OnDocIDChanged(oldId)
    End Sub
    ''' <summary>
    ''' Documents created during a file import get onBeforeRegistration, so their registration is
    ''' checked against the database.
    ''' </summary>
    Public Overrides Function getNew(ByVal id_cat As Integer) As SMAP6.Base.I_SMAPDocument
        Dim d As StdDocument = CType(MyBase.getNew(id_cat), StdDocument)
        If m_ReadingSIfromFile Then AddHandler d.BeforeRegistate, AddressOf onBeforeRegistration
        Return d
    End Function
    ''' <summary>
    ''' Decides from the file path alone whether a registration is cancelled. An unknown path
    ''' returns False and registration goes ahead; in every other case that goes ahead, sender first
    ''' takes the existing record's ID, so registration updates that record.
    ''' </summary>
    Private Function NoCheckVer(ByRef sender As DBDocument) As Boolean
        Dim xdc As New DBDocument(CType(sender, FileDocument).FilePath)
        xdc.DB_Read(New DOCATTRIB() {DOCATTRIB.StatusID, DOCATTRIB.GUIDVer, DOCATTRIB.ID_Cat})
        If xdc.ID < 0 Then Return False
        ' Example: a VALID record at version 3 and an STD sender at version 3 fall through to
        ' Return True, which cancels. An STD sender at version 4 takes the record's ID and goes
        ' ahead, and a VALID sender always goes ahead.
        Select Case xdc.StatusID
            Case STATUS.VALID
                If sender.StatusID = STATUS.STD Then
                    '' pokud je nasi novy dokument novejsi, nez ten v DB, pokracovat dal
                    If sender.GUIDVer.Version.ToInteger > xdc.GUIDVer.Version.ToInteger Then
                        sender.ID = xdc.ID
                        Return False
                    End If
                Else
                    sender.ID = xdc.ID
                    Return False
                End If
            Case STATUS.STD
                If sender.StatusID = STATUS.VALID Then
                    sender.ID = xdc.ID
                    Return False
                End If
                '' aktualizovat info pouze pripojen info ???????
                sender.ID = xdc.ID
                Return False
            Case Else
                sender.ID = xdc.ID
                Return False
        End Select
        ' Reached only for a VALID record and an STD sender that is not newer.
        Return True
    End Function
    ''' <summary>
    ''' Works on the GUID/version query result. Row 0 is the record that is kept; any further rows
    ''' are duplicates, which are removed with their links redirected to row 0's id_doc. Returns
    ''' True to cancel the registration.
    ''' </summary>
    Private Function CheckVer(ByRef sender As DBDocument) As Boolean

        Dim xstatus As Integer
        Dim xID_doc_in_DB, xVersionInDb, xcat_sid, xcat_sCat As Integer
        Dim xdtRes As DataTable = DB.DBDoc.std_GUIDVerID(sender)
        ' Without a query result, the path-based check decides.
        If xdtRes Is Nothing Then Return NoCheckVer(sender)


        xVersionInDb = CInt(xdtRes.Rows(0)("Version"))
        xstatus = CInt(xdtRes.Rows(0)("status"))
        xcat_sid = CInt(xdtRes.Rows(0)("id_doc"))
        xcat_sCat = CInt(xdtRes.Rows(0)("sCatalog"))

        '' Kontrola zda je verze v ceste stejna jako verze v objektu
        '' Kdyz neni stejna je to z kateho systemu na ostatni

        If xVersionInDb < Settings.VersionToCheck.ToInteger And sender.GUIDVer.Version.CompareTo(Settings.VersionToCheck) = -1 Then
            ' When both versions are below Settings.VersionToCheck, the path-based check decides,
            ' unless both the stored catalog and this category's catalog are 0.
            If Not (xcat_sCat = 0 And m_Catalog = 0) Then
                Return NoCheckVer(sender)
            End If
        End If


        Dim index As Integer
        ' A newer sender removes the duplicates, takes the kept record's ID and goes ahead; for
        ' example, database version 4 against sender version 5.
        If sender.GUIDVer.Version.ToInteger > xVersionInDb Then
            For index = 1 To xdtRes.Rows.Count - 1
                xID_doc_in_DB = CInt(xdtRes.Rows(index)("id_doc"))
                DB.DBDoc.RemoveDoc(xID_doc_in_DB, False)
                DB.DBDoc.UpdateLink(xID_doc_in_DB, xcat_sid)
            Next

            sender.ID = xcat_sid
            Return False
        ElseIf xVersionInDb = sender.GUIDVer.Version.ToInteger Then
            If xdtRes.Rows.Count > 1 Then
                '' vice dokumentu s presnou odpovidajici verzi
                For index = 1 To xdtRes.Rows.Count - 1
                    xID_doc_in_DB = CInt(xdtRes.Rows(index)("id_doc"))
                    DB.DBDoc.RemoveDoc(xID_doc_in_DB, False)
                    DB.DBDoc.UpdateLink(xID_doc_in_DB, xcat_sid)
                Next
            End If


            ' VB gives And precedence over Or, and the third term covers the first two. So at
            ' equal versions registration goes ahead unless the sender is STD and the stored
            ' record is VALID.
            If xstatus = STATUS.STD And sender.StatusID = STATUS.VALID Or xstatus = STATUS.NONE Or Not (sender.StatusID = STATUS.STD And xstatus = STATUS.VALID) Then
                '' dokument v DB je STD a ten kontrolovany je pouze pripojeny
                '' nebo dokument v DB nema vubec otevreno, takze prepiseme jeho data
                sender.ID = xcat_sid
                Return False
            End If

        End If

        ' Reached for an older sender, or for the equal-version case of an STD sender against a
        ' VALID record. Duplicates are still cleaned up, then registration is cancelled.
        For index = 1 To xdtRes.Rows.Count - 1
            xID_doc_in_DB = CInt(xdtRes.Rows(index)("id_doc"))
            DB.DBDoc.RemoveDoc(xID_doc_in_DB, False)
            DB.DBDoc.UpdateLink(xID_doc_in_DB, xcat_sid)
        Next
        Return True
    End Function

    ''' <summary>
    ''' CheckVersion chooses between CheckVer and NoCheckVer; a result of True sets cancel and stops
    ''' the registration.
    ''' </summary>
    Protected Sub onBeforeRegistration(ByRef cancel As Boolean, ByRef sender As DBDocument)
        If Me.CheckVersion Then
            cancel = CheckVer(sender)
        Else
            cancel = NoCheckVer(sender)
        End If
    End Sub
#Region " UGS base info "
    ''' <summary>UGS branch name</summary>
    Private m_UGSBranch As String
    ''' <summary>True when piping stream was read</summary>
    Protected HasPIP As Boolean = False
    ''' <summary>True when BC stream was read</summary>
    Protected HasBC As Boolean = False
    ''' <summary>Piping stream</summary>
    Private xPIp As PipingStream
    ''' <summary>BC stream</summary>
    Private xBC As BCStream
    ''' <summary>Piping definition of UGS category</summary>
    Private xPIPCSdef As Integer()

#End Region

End Class
