Imports SMAP6.Base

Public Class UserDocument
    Inherits DBDocument

#Region " Events and delegates"
    Public Delegate Sub ErrorOccuredEventHandler(ByVal path As String, ByVal msg As String, ByRef cancel As Boolean)
    ''' <summary>
    ''' Event for displaying error messages
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Event ErrorOccured As ErrorOccuredEventHandler

    Public Delegate Sub ResCPErrorOccuredEventHandler(ByVal path As String, ByVal msg As String)

    ''' <summary>
    ''' EVENTS
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ResCPErrorOccured As ResCPErrorOccuredEventHandler

    ''' <summary>
    ''' Event for generating filename before import
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Event BeforeGenerateFilename(ByRef doc As UserDocument, ByRef fileName As String, ByRef cancel As Boolean)

    ''' <summary>
    ''' Event for action before importing
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Event BeforeImport(ByRef doc As UserDocument)

    ''' <summary>
    ''' Event for action after import
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Event AfterImport(ByRef doc As UserDocument)


#End Region

    ''' <summary>
    ''' PUBLIC
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal PropDef As SMAP6.Base.I_PropArray)
        MyBase.new(PropDef)
        Init()
    End Sub

    ''' <summary>
    ''' Konstruktor zo vstupnym parametrom string - cestou k suboru
    ''' </summary>
    ''' <param name="aFilepath">[string] Cesta k suboru</param>
    ''' <remarks>
    ''' </remarks>
    Public Sub New(ByVal aFilepath As String)
        MyBase.new(aFilepath)
        Init()
    End Sub
    Public Sub New(ByVal aFilepath As String, ByVal PropDef As SMAP6.Base.I_PropArray)
        MyBase.new(aFilepath, PropDef)
        Init()
    End Sub

    ''' <summary>
    ''' Main constructor for new object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.new()
        Init()
    End Sub

    ''' <summary>
    ''' Initialize offspring's common attributes
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Init()
        ' Assigning StatusID also writes the status text into the custom properties, so every
        ' new instance starts with an Added status property.
        StatusID = STATUS.Added
    End Sub


    ''' <summary>
    ''' Create new instance of document array
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function GetNewArray() As SMAP6.Base.I_DocArray
        Return New UserDocArray
    End Function

    Protected Overrides Function GetLinkArray() As SMAP6.Base.I_LinkArray
        Return New UserLinkArray()
    End Function

    Protected Overrides Function GetNewDPArray() As SMAP6.Base.I_DocArray
        Return New UserDisplayArray()
    End Function

    ''' <summary>
    ''' Changing Cat ID is not allowed at this moment
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property ID_Cat() As Integer
        Get
            Return MyBase.ID_Cat
        End Get
        Set(ByVal value As Integer)
            ' Any value assigned here is discarded and -1 is stored instead, so the category
            ' cannot be changed through this class.
            MyBase.ID_Cat = -1
        End Set
    End Property


    ''' <summary>
    ''' Synchronize DB and FS.
    ''' If document has been imported then reads values of custom properties
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Synchronize()
        ' ToImport is True by default, so documents never passed through Import are
        ' synchronized too. ResolveCustProps runs first so the database receives values read
        ' from custom properties, and rvCheckMyLastRev runs last because it needs the ID
        ' assigned during synchronization.
        If ImportHist.ToImport Then
            ResolveCustProps()
            MyBase.Synchronize()
            rvCheckMyLastRev()
        End If
    End Sub

    ''' <summary>
    ''' Returns multi language string of actual status of document
    ''' </summary>
    ''' <param name="elang">Desired language</param>
    ''' <returns>[string] Multi language string of actual status of document</returns>
    ''' <remarks></remarks>
    Public Overloads Function DisplayStatus(ByVal elang As AlleVia.Common.Language) As String
        Return StatusResolver.GetStatus(StatusID, elang)
    End Function

    ''' <summary>
    ''' Overloading reading properties method. 
    ''' Reading customs properties and processing them.
    ''' </summary>
    ''' <param name="bOnlySupported">If is set to True performs reading only supported properties, else performs reading all properties is default is True</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function File_ReadProps(Optional ByVal bOnlySupported As Boolean = True) As Boolean

        MyBase.File_ReadProps(bOnlySupported)
        ResolveCustProps()
        Return m_FilePropsloaded

    End Function

    ''' <summary>
    ''' Zisti stav dokumentu
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub ResolveCustProps()
        If Not m_FilePropsloaded Then Exit Sub
        Dim err As String
        ' Both calls share err, so one event can report several problems. A missing or
        ' malformed value falls back to SmapVersion(0), and the Revision/Version setters write
        ' its major part back into the custom property.
        Me.Revision = TestCPropsRevver(strRevision, err)
        Me.Version = TestCPropsRevver(strVersion, err)
        If Me.Properties.HasCustom(strStatus) Then
            Try
                ' An unrecognised status text gives -1 without any message, while a missing
                ' property gives -1 with a message. The StatusID setter then writes the
                ' display text for -1 back into the property.
                Me.StatusID = StatusResolver.GetStatusID(Me.Properties.Custom(strStatus))
            Catch ex As Exception
                Me.StatusID = -1
            End Try
        Else
            Me.StatusID = -1
            err = err & String.Format(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("impMissingProperty", "#<impMissingProperty>"), strStatus) & vbNewLine
        End If

        ' An empty or blank origin is stored as INVALID_FILENAME_CHAR, the marker the revision
        ' methods treat as "no origin". A missing origin property adds no message, unlike a
        ' missing parent.
        If Me.Properties.HasCustom(strOriginDoc) Then Me.Val(DOCATTRIB.o_ID_doc_orig) = IIf(Me.Properties.Custom(strOriginDoc).Trim = "", INVALID_FILENAME_CHAR, Me.Properties.Custom(strOriginDoc))
        If Me.Properties.HasCustom(strParentDoc) Then
            Me.Val(DOCATTRIB.o_ID_doc_parent) = Me.Properties.Custom(strParentDoc)
        Else
            err = err & String.Format(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("impMissingProperty", "#<impMissingProperty>"), strParentDoc) & vbNewLine
        End If
        ' err stays unset unless something was appended, and an unset string compares equal to
        ' "", so the event fires only when there is at least one message.
        If err > "" Then
            RaiseEvent ResCPErrorOccured(Me.DisplayPath, err)
        End If
    End Sub

    ''' <summary>
    ''' Zisti hodnotu custom properties tykajuce sa informacii o revizii
    ''' </summary>
    ''' <param name="propname">Nazov property</param>
    ''' <param name="err">Error chybohlasenia</param>
    ''' <returns>Verzia revizie pre przdny retazec vrati najnizsiu verziu</returns>
    ''' <remarks>Doplnena okna trida pre testovanie formatu verzie</remarks>
    Private Function TestCPropsRevver(ByVal propname As String, ByRef err As String) As SmapVersion

        If Properties.HasCustom(propname) Then
            Try
                Return New SmapVersion(Properties.Custom(propname))
            Catch ex As SMAP6.Base.InvalidVersionException
                err = err & ex.ToString & vbNewLine
            Catch ex As Exception
            End Try
        Else
            err = err & String.Format(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("impMissingProperty", "#<impMissingProperty>"), propname) & vbNewLine
        End If
        Return New SmapVersion(0)

    End Function

    ''' <summary>
    ''' Gets or Sets Revision value
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property Revision() As SmapVersion
        Get
            Return MyBase.Revision
        End Get
        Set(ByVal Value As SmapVersion)
            MyBase.Revision = Value
            ' Only the major part is stored in the file, so other version parts do not survive
            ' a round trip through custom properties. Assigning Nothing updates the base value
            ' but leaves the property untouched.
            If Value IsNot Nothing Then Me.Properties.Custom(strRevision) = Value.Major.ToString
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets actual Status of document.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property StatusID() As SMAP6.Base.STATUS
        Get
            Return MyBase.StatusID
        End Get
        Set(ByVal Value As SMAP6.Base.STATUS)
            MyBase.StatusID = Value
            ' The status is kept as display text in the default language. ResolveCustProps
            ' turns it back into an ID with StatusResolver.GetStatusID, so both directions
            ' must go through the same resolver.
            Me.Properties.Custom(strStatus) = Me.DisplayStatus(Settings.DefaultLanguage)
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets Version value
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property Version() As SmapVersion
        Get
            Return MyBase.Version
        End Get
        Set(ByVal Value As SmapVersion)
            MyBase.Version = Value
            If Value IsNot Nothing Then Me.Properties.Custom(strVersion) = Value.Major.ToString
        End Set
    End Property

    ''' <summary>
    ''' Resolve NCF
    ''' </summary>
    ''' <param name="val"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub ResolveNCF(ByVal val As String)
        Try
            MyBase.ResolveNCF(val)
        Catch ex As SMAP6.Document.FileDocument.NCFCannotResolveException
            ' When the base class cannot resolve the NCF, the link file name falls back to the
            ' file-name part of val and the default link is applied.
            m_Row.LinkFN = FileServer.GetFileName(val)
            ncf_SetDefLink()
        End Try
    End Sub

    ''' <summary>
    ''' Checks parent of document if is in DB
    ''' If not, then set parent as last revision in DB
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub OnAfterDBDelete()
        ' A parent is promoted only when the deleted document was flagged as the last
        ' revision. The parent is looked up by file name without extension, and nothing
        ' happens if it is not found.
        If m_Row.LasRev = 1 Then

            Dim pFilename As String = DB.DBDoc.GetDocByFilename(FileServer.GetFileNameWithoutExtension(m_Row.parentDoc))
            If pFilename = INVALID_FILENAME_CHAR Then Exit Sub
            Dim pParentID As Integer = DB.DBDoc.Get_DocID_By_FilePath(pFilename)

            DB.DBDoc.rvSetLastRev(pParentID, True)

        End If
    End Sub

