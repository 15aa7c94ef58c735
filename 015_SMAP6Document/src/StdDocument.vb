' Represents a standard part document that is stored in the database and can be regenerated into a
' CAD file from its source (mother) file. Generate first builds a SMAPInfo from the stored
' property values with ReadSMAPInfoFromDB and passes it to the shared GenerateFromSMAPInfo. That
' method separates the requested variant, adds standard properties and picks a route by target
' file system. It drives GenerateInCAD, then writes the SMAPInfo, piping and BC streams into the
' result. Back in Generate, virtual properties are reloaded and Synchronize runs while the shared
' _DeleteUGSrecord flag is off. A single shared progress form, genf, is used by all generations
' and hidden in a Finally.
#Region "Imports"

Imports SMAP6.Base
Imports SMAP6.Base.Global
Imports AlleVia.Common
Imports SMAP6.Base.DB.DBProp
Imports SMAP6.Base.Std.STDHead
Imports SMAP6.Base.DB.DBDoc
Imports SMAP6.Base.Cad

#End Region

''' <summary>
''' Builds on DBDocument: the factory overrides supply STD-specific link, document and display
''' arrays, and DB_Update checks file state before anything is written.
''' </summary>
Public Class StdDocument
    Inherits DBDocument

#Region "Constructors"

    ''' <summary>
    ''' Leaves all state at the base-class defaults; only code inside the assembly can call it.
    ''' </summary>
    Friend Sub New()
    End Sub

    Public Sub New(ByVal PropDef As I_PropArray)
        MyBase.New(PropDef)
    End Sub

    Public Sub New(ByVal aFilepath As String)
        MyBase.New(aFilepath)
    End Sub

    Public Sub New(ByVal aFilepath As String, ByVal PropDef As I_PropArray)
        MyBase.New(aFilepath, PropDef)
    End Sub

    ''' <summary>
    ''' Reads the document record for aID first, then its property values.
    ''' </summary>
    Public Sub New(ByVal aID As Integer)
        MyBase.New()
        Me.DB_Read(aID)
        Me.DB_ReadPropVals()
    End Sub
#End Region

