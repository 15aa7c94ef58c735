' Extends the file-backed document with database persistence through DB.DBDoc and DB.DBProp,
' per-language part names, link and reference graphs, and a nested per-row GUI state holder.
' Document fields live in the inherited row m_Row, which every constructor seeds through InitDoc.
' The DB_Read overloads fill that row and set m_dbloaded from GetDoc's result. Synchronize is the
' write path: DB_Update checks the files, properties are read and stamped, BeforeRegistate may
' cancel, DB_Write and DB_Write_PropVals persist, AfterRegistrate fires, and the cache learns
' whether the document was added or updated. The link and reference readers recurse through
' DBDocument children, pass one document array DA along, and use cached flags to skip repeated
' reads unless bForceRead is set.
Imports System.Windows.Forms
Imports AlleVia.Common
Imports SMAP6.Base
Imports SMAP6.Base.Cache.Manager

''' <summary>
''' DBDocument extends FileDocument with functionality to store persistant informations in Database or CacheTables
''' </summary>
''' <remarks></remarks>
''' 
Partial Public Class DBDocument
	Inherits FileDocument
	Implements I_ReferenceHolder, I_SMAPDocument

    ''' <summary>
    ''' Raised by DB_Read(ID_Doc) and DB_Write with the ID held before the call, and only when ID
    ''' differs after it.
    ''' </summary>
    Public Event ID_Changed As I_SMAPDocument.ID_ChangedEventHandler Implements I_SMAPDocument.ID_Changed
    ''' <summary>
    ''' Raised by Synchronize before anything is written; a handler that sets Cancel to True stops
    ''' the write, but only while m_AfterGener is False.
    ''' </summary>
    Public Event BeforeRegistate(ByRef Cancel As Boolean, ByRef Doc As DBDocument)
    ''' <summary>
    ''' Raised by Synchronize after the document row and its property values were written and
    ''' m_dbloaded was set.
    ''' </summary>
    Public Event AfterRegistrate(ByVal Doc As DBDocument)

    ''' <summary>
    ''' Map from keys of the form "PARTNAME@&lt;language number&gt;" to part names, created on first
    ''' read; code that must tell "no language added yet" from "empty map" tests m_LangStr instead,
    ''' because reading this property creates the map.
    ''' </summary>
    Friend ReadOnly Property LangStr As System.Collections.Specialized.StringDictionary
        Get
            If m_LangStr Is Nothing Then m_LangStr = New System.Collections.Specialized.StringDictionary
            Return m_LangStr
        End Get
    End Property
    ''' <summary>
    ''' Before the map exists, only the current LRS language counts as present; once AddLang has
    ''' created it, only languages stored in the map count, so adding a different language first
    ''' makes HasLang False for the current one.
    ''' </summary>
    Public Function HasLang(ByVal id_lang As AlleVia.Common.Language) As Boolean
        If m_LangStr Is Nothing Then Return id_lang = Singleton(Of LRS).Instance.Language
        Return LangStr.ContainsKey("PARTNAME@" + CInt(id_lang).ToString)
    End Function
    Public Property Lang As AlleVia.Common.Language Implements I_SMAPDocument.Lang
        Get
            Return m_lang
        End Get
        Set(Value As AlleVia.Common.Language)
            ' A language with a stored name switches PartName to that name; otherwise the setter
            ' falls back to Settings.DefaultLanguage, and if neither is present m_lang keeps its
            ' old value and the assignment is ignored.
            If HasLang(Value) Then
                If m_LangStr IsNot Nothing Then PartName = LangStr("PARTNAME@" + CInt(Value).ToString)
                m_lang = Value
            ElseIf HasLang(Settings.DefaultLanguage) Then
                If m_LangStr IsNot Nothing Then PartName = LangStr("PARTNAME@" + CInt(Settings.DefaultLanguage).ToString)
                m_lang = Settings.DefaultLanguage
            End If
        End Set
    End Property
    ''' <summary>
    ''' The first name given for a language wins and later calls do not replace it in the map, yet
    ''' the row's PartName is overwritten on every call whose id_lang is the current LRS language,
    ''' even a repeated one.
    ''' </summary>
    Public Sub AddLang(ByVal aPartname As String, ByVal id_lang As AlleVia.Common.Language) Implements I_SMAPDocument.AddLang
        If Not HasLang(id_lang) Then LangStr.Add("PARTNAME@" + CInt(id_lang).ToString, aPartname)
        If id_lang = Singleton(Of LRS).Instance.Language Then m_Row.PartName = aPartname
    End Sub

    Public ReadOnly Property DB_Loaded() As Boolean Implements I_SMAPDocument.DB_Loaded
        Get
            Return m_dbloaded
        End Get
    End Property
    ''' <summary>
    ''' True after a successful GetDoc or after Synchronize, and cleared by DB_Delete; CheckDBload
    ''' reads it to decide whether ID must be looked up again by file path.
    ''' </summary>
    Private m_dbloaded As Boolean = False
    Public ReadOnly Property DB_PropsLoaded() As Boolean Implements I_SMAPDocument.DB_PropsLoaded
        Get
            Return m_dbPropsDefLoaded
        End Get
    End Property
    ''' <summary>
    ''' True once property values came from the DB (DB_ReadPropVals) or were written to it
    ''' (DB_Write_PropVals); DB_Update reads it to drop those values before a fresh file read.
    ''' </summary>
    Protected m_dbPropsDefLoaded As Boolean = False

    ''' <summary>
    ''' creates a new SMAPDBDocument with Properties definition PropDef 
    ''' </summary>
    ''' <param name="PropDef"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal PropDef As I_PropArray)
        MyBase.New(PropDef)
        ' Every constructor does the same three steps after the base constructor: DocAtt gets all
        ' attributes, the language is taken from LRS, and InitDoc writes the placeholder row.
        DocAtt = Base.DocAll
        m_lang = Singleton(Of LRS).Instance.Language
        InitDoc()
    End Sub

    ''' <summary>
    ''' creates a new SMAPDBDocument from file aFilepath 
    ''' </summary>
    ''' <param name="aFilepath"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal aFilepath As String)
        MyBase.New(aFilepath)
        DocAtt = Base.DocAll
        m_lang = Singleton(Of LRS).Instance.Language
        InitDoc()
    End Sub

    ''' <summary>
    ''' creates a new SMAPDBDocument from file aFilepath and Properties Definiton propDef
    ''' </summary>
    ''' <param name="aFilepath"></param>
    ''' <param name="PropDef"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal aFilepath As String, ByVal PropDef As I_PropArray)
        MyBase.New(aFilepath, PropDef)
        DocAtt = Base.DocAll
        m_lang = Singleton(Of LRS).Instance.Language
        InitDoc()
    End Sub

    ''' <summary>
    ''' creates a new SMAPDBDOCUMENT 
    ''' </summary>
    ''' <remarks>without informations</remarks>
    Public Sub New()
        MyBase.New()
        DocAtt = Base.DocAll
        m_lang = Singleton(Of LRS).Instance.Language
        InitDoc()
    End Sub

    Protected Sub InitDoc()
        ' Placeholders: "#" for part name, source path and row columns 11 and 12, variant -1,
        ' priority 0 and an empty GUID version. Because the source column is "#" and not null,
        ' SourceFP returns "#" without a lazy read until a DB read replaces it.
        PartName = "#"
        Revision.FromInteger(0)
        SourceFP = "#"
        VariantID = -1
        PriorityID = 0
        m_Row(11) = "#"
        m_Row(12) = "#"
        GUIDVer = Base.GUIDVer.EMPTY
    End Sub
    Public Property PartName() As String Implements I_SMAPDocument.PartName
        Get
            ' Documents in either native status, or with a positive ID_Cat, return the stored row
            ' name. All others compute the name on each read.
            If StatusID = Base.STATUS.SMAP_IN_Nativ _
            Or StatusID = Base.STATUS.SMAP_OUT_Nativ _
            Or ID_Cat > 0 Then 'no other name possible for this status
                Return CStr(m_Row(1))
            Else
                Dim DisplName As String
                Try
                    Dim tmp As String = ""
                    ' Standard mode reads the standard property chosen by
                    ' Settings.DisplayPartNameFromStandard, and the other mode reads a custom
                    ' property by name; an empty value falls back to the file name of DisplayPath.
                    If Settings.DisplayPartNameFrom = Settings.eDisplayPartNameFrom.Standard Then
                        tmp = Properties(Settings.DisplayPartNameFromStandard).StrVal
                        If tmp = "" Then
                            DisplName = Base.FileServer.GetFileName(DisplayPath)
                        Else
                            DisplName = tmp
                        End If
                    Else
                        tmp = Properties.Custom(Settings.DisplayPartNameFromCustom)
                        If tmp = "" Then
                            DisplName = Base.FileServer.GetFileName(DisplayPath)
                        Else
                            DisplName = tmp
                        End If
                    End If
                Catch ex As Exception
                    ' Any exception while reading the chosen property also ends in the file name,
                    ' so this getter does not throw from the property lookup.
                    DisplName = Base.FileServer.GetFileName(DisplayPath)
                End Try
                Return DisplName
            End If
        End Get
        Set(ByVal Value As String)
            ' The setter always writes column 1, even for documents whose getter computes the
            ' name, so a value set here may differ from what a later get returns.
            m_Row(1) = Value
        End Set
    End Property
    Public Property PriorityID() As Integer Implements I_SMAPDocument.PriorityID
        Get
            ' Stored in row column 7; CInt fails if that column holds DBNull, which InitDoc
            ' prevents by writing 0.
            Return CInt(m_Row(7))
        End Get
        Set(ByVal Value As Integer)
            m_Row(7) = Value
        End Set
    End Property
    Public Overrides Function DisplayPriority() As String
        ' The text comes from PriorityDisp for the numeric priority.
        Return PriorityDisp.PriorityStr(PriorityID)
    End Function
    Public Property SourceFP() As String
        Get
            ' A null column 3 triggers a lazy DB read of only the source-path attribute when the
            ' instance was loaded from the DB; an instance that was never loaded yields an empty
            ' string.
            If m_Row.IsSourceFilepathNull Then
                If DB_Loaded Then
                    ' This goes through DB_Read(attribs), which also overwrites m_dbloaded with
                    ' that read's result.
                    DB_Read(New Base.DOCATTRIB() {DOCATTRIB.SOURCEFILEPATH})
                Else
                    Return ""
                End If
            End If
            Return CStr(m_Row(3))
        End Get
        Set(ByVal Value As String)
            m_Row(3) = Value
        End Set
    End Property
    Public Property VariantID() As Integer
        Get
            ' Stored in row column 10; InitDoc sets -1.
            Return CInt(m_Row(10))
        End Get
        Set(ByVal Value As Integer)
            m_Row(10) = Value
        End Set
    End Property
    ''' <summary>The part editor's name of VariantID.</summary>
    Public ReadOnly Property iVariant() As Integer
        Get
            Return VariantID
        End Get
    End Property
    Public Function IsInDB() As Boolean
        ' Looks the file path up on every call; any positive ID counts as present, and the
        ' instance's own ID is neither used nor changed.
        Return DB.DBDoc.Get_DocID_By_FilePath(Me.FilePath) > 0
    End Function
    ''' <summary>
    ''' defines which attributes will be loded for this Instance when calling the DB_Read method
    ''' </summary>
    ''' <remarks></remarks>
    Protected DocAtt As Base.DOCATTRIB()

    ''' <summary>
    ''' reads the Document infromation from Database
    ''' </summary>
    ''' <param name="ID_Doc"></param>
    ''' <remarks></remarks>
    Public Sub DB_Read(ByVal ID_Doc As Integer)
        ' The ID before the read is kept so ID_Changed fires when GetDoc loads a different
        ' document into this instance; m_dbloaded takes GetDoc's result, so a failed read marks
        ' the instance as not loaded.
        Dim OldID As Integer = Me.ID
        m_dbloaded = DB.DBDoc.GetDoc(ID_Doc, Me, DocAtt)
        If Me.ID <> OldID Then RaiseEvent ID_Changed(OldID)
    End Sub

    Friend Sub DB_Read(ByVal aFilePath As String)
        ' Reads by the given path with the attributes in DocAtt; unlike the ID overload it raises
        ' no ID_Changed.
        m_dbloaded = DB.DBDoc.GetDoc(aFilePath, Me, DocAtt)
    End Sub

    ''' <summary>
    ''' Loads DB Infromations for this document instance
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DB_Read()
        ' Always loads Base.DocAll by FilePath, whatever DocAtt holds.
        m_dbloaded = DB.DBDoc.GetDoc(Me.FilePath, Me, Base.DocAll)
    End Sub

    Friend Sub DB_Read(ByVal attribs As Base.DOCATTRIB())
        ' Reads only the listed attributes by FilePath; SourceFP uses it to fetch one column.
        m_dbloaded = DB.DBDoc.GetDoc(Me.FilePath, Me, attribs)
    End Sub

    Friend Sub DB_ReadPropVals()
        ' Both property collections are cleared before values are reloaded by ID. The result is
        ' copied into m_FilePropsloaded as well, so a successful DB load counts as loaded
        ' properties and Synchronize does not reread the file.
        Me.Properties.vd.Clear()
        Me.Properties.pd.Clear()
        m_dbPropsDefLoaded = DB.DBProp.ReadDocProps(Me.ID, Me.Properties.vd)
        m_FilePropsloaded = m_dbPropsDefLoaded
        onPropManValChange(0)
    End Sub
    Public Sub DB_ReadAll()
        ' DB use is switched on first; the row is read before the property values because those
        ' are read by ID, which GetDoc can set.
        If Not DBCache.UseDB Then DBCache.UseDB = True
        DB_Read()
        DB_ReadPropVals()
    End Sub
    Friend Overridable Sub DB_Write()
        ' When ID differs after WriteDoc, ID_Changed fires with the old value; Synchronize
        ' compares IDs the same way to choose between added and updated.
        Dim oldid As Integer = Me.ID
        DB.DBDoc.WriteDoc(Me)
        If Me.ID <> oldid Then
            RaiseEvent ID_Changed(oldid)
        End If
    End Sub

    Friend Overridable Sub DB_Write_PropVals()
        ' The property set is synchronized and the loaded flag set before the loop. Then only
        ' properties for which Document.IsReportableProp is True are written under this ID.
        Me.Properties.Synchronize()
        m_dbPropsDefLoaded = True
        Dim x As PropValTwin
        For Each x In Me.Properties
            If Document.IsReportableProp(x.Name) Then DB.DBProp.WriteVal(Me.ID, x)
        Next

    End Sub

    Public Overridable Sub Synchronize() Implements I_SMAPDocument.Synchronize
        ' Kept so the end of the method can tell an update (same ID) from an addition (ID changed
        ' by DB_Write).
        Dim oldid As Long
        Dim _canceled As Boolean = False
        oldid = Me.ID

        If Not DBCache.UseDB Then DBCache.UseDB = True 'verify if DB is loaded into CACHE 
        ' Stops when DB_Update reports a missing FilePath or DisplayPath; in that case nothing is
        ' written here.
        If Not DB_Update() Then Exit Sub

        ' Properties are read from the file only when neither file nor DB properties are loaded
        ' and m_AfterGener is False. DB_Update has just dropped DB-loaded properties, so that case
        ' rereads the file.
        If Not (File_PropsLoaded Or DB_PropsLoaded Or m_AfterGener) Then File_ReadProps(True)

        'Actualisation de la propriété réservée au user
        If Not Me.Properties.Has(Cache.StdProperties.VirtualStartPos + 3) Then
            ' The virtual property at VirtualStartPos + 3 is set to the Windows user name on every
            ' sync and added when absent.
            Me.Properties.Add(New ValueDef(System.Windows.Forms.SystemInformation.UserName, Cache.StdProperties.VirtualStartPos + 3))
        Else
            Me.Properties(Cache.StdProperties.VirtualStartPos + 3).StrVal = System.Windows.Forms.SystemInformation.UserName
        End If

        'Lecture des UIDs dans le fichier managé
        If (Base.FileServer.GetFileSystem(Me.FilePath) = FILE_SYSTEM.Server) AndAlso Base.FileServer.FileExists(Base.FileServer.GetLocalPath(Me.FilePath)) Then

            ' Only for server files whose local copy exists: three strings are read from the local
            ' file's properties and stored in the CAD properties at CadStartPos + 2, + 3 and + 4.
            Dim sslib As String = ""
            Dim sslibtype As String = ""
            Dim sGroup As String = ""
            ManagedFileMan.ReadUIDFromFileProps(Base.FileServer.GetLocalPath(Me.FilePath), sslib, sslibtype, sGroup)

            'Mise à jour 
            Try
                ' Each of the three stores has its own Try, so a failure on one does not skip the
                ' others, and exceptions are dropped. Existing entries are set through
                ' Properties.Cad by CAD_ID, and missing ones are added by position number.
                If Me.Properties.Has(Cache.StdProperties.CadStartPos + 2) Then
                    Me.Properties.Cad(CAD_ID.Part_Number) = sslib
                Else
                    Me.Properties.Add(New ValueDef(sslib, Cache.StdProperties.CadStartPos + 2))
                End If
            Catch ex As Exception
            End Try

            Try
                If Me.Properties.Has(Cache.StdProperties.CadStartPos + 3) Then
                    Me.Properties.Cad(CAD_ID.Part_Type) = sslibtype
                Else
                    Me.Properties.Add(New ValueDef(sslibtype, Cache.StdProperties.CadStartPos + 3))

                End If
            Catch ex As Exception
            End Try

            Try
                If Me.Properties.Has(Cache.StdProperties.CadStartPos + 4) Then
                    Me.Properties.Cad(CAD_ID.CadParamText) = sGroup
                Else
                    Me.Properties.Add(New ValueDef(sGroup, Cache.StdProperties.CadStartPos + 4))
                End If
            Catch ex As Exception
            End Try

        End If

        RaiseEvent BeforeRegistate(_canceled, Me)
        ' The cancel flag is honored only when m_AfterGener is False; with m_AfterGener set, the
        ' write always goes ahead.
        If _canceled And Not m_AfterGener Then Exit Sub

        ' The row must be written before the property values, because DB_Write_PropVals writes
        ' them under the ID that WriteDoc may have just assigned.
        DB_Write()

        ' A failure while writing property values is swallowed: the document is still marked
        ' DB-loaded and AfterRegistrate still fires.
        Try
            DB_Write_PropVals()
        Catch ex As Exception

        End Try

        m_dbloaded = True

        RaiseEvent AfterRegistrate(Me)

        ' An unchanged ID is reported to the cache as an update of an existing entry; a changed
        ' ID, as when WriteDoc assigned a new one, is reported as an addition.
        If oldid = Me.ID Then
            Base.DB.DBDoc.onDocUpdated(Me)
        Else
            Base.DB.DBDoc.onDocAdded(Me)
        End If
    End Sub
    ''' <summary>
    ''' Deletes the informations of this SMAPDocument in Database as long as not linked to a parent document
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Function DB_Delete() As Boolean Implements I_SMAPDocument.DB_Delete
        ' The public form always removes the document's links together with it.
        Return DB_Delete(True)
    End Function
    Friend Overloads Function DB_Delete(ByVal KillLinks As Boolean) As Boolean
        ' Returns False and leaves the DB untouched when no positive ID can be found for the file.
        ' On success both loaded flags are cleared, ID becomes -1, and the OnAfterDBDelete hook
        ' runs.
        If Not CheckDBload() Then Return False
        DB.DBDoc.RemoveDoc(ID, KillLinks)
        m_dbloaded = False
        m_dbPropsDefLoaded = False
        Me.ID = -1
        OnAfterDBDelete()
        Return True

    End Function
    ''' <summary>
    ''' Empty hook for subclasses; DB_Delete calls it only after a successful removal.
    ''' </summary>
    Public Overridable Sub OnAfterDBDelete()
    End Sub

    Private Function CheckDBload(Optional ByVal verbose As Boolean = True) As Boolean
        ' Guard used before delete and link operations. It switches DB use on and returns True
        ' only for a positive ID.
        If Not DBCache.UseDB Then DBCache.UseDB = True
        ' An instance loaded from the DB keeps its current ID; any other instance has its ID
        ' overwritten by the path lookup, even when that lookup finds nothing.
        If Not DB_Loaded Then ID = DB.DBDoc.Get_DocID_By_FilePath(Me.FilePath)
        If ID <= 0 Then
            Return False
        End If
        Return True
    End Function

    Protected Overridable Function DB_Update() As Boolean
        ' ID is resolved by path only when it is not positive.
        If ID <= 0 Then ID = DB.DBDoc.Get_DocID_By_FilePath(Me.FilePath)
        ' And, not AndAlso, so both existence checks always run. If either path is missing, the
        ' method returns False.
        If Not (FileServer.FileExists(Me.FilePath) And FileServer.FileExists(Me.DisplayPath)) Then
            ' With Settings.PFA set, a missing file first marks the document OutOfDate in the DB,
            ' raises the data-change notice and tells the cache before returning False.
            If Base.Settings.PFA Then 'only in the PFA the Outofdate status occur
                Me.StatusID = STATUS.OutOfDate
                DB.DBDoc.UpdateStatus(ID, Me.StatusID)
                OnDataChange()
                DB.DBDoc.onDocUpdated(Me)
            End If
            Return False
        Else
            ' When the present properties came from the DB, they are discarded, and the
            ' file-loaded flag is cleared too, so Synchronize reads fresh values from the file.
            If m_dbPropsDefLoaded Then
                m_FilePropsloaded = False
                m_dbPropsDefLoaded = False
                Me.Properties.Clear()
            End If
            Return True
        End If
    End Function
    ''' <summary>
    ''' gives all references of the Document
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property References() As I_SmapLinkArray Implements I_ReferenceHolder.References
        Get
            ' Created on first access; GetLinkArray here returns a DBLinkArray, which the
            ' reference readers cast to when they recurse.
            If m_References Is Nothing Then m_References = CType(GetLinkArray(), Base.I_SmapLinkArray)
            Return m_References
        End Get
    End Property

    Public ReadOnly Property InterPReferences() As I_SmapLinkArray Implements I_ReferenceHolder.InterPReferences
        Get
            ' Same lazy creation as References, held in a separate array for the inter-part
            ' references.
            If m_IntRef Is Nothing Then m_IntRef = CType(GetLinkArray(), Base.I_SmapLinkArray)
            Return m_IntRef
        End Get
    End Property
    ''' <summary>
    ''' Overridden only to bind the base ID to the interface member; get and set pass straight
    ''' through to the base.
    ''' </summary>
    Public Overrides Property ID() As Integer Implements I_SMAPDocument.ID
        Get
            Return MyBase.ID()
        End Get
        Set(ByVal Value As Integer)
            MyBase.ID = Value
        End Set
    End Property

    Public Function DB_ReadMainLinks(Optional ByVal bForceRead As Boolean = False) As Integer Implements I_SMAPDocument.DB_ReadMainLinks
        ' Starts with a new, empty document array.
        Return DB_ReadMainLinks(CType(GetNewArray, I_SMAPDocArray), bForceRead)
    End Function
    ''' <summary>
    ''' Reads Links (Parent/Child Links) to other documents in DB
    ''' </summary>
    Public Function DB_ReadMainLinks(ByVal DA As I_SMAPDocArray, Optional ByVal bForceRead As Boolean = False) As Integer Implements I_SMAPDocument.DB_ReadMainLinks
        ' Returns -1 when no DB ID exists; otherwise it returns the count of basic plus inter-part
        ' links. The result is cached by m_LinksLoadedMain: with 3 basic and 1 inter-part link the
        ' first call queries and returns 4, and later calls return 4 without a query until
        ' bForceRead clears both lists.
        If Not CheckDBload() Then Return -1
        If bForceRead Then
            Links.Clear()
            InterPLinks.Clear()
            m_LinksLoadedMain = False
        End If
        If m_LinksLoadedMain Then Return Links.Count + InterPLinks.Count
        DB.DBDoc.GetLinkedFiles(Me, DA)
        m_LinksLoadedMain = True
        Return Links.Count + InterPLinks.Count
    End Function

    Public Function DB_ReadAllLinks(Optional ByVal bForceRead As Boolean = False) As Boolean Implements I_SMAPDocument.DB_ReadAllLinks
        ' Seeds a new array with Me, then reads this document's direct links. It descends only
        ' through Links, not InterPLinks, and only into children whose link list is still empty,
        ' so subtrees already loaded are not visited again.
        Dim DA As I_SMAPDocArray = CType(GetNewArray(), I_SMAPDocArray)
        DA.Add(Me)
        If DB_ReadMainLinks(DA, bForceRead) = -1 Then Return False
        Dim w As DBDocument
        For Each w In CType(Links, DBLinkArray)
            If w.Links.Count = 0 Then DB_ReadAllLinks(w, DA, bForceRead)
        Next
        DA = Nothing
        Return True
    End Function

    Public Function DB_ReadAllLinks(ByVal DA As I_SMAPDocArray, Optional ByVal bForceRead As Boolean = False) As Boolean Implements I_SMAPDocument.DB_ReadAllLinks
        ' Same walk as the parameterless form, but Me joins the caller's DA only when its ID is
        ' not in it yet.
        If Not DA.Contains(Me.ID) Then DA.Add(Me)
        If DB_ReadMainLinks(DA, bForceRead) = -1 Then Return False
        Dim w As DBDocument
        For Each w In CType(Links, DBLinkArray)
            If w.Links.Count = 0 Then DB_ReadAllLinks(w, DA, bForceRead)
        Next
        Return True
    End Function

    Protected Function DB_ReadAllLinks(ByVal W As DBDocument, ByVal DA As I_SMAPDocArray, Optional ByVal bForceRead As Boolean = False) As Boolean
        ' Works on W rather than Me. A False result from a child is ignored by the caller's loop,
        ' so the walk goes on with the next sibling.
        If W.DB_ReadMainLinks(DA, bForceRead) = -1 Then Return False
        Dim w1 As DBDocument
        For Each w1 In CType(W.Links, DBLinkArray)
            If w1.Links.Count = 0 Then DB_ReadAllLinks(w1, DA, bForceRead)
        Next
        Return True
    End Function
    ''' <summary>
    ''' Reads the main Direct Referemces in DB
    ''' </summary>
    ''' <returns></returns>
    Public Function DB_ReadMainReferences(Optional ByVal bForceRead As Boolean = False) As Integer Implements I_SMAPDocument.DB_ReadMainReferences
        Return DB_ReadMainReferences(CType(GetNewArray, I_SMAPDocArray), bForceRead)
    End Function
    Public Function DB_ReadMainReferences(ByVal DA As I_SMAPDocArray, Optional ByVal bForceRead As Boolean = False) As Integer Implements I_SMAPDocument.DB_ReadMainReferences
        ' Same pattern as DB_ReadMainLinks, for References and InterPReferences, with the cache
        ' flag m_RefLoaded.
        If Not CheckDBload() Then Return -1
        If bForceRead Then
            Me.References.Clear()
            Me.InterPReferences.Clear()
            m_RefLoaded = False
        End If
        If m_RefLoaded Then Return Me.References.Count + Me.InterPReferences.Count
        DB.DBDoc.GetReferecedFiles(Me, DA)
        m_RefLoaded = True
        Return Me.References.Count + Me.InterPReferences.Count
    End Function
    Public ReadOnly Property DB_ReferencesLoaded() As Boolean Implements I_SMAPDocument.DB_ReferencesLoaded
        Get
            Return m_RefLoaded
        End Get
    End Property
    ''' <summary>
    ''' Reads all Hierarchie of references of this document through DB
    ''' </summary>
    ''' <returns></returns>
    Public Function DB_ReadAllReferences(Optional ByVal bForceRead As Boolean = False) As Boolean Implements I_SMAPDocument.DB_ReadAllReferences
        ' No loaded-children check here: each referenced document reads its own tree, and
        ' DB_ReadMainReferences answers from its cache unless bForceRead is set.
        If DB_ReadMainReferences(bForceRead) = -1 Then Return False
        Dim w As DBDocument
        For Each w In CType(References, DBLinkArray)
            ' The protected overload is called on w with w itself as the subject, so w reads its
            ' references and recurses into them.
            w.DB_ReadAllReferences(w, bForceRead)
        Next
        Return True
    End Function
    Public Function DB_ReadAllReferences(ByVal DA As I_SMAPDocArray, Optional ByVal bForceRead As Boolean = False) As Boolean Implements I_SMAPDocument.DB_ReadAllReferences
        If DB_ReadMainReferences(DA, bForceRead) = -1 Then Return False
        Dim w As DBDocument
        For Each w In CType(References, DBLinkArray)
            w.DB_ReadAllReferences(w, DA, bForceRead)
        Next
        Return True
    End Function

    Protected Function DB_ReadAllReferences(ByVal W As DBDocument, Optional ByVal bForceRead As Boolean = False) As Boolean
        ' Reads W's direct references, then repeats on each referenced document; a -1 from W ends
        ' only this branch.
        If W.DB_ReadMainReferences(bForceRead) = -1 Then Return False
        Dim w1 As DBDocument
        For Each w1 In CType(W.References, DBLinkArray)
            w1.DB_ReadAllReferences(w1, bForceRead)
        Next
        Return True
    End Function

    Protected Function DB_ReadAllReferences(ByVal W As DBDocument, ByVal DA As I_SMAPDocArray, Optional ByVal bForceRead As Boolean = False) As Boolean
        If W.DB_ReadMainReferences(DA, bForceRead) = -1 Then Return False
        Dim w1 As DBDocument
        For Each w1 In CType(W.References, DBLinkArray)
            w1.DB_ReadAllReferences(w1, DA, bForceRead)
        Next
        Return True
    End Function

    Public Sub DB_UpdateMainLinks() Implements I_SMAPDocument.DB_UpdateMainLinks
        ' Replaces the stored links of this document with the in-memory lists. All DB links of ID
        ' are removed, then one LNKBASIC link per basic link and one LNKINTERP link per inter-part
        ' link are added. Children without a DB ID are skipped without notice, and the check may
        ' refresh their ID by path.
        If Not CheckDBload() Then Exit Sub
        DB.DBDoc.RemoveLinks(ID)
        Dim d As DBDocument
        Dim a As Integer
        For a = 0 To Links.Count - 1
            d = CType(Links(a), DBDocument)
            If d.CheckDBload() Then
                DB.DBDoc.AddLink(ID, d.ID, LinkType.LNKBASIC)
            End If
        Next
        For a = 0 To InterPLinks.Count - 1
            d = CType(InterPLinks(a), DBDocument)
            If d.CheckDBload() Then DB.DBDoc.AddLink(ID, d.ID, LinkType.LNKINTERP)
        Next
    End Sub

    Public Sub DB_UpdateAllLinks() Implements I_SMAPDocument.DB_UpdateAllLinks
        DB_UpdateAllLinks(Me)
    End Sub

    Protected Sub DB_UpdateAllLinks(ByVal W As DBDocument)
        ' Rewrites the links of W, then does the same for each linked child that has a DB ID. Each
        ' child's link row is added before the child's own links are rewritten.
        If Not W.CheckDBload() Then Exit Sub
        DB.DBDoc.RemoveLinks(W.ID)
        Dim w1 As DBDocument
        For Each w1 In CType(W.Links, DBLinkArray)
            If w1.CheckDBload() Then
                DB.DBDoc.AddLink(W.ID, w1.ID, LinkType.LNKBASIC)
                DB_UpdateAllLinks(w1)
            End If
        Next
        Dim w2 As DBDocument
        For Each w2 In CType(W.InterPLinks, DBLinkArray)
            If w2.CheckDBload() Then
                DB.DBDoc.AddLink(W.ID, w2.ID, LinkType.LNKINTERP)
                DB_UpdateAllLinks(w2)
            End If
        Next
    End Sub

    Protected Overrides Function GetNewDPArray() As I_DocArray
        ' Display arrays of this class are typed for DB documents.
        Return New DBDisplayArray
    End Function
    Public Overrides Function DisplayRevision() As String
        ' Statuses none, SMAP_OUT_Ordered and OutOfDate show "?"; every other status shows the
        ' major revision number.
        Select Case StatusID
            Case STATUS.none
                Return "?"
            Case STATUS.SMAP_OUT_Ordered
                Return "?"
            Case STATUS.OutOfDate
                Return "?"
        End Select
        Return Revision.Major.ToString
    End Function
    Public Overrides Function DisplayVersion() As String
        ' Native statuses show the full GUID version, other statuses outside the "?" cases only
        ' its major number.
        Select Case Me.StatusID
            Case STATUS.none
                Return "?"
            Case STATUS.SMAP_OUT_Ordered
                Return "?"
            Case STATUS.OutOfDate
                Return "?"
            Case STATUS.SMAP_IN_Nativ, STATUS.SMAP_OUT_Nativ
                Return GUIDVer.Version.ToString
            Case Else
                Return GUIDVer.Version.Major.ToString
        End Select
    End Function

    Public Overrides Function ViewPath() As String
        ' SMAP_OUT_Nativ documents are viewed from their source path, all others from DisplayPath.
        If StatusID = Base.STATUS.SMAP_OUT_Nativ Then
            Return SourceFP
        Else
            Return DisplayPath()
        End If
    End Function
    ''' <summary>
    ''' an already filled typed Link Array
    ''' </summary>
    ''' 
    Protected Overrides Function GetLinkArray() As I_LinkArray
        ' The recursive readers cast Links and References to DBLinkArray, which depends on this
        ' factory.
        Return New DBLinkArray
    End Function

    ''' <summary>
    ''' Feeds the new DA arrays created by the link and reference readers.
    ''' </summary>
    Protected Overrides Function GetNewArray() As I_DocArray
        Return New DBDocArray
    End Function

    Public Overridable ReadOnly Property ReregActDoc As DBDocument
        Get
            ' Returns a new, empty instance on every read, not a cached one; subclasses can
            ' override it to return their own type.
            Return New DBDocument
        End Get
    End Property

    Public Sub DB_Update_Virt_Props()
        ' Needs a DB ID, looked up by path if not set, and does nothing without one. After
        ' LoadVirtualProps(False), only properties whose SmapTyp is 500 are updated in the DB.
        If ID <= 0 Then ID = DB.DBDoc.Get_DocID_By_FilePath(Me.FilePath)
        If ID <= 0 Then Exit Sub
        Me.LoadVirtualProps(False)
        Dim a As PropValTwin
        For Each a In Me.Properties
            If a.SmapTyp = 500 Then
                DB.DBProp.UpdateVal(Me.ID, a)
            End If
        Next
    End Sub