#Region " Import "
    Public Class UserImpHistory
        Public Sub New()
            ToImport = True
        End Sub
        Public OldName As String
        Public NewName As String
        Public ToImport As Boolean
        Public DestinationFileName As String
    End Class
    Private ImportHist As New UserImpHistory()

    ''' <summary>
    ''' Imports document. Generates new name automaticly on working folder.
    ''' Executes standard import procedure. Register document to BD, inheritance of security and status and so on.
    ''' </summary>
    ''' <returns> True if file was imported correcty, othervise False </returns>
    ''' <remarks>
    ''' Doplnene ziskanie vlastnosti suboru, kedze predtym sa neposielal ziaden FilePropChanged event
    ''' a nevedelo sa k verzii a reviziam 
    ''' </remarks>
    Public Function Import() As Boolean
        ' This is a static local in an instance method, so one reader is kept per document
        ' instance across repeated Import calls.
        Static pOrgReader As New SMAP6.Document.OrganizerReader
        'If the document DOCUMENT is in the CAD 
        If Me.m_CadActDoc Then Return False
        ' Files already inside the SMAP folders are not copied. Clearing ToImport keeps later
        ' Synchronize calls from registering them again.
        If IsInSMAPflds(Me.DisplayPath()) Then
            ImportHist.ToImport = False
            Return True
        End If
        Dim ipExt As String
        Dim cancel As Boolean = False

        ' Let Document reads its props
        If Not File_PropsLoaded Then File_ReadProps()

        RaiseEvent BeforeImport(Me)

        ' The status is set before the custom properties are created, so the status property
        ' holds the ReservedByMe text. The parent name with the "_im" suffix goes into both
        ' the file property and the row so the revision chain can be walked from either.
        Me.StatusID = STATUS.ReservedByMe
        Properties.NewCustom(strRevision, Me.Revision.Major.ToString)
        Properties.NewCustom(strVersion, Me.Version.Major.ToString)
        Properties.NewCustom(strStatus, DisplayStatus())
        Properties.NewCustom(strParentDoc, Me.DisplayFileName & "_im")
        Me.m_Row.parentDoc = Me.DisplayFileName & "_im"
        ImportHist.OldName = Me.DisplayPath
        ' If SmartLoader already knows a path for this file, the document is pointed there and
        ' no copy or registration takes place.
        Dim pNewPth As String = SmartLoader.GetPath(DisplayPath())
        If pNewPth = INVALID_FILENAME_CHAR Then
            Dim nFN As String
            If Me.m_NCF Then
                ipExt = Me.NCFExt
                ' A handler that sets cancel must leave the name it wants in nFN. Without
                ' cancel, whatever the handler wrote is overwritten by the generator.
                RaiseEvent BeforeGenerateFilename(Me, nFN, cancel)
                If Not cancel Then nFN = FileGener.GetFileName(LNKPrefix & settings.GeneratorPattern, LNKPrefix & settings.GeneratorInitial, settings.WorkingFolder, settings.UseNumberOfFiles)
            Else
                ipExt = Extension
                RaiseEvent BeforeGenerateFilename(Me, nFN, cancel)
                If Not cancel Then
                    nFN = FileGener.GetFileName(settings.GeneratorPattern, settings.GeneratorInitial, settings.WorkingFolder, settings.UseNumberOfFiles)
                End If
            End If
            ' Without UseNumberOfFiles the folder count passed is 0. For example, a generated
            ' name ABC001 with extension dwg becomes ABC001.dwg inside the chosen working
            ' subfolder.
            nFN = FileServer.BuildPath(FileServer.GetFolderByCount(settings.WorkingFolder, IIf(settings.UseNumberOfFiles, settings.NumberOfFiles, 0), True), nFN & "." & ipExt)
            Me.Copy(nFN, True)

            Properties.NewCustom(strOriginDoc, Me.FileName)
            Properties.NewCustom(strUserGUID, Guid.NewGuid.ToString("N"))
            Properties.NewCustom(strEXT, Me.DisplayExtension.ToUpper)

            Properties.Virtual(SMAP6.Base.VIRTUAL_ID.vID_OriginalDoc) = Me.FileName
            m_Row.origDoc = Me.FileName

            ' set Read and Write
            FileServer.SetFileAttribute(Me.FilePath, FileServer.FILE_ATTRIBUTE.Normal)

            ' Inherite file status
            If Not Me.IsLink() Then
                Cad.CadServer.CADMan.InheritFileStatus(Me.FilePath)
            Else
                FileServer.SetFileAttribute(Me.DisplayPath(), FileServer.FILE_ATTRIBUTE.Normal)
            End If

            Try
                pOrgReader.CheckSaveConfiguration(Me, New SMAP6.Document.FileDocument(Settings.GetDefaultOrganizerDoc(Me.FilePath)))
            Catch orgEx As SMAP6.Document.OrganizerReader.OrganizerException
                ' bHalt starts False, so a handler must set it to abort. Otherwise the import
                ' continues without database registration.
                Dim bHalt As Boolean = False
                Dim sMessage As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("impOrgError", "#<impOrgError>")
                RaiseEvent ErrorOccured(Me.DisplayPath, String.Format(sMessage, Me.DisplayPath, vbNewLine), bHalt)
                ImportHist.ToImport = False
                If bHalt Then
                    Return False
                End If
            End Try

            ' Properties are written to the file before Synchronize reads them back into the
            ' database row.
            Cad.CadServer.CADMan.WriteAllProps(Me.FilePath, Me.Properties, True, False)
            ' Synchronize only runs while ImportHist.ToImport is True. After an organizer
            ' error that does not halt, ToImport is False, so the document is written to disk
            ' but not registered in the database here.
            Synchronize()
            ImportHist.NewName = nFN

            ' A completed import returns True. The redirect branch ends without a Return
            ' statement, so the function yields False after redirecting to an existing path.
            RaiseEvent AfterImport(Me)
            Return True
        Else
            Me.FilePath = pNewPth
            ImportHist.ToImport = False
        End If
    End Function
#End Region

#Region " Import from all users pool "

    ''' <summary>
    ''' Imports document from all user pool to private user pool of certain user
    ''' </summary>
    ''' <param name="pSMAPManagProps">SmapManagProperties object</param>
    ''' <returns>True if file was imported correcty, othervise False</returns>
    ''' <remarks></remarks>
    Public Function Import(ByVal pSMAPManagProps As SmapManagProperties) As Boolean
        Dim bImportSucces As Boolean = False
        ' All import overloads return False when the source file is missing, its extension is
        ' excluded, or any step throws. Exceptions are not passed on.
        If SMAP6.Base.FileServer.FileExists(Me.FilePath()) Then
            If SMAP6.Base.Cad.CadServer.CADMan.IsExtNotToImport(Me.Extension) = True Then
            Else
                Try
                    Dim sDestinationFileName As String
                    Dim sPrefix As String = IIf(Not Me.IsLink, "", LNKPrefix)

                    sDestinationFileName = FileGener.GetFileName(sPrefix & Settings.GeneratorPattern, sPrefix & Settings.GeneratorInitial, Settings.WorkingFolder, Settings.UseNumberOfFiles)
                    sDestinationFileName = SMAP6.Base.FileServer.BuildPath(SMAP6.Base.FileServer.GetFolderByCount(Settings.WorkingFolder, IIf(Settings.UseNumberOfFiles, Settings.NumberOfFiles, 0), True), sDestinationFileName & "." & Me.Extension)

                    'takuto overovanie by tu nemalo byt , je to uz neskor, preto to davam sem
                    If Mid(sDestinationFileName, Len(sDestinationFileName), 1) = "." Then
                        sDestinationFileName = Mid(sDestinationFileName, 1, Len(sDestinationFileName) - 1)
                    End If

                    ' A separator-decorated unique name is requested so an existing file at
                    ' the target is not overwritten.
                    sDestinationFileName = SMAP6.Base.FileServer.GetUniqueFileName(sDestinationFileName, SMAP6.Base.Settings.SeparatorPrefix, SMAP6.Base.Settings.SeparatorSuffix, True, False)

                    ' This overload skips the organizer check and database registration.
                    Me.ImportFile(sDestinationFileName, pSMAPManagProps, False, False, SMAP6.Base.FileServer.FILE_ATTRIBUTE.Normal)
                    bImportSucces = True

                Catch ex As Exception
                End Try
            End If
        End If
        Return bImportSucces
    End Function

    ''' <summary>
    ''' Imports document from all user pool to private user pool of certain user
    ''' </summary>
    ''' <param name="pSMAPManagProps">SmapManagProperties object</param>
    ''' <param name="bCheckOrgConfig">Check importing file for organizer configuration</param>
    ''' <param name="bRegisterToDB">Register file to map</param>
    ''' <returns>True if file was imported correcty, othervise False</returns>
    ''' <remarks></remarks>
    Public Function Import(ByVal pSMAPManagProps As SmapManagProperties, ByVal bCheckOrgConfig As Boolean, ByVal bRegisterToDB As Boolean) As Boolean
        Dim bImportSucces As Boolean = False
        If SMAP6.Base.FileServer.FileExists(Me.FilePath()) Then
            If SMAP6.Base.Cad.CadServer.CADMan.IsExtNotToImport(Me.Extension) = True Then
            Else
                Try
                    Dim sDestinationFileName As String
                    Dim sPrefix As String = IIf(Not Me.IsLink, "", LNKPrefix)

                    sDestinationFileName = FileGener.GetFileName(sPrefix & Settings.GeneratorPattern, sPrefix & Settings.GeneratorInitial, Settings.WorkingFolder, Settings.UseNumberOfFiles)
                    sDestinationFileName = SMAP6.Base.FileServer.BuildPath(SMAP6.Base.FileServer.GetFolderByCount(Settings.WorkingFolder, IIf(Settings.UseNumberOfFiles, Settings.NumberOfFiles, 0), True), sDestinationFileName & "." & Me.Extension)

                    'takuto overovanie by tu nemalo byt , je to uz neskor, preto to davam sem
                    If Mid(sDestinationFileName, Len(sDestinationFileName), 1) = "." Then
                        sDestinationFileName = Mid(sDestinationFileName, 1, Len(sDestinationFileName) - 1)
                    End If

                    sDestinationFileName = SMAP6.Base.FileServer.GetUniqueFileName(sDestinationFileName, SMAP6.Base.Settings.SeparatorPrefix, SMAP6.Base.Settings.SeparatorSuffix, True, False)

                    Me.ImportFile(sDestinationFileName, pSMAPManagProps, bCheckOrgConfig, bRegisterToDB, SMAP6.Base.FileServer.FILE_ATTRIBUTE.Normal)
                    bImportSucces = True

                Catch ex As Exception
                End Try
            End If
        End If
        Return bImportSucces
    End Function

    ''' <summary>
    ''' Imports document from all user pool to private user pool of certain user into specific folder
    ''' </summary>
    ''' <param name="pSMAPManagProps">SmapManagProperties object</param>
    ''' <param name="sPath">Folder into which the file will be imported</param>
    ''' <param name="sFileName">Name of file in destination folder</param>
    ''' <param name="eFileAttribute">Attributes to be applied on the file</param>
    ''' <returns>True if file was imported correcty, othervise False</returns>
    ''' <remarks></remarks>
    Public Function Import(ByVal pSMAPManagProps As SmapManagProperties, ByVal sPath As String, ByVal sFileName As String, ByVal eFileAttribute As SMAP6.Base.FileServer.FILE_ATTRIBUTE) As Boolean
        Dim bImportSucces As Boolean = False
        If SMAP6.Base.FileServer.FileExists(Me.FilePath()) Then
            If SMAP6.Base.Cad.CadServer.CADMan.IsExtNotToImport(Me.Extension) = True Then
            Else
                Try
                    ' The target folder is created on demand because sPath may not exist yet.
                    SMAP6.Base.FileServer.CreateDirIfNotExist(sPath)

                    Dim sDestinationFileName As String = SMAP6.Base.FileServer.BuildPath(sPath, sFileName)
                    If Mid(sDestinationFileName, Len(sDestinationFileName), 1) = "." Then
                        sDestinationFileName = Mid(sDestinationFileName, 1, Len(sDestinationFileName) - 1)
                    End If

                    sDestinationFileName = SMAP6.Base.FileServer.GetUniqueFileName(sDestinationFileName, SMAP6.Base.Settings.SeparatorPrefix, SMAP6.Base.Settings.SeparatorSuffix, True, False)

                    Me.ImportFile(sDestinationFileName, pSMAPManagProps, False, False, eFileAttribute)
                    bImportSucces = True

                Catch ex As Exception
                End Try
            End If
        End If
        Return bImportSucces
    End Function

    ''' <summary>
    ''' Imports document from all user pool to private user pool of certain user into specific folder
    ''' </summary>
    ''' <param name="pSMAPManagProps">SmapManagProperties object</param>
    ''' <param name="bCheckOrgConfig">Check importing file for organizer configuration</param>
    ''' <param name="bRegisterToDB">Register file to map</param>
    ''' <param name="sPath">Folder into which the file will be imported</param>
    ''' <param name="sFileName">Name of file in destination folder</param>
    ''' <param name="eFileAttribute">Attributes to be applied on the file</param>
    ''' <returns>True if file was imported correcty, othervise False</returns>
    ''' <remarks></remarks>
    Public Function Import(ByVal pSMAPManagProps As SmapManagProperties, ByVal bCheckOrgConfig As Boolean, ByVal bRegisterToDB As Boolean, ByVal sPath As String, ByVal sFileName As String, ByVal eFileAttribute As SMAP6.Base.FileServer.FILE_ATTRIBUTE) As Boolean
        Dim bImportSucces As Boolean = False
        If SMAP6.Base.FileServer.FileExists(Me.FilePath()) Then
            If SMAP6.Base.Cad.CadServer.CADMan.IsExtNotToImport(Me.Extension) = True Then
            Else
                Try
                    SMAP6.Base.FileServer.CreateDirIfNotExist(sPath)

                    Dim sDestinationFileName As String = SMAP6.Base.FileServer.BuildPath(sPath, sFileName)
                    If Mid(sDestinationFileName, Len(sDestinationFileName), 1) = "." Then
                        sDestinationFileName = Mid(sDestinationFileName, 1, Len(sDestinationFileName) - 1)
                    End If

                    sDestinationFileName = SMAP6.Base.FileServer.GetUniqueFileName(sDestinationFileName, SMAP6.Base.Settings.SeparatorPrefix, SMAP6.Base.Settings.SeparatorSuffix, True, False)

                    Me.ImportFile(sDestinationFileName, pSMAPManagProps, bCheckOrgConfig, bRegisterToDB, eFileAttribute)
                    bImportSucces = True

                Catch ex As Exception
                End Try
            End If
        End If
        Return bImportSucces
    End Function

    ''' <summary>
    ''' Changes status of document from regular pool to user pool
    ''' </summary>
    ''' <param name="sDestinationFileName">Name of the file which will be created as a copy of original file</param>
    ''' <param name="pSMAPManagProps">SmapManagProperties object, can be null</param>
    ''' <returns> True if status was changed correcty, othervise False </returns>
    ''' <remarks></remarks>
    Public Function ChangeStatus(ByVal sDestinationFileName As String, ByVal pSMAPManagProps As SmapManagProperties) As Boolean
        Dim bChangeSucces As Boolean = False
        If SMAP6.Base.FileServer.FileExists(Me.FilePath()) Then
            Try
                Me.ChangeStatusOfFile(sDestinationFileName, pSMAPManagProps, SMAP6.Base.FileServer.FILE_ATTRIBUTE.Normal)
                bChangeSucces = True

            Catch ex As Exception
            End Try
        End If
        Return bChangeSucces
    End Function

    ''' <summary>
    ''' Overload method for change user document to official document. There is ability to set the path through temp folder.
    ''' </summary>
    ''' <param name="sDestinationFileName">Destination file name when import was finished</param>
    ''' <param name="pSMAPManagProps">SMAP management properties if you want to write it into document, it can be nothing and Sync will be runned</param>
    ''' <param name="bMoveThroughTemp"></param>
    ''' <param name="bUpdateInDB">Determine whether the document properties will be updated in database( if user not working in network does not has any sense )</param>
    ''' <param name="eFileAttribute">New attribute of its file</param>
    ''' <returns> True if status was changed correcty, othervise False </returns>
    ''' <remarks></remarks>
    Public Function ChangeStatus(ByVal sDestinationFileName As String, ByVal pSMAPManagProps As SmapManagProperties, ByVal bMoveThroughTemp As Boolean, ByVal bUpdateInDB As Boolean, ByVal eFileAttribute As SMAP6.Base.FileServer.FILE_ATTRIBUTE) As Boolean
        Dim bChangeSucces As Boolean = False
        If SMAP6.Base.FileServer.FileExists(Me.FilePath()) Then
            ' The original path is kept so the rollback below can move the file back.
            Dim sFilePath As String = Me.FilePath()
            Try
                If bMoveThroughTemp = False Then
                    Me.ChangeStatusOfFile(sDestinationFileName, pSMAPManagProps, eFileAttribute)
                    bChangeSucces = True
                Else
                    Dim sTempDestinationFileName As String = SMAP6.Base.FileServer.BuildPath(SMAP6.Base.FileServer.GetTempDirectory, SMAP6.Base.FileServer.GetFileName(sDestinationFileName))
                    Try
                        ' Any file left in the temp folder from an earlier run would block the
                        ' move. A delete error is ignored since the file usually does not
                        ' exist.
                        SMAP6.Base.FileServer.DeleteFile(sTempDestinationFileName, True)
                    Catch ex As Exception
                        'object may not exist
                    End Try
                    Me.ChangeStatusOfFile(sTempDestinationFileName, pSMAPManagProps, FileServer.FILE_ATTRIBUTE.Normal) 'Move throuht temp
                    Try
                        ' No management properties are passed on the second move because the
                        ' first move already wrote them. Writing them again would apply
                        ' Increase twice, e.g. a revision going from 3 to 5 instead of 4.
                        Me.ChangeStatusOfFile(sDestinationFileName, Nothing, eFileAttribute) 'Move throuht fs
                        bChangeSucces = True
                    Catch ex As Exception
                        ' oprava chyby resp. rollback
                        Me.Move(sFilePath)
                        pSMAPManagProps.Status.SetValueByOldOne()
                        Me.WriteManagementProps(pSMAPManagProps, "None")
                    End Try
                    ' The result of this move decides the return value after a successful
                    ' second move; after the rollback above the result stays False.
                    If bChangeSucces Then bChangeSucces = Me.Move(sDestinationFileName) 'Move throuht fs

                End If
            Catch
            End Try
        End If
        'Ak vsetko prebehlo v poriadku tak synchronizujeme docasne iba dok, ktory bol importovany - ide o auto sync
        If bChangeSucces And bUpdateInDB Then
            ' Synchronize only when the move succeeded and the caller asked for a database
            ' update. It is still gated by ImportHist.ToImport.
            Synchronize()
        End If
        Return bChangeSucces
    End Function


    ''' <summary>
    ''' Writes SMAP Management properties to file.
    ''' </summary>
    ''' <param name="pSMAPManagProps">SMAP Management properties to write</param>
    ''' <remarks></remarks>
    Public Sub WriteSMAPManagProps(ByVal pSMAPManagProps As SmapManagProperties)
        Me.WriteManagementProps(pSMAPManagProps, "None")
    End Sub

#Region " Private methods "

    ''' <summary>
    ''' Imports one file to target destination
    ''' </summary>
    ''' <param name="sNewFileName">Complete path to target destination</param>
    ''' <param name="pSMAPManagProps">SmapManagProperties object. If Nothing then nothing will be written in any property</param>
    ''' <param name="bCheckOrgConfig">Check importing file for organizer configuration.</param>
    ''' <param name="bRegisterToDB">Register file to map.</param>
    ''' <remarks></remarks>
    Private Sub ImportFile(ByVal sNewFileName As String, ByVal pSMAPManagProps As SmapManagProperties, ByVal bCheckOrgConfig As Boolean, ByVal bRegisterToDB As Boolean, ByVal eFileAttribute As SMAP6.Base.FileServer.FILE_ATTRIBUTE)
        ' The path from before the copy is used as the template name for SetByTemplate
        ' properties.
        Dim sFilePath As String = Me.FilePath
        Me.Copy(sNewFileName, True)

        ' The copy is made writable before its properties are changed. The requested attribute
        ' is applied only at the end, after properties and registration.
        FileServer.SetFileAttribute(Me.FilePath, FileServer.FILE_ATTRIBUTE.Normal)

        If pSMAPManagProps IsNot Nothing Then
            Me.WriteManagementProps(pSMAPManagProps, sFilePath)
        End If

        If bCheckOrgConfig Then
            Dim pOrgReader As New SMAP6.Document.OrganizerReader()
            If Not Me.IsLink() Then
                pOrgReader.CheckSaveConfiguration(Me, New SMAP6.Document.FileDocument(Settings.GetDefaultOrganizerDoc(Me.FilePath)))
            Else
                ' Links are checked against the default SMAP link instead of the organizer
                ' document chosen for the file path.
                pOrgReader.CheckSaveConfiguration(Me, New SMAP6.Document.FileDocument(SMAP6.Base.Settings.DefaultSMAPLink))
            End If
            pOrgReader = Nothing
        End If

        If bRegisterToDB Then Me.Synchronize()

        FileServer.SetFileAttribute(Me.FilePath, eFileAttribute)
        If Not Me.IsLink() Then
            Cad.CadServer.CADMan.InheritFileStatus(Me.FilePath)
        Else
            FileServer.SetFileAttribute(Me.DisplayPath(), eFileAttribute)
        End If

    End Sub

    ''' <summary>
    ''' Changes status of document.
    ''' </summary>
    ''' <param name="sDestinationFileName">Name of the file which will be created as a copy of original file</param>
    ''' <param name="pSMAPManagProps">Management properties of file</param>
    ''' <param name="eFileAttribute">Attributes that will be applayod to the file</param>
    ''' <remarks></remarks>
    Private Sub ChangeStatusOfFile(ByVal sDestinationFileName As String, ByVal pSMAPManagProps As SmapManagProperties, ByVal eFileAttribute As SMAP6.Base.FileServer.FILE_ATTRIBUTE)
        ' The file is moved first so the properties are written at the destination. A failure
        ' while writing them is ignored so attributes and inherited status are still applied.
        Me.Move(sDestinationFileName)
        Try
            If Not pSMAPManagProps Is Nothing Then Me.WriteManagementProps(pSMAPManagProps, "None")
        Catch
        End Try

        FileServer.SetFileAttribute(Me.FilePath, eFileAttribute)
        If Not Me.IsLink() Then
            Cad.CadServer.CADMan.InheritFileStatus(Me.FilePath)
        Else
            FileServer.SetFileAttribute(Me.DisplayPath(), eFileAttribute)
        End If

    End Sub

    ''' <summary>
    ''' Writes SMAP Management properties.
    ''' </summary>
    ''' <param name="pSMAPManagProps">SMAP Management properties to write</param>
    ''' <param name="sTemplateFileName">Template file for adding file name of file</param>
    ''' <remarks>
    ''' The value of the property is depended on state of the property.
    ''' </remarks>
    Private Sub WriteManagementProps(ByVal pSMAPManagProps As SmapManagProperties, ByVal sTemplateFileName As String)
        ' Let Document reads its props
        If Not File_PropsLoaded Then File_ReadProps()
        Dim sVal As String
        For Each pSMAPManagProp As SmapManagProperty In pSMAPManagProps.SMAPManagementProperties
            Select Case pSMAPManagProp.State
                ' Properties in the KeepValue state are left as they are.
                Case SmapManagProperty.SMAPManagPropStates.KeepValue ' = nothing to write
                Case SmapManagProperty.SMAPManagPropStates.SetValue
                    Try
                        ' The old value is recorded when it can be read so SetValueByOldOne
                        ' can restore it. A missing property does not prevent the new value
                        ' from being created.
                        pSMAPManagProp.OldValue = Me.Properties.Custom(pSMAPManagProp.Name)
                    Catch ex As Exception
                    End Try
                    Me.Properties.NewCustom(pSMAPManagProp.Name, pSMAPManagProp.Value)
                Case SmapManagProperty.SMAPManagPropStates.ChangeValue
                    ' ChangeValue only changes an existing property. If reading or writing
                    ' throws, the property is skipped.
                    Try
                        pSMAPManagProp.OldValue = Me.Properties.Custom(pSMAPManagProp.Name)
                        Me.Properties.Custom(pSMAPManagProp.Name) = pSMAPManagProp.Value
                    Catch
                    End Try
                Case SmapManagProperty.SMAPManagPropStates.Delete
                    Me.Properties.DeleteCustom(pSMAPManagProp.Name)
                Case SmapManagProperty.SMAPManagPropStates.SetByNew
                    Me.Properties.NewCustom(pSMAPManagProp.Name, SMAP6.Base.FileServer.GetFileName(Me.FilePath))
                Case SmapManagProperty.SMAPManagPropStates.SetByTemplate
                    Me.Properties.NewCustom(pSMAPManagProp.Name, SMAP6.Base.FileServer.GetFileName(sTemplateFileName) & pSMAPManagProp.Suffix)
                Case SmapManagProperty.SMAPManagPropStates.SetByExtension
                    Me.Properties.NewCustom(pSMAPManagProp.Name, UCase(Me.DisplayExtension()))
                ' Numeric values are incremented, e.g. "3" becomes "4". A missing property is
                ' read as "-1" and becomes "0". A non-numeric value is replaced by the
                ' character after its first one, e.g. "A" becomes "B".
                Case SmapManagProperty.SMAPManagPropStates.Increase
                    Try
                        sVal = Me.Properties.Custom(pSMAPManagProp.Name)
                    Catch ex As Exception
                        sVal = "-1"
                    End Try
                    If IsNumeric(sVal) Then
                        Me.Properties.NewCustom(pSMAPManagProp.Name, CStr(Microsoft.VisualBasic.Val(sVal) + 1))
                    Else
                        Me.Properties.NewCustom(pSMAPManagProp.Name, CStr(Chr(Asc(Mid(sVal, 1, 1)) + 1)))
                    End If
            End Select
        Next
        ' Without WriteImmediately the changes stay in memory until the properties are written
        ' elsewhere.
        If pSMAPManagProps.WriteImmediately Then Me.File_WriteProps()
    End Sub