#Region "Generate"


    Public Overrides Function RealPartName() As String
        Return PartName
    End Function

    ''' <summary>
    ''' The base class calls these factories, so arrays it creates for this document are of the STD
    ''' types.
    ''' </summary>
    Protected Overrides Function GetLinkArray() As Base.I_LinkArray
        Return New StdLinkArray
    End Function
    Protected Overrides Function GetNewArray() As Base.I_DocArray
        Return New STDDocArray
    End Function
    Protected Overrides Function GetNewDPArray() As Base.I_DocArray
        Return New STDDisplayArray
    End Function

    ''' <summary>
    ''' If the source file is missing, the document is marked NOT_AVAILABLE both in memory and in
    ''' the database, change notifications are raised and nothing is generated. A document that was
    ''' NOT_AVAILABLE but whose source now exists is reset to NONE before generating.
    ''' </summary>
    Public Sub Generate(Optional ByVal ShowProgress As Boolean = True, Optional ByVal cm As Cad.CADClient = Nothing)
        If Not FileServer.FileExists(SourceFP) Then
            StatusID = STATUS.NOT_AVAILABLE
            DB.DBDoc.UpdateStatus(ID, STATUS.NOT_AVAILABLE)
            OnDataChange()
            DB.DBDoc.onDocUpdated(Me)
            Exit Sub
        ElseIf StatusID = STATUS.NOT_AVAILABLE Then
            StatusID = STATUS.NONE
        End If

        ' The SMAPInfo returned is the per-variant copy; its property definitions and values are
        ' merged into this document below.
        Dim si As SMAPInfo = GenerateFromSMAPInfo(Me.ReadSMAPInfoFromDB, Me.VariantID, SourceFP, FilePath, cm, ShowProgress, False)
        ' Success is judged only by whether the target file exists.
        If FileServer.FileExists(FilePath) Then
            StatusID = STATUS.OK
            m_AfterGener = True
            LoadVirtualProps(False)
            ' The shared _DeleteUGSrecord flag is off only while Synchronize runs, and the Finally
            ' turns it back on even if Synchronize throws.
            DB.DBDoc._DeleteUGSrecord = False
            ' Only definitions with a negative ID are appended, while the value definitions are
            ' replaced as a whole by the generated ones.
            For Each pd As PropDef In si.pm.pd.Values
                If pd.ID < 0 Then Properties.pd.Add(pd)
            Next
            Properties.vd = si.pm.vd
            Try
                Synchronize()
            Finally
                DB.DBDoc._DeleteUGSrecord = True
            End Try
            m_AfterGener = False
            OnDataChange()
        Else ' Generieren fehlgeschlagen
            ' The message text comes from the LRS resource key, with a placeholder fallback; the
            ' part name is the title.
            MsgBox(Singleton(Of LRS).Instance("strGenerateError", "#<strGenerateError>"), MsgBoxStyle.Critical, PartName)
        End If
    End Sub


    ''' <summary>
    ''' Overload for an explicit CAD client: it skips the source check. It swaps the shared
    ''' CadServer.CADMan for xCAD while reloading and synchronizing, then restores the original in
    ''' the Finally. Unlike the other overload it does not merge property definitions.
    ''' </summary>
    Public Sub Generate(ByVal xCAD As Cad.CADClient, Optional ByVal ShowProgress As Boolean = True, Optional bShowEdit As Boolean = False)
        Dim si As SMAPInfo = GenerateFromSMAPInfo(Me.ReadSMAPInfoFromDB, Me.VariantID, SourceFP, FilePath, xCAD, ShowProgress, bShowEdit)
        StatusID = STATUS.OK
        If FileServer.FileExists(FilePath) Then
            Dim OriCad As Cad.CADClient = CadServer.CADMan
            CadServer.CADMan = xCAD
            Try
                m_AfterGener = True

                LoadVirtualProps(False)
                DB.DBDoc._DeleteUGSrecord = False
                Synchronize()
                DB.DBDoc._DeleteUGSrecord = True
                m_AfterGener = False
                OnDataChange()
            Finally
                DB.DBDoc._DeleteUGSrecord = True
                CadServer.CADMan = OriCad
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the SMAPInfo used for generation. It copies the stored property values, reads the
    ''' stream from the source file (or from the generated file when there is no source), and then
    ''' writes the current TEXT, MULTI and LINK values back into it.
    ''' </summary>
    Public Function ReadSMAPInfoFromDB() As SMAPInfo
        Dim i As Integer = Me.LangStr.Count
        ' Multi-language data is loaded before the properties are copied, so the values below
        ' include it.
        DB.DBDoc.LoadDocML(CType(Me, I_SMAPDocument))
        Dim si As New SMAPInfo()
        ' Each stored value goes into the property manager, keyed by document ID and property ID.
        For Each ptw As PropValTwin In Me.Properties
            Dim pv As ValueDef = Me.Properties(ptw.Id_prop)
            si.pm.Add(pv.ID_Doc, pv.ID_Prop, pv.NumVal, pv.StrVal, pv.ValFormat)
        Next
        ' NO_PROTOCOL mode: messages passed to this LogMan are not recorded.
        si.lm = New LogMan(LogMan.LOG_MODE.NO_PROTOCOL)
        ' With an empty or missing source path, the previously generated file is read instead; a
        ' read failure is ignored, leaving only the database values.
        If Len(SourceFP) < 1 Or Not FileServer.FileExists(SourceFP) Then
            Try
                ' LAODS AL MULTI-LANGGUAGE
                si.Read(FilePath, True, False, False, False, False)
            Catch ex As Exception

            End Try
        Else
            si.Read(SourceFP, True, False, False, False, False)
            ' Languages not listed in Settings.SupportedLanguages are removed from the read
            ' stream; removal errors are ignored.
            For Each xl As Language In si.Langs
                If Not Settings.SupportedLanguages.Contains(xl) Then
                    Try
                        si.RemoveLang(xl)
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If
        ' Output is forced to a single stream aimed at this document's own FilePath, carrying its
        ' priority and part GUID.
        si.nStreamType = SMAPInfo.STREAM_TYPE.SINGLESTREAM
        si.strStreamFilePath = Me.FilePath
        si.ss.SD.nPriority = PriorityID
        si.ss.SD.guidPart = Me.GUIDVer.GUID

        ' Lang is switched to each supported language the stream contains before PartName and
        ' FileName are read into that language's data; afterwards it is reset to the LRS UI
        ' language.
        For Each thisLng As Language In Settings.SupportedLanguages
            If si.HasLang(thisLng) Then
                Lang = thisLng
                si.ss.LD(thisLng).strPartName = Me.PartName
                si.ss.LD(thisLng).strPartFileName = Me.FileName
            End If
        Next
        Lang = Singleton(Of LRS).Instance.Language

        ' A temporary category is loaded with defaults so the loop can tell which of this
        ' document's values are defaults; the document is then removed from it by ID.
        Dim cat As New Category()
        cat.ID = Me.ID_Cat
        cat.Add(Me)
        cat.DB_Load_Defaults()

        cat.Delete(Me.ID)
        For Each prop As PropValTwin In Properties
            Dim iw As Integer = -1
            ' Only TEXT, MULTI and LINK properties are transferred; every other class is skipped.
            Select Case prop.SmapTyp
                Case SMAP6.Base.PROP_CLASS.TEXT, SMAP6.Base.PROP_CLASS.MULTI, SMAP6.Base.PROP_CLASS.LINK
                Case Else
                    Continue For
            End Select
            ' Finds the stream's property index iw. It first matches by GUID in the Type table,
            ' skipping rows matched on EMPTY_GUID, then falls back to matching by name in the Lang
            ' table. If neither matches, iw stays -1 and nothing is written.
            For i = 0 To si.pm.pds.Type.Count - 1
                If (si.pm.pds.Type(i).guidProp = prop.GUIDprop) Then
                    If prop.GUIDprop = EMPTY_GUID Then

                    Else
                        iw = si.pm.pds.Type(i).iProp
                        Exit For
                    End If
                End If
            Next i
            If iw = -1 Then
                For i = 0 To si.pm.pds.Lang.Count - 1
                    If (si.pm.pds.Lang(i).strName = prop.Name) Then
                        iw = si.pm.pds.Lang(i).iProp
                        Exit For
                    End If
                Next i
            End If
            If iw <> -1 Then
                ' The value is written to part 0, slot 0. For example, a property found by name in
                ' a Lang row with iProp 7 gives AddVal(0, 7, 0, ...). If the category defaults
                ' hold an entry for this document and property, Part row (7, 0) is flagged bIsDef.
                si.pm.AddVal(0, iw, 0, prop.numVal(0), prop.strVal, prop.ValFormat, False)
                For j As Integer = 0 To cat.Defaults.Count - 1
                    Dim v As I_Value = CType(cat.Defaults(j), I_Value)
                    If v.ID_Doc = Me.ID And v.ID_Prop = prop.Id_prop Then
                        Dim oPartRow As PropertyDataSet.PartRow = si.pm.pds.Part.FindByiPropiPart(iw, 0)
                        If oPartRow IsNot Nothing Then
                            oPartRow.bIsDef = True
                        End If
                    End If
                Next j
                ' LINK properties also store their second numeric value in slot 1.
                If prop.SmapTyp = PROP_CLASS.LINK Then
                    si.pm.AddVal(0, iw, 1, prop.numVal(1), prop.strVal, prop.ValFormat, False)
                End If
            End If
        Next prop
        Return si
    End Function

#Region "Generate - reads Props from SMAPInfo, not from database"


    ''' <summary>
    ''' Lazily creates one shared progress form. If reading Visible throws, the form is replaced
    ''' with a new instance.
    ''' </summary>
    Protected Shared ReadOnly Property genf() As frmGenProgress
        Get
            If m_genf Is Nothing Then m_genf = New frmGenProgress
            Try
                Dim vis As Boolean = m_genf.Visible
            Catch ex As Exception
                m_genf = New frmGenProgress
            End Try
            Return m_genf
        End Get
    End Property

    ''' <summary>
    ''' Drives the CAD client through these steps: open the mother file, select the variant, update
    ''' variables, set the material, run the auto threader, fit, check, write properties, then save
    ''' as the final name and close. Any exception is wrapped in GenCADFailedException with the
    ''' original text.
    ''' </summary>
    Protected Shared Sub GenerateInCAD(ByVal si As SMAPInfo, ByVal idVariant As Integer, ByVal strMotherName As String, ByVal strFinalName As String, ByVal cm As Cad.CADClient, Optional bShowEdit As Boolean = False)
        Try

            genf.Advance("CAD")
            If Not cm.IsConnected Then cm.Connect(False)
            ' A missing mother file fails at once; the target folder is created if needed.
            If Not FileServer.FileExists(strMotherName) Then Throw New System.IO.FileNotFoundException(strMotherName)
            Dim CADDirectory As String = FileServer.GetParentFolderName(strFinalName)
            FileServer.CreateDirIfNotExist(CADDirectory)

            cm.DisplayAlerts = False
            Dim bIsGStreamProcessed As Boolean = False

            genf.Advance("GenStream")
            ' Without a GenStream on the SMAPInfo, one is read from the mother file. If that
            ' fails, or processing leaves no Vars rows, the variant is selected by family member
            ' name instead; for example, idVariant 3 gives "V3".
            If si.gs Is Nothing Then
                si.gs = New GenStream()
                Try
                    si.gs.Read(strMotherName)
                    bIsGStreamProcessed = True
                Catch ex As Exception
                    si.gs.Dispose()
                    bIsGStreamProcessed = False
                End Try
            Else
                bIsGStreamProcessed = True
            End If

            genf.Advance(strMotherName)
            cm.g_DocOpen(strMotherName, Not cm.Visible)

            ' MagicWait pauses are placed between the CAD steps.
            MagicWait(5)


            genf.Advance("V" & idVariant)
            If bIsGStreamProcessed Then
                GenStream.ProcessCAD(si.gs.gds, idVariant, cm)
                If Not (si.gs.gds.Vars.Rows.Count > 0) Then
                    bIsGStreamProcessed = False
                End If
            End If
            If Not bIsGStreamProcessed Then cm.g_SetFamilyMember("V" & idVariant, Nothing)

            genf.Advance("Auto")
            cm.g_UpdateVariables(Nothing)
            Try
                ' The property looked up by the fixed GUID, in any language, has its display value
                ' passed to g_SetMaterial; any failure, such as the property being absent, is
                ' ignored.
                Dim materialProp As PropItem = si.pm.GetItem(si.pm.FindPropGUID("8d404aa55b144590b1c9d9791face516"), 0, si.nAnyLang)
                cm.g_SetMaterial(materialProp.strDisplayValue, Nothing)
            Catch ex As Exception
            End Try
            MagicWait(5)
            cm.g_AutoThreader(Nothing)
            MagicWait(5)
            Try
                cm.g_Fit(strMotherName)
            Catch ex As Exception

            End Try

            genf.Advance("Check")
            If Not (si.lm Is Nothing) Then
                Try
                    cm.Check(si.lm)
                Catch
                End Try
            End If


            genf.Advance("FileProps")
            ' The SMAPInfo property values are written into the open CAD document before it is
            ' saved.
            cm.WriteAllProps(strMotherName, si.pm, True, False)
            Try
                ' Sprachfixierung mittels Custom Property wird entfernt
                cm.g_SetLocale(System.Globalization.CultureInfo.CurrentCulture.LCID, Nothing)
            Catch ex As Exception
            End Try

            Try
                ' With bShowEdit the CAD property editor is shown before saving; errors are
                ' ignored.
                If bShowEdit Then cm.g_EditProperties(strMotherName)
            Catch ex As Exception
            End Try
            MagicWait(5)

            genf.Advance(strFinalName)
            ' Read-only is cleared on an existing final file so that save-as can overwrite it.
            If FileServer.FileExists(strFinalName) Then
                Try
                    FileServer.ClearReadOnly(strFinalName)
                Catch ex As Exception

                End Try
            End If
            cm.g_SaveAsClose(strMotherName, strFinalName)
            MagicWait(5)
            cm.DisplayAlerts = True
            MagicWait(5)
            ' A save that produced no file becomes an exception, which the outer Catch wraps.
            If Not FileServer.FileExists(strFinalName) Then Throw New System.IO.FileNotFoundException(strFinalName)
        Catch ex As Exception
            Throw New GenCADFailedException(ex.ToString)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Generates the variant idVariant from strMother to strTarget. On any failure it deletes the
    ''' local copy of the target and rethrows. The progress form is started with 13 steps and always
    ''' hidden at the end.
    ''' </summary>
    Public Shared Function GenerateFromSMAPInfo(ByVal si As SMAPInfo, ByVal idVariant As Integer, ByVal strMother As String, ByVal strTarget As String, Optional ByVal cm As Cad.CADClient = Nothing, Optional ByVal bShowProgress As Boolean = True, Optional bShowEdit As Boolean = False) As SMAPInfo
