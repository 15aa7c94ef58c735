' Loads, holds and saves the SMAP info stream of a file: the info data set `ids`, the property
' manager `pm` inherited from `StreamBase`, and a top stream object (`SingleStream` or
' `MultiStream`) whose concrete type fixes `nStreamType`. `Read` maps the path through
' `FileServer` and tries the current "SMAPINFO" layout through `Serialize`. When that stream
' cannot be opened it falls back to `ReadPre55`, which handles 5.0 and 4.6 files. It then
' normalises part names, assigns GUIDs and, for multistream files, loads a `GenStream`. `Write`
' checks the content, removes every known stream name from the file and serializes at the current
' version. `svi` picks the version-info class from `StreamVersion`, so `StreamVersion` must be set
' before `Serialize` runs.
Imports SMAP6.Base
Imports AlleVia.Common
Imports AlleVia.Base.Common

''' <summary>
''' container class for all smap info and referenced CAD models
''' </summary>
Public Class SMAPInfo
    Inherits StreamBase
    Implements I_Stream, I_Check

    ''' <summary>
    ''' the type of the stream 
    ''' </summary>
    ''' <remarks>
    ''' EMPTY: SMAPINFO Stream contains only Info
    ''' SINGLESTREAM: SMAPINFO Stream contains Info and a Model
    ''' MULTISTREAM: SMAPINFO Stream and 1 to n Models in independet Streams
    ''' </remarks>
    Enum STREAM_TYPE
        EMPTY = 0
        ''' <summary>
        ''' PART_FAMILY and GENERATED_SCP are aliases with the values 2 and 1, so a Select Case on
        ''' nStreamType treats them exactly as MULTISTREAM and SINGLESTREAM.
        ''' </summary>
        PART_FAMILY = MULTISTREAM
        GENERATED_SCP = SINGLESTREAM
        SINGLESTREAM = 1
        MULTISTREAM = 2
    End Enum

    ''' <summary>
    ''' Filled only for multistream files: by Read after the info stream is read, or during an
    ''' old-format read. Write saves it and Dispose releases it.
    ''' </summary>
    Public gs As GenStream
    ''' <summary>
    ''' Nothing means EMPTY; nStreamType is read from this object rather than stored separately.
    ''' </summary>
    Public stream As I_TopStream
    ''' <summary>
    ''' all info except of the property values
    ''' </summary>
    Public ids As InfoDataSet

    ''' <summary>
    ''' Holds the path as the caller gave it, before FileServer mapping; cleanup, upload, check-in
    ''' and the extension lookups all use this value.
    ''' </summary>
    Public strStreamFilePath As String = ""

    ''' <summary>
    ''' Set by Read and cleared by Write. When set, Serialize transfers only the LangInfo table, and
    ''' pm is told to do the same.
    ''' </summary>
    Private m_bHeaderOnly As Boolean = False
    Private m_bOriginal As Boolean = False ' serialize original informations

    ''' <summary>
    ''' Returns the container itself, so code holding only an I_Stream reaches the whole info
    ''' object.
    ''' </summary>
    Public ReadOnly Property si() As SMAPInfo Implements I_Stream.si
        Get
            Return Me
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' With no stream, stream.ToString fails and the catch returns the base text alone.
        Try
            Return MyBase.ToString & "; " & nStreamType.ToString & " " & stream.ToString
        Catch ex As Exception
            Return MyBase.ToString()
        End Try
    End Function


    ''' <summary>
    ''' Language 0 never counts as present; any lookup failure, such as a missing ids, also yields
    ''' False.
    ''' </summary>
    Public Function HasLang(ByVal nLangID As Language) As Boolean
        Try
            If nLangID = 0 Then
                Return False
            End If
            Return Not Me.ids.LangInfo.FindByiLangID(nLangID) Is Nothing
        Catch
        End Try
        Return False
    End Function

    Public ReadOnly Property Langs() As Language()
        Get
            ' A bound of -1 makes an empty array, so a file without languages returns a
            ' zero-length array rather than Nothing.
            Dim arrLangs(-1) As Language

            For Each lirow As InfoDataSet.LangInfoRow In Me.ids.LangInfo
                ' Grows the array by one slot per row; for example, length 2 becomes bounds 0..2,
                ' and the new last slot receives the row's language.
                ReDim Preserve arrLangs(arrLangs.Length)
                arrLangs(arrLangs.Length - 1) = lirow.iLangID
            Next

            Return arrLangs
        End Get
    End Property

    ''' <summary>
    ''' Removes a language everywhere: its LangInfo row, every PartLangInfo row for it, and pm's
    ''' entries. AcceptChanges commits the deletions so the rows leave the tables.
    ''' </summary>
    Public Sub RemoveLang(ByVal nLangID As Language)
        Dim r As System.Data.DataRow

        r = Me.ids.LangInfo.FindByiLangID(nLangID)
        If Not r Is Nothing Then r.Delete()

        Me.ids.PartLangInfo.DefaultView.RowFilter = "iLangID=" & nLangID
        For Each rv As System.Data.DataRowView In Me.ids.PartLangInfo.DefaultView()
            rv.Row.Delete()
        Next
        Me.ids.AcceptChanges()

        If Not Me.pm Is Nothing Then Me.pm.RemoveLang(nLangID)
    End Sub

    ''' <summary>
    ''' the current language if it is supported otherwise the settings language if it is supported otherwise the first language of the supported lanages
    ''' </summary>
    Public ReadOnly Property nAnyLang() As Language
        Get
            ' Tries the UI language, then the settings language. With no languages at all,
            ' Langs(0) raises an index exception.
            If HasLang(Singleton(Of LRS).Instance.Language) Then
                Return Singleton(Of LRS).Instance.Language
            ElseIf HasLang(Settings.DefaultLanguage) Then
                Return Settings.DefaultLanguage
            Else
                Return Langs(0)
            End If
        End Get
    End Property