#Region "PARTS POWER DOCDOC"
    ''' <summary>
    ''' Holds per-row GUI state for a user document: the advanced status and its display text,
    ''' organizer and check flags, split and merge bookkeeping, and the indices of connected rows.
    ''' SetStatus fills the status from a DB status or a file location. SetPropsForSplit copies most
    ''' of the state from the backup document's own PowerInformation.
    ''' </summary>
    Public Class PowerInformation

#Region "Constructor"
        Sub New()
            ' Both user document links start empty; pRows is already created by its field
            ' initializer.
            Me.pUserDocBackUp = Nothing
            Me.pUserDocDoubleDFT = Nothing
        End Sub

#End Region


        Private eStatus As Base.ADVANCED_STATUS
        Private sDisplStatus As String
        Private bDisabled As Boolean
        Private sOrgStream As String
        Private bChecked As Boolean
        Private bOrgIsLoaded As Boolean
        Private bOrgIsChanged As Boolean
        Private bSplited As Boolean
        Private bCompleted As Boolean
        Private bIsRefDraft As Boolean
        Private sOriginFileName As String
        Private bOutOfDate As Boolean
        ''' <summary>
        ''' Source for SetPropsForSplit, which reads its PowerInfo, so it must be set before that
        ''' call.
        ''' </summary>
        Private pUserDocBackUp As UserDocument
        Private pUserDocDoubleDFT As UserDocument
        Private sLastVerFileName As String
        ''' <summary>
        ''' Row indices tied to this entry; SetPropsForSplit appends to it.
        ''' </summary>
        Private pRows As New IntegerCollection

        ''' <summary>
        ''' Integer list built on CollectionBase; values are boxed on storage and unboxed on each
        ''' read.
        ''' </summary>
        Public Class IntegerCollection
            Inherits System.Collections.CollectionBase

            Default Public Property Item(ByVal Index As Integer) As Integer
                Get
                    Dim a As Integer
                    a = CType(List(Index), Integer)
                    Return a
                End Get
                Set(ByVal Value As Integer)
                    List(Index) = Value
                End Set
            End Property

            ''' <summary>
            ''' Returns the index the value was stored at.
            ''' </summary>
            Public Function Add(ByVal Value As Integer) As Integer

                Return List.Add(Value)

            End Function

        End Class