#Region "Generate"
        genf.Start(FileServer.GetFileName(strMother), 13, bShowProgress)

#Region "Separate SMAPInfo for VariantID"
        Dim bMakeHidden As Boolean = False
        Dim bIsClone As Boolean = False

        Try
            Dim signature As String
            Dim siio As SMAPInfo
            ' For a multi-stream, the variant's single stream is separated into a new SMAPInfo,
            ' and failures are wrapped in GenSMAPInfoCreationException. A single stream is used as
            ' it is, so the changes below modify the caller's object.
            If si.nStreamType = SMAPInfo.STREAM_TYPE.MULTISTREAM Then
                Try
                    Dim ssi As SingleStream = si.ms.SS(idVariant)
                    genf.Advance($"SS[{idVariant}]")
                    siio = ssi.Separate()

                Catch ex As Exception
                    Throw New GenSMAPInfoCreationException(ex.ToString)
                End Try
            Else
                siio = si
            End If
            Try
                ' The signature is the part name followed by the original stream path in brackets;
                ' if building it throws, only siio's stream path is used.
                signature = siio.ss.strAnyPartName & " [" & si.strStreamFilePath & "]"
            Catch
                signature = siio.strStreamFilePath
            End Try
            If Not (siio.lm Is Nothing) Then siio.lm.Log(signature, MsgBoxStyle.Information, LogMan.LOG_MODE.ALL, Nothing)
            genf.Advance(signature)
            genf.strPartName = siio.ss.strAnyPartName ' trigger name to be displayed
            If Not siio.gs Is Nothing Then
                ' GenStream data is applied to the SMAPInfo for this variant before any properties
                ' are written.
                GenStream.ProcessSmapInfo(siio.gs.gds, idVariant, siio)
            End If

