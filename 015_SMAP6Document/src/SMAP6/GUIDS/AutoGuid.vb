' Assigns GUIDs to the characteristics, category and parts of a SMAPInfo document through an
' authority that can be swapped out. DataGuide owns a database client and an authority built from
' enum values, and forwards each Assign call to that authority. GuidAuthority.AssignGUIDs walks
' the document in a fixed order: properties first, then the category built from those property
' GUIDs, then every part under that category. Each Assign call reports True only when the stored
' GUID was already right. EmptyGuidAuthority clears GUIDs, and MyGuidAuthority fills empty ones
' with new random GUIDs.
Imports SMAP6.Document
Imports SMAP6.Base
Imports AlleVia.Common

Namespace Global.SMAP6.GUIDS
    Public Class DataGuide
        Inherits SharedLogBase
        Implements IDisposable

        ''' <summary>
        ''' Declared WithEvents so the category-name and new-characteristic handlers below follow
        ''' whatever authority is current; assigning a new ga rewires them to it.
        ''' </summary>
        Public WithEvents ga As GuidAuthority

        Public gdbc As GuidDBClient

        ''' <summary>
        ''' Backing field for the shared instance that dg creates lazily.
        ''' </summary>
        Protected Shared m_dg As DataGuide
        ''' <summary>
        ''' When True, the handlers below ask the user before a new category name or characteristic
        ''' is accepted. When False, they leave Cancel as the event args set it, which is False.
        ''' </summary>
        Public bSpecMode As Boolean

        ''' <summary>
        ''' Reports INVALID when no authority exists. The setter builds a fresh authority for each
        ''' value, and the two database-backed ones are built over the current gdbc, so Client has
        ''' to be set first.
        ''' </summary>
        Public Property Authority() As GUID_AUTHORITY
            Get
                If ga Is Nothing Then Return GUID_AUTHORITY.INVALID
                Return ga.Type
            End Get
            Set(ByVal value As GUID_AUTHORITY)
                Select Case value
                    Case GUID_AUTHORITY.INVALID : ga = New EmptyGuidAuthority()
                    Case GUID_AUTHORITY.MY : ga = New MyGuidAuthority()
                    ' GuidDBAuthority and SmapDBAuthority are handed this object's client rather
                    ' than getting one of their own.
                    Case GUID_AUTHORITY.GUIDDB : ga = New GuidDBAuthority(gdbc, False)
                    Case GUID_AUTHORITY.SMAPDB : ga = New SmapDBAuthority(gdbc)
                    Case Else : Throw New NotSupportedException("ga=" & value.ToString())
                End Select
                ' Gives the new authority the shared log manager so its messages go where this
                ' object's do.
                If Not ga Is Nothing Then ga.lm = SharedLogBase.lm
            End Set

        End Property

        ''' <summary>
        ''' Reports INVALID when no client exists. Each branch of the setter disposes the previous
        ''' client before building the next one from the settings values; INVALID leaves no client
        ''' at all.
        ''' </summary>
        Public Property Client() As GUID_DB
            Get
                If gdbc Is Nothing Then Return GUID_DB.INVALID
                Return gdbc.Type
            End Get
            Set(ByVal value As GUID_DB)
                Select Case value
                    Case GUID_DB.INVALID : If Not gdbc Is Nothing Then gdbc.Dispose() : gdbc = Nothing
                    Case GUID_DB.SQLITE
                        If Not gdbc Is Nothing Then gdbc.Dispose() : gdbc = Nothing
                        ' SQLITE is served by AccessGUIDDBClient opened on GUIDDBName.
                        gdbc = New AccessGUIDDBClient(GUIDDBName)
                    Case GUID_DB.MSSQL
                        If Not gdbc Is Nothing Then gdbc.Dispose() : gdbc = Nothing
                        gdbc = New MSSQLGuidDBClient(DBServer, GUIDDBName, DBServerUser, DBServerPwd)
                    Case Else : Throw New NotSupportedException("gdbc=" & value.ToString())
                End Select
                If Not gdbc Is Nothing Then gdbc.lm = SharedLogBase.lm
            End Set
        End Property

        ''' <summary>
        ''' Created on first read with the default constructor, so it takes GUIDDBType and
        ''' GUIDAuthorityMode as they are at that moment and keeps that client and authority
        ''' afterwards.
        ''' </summary>
        Public Shared ReadOnly Property dg() As DataGuide
            Get
                If m_dg Is Nothing Then m_dg = New DataGuide
                Return m_dg
            End Get
        End Property

        ''' <summary>
        ''' Client is set before Authority because the database-backed authorities are built over
        ''' gdbc; in the other order they would receive Nothing.
        ''' </summary>
        Public Sub New()
            bSpecMode = False
            Client = GUIDDBType
            Authority = GUIDAuthorityMode
        End Sub

        Public Sub New(ByVal gat As GUID_AUTHORITY)
            bSpecMode = False
            Client = GUIDDBType
            Authority = gat
        End Sub

        Public Sub New(ByVal gat As GUID_AUTHORITY, ByVal gdb As GUID_DB)
            bSpecMode = False
            Client = gdb
            Authority = gat
        End Sub

        ''' <summary>
        ''' Takes the caller's client as is; from here on Dispose disposes it along with the
        ''' authority.
        ''' </summary>
        Public Sub New(ByVal gat As GUID_AUTHORITY, ByVal gdbc As GuidDBClient)
            bSpecMode = False
            Me.gdbc = gdbc
            Authority = gat
        End Sub

        ''' <summary>
        ''' Builds the client and authority directly rather than through the property setters. Only
        ''' SQLITE is accepted for the two database authorities, MY ignores the database arguments,
        ''' and any other authority value, INVALID included, yields an EmptyGuidAuthority instead of
        ''' an exception.
        ''' </summary>
        Public Sub New(ByVal gat As GUID_AUTHORITY, ByVal gdb As GUID_DB, ByVal gdbDataBase As String, Optional ByVal gdbServer As String = "", Optional ByVal gdbLogin As String = "", Optional ByVal gdbPassword As String = "")
            bSpecMode = False
            Select Case gat
                Case GUID_AUTHORITY.GUIDDB, GUID_AUTHORITY.SMAPDB
                    Select Case gdb
                        Case GUID_DB.SQLITE : gdbc = New AccessGUIDDBClient(gdbDataBase)
                        Case Else : Throw New NotSupportedException("gdbc=" & gdb.ToString())
                    End Select
                    If gat = GUID_AUTHORITY.GUIDDB Then
                        ga = New GuidDBAuthority(gdbc, False)
                    Else
                        ga = New SmapDBAuthority(gdbc)
                    End If
                Case GUID_AUTHORITY.MY : ga = New MyGuidAuthority()
                Case Else : ga = New EmptyGuidAuthority()
            End Select
        End Sub

        ''' <summary>
        ''' Disposes the authority first, then the client, nulling each so a second Dispose does
        ''' nothing.
        ''' </summary>
        Overridable Sub Dispose() Implements IDisposable.Dispose
            If Not ga Is Nothing Then ga.Dispose() : ga = Nothing
            If Not gdbc Is Nothing Then gdbc.Dispose() : gdbc = Nothing
        End Sub

        ''' <summary>
        ''' Authority name followed by where its GUIDs come from: GUIDServer for MY, the GUID
        ''' database for GUIDDB, the main database for SMAPDB. For example, GUIDDB with a SQLITE
        ''' client gives "GUIDDB", a space and GUIDDBName, while INVALID adds nothing.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim str As String = Authority.ToString

            Select Case Authority
                Case GUID_AUTHORITY.MY : str &= " " & GUIDServer
                Case GUID_AUTHORITY.GUIDDB
                    Select Case Client
                        Case GUID_DB.MSSQL, GUID_DB.ORACLE : str &= " " & GUIDUserName & ":" & GUIDDBName & "@" & GUIDServer
                        Case GUID_DB.SQLITE : str &= " " & GUIDDBName
                    End Select
                Case GUID_AUTHORITY.SMAPDB
                    Select Case Settings.DBType
                        Case DB.Executive.DBType.MSSQL, DB.Executive.DBType.ORACLE : str &= " " & DBName & "@" & DBServer
                        Case DB.Executive.DBType.SQLITE : str &= " " & DBName
                    End Select
            End Select
            Return str
        End Function

        ''' <summary>
        ''' Returns False when there is no authority, or when the authority had to create or replace
        ''' any GUID. Search mode is always False here, so mismatches are logged rather than thrown.
        ''' </summary>
        Public Function AssignGUIDs(ByRef si As SMAPInfo, Optional ByVal bSilent As Boolean = False, Optional ByVal bWritePartGUID As Boolean = True) As Boolean
            If ga Is Nothing Then Return False
            Dim bRes As Boolean
            Dim olm As LogMan = lm
            ' lm is reached as SharedLogBase.lm, so swapping in an EmptyLogMan silences the
            ' authority as well; Finally puts the old one back even when AssignGUIDs throws.
            If bSilent Then
                olm = lm
                lm = New EmptyLogMan(False)
            Else
                ' When not silent, falls back to the document's own log manager if none is set
                ' yet; that choice is not undone afterwards.
                If lm Is Nothing Then lm = si.lm
            End If
            ' Copied onto the authority before every run, so an earlier call's setting never
            ' carries over.
            ga.bWritePartGUID = bWritePartGUID
            Try
                bRes = ga.AssignGUIDs(si, False)
            Finally
                If bSilent Then lm = olm
            End Try
            Return bRes
        End Function

        Public Function AssignCustomGUID(ByVal strName As String, ByRef guidCustom As String) As Boolean
            If ga Is Nothing Then Return False
            Return ga.AssignCustomGUID(strName, guidCustom)
        End Function

        ''' <summary>
        ''' names and langs are parallel arrays walked by langs.Length, so names needs at least that
        ''' many entries; empty or Nothing names are skipped since Len gives 0. Every row is filed
        ''' under property index 0, the same index passed on, so the authority sees this one
        ''' characteristic.
        ''' </summary>
        Public Function AssignCharGUID(ByVal names As String(), ByVal langs As Integer(), ByVal nPropClass As PROP_CLASS, ByVal nUnitClass As UNIT_CLASS, ByRef guidChar As String) As Boolean
            If ga Is Nothing Then Return False
            Dim lang As New PropertyDataSet.LangDataTable
            For i As Integer = 0 To langs.Length - 1
                If Len(names(i)) > 0 Then lang.AddLangRow(0, langs(i), names(i))
            Next
            Return ga.AssignCharGUID(lang, 0, nPropClass, nUnitClass, guidChar)
        End Function

        ''' <summary>
        ''' Same parallel-array rule as AssignCharGUID. The integer part version is wrapped in a
        ''' SmapVersion before forwarding.
        ''' </summary>
        Public Function AssignCatGUID(ByVal names As String(), ByVal langs As Integer(), ByVal guidChar As String(), ByVal partVer As Integer, ByRef guidCat As String) As Boolean
            If ga Is Nothing Then Return False
            Dim lang As New InfoDataSet.LangInfoDataTable
            For i As Integer = 0 To langs.Length - 1
                If Len(names(i)) > 0 Then lang.AddLangInfoRow(langs(i), names(i), "")
            Next
            Return ga.AssignCatGUID(lang, guidChar, New SmapVersion(partVer), guidCat)
        End Function

        ''' <summary>
        ''' With no authority it returns False and leaves guidPart untouched; otherwise partVer is
        ''' wrapped in a SmapVersion and the call forwarded.
        ''' </summary>
        Public Function AssignPartGUID(ByVal guidCat As String, ByVal partVer As Integer, ByRef guidPart As String) As Boolean
            If ga Is Nothing Then Return False
            Return ga.AssignPartGUID(guidCat, New SmapVersion(partVer), guidPart)
        End Function

        ''' <summary>
        ''' In spec mode the new category name is refused unless the user answers Yes to a modal
        ''' question; outside spec mode Cancel stays False and the name goes through.
        ''' </summary>
        Private Sub ga_NewCatNameEvent(ByVal e As GuidAuthority.CatNameEventArgs) Handles ga.NewCatNameEvent
            If bSpecMode Then
                e.Cancel = True
                If lm.Log(Singleton(Of LRS).Instance("guidAllowNewCatName", "#<guidAllowNewCatName>") + " '" + e.strCat + "' [" + e.guidCat + "]", MsgBoxStyle.Question + MsgBoxStyle.YesNo, LogMan.LOG_MODE.MODAL) = MsgBoxResult.Yes Then e.Cancel = False
            End If
        End Sub

        ''' <summary>
        ''' Same veto rule as for category names, applied to a new characteristic.
        ''' </summary>
        Private Sub ga_NewCharEvent(ByVal e As GuidAuthority.NewCharEventArgs) Handles ga.NewCharEvent
            If bSpecMode Then
                e.Cancel = True
                If lm.Log(Singleton(Of LRS).Instance("guidAllowNewChar", "#<guidAllowNewChar>") + " '" + e.strChar + "'", MsgBoxStyle.Question + MsgBoxStyle.YesNo, LogMan.LOG_MODE.MODAL) = MsgBoxResult.Yes Then e.Cancel = False
            End If
        End Sub

    End Class 'DataGuide

    ''' <summary>
    ''' Base for GUID sources. Subclasses supply the four Assign functions and raise NewCatName or
    ''' NewChar so the owner can refuse a new entry by setting Cancel.
    ''' </summary>
    Public MustInherit Class GuidAuthority
        Inherits SharedLogBase
        Implements IDisposable

        Public MustOverride ReadOnly Property Type() As GUID_AUTHORITY
        Public MustOverride Function AssignCharGUID(ByVal lang As PropertyDataSet.LangDataTable, ByVal iProp As Integer, ByVal nPropClass As PROP_CLASS, ByVal nUnitClass As UNIT_CLASS, ByRef guidChar As String) As Boolean
        Public MustOverride Function AssignCatGUID(ByVal lang As InfoDataSet.LangInfoDataTable, ByVal guidChar As String(), ByVal partVer As SmapVersion, ByRef guidCat As String) As Boolean
        Public MustOverride Function AssignPartGUID(ByVal guidCat As String, ByVal partVer As SmapVersion, ByRef guidPart As String) As Boolean
        Public MustOverride Function AssignCustomGUID(ByVal strName As String, ByRef guidCustom As String) As Boolean

        Public Event NewCatNameEvent(ByVal e As CatNameEventArgs)
        Protected Sub NewCatName(ByVal e As CatNameEventArgs)
            RaiseEvent NewCatNameEvent(e)
        End Sub

        Public Event NewCharEvent(ByVal e As NewCharEventArgs)
        Protected Sub NewChar(ByVal e As NewCharEventArgs)
            RaiseEvent NewCharEvent(e)
        End Sub

        ''' <summary>
        ''' Taken from AssignGUIDs' argument. In search mode CheckAndAssign throws on a mismatch
        ''' instead of logging it.
        ''' </summary>
        Protected bSearchMode As Boolean
        ''' <summary>
        ''' Friend so DataGuide can set it before each run; it defaults to True.
        ''' </summary>
        Friend bWritePartGUID As Boolean

        Protected Sub New()
            bSearchMode = False
            bWritePartGUID = True
        End Sub


        ''' <summary>
        ''' Returns True only if every GUID in the document was already correct. Each property GUID
        ''' is settled and collected into guidProps, then the category GUID is assigned from those,
        ''' then each part GUID under the settled category.
        ''' </summary>
        Overridable Function AssignGUIDs(ByRef si As SMAPInfo, Optional ByVal bSearchMode As Boolean = False) As Boolean
            Dim bRes As Boolean = True
            If lm Is Nothing Then lm = si.lm()
            Me.bSearchMode = bSearchMode

            Try
                ' An nPropSum of 0 gives an empty array, and the category is still assigned.
                Dim guidProps As String() = New String(si.pm.nPropSum - 1) {}
                For i As Integer = 0 To si.pm.nPropSum - 1
                    CheckGuid(si.pm.guidProp(i))
                    ' guidProp(i) is passed ByRef, so the authority can overwrite it in the
                    ' document before it is copied into guidProps.
                    If Not AssignCharGUID(si.pm.pds.Lang, i, si.pm.nPropClass(i), si.pm.nUnitClass(i), si.pm.guidProp(i)) Then bRes = False
                    guidProps(i) = si.pm.guidProp(i)
                Next

                CheckGuid(si.stream.SH.guidCat)
                If Not AssignCatGUID(si.ids.LangInfo, guidProps, si.stream.SH.PartVersion, si.stream.SH.guidCat) Then bRes = False

                ' Only single- and multi-stream documents have parts; any other stream type stops
                ' after the category.
                Select Case si.nStreamType
                    Case SMAPInfo.STREAM_TYPE.SINGLESTREAM
                        CheckGuid(si.ss.SD.guidPart)
                        If Not AssignPartGUID(si.stream.SH.guidCat, si.stream.SH.PartVersion, si.ss.SD.guidPart) Then bRes = False : Exit Select
                    Case SMAPInfo.STREAM_TYPE.MULTISTREAM
                        For i As Integer = 0 To si.ms.nPartCount - 1
                            CheckGuid(si.ms.SD(i).guidPart)
                            If Not AssignPartGUID(si.stream.SH.guidCat, si.stream.SH.PartVersion, si.ms.SD(i).guidPart) Then bRes = False
                        Next
                End Select
            Catch e As ChangeCatNameGuidException
                ' These three exception types always reach the caller, even outside search mode.
                ' Any other error is rethrown only in search mode; otherwise it is shown in a
                ' dialog and counted as a failure.
                Throw e
            Catch e As NewCatNameException
                Throw e
            Catch e As GuidNotFoundException
                Throw e
            Catch e As Exception
                If bSearchMode Then Throw e
                lm.Log(e, LogMan.LOG_MODE.SHOW_DLG)
                bRes = False
            End Try
            Return bRes
        End Function

        ''' <summary>
        ''' Returns True when og and ng parse to the same GUID. Otherwise og is overwritten with ng
        ''' and False returned. An empty og is logged as a new GUID; a differing og is a mismatch,
        ''' which in search mode is thrown before og changes; GUIDA entries are never logged.
        ''' Example: empty og and a fresh ng give a NewGuidException log, og = ng, result False.
        ''' </summary>
        Protected Overridable Function CheckAndAssign(ByRef og As String, ByVal ng As String, ByVal gt As GUID_TYPE, Optional ByVal err As String = "") As Boolean
            If GuidFromString(og).Equals(GuidFromString(ng)) Then Return True
            Dim e As GuidMismatchException
            If IsEmptyGuid(og) Then
                If (gt <> GUID_TYPE.GUIDA) Then Log(New NewGuidException(gt, ng & "; " & err))
            Else
                e = New GuidMismatchException(gt, og & " >> " & ng & "; " & err)
                If bSearchMode Then Throw e
                If gt <> GUID_TYPE.GUIDA Then Log(e)
            End If
            og = ng
            Return False
        End Function

        Overridable Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ''' <summary>
        ''' Carried by NewCatNameEvent; a handler sets Cancel to True to refuse the category name.
        ''' </summary>
        Public Class CatNameEventArgs
            Inherits EventArgs

            Public Cancel As Boolean
            Public strCat As String
            Public guidCat As String

            Public Sub New(ByVal strCat As String, ByVal guidCat As String)
                Cancel = False
                Me.strCat = strCat
                Me.guidCat = guidCat
            End Sub

        End Class

        Public Class NewCharEventArgs
            Inherits EventArgs

            Public Cancel As Boolean
            Public strChar As String

            Public Sub New(ByVal strChar As String)
                Cancel = False
                Me.strChar = strChar
            End Sub

        End Class

    End Class

    ''' <summary>
    ''' Keeps every GUID empty: an existing value is cleared to EMPTY_GUID, and the result is True
    ''' only when it was empty already.
    ''' </summary>
    Public Class EmptyGuidAuthority
        Inherits GuidAuthority
        Public Overrides ReadOnly Property Type() As GUID_AUTHORITY
            Get
                Return GUID_AUTHORITY.INVALID
            End Get
        End Property

        Public Overrides Function AssignCatGUID(ByVal lang As InfoDataSet.LangInfoDataTable, ByVal guidChar As String(), ByVal partVer As SmapVersion, ByRef guidCat As String) As Boolean
            If IsEmptyGuid(guidCat) Then
                guidCat = EMPTY_GUID
                Return True
            Else
                guidCat = EMPTY_GUID
                Return False
            End If
        End Function

        Public Overrides Function AssignCharGUID(ByVal lang As PropertyDataSet.LangDataTable, ByVal iProp As Integer, ByVal nPropClass As PROP_CLASS, ByVal nUnitClass As UNIT_CLASS, ByRef guidChar As String) As Boolean
            If IsEmptyGuid(guidChar) Then
                guidChar = EMPTY_GUID
                Return True
            Else
                guidChar = EMPTY_GUID
                Return False
            End If
        End Function

        Public Overrides Function AssignPartGUID(ByVal guidCat As String, ByVal partVer As SmapVersion, ByRef guidPart As String) As Boolean
            If IsEmptyGuid(guidPart) Then
                guidPart = EMPTY_GUID
                Return True
            Else
                guidPart = EMPTY_GUID
                Return False
            End If
        End Function

        Public Overrides Function AssignCustomGUID(ByVal strName As String, ByRef guidCustom As String) As Boolean
            If IsEmptyGuid(guidCustom) Then
                guidCustom = EMPTY_GUID
                Return True
            Else
                guidCustom = EMPTY_GUID
                Return False
            End If
        End Function
    End Class

    ''' <summary>
    ''' Keeps existing GUIDs and fills empty ones with a new random GUID. Through CheckAndAssign a
    ''' kept value gives True, while a generated one gives False plus a NewGuidException log.
    ''' </summary>
    Public Class MyGuidAuthority
        Inherits GuidAuthority

        Public Sub New()
        End Sub

        Public Overrides ReadOnly Property Type() As GUID_AUTHORITY
            Get
                Return GUID_AUTHORITY.MY
            End Get
        End Property

        Public Overrides Function AssignCharGUID(ByVal lang As PropertyDataSet.LangDataTable, ByVal iProp As Integer, ByVal nPropClass As PROP_CLASS, ByVal nUnitClass As UNIT_CLASS, ByRef guidChar As String) As Boolean
            Dim g As String

            If IsEmptyGuid(guidChar) Then
                g = GuidToString(System.Guid.NewGuid)
            Else
                g = guidChar
            End If
            Return CheckAndAssign(guidChar, g, GUID_TYPE.PROP, "#" & iProp)
        End Function

        Public Overrides Function AssignCatGUID(ByVal lang As InfoDataSet.LangInfoDataTable, ByVal guidChar As String(), ByVal partVer As SmapVersion, ByRef guidCat As String) As Boolean
            Dim g As String

            If IsEmptyGuid(guidCat) Then
                g = GuidToString(System.Guid.NewGuid)
            Else
                g = guidCat
            End If
            Return CheckAndAssign(guidCat, g, GUID_TYPE.CAT)
        End Function

        Public Overrides Function AssignPartGUID(ByVal guidCat As String, ByVal partVer As SmapVersion, ByRef guidPart As String) As Boolean
            Dim g As String

            If IsEmptyGuid(guidPart) Then
                g = GuidToString(System.Guid.NewGuid)
            Else
                g = guidPart
            End If
            Return CheckAndAssign(guidPart, g, GUID_TYPE.PART)
        End Function

        Public Overrides Function AssignCustomGUID(ByVal strName As String, ByRef guidCustom As String) As Boolean
            Dim g As String

            If IsEmptyGuid(guidCustom) Then
                g = GuidToString(System.Guid.NewGuid)
            Else
                g = guidCustom
            End If
            ' Custom GUIDs are reported under GUID_TYPE.PART.
            Return CheckAndAssign(guidCustom, g, GUID_TYPE.PART)
        End Function
    End Class

    ''' <summary>
    ''' Critical severity; CheckAndAssign raises it when an existing GUID differs from the one the
    ''' authority settled on.
    ''' </summary>
    Public Class GuidMismatchException
        Inherits MultiLangException

        Public Sub New(ByVal t As GUID_TYPE, ByVal det As String)
            MyBase.New(t.ToString & ": " & det)
            Severity = MsgBoxStyle.Critical
        End Sub
    End Class

    Public Class NewGuidException : Inherits MultiLangException
        Public Sub New(ByVal t As GUID_TYPE, ByVal det As String)
            MyBase.New(t.ToString & ": " & det)
            Severity = MsgBoxStyle.Information
        End Sub
    End Class

    Public Class ChangeCatNameGuidException : Inherits MultiLangException
        Public Sub New(ByVal t As GUID_TYPE, ByVal det As String)
            MyBase.New(t.ToString & ": " & det)
            Severity = MsgBoxStyle.Information
        End Sub
    End Class

    Public Class GuidNotFoundException : Inherits MultiLangException
        Public Sub New(ByVal t As GUID_TYPE)
            MyBase.New(t.ToString)
        End Sub

        Public Sub New(ByVal t As GUID_TYPE, ByVal g As String)
            MyBase.New(t.ToString & ": " & g)
        End Sub
    End Class
    Public Class GuidMergeException
        Inherits MultiLangException

        Public Sub New(ByVal t As GUID_TYPE, ByVal g As String)
            MyBase.New(t.ToString & ": " & g)
        End Sub
    End Class
End Namespace
