' The other half of the structured-storage library that PropertySet.vb and Property.vb belong to (shared by
' 003 and 017): the storage types, the PropertySets collection of a file and PropertySet.EnumerateProperties.
' There is no ole32 here, so a file's IPropertySetStorage is a managed one over NPOI's POIFS and HPSF.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports NPOI.HPSF
Imports NPOI.POIFS.FileSystem

''' <summary>
''' Commit modes of IPropertyStorage.Commit. ManagedPropertyStorage.Commit returns 0 whatever is
''' passed, because each write has already saved the whole file.
''' </summary>
Friend Enum STGC
    [DEFAULT] = 0
    OVERWRITE = 1
    ONLYIFCURRENT = 2
    DANGEROUSLYCOMMITMERELYTODISKCACHE = 4
    CONSOLIDATE = 8
End Enum

<Flags()>
Friend Enum STGM
    ''' <summary>
    ''' READ is 0, so it cannot be tested with And. A mode is read access when neither WRITE nor
    ''' READWRITE is set. ManagedPropertySetStorage.Open takes grfMode but does not look at it.
    ''' </summary>
    READ = &H0
    WRITE = &H1
    READWRITE = &H2
    SHARE_EXCLUSIVE = &H10
    SHARE_DENY_WRITE = &H20
    SHARE_DENY_NONE = &H40
    CREATE = &H1000
End Enum

''' <summary>
''' Values of PropSpec.ulKind. Find and EnumerateProperties compare ulKind with the literal 1, which
''' matches ID here.
''' </summary>
Friend Enum PropSpecKind
    LPWStr = 0
    ID = 1
End Enum

''' <summary>ulKind picks the meaning of PROPID: a property ID, or a pointer to a Unicode name.</summary>
<StructLayout(LayoutKind.Sequential)>
Friend Structure PropSpec
    Public ulKind As Integer
    ''' <summary>
    ''' For an ID, the number is held in the pointer value itself: EnumerateProperties stores New
    ''' IntPtr(propid) and Find reads it back with ToInt32, so no memory is allocated. For a name,
    ''' the pointer must point to a Unicode string that stays valid for the whole call, since Find
    ''' and WriteMultiple read it with Marshal.PtrToStringUni.
    ''' </summary>
    Public PROPID As IntPtr
End Structure

''' <summary>
''' Filled by ManagedPropertyStorage.Next with the ID and the dictionary name. The name is Nothing
''' when the section has no dictionary entry for that ID, and vt is left at 0.
''' </summary>
Friend Structure STATPROPSTG
    <MarshalAs(UnmanagedType.LPWStr)> Public lpwstrName As String
    Public propid As Integer
    Public vt As Short
End Structure

''' <summary>
''' Both ManagedPropertySetStorage.Next and ManagedPropertyStorage.Stat set only fmtid; the flags
''' and the three times stay 0.
''' </summary>
Friend Structure STATPROPSETSTG
    Public fmtid As System.Guid
    Public clsid As System.Guid
    Public grfFlags As Integer
    Public mtime As Long
    Public ctime As Long
    Public atime As Long
    Public dwOSVersion As Integer
End Structure

Public Enum PropertyType
    [Nothing]
    [Boolean]
    [Byte]
    [Date]
    [Double]
    Guid
    [Integer]
    [Long]
    [Short]
    [Single]
    [String]
    Other
End Enum

Public Enum SummaryInfoIDs
    ''' <summary>
    ''' The IDs start at 2 because IDs 0 and 1 of any section hold the dictionary and the code page;
    ''' the ManagedPropertyStorage constructor skips those two.
    ''' </summary>
    TITLE = 2
    SUBJECT = 3
    AUTHOR = 4
    KEYWORDS = 5
    COMMENTS = 6
    TEMPLATE = 7
    LASTAUTHOR = 8
    REVNUMBER = 9
    EDITTIME = 10
    LASTPRINTED = 11
    CREATE_DTM = 12
    LASTSAVE_DTM = 13
    PAGECOUNT = 14
    WORDCOUNT = 15
    CHARCOUNT = 16
    THUMBNAIL = 17
    APPNAME = 18
    SECURITY = 19
End Enum

''' <summary>Format IDs of the property sets: the standard OLE ones, and those the CAD file-properties
''' stand-in gives the CAD system's own sets.</summary>
Public NotInheritable Class PropertySetFmtIds
    Public Shared ReadOnly SummaryInformation As New System.Guid("F29F85E0-4FF9-1068-AB91-08002B27B3D9")
    Public Shared ReadOnly DocSummaryInformation As New System.Guid("D5CDD502-2E9C-101B-9397-08002B2CF9AE")
    ''' <summary>
    ''' This set is read from the same stream as DocSummaryInformation (FmtIdToPropStgName maps both
    ''' to one name), and Sets finds it there as the section at index 1.
    ''' </summary>
    Public Shared ReadOnly UserDefinedProperties As New System.Guid("D5CDD505-2E9C-101B-9397-08002B2CF9AE")
    ''' <summary>
    ''' These have no fixed stream name, so FmtIdToPropStgName computes one from the GUID bytes.
    ''' </summary>
    Public Shared ReadOnly ProjectInformation As New System.Guid("944C0161-6EDE-47A3-B9FC-1BF3FC5D0696")
    Public Shared ReadOnly MechanicalModeling As New System.Guid("5638BF55-6746-4FEF-A355-675971CA1617")
    Public Shared ReadOnly ExtendedSummaryInformation As New System.Guid("B9BAA932-CD8A-40B5-8CB3-939576B09A40")
    Public Shared ReadOnly UnknownSolidEdgePropertySet As New System.Guid("6C5A1E5E-3E6B-4A49-9F38-2B1D4C7A0F11")