#End Region
            Try
                ' Standard property SW_ID gets the current Windows user name; failures are
                ' ignored.
                siio.pm.NewStd(FILE_ID.SW_ID, System.Windows.Forms.SystemInformation.UserName)
            Catch
            End Try

            Try
                Dim Cad As String = ""
                ' CAD_ID is read from the "Company" value under SE_KEY\CurrentVersion in the
                ' 64-bit registry view; a fixed default is used when the key or value is missing
                ' or empty.
                Dim oRegister As Microsoft.Win32.RegistryKey = RegServer.OpenSubKey(Microsoft.Win32.Registry.LocalMachine, SE_KEY & "\CurrentVersion", False, RegServer.RegWow64Options.KEY_WOW64_64KEY)
                If oRegister IsNot Nothing Then

                    Cad = oRegister.GetValue("Company", "Example Tools Ltd")
                End If
                If Len(Cad) = 0 Then Cad = "Example Tools Ltd" 'weiter kein LRS!
                If oRegister IsNot Nothing Then
                    oRegister.Close()
                End If
                siio.pm.NewStd(FILE_ID.CAD_ID, Cad)
            Catch
            End Try
            Try

                ' Copies the part name into the property chosen in settings. A standard index at
                ' or below __CADstart() goes to the standard properties, and a higher one is
                ' mapped through GetCADID to a CAD property. CUSTOM writes a named custom
                ' property, and an index of 0 or less writes nothing.
                Select Case Settings.WritePartNameIn
                    Case Settings.eWritePartNameIn.STANDARD
                        If Settings.WritePartNameInStandard > 0 Then
                            If Settings.WritePartNameInStandard <= __CADstart() Then
                                siio.pm.NewStd(Settings.WritePartNameInStandard, siio.ss.strAnyPartName)
                            Else
                                siio.pm.NewCad(GetCADID(Settings.WritePartNameInStandard), siio.ss.strAnyPartName)
                            End If
                        End If
                    Case Settings.eWritePartNameIn.CUSTOM
                        siio.pm.Custom(Settings.WritePartNameInCustom) = siio.ss.strAnyPartName

                End Select

            Catch ex As Exception
                If Not siio.lm Is Nothing Then siio.lm.Log(ex, LogMan.LOG_MODE.ALL)
            End Try

            Try
                ' The custom property's name comes from LRS, so it follows the UI language; its
                ' value is the header's part version.
                siio.pm.Custom(Singleton(Of LRS).Instance("strVersion", "#<strVersion>")) = siio.ss.SH.strPartVersion
            Catch ex As Exception
                If Not siio.lm Is Nothing Then siio.lm.Log(ex, LogMan.LOG_MODE.ALL)
            End Try


            Try
                ' Problem: Hersteller kann \n enthalten
                ' LF=10, CR=13
                Dim strHerst As String = "mtr" & [Global].RemoveWhiteSpace(siio.pm.Cad(CAD_ID.Herst_krz).Trim, " _'-.,;|/\")
                If Base.Utils.HasMulstr(strHerst, Singleton(Of LRS).Instance.Language) Then siio.pm.Cad(CAD_ID.Herst_krz) = GetMulStr(strHerst, Cad.CADClient.CADInstallLang).Trim
            Catch ex As Exception
                If Not siio.lm Is Nothing Then siio.lm.Log(ex, LogMan.LOG_MODE.ALL)
            End Try

            Dim strTarLocal As String
            strTarLocal = FileServer.GetLocalPath(strTarget)

            ' LOCAL generates directly, and DEVIANT generates and then checks the file out. SEFILE
            ' downloads an existing managed file, deletes the local and CAD-path copies, generates
            ' to the local path with managed mode off, then restores the mode.
            Select Case FileServer.GetFileSystem(strTarget)
                Case FILE_SYSTEM.LOCAL
                    If cm Is Nothing Then cm = CadServer.CADMan
                    GenerateInCAD(siio, idVariant, strMother, strTarget, cm, bShowEdit)

                Case FILE_SYSTEM.DEVIANT
                    If cm Is Nothing Then cm = CadServer.CADMan
                    GenerateInCAD(siio, idVariant, strMother, strTarget, cm, bShowEdit)
                    FileServer.CheckOut(strTarget)

                Case FILE_SYSTEM.SEFILE
                    If FileServer.CheckExistingManaged(strTarget) Then FileServer.DownloadForEdit(strTarget)

                    Dim bHasCreatedCAD As Boolean = False
                    ' A dedicated client is created when none is given or the given one is the
                    ' shared CADMan, so the shared session's ManagedMode is not toggled; only a
                    ' client created here is quit.
                    If cm Is Nothing OrElse cm Is CadServer.CADMan Then
                        cm = New Cad.CADClient
                        cm.CAD_Create_Object(False)
                        bHasCreatedCAD = True
                    End If

                    Dim oldCADMode As Boolean = cm.ManagedMode
                    cm.ManagedMode = False
                    Try 'delete potential available files with write possibility
                        If FileServer.FileExists(strTarLocal) Then FileServer.DeleteFile(strTarLocal, True)

                        Dim strTarCad As String = FileServer.GetCADPath(strTarget, False)
                        If FileServer.FileExists(strTarCad) Then FileServer.DeleteFile(strTarCad, True)
                    Catch ex As Exception

                    End Try

                    Try
                        GenerateInCAD(siio, idVariant, strMother, strTarLocal, cm, bShowEdit)
                    Finally
                        cm.ManagedMode = oldCADMode
                        If bHasCreatedCAD Then cm.Quit()
                    End Try

            End Select

            ' Whichever branch ran, the local path of the target must now exist.
            If Not FileServer.FileExists(strTarLocal) Then Throw New System.IO.FileNotFoundException(strTarLocal)

            genf.Advance("SmapInfo")
            ' The separated SMAPInfo is written into the freshly generated file.
            siio.Write(strTarLocal, False, True)


            ' hierfür keine Parameter, daher direkt die frisch generierte Datei bearbeiten
            genf.Advance("Piping")
            ' Piping and BC streams in the mother file are separated for the variant and written
            ' into the target; errors are ignored, so a bad stream does not fail generation.
            Try
                Dim psipi As New PipingStream
                If psipi.HasStream(strMother) Then
                    psipi.Read(strMother)
                    Dim psipo As PipingStream = psipi.Separate(idVariant)
                    psipo.Write(strTarLocal)
                    psipi.Dispose()
                    psipo.Dispose()
                End If
            Catch ex As Exception

            End Try
            genf.Advance("BC")
            Try
                Dim subbcsipi As New BCStream
                If subbcsipi.HasStream(strMother) Then
                    subbcsipi.Read(strMother)
                    Dim subbcsipo As BCStream = subbcsipi.Separate(idVariant)
                    subbcsipo.Write(strTarLocal)
                    subbcsipi.Dispose()
                    subbcsipo.Dispose()
                End If
            Catch ex As Exception

            End Try
            ' The upload happens first; the read-only flag is then applied only if settings ask
            ' for it.
            FileServer.UploadAfterEdit(strTarget, True, Settings.GenFolderManage)
            If Settings.ReadOnlyAfterGenerate Then
                FileServer.SetReadOnly(strTarget)
            End If

            Return siio
        Catch ex As Exception
            ' The local copy of the target is deleted so no partial result remains, then the
            ' original exception is rethrown.
            Try
                If FileServer.FileExists(FileServer.GetLocalPath(strTarget)) Then
                    FileServer.DeleteFile(FileServer.GetLocalPath(strTarget), True)
                End If

            Catch
            End Try

            Throw ex

        Finally
            genf.Hide()
        End Try
#End Region
    End Function

#End Region

#Region "Utils"

    ''' <summary>
    ''' Returns the part name in the default language from the database; a "#" result or an
    ''' exception falls back to the current PartName.
    ''' </summary>
    Public Function GetDefaultLangPartName() As String
        Try
            Dim xPartname As String
            xPartname = DB.DBProp.GetDefLngPArtname(ID)
            If xPartname = "#" Then
                Return Me.PartName
            Else
                Return xPartname
            End If
        Catch ex As Exception
            Return Me.PartName
        End Try
    End Function
#End Region

#Region "Properties"

    ''' <summary>
    ''' With no stream filename set, these fall back to the document's own file name; the WE variant
    ''' strips the extension.
    ''' </summary>
    Public ReadOnly Property StreamFilenameWE() As String
        Get
            If m_StreamFN = "" Then
                Return FileNameWE
            Else
                Return FileServer.GetFileNameWithoutExtension(m_StreamFN)
            End If
        End Get
    End Property

    Public Property StreamFilename() As String
        Get
            If m_StreamFN = "" Then
                Return FileName
            Else
                Return m_StreamFN
            End If
        End Get
        Set(ByVal Value As String)
            m_StreamFN = Value
        End Set
    End Property

    ''' <summary>
    ''' If the custom property "OriginDoc" has a value, its string is used as a name to load the
    ''' latest revision into a UserDocument. Otherwise a new, empty UserDocument is returned.
    ''' </summary>
    Public Overrides ReadOnly Property ReregActDoc() As DBDocument

        Get
            Dim oldID As Integer
            Dim oldDoc As New UserDocument
            If Properties.HasCustom("OriginDoc", oldID) = PropMan.HAS_CUSTOM.HasValue Then
                Dim oldOriginName As String = Properties(oldID).StrVal
                DB.DBDoc.rvGetLatestRevisionORIG(oldOriginName, CType(oldDoc, I_SMAPDocument))
            End If
            Return oldDoc
        End Get
    End Property

    ''' <summary>
    ''' Standard documents always report DISPLAY_NONE as their revision.
    ''' </summary>
    Public Overrides Function DisplayRevision() As String
        Return DISPLAY_NONE
    End Function

#End Region

#Region "DBSmapIO"
    ''' <summary>
    ''' Decides whether the base update should go on: True continues, False stops. A non-positive ID
    ''' is first resolved by FilePath, and a still-negative ID returns True at once. Otherwise the
    ''' stored copy is loaded to compare its status and file.
    ''' </summary>
    Protected Overrides Function DB_Update() As Boolean
        If ID <= 0 Then
            Dim actId As Integer = DB.DBDoc.Get_DocID_By_FilePath(Me.FilePath)
            If actId > 0 Then Me.ID = actId
        End If

        If ID < 0 Then Return True
        Dim oldDoc As New StdDocument(ID)
        ' For a stored NOT_AVAILABLE status: an existing file turns it to OK and continues. If
        ' only the source exists, NONE is persisted and False is returned; if neither exists,
        ' False is returned.
        If oldDoc.StatusID = STATUS.NOT_AVAILABLE Then
            If oldDoc.FileExists Then
                StatusID = STATUS.OK
            ElseIf FileServer.FileExists(SourceFP) Then
                StatusID = STATUS.NONE
                DB.DBDoc.UpdateStatus(ID, STATUS.NONE)
                OnDataChange()
                DB.DBDoc.onDocUpdated(Me)
                Return False
            Else
                Return False
            End If
        End If
        ' A stored OK status whose file is gone is persisted as NONE when a source path is set, or
        ' as NOT_AVAILABLE when it is "#"; the update then stops.
        If oldDoc.FileExists = False And oldDoc.StatusID = STATUS.OK Then
            If SourceFP <> "#" Then
                StatusID = STATUS.NONE
            Else
                StatusID = STATUS.NOT_AVAILABLE
            End If
            DB.DBDoc.UpdateStatus(ID, StatusID)
            OnDataChange()
            DB.DBDoc.onDocUpdated(Me)
            Return False
        End If
        ' When database definitions were loaded, the properties are cleared and both loaded flags
        ' reset, so they are read again.
        If m_dbPropsDefLoaded Then
            m_FilePropsloaded = False
            m_dbPropsDefLoaded = False
            Properties.Clear()
        End If
        Return True

    End Function


#End Region

#Region "STDHeadDoc"
    Public Shared Function DB_GetDOCByGUID(ByVal guidD As String) As StdDocument
        ' Only the first ID returned for the GUID is used; with none, the result is Nothing.
        Dim id() As Integer = DB.DBDoc.Get_DocIDs_By_GUID(guidD)
        If id Is Nothing OrElse id.Length <= 0 Then Return Nothing
        Dim aDoc As New StdDocument(id(0))
        aDoc.DB_Read(aDoc.ID)
        aDoc.DB_ReadPropVals()
        Return aDoc
    End Function


    <Obsolete("using PARTNAME & FILENAME to identify a document is not supported anymore from parts of version 6.5. Use std_GUIDVerID instead.")>
    Public Shared Function DB_GetDOCByPartnameFilename(ByVal xPartname As String, ByVal xFilenameWE As String) As StdDocument
        ' Takes the first matching row, whatever its version.
        Dim partTab As DataTable = DB.DBDoc.std_PartNameVerID(xPartname, xFilenameWE)
        If partTab Is Nothing OrElse partTab.Rows.Count <= 0 Then Return Nothing
        Dim aDoc As New StdDocument(CInt(partTab.Rows(0)(0)))
        aDoc.DB_Read(aDoc.ID)
        aDoc.DB_ReadPropVals()
        Return aDoc
    End Function


    Public Shared Function DB_GetDOCByPartnameFilename(ByVal xPartname As String, ByVal xFilenameWE As String, ByVal ver As SmapVersion) As StdDocument
        Dim partTab As DataTable = DB.DBDoc.std_PartNameVerID(xPartname, xFilenameWE)
        If partTab Is Nothing OrElse partTab.Rows.Count <= 0 Then Return Nothing

        ' Es werden alle Teile gefunden, die alle Version bedienen
        For u As Integer = 0 To partTab.Rows.Count - 1
            ' Returns the first row whose "version" column equals ver.ToInteger(); Nothing if no
            ' row matches.
            If CType(partTab.Rows(u).Item("version"), Integer) = ver.ToInteger() Then
                Dim aDoc As New StdDocument(CInt(partTab.Rows(u)(0)))
                aDoc.DB_Read(aDoc.ID)
                aDoc.DB_ReadPropVals()
                Return aDoc
            End If
        Next

        Return Nothing
    End Function


#End Region

#Region "new features"

#Region "GenStream"
    ''' <summary>
    ''' Reads the file's SMAPInfo into a temporary category and returns the document indexed by that
    ''' path; any failure, including a failed cast, gives Nothing.
    ''' </summary>
    Public Shared Function GetStdDocFromStream(ByVal path As String) As StdDocument
        Try
            Dim cat As New Category
            cat.ReadSmapInfo(path, False, True, True)
            Return CType(cat(path), StdDocument)
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

#End Region

#End Region

    ''' <summary>
    ''' A NCFCannotResolveException from the base is replaced by a new instance of the same type;
    ''' other exceptions pass through unchanged.
    ''' </summary>
    Protected Overrides Sub ResolveNCF(ByVal val As String)
        Try
            MyBase.ResolveNCF(val)
        Catch ex As FileDocument.NCFCannotResolveException
            Throw New FileDocument.NCFCannotResolveException
        End Try
    End Sub


End Class
