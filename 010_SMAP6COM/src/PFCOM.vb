Option Compare Text

Imports System.Runtime.InteropServices
Imports SMAP6.Base
Imports SMAP6.Document
Imports SMAP6.PartFinderLib

''' <summary>
''' This object is used for referencing parts from catalog(-ies) and for generating parts
''' </summary>
''' <remarks>
''' Ensure same distribution of Registry key and files for a given SMAP version!
''' </remarks>
<ComClass(PFCOM.ClassId, PFCOM.InterfaceId, PFCOM.EventsId)> _
Public Class PFCOM
    Implements IDisposable

    Private Const WM_CLOSE As Short = &H10S

    Private Shared bUseWrapper As Boolean
    Private Shared wrapperIsSmapX As Boolean
    Private Shared oWrapper As Object

    Public Sub New()
        Init()
    End Sub

    Public Const ClassId As String = "8CE681E2-476D-453C-917A-A0ECE16F4021"
    Public Const InterfaceId As String = "0573F703-87B6-4F69-A73E-4BA35A0B8F1D"
    Public Const EventsId As String = "BD8BECB7-18AD-4EC2-97A3-34610F3CAFCB"

    Protected frmPF As SMAP6.PartFinderLib.PFForm
    Protected actSelect As SMAP6.PartFinderLib.ActionSelect
    Protected bLoaded As Boolean

    Protected mPFFilter As String()
    Protected bFilterChanged As Boolean

    ''' <summary>CAD instance</summary>
    ''' <remarks>The CAD client will only be used if the calling client has not setup own CAD instance for us (see 'cad' parameter of GeneratePart())</remarks>
    Protected mCad As Cad.CADClient
    Protected mCadUser As Object

    Private Shared Sub Init()
        Try
            Dim wrapper As String = RegServer.UseSmapX
            If wrapper IsNot Nothing Then
                Dim wrapperPath As String = wrapper
                If Not IO.File.Exists(wrapperPath) Then Return
                oWrapper = System.Activator.CreateInstance(System.Reflection.Assembly.LoadFrom(wrapperPath).GetType("AlleVia.SmapX.SolidEdge.WrapperST6"))
                bUseWrapper = True
                wrapperIsSmapX = True
            ElseIf RegServer.UseSmap9 Then
                bUseWrapper = True
                Dim wrapperAssembly As Reflection.Assembly
                Dim wrapperClass As Type
                Dim smapInstallDir As String = RegServer.InstallPathSMAP
                Dim wrapperPath As String
                If smapInstallDir <> "" Then
                    wrapperPath = FileServer.BuildPath(smapInstallDir, "SMAP.Wrapper.dll")
                    If Not FileServer.FileExists(wrapperPath) Then
                        bUseWrapper = False
                        Return
                    End If
                Else
                    bUseWrapper = False
                    Return
                End If

                Try
                    wrapperAssembly = Reflection.Assembly.LoadFrom(wrapperPath)
                    wrapperClass = wrapperAssembly.GetType("Minetra.SMAP.Wrapper.WrapperST4")
                    oWrapper = Activator.CreateInstance(wrapperClass)
                Catch ex As Exception
                    bUseWrapper = False
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Ensures the Licensing system has been initialized and GetResources has displayed the License UI
    ''' </summary>
    ''' <returns>True if the calling function should continue execution. False if it should quit.</returns>
    Protected Function ensureSharedRes() As Boolean
        If Not bLoaded Then
            If lic Is Nothing Then
                NewLicense()
            End If
            If Not Utilities.AppStarter.StartCheck(lic, True, True, PF_WINDOW_CAPTION) Then Return False
            SMAP6.PartFinderLib.PFCore.License = lic
            frmPF = New SMAP6.PartFinderLib.PFForm
            actSelect = New SMAP6.PartFinderLib.ActionSelect()
            frmPF.ActionControl = actSelect
            bLoaded = True
        End If
        Return True
    End Function

    Protected Function BeforeSelect() As Boolean
        If IsPFFilterEmpty() OrElse Not ensureSharedRes() Then Return False
        If mPFFilter.Any(Function(f) Not f.TrimStart().ToLower().StartsWith("select") OrElse f.TrimEnd().TrimEnd(";"c).Contains(";")) Then Return False ' one select each, as PFFilter asks: the data base runs each statement of a text
        EnsurePFFilterSet()
        Return True
    End Function

    Protected Function mSelect() As Integer
        Try
            frmPF.ShowDialog()
        Catch ex As Exception
            Return -1
        End Try
        If actSelect.SelectedDocument Is Nothing Then Return -1
        Return actSelect.SelectedDocument.ID
    End Function

    ''' <summary>
    ''' Shows the PartFinder window, allowing the user to select a part from the filtered list
    ''' </summary>
    ''' <param name="filePath">[Optional] Path to an STD or SMAP file to preselect</param>
    ''' <returns>ID of selected part or -1 if no part could be selected</returns>
    <DispId(1)>
    Public Overloads Function SelectPart(Optional ByVal filePath As String = "") As Integer
        If bUseWrapper Then
            Try
                Return oWrapper.GetType().InvokeMember("SelectPart", Reflection.BindingFlags.InvokeMethod, Nothing, oWrapper, New Object() {filePath})
            Catch ex As Exception
                Return -1
            End Try
        Else
            If Not BeforeSelect() Then Return -1
            If filePath > "" Then
                Try
                    actSelect.TrySelectDocument(PFCore.FindDocument(StdDocument.GetStdDocFromStream(filePath)))
                Catch ex As Exception
                End Try
            End If
            Return mSelect()
        End If
    End Function

    ''' <summary>
    ''' Shows the PartFinder window, allowing the user to select a part from the filtered list
    ''' </summary>
    ''' <param name="partID">ID of the part to be preselected</param>
    ''' <returns>ID of selected part or -1 if no part could be selected</returns>
    ''' <exclude/>
    <DispId(40)>
    Public Overloads Function SelectPart(ByVal partID As Integer) As Integer
        If bUseWrapper Then
            Try
                Return oWrapper.GetType().InvokeMember("SelectPart", Reflection.BindingFlags.InvokeMethod, Nothing, oWrapper, New Object() {partID})
            Catch ex As Exception
                Return -1
            End Try
        Else
            If Not BeforeSelect() Then Return -1
            If partID > 0 Then
                Try
                    actSelect.TrySelectDocument(New StdDocument(partID))
                Catch ex As Exception
                End Try
            End If
            Return mSelect()
        End If
    End Function

    Protected Function IsPFFilterEmpty() As Boolean
        If PFFilter Is Nothing Then Return True
        If PFFilter IsNot Nothing Then
            If PFFilter.Length = 0 Or PFFilter.Length = 1 AndAlso PFFilter(0) = "" Then Return True
        End If
        Return False
    End Function

    Protected Sub EnsurePFFilterSet()
        If bFilterChanged Then
            actSelect.DocGUIDFilter = mPFFilter
            actSelect.PFCore.EvalDocByFilter()
            bFilterChanged = False
        End If
    End Sub

    ''' <summary>
    ''' Defines which parts shall be shown in the list of parts to select from.
    ''' If the SQL selects any property (or PART_LEFT), only the parts matching the selected properties will be displayed.
    ''' </summary>
    ''' <value>An array of Single-String SQL selects!</value>
    ''' <remarks>
    ''' If this property is not set by the calling client, no window will be displayed.
    ''' If an empty array is passed, no window will be displayed, too.
    ''' Each item in the array must have the form: "select aGuid ... from ...". The column containing the GUID _must_ be named aGUID (Note the capital letters!).
    ''' It is recommended to use a string array and write the SQL statements in an array initializer.
    ''' </remarks>
    <DispId(3)>
    Public Property PFFilter() As <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_BSTR)> String()
        Get
            If bUseWrapper Then
                Try
                    Return oWrapper.GetType().InvokeMember("PFFilter", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                Catch ex As Exception
                    Return Nothing
                End Try
            Else
                Return mPFFilter
            End If
        End Get
        Set(ByVal value As String())
            If bUseWrapper Then
                Try
                    oWrapper.GetType().InvokeMember("PFFilter", Reflection.BindingFlags.SetProperty, Nothing, oWrapper, New Object() {value})
                Catch ex As Exception
                End Try
            Else
                mPFFilter = value
                bFilterChanged = True
            End If
        End Set
    End Property

    <DispId(8)>
    Public Sub Dispose() Implements IDisposable.Dispose
        FreeAllLics()
        bLoaded = False
        actSelect = Nothing
        frmPF = Nothing

        Base.ConnectWebFileMan.DestoryResources()

        ' Just in case the COM client hasn't called FinishRegisterFile() on last modified file...
        For Each kvp In multiPartCache.ToArray()
            FinishMultiPart(kvp.Key)
        Next
    End Sub

    Protected Function getCAD() As Cad.CADClient
        Try
            If mCad Is Nothing Then
                mCad = New Cad.CADClient()
                If mCadUser Is Nothing Then
                    mCad.CAD_Create_Object(False)
                Else
                    mCad.SetUpCADInstance(mCadUser)
                End If
            End If
        Catch ex As Exception
            Me.CloseCAD()
        End Try
        Return mCad
    End Function

    Protected Sub CloseCAD()
        If Not mCad Is Nothing And mCadUser Is Nothing Then
            Try
                mCad.Quit()
            Catch ex As Exception
            End Try
        End If
        mCad = Nothing
    End Sub

    Protected Function mGenerate(ByVal partID As Integer, ByVal cadVisible As Boolean, ByVal bShowEdit As Boolean) As String
        ' 1. Open document with partID
        Try
            Dim doc = New StdDocument(partID)
            If doc.ID <= 0 Then Return ""
            If doc.StatusID = 0 Then
                ' 2. Generate document
                getCAD().Visible = cadVisible
                doc.Generate(getCAD(), True, bShowEdit)
                ' 3. Return path
                Return FileServer.GetCADPath(doc.FilePath, False)
            Else
                Return FileServer.GetCADPath(doc.FilePath, True)
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Generates the passed standard part. Returns the full file path or an empty string, if any error occurred.
    ''' </summary>
    ''' <param name="partID">An integer value that defines the standard part by it's identification number.</param>
    ''' <param name="cad">The CADClient in which the part should be generated.</param>
    ''' <param name="CADVisible">Shows or hides the CAD application while generating the standard part.</param>
    ''' <param name="DisplayPropertyDialog">If True, the Properties Dialog and the Book of Sections will be
    ''' displayed to the user if the part needs to be completed or the operator wants to complete it.</param>
    ''' <remarks>If no CADClient is passed a new CADClient instance will be created, used and closed after generating the standard part.
    ''' Generating standard parts in that mode is the best way RAM-wise.</remarks>
    <DispId(4)>
    Public Function GeneratePart(ByVal partID As Integer, Optional ByVal CADVisible As Boolean = True, <MarshalAs(UnmanagedType.IUnknown)> Optional ByRef cad As Object = Nothing, Optional ByVal DisplayPropertyDialog As Boolean = False) As String
        If bUseWrapper Then
            Try
                Return oWrapper.GetType().InvokeMember("GeneratePart", Reflection.BindingFlags.InvokeMethod, Nothing, oWrapper, New Object() {partID, CADVisible, cad})
            Catch ex As Exception
                Return ""
            End Try
        Else
            ensureDBConnect()
            If m_LastErr > 0 Then Return ""
            mCadUser = cad ' set user cad...
            Dim sPartPath = mGenerate(partID, CADVisible, DisplayPropertyDialog)
            CloseCAD() ' ... unset and close cad
            mCadUser = Nothing
            Return sPartPath
        End If
    End Function

    ''' <summary>
    ''' Generates the passed standard parts. Returns the full file path or an empty string, if any error occurred.
    ''' </summary>
    ''' <param name="partIDs">A 1D integer array that defines the standard parts by their identification numbers.</param>
    ''' <param name="cad">The CADClient in which the parts should be generated.</param>
    ''' <param name="CADVisible">Shows or hides the CAD application while generating the standard parts.</param>
    ''' <param name="DisplayPropertyDialog">If True, the Properties Dialog and the Book of Sections will be
    ''' displayed to the user if the part needs to be completed or the operator wants to complete it.</param>
    ''' <remarks>If no CADClient is passed a new CADClient instance will be created, used and closed after generating th estandard part.
    ''' Generating standard parts in that mode is the best way RAM-wise.</remarks>
    <DispId(5)>
    Public Function GenerateParts(<MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_I4)> _
                                  ByVal partIDs() As Integer, <MarshalAs(UnmanagedType.IUnknown)> Optional ByRef cad As Object = Nothing, Optional ByVal CADVisible As Boolean = True, _
                                  Optional ByVal DisplayPropertyDialog As Boolean = False) As <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_BSTR)> String()
        If bUseWrapper Then
            Try
                Return oWrapper.GetType().InvokeMember("GenerateParts", Reflection.BindingFlags.InvokeMethod, Nothing, oWrapper, New Object() {partIDs, cad, CADVisible})
            Catch ex As Exception
                Return Array.CreateInstance(GetType(String), partIDs.Length)
            End Try
        Else
            Dim iMaxIndex As Integer = partIDs.GetUpperBound(0)
            Dim res(iMaxIndex) As String
            ensureDBConnect()
            If m_LastErr > 0 Then Return res
            mCadUser = cad ' set user cad...

            For i As Integer = 0 To iMaxIndex
                res(i) = mGenerate(partIDs(i), CADVisible, DisplayPropertyDialog)
            Next
            CloseCAD() ' ... unset and close cad
            mCadUser = Nothing
            Return res
        End If
    End Function

    ''' <exclude/>
    Public Enum LICENSE_RESULT
        LIC_INVALID_DOC = -1
        LIC_OK = 0
        LIC_ERROR_ML = 1    'Main license error
        LIC_ERROR_PL = 2    'Process license error
    End Enum

    ''' <exclude/>
    <DispId(36)>
    Public Function GetLicense(ByVal partID As Integer) As LICENSE_RESULT
        If bUseWrapper Then
            Try
                Return oWrapper.GetType().InvokeMember("GetLicense", Reflection.BindingFlags.InvokeMethod, Nothing, oWrapper, New Object() {partID})
            Catch ex As Exception
                Return LICENSE_RESULT.LIC_INVALID_DOC
            End Try
        Else
            ensureDBConnect()
            Dim sPart As New StdDocument(partID)
            If sPart.ID_Cat < 0 Then Return LICENSE_RESULT.LIC_INVALID_DOC

            Dim cat As New Category
            cat.DB_Load_Cat(sPart.ID_Cat)

            Dim catprod = Licensing.LicenseClient.TranslateCatalogID2Product(cat.Catalog)
            If catprod = Licensing.LIC_PRODUCTS.LP_PM_GENERAL Or catprod = Licensing.LIC_PRODUCTS.LP_PM_PROCIDX Then
                Return LICENSE_RESULT.LIC_OK
            End If

            If Not catalogLics.Contains(catprod) Then
                Dim l = New Licensing.LicenseClient()
                If l.GetLicense(catprod, True) Then
                    catalogLics.Add(catprod, l)
                Else
                    Select Case catprod
                        Case Licensing.LIC_PRODUCTS.LP_PM_ACCESS
                            Return LICENSE_RESULT.LIC_ERROR_PL
                        Case Else
                            Return LICENSE_RESULT.LIC_ERROR_ML
                    End Select
                End If
            End If
            Return LICENSE_RESULT.LIC_OK
        End If
    End Function

    Protected Sub FreeAllLics()
        For Each lic As DictionaryEntry In catalogLics
            CType(lic.Value, Licensing.LicenseClient).ReleaseLicense()
        Next
    End Sub

    ''' <summary>
    ''' Instructs the OLE Server to load the PartFinder start window and connect to the database.
    ''' </summary>
    ''' <remarks>Calls the start pane of the OLE Server. The OLE Server calls after several function calls a Close Pane. 
    ''' This is done to give the UG user the chance to work with both applications.</remarks>
    <DispId(6)>
    Public Sub Start()
        If bUseWrapper Then
            Try
                oWrapper.GetType().InvokeMember("Start", Reflection.BindingFlags.InvokeMethod, Nothing, oWrapper, Nothing)
            Catch ex As Exception
            End Try
        Else
            FrmSplash.Start(PF_PROCESS_NAME, PF_WINDOW_CAPTION, True)
        End If
    End Sub

    ''' <summary>
    ''' Instructs the OLE Server to close.
    ''' </summary>
    <DispId(7)>
    Public Sub Close()
        If bUseWrapper Then
            Try
                oWrapper.GetType().InvokeMember("Close", Reflection.BindingFlags.InvokeMethod, Nothing, oWrapper, Nothing)
            Catch ex As Exception
            End Try
        Else
            Dim pfHwnd = GetWindowHandle()
            If Not IntPtr.Zero.Equals(pfHwnd) Then
                Call Utils.SendMessage(pfHwnd, WM_CLOSE, 0S, 0, False)
            End If
        End If
    End Sub

    Protected Friend Shared Function GetWindowHandle() As IntPtr
        Return Utils.FindWindow(PF_WINDOW_CAPTION)
    End Function

    Protected Sub NewLicense()
        lic = New Licensing.LicenseClient
    End Sub

    Private Sub ParseSettings(ByVal settingsData As IEnumerable(Of KeyValuePair(Of String, Object)))
        If settingsData Is Nothing Then
            Return
        End If

        NewLicense()
        For Each kvp As KeyValuePair(Of String, Object) In settingsData
            Try
                GetType(Settings).GetProperty(kvp.Key).SetValue(Nothing, kvp.Value, Nothing)
            Catch ex As Exception
            End Try
        Next
        ApplySettings()
    End Sub

    ''' <summary>
    ''' Saves the settings from the memory to the database and the registry.
    ''' </summary>
    ''' <param name="ToRegistryOnly">If TRUE just store the settings in the local registry, ignoring all other settings (DB etc pp).</param>
    ''' <returns>The sum of the error values that occurred, 0 if the settings were saved.</returns>
    ''' <remarks>Example:
    ''' <code>Dim iError as Integer
    ''' iError = Session.GetObject("SMAP6.COM").SaveSettings
    ''' If iError > 0 Then
    '''     MsgBox "An Error occurred! Error value = " &amp; Hex(iError), vbCritical
    '''     End
    ''' End If
    ''' </code>
    ''' </remarks>
    <DispId(9)>
    Public Function SaveSettings(Optional ByVal ToRegistryOnly As Boolean = False) As Integer
        Dim chk As Boolean
        If bUseWrapper Then
            Try
                Return oWrapper.GetType().InvokeMember("SaveSettings", Reflection.BindingFlags.InvokeMethod, Nothing, oWrapper, New Object() {ToRegistryOnly})
            Catch ex As Exception
                Return 2
            End Try
        Else
            If lic Is Nothing Then
                NewLicense()
            End If

            If ToRegistryOnly Then
                If _DBName Is Nothing Then _DBName = ""
                If _SMAPFolder Is Nothing Then _SMAPFolder = ""

                RegServer.SaveMachineTopSetting("DBType", "2")
                lic.SMAPFolder = Me.SMAPFolder
                lic.SaveSMAPFolder()
                Return 0
            End If

            Dim oParColl As Collection
            Dim objSMAP As Settings
            Dim LocalError As Integer = 0
            Dim tCATIA As Microsoft.Win32.RegistryKey
            Dim strTempName As String
            Dim strTempName3 As String
            Dim strTempName4 As String
            Dim strTempName5 As String
            Dim strTempName6 As String

            ' make sure that folders are UNC
            Try
                strTempName = FileServer.GetUNC(_SMAPFolder)
                _SMAPFolder = strTempName
            Catch ex As Exception
            End Try
            Try
                strTempName3 = FileServer.GetUNC(_DBName)
                _DBName = strTempName3
            Catch ex As Exception
            End Try
            Try
                strTempName4 = FileServer.GetUNC(_StandardFolder)
                _StandardFolder = strTempName4
            Catch ex As Exception
            End Try
            Try
                strTempName6 = FileServer.GetUNC(_WorkingFolder)
                _WorkingFolder = strTempName6
            Catch ex As Exception
            End Try
            Try
                strTempName5 = FileServer.GetUNC(_CategoryDescriptionFolder)
                _CategoryDescriptionFolder = strTempName5
            Catch ex As Exception
            End Try

            'first step create SMAPFolder
            If FileServer.DirectoryExists(_SMAPFolder) = False Then
                If _CreatingOfFolders Then
                    Try
                        FileServer.CreateDir(_SMAPFolder)
                    Catch ex As Exception
                        LocalError = LocalError + 2 ' SMAPFolder (2) does not exist and couldn't be created
                        LocalError = LocalError + 32
                        Return LocalError
                    End Try
                Else
                    LocalError = LocalError + 2 ' SMAPFolder (2) does not exist and couldn't be created
                    Return LocalError
                End If
            End If

            objSMAP = New Settings

            ' everything looks fine, so we go on

            If Len(_Firm) <> 0 Then
                Settings.Firm = _Firm
            Else
                _Firm = ""
                Settings.Firm = _Firm
            End If

            Try
                Settings.DBName = _DBName
                _DBType = "3"

                Dim oCreator As New DBCreator
                DBCreator.ConnectDB(_DBServer, _DBName, _DBServerUser, _DBServerPwd, Document.Cache.StdProperties, TargetPlatform, False)
                If UCase(_DBName) <> UCase(LoadedDBName) Then
                    Settings.OldDBName = LoadedDBName
                End If
            Catch ex As Exception
                LocalError = LocalError + 4
            End Try

            Settings.SMAPFolder = _SMAPFolder
            lic.SMAPFolder = _SMAPFolder
            lic.SaveSMAPFolder()

            Settings.TargetPlatform = _TargetPlatform
            If TargetPlatform = Settings.eTargetPlatform.SEImanTC7 OrElse TargetPlatform = Settings.eTargetPlatform.SEImanTC8 Then
                _WorkingFolder = FileServer.BuildPath(_SMAPFolder, "Working folder") ' SEIman uses a folder called "Working folder" for some tasks
            End If

            ' second step create WorkingFolder
            If Len(_WorkingFolder) <> 0 Then
                If FileServer.DirectoryExists(_WorkingFolder) = False Then
                    If _CreatingOfFolders Then
                        Try
                            FileServer.CreateDir(_WorkingFolder)
                        Catch ex As Exception
                            LocalError = LocalError + 64
                        End Try
                    End If
                End If
                Settings.WorkingFolder = _WorkingFolder
            Else
                _WorkingFolder = FileServer.BuildPath(_SMAPFolder, "Working folder")
                If _CreatingOfFolders Then
                    Try
                        FileServer.CreateDir(_WorkingFolder)
                    Catch ex As Exception
                        LocalError = LocalError + 64
                    End Try
                End If
                Settings.WorkingFolder = _WorkingFolder
            End If

            ' third step create StandardFolder
            If Len(_StandardFolder) <> 0 Then
                If FileServer.DirectoryExists(_StandardFolder) = False Then
                    If _CreatingOfFolders Then
                        Try
                            FileServer.CreateDir(_StandardFolder)
                        Catch ex As Exception
                            LocalError = LocalError + 128
                        End Try
                    End If
                End If
                Settings.StandardFolder = _StandardFolder
            Else
                _StandardFolder = FileServer.BuildPath(_SMAPFolder, "Standard parts")
                If _CreatingOfFolders Then
                    Try
                        FileServer.CreateDir(_StandardFolder)
                    Catch ex As Exception
                        LocalError = LocalError + 128
                    End Try
                End If
                Settings.StandardFolder = _StandardFolder
            End If

            Select Case TargetPlatform
                Case Settings.eTargetPlatform.CatiaV4
                    GenFolder = StandardFolder
                Case Settings.eTargetPlatform.CatiaV5
                    If FileServer.IsURL(SMAPFolder) Then
                        GenFolder = StandardFolder
                    End If
                Case Settings.eTargetPlatform.SEImanTC7, Settings.eTargetPlatform.SEImanTC8
                    GenFolder = FileServer.BuildPath(_SMAPFolder, "Teamcenter")
            End Select

            If Len(_GenFolder) <> 0 Then
                If FileServer.IsURL(_GenFolder) Then
                    If Len(_GenFolder) > 64 Then LocalError = LocalError + &H200000 : chk = True
                    Dim errstr As String = Nothing
                    If Not FileServer.IsValidPath(_GenFolder, AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language, errstr, 0, 0) Then LocalError = LocalError + &H400000 : chk = True
                    If chk Then Return LocalError
                End If
                If FileServer.DirectoryExists(_GenFolder) = False Then
                    If _CreatingOfFolders Then
                        Try
                            FileServer.CreateDir(_GenFolder)
                        Catch ex As Exception
                            LocalError = LocalError + &H800000
                        End Try
                    End If
                End If
                Settings.GenFolder = _GenFolder
            Else
                LocalError = LocalError + &H800000
            End If

            If Len(_CategoryDescriptionFolder) <> 0 Then
                If FileServer.DirectoryExists(_CategoryDescriptionFolder) = False Then
                    If _CreatingOfFolders Then
                        Try
                            FileServer.CreateDir(_CategoryDescriptionFolder)
                        Catch ex As Exception
                            LocalError = LocalError + &H100&
                        End Try
                    End If
                End If
                Settings.HTMLFolder = _CategoryDescriptionFolder
            Else
                _CategoryDescriptionFolder = FileServer.BuildPath(_SMAPFolder, "HTML")
                If _CreatingOfFolders Then
                    Try
                        FileServer.CreateDir(_CategoryDescriptionFolder)
                    Catch ex As Exception
                        LocalError = LocalError + &H100&
                    End Try
                End If
                Settings.HTMLFolder = _CategoryDescriptionFolder
            End If

            ' fourth step create ParentPartsSubfolder
            _StandardPartsVersioningSubFolder = FileServer.BuildPath(_StandardFolder, "3D-Standard_Parts_V" & _VersionOfStandardParts)
            If _CreatingOfFolders Then
                Try
                    FileServer.CreateDir(_StandardPartsVersioningSubFolder)
                Catch ex As Exception
                    LocalError = LocalError + &H400&
                End Try
            End If
            _ParentPartsSubfolder = FileServer.BuildPath(_StandardPartsVersioningSubFolder, "Parent_Parts")
            If _CreatingOfFolders Then
                Try
                    FileServer.CreateDir(_ParentPartsSubfolder)
                Catch ex As Exception
                    LocalError = LocalError + &H800&
                End Try
            End If
            _PreviewsSubfolder = FileServer.BuildPath(_StandardFolder, "Previews")
            If _CreatingOfFolders Then
                Try
                    FileServer.CreateDir(_PreviewsSubfolder)
                Catch ex As Exception
                    LocalError = LocalError + &H200&
                End Try
            End If
            If _CreatingOfFolders Then
                Try
                    FileServer.CreateDir(FileServer.BuildPath(_StandardFolder, "Navigation"))
                Catch ex As Exception
                    LocalError = LocalError + &H200&
                End Try
            End If

            ' fifth step write Prefix

            If Len(_Prefix) <> 0 Then
                Settings.SeparatorPrefix = _Prefix
            Else
                _Prefix = "-"
                Settings.SeparatorPrefix = _Prefix
            End If

            ' sixth step write Suffix
            If Len(_Suffix) <> 0 Then
                Settings.SeparatorSuffix = _Suffix
            Else
                _Suffix = ""
                Settings.SeparatorSuffix = _Suffix
            End If

            ' ninth step write UseBeforePlace
            _UseBeforePlace = False
            Settings.UseBeforePlace = False

            ' tenth step write OverwriteFiles
            If _UseIdenticalParts Then
                Settings.OverwritePartsMode = Settings.eOverwritePartsMode.Allways
            Else
                Settings.OverwritePartsMode = Settings.eOverwritePartsMode.UseIDFiDiNo
            End If

            ' eleventh step write EmbedObjectInDraft
            If _EmbedObjectInDraft Then
                Settings.PlaceToDraftMode = Settings.ePlaceToDraftMode.Embedded
            Else
                Settings.PlaceToDraftMode = Settings.ePlaceToDraftMode.Linked
            End If

            ' twelfth step write UseHTML
            Settings.UseHTML = _UseCategoryDescription

            Settings.CopyToWorkingFolder = _CopyToWorkingFolder
            Settings.AccessCopyToWorkingFolder = _AccessCopyToWorkingFolder

            Settings.WritePartNameInStandard = _PropertyForStoringPartName
            Settings.ReadOnlyAfterGenerate = _ReadOnlyAfterGenerate

            oParColl = New Collection
            Try
                oParColl.Add(_SMAPFolder, _SMAPFolder)
                oParColl.Add(_StandardFolder, _StandardFolder)
                oParColl.Add(_WorkingFolder, _WorkingFolder)
                oParColl.Add(_CategoryDescriptionFolder, _CategoryDescriptionFolder)
            Catch ex As Exception
                LocalError = LocalError + &H1000&
                Return LocalError
            End Try
            '
            ' DIE SACHE MIT PASSWORT und DBTYPE IN DIE REGISTRY SCHREIBEN
            '
            Try
                tCATIA = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\\Calvalin Solutions\\Standard Parts", True)
                If tCATIA IsNot Nothing Then tCATIA.Close()
            Catch ex As Exception
                LocalError = LocalError + &H8&
            End Try

            ' SAVE ALL DATA IN THE DATABASE AND REGISTRY
            If LocalError = 0 Then
                Try
                    If Not Settings.SaveSettings() Then
                        LocalError = LocalError + &H10&
                        Return LocalError
                    End If
                Catch ex As Exception
                    LocalError = LocalError + &H10&
                    Return LocalError
                End Try
                RegServer.SaveMachineTopSetting("DBType", _DBType)
            End If

            Return LocalError
        End If
    End Function

    ''' <summary>
    ''' Retrieves settings from the registry and database
    ''' </summary>
    ''' <returns>An Integer value that represents 0 (default) or a combination of the following list:
    ''' <list type="table">
    ''' <item><term>0</term><description>No Error (i.e. Everything is fine)</description></item>
    ''' <item><term>2</term><description>The settings could not be read.</description></item>
    ''' <item><term>4</term><description>The SMAP folder does not exist.</description></item>
    ''' <item><term>8</term><description>The working folder does not exist.</description></item>
    ''' <item><term>16</term><description>The standard library folder does not exist.</description></item>
    ''' </list>
    ''' Use the AND operator to find out if a special error occurred.</returns>
    ''' <remarks>Example: <code>If (iError And &amp;H2) Then MsgBox "Settings could not be loaded!"</code></remarks>
    <DispId(10)>
    Public Function LoadSettings(Optional ByVal SMAPFolder As String = "") As Integer

        Dim oldDB As String = Me._DBName
        If oldDB Is Nothing Then oldDB = ""
        Dim attributesSettings() As Object = System.Reflection.Assembly.GetExecutingAssembly.GetCustomAttributes(False)

        If bUseWrapper Then
            Try
                Dim ret As Integer = oWrapper.GetType().InvokeMember("LoadSettings", Reflection.BindingFlags.InvokeMethod, Nothing, oWrapper, New Object() {SMAPFolder})
                If wrapperIsSmapX Then ParseSettings(oWrapper.GetType().InvokeMember("GetSettingsData", Reflection.BindingFlags.InvokeMethod, Nothing, oWrapper, Nothing))
                If oldDB <> Me._DBName Then m_DBNameChanged = True
                Return ret
            Catch ex As Exception
                Return 2
            End Try
        Else
            Dim localError As Integer = 0 'Return define

            Dim objSMAP As Settings
            objSMAP = New Settings

            If lic Is Nothing Then
                NewLicense()
            End If

            If SMAPFolder = "" Then
                Select Case Settings.LoadSettings(lic, True, Licensing.LIC_PRODUCTS.LP_PM_GENERAL)
                    Case Settings.LOAD_SETTINGS_RESULT.OK
                        Exit Select
                    Case Settings.LOAD_SETTINGS_RESULT.TAMPERED
                        If FileServer.DirectoryExists(Settings.SMAPFolder) = False Then
                            localError = localError + 4
                        End If

                        If FileServer.DirectoryExists(Settings.WorkingFolder) = False Then
                            localError = localError + 8
                        End If

                        If FileServer.DirectoryExists(Settings.StandardFolder) = False Then
                            localError = localError + 16
                        End If
                    Case Settings.LOAD_SETTINGS_RESULT.CORRUPT
                        localError = localError + 2
                End Select
            Else
                lic.SMAPFolder = SMAPFolder
                Select Case Settings.LoadSettings(lic, True, Licensing.LIC_PRODUCTS.LP_PM_GENERAL)
                    Case Settings.LOAD_SETTINGS_RESULT.OK
                        Exit Select
                    Case Settings.LOAD_SETTINGS_RESULT.TAMPERED
                        If FileServer.DirectoryExists(Settings.SMAPFolder) = False Then
                            localError = localError + 4
                        End If

                        If FileServer.DirectoryExists(Settings.WorkingFolder) = False Then
                            localError = localError + 8
                        End If

                        If FileServer.DirectoryExists(Settings.StandardFolder) = False Then
                            localError = localError + 16
                        End If
                    Case Settings.LOAD_SETTINGS_RESULT.CORRUPT
                        localError = localError + 2
                End Select
            End If

            If (localError And 2) = 0 Then
                ApplySettings()
            End If

            'Finished SMAP-Settings

            If oldDB <> Me._DBName Then m_DBNameChanged = True
            Return localError
        End If
    End Function

    Private Sub ApplySettings()
        _TargetPlatform = Settings.TargetPlatform
        _GenFolder = Settings.GenFolder()

        _Firm = Settings.Firm
        _DBName = Settings.DBName()
        _DBServer = Settings.DBServer
        LoadedDBName = _DBName
        _AppDBName = Settings.UGSAppDBName

        _DBServerUser = Settings.DBServerUser()
        _DBServerPwd = Settings.DBServerPwd()

        _DBType = "3"

        _SMAPFolder = Settings.SMAPFolder
        _WorkingFolder = Settings.WorkingFolder()
        _StandardFolder = Settings.StandardFolder()
        _StandardPartsVersioningSubFolder = FileServer.BuildPath(_StandardFolder, "3D-Standard_Parts_V" & _VersionOfStandardParts)
        _ParentPartsSubfolder = FileServer.BuildPath(_StandardPartsVersioningSubFolder, "Parent_Parts")
        _PreviewsSubfolder = FileServer.BuildPath(_StandardFolder, "Previews")
        _Prefix = Settings.SeparatorPrefix()
        _Suffix = Settings.SeparatorSuffix()
        _CategoryDescriptionFolder = Settings.HTMLFolder
        _UseBeforePlace = False
        _UseIdenticalParts = Settings.OverwritePartsMode = Settings.eOverwritePartsMode.Allways
        _EmbedObjectInDraft = Settings.PlaceToDraftMode = Settings.ePlaceToDraftMode.Embedded
        _UseCategoryDescription = Settings.UseHTML
        _CopyToWorkingFolder = Settings.CopyToWorkingFolder
        _AccessCopyToWorkingFolder = Settings.AccessCopyToWorkingFolder

        _PropertyForStoringPartName = Settings.WritePartNameInStandard
        _ReadOnlyAfterGenerate = Settings.ReadOnlyAfterGenerate
    End Sub

    Friend Property TargetPlatform() As Settings.eTargetPlatform
        Get
            Return _TargetPlatform
        End Get
        Set(ByVal Value As Settings.eTargetPlatform)
            _TargetPlatform = Value
        End Set
    End Property

    Friend Property GenFolder() As String
        Get
            Return _GenFolder
        End Get
        Set(ByVal Value As String)
            _GenFolder = Value
        End Set
    End Property

    Friend Property IsLocalDBServer() As Boolean
        Get
            Return _IsLocalDBServer
        End Get
        Set(ByVal Value As Boolean)
            _IsLocalDBServer = Value
        End Set
    End Property

    Friend Property DBServerUser() As String
        Get
            Return _DBServerUser
        End Get
        Set(ByVal Value As String)
            _DBServerUser = Value
        End Set
    End Property

    Friend Property DBServerPwd() As String
        Get
            Return _DBServerPwd
        End Get
        Set(ByVal Value As String)
            _DBServerPwd = Value
        End Set
    End Property

    <DispId(43)>
    Public ReadOnly Property DBServer() As String
        Get
            If bUseWrapper Then
                Try
                    Dim res As String = oWrapper.GetType().InvokeMember("DBServer", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return ""
                End Try
            Else
                Return _DBServer
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reads and returns the name of database.
    ''' </summary>
    ''' <returns>A string contains the name of the database</returns>
    <DispId(11)>
    Public ReadOnly Property DBName() As String
        Get
            If bUseWrapper Then
                Try
                    Dim res As String = oWrapper.GetType().InvokeMember("DBName", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return ""
                End Try
            Else
                Return _DBName
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reads and returns the type of used database.
    ''' </summary>
    ''' <returns>The values and their meaning
    ''' <list type="table">
    ''' <item><term>0</term><description>Own database, stored on locale drive.</description></item>
    ''' <item><term>1</term><description>Shared database, stored on locale drive.</description></item>
    ''' <item><term>2</term><description>Own database, stored at remote/local server.</description></item>
    ''' <item><term>3</term><description>Shared database, stored at remote/local server.</description></item>
    ''' </list>
    ''' </returns>
    <DispId(13)>
    Public ReadOnly Property DBType() As String
        Get
            If bUseWrapper Then
                Try
                    Dim res As String = oWrapper.GetType().InvokeMember("DBType", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return ""
                End Try
            Else
                Return _DBType
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reads the SMAP-Folder. Sets the SMAP-Folder.
    ''' </summary>
    ''' <value>The SMAP folder removing any trailing (back)slashes. Only the network path is allowed! (Standard Library or Standard Part Library is not part of the network path.)</value>
    ''' <returns>Returns the SMAP-Folder with removed any trailing (back)slashes.</returns>
    <DispId(14)>
    Public Property SMAPFolder() As String
        Get
            If bUseWrapper Then
                Try
                    Dim res As String = oWrapper.GetType().InvokeMember("SMAPFolder", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return ""
                End Try
            Else
                Return _SMAPFolder
            End If
        End Get
        Set(ByVal Value As String)
            If bUseWrapper Then
                Try
                    oWrapper.GetType().InvokeMember("SMAPFolder", Reflection.BindingFlags.SetProperty, Nothing, oWrapper, New Object() {Value})
                Catch ex As Exception
                End Try
            Else
                _SMAPFolder = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads at Get or sets (Parameter "WorkingFolder") at Let the working- or temp path of the PartFinder. 
    ''' </summary>
    ''' <returns>Without trailing (back)slash</returns>
    <DispId(15)>
    Public Property WorkingFolder() As String
        Get
            If bUseWrapper Then
                Try
                    Dim res As String = oWrapper.GetType().InvokeMember("WorkingFolder", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return ""
                End Try
            Else
                Return _WorkingFolder
            End If
        End Get
        Set(ByVal Value As String)
            If bUseWrapper Then
                Try
                    oWrapper.GetType().InvokeMember("WorkingFolder", Reflection.BindingFlags.SetProperty, Nothing, oWrapper, New Object() {Value})
                Catch ex As Exception
                End Try
            Else
                _WorkingFolder = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads at Get or sets (Parameter "StandardFolder") at Let the Standard library path of the PartFinder. 
    ''' This root path contains subfolders named: |'3D-Standard_Parts'| and 
    ''' |'Previews'|. Custom- or older standard libary versions aren't valid!
    ''' </summary>
    ''' <returns>Without trailing (back)slash. Not the local/network path which contains the |'Standard Library'| path.</returns>
    <DispId(16)>
    Public Property StandardFolder() As String
        Get
            If bUseWrapper Then
                Try
                    Dim res As String = oWrapper.GetType().InvokeMember("StandardFolder", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return ""
                End Try
            Else
                Return _StandardFolder
            End If
        End Get
        Set(ByVal Value As String)
            If bUseWrapper Then
                Try
                    oWrapper.GetType().InvokeMember("StandardFolder", Reflection.BindingFlags.SetProperty, Nothing, oWrapper, New Object() {Value})
                Catch ex As Exception
                End Try
            Else
                _StandardFolder = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads at Get or sets (Parameter "Prefix") at Let the defined prefix for splitting the parts name.
    ''' </summary>
    ''' <value>A prefix like |'_'| or an other signs.</value>
    ''' <returns>Like the values above.</returns>
    ''' <remarks>Default value for Prefix is '-'.
    ''' This Property is now just a dummy. No real functionality for the User.</remarks>
    <DispId(17)>
    Public Property Prefix() As String
        Get
            If bUseWrapper Then
                Try
                    Dim res As String = oWrapper.GetType().InvokeMember("Prefix", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return "#"
                End Try
            Else
                Return _Prefix
            End If
        End Get
        Set(ByVal Value As String)
            If bUseWrapper Then
                Try
                    oWrapper.GetType().InvokeMember("Prefix", Reflection.BindingFlags.SetProperty, Nothing, oWrapper, New Object() {Value})
                Catch ex As Exception
                End Try
            Else
                _Prefix = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads at Get or sets (Parameter "Suffix") at Let the defined suffix for splitting the parts name.
    ''' </summary>
    ''' <value>A suffix like |'_'| or an other signs.</value>
    ''' <returns>Like the values above.</returns>
    ''' <remarks>Default value for Suffix is an empty string.
    ''' This Property is now just a dummy. No real functionality for the User.</remarks>
    <DispId(18)>
    Public Property Suffix() As String
        Get
            If bUseWrapper Then
                Try
                    Dim res As String = oWrapper.GetType().InvokeMember("Suffix", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return ""
                End Try
            Else
                Return _Suffix
            End If
        End Get
        Set(ByVal Value As String)
            If bUseWrapper Then
                Try
                    oWrapper.GetType().InvokeMember("Suffix", Reflection.BindingFlags.SetProperty, Nothing, oWrapper, New Object() {Value})
                Catch ex As Exception
                End Try
            Else
                _Suffix = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads at Get or sets (Parameter "ComponentDescriptionFolder") at Let the Category description path of the PartFinder.
    ''' </summary>
    ''' <returns>Without trailing (back)slash. Path may contain environment variables or mapped drives.</returns>
    <DispId(19)>
    Public Property CategoryDescriptionFolder() As String
        Get
            If bUseWrapper Then
                Try
                    Dim res As String = oWrapper.GetType().InvokeMember("CategoryDescriptionFolder", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return ""
                End Try
            Else
                Return _CategoryDescriptionFolder
            End If
        End Get
        Set(ByVal Value As String)
            If bUseWrapper Then
                Try
                    oWrapper.GetType().InvokeMember("CategoryDescriptionFolder", Reflection.BindingFlags.SetProperty, Nothing, oWrapper, New Object() {Value})
                Catch ex As Exception
                End Try
            Else
                _CategoryDescriptionFolder = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads the path to the |3D-Standard_Parts_V...| subfolder that contains the |Parent_Parts| folder, etc...
    ''' </summary>
    ''' <returns>Without trailing (back)slash.</returns>
    ''' <remarks>Use this Property if you want to define the folder for example for the |Parent_Part_MARKs folders.</remarks>
    <DispId(20)>
    Public ReadOnly Property StandardPartsVersioningSubFolder() As String
        Get
            If bUseWrapper Then
                Try
                    Dim res As String = oWrapper.GetType().InvokeMember("StandardPartsVersioningSubFolder", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return ""
                End Try
            Else
                Return _StandardPartsVersioningSubFolder
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reads the "3D-Standard_Parts_V.../Parent_Parts" subfolder path. This folder will be used for storing Standard Parts Part Family files
    ''' that are parent parts.
    ''' </summary>
    ''' <returns>Without trailing (back)slash. Path may contain environment variables or mapped drives.</returns>
    <DispId(21)>
    Public ReadOnly Property ParentPartsSubfolder() As String
        Get
            If bUseWrapper Then
                Try
                    Dim res As String = oWrapper.GetType().InvokeMember("ParentPartsSubfolder", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return ""
                End Try
            Else
                Return _ParentPartsSubfolder
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reads the Previews subfolder path.
    ''' </summary>
    ''' <returns>Without trailing (back)slash. Not the local/network path which contains the |'Standard Library'| path.</returns>
    <DispId(22)>
    Public ReadOnly Property PreviewsSubfolder() As String
        Get
            If bUseWrapper Then
                Try
                    Dim res As String = oWrapper.GetType().InvokeMember("PreviewsSubfolder", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return ""
                End Try
            Else
                Return _PreviewsSubfolder
            End If
        End Get
    End Property

    ''' <summary>
    ''' Represents the code content instead of the file content i.e. no Idf- and Idn-number).
    ''' </summary>
    ''' <returns>A boolean value.
    ''' <list type="table">
    ''' <item><term>True</term><description>The place and generate procedures will identify a part as identical
    ''' (no matter which ID number) with the same Code Content (defined in the PropIni-file).</description></item>
    ''' <item><term>False (default)</term><description>The place and generate procedures will identify a part
    ''' as identical (at matter of part ID number) with the same Idf- and Idn-number.</description></item>
    ''' </list></returns>
    ''' <remarks>A part, with an Idf- and/or Idn number different from 0 or an empty string, never will
    ''' be identified as a "variant" of an other part. Therefore a variant part does not depend on the code content</remarks>
    <DispId(23)>
    Public Property UseIdenticalParts() As Boolean
        Get
            If bUseWrapper Then
                Try
                    Dim res As Boolean = oWrapper.GetType().InvokeMember("UseIdenticalParts", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return False
                End Try
            Else
                Return _UseIdenticalParts
            End If
        End Get
        Set(ByVal Value As Boolean)
            If bUseWrapper Then
                Try
                    oWrapper.GetType().InvokeMember("UseIdenticalParts", Reflection.BindingFlags.SetProperty, Nothing, oWrapper, New Object() {Value})
                Catch ex As Exception
                End Try
            Else
                _UseIdenticalParts = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' <para>Specifies if the part should be linked by OLE with the Draft or not.</para>
    ''' Reads at Get or sets (Parameter "EmbedObjectInDraft") at Let if the Part will be embedded into the Draft.
    ''' </summary>
    ''' <returns><item><term>True (Default)</term><description>Part will be embedded into the Draft.</description></item>
    ''' <item><term>False</term><description>The Part will be only linked through OLE.</description></item></returns>
    <DispId(24)>
    Public Property EmbedObjectInDraft() As Boolean
        Get
            If bUseWrapper Then
                Try
                    Dim res As Boolean = oWrapper.GetType().InvokeMember("EmbedObjectInDraft", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return False
                End Try
            Else
                Return _EmbedObjectInDraft
            End If
        End Get
        Set(ByVal Value As Boolean)
            If bUseWrapper Then
                Try
                    oWrapper.GetType().InvokeMember("EmbedObjectInDraft", Reflection.BindingFlags.SetProperty, Nothing, oWrapper, New Object() {Value})
                Catch ex As Exception
                End Try
            Else
                _EmbedObjectInDraft = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' <para>Specifies if the information about the catalog named 'Catalog Description' should be used or not.
    ''' True uses category decriptions, false does not.
    ''' Catalog Descriptions are usually
    ''' supplied at installation of PartFinder. Either way this file doesn't necessarily exist.</para>
    ''' Reads or sets (parameter "UseCategoryDescription") whether Category Description should be used.
    ''' </summary>
    ''' <returns><item><term>True (Default)</term><description>Use Category Description.</description></item>
    ''' <item><term>False</term><description>Do not use Category Description.</description></item></returns>
    <DispId(25)>
    Public Property UseCategoryDescription() As Boolean
        Get
            If bUseWrapper Then
                Try
                    Dim res As Boolean = oWrapper.GetType().InvokeMember("UseCategoryDescription", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return False
                End Try
            Else
                Return _UseCategoryDescription
            End If
        End Get
        Set(ByVal Value As Boolean)
            If bUseWrapper Then
                Try
                    oWrapper.GetType().InvokeMember("UseCategoryDescription", Reflection.BindingFlags.SetProperty, Nothing, oWrapper, New Object() {Value})
                Catch ex As Exception
                End Try
            Else
                _UseCategoryDescription = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' <para>Specifies if the standard part will be copied into the working folder before the standard part gets generated
    ''' or read only access should be used.</para>
    ''' Reads or sets (parameter "CopyToWorkingFolder") if a standard part will be copied in the "standard parts library working folder".
    ''' </summary>
    ''' <returns><item><term>True</term><description>Standard part will be copied in the "standard parts library working folder"
    ''' before it gets generated.</description></item>
    ''' <item><term>False (Default)</term><description>The standard part will be processed locally or with read only access.</description></item></returns>
    <DispId(26)>
    Public Property CopyToWorkingFolder() As Boolean
        Get
            If bUseWrapper Then
                Try
                    Dim res As Boolean = oWrapper.GetType().InvokeMember("CopyToWorkingFolder", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return False
                End Try
            Else
                Return _CopyToWorkingFolder
            End If
        End Get
        Set(ByVal Value As Boolean)
            If bUseWrapper Then
                Try
                    oWrapper.GetType().InvokeMember("CopyToWorkingFolder", Reflection.BindingFlags.SetProperty, Nothing, oWrapper, New Object() {Value})
                Catch ex As Exception
                End Try
            Else
                _CopyToWorkingFolder = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Whether to copy the file to the Working Folder for access is determined by this value, if
    ''' CopyToWorkingFolder is true.  Copying the file to the working folder is pricipally so that the file
    ''' can be generated locally.  In some cases this may not be desirable.
    ''' </summary>
    ''' <returns>False if the file should remain in its orginal folder.</returns>
    <DispId(27)>
    Public Property AccessCopyToWorkingFolder() As Boolean
        Get
            If bUseWrapper Then
                Try
                    Dim res As Boolean = oWrapper.GetType().InvokeMember("AccessCopyToWorkingFolder", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return True
                End Try
            Else
                Return _AccessCopyToWorkingFolder
            End If
        End Get
        Set(ByVal Value As Boolean)
            If bUseWrapper Then
                Try
                    oWrapper.GetType().InvokeMember("AccessCopyToWorkingFolder", Reflection.BindingFlags.SetProperty, Nothing, oWrapper, New Object() {Value})
                Catch ex As Exception
                End Try
            Else
                _AccessCopyToWorkingFolder = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads the number of the Cad-Property used for the part name.
    ''' </summary>
    ''' <returns>An Integer value that represents the document (CAD) property number.</returns>
    ''' <remarks>The default is 5.</remarks>
    <DispId(28)>
    Public ReadOnly Property PropertyForStoringPartName() As Integer
        Get
            If bUseWrapper Then
                Try
                    Dim res As Integer = oWrapper.GetType().InvokeMember("PropertyForStoringPartName", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return 10
                End Try
            Else
                Return _PropertyForStoringPartName
            End If
        End Get
    End Property

    ''' <summary>
    ''' This Property is used e.g. by the SMAP6 installation Setup to disable the creating of the current Folder-Structure.
    ''' </summary>
    ''' <returns>A boolean value to select if folders should be created automatically if they are missing.
    ''' If a folder is missing only the error value will return.</returns>
    ''' <remarks>
    ''' <list type="table">
    ''' <item><term>True</term><description>(Default value) The most Subroutines of
    ''' the PFCOM class will create missing folders automatically.</description></item>
    ''' <item><term>False</term><description>The most Subroutines of
    ''' the PFCOM class will NOT create missing folders automatically.</description></item>
    ''' </list>
    ''' </remarks>
    <DispId(29)>
    Public Property CreatingOfFolders() As Boolean
        Get
            If bUseWrapper Then
                Try
                    Dim res As Boolean = oWrapper.GetType().InvokeMember("CreatingOfFolders", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return True
                End Try
            Else
                Return _CreatingOfFolders
            End If
        End Get
        Set(ByVal Value As Boolean)
            If bUseWrapper Then
                Try
                    oWrapper.GetType().InvokeMember("CreatingOfFolders", Reflection.BindingFlags.SetProperty, Nothing, oWrapper, New Object() {Value})
                Catch ex As Exception
                End Try
            Else
                _CreatingOfFolders = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defines the sub folder of the standard part library where the standard part library will be stored
    '''	with the part origin version (Stand ab) like this |3D-Standard_Parts_V| + Me.Property('VersionOfStandardParts') 
    '''	as subfolder name!. 
    ''' </summary>
    ''' <value>A string value that represents the standad part library version.</value>
    ''' <returns>A string value that represents the standard part library version</returns>
    <DispId(30)>
    Public Property VersionOfStandardParts() As String
        Get
            If bUseWrapper Then
                Try
                    Dim res As String = oWrapper.GetType().InvokeMember("VersionOfStandardParts", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return "6.00"
                End Try
            Else
                Return _VersionOfStandardParts
            End If
        End Get
        Set(ByVal Value As String)
            If bUseWrapper Then
                Try
                    oWrapper.GetType().InvokeMember("VersionOfStandardParts", Reflection.BindingFlags.SetProperty, Nothing, oWrapper, New Object() {Value})
                Catch ex As Exception
                End Try
            Else
                _VersionOfStandardParts = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Specifies wheter the part will be set as read only after generating or not.
    ''' </summary>
    ''' <value>A boolean value.
    ''' <list type="table">
    ''' <item><term>True</term><description>(Default) The part will be ready only.</description></item>
    ''' <item><term>False</term><description>The part will not be set as read only.</description></item>
    ''' </list></value>
    ''' <returns>See value.</returns>
    <DispId(31)>
    Public Property ReadOnlyAfterGenerate() As Boolean
        Get
            If bUseWrapper Then
                Try
                    Dim res As Boolean = oWrapper.GetType().InvokeMember("ReadOnlyAfterGenerate", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
                    Return res
                Catch ex As Exception
                    Return True
                End Try
            Else
                Return _ReadOnlyAfterGenerate
            End If
        End Get
        Set(ByVal Value As Boolean)
            If bUseWrapper Then
                Try
                    oWrapper.GetType().InvokeMember("ReadOnlyAfterGenerate", Reflection.BindingFlags.SetProperty, Nothing, oWrapper, New Object() {Value})
                Catch ex As Exception
                End Try
            Else
                _ReadOnlyAfterGenerate = Value
            End If
        End Set
    End Property

    Private m_DBNameChanged As Boolean = False
    ''' <summary>
    ''' Connects to the Database
    ''' </summary>
    Private Sub ensureDBConnect()
        Try
            If lic Is Nothing Then
                LoadSettings("")
            End If
            If Not Document.DBCache.UseDB Then
                m_LastErr = 0 : m_LastErrStr = ""
                Document.DBCache.UseDB = True
                m_DBNameChanged = False
            End If
        Catch ex As DB.DBWrongVersionException
            m_LastErr = 1 : m_LastErrStr = ex.Message
        Catch ex As DB.DBCannotConnectException
            m_LastErr = 2 : m_LastErrStr = ex.Message
        Catch ex As MultiLangException
            m_LastErr = 2 : m_LastErrStr = ex.Message
        Catch ex As Exception
            m_LastErr = 2 : m_LastErrStr = ex.Message
        End Try
        If m_DBNameChanged Then
            Try
                SetupDBInfo()
            Catch ex As DB.DBCannotConnectException
                If wrapperIsSmapX Then
                    ' Connect to new DB
                    DBCreator.ConnectDB(_DBServer, _DBName, _DBServerUser, _DBServerPwd, Document.Cache.StdProperties, 0, False)
                    ' Try connection to the new DB again
                    SetupDBInfo()
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reads the values of a DB Document. For use in Catalog automation.
    ''' </summary>
    ''' <param name="d">The document object</param>
    ''' <param name="c">The category object</param>
    ''' <param name="includeCatSpec">If True, the category specification is appended.</param>
    ''' <returns>A string array with the document values.</returns>
    Private Function GetStringFromDoc(ByVal d As SMAP6.Document.DBDocument, ByVal c As SMAP6.Document.Category, Optional ByVal includeCatSpec As Boolean = False) As String()
        Dim res(8 + CInt(IIf(includeCatSpec, 1, 0))) As String
        res(0) = d.ID
        res(1) = d.GUIDVer.GUID
        res(2) = FileServer.GetCADPath(d.FilePath, True)
        res(3) = d.SourceFP
        res(4) = d.PartName
        res(5) = d.PriorityID
        res(6) = CStr(d.StatusID)
        If c IsNot Nothing Then
            res(7) = c.Branch
            res(8) = c.Norma
            If includeCatSpec Then
                res(9) = c.Specification
            End If
        End If
        Return res
    End Function

    Private Sub SetupDBInfo()
        DB.Administrative.DBInfo.SetNewDBInfo(_DBServer, _DBName, DB.Executive.DBType.DB_REMOTE_SHARED, _DBServerUser, _DBServerPwd)
        DB.Administrative.UseNewDBInfo()
        m_DBNameChanged = False
    End Sub

    Private m_LastErr As Integer, m_LastErrStr As String
    ''' <summary>
    ''' Retrieves the error number that occured while calling one of the PFCOM members.
    ''' Furhter error information is available via the LastErrorDescription member.
    ''' </summary>
    <DispId(32)>
    Public ReadOnly Property LastError() As Integer
        Get
            If bUseWrapper Then
                Return oWrapper.GetType().InvokeMember("LastError", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
            Else
                Return m_LastErr
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns more information about the error that occured while calling one of the PFCOM members.
    ''' </summary>
    <DispId(33)>
    Public ReadOnly Property LastErrorDescription() As String
        Get
            If bUseWrapper Then
                Return oWrapper.GetType().InvokeMember("LastErrorDescription", Reflection.BindingFlags.GetProperty, Nothing, oWrapper, Nothing)
            Else
                Return m_LastErrStr
            End If
        End Get
    End Property

    ''' <summary>
    ''' <para>Return values: Part ID, guidVer, Local file path, Source Path, partName, priority, status</para>
    ''' </summary>
    <DispId(34)> Public Function GetDocByGUID(<MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_BSTR)> _
                                               ByVal guidArr() As String, <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_BSTR)> _
                                               ByVal cats() As String, ByVal SortBy As Integer) As <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_BSTR)> String(,)
        Dim sortTyp As DocSortBy

        Try
            sortTyp = CType(SortBy, DocSortBy)
        Catch ex As Exception
            sortTyp = DocSortBy.FilePath
        End Try

        If bUseWrapper Then
            Try
                Dim res As String(,) = oWrapper.GetType().InvokeMember("GetDocByGUID", Reflection.BindingFlags.InvokeMethod, Nothing, oWrapper, New Object() {guidArr, cats, sortTyp.ToString()})
                Return res
            Catch ex As Exception
            End Try
        Else
            ensureDBConnect()
            Try
                Return DB.DBDoc.EDSGetDocs(guidArr, cats, sortTyp.ToString())
            Catch ex As Exception
            End Try
        End If
        Return Nothing
    End Function

    <DispId(35)>
    Public Function GetDocByID(ByVal id As Integer) As <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_BSTR)> String()
        If bUseWrapper Then
            Try
                Dim res As String() = oWrapper.GetType().InvokeMember("EDSGetDocByID", Reflection.BindingFlags.InvokeMethod, Nothing, oWrapper, New Object() {id})
                Return res
            Catch ex As Exception
            End Try
        Else
            ensureDBConnect()
            Dim sPart As New DBDocument
            sPart.DB_Read(id)
            If sPart.ID < 0 Then Return New String() {}

            Dim cat As New Category
            cat.DB_Load_Cat(sPart.ID_Cat)
            Return GetStringFromDoc(sPart, cat, True)
        End If
        Return Nothing
    End Function

    <DispId(44)>
    Public Function FindOriginDoc(ByVal filePath As String) As <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_BSTR)> String()
        If bUseWrapper Then
            Try
                Dim res As String() = oWrapper.GetType().InvokeMember("FindOriginDoc", Reflection.BindingFlags.InvokeMethod, Nothing, oWrapper, New Object() {filePath})
                Return res
            Catch ex As Exception
            End Try
        Else
            ensureDBConnect()

            Dim sPart As SMAP6.Document.DBDocument
            Try
                sPart = PFCore.FindDocument(SMAP6.Document.StdDocument.GetStdDocFromStream(filePath))
            Catch ex As Exception
                Return New String() {}
            End Try
            If sPart Is Nothing OrElse sPart.ID < 0 Then Return New String() {}

            Dim cat As New Category
            cat.DB_Load_Cat(sPart.ID_Cat)
            Return GetStringFromDoc(sPart, cat, False)
        End If
        Return Nothing
    End Function

    <DispId(39)>
    Public Function GetDocPropsByID(ByVal id As Integer) As <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_BSTR)> String(,)
        If bUseWrapper Then
            Try
                Dim res As String(,) = oWrapper.GetType().InvokeMember("GetDocPropsByID", Reflection.BindingFlags.InvokeMethod, Nothing, oWrapper, New Object() {id})
                Return res
            Catch ex As Exception
            End Try
        Else
            ensureDBConnect()

            Dim pCount As Integer

            Dim sPart As New DBDocument
            If id < 0 Then Return New String(-1, -1) {}
            sPart.DB_Read(id)
            If sPart.ID < 0 Then Return New String(-1, -1) {}
            sPart.DB_ReadAll()

            Dim attrCount As Integer = [Enum].GetValues(GetType(PropAttrIndex)).Length - 1
            Dim res(attrCount, 9) As String

            For Each prt As Base.PropValTwin In sPart.Properties
                If pCount > res.GetUpperBound(1) Then
                    ReDim Preserve res(attrCount, pCount * 2 - 1)
                End If
                res(PropAttrIndex.GUID, pCount) = prt.GUIDprop
                res(PropAttrIndex.Name, pCount) = prt.Name
                res(PropAttrIndex.StrValue, pCount) = prt.strVal
                res(PropAttrIndex.NumValue0, pCount) = Convert.ToString(prt.numVal(0), System.Globalization.CultureInfo.InvariantCulture)
                res(PropAttrIndex.NumValue1, pCount) = Convert.ToString(prt.numVal(1), System.Globalization.CultureInfo.InvariantCulture)
                res(PropAttrIndex.PropType, pCount) = Convert.ToString(CInt(prt.SmapTyp), System.Globalization.CultureInfo.InvariantCulture)

                If prt.SmapTyp = PROP_CLASS.SMAPVar Then
                    res(PropAttrIndex.Variable, pCount) = Document.DBCache.CatProp(sPart.ID_Cat, prt.Id_prop).Variable
                End If
                pCount += 1
            Next
            ReDim Preserve res(attrCount, pCount - 1)
            Return res
        End If
        Return Nothing
    End Function

#Region " SMAP Administration Part "

    ''' <summary>
    ''' Reads the ItemID, RevisionID and Item name of a CAD part identified by its absolute path
    ''' </summary>
    ''' <param name="path">The absolute file path for the part</param>
    ''' <param name="ItemID">Always returns either an empty string (in case of error) or the ItemID</param>
    ''' <param name="RevID">Always returns either an empty string (in case of error) or the RevisionID</param>
    ''' <param name="ItemName">Always returns either an empty string (in case of error) or the Item's name</param>
    ''' <returns>A TC_RESULT value that represents a success or failure code</returns>
    <DispId(37)>
    Public Function GetTeamCenterID(ByVal path As String, ByRef ItemID As String, ByRef RevID As String, ByRef ItemName As String) As TC_RESULT
        If bUseWrapper Then
            Try
                Dim res As TC_RESULT = oWrapper.GetType().InvokeMember("GetTeamCenterID", Reflection.BindingFlags.InvokeMethod, Nothing, oWrapper, New Object() {path, ItemID, RevID, ItemName})
                Return res
            Catch ex As Exception
                Return TC_RESULT.NO_TC_ID
            End Try
        Else
            ensureDBConnect()
            Dim smi As New SMAP6.Document.SMAPInfo
            Try
                smi.Read(path, False, False, False, True, False)
            Catch ex As Exception
                Return TC_RESULT.NO_STREAM
            End Try
            If smi.nStreamType <> 1 Then Return TC_RESULT.NO_STREAM
            Dim id As Integer = -1
            Try
                Dim GUIDVer As New Base.GUIDVer(smi.ss.SD.guidPart, New Base.SmapVersion(smi.ss.SH.strPartVersion))
                id = DB.DBDoc.Get_DocID_By_GUIDVer(GUIDVer)
            Catch ex As Exception
                Return TC_RESULT.NOT_IN_DB
            End Try
            If id < 0 Then Return TC_RESULT.NOT_IN_DB
            Dim sPart As New DBDocument
            sPart.DB_Read(id)
            Dim partFile As String = FileServer.GetLocalPath(sPart.FilePath)
            If Not FileServer.FileExists(partFile) Then Return TC_RESULT.NOT_GENERATED
            Try
                Dim props = New Document.PropMan
                Cad.CadServer.CADMan.ReadAllProps(props, partFile, True)

                ItemID = props.Cad(CAD_ID.Cad_2) : RevID = props.Cad(CAD_ID.Cad_3) : ItemName = props.Cad(CAD_ID.Cad_4)
            Catch ex As Exception
                Return TC_RESULT.NO_TC_ID
            End Try
            If Len(ItemID) = 0 Or Len(RevID) = 0 Or Len(ItemName) = 0 Then Return TC_RESULT.NO_TC_ID
            Return TC_RESULT.FOUND
        End If
    End Function

    <DispId(38)>
    Public Function IsStandardPart(ByVal FullFilePath As String) As SP_RESULT
        Try
            Dim info As New Document.SMAPInfo
            info.Read(FullFilePath, True, False, False, True, False)
            Select Case info.nStreamType
                Case Document.SMAPInfo.STREAM_TYPE.PART_FAMILY
                    Return SP_RESULT.MULTI_PART
                Case Document.SMAPInfo.STREAM_TYPE.GENERATED_SCP
                    Return SP_RESULT.GENERATED_PART
                Case Else
                    Return SP_RESULT.NOT_STANDARD
            End Select
        Catch
            Return SP_RESULT.NOT_STANDARD
        End Try
    End Function

    <DispId(45)> _
    Public Function AssignCharGUID(<MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_BSTR)> ByVal names() As String, <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_INT)> ByVal langs() As Integer, ByVal nPropClass As Integer, ByVal nUnitClass As Integer, ByRef guidChar As String) As Boolean
        ensureDBConnect()
        SharedLogBase.lm = lm 'Use the same log manager for all modules!

        Return GUIDS.DataGuide.dg.AssignCharGUID(names, langs, CType(nPropClass, Base.PROP_CLASS), CType(nUnitClass, Base.UNIT_CLASS), guidChar)
    End Function

    <DispId(46)> _
    Public Function AssignCatGUID(<MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_BSTR)> ByVal names() As String, <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_INT)> ByVal langs() As Integer, <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_BSTR)> ByVal guidChar() As String, ByVal partVer As Integer, ByRef guidCat As String) As Boolean
        ensureDBConnect()
        SharedLogBase.lm = lm 'Use the same log manager for all modules!

        Return GUIDS.DataGuide.dg.AssignCatGUID(names, langs, guidChar, partVer, guidCat)
    End Function

    <DispId(47)> _
    Public Function AssignPartGUID(ByVal guidCat As String, ByVal partVer As Integer, ByRef guidPart As String) As Boolean
        ensureDBConnect()
        SharedLogBase.lm = lm 'Use the same log manager for all modules!

        Return GUIDS.DataGuide.dg.AssignPartGUID(guidCat, partVer, guidPart)
    End Function

    <DispId(48)> _
    Public Function AssignPropGUID(ByVal strName As String, ByVal nPropClass As Integer, ByRef guidCustom As String) As Boolean
        ensureDBConnect()

        Return GUIDS.DataGuide.dg.AssignCustomGUID(strName, guidCustom)
    End Function

    <DispId(49)> _
    Public Sub FinishRegisterFile(ByVal localPath As String)
        If Not bUseWrapper Then Return

        If multiPartCache.ContainsKey(localPath) Then
            FinishMultiPart(localPath)
        End If
    End Sub

    <DispId(50)> _
    Public Function RegisterFile(ByVal localPath As String, ByVal [variant] As Guid) As Boolean
        If Not bUseWrapper Then Return False

        ensureDBConnect()

        Dim part As UGSDocument = Nothing

        If [variant].Equals(Guid.Empty) Then
            part = CreateSinglePart(localPath)
        Else
            Dim multiPart = AcquireMultiPart(localPath)
            If multiPart IsNot Nothing AndAlso multiPart.Contains([variant]) Then
                part = multiPart([variant])
            End If
        End If

        Return SynchronizeDocument(part)
    End Function

    <DispId(51)> _
    Public Function UnRegisterFile(ByVal guid As Guid) As Boolean
        If Not bUseWrapper Then Return False

        ensureDBConnect()

        Dim strGUIDVariant = Base.Global.GuidToString(guid)

        Try
            Base.UGS.cs_Remove(strGUIDVariant)
            Base.UGS.FW_Remove(strGUIDVariant)
            Base.UGS.BC_Remove(strGUIDVariant)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#Region " SE automation part "

    Private Function SynchronizeDocument(ByVal document As Base.I_Document) As Boolean
        If document Is Nothing Then
            Return False
        End If

        Try
            CType(document, DBDocument).Synchronize()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function CreateSinglePart(ByVal localPath As String) As UGSDocument
        Try
            Dim tmpMultiPart = New UGSMultiPart()
            Dim isMP As Boolean
            tmpMultiPart.ReadSmapInfo(localPath, isMP, False, True)
            Return CType(tmpMultiPart(localPath), UGSDocument)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private multiPartCache As New Dictionary(Of String, UGSMultiPart)

    Private Function AcquireMultiPart(ByVal localPath As String) As UGSMultiPart
        If multiPartCache.ContainsKey(localPath) Then
            Return multiPartCache(localPath)
        End If

        Try
            Dim tmpMultiPart = New UGSMultiPart()
            Dim isMP As Boolean
            tmpMultiPart.ReadSmapInfo(localPath, isMP, False, False)
            multiPartCache.Add(localPath, tmpMultiPart)
            Return tmpMultiPart
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Sub FinishMultiPart(ByVal localPath As String)
        multiPartCache(localPath).Clear()
        multiPartCache(localPath).Dispose()
        multiPartCache.Remove(localPath)
    End Sub

    Private lm As New SMAP6.Base.MemoryLogMan()

    <DispId(41)> _
    Public Shared Function GetLocalPath(ByVal filePath As String) As String
        Return FileServer.GetLocalPath(filePath)
    End Function

