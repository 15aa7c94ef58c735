Imports System.ComponentModel
Imports SMAP6
Imports SMAP6.Base
Imports SMAP6.Base.Cad.CadServer

Partial Public Class FileDocument
    Inherits Document
    Implements SMAP6.Base.I_LinkHolder

    Shared Sub New()
        ' The path is built from the application startup folder. ncf_SetDefLink uses it when a
        ' link file cannot be found.
        NCFLink = FileServer.BuildPath(System.Windows.Forms.Application.StartupPath, CADMan.LNKTemplate)
    End Sub

    Public Event LinkRead(sender As I_Link)

    ''' <summary>
    ''' Check if the current document is a link.
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Function IsLink() As Boolean
        Return m_NCF
    End Function

#Region "Exceptions"
    Public Class CannotReadPropertiesException
        Inherits SMAP6.MultiLangException
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    Public Class NCFCannotResolveException
        Inherits SMAP6.MultiLangException
        Public Sub New(file As String)
            MyBase.New(file)
        End Sub
        Public Sub New()
            MyBase.New()
        End Sub
    End Class
#End Region


#Region "FilePath"

    <Browsable(False)>
    Public Overrides Property FilePath As String
        Get
            Return MyBase.FilePath
        End Get
        Set(value As String)
            MyBase.FilePath = value
            ' Because the parameterless constructor sets this marker path, the checks below are
            ' skipped for it, so no link reset and no resolution happen. The check reads FilePath
            ' after the base assignment, not the raw value.
            If (FilePath = "@#$%^&\\\\\$%//") Then
                Exit Property
            End If

            'reset the NCF indicator le nouveau document
            m_NCF = False
            ' An empty path leaves the document marked as not a link, without any extension check.
            If value = "" Then Exit Property

            Dim b As Boolean = CADMan.IsExtensionSupported(Extension)

            ' a link is the IPT fails because it is not accepted by the cad dev
            If (Not b) Then
                ' Any extension that CADMan does not support is treated as a link file. During an
                ' update the resolution is skipped, and EndUpdate rebuilds the display path from
                ' the existing m_Row.LinkFN instead.
                m_NCF = True
                'resolve the link.
                If m_DuringUpdate = False Then
                    ResolveNCF(value)
                End If
            End If
        End Set
    End Property

    <Browsable(False)>
    Public Overrides Property ID As Integer
        Get
            Return MyBase.ID
        End Get
        Set(value As Integer)
            MyBase.ID = value
        End Set
    End Property

    ''' <summary>
    ''' Links a link file to its data part, or a data part to its link file. Throws
    ''' NCFCannotResolveException when no partner file is found in the same folder, or when the name
    ''' has neither prefix.
    ''' </summary>
    Protected Overridable Sub ResolveNCF(val As String)
        'this is an issue, if the link exists only this will save us.
        Dim p As String = FileServer.GetParentFolderName(val)

        'check that a datapart exists
        ' --> I am adding a link type for NCF files created in SAF
        '     where the DM has already been updated to an SE - UPDATED DM
        '     maybe it's better to rename the function NCFSE_resolve  less impact on code
        Dim resolved() As String
        Select Case Extension.ToUpper()
            Case NCFExt.ToUpper()
                ' The data part is searched by swapping the prefix and matching any extension.
                ' Only the first match is used.
                If FileNameWE.StartsWith(LNKPrefix) Then
                    ' Get DATA part
                    resolved = FileServer.GetFiles(p, (FileNameWE & ".*").Replace(LNKPrefix, DATPrefix))

                    ' There must ALWAYS be at least one
                    If resolved.Length = 0 Then
                        ' The link flag is cleared before throwing, so a failed resolution leaves
                        ' the document treated as a plain file.
                        m_NCF = False
                        Throw New NCFCannotResolveException(val)
                    End If

                    'this is our data, BUT we need full path to check extension.
                    m_Row.LinkFN = FileServer.GetFileName(resolved(0))
                    'read filepath to set the value set ncflink before
                    CreateNCFDisplayPath()
                Else ' the file does not contain lnk
                    m_NCF = False
                    'This file is not an NCF
                End If
            ' If the extension is unsupported and is not the link extension, the file must be a
            ' data part. Otherwise it cannot be opened at all.
            Case Else ' not NCF check if this file is the DATA part of a GTW file
                If FileNameWE.StartsWith(DATPrefix) Then
                    ' Get Link Part aka '.lnk file
                    resolved = FileServer.GetFiles(p, (FileNameWE & ".*").Replace(DATPrefix, LNKPrefix))

                    'the data part cannot be resolved this means something has gone wrong we throw an exception
                    If resolved.Length = 0 Then Throw New NCFCannotResolveException(val)

                    ' This re-enters the FilePath setter with the link file, which runs this
                    ' method again through the link branch and sets LinkFN.
                    FilePath = resolved(0)
                Else
                    'This file cannot be resolved and will not be accessible from SMAP6
                    Throw New NCFCannotResolveException(val)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Load when the link is empty
    ''' </summary>
    Protected Sub ncf_SetDefLink()
        ' This is used to set up the LINK if the LNK cannot be found for this NCF
        ' This does not set up the resolved real path
        ' Replace the value of NCFDisplayPath with the value in Row.FilePath
        Dim olddisplaypath As String
        ' The current path is captured before the row path is replaced with the template link
        ' path.
        olddisplaypath = FilePath

        ' Set up the LNK path in row.filename file.ext file.lnk
        m_Row.Filepath = NCFLink
        m_FilenameWE = FileServer.GetFileNameWithoutExtension(CADMan.LNKTemplate)
        m_Ext = NCFExt

        ' Set up ncf Display path
        m_NCFdisplayPath = olddisplaypath
    End Sub
    Protected Sub CreateNCFDisplayPath()
        ' For example, a link in C:\jobs\ with LinkFN "part.ext" gives C:\jobs\part.ext. LinkFN
        ' must be set before this runs.
        m_NCFdisplayPath = FileServer.BuildPath(FileServer.GetParentFolderName(FilePath), m_Row.LinkFN)
    End Sub

    ''' <summary>
    ''' Returns the file path to use in SMAP! APIs
    ''' </summary>
    ''' <returns>filepath</returns>
    Public Overrides Function DisplayPath() As String
        ' For a link the visible file is its data part. For any other file it is the file itself.
        If m_NCF Then
            Return m_NCFdisplayPath
        End If

        Return FilePath
    End Function

    ''' <summary> Returns the offical extension of displaypath</summary>
    Public Overrides Function DisplayExtension() As String
        If m_NCF Then
            Return FileServer.GetExtensionName(DisplayPath)
        End If

        Return Extension
    End Function

    ''' <summary> Returns the file name of displaypath</summary>
    Public Overrides Function DisplayFileName() As String
        If m_NCF Then
            Return m_Row.LinkFN
        End If
        Return FileName
    End Function


    Public Overrides Function DisplayFileNameWE() As String
        If m_NCF Then
            Return FileServer.GetFileNameWithoutExtension(m_Row.LinkFN)
        End If
        Return FileNameWE
    End Function