#Region "stream data"

    Public Overrides Property ds() As System.Data.DataSet
        Get
            Return ids
        End Get
        Set(ByVal Value As System.Data.DataSet)
            ' The cast requires an InfoDataSet; any other DataSet type raises a cast exception.
            ids = CType(Value, InfoDataSet)
        End Set
    End Property

    Public Overrides ReadOnly Property strStreamName() As String
        Get
            ' Name of the stream inside the file for the current layout; DeleteAll also removes
            ' it.
            Return "SMAPINFO"
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property ss() As SingleStream
        Get
            ' Yields the stream only for single streams; the setter ignores a value of another
            ' type.
            If nStreamType = STREAM_TYPE.SINGLESTREAM Then
                Return stream
            End If
            Return Nothing
        End Get
        Set(ByVal Value As SingleStream)
            If Value.nStreamType <> STREAM_TYPE.SINGLESTREAM Then Exit Property
            stream = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property ms() As MultiStream
        Get
            If nStreamType = STREAM_TYPE.MULTISTREAM Then
                Return stream
            End If
            Return Nothing
        End Get
        Set(ByVal Value As MultiStream)
            If Value.nStreamType <> STREAM_TYPE.MULTISTREAM Then Exit Property
            stream = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter derives the type from the stream object. The setter always builds a new empty
    ''' stream of the requested type, keeping only the old header SH, so any other stream content is
    ''' lost even if the type is unchanged.
    ''' </summary>
    Public Property nStreamType() As STREAM_TYPE
        Get
            If stream Is Nothing Then
                Return STREAM_TYPE.EMPTY
            Else
                Return stream.nStreamType
            End If
        End Get
        Set(ByVal Value As STREAM_TYPE)
            Dim SH As StreamHeader
            If Not stream Is Nothing Then SH = stream.SH
            Select Case Value
                Case STREAM_TYPE.EMPTY
                    stream = Nothing
                Case STREAM_TYPE.SINGLESTREAM
                    stream = New SingleStream(Me)
                Case STREAM_TYPE.MULTISTREAM
                    stream = New MultiStream(Me)
            End Select
            If Not SH Is Nothing And Not stream Is Nothing Then stream.SH = SH
        End Set
    End Property

    ''' <summary>
    ''' Byte view used by Serialize. The setter changes the type only on a difference, so reading a
    ''' file whose type matches the current stream keeps that stream object.
    ''' </summary>
    Private Property b_nStreamType() As Byte   ' internal use only!
        Get
            Return nStreamType
        End Get
        Set(ByVal Value As Byte)
            If nStreamType <> Value Then nStreamType = Value
        End Set
    End Property

    ''' <summary>
    ''' Converts to multistream while keeping the header of a single stream; an empty info gets a
    ''' fresh multistream.
    ''' </summary>
    Sub MakeMulti()
        Select Case nStreamType
            Case STREAM_TYPE.MULTISTREAM
                ' do nothing
            Case STREAM_TYPE.SINGLESTREAM
                stream = New MultiStream(Me, stream.SH)
            Case STREAM_TYPE.EMPTY
                stream = New MultiStream(Me)
        End Select
    End Sub
#End Region


#Region "Constructors & Destructor"

    Public Sub New()
        ' Creates an empty property manager and data set; the stream stays Nothing, so the type is
        ' EMPTY until set.
        pm = New InfoPropMan
        ids = New InfoDataSet
    End Sub

    Public Sub New(ByRef pm As InfoPropMan)
        Me.pm = pm
        ids = New InfoDataSet
    End Sub

    Public Sub New(ByRef fpm As PropMan)
        ' Builds a new InfoPropMan from the vd and pd of the given file property manager.
        Me.pm = New InfoPropMan
        pm.vd = fpm.vd
        pm.pd = fpm.pd
        ids = New InfoDataSet
    End Sub

    Public Sub New(ByRef pm As InfoPropMan, ByRef ids As InfoDataSet)
        Me.pm = pm
        Me.ids = ids
    End Sub

    Public Sub New(ByRef pm As InfoPropMan, ByRef ids As InfoDataSet, ByRef stream As I_TopStream)
        Me.pm = pm
        Me.ids = ids
        Me.stream = stream
    End Sub

    Public Sub New(ByVal nNewStreamType As STREAM_TYPE)
        pm = New InfoPropMan
        ids = New InfoDataSet
        ' Goes through the property setter, which creates the matching stream object.
        nStreamType = nNewStreamType
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        ' The GenStream is released in addition to the base resources.
        If Not gs Is Nothing Then gs.Dispose() : gs = Nothing
    End Sub

#End Region

#Region "serialization 55+"

    ''' <summary>
    ''' Detects the 4.6 layout. It rewinds, skips the header bytes for the type (10 for multistream,
    ''' 4 for single), and compares the next 7 characters with the old marker. Any failure closes
    ''' the reader and reports the file as corrupted.
    ''' </summary>
    Private Function IsOld() As Boolean
        Try
            sm.Reset()
            Select Case nStreamType
                Case STREAM_TYPE.MULTISTREAM
                    sm.Skip(10)
                Case STREAM_TYPE.SINGLESTREAM
                    sm.Skip(4)
            End Select

            Dim version As String
            sm.Access(version, 7)
            Select Case version
                Case "BETA8.1"
                    Return True
                Case Else
                    Return False
            End Select
        Catch
            sm.Dispose()
            Throw New StreamCorruptedException(strStreamFilePath)
        End Try
    End Function

    ''' <summary>
    ''' Order matters: the stream is read first, then part names are normalised, then GUIDs are
    ''' assigned from those rows, and finally the GenStream is loaded. bOriginal skips both the
    ''' normalisation and the GUID assignment.
    ''' </summary>
    Public Sub Read(ByVal strFilePath As String, _
        Optional ByVal bHeaderOnly As Boolean = False, _
        Optional ByVal bWithFileProps As Boolean = False, _
        Optional ByVal bOriginal As Boolean = False, _
        Optional ByVal bAllowGUIDProblems As Boolean = False, _
        Optional ByVal bKeepShortcuts As Boolean = False)
        Dim pdid As InfoDataSet.PartLangInfoRow


        strStreamFilePath = strFilePath
        ' From here on strFilePath is the locally usable file, while strStreamFilePath keeps the
        ' caller's path for CleanAfterUse.
        strFilePath = FileServer.DownloadForRead(strFilePath)

        If bWithFileProps Then Me.pm.ReadFile(strFilePath)

        Try
            Me.sm = New StreamReader(strFilePath, strStreamName)
            Me.m_bHeaderOnly = bHeaderOnly
            Me.m_bOriginal = bOriginal
            Serialize(sm)
            sm.Dispose()
        Catch ex As StreamAccessException
            If Not Me.sm Is Nothing Then Me.sm.Dispose()
            Me.ReadPre55(strFilePath, bHeaderOnly)
        Catch ex As Exception
            If Not Me.sm Is Nothing Then Me.sm.Dispose()
            FileServer.CleanAfterUse(strStreamFilePath)
            Throw
        End Try

        ' sync part names
        If Not bOriginal Then
            ' Each Replace pass turns two spaces into one, non-overlapping; for example, four
            ' spaces become two. The shortcut-keeping branch passes twice, so four spaces end as
            ' one.
            For Each pdid In Me.ids.PartLangInfo
                If Not bKeepShortcuts Then
                    pdid.strPartName = DefCharSet.RemoveShortcuts(pdid.strPartName)
                Else
                    pdid.strPartName = pdid.strPartName.Replace("  ", " ").Trim
                End If

                pdid.strPartName = pdid.strPartName.Replace("  ", " ").Trim
            Next pdid
        End If

        If Not bOriginal Then
            Try
                ' When GUID problems are allowed, they are only logged as warnings; otherwise they
                ' become an InvalidGUIDInformationException, and the downloaded file is not
                ' cleaned up on that path.
                GUIDS.DataGuide.dg.AssignGUIDs(Me, True, False)
            Catch ex As MultiLangException
                If Not bAllowGUIDProblems Then Throw New InvalidGUIDInformationException(ex.Message)

                ex.Severity = MsgBoxStyle.Exclamation
                Log(ex)
            End Try
        End If

        ' Skipped when gs already exists, which is the case after an old multistream read. A read
        ' failure is logged and leaves gs as Nothing instead of failing Read.
        If Me.nStreamType = STREAM_TYPE.MULTISTREAM And Me.gs Is Nothing Then
            Me.gs = New GenStream

            Try
                Me.gs.Read(strFilePath)
            Catch ex As Exception
                Me.gs.Dispose()
                Me.gs = Nothing
                Me.Log(New GenStreamReadException(ex.ToString))
            End Try
        End If

        FileServer.CleanAfterUse(strStreamFilePath)
    End Sub

    ''' <summary>
    ''' Resets all state, then probes the stream names. "SMAPMASTERSTREAM" means multistream and
    ''' "SMAPSTREAM" means single stream; if neither exists, the temporary stream object is disposed
    ''' and StreamNotFoundException is raised.
    ''' </summary>
    Private Sub ReadPre55(ByVal strFilePath As String, Optional ByVal bHeaderOnly As Boolean = False)
        Me.stream = Nothing
        Me.gs = Nothing
        Me.ids.Clear()
        Try
            Me.stream = New MultiStream(Me)
            Me.sm = New StreamReader(strFilePath, "SMAPMASTERSTREAM")
        Catch ex As StreamAccessException
            Try
                Me.stream = New SingleStream(Me)
                Me.sm = New StreamReader(strFilePath, "SMAPSTREAM")
            Catch ex2 As StreamAccessException
                CType(stream, IDisposable).Dispose()
                stream = Nothing
                Throw New StreamNotFoundException(ex2.Message)
            End Try
        End Try

        'read Version
        Try
            ' Non-4.6 files are read as 5.0. Both branches rewind first because IsOld has consumed
            ' bytes.
            If Not Me.IsOld Then
                StreamVersion = New Version(5, 0)
                sm.Reset()
                Serialize50(sm, bHeaderOnly)
            Else
                StreamVersion = New Version(4, 6)
                sm.Reset()
                ' Creating gs here also makes Read skip its own GenStream load afterwards.
                If Me.nStreamType = STREAM_TYPE.MULTISTREAM Then Me.gs = New GenStream
                OldStreamMan.ReadOld(sm, Me, bHeaderOnly)
                ' For a header-only old read, the part tables are emptied after the fact.
                If bHeaderOnly Then
                    ids.PartInfo.Clear()
                    ids.PartLangInfo.Clear()
                    pm.pds.Part.Clear()
                End If
            End If

            sm.Dispose()

        Catch ex As StreamReadException
            Me.sm.Dispose()
            Throw ex
        Catch ex As Exception
            CType(Me.stream, IDisposable).Dispose()
            Me.sm.Dispose()
            Me.nStreamType = STREAM_TYPE.EMPTY
            Throw New StreamReadException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' bWithoutCheck skips Check. The read-only flag is remembered, cleared for writing and
    ''' restored both on success and on failure. On failure the file is checked in before the
    ''' exception is rethrown.
    ''' </summary>
    Public Sub Write(ByVal strFilePath As String, Optional ByVal bWithFileProps As Boolean = False, Optional ByVal bWithoutCheck As Boolean = False)
        If Not bWithoutCheck Then
            If Not Check() Then Throw New InvalidSmapInfoException("'" & strFilePath & "'")
        End If

        strStreamFilePath = strFilePath
        strFilePath = FileServer.DownloadForEdit(strFilePath)

        If bWithFileProps Then Me.pm.WriteFile(strFilePath, False)

        Dim bReadOnly As Boolean
        Try
            bReadOnly = FileServer.IsReadOnly(strFilePath)
            Try
                FileServer.ClearReadOnly(strFilePath)
                ' Removes the old and current stream names so that only the new layout remains;
                ' errors here are ignored, for example when no stream exists yet.
                SMAPInfo.DeleteAll(strFilePath)
            Catch ex As Exception
            End Try

            Try
                sm = New StreamWriter(strFilePath, strStreamName)
            Catch ex As Exception
                Throw New StreamWriteException(ex.Message)
            End Try

            ' A CAD type of -1 is stored as 1.
            If stream.SH.nCadType = -1 Then stream.SH.nCadType = 1

            ' Files are always written at CurrentVersion, which svi maps to its version-info
            ' class.
            StreamVersion = CurrentVersion
            Me.m_bHeaderOnly = False
            Try
                Serialize(sm)
            Finally
                sm.Dispose()
            End Try


            ' The GenStream is written into the same file after the info stream is closed.
            If Me.nStreamType = STREAM_TYPE.MULTISTREAM And Not Me.gs Is Nothing Then
                Me.gs.Write(strFilePath)
            End If

            Try
                If bReadOnly Then FileServer.SetReadOnly(strFilePath)
            Catch ex As Exception
            End Try

            FileServer.UploadAfterEdit(strStreamFilePath, False, Nothing)
        Catch ex As Exception
            Try
                If bReadOnly Then FileServer.SetReadOnly(strFilePath)
                FileServer.CheckIn(strStreamFilePath)
            Catch
            End Try
            Throw ex
        End Try
    End Sub

    Public Sub Write()
        Write(Me.strStreamFilePath, False, False)
    End Sub

    ''' <summary>
    ''' Serves both reading and writing through the symmetric sm.Access calls. The order is version,
    ''' type byte, header, data set, then properties. On read, the type byte setter creates the
    ''' right stream object before stream.SH is used.
    ''' </summary>
    Public Overrides Sub Serialize(ByRef sm As StreamMan)
        sm.Access(StreamVersion)
        sm.Access(b_nStreamType)

        If nStreamType = STREAM_TYPE.EMPTY Then Throw New StreamCorruptedException("streamtype=EMPTY")
        stream.SH.Serialize(sm)

        If Not Me.m_bHeaderOnly Then
            ' svi is chosen from the StreamVersion just transferred, so reading picks the format
            ' of the file.
            Me.svi.ser.SerializeDataSet(Me.ids, sm)
        Else
            svi.ser.SerializeDataSet(Me.ids, sm, ids.LangInfo.TableName)
        End If

        pm.bHeaderOnly = Me.m_bHeaderOnly
        pm.bOriginal = Me.m_bOriginal

        pm.Serialize(sm)
    End Sub