#End Region


#End Region

#Region "Links & Revision - version"

    ' Begin: Check out methods region

    ''' <summary>
    ''' Tests if all links are actual
    ''' </summary>
    ''' <returns>True if all of them are last version and revision (highest)</returns>
    ''' <remarks></remarks>
    Public Function AreAllLinksActual() As Boolean
        Me.DB_ReadAllLinks(False)
        Return areLinksAct(Me.Links)
    End Function

    ''' <summary>
    ''' Tests if all links are actual 
    ''' </summary>
    ''' <returns>True if all of them are last version and revision (highest)</returns>
    ''' <remarks></remarks>
    Public Function AmIActualWithLinks() As Boolean
        ' LasRev = 1 marks this document as the flagged last revision. Links are only checked
        ' when it is.
        Return (m_Row.LasRev = 1) AndAlso Me.AreAllLinksActual
    End Function

    ''' <summary>
    ''' Tests if all links are actual version and revision
    ''' </summary>
    ''' <param name="L">List of links to test</param>
    ''' <returns>True if all links files are actual</returns>
    ''' <remarks></remarks>
    Private Function areLinksAct(ByVal L As UserLinkArray) As Boolean

        ' The check is recursive and stops at the first link, at any depth, whose last
        ' revision is a different file.
        For Each ud As UserDocument In L
            If Not ud.GetLastRevision.FilePath = ud.FilePath Then Return False
            If ud.Links.Count > 0 Then
                If Not areLinksAct(ud.Links) Then Return False
            End If
        Next
        Return True
    End Function

    ' END: Check out methods region

    ''' <summary>
    ''' Gets last version of dokument. The highest version is taken.
    ''' </summary>
    ''' <returns>Last version instance of document for the parameter 'Me'</returns>
    ''' <remarks></remarks>
    Public Function GetLastVersion() As UserDocument
        ' Only DFT documents have versions resolved here. Any other extension returns the
        ' document itself.
        If Not Me.Extension.ToUpper = "DFT" Then Return Me
        Dim retVal As UserDocument
        Dim tmpUserDocs As UserDocArray


        ' The row is loaded from the database when there is no ID yet. A document unknown to
        ' the database is returned as is.
        If Me.ID <= 0 Then DB.DBDoc.GetDoc(FilePath, Me, SMAP6.Base.[Global].DocAll)
        If Me.ID <= 0 Then Return Me

        ' return Me if parentDoc is '#' and origDoc is '#'
        If m_Row.parentDoc = INVALID_FILENAME_CHAR And m_Row.origDoc = INVALID_FILENAME_CHAR Then
            Return Me
        End If

        If Not m_Row.origDoc = INVALID_FILENAME_CHAR Then
            retVal = New UserDocument
            ' With an origin set, the database picks the latest version within this document's
            ' revision.
            DB.DBDoc.rvGetLatestVersionORIG(CType(Me.Val(DOCATTRIB.o_ID_doc_orig), String), Me.Revision.ToInteger, retVal)
            If Not retVal.ID <= 0 Then Return retVal
            Return Me
        ElseIf Not m_Row.parentDoc = INVALID_FILENAME_CHAR Then
            tmpUserDocs = New UserDocArray
            Dim pOrig As UserDocument = rvGetOriginalDoc()
            If pOrig Is Nothing Then Return Me
            rvFillDocArray(pOrig.FileName, tmpUserDocs)
            If tmpUserDocs.Count = 0 Then Return Me
            ' The document itself and its original are added so the chain always includes
            ' both, even when the database query missed them.
            If Not tmpUserDocs.Contains(Me.ID) Then tmpUserDocs.Add(Me)
            If Not tmpUserDocs.Contains(pOrig.ID) Then tmpUserDocs.Add(pOrig)

            Dim maxVer As Integer = 0
            Dim newestIdx As Integer = -1
            For Each de As DictionaryEntry In tmpUserDocs
                pOrig = CType(de.Value, UserDocument)
                ' Only documents with the same revision are compared. With >= on ties, the
                ' last document met in iteration wins, e.g. two entries with version 3 give
                ' the one read later.
                If pOrig.Revision.ToInteger = Me.Revision.ToInteger AndAlso _
                        pOrig.Version.ToInteger >= maxVer Then
                    newestIdx = pOrig.ID
                    maxVer = pOrig.Version.ToInteger
                End If
            Next

            If newestIdx = -1 Then Return Me
            Return tmpUserDocs.Item(newestIdx)
        End If
    End Function

    Public Function GetLastRevision() As UserDocument
        Dim retVal As UserDocument
        Dim tmpUserDocs As UserDocArray

        If Me.ID <= 0 Then DB.DBDoc.GetDoc(FilePath, Me, SMAP6.Base.[Global].DocAll)
        If Me.ID <= 0 Then Return Me

        ' return Me if parentDoc is '#' and origDoc is '#'
        If m_Row.parentDoc = INVALID_FILENAME_CHAR And m_Row.origDoc = INVALID_FILENAME_CHAR Then
            Return Me
        End If

        If Not m_Row.origDoc = INVALID_FILENAME_CHAR Then
            retVal = New UserDocument
            ' With an origin set, the database picks the latest revision of the whole origin
            ' chain.
            DB.DBDoc.rvGetLatestRevisionORIG(CType(Me.Val(DOCATTRIB.o_ID_doc_orig), String), retVal)
            If Not retVal.ID <= 0 Then Return retVal
            Return Me
        ElseIf Not m_Row.parentDoc = INVALID_FILENAME_CHAR Then
            tmpUserDocs = New UserDocArray
            Dim pOrig As UserDocument = rvGetOriginalDoc()
            If pOrig Is Nothing Then Return Me
            rvFillDocArray(pOrig.FileName, tmpUserDocs)
            If tmpUserDocs.Count = 0 Then Return Me
            If Not tmpUserDocs.Contains(Me.ID) Then tmpUserDocs.Add(Me)
            If Not tmpUserDocs.Contains(pOrig.ID) Then tmpUserDocs.Add(pOrig)

            Dim maxVer As Integer = 0
            Dim maxRev As Integer = 0
            Dim newestIdx As Integer = 0
            For Each de As DictionaryEntry In tmpUserDocs
                pOrig = CType(de.Value, UserDocument)
                ' A higher revision wins; within the same revision the higher version wins.
                ' After an entry with revision 1 and version 5, an entry with revision 2 and
                ' version 0 is picked. On an exact tie the later entry wins.
                If pOrig.Revision.ToInteger > maxRev OrElse (pOrig.Revision.ToInteger = maxRev AndAlso pOrig.Version.ToInteger >= maxVer) Then
                    newestIdx = pOrig.ID
                    maxRev = pOrig.Revision.ToInteger
                    maxVer = pOrig.Version.ToInteger
                End If
            Next
            Return tmpUserDocs.Item(newestIdx)
        End If
    End Function

    ''' <summary>
    ''' Gets all revision with versions of document.
    ''' </summary>
    ''' <param name="online">If true then is returned online array</param>
    ''' <returns>User document array with all revision with versions of document.</returns>
    ''' <remarks></remarks>
    Public Function GetAllRevisionVersion(Optional ByVal online As Boolean = False) As UserDocArray
        Dim retVal As New UserDocArray(online)
        If Me.ID <= 0 Then DB.DBDoc.GetDoc(FilePath, Me, SMAP6.Base.[Global].DocAll)
        If Me.ID <= 0 Then
            retVal.Add(Me)
            Return retVal
        End If

        ' With neither origin nor parent set, an empty array is returned and the document
        ' itself is not added.
        If Not Me.m_Row.origDoc = INVALID_FILENAME_CHAR Then
            Dim pRevVer As New UserDocument
            DB.DBDoc.rvGetAllRevVerbyORIG(m_Row.origDoc, retVal)
            Return retVal
        Else
            If Not m_Row.parentDoc = INVALID_FILENAME_CHAR Then
                Dim pOrig As UserDocument = rvGetOriginalDoc()
                If pOrig Is Nothing Then
                    retVal.Add(Me)
                End If
                rvFillDocArray(pOrig.FileName, retVal)
                If Not retVal.Contains(Me.FilePath) Then retVal.Add(Me)
                If Not retVal.Contains(pOrig.ID) Then retVal.Add(pOrig)
                Return retVal
            Else
                Return retVal
            End If
        End If
    End Function

    ''' <summary>
    ''' Sorts given array by revision and version of documents
    ''' </summary>
    ''' <param name="userDocs">Array of documents to be sorted </param>
    ''' <returns> Sorted array of user documents </returns>
    ''' <remarks></remarks>
    Public Shared Function SortByRevisionVersion(ByVal userDocs As UserDocArray) As UserDocument()
        ' A Nothing array gives Nothing rather than an empty result.
        If userDocs Is Nothing Then
            Exit Function
        End If
        Dim result(userDocs.Count - 1) As UserDocument, counter As Integer = 0

        For Each de As DictionaryEntry In userDocs
            result(counter) = CType(de.Value, UserDocument)
            counter += 1
        Next

        ' The result is sorted in ascending order, so the newest revision and version end up
        ' last, e.g. (1,2), (2,0), (2,1).
        Array.Sort(result, rvcComparer)
        Return result
    End Function

    ''' <summary>
    ''' Documents are compared by revision first and by version only when revisions are equal.
    ''' </summary>
    Protected Class RVComparer
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim first As UserDocument = CType(x, UserDocument)
            Dim second As UserDocument = CType(y, UserDocument)

            Dim result As Integer = first.Revision.CompareTo(second.Revision)
            If result = 0 Then
                Return first.Version.CompareTo(second.Version)
            End If
            Return result
        End Function
    End Class
    Shared rvcComparer As New RVComparer

    ''' <summary>
    ''' Fills the array recursively with documents derived from the given parent file
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <param name="c"></param>
    ''' <remarks></remarks>
    Private Sub rvFillDocArray(ByVal filename As String, ByRef c As UserDocArray)
        Dim pDocs As UserDocArray
        Dim pDoc As UserDocument

        pDocs = New UserDocArray
        ' Children are found by their parent file name and followed depth-first. If adding one
        ' child or walking below it throws, that branch is skipped and the others continue.
        DB.DBDoc.rvGetDocsByPARENT(filename, pDocs)
        For Each de As DictionaryEntry In pDocs
            pDoc = CType(de.Value, UserDocument)
            Try
                c.Add(pDoc)
                rvFillDocArray(pDoc.FileName, c)
            Catch ex As Exception
            End Try
        Next
    End Sub

    Protected Sub rvCheckMyLastRev()
        Dim pORGfilename As String
        Dim pPARfilename As String
        Dim pDs As New DataSet
        Dim pdsRev As New DataSet

        If Me.ID <= 0 Then DB.DBDoc.GetDoc(FilePath, Me, SMAP6.Base.[Global].DocAll)
        If Me.ID <= 0 Then Exit Sub

        pORGfilename = m_Row.origDoc
        pPARfilename = m_Row.parentDoc

        If pORGfilename <> INVALID_FILENAME_CHAR Then
            pDs = SMAP6.Base.DB.DBDoc.rvGetDocsByORIG(pORGfilename)
            For i As Integer = 0 To pDs.Tables(0).Rows.Count - 1
                ' Only row 0 is flagged as the last revision and every other row is cleared,
                ' so the row order returned by rvGetDocsByORIG decides which document counts
                ' as latest.
                DB.DBDoc.rvSetLastRev(CInt(pDs.Tables(0).Rows(i)("Id_doc")), (i = 0))
            Next
        ElseIf Not m_Row.parentDoc = INVALID_FILENAME_CHAR Then
            Dim docs As New UserDocArray
            Dim pOrig As UserDocument

            pOrig = rvGetOriginalDoc()

            rvFillDocArray(pOrig.FileName, docs)

            If Not docs.Contains(Me.ID) Then docs.Add(Me)
            If Not docs.Contains(pOrig.ID) Then docs.Add(pOrig)

            Dim maxVer As Integer = 0
            Dim maxRev As Integer = 0
            Dim newestID As Integer = 0

            For Each de As DictionaryEntry In docs
                pOrig = CType(de.Value, UserDocument)
                ' This uses the same selection rule as GetLastRevision, so a document's
                ' last-revision flag agrees with what GetLastRevision returns for the same
                ' chain.
                If pOrig.Revision.ToInteger > maxRev OrElse (pOrig.Revision.ToInteger = maxRev AndAlso pOrig.Version.ToInteger >= maxVer) Then
                    newestID = pOrig.ID
                    maxRev = pOrig.Revision.ToInteger
                    maxVer = pOrig.Version.ToInteger
                End If
            Next

            For Each de As DictionaryEntry In docs
                pOrig = CType(de.Value, UserDocument)
                If Not pOrig.ID = newestID Then
                    DB.DBDoc.rvSetLastRev(pOrig.ID, False)
                    ' The in-memory state is updated alongside the database flag so loaded
                    ' instances agree with the stored last-revision flag.
                    pOrig.Val(DOCATTRIB.m_state) = 0
                Else
                    DB.DBDoc.rvSetLastRev(pOrig.ID, True)
                    pOrig.Val(DOCATTRIB.m_state) = 1
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Gets the original document of the revision chain
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function rvGetOriginalDoc() As UserDocument
        ' ak nema definovane ziadne premenne, vraciam Nothing
        If m_Row.parentDoc = INVALID_FILENAME_CHAR And m_Row.origDoc = INVALID_FILENAME_CHAR Then Return Nothing

        ' ak mam definovane pole origDoc, vyplnam a vraciam tento adresar, ak je korektne naplneny, inak vraciam Nothing
        If Not m_Row.origDoc = INVALID_FILENAME_CHAR Then
            Dim pOrig As New UserDocument
            ' With an origin set, the original is the latest revision of that origin, or
            ' Nothing if the database has none.
            DB.DBDoc.rvGetLatestRevisionORIG(m_Row.origDoc, pOrig)
            If pOrig.ID > 0 Then
                Return pOrig
            Else
                Return Nothing
            End If
        End If

        ' ak mam vyplneny iba parentDoc, postupne prebijam az kym sa nedostanem na nulu
        Dim pAct As UserDocument = Me, pNext As UserDocument, poslID As Integer = -1
        Dim ik As Boolean = True
        While ik
            pNext = New UserDocument

            ' Parents are looked up by file name without extension. The walk ends at the first
            ' document whose parent is not in the database.
            DB.DBDoc.rvGetDocByFilename(FileServer.GetFileNameWithoutExtension(pAct.m_Row.parentDoc), pNext)
            If pNext.ID <= 0 Then
                Return pAct
            Else
                ' The walk stops and returns this document when it comes back to itself or
                ' meets the same parent twice in a row, so a self-referencing parent cannot
                ' loop forever.
                If pNext.ID = Me.ID Then Return Me
                If pNext.ID = poslID Then Return Me
                pAct = pNext
                poslID = pNext.ID
                pNext = Nothing
            End If
        End While
    End Function

#End Region
End Class