#End Region

    ''' <summary> Ends the update and rebuilds the display path of a link </summary>
    Overrides Sub EndUpdate()
        MyBase.EndUpdate()
        'reset
        If m_NCF Then CreateNCFDisplayPath()
    End Sub

#Region "FileProperties"
    Protected m_FilePropsloaded As Boolean = False

    Public Property File_PropsLoaded() As Boolean
        Get
            Return Me.m_FilePropsloaded
        End Get
        Set(ByVal Value As Boolean)
            Me.m_FilePropsloaded = Value
        End Set
    End Property

    Public Overridable Function File_ReadProps(Optional bOnlySupported As Boolean = True) As Boolean
        ' A document that is active in CAD is always read again and ignores the loaded flag. From
        ' a file, properties are read once until File_PropsLoaded is set back to False. Virtual
        ' properties are added even when ReadAllProps returns False.
        If m_CadActDoc Then
            'Replace properties by props from active cad
            m_FilePropsloaded = CADMan.ReadAllProps(Me.Properties, bOnlySupported)
        Else
            'Replace properties by props from the file
            If Not m_FilePropsloaded Then
                m_FilePropsloaded = CADMan.ReadAllProps(Me.Properties, Me.FilePath, bOnlySupported)
                LoadVirtualProps(True)
            End If

        End If

        Return m_FilePropsloaded
    End Function

    ''' <summary>
    ''' Updates the virtual properties in the collection
    ''' </summary>
    Public Sub ReloadVirtualProps()
        LoadVirtualProps(False)
    End Sub

    ''' <summary>
    ''' Adds the virtual properties to the collection (only the first time)
    ''' </summary>
    Protected Sub LoadVirtualProps(create As Boolean)
        Dim d As Date

        If create Then
            '1 Add SubFile Name
            Try
                ' Every Add has its own Try, so a failed entry is ignored and does not stop the
                ' ones after it.
                Me.Properties.Add(New ValueDef(FileServer.GetFileName(Me.FilePath), Cache.StdProperties.VirtualStartPos + 1))
            Catch
            End Try

            '2 Add SubFile Extension
            Try
                Me.Properties.Add(New ValueDef(Me.Extension.ToUpper(), Cache.StdProperties.VirtualStartPos + 2))
            Catch
            End Try

            '4 Add SubFile CreateDate
            d = FileServer.GetFileTime(Me.FilePath, FileServer.FILE_TIME.FT_CREATE)
            ' The round trip through the short date string cuts the time to midnight. For example,
            ' 14:35 becomes 00:00 on the same day. The stored value is the file-time tick count of
            ' that midnight.
            d = d.Parse(d.ToShortDateString)
            Try
                Me.Properties.Add(New ValueDef(d.ToFileTimeUtc.ToString(), Cache.StdProperties.VirtualStartPos + 4))
            Catch
            End Try

            '6 Add SubFile LastAccessDate
            d = FileServer.GetFileTime(Me.FilePath, FileServer.FILE_TIME.FT_LASTACCESS)
            d = d.Parse(d.ToShortDateString)
            Try
                Me.Properties.Add(New ValueDef(d.ToFileTimeUtc.ToString(), Cache.StdProperties.VirtualStartPos + 6))
            Catch
            End Try

            '5 Add SubFile ChangeDate
            d = FileServer.GetFileTime(Me.FilePath, FileServer.FILE_TIME.FT_LASTWRITE)
            d = d.Parse(d.ToShortDateString)
            Try
                Me.Properties.Add(New ValueDef(d.ToFileTimeUtc.ToString(), Cache.StdProperties.VirtualStartPos + 5))
            Catch
            End Try
        Else
            '1 Add SubFile Name
            Try
                Me.Properties.Virtual(SMAP6.Base.VIRTUAL_ID.vcFILE_NAME) = Me.FileName
            Catch
            End Try

            '2 Add SubFile Extension
            Me.Properties.Virtual(SMAP6.Base.VIRTUAL_ID.vcFILE_EXT) = Me.Extension

            '4 Add SubFile CreateDate
            d = FileServer.GetFileTime(Me.FilePath, FileServer.FILE_TIME.FT_CREATE)
            d = d.Parse(d.ToShortDateString)
            Try
                Me.Properties.Virtual(SMAP6.Base.VIRTUAL_ID.vcFILE_CREATEDATE) = d.ToFileTimeUtc.ToString()
            Catch
            End Try

            '6 Add SubFile LastAccessDate
            d = FileServer.GetFileTime(Me.FilePath, FileServer.FILE_TIME.FT_LASTACCESS)
            d = d.Parse(d.ToShortDateString)
            Try
                Me.Properties.Virtual(SMAP6.Base.VIRTUAL_ID.vcFILE_ACCESSDATE) = d.ToFileTimeUtc.ToString()
            Catch
            End Try

            '5 Add SubFile ChangeDate
            d = FileServer.GetFileTime(Me.FilePath, FileServer.FILE_TIME.FT_LASTWRITE)
            d = d.Parse(d.ToShortDateString)
            Try
                Me.Properties.Virtual(SMAP6.Base.VIRTUAL_ID.vcFILE_CHANGEDATE) = d.ToFileTimeUtc.ToString()
            Catch
            End Try
        End If
    End Sub

    Public Overridable Function File_WriteProps() As Boolean

        If m_CadActDoc Then
            ' An active CAD document is written through the open session, and any other document
            ' through its file path.
            Return CADMan.WriteAllProps(Me.Properties, True)
        Else
            Return CADMan.WriteAllProps(Me.FilePath, Me.Properties, True, False)
        End If


    End Function


#End Region

#Region "Constructors"
    Public Sub New(aFilePath As String)
        MyBase.New(aFilePath)
        m_FilePropsloaded = False
    End Sub

    Public Sub New(aFilePath As String, PropDef As SMAP6.Base.I_PropArray)
        MyBase.New(aFilePath, PropDef)
        m_FilePropsloaded = False
    End Sub

    Public Sub New(PropDef As SMAP6.Base.I_PropArray)
        MyBase.New(PropDef)
        m_FilePropsloaded = False
    End Sub

    Public Sub New()
        MyBase.New("@#$%^&\\\\\$%//")
        m_FilePropsloaded = False
    End Sub
#End Region
    ''' <summary>
    ''' Copy doc and all related NativeCad document.
    ''' </summary>
    ''' <param name="newPath"></param>
    Public Function Copy(newPath As String, bChangeLoc As Boolean) As Boolean
        If Not m_CadActDoc Then
            Dim s As String
            'Copy File in savespla
            CADMan.im_Copy_file(Me.FilePath, newPath)
            'Check if there is a part data to copy
            s = FileServer.GetFileNameWithoutExtension(newPath)
            If m_NCF Then
                ' Substring(4) drops exactly four characters, so this yields DATPrefix plus the
                ' rest of the name only when LNKPrefix is four characters long. If the new name
                ' lacks the prefix, the data part is copied under that name with its display extension.
                If s.StartsWith(Me.LNKPrefix) Then s = Me.DATPrefix & s.Substring(4)
                s = s & "." & Me.DisplayExtension()
                CADMan.im_Copy_file(Me.DisplayPath, FileServer.BuildPath(FileServer.GetParentFolderName(newPath), s))
            End If
            If bChangeLoc Then
                ' The copy gets ID -1 before its path is changed.
                Me.ID = -1
                'Update FilePath name  this will rebuild the filename in the m_row as well
                If m_NCF AndAlso s.StartsWith(Me.DATPrefix) Then m_Row.LinkFN = s
                Me.FilePath = newPath
                Me.LoadVirtualProps(False)
            End If
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Move doc and related NativeCad document.
    ''' </summary>
    ''' <param name="newPath"></param>
    ''' <remarks>Delete Files in savespla also</remarks>
    Public Function Move(newPath As String) As Boolean
        If Not m_CadActDoc Then
            'Check if the file disp path is locked(only if ncf)
            'if the extension are not equal it could potentially be
            If FileServer.IsLocked(Me.DisplayPath) OrElse FileServer.IsLocked(Me.FilePath) Then Throw New Exception("Cannot move file - file is locked!")

            'Move File in savespla
            CADMan.im_Move_file(Me.FilePath, newPath)

            'Check if there is a part data to move
            Dim s As String = FileServer.GetFileNameWithoutExtension(newPath)
            If m_NCF Then
                ' DisplayPath still returns the old data path here, because m_NCFdisplayPath is
                ' only rebuilt by CreateNCFDisplayPath. So the source of the move is the old
                ' location.
                If s.StartsWith(Me.LNKPrefix) Then m_Row.LinkFN = Me.DATPrefix & s.Substring(4) & "." & Me.DisplayExtension()
                CADMan.im_Move_file(Me.DisplayPath, FileServer.BuildPath(FileServer.GetParentFolderName(newPath), Me.Val(Base.DOCATTRIB.DM_LinkFileName)))
            End If
            ' Setting the path last makes the setter resolve the data part again in the new
            ' folder.
            Me.FilePath = newPath
            Me.LoadVirtualProps(False)
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Delete doc and related NativeCad document.
    ''' </summary>
    ''' <remarks>Delete Files in savespla also</remarks>
    Public Function Delete() As Boolean
        If Not m_CadActDoc Then
            CADMan.DeleteFile(Me.FilePath)
            ' The data part is deleted only for links. For other files DisplayPath is the file
            ' already deleted above.
            If m_NCF Then FileServer.DeleteFile(Me.DisplayPath, True)
            Return True
        End If

        Return False
    End Function