#End Region

#Region "serialization 50"
    ''' <summary>
    ''' Reads the 5.0 layout at fixed offsets (14 bytes for single, 18 for multistream) and converts
    ''' its data sets into the current ones. The first part version and the CAD type go into locals
    ''' only. Single streams take the original extension from the file path, while multistreams read
    ''' it from the stream.
    ''' </summary>
    Protected Sub Serialize50(ByRef sm As StreamMan, ByVal bHeaderOnly As Boolean)
        StreamLib.nCharSet = CHAR_SET.CHARSET_1

        Me.StreamVersion = New Version(5, 0)

        Dim strOrgExt As String
        Dim strPartVersion As String
        Dim nCadType As Byte
        Select Case nStreamType
            Case STREAM_TYPE.SINGLESTREAM
                With Me.ss
                    sm.Skip(14)
                    sm.Access(strPartVersion)
                    sm.Access(.SH.i_nCatalogID)
                    sm.Access(.SH.strPartVersion)
                    sm.Access(.SH.dtPartDate)
                    sm.Access(nCadType)
                    strOrgExt = FileServer.GetExtensionName(strStreamFilePath)
                End With

            Case STREAM_TYPE.MULTISTREAM
                With Me.ms
                    sm.Skip(18)
                    sm.Access(strPartVersion)
                    sm.Access(.SH.i_nCatalogID)
                    sm.Access(.SH.strPartVersion)
                    sm.Access(.SH.dtPartDate)
                    sm.Access(strOrgExt)
                End With
        End Select

        Dim ids50 As New InfoDataSet50
        Dim pds50 As New PropertyDataSet50

        If Not bHeaderOnly Then
            StreamVersionInfo.ser50.SerializeDataSet(ids50, sm)

            With Me.ids
                Base.Utils.CopyDataTable(ids50.PartInfo, .PartInfo)
                Base.Utils.CopyDataTable(ids50.LangInfo, .LangInfo)

                Dim strPartFolder As String
                For Each li50 As InfoDataSet50.PartLangInfoRow In ids50.PartLangInfo
                    ' A missing LangInfo row makes the property access throw, and the part folder
                    ' then falls back to an empty string.
                    Try
                        strPartFolder = ids50.LangInfo.FindByiLangID(li50.iLangID).strPartFolder
                    Catch ex As Exception
                        strPartFolder = ""
                    End Try
                    strPartFolder = FileServer.BuildPath(strPartFolder, li50.strPartSubFolder)

                    ' A file name gets the original extension appended; for example, "bolt" with
                    ' extension "ext" becomes "bolt.ext". An empty name stays empty.
                    If Len(li50.strPartFileName) < 1 Then
                        .PartLangInfo.AddPartLangInfoRow(li50.iPart, li50.iLangID, li50.strPartName, "", strPartFolder)
                    Else
                        .PartLangInfo.AddPartLangInfoRow(li50.iPart, li50.iLangID, li50.strPartName, li50.strPartFileName & "." & strOrgExt, strPartFolder)
                    End If
                Next

                .AcceptChanges()
            End With

            StreamVersionInfo.ser50.SerializeDataTable(pds50.Type, sm)
            StreamVersionInfo.ser50.SerializeDataTable(pds50.Part, sm)
            StreamVersionInfo.ser50.SerializeDataTable(pds50.Lang, sm)
            StreamVersionInfo.ser50.SerializeDataTable(pds50.Unit, sm)

            With pm.pds
                For Each ptrow As PropertyDataSet50.TypeRow In pds50.Type
                    Dim pt As PropertyDataSet.TypeRow
                    ' Each 5.0 property type becomes a current type row with an empty GUID. Its
                    ' unit is taken from the 5.0 unit row of the same unit class, or is 1 with no
                    ' custom unit when none exists.
                    pt = .Type.AddTypeRow(ptrow.iProp, ptrow.nPropUnitClass, 0, "", ptrow.strPropVariable, [Global].EMPTY_GUID, 1, 1, 0, "")

                    Dim tur As PropertyDataSet50.UnitRow
                    tur = pds50.Unit.FindByiUnitClass(pt.nUnitClass)
                    If tur Is Nothing Then
                        pt.nUnit = 1
                        pt.strCustomUnit = ""
                    Else
                        pt.nUnit = tur.nUnit
                        pt.strCustomUnit = tur.strCustomUnit
                    End If
                Next ptrow

                For Each lrow As PropertyDataSet50.LangRow In pds50.Lang
                    .Lang.AddLangRow(lrow.iProp, lrow.iLangID, lrow.strPropName)
                Next lrow

                Base.Utils.CopyDataTable(pds50.Part, .Part)

                ' Every copied part value is marked as not default.
                For Each tmp As PropertyDataSet.PartRow In .Part
                    tmp.bIsDef = False
                Next tmp
                .AcceptChanges()
            End With
        Else
            ' Header-only: only LangInfo is taken, and the Part table is skipped. Type, Lang and
            ' Unit must still be read because they follow it in the stream.
            StreamVersionInfo.ser50.SerializeDataSet(ids50, sm, ids50.LangInfo.TableName)

            Base.Utils.CopyDataTable(ids50.LangInfo, Me.ids.LangInfo)
            Me.ids.AcceptChanges()

            StreamVersionInfo.ser50.SerializeDataTable(pds50.Type, sm)
            StreamVersionInfo.ser50.SkipDataTable(pds50.Part, sm)
            StreamVersionInfo.ser50.SerializeDataTable(pds50.Lang, sm)
            StreamVersionInfo.ser50.SerializeDataTable(pds50.Unit, sm)

            With pm.pds
                For Each ptrow As PropertyDataSet50.TypeRow In pds50.Type
                    Dim pt As PropertyDataSet.TypeRow
                    pt = .Type.AddTypeRow(ptrow.iProp, ptrow.nPropUnitClass, 0, "", ptrow.strPropVariable, [Global].EMPTY_GUID, 1, 1, 0, "")

                    Dim tur As PropertyDataSet50.UnitRow
                    tur = pds50.Unit.FindByiUnitClass(pt.nUnitClass)
                    If tur Is Nothing Then
                        pt.nUnit = 1
                        pt.strCustomUnit = ""
                    Else
                        pt.nUnit = tur.nUnit
                        pt.strCustomUnit = tur.strCustomUnit
                    End If
                Next ptrow

                For Each lrow As PropertyDataSet50.LangRow In pds50.Lang
                    .Lang.AddLangRow(lrow.iProp, lrow.iLangID, lrow.strPropName)
                Next lrow
                .AcceptChanges()
            End With
        End If
    End Sub
