' Loads a catalogue of property definitions from merklng.xml on first use and answers lookups
' against it by numeric ID, GUID or localized name. Keeps in-memory collections of documents,
' indexed by ID and file path or by display path, whose factories hand out negative provisional
' IDs but leave registration to the caller. Generates the next free file name from a template
' whose wildcard positions count upward like an odometer. The DefCharSet lookups share one lazily
' filled static dataset, and the FileGener methods combine a database maximum, Resolve and folder
' scans to skip names already taken.
Imports AlleVia.Common
Imports SMAP6.Base
Imports SMAP6.Base.FileServer
Imports SMAP6.Base.DB

Public Class DefCharSet

    ' List of available SMAP Properties for Extrernal or Parameter Pipes
    Protected Shared m_merk As MerkLng
    ''' <summary>
    ''' Maps each shortcut code to its property GUID; only rows with a non-empty shortcut other than
    ''' "#" are entered, and RemoveShortcuts reads only the keys.
    ''' </summary>
    Protected Shared m_shortcuts As Hashtable

    ''' <summary>
    ''' Rebuilds both shared fields from scratch, looking for the XML file beside the executable.
    ''' Hashtable.Add throws if two rows share a shortcut, so shortcuts in the file must be unique.
    ''' </summary>
    Private Shared Sub Read()
        m_merk = New MerkLng()

        ReadXML(m_merk, BuildPath(Application.StartupPath, "merklng.xml"), XmlReadMode.Auto)

        m_shortcuts = New Hashtable()

        For Each p As MerkLng.prpRow In m_merk.prp
            If Len(p.shortcut) > 0 Then
                If p.shortcut <> "#" Then
                    m_shortcuts.Add(p.shortcut, p.aGUID)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lazy accessor used by every lookup below: the first call triggers Read and later calls reuse
    ''' the same dataset, so changes made to its tables or views persist across callers.
    ''' </summary>
    Public Shared ReadOnly Property merk() As MerkLng
        Get
            If m_merk Is Nothing Then
                Read()
            End If
            Return m_merk
        End Get
    End Property

    ''' <summary>
    ''' Strips every %key% token for the known shortcut keys, then collapses double spaces in a
    ''' single pass. For example, if P is a key, "Pressure %P% bar" becomes "Pressure  bar" and then
    ''' "Pressure bar"; a run of four spaces only shrinks to two.
    ''' </summary>
    Public Shared Function RemoveShortcuts(ByVal pn As String) As String
        If (m_shortcuts Is Nothing) Then
            Read()
        End If

        Dim s As String
        For Each s In m_shortcuts.Keys
            pn = pn.Replace("%" & s & "%", "")
        Next

        Return pn.Replace("  ", " ")

    End Function

    ''' <summary>
    ''' Looks the row up by primary key and returns Nothing for an unknown ID; unlike the GUID
    ''' overload it leaves Unit, CustomUnit and Label unset.
    ''' </summary>
    Public Shared Function GetProp(ByVal id As Integer) As I_SMAPProperty
        Dim p As SMAPPropDef = New SMAPPropDef

        Dim prpr As MerkLng.prpRow = merk.prp.FindByid_prop(id)
        If prpr Is Nothing Then
            Return Nothing
        End If
        p.SmapType = prpr.smap_type
        p.UnitClass = prpr.unitclass
        p.GUIDProp = prpr.aGUID
        p.ID = prpr.id_prop

        ' The filter is set on the shared DefaultView of the lng table and stays in place after
        ' return, so other code reading that view sees only this property's rows until the filter
        ' changes.
        merk.lng.DefaultView.RowFilter = "id_prop=" & CStr(id)

        Dim rv As DataRowView
        Dim lr As MerkLng.lngRow

        For Each rv In merk.lng.DefaultView
            lr = rv.Row
            p.AddLangName(lr.name, lr.id_lang)
        Next
        Return p

    End Function

    ''' <summary>
    ''' Quotes are doubled so the GUID can sit inside the filter literal; indexing the empty result
    ''' of an unmatched Select throws, and the Catch turns that into Nothing.
    ''' </summary>
    Public Shared Function GetProp(ByVal g As String) As I_SMAPProperty
        Dim p As SMAPPropDef = New SMAPPropDef

        Dim prpr As MerkLng.prpRow
        Try
            prpr = merk.prp.Select("aGUID='" & Replace(g, "'", "''") & "'")(0)
        Catch
            Return Nothing
        End Try
        If prpr Is Nothing Then
            Return Nothing
        End If
        p.SmapType = prpr.smap_type
        p.UnitClass = prpr.unitclass
        p.GUIDProp = prpr.aGUID
        p.ID = prpr.id_prop

        ' Starts the property from the default unit of its unit class, with blank custom unit and
        ' label.
        p.Unit = UnitMan.DefaultUnit(p.UnitClass)
        p.CustomUnit = ""
        p.Label = ""
        Dim lngr As MerkLng.lngRow

        For Each lngr In merk.lng.Select("id_prop=" & p.ID)
            p.AddLangName(lngr.name, lngr.id_lang)
        Next
        Return p

    End Function

    ''' <summary>
    ''' Returns the id_prop of the first row whose GUID matches, or -1; an unmatched Select gives an
    ''' empty array, so the Length test decides.
    ''' </summary>
    Public Shared Function GetPropID(ByVal g As String) As Integer
        Dim prpr() As MerkLng.prpRow = merk.prp.Select("aGUID='" & Replace(g, "'", "''") & "'")
        If Not prpr Is Nothing Then
            If prpr.Length > 0 Then
                Return prpr(0).id_prop
            End If
        End If


        Return -1
    End Function

    ''' <summary>
    ''' Matches the exact localized name in the given language and returns the first hit's id_prop,
    ''' or -1; properties sharing a name in one language resolve to whichever row Select returns
    ''' first.
    ''' </summary>
    Public Shared Function GetPropID(ByVal strName As String, ByVal lang As Language) As Integer
        Dim prpr() As MerkLng.lngRow = merk.lng.Select("name='" & Replace(strName, "'", "''") & "' AND id_lang=" & lang)
        If Not prpr Is Nothing Then
            If prpr.Length > 0 Then
                Return prpr(0).id_prop
            End If
        End If

        Return -1
    End Function

    ''' <summary>
    ''' Adds a definition for each catalogue row except those whose shortcut is "#"; rows with an
    ''' empty shortcut are included here, though RemoveShortcuts ignores them.
    ''' </summary>
    Public Shared Sub ReadAllDefChars(ByRef pa As I_PropArray)

        Dim prow As MerkLng.prpRow
        For Each prow In merk.prp
            If prow.shortcut <> "#" Then
                pa.Add(GetProp(prow.id_prop))
            End If
        Next
    End Sub