End Class

Friend NotInheritable Class StructuredStorageHelper
    ''' <summary>The stream name of a property set (MS-OLEPS): the two summary sets have fixed names, any
    ''' other FMTID is written in 26 base-32 characters, five bits at a time from the lowest bit.</summary>
    Friend Shared Sub FmtIdToPropStgName(ByVal fmtid As System.Guid, ByVal name As StringBuilder)
        ' Property-set streams have names that begin with character 5; Sets uses the same test to
        ' choose which root entries to parse.
        name.Append(ChrW(5))
        If fmtid = PropertySetFmtIds.SummaryInformation Then
            name.Append("SummaryInformation")
        ElseIf fmtid = PropertySetFmtIds.DocSummaryInformation Or fmtid = PropertySetFmtIds.UserDefinedProperties Then
            name.Append("DocumentSummaryInformation")
        Else
            ' ToByteArray gives the 16 bytes in the GUID's in-memory order, the same order Sets
            ' passes back to New Guid from a section's FormatID.
            Dim bytes As Byte() = fmtid.ToByteArray()
            For i As Integer = 0 To 25
                ' Character i takes the five bits that start at bit i*5. For i = 1, bit is 5: byte
                ' 0 shifted right by 5 gives its top 3 bits, and the next line supplies the other
                ' 2. 26 characters cover 130 bits, two more than the GUID has, so the last one
                ' (bit 125) carries only 3 real bits.
                Dim bit As Integer = i * 5, value As Integer = bytes(bit \ 8) >> (bit Mod 8)
                ' Bit positions 4 to 7 leave fewer than five bits in the current byte, so the next
                ' byte is shifted into place above them. The test bit \ 8 < 15 stops this at the
                ' last byte, where there is no next byte to read.
                If bit Mod 8 > 3 AndAlso bit \ 8 < 15 Then value = value Or (CInt(bytes(bit \ 8 + 1)) << (8 - bit Mod 8))
                ' And 31 removes the higher bits brought in by the shifts and picks one of the 32
                ' characters.
                name.Append("abcdefghijklmnopqrstuvwxyz012345".Chars(value And 31))
            Next
        End If
    End Sub
