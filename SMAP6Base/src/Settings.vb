Imports System.Xml.Linq
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' The site settings of SMAP6, kept in the XML file Settings.xml in the SMAP folder. Each value
''' is stored as text under its property name; a checksum of the values shows changes made to the
''' file from outside.
''' </summary>
Public Class Settings

    ''' <summary>
    ''' LoadSettings returns CORRUPT only before it touches the stored values. TAMPERED comes after
    ''' the values have already been replaced and AfterLoadSAC raised, so a caller that gets
    ''' TAMPERED already holds the settings from the file.
    ''' </summary>
    Public Enum LOAD_SETTINGS_RESULT
        OK = 0
        TAMPERED = 1
        CORRUPT = 2
    End Enum
    ''' <summary>
    ''' Stored as its integer through CInt. TargetPlatform gives Standard (0) when the entry is
    ''' missing or is not an integer.
    ''' </summary>
    Public Enum eTargetPlatform
        Standard = 0
        SEImanTC7 = 1
        SEImanTC8 = 2
        CatiaV4 = 3
        CatiaV5 = 4
    End Enum
    ''' <summary>
    ''' Like the other enums here, it is kept as a number, and a missing entry reads as the member
    ''' with value 0.
    ''' </summary>
    Public Enum eOverwritePartsMode
        Allways = 0
        UseIDFiDiNo = 1
    End Enum
    Public Enum ePlaceToDraftMode
        Linked = 0
        Embedded = 1
    End Enum
    ''' <summary>
    ''' BySign makes the version shown depend on VersionToDisplay and VersionSign; All (0) is what
    ''' an unset entry gives.
    ''' </summary>
    Public Enum eDisplayVersionMode
        All = 0
        BySign = 1
    End Enum
    Public Enum eDisplayPartNameFrom
        Standard = 0
        Custom = 1
    End Enum
    Public Enum eWritePartNameIn
        STANDARD = 0
        CUSTOM = 1
    End Enum

    ''' <summary>
    ''' Joined to SMAPFolder by SaveSettings. LoadSettings joins it to the licence client's folder
    ''' when one is given.
    ''' </summary>
    Public Const FILE_NAME As String = "Settings.xml"

    ''' <summary>Raised after the settings were loaded from the file.</summary>
    Public Shared Event AfterLoadSAC()

    ''' <summary>
    ''' Holds every setting behind the properties below, as text keyed by property name. Keys ignore
    ''' case, so a file element "dbname" and the code's "DBName" are the same entry. A key missing
    ''' here makes its getter return that getter's default.
    ''' </summary>
    Private Shared m_Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' The default is used only when the name is absent. A stored empty string is returned as it
    ''' is, so VersionSign stored as "" reads "" and not "&gt;".
    ''' </summary>
    Private Shared Function GetStr(ByVal name As String, Optional ByVal def As String = "") As String
        Dim v As String = Nothing
        If m_Values.TryGetValue(name, v) Then Return v
        Return def
    End Function
    ''' <summary>
    ''' Nothing is kept as "". SaveSettings then always has text to write, and a later read gives ""
    ''' rather than the getter's default.
    ''' </summary>
    Private Shared Sub SetStr(ByVal name As String, ByVal value As String)
        m_Values(name) = If(value, "")
    End Sub
    ''' <summary>
    ''' Any text Integer.TryParse rejects falls back to def. For example, "" or "3.5" stored under
    ''' NumberOfFiles reads as 0.
    ''' </summary>
    Private Shared Function GetInt(ByVal name As String, Optional ByVal def As Integer = 0) As Integer
        Dim i As Integer
        If Integer.TryParse(GetStr(name), i) Then Return i
        Return def
    End Function
    ''' <summary>
    ''' Boolean.TryParse accepts "True"/"False" in any case. The setters write Boolean.ToString, so
    ''' values round-trip, while text like "1" or "yes" reads as def.
    ''' </summary>
    Private Shared Function GetBool(ByVal name As String, Optional ByVal def As Boolean = False) As Boolean
        Dim b As Boolean
        If Boolean.TryParse(GetStr(name), b) Then Return b
        Return def
    End Function

