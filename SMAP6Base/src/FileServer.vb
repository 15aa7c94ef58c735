Imports System.IO
Imports System.Drawing.Imaging

''' <summary>
''' Path and file functions over System.IO. Paths may use "\" or "/"; both separate folders.
''' The calls of the managed store (check in/out, download, upload) work on the local path: a
''' document of the store is the file at that path.
''' </summary>
Public Module FileServer

    Public Enum FILE_ATTRIBUTE
        [ReadOnly] = FileAttributes.ReadOnly
        Normal = FileAttributes.Normal
    End Enum

    Public Enum FILE_TIME
        FT_CREATE = 0
        FT_LASTACCESS = 1
        FT_LASTWRITE = 2
    End Enum

    ''' <summary>Where a file lies in the review cycle of the store.</summary>
    Public Enum FileSMAPLocations
        Working = 0
        Out = 1
        Engineering = 2
        Review1 = 3
        Review2 = 4
        Review3 = 5
        FromOut = 6
        FromEngineering = 7
        Done = 8
        Unknown = 9
    End Enum

    Private ReadOnly Separators() As Char = {"\"c, "/"c}

#Region " Path text "
    Public Function BuildPath(ByVal folder As String, ByVal name As String) As String
        If String.IsNullOrEmpty(folder) Then Return name
        If String.IsNullOrEmpty(name) Then Return folder
        Return TrimSlashRight(folder) & Path.DirectorySeparatorChar & name.TrimStart(Separators)
    End Function

    Public Function TrimSlashRight(ByVal p As String) As String
        Return If(p, "").TrimEnd(Separators)
    End Function

    ''' <summary>Removes separators at both ends.</summary>
    Public Function TrimSlash(ByVal p As String) As String
        Return If(p, "").Trim(Separators)
    End Function

    Public Function GetFileName(ByVal p As String) As String
        Dim s As String = TrimSlashRight(p)
        Return s.Substring(s.LastIndexOfAny(Separators) + 1)
    End Function

    Public Function GetFileNameWithoutExtension(ByVal p As String) As String
        Dim n As String = GetFileName(p)
        Dim i As Integer = n.LastIndexOf("."c)
        If i < 0 Then Return n
        Return n.Substring(0, i)
    End Function

    ''' <summary>The extension without the dot, "" when there is none.</summary>
    Public Function GetExtensionName(ByVal p As String) As String
        Dim n As String = GetFileName(p)
        Dim i As Integer = n.LastIndexOf("."c)
        If i < 0 Then Return ""
        Return n.Substring(i + 1)
    End Function

    ''' <summary>The name with the extension ext (with or without its dot) appended.</summary>
    Public Function AddExtension(ByVal name As String, ByVal ext As String) As String
        If String.IsNullOrEmpty(ext) Then Return name
        Return name & "." & ext.TrimStart("."c)
    End Function

    Public Function GetParentFolderName(ByVal p As String) As String
        Dim s As String = TrimSlashRight(p)
        Dim i As Integer = s.LastIndexOfAny(Separators)
        If i < 0 Then Return ""
        Return s.Substring(0, i)
    End Function

    ''' <summary>Writes every separator as "\" and joins repeated ones (keeping a leading "\\").</summary>
    Public Function RepairPath(ByVal p As String) As String
        If p Is Nothing Then Return ""
        Dim s As String = p.Replace("/"c, "\"c)
        Dim lead As String = If(s.StartsWith("\\"), "\\", "")
        s = s.Substring(lead.Length)
        While s.Contains("\\")
            s = s.Replace("\\", "\")
        End While
        Return lead & s
    End Function

    ''' <summary>A category or norm name as a path part: characters no file name can hold become "_".</summary>
    Public Function PathFromNorm(ByVal norm As String, ByVal bTrim As Boolean) As String
        Dim s As String = If(norm, "")
        For Each c As Char In Path.GetInvalidFileNameChars.Concat(New Char() {"\"c, "/"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c})
            s = s.Replace(c, "_"c)
        Next
        If bTrim Then s = s.Trim(" "c, "."c)
        Return s
    End Function

    ''' <summary>
    ''' Throws ArgumentException unless part can be a file or folder name of minLen to maxLen
    ''' characters (maxLen 0: any length). With lang English only ASCII letters, digits and
    ''' "-_." may occur; with bNoSpace no blank either.
    ''' </summary>
    Public Sub ValidatePathPart(ByVal part As String, ByVal lang As Language, ByVal maxLen As Integer, ByVal minLen As Integer, ByVal bNoSpace As Boolean)
        If part Is Nothing OrElse part.Length < minLen Then Throw New ArgumentException("'" & part & "' < " & minLen)
        If maxLen > 0 AndAlso part.Length > maxLen Then Throw New ArgumentException("'" & part & "' > " & maxLen)
        If PathFromNorm(part, False) <> part Then Throw New ArgumentException("'" & part & "'")
        If bNoSpace AndAlso part.Contains(" ") Then Throw New ArgumentException("'" & part & "'")
        If lang = Language.English Then
            For Each c As Char In part
                If Not (c < ChrW(128) AndAlso (Char.IsLetterOrDigit(c) OrElse "-_. ".IndexOf(c) >= 0)) Then
                    Throw New ArgumentException("'" & part & "'")
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' True when every folder and file name of the path passes ValidatePathPart (the drive, a
    ''' server share or the address of the store are not checked); else False with the reason in
    ''' errText.
    ''' </summary>
    Public Function IsValidPath(ByVal p As String, ByVal lang As Language, ByRef errText As String, ByVal maxLen As Integer, ByVal minLen As Integer) As Boolean
        Dim s As String = If(p, "")
        Dim i As Integer = s.IndexOf("://")
        If i >= 0 Then s = s.Substring(s.IndexOf("/"c, i + 3) + 1)
        If s.Length > 1 AndAlso s(1) = ":"c Then s = s.Substring(2)
        For Each part As String In s.Split(Separators, StringSplitOptions.RemoveEmptyEntries)
            Try
                ValidatePathPart(part, lang, maxLen, minLen, False)
            Catch ex As ArgumentException
                errText = ex.Message
                Return False
            End Try
        Next
        Return True
    End Function

    ''' <summary>True for a path inside folder (or the folder itself), ignoring case and separators.</summary>
    Friend Function IsInFolder(ByVal p As String, ByVal folder As String) As Boolean
        Dim a As String = RepairPath(TrimSlashRight(p)).ToUpperInvariant & "\"
        Dim f As String = RepairPath(TrimSlashRight(folder)).ToUpperInvariant & "\"
        Return a.StartsWith(f)
    End Function

    ''' <summary>A path shown to the user: the local path in "\" form.</summary>
    Public Function GetDisplayPath(ByVal p As String) As String
        Return RepairPath(GetLocalPath(p))
    End Function
#End Region

#Region " Files and folders "
    Public Function FileExists(ByVal p As String) As Boolean
        Return Not String.IsNullOrEmpty(p) AndAlso File.Exists(p)
    End Function

    Public Function DirectoryExists(ByVal p As String) As Boolean
        Return Not String.IsNullOrEmpty(p) AndAlso Directory.Exists(p)
    End Function

    Public Sub CreateDir(ByVal p As String)
        Directory.CreateDirectory(p)
    End Sub

    Public Sub CreateDirIfNotExist(ByVal p As String)
        If Not DirectoryExists(p) Then CreateDir(p)
    End Sub

    ''' <summary>Deletes a file; with bForce also a read-only one. A missing file is no error.</summary>
    Public Sub DeleteFile(ByVal p As String, ByVal bForce As Boolean)
        If Not FileExists(p) Then Return
        If bForce Then ClearReadOnly(p)
        File.Delete(p)
    End Sub

    Public Sub Copy(ByVal src As String, ByVal dst As String, ByVal bOverwrite As Boolean)
        If bOverwrite AndAlso FileExists(dst) Then ClearReadOnly(dst)
        File.Copy(src, dst, bOverwrite)
    End Sub

    ''' <summary>Moves a file, replacing one at the target.</summary>
    Public Sub Move(ByVal src As String, ByVal dst As String)
        DeleteFile(dst, True)
        File.Move(src, dst)
    End Sub

    Public Function GetTempDirectory() As String
        Return TrimSlashRight(Path.GetTempPath)
    End Function

    ''' <summary>The files of folder matching pattern, with full paths; none for a missing folder.</summary>
    Public Function GetFiles(ByVal folder As String, ByVal pattern As String, Optional ByVal bRecursive As Boolean = False) As String()
        If Not DirectoryExists(folder) Then Return New String() {}
        Return Directory.GetFiles(folder, pattern, If(bRecursive, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
    End Function

    ''' <summary>
    ''' With count &gt; 0 the files are spread over the sub-folders 001, 002, ... of folder with at
    ''' most count files each: the first one with room is returned. With bCreate it is created.
    ''' </summary>
    Public Function GetFolderByCount(ByVal folder As String, ByVal count As Object, ByVal bCreate As Boolean) As String
        Dim n As Integer = CInt(count)
        Dim res As String = folder
        If n > 0 Then
            Dim i As Integer = 1
            Do
                res = BuildPath(folder, i.ToString("000"))
                If Not DirectoryExists(res) OrElse Directory.GetFiles(res).Length < n Then Exit Do
                i += 1
            Loop
        End If
        If bCreate Then CreateDirIfNotExist(res)
        Return res
    End Function

    ''' <summary>
    ''' The path itself when it is free, else the first free "name&lt;prefix&gt;n&lt;suffix&gt;.ext"
    ''' (n = 1, 2, ...). bFiles and bFolders choose what counts as taken.
    ''' </summary>
    Public Function GetUniqueFileName(ByVal p As String, ByVal prefix As String, ByVal suffix As String, ByVal bFiles As Boolean, ByVal bFolders As Boolean) As String
        Dim taken As Func(Of String, Boolean) = Function(x) (bFiles AndAlso FileExists(x)) OrElse (bFolders AndAlso DirectoryExists(x))
        If Not taken(p) Then Return p
        Dim folder As String = GetParentFolderName(p)
        Dim ext As String = GetExtensionName(p)
        Dim name As String = GetFileNameWithoutExtension(p)
        Dim i As Integer = 1
        Do
            Dim c As String = BuildPath(folder, AddExtension(name & prefix & i & suffix, ext))
            If Not taken(c) Then Return c
            i += 1
        Loop
    End Function

    Public Function GetFileTime(ByVal p As String, ByVal ft As FILE_TIME) As Date
        Select Case ft
            Case FILE_TIME.FT_CREATE : Return File.GetCreationTime(p)
            Case FILE_TIME.FT_LASTACCESS : Return File.GetLastAccessTime(p)
            Case Else : Return File.GetLastWriteTime(p)
        End Select
    End Function

    Public Sub SetFileAttribute(ByVal p As String, ByVal fa As FILE_ATTRIBUTE)
        File.SetAttributes(p, CType(fa, FileAttributes))
    End Sub

    Public Function IsReadOnly(ByVal p As String) As Boolean
        Return FileExists(p) AndAlso (File.GetAttributes(p) And FileAttributes.ReadOnly) <> 0
    End Function

    Public Sub SetReadOnly(ByVal p As String)
        File.SetAttributes(p, File.GetAttributes(p) Or FileAttributes.ReadOnly)
    End Sub

    Public Sub ClearReadOnly(ByVal p As String)
        File.SetAttributes(p, File.GetAttributes(p) And Not FileAttributes.ReadOnly)
    End Sub

    ''' <summary>True when another program holds the file open for writing.</summary>
    Public Function IsLocked(ByVal p As String) As Boolean
        If Not FileExists(p) OrElse IsReadOnly(p) Then Return False
        Try
            Using s As New FileStream(p, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            End Using
            Return False
        Catch ex As IOException
            Return True
        End Try
    End Function

    Public Sub ReadXML(ByVal ds As DataSet, ByVal p As String, ByVal mode As XmlReadMode)
        ds.ReadXml(p, mode)
    End Sub

    Public Sub WriteXML(ByVal ds As DataSet, ByVal p As String, ByVal mode As XmlWriteMode)
        ds.WriteXml(p, mode)
    End Sub

    ''' <summary>The picture of a file, read without keeping the file open.</summary>
    Public Function ReadBitmap(ByVal p As String) As Bitmap
        Using s As New FileStream(p, FileMode.Open, FileAccess.Read), img As Image = Image.FromStream(s)
            Return New Bitmap(img)
        End Using
    End Function

    Public Sub WriteBitmap(ByVal bmp As Bitmap, ByVal p As String, ByVal format As ImageFormat)
        bmp.Save(p, format)
    End Sub
#End Region

#Region " Managed store "
    ''' <summary>True for an address of the web store (http://, https://).</summary>
    Public Function IsURL(ByVal p As String) As Boolean
        Return p IsNot Nothing AndAlso (p.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse p.StartsWith("https://", StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>Server for an address of the store, LOCAL for any other path.</summary>
    Public Function GetFileSystem(ByVal p As String) As FILE_SYSTEM
        If IsURL(p) Then Return FILE_SYSTEM.Server
        Return FILE_SYSTEM.LOCAL
    End Function

    ''' <summary>The local path of a document: the path itself.</summary>
    Public Function GetLocalPath(ByVal p As String) As String
        Return p
    End Function

    ''' <summary>The path as other computers reach it: the full path.</summary>
    Public Function GetUNC(ByVal p As String) As String
        If String.IsNullOrEmpty(p) Then Return p
        Return Path.GetFullPath(p)
    End Function

    ''' <summary>The path of a document in the store: the path itself.</summary>
    Public Function GetManagedPath(ByVal p As String, ByVal bCreate As Boolean) As String
        Return p
    End Function

    ''' <summary>The path the CAD system opens: the local path.</summary>
    Public Function GetCADPath(ByVal p As String, ByVal bDownload As Boolean) As String
        Return GetLocalPath(p)
    End Function

    ''' <summary>The path of the file that holds a document's data: the local path.</summary>
    Public Function GetDataPath(ByVal p As String) As String
        Return GetLocalPath(p)
    End Function

    Public Function CheckExistingManaged(ByVal p As String) As Boolean
        Return FileExists(GetLocalPath(p))
    End Function

    Public Function DownloadForRead(ByVal p As String) As String
        Return GetLocalPath(p)
    End Function

    Public Function DownloadForEdit(ByVal p As String) As String
        Return GetLocalPath(p)
    End Function

    ''' <summary>Nothing to upload: the edited file is already the stored one.</summary>
    Public Sub UploadAfterEdit(ByVal p As String, ByVal bCheckIn As Boolean, ByVal bManage As Object)
    End Sub

    ''' <summary>Nothing to check out: the local file can be written as it is.</summary>
    Public Sub CheckOut(ByVal p As String)
    End Sub

    Public Sub CheckIn(ByVal p As String)
    End Sub

    Public Sub SynchronizeManaged(ByVal p As String)
    End Sub

    ''' <summary>The local file is the stored one, so nothing is removed after use.</summary>
    Public Sub CleanAfterUse(ByVal p As String)
    End Sub
#End Region

    ''' <summary>Lets the user choose an existing file (Filter: "text|patterns|…"; a text alone stands for all files).</summary>
    Public Class BrowseDialog
        Public Property Title As String = ""
        Public Property Filter As String = ""
        ''' <summary>The file shown first; the chosen file after OK.</summary>
        Public Property FileName As String = ""

        ''' <summary>Shows the dialog in the folder (default: the one of FileName).</summary>
        Public Function ShowDialog(Optional ByVal folder As String = Nothing, Optional ByVal owner As IWin32Window = Nothing) As DialogResult
            Using d As New OpenFileDialog With {.Title = Title, .CheckFileExists = True,
                                               .Filter = If(Filter.Contains("|"), Filter, Filter & "|*.*")}
                If String.IsNullOrEmpty(folder) AndAlso Not String.IsNullOrEmpty(FileName) Then folder = GetParentFolderName(FileName)
                If DirectoryExists(folder) Then d.InitialDirectory = folder
                If FileExists(FileName) Then d.FileName = GetFileName(FileName)
                Dim res As DialogResult = d.ShowDialog(owner)
                If res = DialogResult.OK Then FileName = d.FileName
                Return res
            End Using
        End Function
    End Class

End Module