End Class

''' <summary>The property sets of one file.</summary>
Public Class PropertySets
    Implements IEnumerable

    Friend _readOnly As Boolean
    Friend IPropSetStorage As IPropertySetStorage
    Private m_sets As New List(Of PropertySet)
    Private m_returnAllTypes As Boolean

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Opens the file at once; the parameterless constructor leaves the object empty until Open is
    ''' called.
    ''' </summary>
    Public Sub New(ByVal fileName As String, ByVal openReadOnly As Boolean)
        Open(fileName, openReadOnly)
    End Sub

    Public Sub Open(ByVal fileName As String, ByVal openReadOnly As Boolean)
        _readOnly = openReadOnly
        ' The storage copies the whole file into memory here. Every later write rewrites the file
        ' from that copy.
        IPropSetStorage = New ManagedPropertySetStorage(fileName)
        Dim sets As IEnumSTATPROPSETSTG = Nothing, stat As New STATPROPSETSTG, fetched As Integer
        IPropSetStorage.Enum(sets)
        ' Each call of Next parses the file system again to list the sets; fetched becomes 0 after
        ' the last set, which ends the loop.
        sets.Next(1, stat, fetched)
        While fetched = 1
            m_sets.Add(New PropertySet(Me, stat.fmtid))
            sets.Next(1, stat, fetched)
        End While
    End Sub

    ''' <summary>Whether values of types other than text, numbers and dates are returned as they are.</summary>
    Public Property ReturnAllTypes() As Boolean
        Get
            Return m_returnAllTypes
        End Get
        Set(ByVal value As Boolean)
            m_returnAllTypes = value
        End Set
    End Property

    ''' <summary>A file here heads no family of members.</summary>
    Public ReadOnly Property IsFamilyMaster() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' A new empty list on each call, in keeping with IsFamilyMaster being False.
    ''' </summary>
    Public ReadOnly Property FamilyMembers() As IEnumerable(Of PropertySets)
        Get
            Return New List(Of PropertySets)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_sets.Count
        End Get
    End Property

    ''' <summary>The set with this format ID, or Nothing.</summary>
    Default Public ReadOnly Property Item(ByVal fmtid As System.Guid) As PropertySet
        Get
            ' The first set with this FMTID, or Nothing when none has it.
            Return m_sets.Find(Function(s) s.FormatIdentifier = fmtid)
        End Get
    End Property

    Friend Sub Remove(ByVal propertySet As PropertySet)
        ' Only the list changes; the file keeps the set.
        m_sets.Remove(propertySet)
    End Sub

    Public Sub Close()
        ' Nothing is written here, since every property write has already saved the file.
        m_sets.Clear()
        IPropSetStorage = Nothing
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        ' The list's own enumerator is returned, so calling Remove during a For Each over this
        ' object throws InvalidOperationException.
        Return m_sets.GetEnumerator()
    End Function
End Class

Partial Public Class PropertySet
    ''' <summary>Reads every property of the set into the cache, keyed by lower-case name.</summary>
    Private Sub EnumerateProperties()
        ' The cache is rebuilt from scratch on each call rather than merged with earlier entries.
        m_items = New Dictionary(Of String, [Property])
        Dim stg As IPropertyStorage = Me.Open(), props As IEnumSTATPROPSTG = Nothing
        Dim stat As New STATPROPSTG, fetched As Integer
        stg.Enum(props)
        props.Next(1, stat, fetched)
        While fetched = 1
            Dim spec As New PropSpec, value As New PropVariant
            ' Properties are read back by ID (PropSpecKind.ID), because a property may have no
            ' name.
            spec.ulKind = 1
            spec.PROPID = New IntPtr(stat.propid)
            ' ReadMultiple leaves value as it was created when the stored value is a byte array.
            stg.ReadMultiple(1, spec, value)
            Dim prop As New [Property](Me, stat, value)
            ' Names that differ only in case share one key, so the property read later replaces
            ' the earlier one.
            m_items(prop.Name.ToLower()) = prop
            props.Next(1, stat, fetched)
        End While
        ' Set only after the loop ends; if any call above throws, the flag stays False.
        m_initialised = True
    End Sub