#Region " Folders "
    ''' <summary>
    ''' Also the folder SaveSettings writes to. LoadSettings overwrites it with the folder it
    ''' actually read from.
    ''' </summary>
    Public Shared Property SMAPFolder() As String
        Get
            Return GetStr("SMAPFolder")
        End Get
        Set(ByVal value As String)
            SetStr("SMAPFolder", value)
        End Set
    End Property
    Public Shared Property WorkingFolder() As String
        Get
            Return GetStr("WorkingFolder")
        End Get
        Set(ByVal value As String)
            SetStr("WorkingFolder", value)
        End Set
    End Property
    Public Shared Property StandardFolder() As String
        Get
            Return GetStr("StandardFolder")
        End Get
        Set(ByVal value As String)
            SetStr("StandardFolder", value)
        End Set
    End Property
    Public Shared Property GenFolder() As String
        Get
            Return GetStr("GenFolder")
        End Get
        Set(ByVal value As String)
            SetStr("GenFolder", value)
        End Set
    End Property
    Public Shared Property HTMLFolder() As String
        Get
            Return GetStr("HTMLFolder")
        End Get
        Set(ByVal value As String)
            SetStr("HTMLFolder", value)
        End Set
    End Property
    ''' <summary>Generated files are handed to the managed store after generation.</summary>
    Public Shared Property GenFolderManage() As Boolean
        Get
            Return GetBool("GenFolderManage")
        End Get
        Set(ByVal value As Boolean)
            SetStr("GenFolderManage", value.ToString)
        End Set
    End Property
    ''' <summary>The documents live in a managed store (web file manager), not in plain folders.</summary>
    Public Shared Property ManagedPlatform() As Boolean
        Get
            Return GetBool("ManagedPlatform")
        End Get
        Set(ByVal value As Boolean)
            SetStr("ManagedPlatform", value.ToString)
        End Set
    End Property
    Public Shared Property UseHTML() As Boolean
        Get
            Return GetBool("UseHTML")
        End Get
        Set(ByVal value As Boolean)
            SetStr("UseHTML", value.ToString)
        End Set
    End Property
    Public Shared Property CopyToWorkingFolder() As Boolean
        Get
            Return GetBool("CopyToWorkingFolder")
        End Get
        Set(ByVal value As Boolean)
            SetStr("CopyToWorkingFolder", value.ToString)
        End Set
    End Property
    Public Shared Property AccessCopyToWorkingFolder() As Boolean
        Get
            Return GetBool("AccessCopyToWorkingFolder")
        End Get
        Set(ByVal value As Boolean)
            SetStr("AccessCopyToWorkingFolder", value.ToString)
        End Set
    End Property
    Public Shared Property ReadOnlyAfterGenerate() As Boolean
        Get
            Return GetBool("ReadOnlyAfterGenerate")
        End Get
        Set(ByVal value As Boolean)
            SetStr("ReadOnlyAfterGenerate", value.ToString)
        End Set
    End Property
    Public Shared Property UseBeforePlace() As Boolean
        Get
            Return GetBool("UseBeforePlace")
        End Get
        Set(ByVal value As Boolean)
            SetStr("UseBeforePlace", value.ToString)
        End Set
    End Property
    ''' <summary>The document whose organizer configuration new documents get.</summary>
    Public Shared Property DefaultSMAPLink() As String
        Get
            Return GetStr("DefaultSMAPLink")
        End Get
        Set(ByVal value As String)
            SetStr("DefaultSMAPLink", value)
        End Set
    End Property

    ''' <summary>
    ''' The organizer document of the folder of a path: "Default.lnk" beside it when there is
    ''' one, else DefaultSMAPLink.
    ''' </summary>
    Public Shared Function GetDefaultOrganizerDoc(ByVal path As String) As String
        ' The file is looked up on every call, with nothing cached. Without "Default.lnk" the
        ' result is DefaultSMAPLink, which is "" when that was never set.
        Dim p As String = FileServer.BuildPath(FileServer.GetParentFolderName(path), "Default.lnk")
        If FileServer.FileExists(p) Then Return p
        Return DefaultSMAPLink
    End Function
#End Region

#Region " Data bases "
    Public Shared Property DBName() As String
        Get
            Return GetStr("DBName")
        End Get
        Set(ByVal value As String)
            SetStr("DBName", value)
        End Set
    End Property
    Public Shared Property OldDBName() As String
        Get
            Return GetStr("OldDBName")
        End Get
        Set(ByVal value As String)
            SetStr("OldDBName", value)
        End Set
    End Property
    Public Shared Property DBServer() As String
        Get
            Return GetStr("DBServer")
        End Get
        Set(ByVal value As String)
            SetStr("DBServer", value)
        End Set
    End Property
    Public Shared Property DBServerUser() As String
        Get
            Return GetStr("DBServerUser")
        End Get
        Set(ByVal value As String)
            SetStr("DBServerUser", value)
        End Set
    End Property
    Public Shared Property DBServerPwd() As String
        Get
            Return GetStr("DBServerPwd")
        End Get
        Set(ByVal value As String)
            SetStr("DBServerPwd", value)
        End Set
    End Property
    ''' <summary>
    ''' SQLITE when missing. CType does not check that a stored number is a defined DBType member,
    ''' so any integer in the file comes back cast as it is.
    ''' </summary>
    Public Shared Property DBType() As DB.Executive.DBType
        Get
            Return CType(GetInt("DBType", DB.Executive.DBType.SQLITE), DB.Executive.DBType)
        End Get
        Set(ByVal value As DB.Executive.DBType)
            SetStr("DBType", CInt(value).ToString)
        End Set
    End Property
    Public Shared Property UGSAppDBName() As String
        Get
            Return GetStr("UGSAppDBName")
        End Get
        Set(ByVal value As String)
            SetStr("UGSAppDBName", value)
        End Set
    End Property
    ''' <summary>
    ''' Defaults to GUID_AUTHORITY.MY when the entry is missing or not an integer.
    ''' </summary>
    Public Shared Property GUIDAuthorityMode() As GUID_AUTHORITY
        Get
            Return CType(GetInt("GUIDAuthorityMode", GUID_AUTHORITY.MY), GUID_AUTHORITY)
        End Get
        Set(ByVal value As GUID_AUTHORITY)
            SetStr("GUIDAuthorityMode", CInt(value).ToString)
        End Set
    End Property
    ''' <summary>
    ''' Defaults to GUID_DB.SQLITE, the same rule as DBType.
    ''' </summary>
    Public Shared Property GUIDDBType() As GUID_DB
        Get
            Return CType(GetInt("GUIDDBType", GUID_DB.SQLITE), GUID_DB)
        End Get
        Set(ByVal value As GUID_DB)
            SetStr("GUIDDBType", CInt(value).ToString)
        End Set
    End Property
    Public Shared Property GUIDDBName() As String
        Get
            Return GetStr("GUIDDBName")
        End Get
        Set(ByVal value As String)
            SetStr("GUIDDBName", value)
        End Set
    End Property
    Public Shared Property GUIDServer() As String
        Get
            Return GetStr("GUIDServer")
        End Get
        Set(ByVal value As String)
            SetStr("GUIDServer", value)
        End Set
    End Property
    Public Shared Property GUIDUserName() As String
        Get
            Return GetStr("GUIDUserName")
        End Get
        Set(ByVal value As String)
            SetStr("GUIDUserName", value)
        End Set
    End Property
#End Region

#Region " Parts, names and versions "
    Public Shared Property Firm() As String
        Get
            Return GetStr("Firm")
        End Get
        Set(ByVal value As String)
            SetStr("Firm", value)
        End Set
    End Property
    ''' <summary>
    ''' A missing or non-numeric entry gives Standard (0).
    ''' </summary>
    Public Shared Property TargetPlatform() As eTargetPlatform
        Get
            Return CType(GetInt("TargetPlatform"), eTargetPlatform)
        End Get
        Set(ByVal value As eTargetPlatform)
            SetStr("TargetPlatform", CInt(value).ToString)
        End Set
    End Property
    Public Shared Property OverwritePartsMode() As eOverwritePartsMode
        Get
            Return CType(GetInt("OverwritePartsMode"), eOverwritePartsMode)
        End Get
        Set(ByVal value As eOverwritePartsMode)
            SetStr("OverwritePartsMode", CInt(value).ToString)
        End Set
    End Property
    Public Shared Property PlaceToDraftMode() As ePlaceToDraftMode
        Get
            Return CType(GetInt("PlaceToDraftMode"), ePlaceToDraftMode)
        End Get
        Set(ByVal value As ePlaceToDraftMode)
            SetStr("PlaceToDraftMode", CInt(value).ToString)
        End Set
    End Property
    Public Shared Property SeparatorPrefix() As String
        Get
            Return GetStr("SeparatorPrefix")
        End Get
        Set(ByVal value As String)
            SetStr("SeparatorPrefix", value)
        End Set
    End Property
    Public Shared Property SeparatorSuffix() As String
        Get
            Return GetStr("SeparatorSuffix")
        End Get
        Set(ByVal value As String)
            SetStr("SeparatorSuffix", value)
        End Set
    End Property
    Public Shared Property GeneratorPattern() As String
        Get
            Return GetStr("GeneratorPattern")
        End Get
        Set(ByVal value As String)
            SetStr("GeneratorPattern", value)
        End Set
    End Property
    Public Shared Property GeneratorInitial() As String
        Get
            Return GetStr("GeneratorInitial")
        End Get
        Set(ByVal value As String)
            SetStr("GeneratorInitial", value)
        End Set
    End Property
    Public Shared Property UseNumberOfFiles() As Boolean
        Get
            Return GetBool("UseNumberOfFiles")
        End Get
        Set(ByVal value As Boolean)
            SetStr("UseNumberOfFiles", value.ToString)
        End Set
    End Property
    ''' <summary>Files per sub-folder when UseNumberOfFiles is set.</summary>
    Public Shared Property NumberOfFiles() As Integer
        Get
            ' 0 when unset, even if UseNumberOfFiles is True; readers of this value see that 0.
            Return GetInt("NumberOfFiles")
        End Get
        Set(ByVal value As Integer)
            SetStr("NumberOfFiles", value.ToString)
        End Set
    End Property
    Public Shared Property WritePartNameIn() As eWritePartNameIn
        Get
            Return CType(GetInt("WritePartNameIn"), eWritePartNameIn)
        End Get
        Set(ByVal value As eWritePartNameIn)
            SetStr("WritePartNameIn", CInt(value).ToString)
        End Set
    End Property
    ''' <summary>The standard file property (FILE_ID) the part name is written to.</summary>
    Public Shared Property WritePartNameInStandard() As Integer
        Get
            ' Kept as a plain Integer, not as the FILE_ID type; FILE_ID.FILEDT is returned only
            ' when the entry is missing or not numeric.
            Return GetInt("WritePartNameInStandard", FILE_ID.FILEDT)
        End Get
        Set(ByVal value As Integer)
            SetStr("WritePartNameInStandard", value.ToString)
        End Set
    End Property
    Public Shared Property WritePartNameInCustom() As String
        Get
            Return GetStr("WritePartNameInCustom")
        End Get
        Set(ByVal value As String)
            SetStr("WritePartNameInCustom", value)
        End Set
    End Property
    Public Shared Property DisplayPartNameFrom() As eDisplayPartNameFrom
        Get
            Return CType(GetInt("DisplayPartNameFrom"), eDisplayPartNameFrom)
        End Get
        Set(ByVal value As eDisplayPartNameFrom)
            SetStr("DisplayPartNameFrom", CInt(value).ToString)
        End Set
    End Property
    ''' <summary>The property (id) the part name is shown from.</summary>
    Public Shared Property DisplayPartNameFromStandard() As Integer
        Get
            ' Same default as WritePartNameInStandard: FILE_ID.FILEDT.
            Return GetInt("DisplayPartNameFromStandard", FILE_ID.FILEDT)
        End Get
        Set(ByVal value As Integer)
            SetStr("DisplayPartNameFromStandard", value.ToString)
        End Set
    End Property
    Public Shared Property DisplayPartNameFromCustom() As String
        Get
            Return GetStr("DisplayPartNameFromCustom")
        End Get
        Set(ByVal value As String)
            SetStr("DisplayPartNameFromCustom", value)
        End Set
    End Property
    Public Shared Property DisplayVersionMode() As eDisplayVersionMode
        Get
            Return CType(GetInt("DisplayVersionMode"), eDisplayVersionMode)
        End Get
        Set(ByVal value As eDisplayVersionMode)
            SetStr("DisplayVersionMode", CInt(value).ToString)
        End Set
    End Property
    ''' <summary>The version compared with VersionSign when DisplayVersionMode is BySign.</summary>
    Public Shared Property VersionToDisplay() As String
        Get
            ' "0.00" only when the entry is absent; a stored "" is returned unchanged.
            Return GetStr("VersionToDisplay", "0.00")
        End Get
        Set(ByVal value As String)
            SetStr("VersionToDisplay", value)
        End Set
    End Property
    ''' <summary>"&lt;" shows the versions below VersionToDisplay, any other sign those above.</summary>
    Public Shared Property VersionSign() As String
        Get
            Return GetStr("VersionSign", ">")
        End Get
        Set(ByVal value As String)
            SetStr("VersionSign", value)
        End Set
    End Property
    Public Shared Property VersionToCheck() As SmapVersion
        Get
            ' Builds a new SmapVersion from the text on every read, so changing the returned
            ' object does not change the setting.
            Return New SmapVersion(GetStr("VersionToCheck", "0.00"))
        End Get
        Set(ByVal value As SmapVersion)
            ' Stores value.ToString, so setting Nothing fails here with a NullReferenceException.
            SetStr("VersionToCheck", value.ToString)
        End Set
    End Property
    Public Shared Property AddVersion() As Boolean
        Get
            Return GetBool("AddVersion")
        End Get
        Set(ByVal value As Boolean)
            SetStr("AddVersion", value.ToString)
        End Set
    End Property
    ''' <summary>Documents are handled with review states (the review aliases).</summary>
    Public Shared Property PFA() As Boolean
        Get
            Return GetBool("PFA")
        End Get
        Set(ByVal value As Boolean)
            SetStr("PFA", value.ToString)
        End Set
    End Property
    Public Shared Property AllowUserChangeDisplayResult() As Boolean
        Get
            ' Unlike the other flags, this defaults to True when the entry is missing.
            Return GetBool("AllowUserChangeDisplayResult", True)
        End Get
        Set(ByVal value As Boolean)
            SetStr("AllowUserChangeDisplayResult", value.ToString)
        End Set
    End Property
    Public Shared Property AllowUserChangeProperties() As Boolean
        Get
            ' Also defaults to True when missing.
            Return GetBool("AllowUserChangeProperties", True)
        End Get
        Set(ByVal value As Boolean)
            SetStr("AllowUserChangeProperties", value.ToString)
        End Set
    End Property