#Region "Links"
    Protected Overridable Function GetNewArray() As Base.I_DocArray
        Return New FileDocArray()
    End Function
    Protected Overridable Function GetLinkArray() As Base.I_LinkArray
        Return New LinkArray()
    End Function
    Protected Overridable Function GetNewDPArray() As Base.I_DocArray
        Return New FileDisplayArray
    End Function

    Dim m_Links As SMAP6.Base.I_LinkArray
    Public ReadOnly Property Links() As SMAP6.Base.I_LinkArray Implements SMAP6.Base.I_LinkHolder.Links
        Get
            ' A newly created array is empty, so both loaded flags are reset to match it.
            If m_Links Is Nothing Then
                m_Links = GetLinkArray()
                m_LinksLoadedAll = False
                m_LinksLoadedMain = False
            End If
            Return m_Links
        End Get
    End Property

    Dim m_InterPLinks As SMAP6.Base.I_LinkArray
    ReadOnly Property InterPLinks() As SMAP6.Base.I_LinkArray Implements SMAP6.Base.I_LinkHolder.InterPLinks
        Get
            If m_InterPLinks Is Nothing Then m_InterPLinks = GetLinkArray()
            Return m_InterPLinks
        End Get
    End Property

    Public Delegate Sub MissingLinkEventHandler(ByVal d As Base.I_Document, ByVal missing As String, ByRef Abort As Boolean)
    Public Shared Event MissingLink As MissingLinkEventHandler

    Protected Sub OnMissingLink(ByVal d As Base.I_Document, ByVal missing As String, ByRef Abort As Boolean)
        RaiseEvent MissingLink(d, missing, Abort)
    End Sub

    Public Function File_ReadMainLinks(Optional bUseAbsolutePath As Boolean = False) As Integer
        ' Returns 0 for unsupported files, for active CAD documents, and when a missing link
        ' aborts.
        If Not CADMan.IsExtensionSupported(DisplayExtension()) Then
            ' unsupported file
            Exit Function
        End If

        If m_LinksLoadedMain Then Return Me.Links.Count()

        Me.Links.Clear()
        Me.InterPLinks.Clear()

        Dim bAbort As Boolean = False

        If Not m_CadActDoc Then

            CADMan.rvmGetMainLinks(Me, False, bUseAbsolutePath, Nothing)

            ' On abort m_LinksLoadedMain stays False, so the next call reads the links again.
            If (ChecklnkExist(Links)) Then Exit Function
            If (ChecklnkExist(InterPLinks)) Then Exit Function
            m_LinksLoadedMain = True

            Return Me.Links.Count
        End If
    End Function


    ''' <summary>
    ''' Returns True only when a MissingLink handler asked to abort, not when all links exist. Each
    ''' missing file raises the event, and the loop stops at the first abort.
    ''' </summary>
    Public Function ChecklnkExist(ByVal il As Base.I_LinkArray) As Boolean

        Dim ildp As Base.I_DocDisplay
        Dim bAbort As Boolean

        ' The cast requires the concrete LinkArray. Any other I_LinkArray implementation throws
        ' InvalidCastException.
        For Each ildp In DirectCast(il, LinkArray)

            If Not FileServer.FileExists(ildp.DisplayPath()) Then
                ' File does not exist
                'Raise event
                OnMissingLink(Me, ildp.DisplayPath(), bAbort)

                If bAbort Then
                    Return True
                End If
            End If

        Next

        Return False
    End Function

    Public Sub File_ReadAllLinks(ByRef GlobaImportColl As Base.I_DocArray, ByVal mainAsmColl As System.Collections.Specialized.StringCollection, ByRef bAbort As Boolean, bForceRead As Boolean, ByVal UseDisplayP As Boolean)

        If Not CADMan.IsExtensionSupported(DisplayExtension()) Then
            ' unsupported file
            Exit Sub
        End If


        If Not m_CadActDoc Then
            If (m_LinksLoadedAll And Not bForceRead) Then Exit Sub

            Me.Links.Clear()
            Me.InterPLinks.Clear()


            CADMan.rvmGetMainLinks(Me, False, False, GlobaImportColl)

            If (ChecklnkExist(Links)) Then bAbort = True : Exit Sub
            If (ChecklnkExist(InterPLinks)) Then bAbort = True : Exit Sub

            m_LinksLoadedMain = True

            fr_ReadLinkedLinks(Links, GlobaImportColl, bAbort, bForceRead, mainAsmColl, UseDisplayP)

            fr_ReadLinkedLinks(InterPLinks, GlobaImportColl, bAbort, bForceRead, mainAsmColl, UseDisplayP)

            m_LinksLoadedAll = True
        End If

    End Sub

    Public Sub File_ReadAllLinks(Optional bForceRead As Boolean = False)

        If Not CADMan.IsExtensionSupported(DisplayExtension()) Then
            ' unsupported file
            Exit Sub
        End If

        Dim bAbort As Boolean

        If Not m_CadActDoc Then
            If (m_LinksLoadedAll And Not bForceRead) Then Exit Sub

            Me.Links.Clear()
            Me.InterPLinks.Clear()

            ' The root document is seeded into the collection so that links pointing back to it
            ' resolve to this instance.
            Dim GlobaImportColl As Base.I_DocArray = GetNewDPArray()
            GlobaImportColl.Add(Me)
            Dim mainAsmColl As System.Collections.Specialized.StringCollection = New System.Collections.Specialized.StringCollection()

            CADMan.rvmGetMainLinks(Me, False, False, GlobaImportColl)

            If (ChecklnkExist(Links)) Then Exit Sub
            If (ChecklnkExist(InterPLinks)) Then Exit Sub

            m_LinksLoadedMain = True

            fr_ReadLinkedLinks(Links, GlobaImportColl, bAbort, bForceRead, mainAsmColl, True)

            fr_ReadLinkedLinks(InterPLinks, GlobaImportColl, bAbort, bForceRead, mainAsmColl, True)

            m_LinksLoadedAll = True
        End If

    End Sub

    Private Sub fr_ReadLinkedLinks(ByVal iL As Base.I_LinkArray, ByVal GlobaImportColl As Base.I_DocArray, ByRef bAbort As Boolean, ByVal bforceread As Boolean, ByVal mainAsmColl As System.Collections.Specialized.StringCollection, ByVal bUseDisplayP As Boolean)
        Dim i As Integer

        For i = 0 To iL.Count - 1
            If bAbort Then Exit For

            Dim pathtoUse As String
            Dim sDoc As FileDocument

            If bUseDisplayP Then
                pathtoUse = DirectCast(iL(i), Base.I_DocDisplay).DisplayPath
                ' The linked document must already be in GlobaImportColl under this key, whether
                ' that is the display path or the file path.
                sDoc = DirectCast(GlobaImportColl(pathtoUse), FileDocument)
            Else
                pathtoUse = iL(i).FilePath
                sDoc = DirectCast(GlobaImportColl(pathtoUse), FileDocument)
            End If


            ' mainAsmColl records every file already visited, so shared or circular links are read
            ' only once per top-level call.
            If Not mainAsmColl.Contains(sDoc.FilePath) Then
                mainAsmColl.Add(sDoc.FilePath)

                sDoc.File_ReadAllLinks(GlobaImportColl, mainAsmColl, bAbort, bforceread, bUseDisplayP)
            End If

        Next
    End Sub

    Public Sub File_WriteMainLinks(Optional ByVal createRM As Boolean = True)
        ' With no links, nothing is written and the RM application is not started.
        If Me.Links.Count = 0 And Me.InterPLinks.Count = 0 Then
            Exit Sub
        End If
        If Not m_CadActDoc Then
            ' Passing createRM False lets a caller keep one RM session open across several writes.
            If createRM Then CADMan.rvmStartRMApp()
            CADMan.rvmSaveMainLinks(Me)
            If createRM Then CADMan.rvmStopRMApp()
        End If
    End Sub

#End Region
#Region "Place"

    ''' <summary>
    ''' Place drawing
    ''' </summary>
    Public Function CAD_Place(embed As Boolean, simplify As Boolean) As Boolean
        ' A document built by the parameterless constructor has no real file to place.
        If (Me.FilePath = "@#$%^&\\\\\$%//") Then
            Return False
        End If
        If Me.StatusID = 0 Then
            Return False
        End If
        CADMan.pf_Place(FilePath, embed, simplify, Settings.SMAPFolder)
        Return True
    End Function

    ''' <summary>
    ''' Does the file AND the nativecad part exists
    ''' </summary>
    ''' <returns>Bool</returns>
    Public Function FileExists() As Boolean
        ' For a link, both the link file and its data part must exist.
        If Not FileServer.FileExists(FilePath) OrElse Not FileServer.FileExists(DisplayPath()) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary> Does the document contains a variant property value </summary>
    Public ReadOnly Property HasVariant As Boolean
        Get
            For Each x As PropValTwin In Properties
                If x.SmapTyp = PROP_CLASS.PRP_VARIANT Then Return True
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property DisplayPathText As String
        Get
            Return Base.FileServer.GetDisplayPath(DisplayPath)
        End Get
    End Property
#End Region


End Class