#End Region

#Region " ADO enabling stuff "

    ''' <summary>
    ''' Connects to a database and runs a select statement
    ''' </summary>
    ''' <param name="SQL">The SQL-query string (select only!)</param>
    ''' <remarks>Combines TSSINT_adogdm_dll and PFSQL to a user protected select operation to own ADO databases</remarks>
    <DispId(42)>
    Public Function SelectFromAppDB(ByVal SQL As String) As <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_VARIANT)> Object(,)
        Dim tSQL = SQL.ToLower()
        If Not tSQL.StartsWith("select") Then Return Nothing
        If tSQL.TrimEnd().TrimEnd(";"c).Contains(";") Then Return Nothing ' one statement only: the data base runs each one of the text
        If tSQL.Contains(" update ") Then Return Nothing
        If tSQL.Contains(" insert ") Then Return Nothing
        If tSQL.Contains(" create ") Then Return Nothing
        If tSQL.Contains(" delete ") Then Return Nothing
        If tSQL.Contains("alanguage") Then Return Nothing
        If tSQL.Contains("catdefault") Then Return Nothing
        If tSQL.Contains("categories") Then Return Nothing
        If tSQL.Contains("cats_prop") Then Return Nothing
        If tSQL.Contains("documents") Then Return Nothing
        If tSQL.Contains("int_vals") Then Return Nothing
        If tSQL.Contains("links") Then Return Nothing
        If tSQL.Contains("lngcat") Then Return Nothing
        If tSQL.Contains("lngdoc") Then Return Nothing
        If tSQL.Contains("lngprop") Then Return Nothing
        If tSQL.Contains("paths") Then Return Nothing
        If tSQL.Contains("priority") Then Return Nothing
        If tSQL.Contains("prop_vals") Then Return Nothing
        If tSQL.Contains("properties") Then Return Nothing
        If bUseWrapper AndAlso Not wrapperIsSmapX Then
            Try
                Return oWrapper.GetType().InvokeMember("SelectFromAppDB", Reflection.BindingFlags.InvokeMethod, Nothing, oWrapper, New Object() {SQL})
            Catch ex As Exception
            End Try
        Else
            ensureDBConnect()
            Dim ds As DataTable = Nothing
            If Not DB.Administrative.RunSQLQuery(SQL, ds) OrElse ds Is Nothing Then Return Nothing
            Dim rowCount = ds.Rows.Count - 1, colCount = ds.Columns.Count - 1
            Dim res(,) As Object
            ReDim res(rowCount, colCount)
            For i = 0 To rowCount
                Dim dr = ds.Rows(i)
                For j = 0 To colCount
                    res(i, j) = dr(j)
                Next
            Next
            Return res
        End If
        Return Nothing
    End Function
#End Region

#Region " Constants etc "

    Public Enum DocSortBy
        FilePath
        PartName
        Priority
        Status
        SourceFilePath
        aGUID
    End Enum

    Public Enum SP_RESULT
        NOT_STANDARD
        MULTI_PART
        GENERATED_PART
    End Enum

    Public Enum TC_RESULT
        FOUND
        NO_STREAM
        NOT_IN_DB
        NOT_GENERATED
        NO_TC_ID
    End Enum

    Public Enum PropTypeEnum
        BC = 2000
        CAD = 350
        [CUSTOM] = 400
        DAS = 3000
        PIPING = 1000
        [SMAP] = 10
        SMAPINT = 30
        SMAPVAR = 20
        SMAPVECT = 40
        [STANDARD] = 300
        [VIRTUAL] = 500
    End Enum

    Public Enum PropAttrIndex
        GUID
        Name
        StrValue
        NumValue0
        NumValue1
        PropType
        Variable
    End Enum

#End Region

    Friend Shared PF_PROCESS_NAME As String = FileServer.BuildPath(System.Windows.Forms.Application.StartupPath, "PartFinder.exe")
    Friend Shared PF_WINDOW_CAPTION As String

    Shared Sub New()
        Utils.CommonInit()
        PF_WINDOW_CAPTION = PFForm.PF_CAPTION & " "
    End Sub

    Protected lic As Licensing.LicenseClient
    Protected catalogLics As New Hashtable

    Private _Firm As String
    Private _DBName As String
    Private _AppDBName As String
    Private _DBType As String
    Private _SMAPFolder As String
    Private _WorkingFolder As String
    Private _StandardFolder As String
    Private _DisplayedPartName As String
    Private _Prefix As String
    Private _Suffix As String
    Private _CategoryDescriptionFolder As String
    Private _StandardPartsVersioningSubFolder As String
    Private _ParentPartsSubfolder As String
    Private _PreviewsSubfolder As String
    Private _GenFolder As String

    Private _UseBeforePlace As Boolean = False
    Private _UseIdenticalParts As Boolean = False
    Private _EmbedObjectInDraft As Boolean = True
    Private _UseCategoryDescription As Boolean = True
    Private _CopyToWorkingFolder As Boolean = False
    Private _AccessCopyToWorkingFolder As Boolean = True
    Private _CreatingOfFolders As Boolean = True
    Private _VersionOfStandardParts As String = "10.00"

    Private _ReadOnlyAfterGenerate As Boolean = True
    Private _PropertyForStoringPartName As Integer = 5

    Private _TargetPlatform As Settings.eTargetPlatform
    Private LoadedDBName As String = ""

    Private bAddVersion As Boolean = True

    Private _IsLocalDBServer As Boolean = True
    Private _DBServerUser As String = ""
    Private _DBServerPwd As String = ""
    Private _DBServer As String = ""

End Class