#End Region

#Region " Languages and lists "
    Public Shared Property DefaultLanguage() As Language
        Get
            ' English when the entry is missing or not numeric.
            Return CType(GetInt("DefaultLanguage", Language.English), Language)
        End Get
        Set(ByVal value As Language)
            SetStr("DefaultLanguage", CInt(value).ToString)
        End Set
    End Property

    ''' <summary>The languages of the parts; without a setting only DefaultLanguage.</summary>
    Public Shared ReadOnly Property SupportedLanguages() As ArrayList
        Get
            ' A new list on each read, so editing it changes no setting. The stored text is
            ' semicolon-separated numbers: "1;;3;" gives two languages, the empty parts being
            ' skipped. Only a missing entry falls back to DefaultLanguage; a stored "" gives an
            ' empty list.
            Dim res As New ArrayList
            For Each s As String In Split(GetStr("SupportedLanguages", CInt(DefaultLanguage).ToString), ";")
                ' CInt throws InvalidCastException on a part that is not numeric, which ends the
                ' whole read.
                If s <> "" Then res.Add(CType(CInt(s), Language))
            Next
            Return res
        End Get
    End Property

    ''' <summary>The names of the review states, 1-based: item 1 names state IsReviewed.</summary>
    Public Shared ReadOnly Property ReviewAliases() As Collection
        Get
            ' The order of the stored text is kept. Empty parts are dropped and later names move
            ' down: "A;;B" puts B at item 2.
            Dim res As New Collection
            For Each s As String In Split(GetStr("ReviewAliases"), ";")
                If s <> "" Then res.Add(s)
            Next
            Return res
        End Get
    End Property

    ''' <summary>The review state shown for the name of a review folder ("folder=state;...").</summary>
    Public Shared ReadOnly Property ReviewFolders(ByVal folder As String) As String
        Get
            ' Entries without exactly one "=" are skipped. The folder comparison ignores case, and
            ' the first match wins: with "Released=2;Draft=1", folder "draft" gives "1".
            For Each s As String In Split(GetStr("ReviewFolders"), ";")
                Dim kv() As String = s.Split("="c)
                If kv.Length = 2 AndAlso String.Compare(kv(0), folder, True) = 0 Then Return kv(1)
            Next
            ' No matching entry throws KeyNotFoundException rather than returning an empty state,
            ' so callers must handle it.
            Throw New KeyNotFoundException(folder)
        End Get
    End Property

    ''' <summary>
    ''' The properties of the quick search: the result columns, the rows of the view and the
    ''' display aliases ("id=alias;...").
    ''' </summary>
    Public Class QuickSearchInfo
        ''' <summary>
        ''' Each of the three properties parses its setting again on every call. Parse drops parts
        ''' whose id is not an integer, and an entry without "=" gets alias "".
        ''' </summary>
        Public Shared ReadOnly Property Result() As QSearchCollection
            Get
                Return QSearchCollection.Parse(GetStr("QuickSearchResult"))
            End Get
        End Property
        Public Shared ReadOnly Property View() As QSearchCollection
            Get
                Return QSearchCollection.Parse(GetStr("QuickSearchView"))
            End Get
        End Property
        Public Shared ReadOnly Property Aliases() As QSearchCollection
            Get
                Return QSearchCollection.Parse(GetStr("QuickSearchAliases"))
            End Get
        End Property
        ''' <summary>The alias entry of a property id, Nothing when it has none.</summary>
        Public Shared Function GetByID(ByVal id As Integer) As QSearchProp
            ' Looks only in the aliases, not in Result or View, and parses the whole alias text on
            ' each call.
            Return Aliases.GetByID(id)
        End Function
    End Class