#Region "Implementation GUI"

        Public Property UserDocBackUp() As UserDocument
            Get
                Return pUserDocBackUp
            End Get
            Set(ByVal Value As UserDocument)
                pUserDocBackUp = Value
            End Set
        End Property
        ''' <summary>
        ''' Changed only by SetStatus and SetPropsForSplit.
        ''' </summary>
        Public ReadOnly Property Status() As Base.ADVANCED_STATUS
            Get
                Return eStatus
            End Get
        End Property
        Public ReadOnly Property DisplayStatus() As String
            Get
                Return sDisplStatus
            End Get
        End Property
        Public Property DocumentIsDisabled() As Boolean
            Get
                Return bDisabled
            End Get
            Set(ByVal Value As Boolean)
                bDisabled = Value
            End Set
        End Property
        Public Property OrganizerStream() As String
            Get
                Return sOrgStream
            End Get
            Set(ByVal Value As String)
                sOrgStream = Value
            End Set
        End Property
        Public Property Checked() As Boolean
            Get
                Return bChecked
            End Get
            Set(ByVal Value As Boolean)
                bChecked = Value
            End Set
        End Property
        Public Property OrganizerIsLoaded() As Boolean
            Get
                Return bOrgIsLoaded
            End Get
            Set(ByVal Value As Boolean)
                bOrgIsLoaded = Value
            End Set
        End Property
        Public Property OrganizerIsChanged() As Boolean
            Get
                Return bOrgIsChanged
            End Get
            Set(ByVal Value As Boolean)
                bOrgIsChanged = Value
            End Set
        End Property
        ''' <summary>
        ''' connected parts of a splited document which have been already defined
        ''' </summary>
        ''' <remarks></remarks>
        Public Property PartsAreSplited() As Boolean
            Get
                Return bSplited
            End Get
            Set(ByVal Value As Boolean)
                bSplited = Value
            End Set
        End Property

        Public Property ActionCompleted() As Boolean
            Get
                Return bCompleted
            End Get
            Set(ByVal Value As Boolean)
                bCompleted = Value
            End Set
        End Property

        ''' <summary>
        ''' The setter replaces the whole list object, so SetPropsForSplit then appends to the new
        ''' list.
        ''' </summary>
        Public Property ConnectedRows() As IntegerCollection
            Get
                Return pRows
            End Get
            Set(ByVal Value As IntegerCollection)
                pRows = Value
            End Set
        End Property

        Public Property IsReferencedDraft() As Boolean
            Get
                Return bIsRefDraft
            End Get
            Set(ByVal Value As Boolean)
                bIsRefDraft = Value
            End Set
        End Property


        Public Property OriginFileName() As String
            Get
                Return sOriginFileName
            End Get
            Set(ByVal Value As String)
                sOriginFileName = Value
            End Set
        End Property

        Public Property DocumentIsOutOfDate() As Boolean
            Get
                Return bOutOfDate
            End Get
            Set(ByVal Value As Boolean)
                bOutOfDate = Value
            End Set
        End Property

        Public Property DoubleDraftDoc() As UserDocument ' for multiselection Of 2rows
            Get
                Return pUserDocDoubleDFT
            End Get
            Set(ByVal Value As UserDocument)
                pUserDocDoubleDFT = Value
            End Set
        End Property

        Public Property LastVersionFileName() As String
            Get
                Return sLastVerFileName
            End Get
            Set(ByVal Value As String)
                sLastVerFileName = Value
            End Set
        End Property

#End Region

#Region "Define Properties"
        Public Sub SetStatus(ByVal eDBStatus As Base.STATUS, ByVal sDisplayStatus As String)


            ' Maps a DB status to an advanced status. Both native statuses become
            ' RCO_ToCDMFromEng, and the case 3 and the value 6 are literals, not enum names. A
            ' value that matches no case and lies outside the review range leaves eStatus
            ' unchanged. The display text is always stored as given.
            Select Case eDBStatus

                Case 3
                    Me.eStatus = Base.ADVANCED_STATUS.RCO_ToEngFromCDM
                Case Base.STATUS.SMAP_IN_Nativ
                    Me.eStatus = Base.ADVANCED_STATUS.RCO_ToCDMFromEng

                Case Base.STATUS.unknown
                    Me.eStatus = Base.ADVANCED_STATUS.undefined

                Case Base.STATUS.OutOfDate
                    Me.eStatus = 6
                Case Base.STATUS.SMAP_OUT_Nativ
                    Me.eStatus = Base.ADVANCED_STATUS.RCO_ToCDMFromEng
                Case Base.STATUS.SMAP_IN_Extern
                    Me.eStatus = Base.ADVANCED_STATUS.RCO_ToCDMFromOut
                Case Base.STATUS.SMAP_OUT_Ordered
                    Me.eStatus = Base.ADVANCED_STATUS.RCO_ToOutFromCDM
                Case Else
                    ' Relies on the review statuses lying in one numeric range from
                    ' Review_Approval_1 to Review_Initial.
                    If ((eDBStatus >= Base.STATUS.Review_Approval_1) _
                    And (eDBStatus <= Base.STATUS.Review_Initial)) Then
                        Me.eStatus = Base.ADVANCED_STATUS.REV_ToCDM

                    End If
            End Select
            Me.sDisplStatus = sDisplayStatus


        End Sub

        Public Sub SetStatus(ByVal eFileLocation As Base.FileServer.FileSMAPLocations, ByVal sDisplayStatus As String)

            ' Maps file locations by their numeric values 0 to 9; locations 3, 4 and 5 all become
            ' REV_ToCDM. Any other value leaves eStatus unchanged.
            Select Case eFileLocation

                Case 6
                    eStatus = Base.ADVANCED_STATUS.RCO_ToCDMFromOut

                Case 8
                    eStatus = Base.ADVANCED_STATUS.RCO_Done

                Case 0
                    eStatus = 6

                Case 3
                    eStatus = Base.ADVANCED_STATUS.REV_ToCDM

                Case 4
                    eStatus = Base.ADVANCED_STATUS.REV_ToCDM

                Case 5
                    eStatus = Base.ADVANCED_STATUS.REV_ToCDM

                Case 7
                    eStatus = Base.ADVANCED_STATUS.RCO_ToCDMFromEng

                Case 1
                    eStatus = Base.ADVANCED_STATUS.RCO_ToOutFromCDM

                Case 2
                    eStatus = Base.ADVANCED_STATUS.RCO_ToEngFromCDM

                Case 9
                    eStatus = Base.ADVANCED_STATUS.undefined

            End Select

            ' Review statuses take their display text from Settings.ReviewFolders, keyed by the
            ' last space-separated word of sDisplayStatus: "In review X" looks up "X". If the
            ' lookup throws, the given text is kept.
            If eStatus = Base.ADVANCED_STATUS.REV_ToCDM Then
                Try
                    Dim aStr() As String = Split(sDisplayStatus, " ")
                    sDisplStatus = CType(Base.Settings.ReviewFolders(aStr(UBound(aStr))), String)
                Catch ex As Exception
                    sDisplStatus = sDisplayStatus
                End Try
            Else
                sDisplStatus = sDisplayStatus
            End If

        End Sub


        Public Sub SetPropsForSplit(ByVal RowIndex As Integer)

            ' Copies status, display text, disabled, checked, completed, out-of-date, double-draft
            ' and referenced-draft state from the backup's PowerInfo. The organizer state is
            ' reset, the entry is marked split, and RowIndex is appended; the origin and
            ' last-version file names are not copied.
            Me.eStatus = Me.pUserDocBackUp.PowerInfo.Status
            Me.sDisplStatus = Me.pUserDocBackUp.PowerInfo.DisplayStatus
            Me.bDisabled = Me.pUserDocBackUp.PowerInfo.DocumentIsDisabled
            Me.sOrgStream = ""
            Me.bChecked = Me.pUserDocBackUp.PowerInfo.Checked
            Me.bOrgIsLoaded = False
            Me.bOrgIsChanged = False
            Me.bSplited = True
            Me.bCompleted = Me.pUserDocBackUp.PowerInfo.ActionCompleted
            Me.bOutOfDate = Me.pUserDocBackUp.PowerInfo.DocumentIsOutOfDate
            Me.pUserDocDoubleDFT = Me.pUserDocBackUp.PowerInfo.pUserDocDoubleDFT
            Me.pRows.Add(RowIndex)
            Me.bIsRefDraft = Me.pUserDocBackUp.PowerInfo.IsReferencedDraft

        End Sub

        Public Sub SetPropsForMerge()

            ' Resets the organizer state, checks the entry and clears the split flag; status,
            ' connected rows and both user document links stay as they are.
            Me.sOrgStream = ""
            Me.bChecked = True
            Me.bOrgIsLoaded = False
            Me.bOrgIsChanged = False
            Me.bSplited = False

        End Sub


#End Region

    End Class


#End Region

End Class