End Class

''' <summary>A file's property sets: the OLE property-set streams in it, found by the FMTID in their header
''' (the user-defined set is the second section of the document summary stream).</summary>
Friend Class ManagedPropertySetStorage
    Implements IPropertySetStorage, IEnumSTATPROPSETSTG

    Private ReadOnly m_file As String
    Private m_fs As POIFSFileSystem
    Private m_next As Integer

    Friend Sub New(ByVal file As String)
        m_file = file
        ' The file is read into memory rather than kept open, so Write and Delete can overwrite it
        ' with File.WriteAllBytes.
        m_fs = New POIFSFileSystem(New MemoryStream(IO.File.ReadAllBytes(file)))
    End Sub

    ''' <summary>(stream name, section index, FMTID) of every property set in the file.</summary>
    Friend Function Sets() As List(Of Tuple(Of String, Integer, System.Guid))
        Dim found As New List(Of Tuple(Of String, Integer, System.Guid))
        ' Only entries at the root are searched; property sets inside sub-storages are not found.
        For Each name As String In m_fs.Root.EntryNames
            If name.StartsWith(ChrW(5)) Then
                Dim ps = Read(name)
                If ps IsNot Nothing Then
                    For i As Integer = 0 To ps.SectionCount - 1
                        ' One tuple per section, so a stream with two sections, such as the
                        ' document summary stream, gives two sets with section indexes 0 and 1.
                        found.Add(Tuple.Create(name, i, New System.Guid(ps.Sections(i).FormatID.Bytes)))
                    Next
                End If
            End If
        Next
        Return found
    End Function

    Friend Function Read(ByVal stream As String) As NPOI.HPSF.PropertySet
        Using input = m_fs.CreateDocumentInputStream(stream)
            If Not NPOI.HPSF.PropertySet.IsPropertySetStream(input) Then Return Nothing
        End Using
        ' A second input stream is opened so the factory parses from the first byte, whatever the
        ' check has read.
        Using input = m_fs.CreateDocumentInputStream(stream)
            Return PropertySetFactory.Create(input)
        End Using
    End Function

    ''' <summary>Writes one section of a stream from the given properties and saves the file.</summary>
    Friend Sub Write(ByVal stream As String, ByVal index As Integer, ByVal fmtid As System.Guid, ByVal props As List(Of Tuple(Of Integer, String, Object)))
        Dim old = Read(stream), mps As New MutablePropertySet()
        ' Clearing first means the new set holds only the sections added below, in their old
        ' order.
        mps.ClearSections()
        For i As Integer = 0 To old.SectionCount - 1
            ' Sections other than the one being written are copied unchanged.
            If i <> index Then mps.AddSection(old.Sections(i)) : Continue For
            Dim section As New MutableSection()
            ' ClassID takes the GUID's text in braces.
            section.SetFormatID(New NPOI.Util.ClassID("{" & fmtid.ToString() & "}"))
            If fmtid <> PropertySetFmtIds.SummaryInformation AndAlso fmtid <> PropertySetFmtIds.DocSummaryInformation Then
                ' Sets other than the two summary sets are written as Unicode (code page 1200)
                ' with a dictionary of names. ToDictionary throws on a repeated ID; WriteMultiple
                ' keeps IDs unique by replacing a found entry or searching for a free ID.
                section.Codepage = 1200
                section.Dictionary = props.ToDictionary(Function(p) CLng(p.Item1), Function(p) p.Item2)
            End If
            For Each p In props
                ' The stored type comes from the .NET type of the value; see VariantType.
                section.SetProperty(p.Item1, VariantType(p.Item3), p.Item3)
            Next
            mps.AddSection(section)
        Next
        ' The old entry is deleted first so the new stream can take its name.
        m_fs.Root.GetEntry(stream).Delete()
        mps.Write(m_fs.Root, stream)
        ' The whole in-memory file system is written out, so every single property change rewrites
        ' the entire file.
        Using output As New MemoryStream()
            m_fs.WriteFileSystem(output)
            IO.File.WriteAllBytes(m_file, output.ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' Example: 42 gives VT_I4 and 42L gives VT_I8. Short, Single, Decimal and any type not tested
    ''' here fall through to VT_LPWSTR.
    ''' </summary>
    Private Shared Function VariantType(ByVal value As Object) As Long
        If TypeOf value Is Integer Then Return [Variant].VT_I4
        If TypeOf value Is Long Then Return [Variant].VT_I8
        If TypeOf value Is Double Then Return [Variant].VT_R8
        If TypeOf value Is Boolean Then Return [Variant].VT_BOOL
        If TypeOf value Is Date Then Return [Variant].VT_FILETIME
        Return [Variant].VT_LPWSTR
    End Function

    Public Function Open(ByRef fmtid As System.Guid, ByVal grfMode As Integer, ByRef propertyStorage As IPropertyStorage) As Integer Implements IPropertySetStorage.Open
        ' The ByRef parameter is copied because a VB lambda cannot use a ByRef parameter.
        Dim id = fmtid
        Dim found = Sets().Find(Function(s) s.Item3 = id)
        ' Returned when no section in the file has this FMTID. grfMode is not used.
        If found Is Nothing Then Return &H80030002 ' STG_E_FILENOTFOUND
        propertyStorage = New ManagedPropertyStorage(Me, found.Item1, found.Item2, fmtid)
        Return 0
    End Function

    Public Function Delete(ByRef fmtid As System.Guid) As Integer Implements IPropertySetStorage.Delete
        Dim id = fmtid
        Dim found = Sets().Find(Function(s) s.Item3 = id)
        If found Is Nothing Then Return &H80030002
        ' The whole stream that holds the section is deleted, so two sets that share a stream are
        ' removed together.
        m_fs.Root.GetEntry(found.Item1).Delete()
        Using output As New MemoryStream()
            m_fs.WriteFileSystem(output)
            IO.File.WriteAllBytes(m_file, output.ToArray())
        End Using
        Return 0
    End Function

    Public Function [Enum](ByRef ppenum As IEnumSTATPROPSETSTG) As Integer Implements IPropertySetStorage.Enum
        ' The storage is its own enumerator: each Enum call sets the position back to 0, so only
        ' one enumeration can run at a time.
        m_next = 0
        ppenum = Me
        Return 0
    End Function

    Public Function [Next](ByVal celt As Integer, ByRef rgelt As STATPROPSETSTG, ByRef pceltFetched As Integer) As Integer Implements IEnumSTATPROPSETSTG.Next
        Dim all = Sets()
        ' celt is not used; each call returns at most one set.
        pceltFetched = If(m_next < all.Count, 1, 0)
        ' 1 is S_FALSE, which means the end was reached; callers loop while fetched is 1.
        If pceltFetched = 0 Then Return 1
        rgelt = New STATPROPSETSTG With {.fmtid = all(m_next).Item3}
        m_next += 1
        Return 0
    End Function

    Public Function Create(ByRef fmtid As System.Guid, ByVal pclsid As IntPtr, ByVal grfFlags As Integer, ByVal grfMode As Integer, ByRef propertyStorage As IPropertyStorage) As Integer Implements IPropertySetStorage.Create
        Throw New NotImplementedException()
    End Function

    Public Function Skip(ByVal celt As Integer) As Integer Implements IEnumSTATPROPSETSTG.Skip
        Throw New NotImplementedException()
    End Function

    Public Function Reset() As Integer Implements IEnumSTATPROPSETSTG.Reset
        Throw New NotImplementedException()
    End Function

    Public Function Clone(ByRef ppenum As IEnumSTATPROPSETSTG) As Integer Implements IEnumSTATPROPSETSTG.Clone
        Throw New NotImplementedException()
    End Function
End Class

''' <summary>One property set: its properties as (ID, name, value), read from the section and written back
''' into the file by every change.</summary>
Friend Class ManagedPropertyStorage
    Implements IPropertyStorage, IEnumSTATPROPSTG

    Private ReadOnly m_owner As ManagedPropertySetStorage, m_stream As String, m_index As Integer, m_fmtid As System.Guid
    Private ReadOnly m_props As New List(Of Tuple(Of Integer, String, Object))
    Private m_next As Integer

    Friend Sub New(ByVal owner As ManagedPropertySetStorage, ByVal stream As String, ByVal index As Integer, ByVal fmtid As System.Guid)
        m_owner = owner : m_stream = stream : m_index = index : m_fmtid = fmtid
        ' The section is read once. After that, m_props is the working copy that every write saves
        ' in full.
        Dim section = owner.Read(stream).Sections(index)
        For Each p In section.Properties
            ' Keeps IDs 2 to &H7FFFFFFF, which leaves out the dictionary (0), the code page (1)
            ' and IDs with the top bit set.
            If p.ID > 1 AndAlso p.ID < &H80000000L Then
                ' The name comes from the section's dictionary; a property without an entry there
                ' has Nothing as its name.
                Dim name As String = If(section.Dictionary IsNot Nothing AndAlso section.Dictionary.Contains(p.ID), CStr(section.Dictionary(p.ID)), Nothing)
                m_props.Add(Tuple.Create(CInt(p.ID), name, p.Value))
            End If
        Next
    End Sub

    Private Function Find(ByVal spec As PropSpec) As Integer
        ' Returns the list index, or -1 when not found. An ID spec is compared by number, a name
        ' spec with ordinal case-insensitive comparison, and a Nothing name never equals a given
        ' name.
        If spec.ulKind = 1 Then Return m_props.FindIndex(Function(p) p.Item1 = spec.PROPID.ToInt32())
        Dim name = Marshal.PtrToStringUni(spec.PROPID)
        Return m_props.FindIndex(Function(p) String.Equals(p.Item2, name, StringComparison.OrdinalIgnoreCase))
    End Function

    Public Function ReadMultiple(ByVal numProperties As Integer, ByRef propertySpecifications As PropSpec, ByRef propertyValues As PropVariant) As Integer Implements IPropertyStorage.ReadMultiple
        ' Only the first spec is read; numProperties is not used.
        Dim i = Find(propertySpecifications)
        If i < 0 Then Return 1 ' S_FALSE: not in the set
        Dim value = m_props(i).Item3
        ' A byte-array value returns success without filling propertyValues.
        If TypeOf value Is Byte() Then Return 0
        propertyValues.FromObject(value, True)
        Return 0
    End Function

    Public Function WriteMultiple(ByVal numProperties As Integer, ByRef propertySpecification As PropSpec, ByRef propertyValues As PropVariant, ByVal propIDNameFirst As Integer) As Integer Implements IPropertyStorage.WriteMultiple
        Dim i = Find(propertySpecification), value = propertyValues.ToObject(True)
        If i >= 0 Then
            ' An existing property keeps its ID and name and gets the new value.
            m_props(i) = Tuple.Create(m_props(i).Item1, m_props(i).Item2, value)
        ElseIf propertySpecification.ulKind = 1 Then
            m_props.Add(Tuple.Create(propertySpecification.PROPID.ToInt32(), CStr(Nothing), value))
        Else
            ' A new named property gets the first free ID from propIDNameFirst upward. Example:
            ' with propIDNameFirst 2 and IDs 2 and 3 in use, it gets 4.
            Dim id = propIDNameFirst
            While m_props.Exists(Function(p) p.Item1 = id)
                id += 1
            End While
            m_props.Add(Tuple.Create(id, Marshal.PtrToStringUni(propertySpecification.PROPID), value))
        End If
        ' Each WriteMultiple call saves the whole file through the owner.
        m_owner.Write(m_stream, m_index, m_fmtid, m_props)
        Return 0
    End Function

    Public Function WritePropertyNames(ByVal cpropid As Integer, ByRef rgpropid As Integer, ByRef rglpwstrName As String) As Integer Implements IPropertyStorage.WritePropertyNames
        Dim id = rgpropid
        Dim i = m_props.FindIndex(Function(p) p.Item1 = id)
        ' An unknown ID returns 1 without renaming anything or writing.
        If i < 0 Then Return 1
        m_props(i) = Tuple.Create(id, rglpwstrName, m_props(i).Item3)
        m_owner.Write(m_stream, m_index, m_fmtid, m_props)
        Return 0
    End Function

    ''' <summary>Every change is already in the file.</summary>
    Public Function Commit(ByVal commitFlags As STGC) As Integer Implements IPropertyStorage.Commit
        Return 0
    End Function

    Public Function Stat(<Out()> ByRef pstatpsstg As STATPROPSETSTG) As Integer Implements IPropertyStorage.Stat
        ' Only fmtid is filled in; the class ID and times stay empty.
        pstatpsstg = New STATPROPSETSTG With {.fmtid = m_fmtid}
        Return 0
    End Function

    Public Function [Enum](ByRef ppenum As IEnumSTATPROPSTG) As Integer Implements IPropertyStorage.Enum
        ' The same single-enumerator pattern as ManagedPropertySetStorage.Enum: calling Enum again
        ' restarts at the first property.
        m_next = 0
        ppenum = Me
        Return 0
    End Function

    Public Function [Next](ByVal celt As Integer, ByRef rgelt As STATPROPSTG, ByRef pceltFetched As Integer) As Integer Implements IEnumSTATPROPSTG.Next
        pceltFetched = If(m_next < m_props.Count, 1, 0)
        If pceltFetched = 0 Then Return 1
        ' Only the ID and the name are filled in. Values are fetched separately through
        ' ReadMultiple, which is how EnumerateProperties uses this.
        rgelt = New STATPROPSTG With {.propid = m_props(m_next).Item1, .lpwstrName = m_props(m_next).Item2}
        m_next += 1
        Return 0
    End Function

    Public Function DeleteMultiple(ByVal cpspec As Integer, ByRef rgpspec As PropSpec) As Integer Implements IPropertyStorage.DeleteMultiple
        Throw New NotImplementedException()
    End Function

    Public Function ReadPropertyNames(ByVal cpropid As Integer, ByRef rgpropid As Integer, ByRef rglpwstrName As String) As Integer Implements IPropertyStorage.ReadPropertyNames
        Throw New NotImplementedException()
    End Function

    Public Function DeletePropertyNames(ByVal cpropid As Integer, ByVal rgpropid As Integer) As Integer Implements IPropertyStorage.DeletePropertyNames
        Throw New NotImplementedException()
    End Function

    Public Function Revert() As Integer Implements IPropertyStorage.Revert
        Throw New NotImplementedException()
    End Function

    Public Function SetTimes(ByVal pctime As ComTypes.FILETIME, ByVal patime As ComTypes.FILETIME, ByVal pmtime As ComTypes.FILETIME) As Integer Implements IPropertyStorage.SetTimes
        Throw New NotImplementedException()
    End Function

    Public Function SetClass(ByVal clsid As System.Guid) As Integer Implements IPropertyStorage.SetClass
        Throw New NotImplementedException()
    End Function

    Public Function Skip(ByVal celt As Integer) As Integer Implements IEnumSTATPROPSTG.Skip
        Throw New NotImplementedException()
    End Function

    Public Function Reset() As Integer Implements IEnumSTATPROPSTG.Reset
        Throw New NotImplementedException()
    End Function

    Public Function Clone(ByRef ppenum As IEnumSTATPROPSTG) As Integer Implements IEnumSTATPROPSTG.Clone
        Throw New NotImplementedException()
    End Function
End Class