#End Region

#Region "check"

    ''' <summary>
    ''' Creates the logger on first use, applies the language filter only for this call, and
    ''' restores the previous filter afterwards. A missing stream returns False before anything is
    ''' logged.
    ''' </summary>
    Public Function Check(Optional ByVal FilterLang As Language = 0) As Boolean

        If stream Is Nothing Then Return False

        If lm Is Nothing Then lm = New MessageLogMan(True)
        Dim filter As Language = lm.FilterLang
        lm.FilterLang = FilterLang

        Check = Check(lm)

        lm.FilterLang = filter
        Return Check
    End Function

    Public Function Check(ByVal lm As LogMan) As Boolean Implements I_Check.Check
        Dim bIsValid As Boolean = True
        ' Stream and property checks both run even after one fails, so both sets of messages reach
        ' the log.
        If stream Is Nothing Then bIsValid = False Else If Not stream.Check(lm) Then bIsValid = False
        If pm Is Nothing Then bIsValid = False Else If Not pm.Check(lm) Then bIsValid = False
        Return bIsValid
    End Function
#End Region

#Region "delete"

    Public Sub DeleteAll()
        SMAPInfo.DeleteAll(Me.strStreamFilePath)
    End Sub

    ''' <summary>
    ''' Removes all three stream names, so a file of any layout is cleared, and then closes the
    ''' stream library.
    ''' </summary>
    Public Shared Sub DeleteAll(ByVal strStreamFilePath As String)
        StreamLib.Delete(strStreamFilePath, "SMAPMASTERSTREAM")
        StreamLib.Delete(strStreamFilePath, "SMAPSTREAM")
        StreamLib.Delete(strStreamFilePath, "SMAPINFO")
        StreamLib.Close()
    End Sub
#End Region

#Region "MISC"

    Public ReadOnly Property bIsValidCADFile() As Boolean
        Get
            Try
                ' The extension is upper-cased before asking the CAD manager; any failure counts
                ' as unsupported.
                Return Cad.CadServer.CADMan.IsExtensionSupported(FileServer.GetExtensionName(Me.strStreamFilePath).ToUpper)
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    Public Sub ClearCatGUID()
        ' Clearing the catalog GUID also clears all part GUIDs.
        stream.SH.guidCat = [Global].EMPTY_GUID
        ClearPartGUIDs()
    End Sub

    Public Sub ClearPartGUIDs()
        For Each pi As InfoDataSet.PartInfoRow In ids.PartInfo
            pi.guidPart = [Global].EMPTY_GUID
        Next pi
        ids.PartInfo.AcceptChanges()
    End Sub

    Public Function FindPartGUID(ByVal guidPart As String) As Integer
        Try
            Dim dv As System.Data.DataView
            dv = ids.PartInfo.DefaultView
            ' Single quotes are doubled for the RowFilter literal; for example, a'b becomes
            ' guidPart='a''b'. With no match, dv(0) throws, and the caller receives a
            ' GuidNotFoundException.
            dv.RowFilter = "guidPart='" & Replace(guidPart, "'", "''") & "'"
            Return CType(dv(0).Row, InfoDataSet.PartInfoRow).iPart
        Catch ex As Exception
            Throw New GUIDS.GuidNotFoundException(GUID_TYPE.PART_GUID, guidPart)
        End Try
    End Function

    ''' <summary>
    ''' An empty catalog GUID gives True at once. Otherwise, the first of the four lookups that
    ''' returns without throwing leads to True whatever its value, and False results only when all
    ''' four throw.
    ''' </summary>
    Public Function HasEmptyGUID() As Boolean
        Try
            If [Global].IsEmptyGuid(stream.SH.guidCat) Then Return True

            Try
                If pm.FindPropGUID([Global].EMPTY_GUID) < 0 Then Return True
            Catch ex As Exception
                Try
                    If pm.FindPropGUID("") < 0 Then Return True
                Catch ex2 As Exception
                    Try
                        If FindPartGUID([Global].EMPTY_GUID) < 0 Then Return True
                    Catch ex3 As Exception
                        Try
                            If FindPartGUID("") < 0 Then Return True
                        Catch ex4 As Exception
                            Return False
                        End Try
                    End Try
                End Try
            End Try
        Catch ex As Exception
        End Try
        Return True
    End Function