#End Region

#Region " File "
    ''' <summary>
    ''' SHA-256 over the UTF-8 bytes of the Values element written without formatting, as Base64.
    ''' The hash depends on element order, names and text, so reordering or renaming elements in the
    ''' file also gives TAMPERED.
    ''' </summary>
    Private Shared Function Checksum(ByVal values As XElement) As String
        Using sha As SHA256 = SHA256.Create
            Return Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(values.ToString(SaveOptions.DisableFormatting))))
        End Using
    End Function

    ''' <summary>Writes every value to SMAPFolder\Settings.xml; False when that fails.</summary>
    Public Shared Function SaveSettings() As Boolean
        ' Elements are written in the dictionary's enumeration order. Every key is a property
        ' name, so each one is a valid XML element name.
        Try
            Dim values As New XElement("Values")
            For Each kv As KeyValuePair(Of String, String) In m_Values
                values.Add(New XElement(kv.Key, kv.Value))
            Next
            ' The check attribute is computed from the same Values element that is written, so a
            ' file left unchanged loads as OK.
            Dim doc As New XElement("Settings", New XAttribute("check", Checksum(values)), values)
            ' Creates the folder first so that a first save into a new SMAPFolder succeeds.
            FileServer.CreateDirIfNotExist(SMAPFolder)
            doc.Save(FileServer.BuildPath(SMAPFolder, FILE_NAME))
            Return True
        Catch ex As Exception
            ' Any failure, such as an unwritable path, is only logged through the shared log
            ' manager (nothing happens when none is set), and the caller gets False.
            SharedLogBase.Log(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the settings from Settings.xml in the SMAP folder the licence client keeps. A file
    ''' that is missing or unreadable is CORRUPT and leaves the settings as they were; a file
    ''' changed from outside is read but TAMPERED.
    ''' </summary>
    Public Shared Function LoadSettings(ByVal lic As Licensing.LicenseClient, ByVal bSilent As Boolean, ByVal product As Licensing.LIC_PRODUCTS) As LOAD_SETTINGS_RESULT
        ' Without a licence client the current SMAPFolder is used, which is set only by an earlier
        ' load or by the setter.
        Dim folder As String = If(lic Is Nothing, SMAPFolder, lic.SMAPFolder)
        Dim doc As XElement
        Try
            doc = XElement.Load(FileServer.BuildPath(folder, FILE_NAME))
        Catch ex As Exception
            ' bSilent only suppresses logging. The result is still CORRUPT, and m_Values keeps its
            ' previous contents.
            If Not bSilent Then SharedLogBase.Log(ex)
            Return LOAD_SETTINGS_RESULT.CORRUPT
        End Try
        Dim values As XElement = doc.Element("Values")
        ' A readable file without a Values element is also CORRUPT, returned before anything is
        ' cleared and without logging.
        If values Is Nothing Then Return LOAD_SETTINGS_RESULT.CORRUPT
        ' Clears the store first, so a setting missing from the file goes back to its getter
        ' default instead of keeping the old value.
        m_Values.Clear()
        For Each e As XElement In values.Elements
            ' Names match regardless of case, so elements "Firm" and "firm" fill one key and the
            ' later one wins. e.Value is the element's whole text content.
            m_Values(e.Name.LocalName) = e.Value
        Next
        ' Set after the copy, so any SMAPFolder stored in the file is replaced by the folder
        ' actually read. A later SaveSettings then writes back to that same folder.
        SMAPFolder = folder
        ' Raised before the checksum test, so handlers also run for a file that turns out
        ' TAMPERED.
        RaiseEvent AfterLoadSAC()
        ' Compares with the hash of the Values element as read, not of m_Values, so the SMAPFolder
        ' change above does not count. A missing check attribute gives Nothing, which VB compares
        ' as "", so that file is TAMPERED.
        If CStr(doc.Attribute("check")) <> Checksum(values) Then Return LOAD_SETTINGS_RESULT.TAMPERED
        Return LOAD_SETTINGS_RESULT.OK
    End Function
#End Region

End Class
