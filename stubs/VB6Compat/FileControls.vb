' Stand-in for the drive, folder and file lists of the VB6 compatibility library
' (Microsoft.VisualBasic.Compatibility.VB6): DriveListBox, DirListBox and FileListBox show the real drives,
' folders and files of this machine.

Namespace Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>
    ''' Each list reads the file system itself: DriveListBox fills its items from the logical drives
    ''' only when constructed, while DirListBox and FileListBox rebuild theirs on every Path set or
    ''' Refresh, and a Path or Drive that cannot be found throws before anything is changed.
    ''' </summary>
    Public Class DriveListBox
        Inherits ComboBox

        Public Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
            For Each d As String In IO.Directory.GetLogicalDrives()
                Items.Add(DriveName(d))
            Next
        End Sub

        Private Shared Function DriveName(ByVal root As String) As String
            Return If(root.Length > 1, root.TrimEnd("\"c), root).ToLower()
        End Function

        ''' <summary>The selected drive ("c:"; "/" where there are no drive letters). Setting it selects the drive of the given path.</summary>
        Public Property Drive() As String
            Get
                Return CStr(SelectedItem)
            End Get
            Set(ByVal value As String)
                Dim i As Integer = Items.IndexOf(DriveName(IO.Path.GetPathRoot(LocalPath(value))))
                If i < 0 Then Throw New IO.IOException("Device unavailable: " & value)
                SelectedIndex = i
            End Set
        End Property
    End Class

    Public Class DirListBox
        Inherits ListBox

        Private m_Path As String = ""
        Private ReadOnly m_Dirs As New List(Of String)

        Public Event Change As EventHandler

        ''' <summary>The open folder. The list shows the folders from the root down to it, then its sub-folders;
        ''' a double-click opens one.</summary>
        Public Property Path() As String
            Get
                Return m_Path
            End Get
            Set(ByVal value As String)
                Dim p As String = LocalPath(value)
                If Not IO.Directory.Exists(p) Then Throw New IO.DirectoryNotFoundException("Path not found: " & value)
                Dim changed As Boolean = (p <> m_Path)
                m_Path = p
                Refresh()
                If changed Then RaiseEvent Change(Me, EventArgs.Empty)
            End Set
        End Property

        Public Overrides Sub Refresh()
            Items.Clear()
            m_Dirs.Clear()
            If m_Path <> "" Then
                Dim chain As New List(Of String)
                Dim d As IO.DirectoryInfo = New IO.DirectoryInfo(m_Path)
                Do While d IsNot Nothing
                    chain.Insert(0, d.FullName)
                    d = d.Parent
                Loop
                For i As Integer = 0 To chain.Count - 1
                    AddDir(chain(i), i)
                Next
                Dim subs As New List(Of String)
                For Each s As IO.DirectoryInfo In New IO.DirectoryInfo(m_Path).GetDirectories()
                    If (s.Attributes And IO.FileAttributes.Hidden) = 0 Then subs.Add(s.FullName)
                Next
                subs.Sort(StringComparer.OrdinalIgnoreCase)
                For Each s As String In subs
                    AddDir(s, chain.Count)
                Next
                SelectedIndex = chain.Count - 1
            End If
            MyBase.Refresh()
        End Sub

        Private Sub AddDir(ByVal full As String, ByVal depth As Integer)
            m_Dirs.Add(full)
            Items.Add(New String(" "c, 2 * depth) & If(depth = 0, full, IO.Path.GetFileName(full)))
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            If SelectedIndex >= 0 Then Path = m_Dirs(SelectedIndex)
            MyBase.OnDoubleClick(e)
        End Sub
    End Class

    ''' <summary>
    ''' Unlike the library's FileListBox, which raises PathChange and PatternChange, this stub
    ''' raises no event when Path or Pattern is set.
    ''' </summary>
    Public Class FileListBox
        Inherits ListBox

        Private m_Path As String = ""
        Private m_Pattern As String = "*.*"

        Public Property Archive() As Boolean = True
        Public Property Hidden() As Boolean
        Public Property Normal() As Boolean = True
        Public Property [ReadOnly]() As Boolean = True
        Public Property System() As Boolean

        ''' <summary>The file names shown, such as "*.x_t;*.par" (case is ignored).</summary>
        Public Property Pattern() As String
            Get
                Return m_Pattern
            End Get
            Set(ByVal value As String)
                m_Pattern = value
                Refresh()
            End Set
        End Property

        Public Property Path() As String
            Get
                Return m_Path
            End Get
            Set(ByVal value As String)
                Dim p As String = LocalPath(value)
                If Not IO.Directory.Exists(p) Then Throw New IO.DirectoryNotFoundException("Path not found: " & value)
                m_Path = p
                Refresh()
            End Set
        End Property

        Public Overrides Sub Refresh()
            Items.Clear()
            If m_Path <> "" Then
                Dim names As New List(Of String)
                For Each f As IO.FileInfo In New IO.DirectoryInfo(m_Path).GetFiles()
                    If Shown(f.Attributes) AndAlso Matches(f.Name) Then names.Add(f.Name)
                Next
                names.Sort(StringComparer.OrdinalIgnoreCase)
                Items.AddRange(names.ToArray())
            End If
            MyBase.Refresh()
        End Sub

        Private Function Matches(ByVal name As String) As Boolean
            For Each p As String In m_Pattern.Split(";"c)
                If LCase(name) Like LCase(Trim(p)) Then Return True
            Next
            Return False
        End Function

        Private Function Shown(ByVal a As IO.FileAttributes) As Boolean
            If (a And (IO.FileAttributes.Hidden Or IO.FileAttributes.System Or IO.FileAttributes.ReadOnly Or IO.FileAttributes.Archive)) = 0 Then Return Normal
            If (a And IO.FileAttributes.Hidden) <> 0 AndAlso Not Hidden Then Return False
            If (a And IO.FileAttributes.System) <> 0 AndAlso Not Me.System Then Return False
            If (a And IO.FileAttributes.ReadOnly) <> 0 AndAlso Not Me.ReadOnly Then Return False
            If (a And IO.FileAttributes.Archive) <> 0 AndAlso Not Archive Then Return False
            Return True
        End Function
    End Class
End Namespace
