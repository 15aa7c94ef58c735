''' <summary>
''' Keeps a persistent list of bookmarked document file paths in a dataset and mirrors the matching
''' database documents into the inherited array. The public add, remove and clear methods change the
''' dataset and then call DB_Load. DB_Load rebuilds the array from the dataset, filtered by DocTerm
''' and GUIDArray. LoadFile reads the dataset from an XML file in the temp directory before loading,
''' and SaveFile writes it back. SourceFileName chooses that file, and the filters must be set
''' before a load for them to take effect.
''' </summary>
Public Class BookmarkArray
    Inherits MultiDocArray

    ''' <summary>
    ''' Holds one row per bookmarked file path; this is what LoadFile and SaveFile persist, while
    ''' the inherited array holds the loaded documents.
    ''' </summary>
    Dim dsBookmark As BookmarkSet
    Private srcName As String               'file name
    Private srcPath As String               'file path

    Public Const DOC_SRC_NAME = "document.bmk"   'Default document file name
    'Search condition
    Private m_DocTerm As Base.DocDNFTerm
    Public Property DocTerm As Base.DocDNFTerm
        Get
            Return m_DocTerm
        End Get
        Set(value As Base.DocDNFTerm)
            m_DocTerm = value
        End Set
    End Property
    Public Sub New(ByVal online As Boolean)
        MyBase.New(online)
        dsBookmark = New BookmarkSet
        srcName = DOC_SRC_NAME
        ' The source file always sits in the temp directory; SourceFileName rebuilds the path the
        ' same way.
        srcPath = Base.FileServer.BuildPath(Base.FileServer.GetTempDirectory, DOC_SRC_NAME)
    End Sub
    ''' <summary>
    ''' guidArray define guids opening in GUI.
    ''' BookmarkArray just take the bookmarks(doc that is linked) which in searching result (belong to opening guids)
    ''' </summary>
    ''' <remarks></remarks>
    Dim m_guidA() As String
    Public Property GUIDArray() As String()
        Get
            Return m_guidA
        End Get
        Set(ByVal value As String())
            m_guidA = value
        End Set
    End Property

    Public Sub DB_Load()
        'Load documents from database:'
        Clear()
        ' Sorting is required for the Array.BinarySearch calls below; it reorders the stored array
        ' itself, so the caller's array is reordered too.
        If Not m_guidA Is Nothing AndAlso m_guidA.Length > 0 Then
            Array.Sort(m_guidA)
        End If

        For Each r As BookmarkSet.BookmarkRow In dsBookmark.Bookmark
            'insert doc to bookmark array
            Dim belonged As Boolean = False
            ' A path the database knows is read directly; otherwise the file name without its
            ' extension is looked up as a fallback.
            If Base.DB.DBDoc.Get_DocID_By_FilePath(r.FilePath) > 0 Then
                Dim doc As New DBDocument
                doc.DB_Read(r.FilePath)
                If doc.ID > 0 Then
                    'Add search condition
                    Dim c1 As New Base.DocClause(9, 0, doc.ID)
                    If DocTerm IsNot Nothing AndAlso DocTerm.Count > 0 Then
                        DocTerm.Add(c1)
                        belonged = SMAP6.Base.DB.DBDoc.bmkShow(DocTerm)
                        DocTerm.Remove(c1)
                    Else
                        ' With no search condition, every document found in the database counts as
                        ' belonging.
                        belonged = True
                    End If
                    ' Documents with the empty GUID bypass this filter. For example, GUIDArray
                    ' {"b","a"} is sorted to {"a","b"}, so a document with GUID "c" gets a
                    ' negative search result and is excluded.
                    If (doc.GUIDVer.GUID <> Base.Global.EMPTY_GUID) And (m_guidA IsNot Nothing) Then
                        If Array.BinarySearch(m_guidA, doc.GUIDVer.GUID) < 0 Then
                            belonged = False
                        End If
                    End If

                    If belonged Then
                        ' A fresh entry is made for the document's category and read in full, and
                        ' the probe document is then disposed.
                        Dim d As DBDocument = getNew(doc.ID_Cat)
                        d.DB_Read(r.FilePath)
                        d.DB_ReadAll()
                        Add(d)
                    End If
                    doc.Dispose()
                    doc = Nothing
                    c1 = Nothing
                End If
            Else
                ' "#" means no match; an exception from the lookup leaves it unchanged, so that
                ' row is skipped.
                Dim GuidFound As String = "#"
                Try
                    GuidFound = Base.DB.DBDoc.GetDocByFilename(Base.FileServer.GetFileNameWithoutExtension(r.FilePath))
                Catch ex As Exception
                End Try

                If GuidFound <> "#" Then
                    Dim doc As New DBDocument
                    doc.DB_Read(GuidFound)
                    If doc.ID > 0 Then
                        'Add search condition
                        Dim c1 As New Base.DocClause(9, 0, doc.ID)
                        If DocTerm IsNot Nothing AndAlso DocTerm.Count > 0 Then
                            DocTerm.Add(c1)
                            belonged = SMAP6.Base.DB.DBDoc.bmkShow(DocTerm)
                            DocTerm.Remove(c1)
                        Else
                            belonged = True
                        End If
                        If (doc.GUIDVer.GUID <> Base.Global.EMPTY_GUID) And (m_guidA IsNot Nothing) Then
                            If Array.BinarySearch(m_guidA, doc.GUIDVer.GUID) < 0 Then
                                belonged = False
                            End If
                        End If
                        If belonged Then
                            Dim d As DBDocument = getNew(doc.ID_Cat)
                            d.DB_Read(doc.FilePath)
                            d.DB_ReadAll()
                            Add(d)
                            'restore active file path
                            r.FilePath = doc.FilePath
                        End If
                        doc.Dispose()
                        doc = Nothing
                        c1 = Nothing
                    End If
                End If
            End If
        Next

        ' Listeners are notified once, after the whole rebuild.
        onDataChange()
    End Sub

    Public Sub AddBookmarks(ByVal docs() As DBDocument)
        'Add the array of documents:'

        For Each doc As DBDocument In docs
            AddBookmark(doc)
        Next

        'Load documents from database:'
        DB_Load()
    End Sub

    Public Sub AddBookmarks(ByVal docs As DBDocArray)
        'Add the array of documents:'

        For Each o As DictionaryEntry In docs
            AddBookmark(DirectCast(o.Value, DBDocument))
        Next

        'Load documents from database:'
        DB_Load()
    End Sub

    Protected Sub AddBookmark(ByVal doc As DBDocument)
        ' Each file path gets at most one row, so re-adding a bookmarked document changes nothing.
        Dim r As BookmarkSet.BookmarkRow = dsBookmark.Bookmark.FindByFilePath(doc.FilePath)

        If r Is Nothing Then
            dsBookmark.Bookmark.AddBookmarkRow(doc.FilePath)
        End If
    End Sub

    Public Sub RemoveBookmarks(ByVal docIDs() As Integer)
        For Each i As Integer In docIDs
            ' Each value goes to the default indexer to find the loaded document's path; this must
            ' happen before DB_Load rebuilds the array.
            Dim r As BookmarkSet.BookmarkRow = dsBookmark.Bookmark.FindByFilePath(Me(i).FilePath)

            If Not (r Is Nothing) Then
                dsBookmark.Bookmark.RemoveBookmarkRow(r)
            End If
        Next

        'Load documents from database:'
        DB_Load()
    End Sub

    Public Sub ClearBookmarks()
        'Clear the dataset from all rows:'
        dsBookmark.Clear()

        'Load documents from database:'
        DB_Load()
    End Sub

    Public Sub LoadFile(Optional ByVal ErrFileList As System.Collections.Specialized.StringCollection = Nothing)
        'Clear the dataset from all rows:'
        If Base.FileServer.FileExists(srcPath) Then
            dsBookmark.Clear()

            'Read defined source into the dataset from file:'
            Try
                Base.FileServer.ReadXML(dsBookmark, srcPath, System.Data.XmlReadMode.IgnoreSchema)
            Catch ex As Exception
                ' On a read failure the dataset is emptied and the error is recorded if a list was
                ' given. The method then returns without DB_Load, so the array keeps its previous
                ' documents.
                dsBookmark.Clear()
                If ErrFileList IsNot Nothing Then
                    ErrFileList.Add(String.Format("'{0}': {1}", srcPath, ex.Message))
                End If
                Return
            End Try
        End If

        'Load documents from database:'
        DB_Load()
    End Sub

    Public Sub SaveFile(Optional ByVal ErrFileList As System.Collections.Specialized.StringCollection = Nothing)
        'write defined source from the dataset into file:'
        Try
            ' Write errors are reported only through ErrFileList; with no list they go unreported.
            Base.FileServer.WriteXML(dsBookmark, Me.srcPath, System.Data.XmlWriteMode.IgnoreSchema)
        Catch ex As Exception
            If ErrFileList IsNot Nothing Then
                ErrFileList.Add(String.Format("'{0}': {1}", srcPath, ex.Message))
            End If
        End Try
    End Sub

    <System.ComponentModel.DefaultValue(DOC_SRC_NAME)> _
    Public Property SourceFileName() As String
        Get
            Return Me.srcName
        End Get
        Set(ByVal Value As String)
            ' A null name is stored as an empty string. Changing the name only moves srcPath and
            ' does not reload or save.
            If Value Is Nothing Then
                Me.srcName = ""
            Else
                Me.srcName = Value
            End If

            Me.srcPath = Base.FileServer.BuildPath(Base.FileServer.GetTempDirectory, Me.srcName)
        End Set
    End Property

End Class