End Class

''' <summary>
''' Keeps two indexes over the same documents, by ID string and by file path, which Add, Delete and
''' Clear update together. Properties is one PropsDict handed to every document getNew creates, so
''' they all share it.
''' </summary>
Public MustInherit Class DocArray : Implements I_DocArray, IDisposable

    Public DocbyID As Hashtable
    Public DocbyName As Hashtable

    Protected Properties As PropsDict

    ''' <summary>
    ''' Provisional IDs count down from this value: -2, -3, -4 and so on.
    ''' </summary>
    Public Const MaxID_Min As Integer = -2
    Protected MaxID As Integer = MaxID_Min

    Public Sub New()
        DocbyID = New Hashtable
        DocbyName = New Hashtable

        Properties = New PropsDict
    End Sub

    ''' <summary>
    ''' Each stored value is cast to Document, so anything else in the ID index makes the cast
    ''' throw.
    ''' </summary>
    Public Overridable Sub Dispose() Implements System.IDisposable.Dispose
        Dim i As DictionaryEntry
        For Each i In DocbyID
            CType(i.Value, Document).Dispose()
        Next
    End Sub
    ''' <summary>
    ''' Hashtable.Add throws on a duplicate key, so a second document with the same ID or the same
    ''' file path is rejected.
    ''' </summary>
    Public Overridable Sub Add(ByVal value As I_Document) Implements I_DocArray.Add
        DocbyID.Add(value.ID.ToString, value)
        DocbyName.Add(value.FilePath, value)
    End Sub

    ''' <summary>
    ''' Clears each document's own contents before dropping them, empties the shared Properties and
    ''' resets MaxID, so the next getNew hands out -2 again.
    ''' </summary>
    Public Overridable Sub Clear() Implements I_DocArray.Clear
        Dim d As Document
        Dim i As DictionaryEntry
        For Each i In DocbyID
            d = i.Value
            d.Clear()
        Next
        DocbyID.Clear()
        DocbyName.Clear()
        Properties.Clear()
        MaxID = MaxID_Min
    End Sub

    ''' <summary>
    ''' Creates and numbers a document but does not index it; the caller must pass it to Add for
    ''' Item, Contains or Count to see it.
    ''' </summary>
    Public Overridable Function getNew() As I_Document Implements I_DocArray.getNew
        Dim n As New Document(Properties)
        InnerAdd(n)
        Return n
    End Function

    ''' <summary>
    ''' Assigns the current counter, then moves it one lower; subclass factories call this too so
    ''' numbering stays in one sequence.
    ''' </summary>
    Protected Sub InnerAdd(ByVal d As I_Document)
        d.ID = MaxID
        MaxID -= 1
    End Sub

    ''' <summary>
    ''' IDs are stored in string form, so the integer is converted the same way; an unknown key
    ''' yields Nothing from the Hashtable.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal id As Integer) As I_Document Implements I_DocArray.Item
        Get
            Return DocbyID.Item(id.ToString)
        End Get

    End Property

    Default Public ReadOnly Property Item(ByVal Filepath As String) As I_Document Implements I_DocArray.Item
        Get
            Return DocbyName.Item(Filepath)
        End Get

    End Property

    ''' <summary>
    ''' The file path is read from the ID entry first so both indexes lose the document; an unknown
    ''' ID changes nothing, as Hashtable.Remove ignores missing keys.
    ''' </summary>
    Overridable Sub Delete(ByVal id As Integer) Implements I_DocArray.Delete
        Dim doc As I_Document
        If DocbyID.Contains(id.ToString) Then
            doc = (CType(DocbyID(id.ToString), I_Document))
        End If
        DocbyID.Remove(id.ToString)
        If doc IsNot Nothing Then DocbyName.Remove(doc.FilePath)
        doc = Nothing
    End Sub

    ''' <summary>
    ''' Mirror of the ID overload: the stored document supplies the ID so the entry in the other
    ''' index goes too.
    ''' </summary>
    Overridable Sub Delete(ByVal Filepath As String) Implements I_DocArray.Delete
        Dim doc As I_Document
        If DocbyName.Contains(Filepath) Then
            doc = (CType(DocbyName(Filepath), I_Document))
        End If

        If doc IsNot Nothing Then DocbyID.Remove(doc.ID.ToString)
        DocbyName.Remove(Filepath)
        doc = Nothing
    End Sub

    Overloads Function Contains(ByVal Id As Integer) As Boolean Implements I_DocArray.Contains
        Return DocbyID.Contains(Id.ToString)
    End Function

    Overloads Function Contains(ByVal FilePath As String) As Boolean Implements I_DocArray.Contains
        Return DocbyName.Contains(FilePath)
    End Function
    Public ReadOnly Property Count() As Integer Implements I_DocArray.Count
        Get
            Return DocbyID.Count
        End Get
    End Property

    ''' <summary>
    ''' Enumerates the ID index, so Current yields DictionaryEntry objects whose Value is the
    ''' document, not the document itself.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements I_DocArray.GetEnumerator
        Return New DocDictEnumerator(Me)
    End Function

    Public Class DocDictEnumerator : Implements IEnumerator
        Private index As Integer = -1
        Private owner As DocArray
        Dim ve As IDictionaryEnumerator

        Public Sub New(ByVal aowner As DocArray)
            owner = aowner
            ve = owner.DocbyID.GetEnumerator
        End Sub

        Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
            Get
                Return ve.Current
            End Get

        End Property

        Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
            Return ve.MoveNext
        End Function

        Public Sub Reset() Implements System.Collections.IEnumerator.Reset
            ve.Reset()
        End Sub
    End Class