#End Region

#Region "serialization version info"

    Protected Overrides ReadOnly Property svi() As StreamVersionInfo
        Get
            ' Versions up to 5.0 must go through Serialize50. Above that, the first class whose
            ' upper bound is not exceeded is used; for example, 6.2 exceeds 6.0 but not 6.5, so
            ' SmapStreamVer65 is used, and anything above 8.5 uses SmapStreamVer90.
            If StreamVersion.CompareTo(New Version(5, 0)) <= 0 Then Throw New NotSupportedException("use Serialize50")
            If StreamVersion.CompareTo(New Version(5, 5)) <= 0 Then Return New SMAPInfo.SmapStreamVer55
            If StreamVersion.CompareTo(New Version(6, 0)) <= 0 Then Return New SMAPInfo.SmapStreamVer60
            If StreamVersion.CompareTo(New Version(6, 5)) <= 0 Then Return New SMAPInfo.SmapStreamVer65
            If StreamVersion.CompareTo(New Version(7, 0)) <= 0 Then Return New SMAPInfo.SmapStreamVer70
            If StreamVersion.CompareTo(New Version(7, 5)) <= 0 Then Return New SMAPInfo.SmapStreamVer75
            If StreamVersion.CompareTo(New Version(8, 0)) <= 0 Then Return New SMAPInfo.SmapStreamVer80
            If StreamVersion.CompareTo(New Version(8, 5)) <= 0 Then Return New SMAPInfo.SmapStreamVer85
            Return New SmapStreamVer90
        End Get
    End Property

    ''' <summary>
    ''' Each newer class changes only ver and inherits the data set handling of SmapStreamVer55.
    ''' </summary>
    Protected Class SmapStreamVer90
        Inherits SmapStreamVer85
        Public Overrides ReadOnly Property ver() As System.Version
            Get
                Return New Version(9, 0)
            End Get
        End Property
    End Class

    Protected Class SmapStreamVer85
        Inherits SmapStreamVer80
        Public Overrides ReadOnly Property ver() As System.Version
            Get
                Return New Version(8, 5)
            End Get
        End Property
    End Class

    Protected Class SmapStreamVer80
        Inherits SmapStreamVer75
        Public Overrides ReadOnly Property ver() As System.Version
            Get
                Return New Version(8, 0)
            End Get
        End Property
    End Class

    Protected Class SmapStreamVer75
        Inherits SmapStreamVer70

        Public Overrides ReadOnly Property ver() As System.Version
            Get
                Return New Version(7, 5)
            End Get
        End Property
    End Class

    Protected Class SmapStreamVer70
        Inherits SmapStreamVer65

        Public Overrides ReadOnly Property ver() As System.Version
            Get
                Return New Version(7, 0)
            End Get
        End Property
    End Class

    Protected Class SmapStreamVer65
        Inherits SmapStreamVer60

        Public Overrides ReadOnly Property ver() As System.Version
            Get
                Return New Version(6, 5)
            End Get
        End Property
    End Class

    Protected Class SmapStreamVer60
        Inherits SmapStreamVer55

        Public Overrides ReadOnly Property ver() As System.Version
            Get
                Return New Version(6, 0)
            End Get
        End Property
    End Class


    Protected Class SmapStreamVer55
        Inherits StreamVersionInfo
        ''' <summary>
        ''' Each svi access creates a new instance, so this InfoDataSet is not shared between calls.
        ''' </summary>
        Protected m_ds As New InfoDataSet
        ''' <summary>
        ''' streamversion 5.5
        ''' </summary>
        Public Overrides ReadOnly Property ver() As System.Version
            Get
                Return New Version(5, 5)
            End Get
        End Property

        Public Overrides Property ds() As System.Data.DataSet
            Get
                Return m_ds
            End Get
            Set(ByVal value As System.Data.DataSet)
                m_ds = value
            End Set
        End Property

    End Class

#End Region

End Class