End Class

''' <summary>
''' Same indexing as DocArray, but getNew produces FileDocument instances that share this array's
''' Properties.
''' </summary>
Public Class FileDocArray : Inherits DocArray

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function getNew() As I_Document
        Dim n As New FileDocument(Properties)
        InnerAdd(n)
        Return n
    End Function

End Class

''' <summary>
''' Indexes documents only by display path in the inherited Hashtable, so each value passed to Add
''' must implement I_DocDisplay. The ID-based members have no index behind them: Item(id) returns
''' Nothing, Contains1 returns False and Delete(id) does nothing.
''' </summary>
Public Class FileDisplayArray : Inherits Hashtable : Implements I_DocArray
    ''' <summary>
    ''' Provisional IDs here start at -1 and count down: -1, -2, -3.
    ''' </summary>
    Dim max As Integer = -1

    Public Sub Add(ByVal value As I_Document) Implements I_DocArray.Add
        MyBase.Add(CType(value, I_DocDisplay).DisplayPath, value)
    End Sub

    Public Overloads Function Contains(ByVal displaypath As String) As Boolean Implements I_DocArray.Contains
        Return MyBase.Contains(displaypath)
    End Function

    ''' <summary>
    ''' Factory hook the subclasses override to choose the document type; getNew only numbers the
    ''' result, and the caller adds it.
    ''' </summary>
    Protected Overridable Function getDoc() As I_Document
        Return New FileDocument
    End Function

    Public Function [getNew]() As I_Document Implements I_DocArray.getNew
        ' Assigning to the function name sets the return value, so the ID is stamped on the object
        ' being returned.
        [getNew] = getDoc()
        [getNew].ID = max
        max -= 1
    End Function

    Default Public Shadows ReadOnly Property Item(ByVal DisplayPath As String) As I_Document Implements I_DocArray.Item
        Get
            Return CType(MyBase.Item(DisplayPath), I_Document)
        End Get

    End Property

    Public Overrides Sub Clear() Implements I_DocArray.Clear
        MyBase.Clear()
    End Sub

    Public Overloads Function Contains1(ByVal ID As Integer) As Boolean Implements I_DocArray.Contains
        Return Nothing
    End Function

    Shadows Sub Delete(ByVal id As Integer) Implements I_DocArray.Delete
    End Sub

    Shadows Sub Delete(ByVal DisplayPath As String) Implements I_DocArray.Delete
        MyBase.Remove(DisplayPath)
    End Sub

    Default Public Shadows ReadOnly Property Item(ByVal id As Integer) As I_Document Implements I_DocArray.Item
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property Count() As Integer Implements I_DocArray.Count
        Get
            Return MyBase.Count
        End Get
    End Property

End Class

''' <summary>
''' The DB, user and standard display arrays differ from FileDisplayArray only in the document type
''' getDoc creates.
''' </summary>
Public Class DBDisplayArray : Inherits FileDisplayArray

    Protected Overrides Function getDoc() As I_Document
        Return New DBDocument
    End Function

End Class

Public Class UserDisplayArray : Inherits FileDisplayArray

    Protected Overrides Function getDoc() As I_Document
        Return New UserDocument
    End Function

End Class

Public Class STDDisplayArray : Inherits FileDisplayArray

    Protected Overrides Function getDoc() As I_Document
        Return New StdDocument
    End Function

End Class


''' <summary>
''' Passes a detail text to MultiLangException; the three classes below are built the same way.
''' </summary>
Public Class GenCADFailedException : Inherits AlleVia.Common.MultiLangException
    Public Sub New(ByVal det As String)
        MyBase.New(det)
    End Sub
End Class

Public Class GenSMAPInfoCreationException : Inherits AlleVia.Common.MultiLangException

    Public Sub New(ByVal det As String)
        MyBase.New(det)
    End Sub
End Class

Public Class GenPipingException : Inherits AlleVia.Common.MultiLangException

    Public Sub New(ByVal det As String)
        MyBase.New(det)
    End Sub
End Class

Public Class GenBCException : Inherits AlleVia.Common.MultiLangException

    Public Sub New(ByVal det As String)
        MyBase.New(det)
    End Sub
End Class

''' <summary>
''' Wildcard positions in a template count up independently per character class (digits 0-9,
''' capitals A-Z, lowercase a-z), each position keeping the class of the character it currently
''' holds.
''' </summary>
Public Class FileGener
    Private Const MC As String = "abcdefghijklmnopqrstuvwxyz"
    Private Const VC As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
    Private Const NC As String = "0123456789"
    Dim reserved As New Collection

    ''' <summary>
    ''' Shared by all callers, so changing WildCharacter affects every template evaluated
    ''' afterwards.
    ''' </summary>
    Private Shared WildC As Char = "?"c

    Public Shared Property WildCharacter() As Char
        Get
            Return WildC
        End Get
        Set(ByVal Value As Char)
            WildC = Value
        End Set
    End Property

    ''' <summary>
    ''' Case-insensitive fit check: equal lengths, fixed positions equal, wildcard positions holding
    ''' a letter or digit. With "?" as wildcard, "ab??" accepts "AB12" and "ABx7" but rejects "AB1-"
    ''' and "AB123".
    ''' </summary>
    Public Shared Function Test_Template(ByVal Template As String, ByVal Value As String) As Boolean
        Template = UCase(Template)
        Value = UCase(Value)

        If Len(Template) <> Len(Value) Then Return False

        Dim i As Integer
        For i = 0 To Len(Template) - 1
            ' Test if it is not template char and they're different
            If Not Template.Chars(i) = WildC And Not Template.Chars(i) = Value.Chars(i) Then
                Return False
            End If

            If Template.Chars(i) = WildC And (Not Char.IsLetterOrDigit(Value.Chars(i))) Then
                Return False
            End If
        Next

        Return True
    End Function

    ' Test if file Name available with the template
    Public Shared Function GetFileName(ByVal Template As String, ByVal InitValue As String, ByVal Folder As String, ByVal bUseFolderOn1level As Boolean) As String
        Template = Template.Trim
        InitValue = InitValue.Trim
        'init Value is the value from which start

        If Not Test_Template(Template, InitValue) Then
            Return ""
        End If

        ' Asks the database for the highest name already issued for this template; "#" or a name
        ' of another length means none is usable, so counting falls back to InitValue.
        Dim mx As String = DBDoc.Gener_Get_MaxName(Template, InitValue)

        ' The extension is dropped so the length test compares only the base name with the
        ' template.
        mx = GetFileNameWithoutExtension(mx)

        If mx = "#" Or mx.Length <> Template.Length Then
            mx = InitValue
        End If
        ' The first candidate is one step past the starting point: with template "P???" and no
        ' usable database maximum, "P000" first yields "P001".
        Dim res As String = Resolve(Template, mx)

        ' Keeps advancing while a file with that base name and any extension exists in Folder, so
        ' a present "P001.dwg" moves the result on to "P002"; Resolve throws
        ' GeneratorOverflowException once every wildcard position has wrapped.
        While (GetFiles(Folder, res & ".*", bUseFolderOn1level)).Length > 0
            res = Resolve(Template, res)

        End While

        Return res
    End Function

    ' Test if file Name available with the template
    Public Shared Function GetFileName(ByVal Template As String, ByVal InitValue As String, ByVal GUIDprop As String, ByVal PropertyName As String, ByVal Folder As String, ByVal bUseFolderOn1level As Boolean) As String
        Template = Template.Trim
        InitValue = InitValue.Trim
        'init Value is the value from which start

        If Not Test_Template(Template, InitValue) Then
            Return ""
        End If

        ' The maximum is looked up by property GUID and name, and its result is used as returned,
        ' without stripping an extension.
        Dim mx As String = DBDoc.Gener_Get_MaxName_byProp(Template, GUIDprop, PropertyName)

        If mx = "#" Or mx.Length <> Template.Length Then
            mx = InitValue
        End If
        Dim res As String = Resolve(Template, mx)

        While (GetFiles(Folder, res & ".*", bUseFolderOn1level)).Length > 0
            res = Resolve(Template, res)

        End While

        Return res
    End Function

    ' Test if file Name available with the template
    Public Shared Function GetFileNameDB(ByVal Template As String, ByVal InitValue As String) As String
        Template = Template.Trim
        InitValue = InitValue.Trim
        'init Value is the value from which start

        If Not Test_Template(Template, InitValue) Then
            Return ""
        End If

        Dim mx As String = DBDoc.Gener_Get_MaxName(Template, InitValue)

        mx = GetFileNameWithoutExtension(mx)

        If mx = "#" Or mx.Length <> Template.Length Then
            mx = InitValue
        End If
        ' From mx resolved should be new file name
        Dim res As String = Resolve(Template, mx)

        Return res
    End Function

    ' Test if file Name available with the template
    Public Shared Function GetFileNameDB(ByVal Template As String, ByVal InitValue As String, ByVal GUIDprop As String, ByVal PropertyName As String) As String
        Template = Template.Trim
        InitValue = InitValue.Trim
        'init Value is the value from which start

        If Not Test_Template(Template, InitValue) Then
            Return ""
        End If

        Dim mx As String = DBDoc.Gener_Get_MaxName_byProp(Template, GUIDprop, PropertyName)

        If mx = "#" Or mx.Length <> Template.Length Then
            mx = InitValue
        End If

        ' From mx resolved should be new file name
        Dim res As String = Resolve(Template, mx)

        Return res
    End Function

    ' Test if file Name available with the template
    Public Shared Function GetFileNameFolder(ByVal Template As String, ByVal InitValue As String, ByVal Folder As String, ByVal bUseFolderOn1level As Boolean) As String
        Template = Template.Trim
        InitValue = InitValue.Trim
        'init Value is the value from which start

        If Not Test_Template(Template, InitValue) Then
            Return ""
        End If


        Dim mx As String = InitValue

        Dim res As String = Resolve(Template, mx)

        While (GetFiles(Folder, res & ".*", bUseFolderOn1level)).Length > 0
            res = Resolve(Template, res)

        End While

        Return res
    End Function

    ''' <summary>
    ''' A candidate is accepted only when no listed folder holds a matching file and its upper-case
    ''' form is absent from cllProhibitNames; StringCollection.Contains is case-sensitive, so that
    ''' list must hold upper-case entries to match.
    ''' </summary>
    Public Function GetFileName(ByVal Template As String, ByVal initValue As String, ByVal bUseFolderOn1Level As Boolean, ByVal cllFolders As System.Collections.Specialized.StringCollection, ByVal cllProhibitNames As System.Collections.Specialized.StringCollection) As String
        Template = Template.Trim
        initValue = initValue.Trim

        If Not Test_Template(Template, initValue) Then
            Return ""
        End If

        Dim bAvailable As Boolean
        Dim mx As String = initValue

        Dim res As String = Resolve(Template, mx)

        ' Repeats until a free name turns up; the only other exit is the overflow exception from
        ' Resolve.
        Do
            bAvailable = True


            Dim strFiles() As String
            Dim i As String
            For Each i In cllFolders

                strFiles = GetFiles(i, res & ".*", bUseFolderOn1Level)

                If strFiles.Length > 0 Or cllProhibitNames.Contains(UCase(res)) Then
                    bAvailable = False
                    Exit For
                End If
            Next

            If bAvailable Then
                Return res
            End If

            res = Resolve(Template, res)

        Loop
    End Function

    ''' <summary>
    ''' Increments InitValue like an odometer over the wildcard positions of Template, right to
    ''' left, copying fixed positions unchanged. A position at the end of its set wraps to the set's
    ''' first character and carries left; the first position that does not wrap ends the walk. With
    ''' "AB??", "AB1Z" gives "AB2A", "AB19" gives "AB20", and "AB99" throws
    ''' GeneratorOverflowException.
    ''' </summary>
    Public Shared Function Resolve(ByVal Template As String, ByVal InitValue As String) As String
        Dim i As Integer
        Dim overflow As Boolean = False

        Dim token As Integer
        Dim ch() As Char = InitValue.ToCharArray
        Dim StrSet As String

        ' Template is indexed at the positions of InitValue, so it must be at least as long;
        ' callers guarantee equal lengths through Test_Template.
        For i = ch.Length - 1 To 0 Step -1
            If Template.Chars(i) = WildC Then

                If Char.IsUpper(ch(i)) Then
                    StrSet = VC
                End If


                If Char.IsNumber(ch(i)) Then
                    StrSet = NC
                End If
                If Char.IsLower(ch(i)) Then
                    StrSet = MC
                End If

                If Not Char.IsLetterOrDigit(ch(i)) Then
                    Throw New Exception("SmapTool.FileGener.GetFileName : Wrong InitValue name")
                End If

                ' A letter outside A-Z or a-z, such as an accented capital, gives -1 here and is
                ' replaced by the set's first character.
                token = StrSet.IndexOf(ch(i))

                If token = Len(StrSet) - 1 Then
                    overflow = True
                    ch(i) = StrSet(0)
                Else

                    ch(i) = StrSet(token + 1)
                    overflow = False
                    Exit For
                End If

            End If

        Next

        ' Overflow stays set only when the leftmost wildcard position also wrapped, meaning every
        ' combination has been used.
        If overflow Then
            Throw New GeneratorOverflowException
        End If

        Return New String(ch)
    End Function

    Public Class GeneratorOverflowException : Inherits SMAP6.MultiLangException
        Public Sub New()
            MyBase.New()
        End Sub
    End Class
End Class
