Imports System.Runtime.InteropServices
Imports System.Text
''' <summary>
''' Class representing a PropertySet.
''' </summary>
Partial Public Class PropertySet
    Implements System.Collections.IEnumerable

#Region "Fields"
    ''' <summary>
    ''' Cache keyed by lowercased name, so all name lookups ignore case. It is filled lazily
    ''' whenever m_initialised is False.
    ''' </summary>
    Private m_items As Generic.Dictionary(Of String, [Property])
    Private m_name As String = ""
    Private m_propertySets As PropertySets = Nothing
    Private m_fmtid As New Guid
    Private m_nameFromFmtId As Boolean = False
    Private m_initialised As Boolean = False
    ''' <summary>
    ''' STGM flags passed to Open: 16 is share-exclusive read-only and 18 is share-exclusive
    ''' read/write.
    ''' </summary>
    Private m_readMode As Integer
#End Region

#Region "Property Accessors"
    ''' <summary>
    ''' Gets the Property with the specified ID.  Only works for
    ''' SummaryInformation or DocumentSummaryInformation PropertySets.
    ''' </summary>
    Default ReadOnly Property Item(ByVal ID As SummaryInfoIDs) As [Property]
        Get
            Return GetPropertyByID(ID)
        End Get
    End Property
    ''' <summary>
    ''' Gets the Property with the specified ID.  Only works for
    ''' SummaryInformation or DocumentSummaryInformation PropertySets.
    ''' </summary>
    Default ReadOnly Property Item(ByVal ID As DocSummaryInfoIDs) As [Property]
        Get
            Return GetPropertyByID(ID)
        End Get
    End Property
    ''' <summary>
    ''' Gets the Property with the specified ID.  Only works for
    ''' SummaryInformation or DocumentSummaryInformation PropertySets.
    ''' </summary>
    Default ReadOnly Property Item(ByVal ID As Integer) As [Property]
        Get
            Return GetPropertyByID(ID)
        End Get
    End Property
    ''' <summary>
    ''' Gets the Property with the specified Name.
    ''' </summary>
    Default ReadOnly Property Item(ByVal name As String) As [Property]
        Get
            'If the collection of properties has not been initialised
            'yet, then call the method to enumerate the properties.
            If Not m_initialised Then EnumerateProperties()

            ' The name is lowercased to match the cache keys. A missing name throws rather
            ' than returning Nothing.
            If Not m_items.ContainsKey(name.ToLower()) Then
                Throw New KeyNotFoundException("The specified property was not found.")
            End If

            Dim prop As [Property] = Nothing
            m_items.TryGetValue(name.ToLower, prop)
            Return prop
        End Get
    End Property
    ''' <summary>
    ''' Gets the number of Property objects in the PropertySet.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            'If the collection of properties has not been initialised
            'yet, then call the method to enumerate the properties.
            If Not m_initialised Then EnumerateProperties()

            Return m_items.Count
        End Get
    End Property
    ''' <summary>
    ''' Gets an array containing all the Property objects in the PropertySet.
    ''' </summary>
    Public ReadOnly Property Items() As [Property]()
        Get
            'If the collection of properties has not been initialised
            'yet, then call the method to enumerate the properties.
            If Not m_initialised Then EnumerateProperties()

            ' Returns a new empty array rather than Nothing when there are no properties.
            If m_items.Count = 0 Then Return New [Property]() {}

            Dim props(m_items.Values.Count - 1) As [Property]

            ' The array is a snapshot, so later adds and removes do not change it.
            m_items.Values.CopyTo(props, 0)
            Return props
        End Get
    End Property
    ''' <summary>
    ''' Gets the FMTID that identifies this PropertySet.
    ''' </summary>
    Public ReadOnly Property FormatIdentifier() As Guid
        Get
            Return m_fmtid
        End Get
    End Property

    ''' <summary>
    ''' Gets the name of the PropertySet.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            Return m_name
        End Get
    End Property
    ''' <summary>
    ''' Gets the PropertySets collection object that contains this PropertySet.
    ''' </summary>
    Public ReadOnly Property Parent() As PropertySets
        Get
            Return m_propertySets
        End Get
    End Property
    ''' <summary>
    ''' Determines whether the PropertySet contains Unicode string data.
    ''' </summary>
    ''' <remarks>In a Unicode PropertySet, all the string values will be
    ''' stored as Unicode strings.  In a mixed or ANSI PropertySet, 
    ''' the string value will either be stored as ANSI strings, or
    ''' not at all.</remarks>
    Public ReadOnly Property Unicode() As Boolean
        Get
            Dim stg As IPropertyStorage = Nothing
            Try
                Dim hr As Integer
                Dim stgInfo As New STATPROPSETSTG
                ' Each call opens and releases its own storage reference. Add and
                ' AddPropertyByID read this before their own Open, so the release in Finally
                ' has to happen first.
                stg = Me.Open()
                hr = stg.Stat(stgInfo)
                If hr < 0 Then Marshal.ThrowExceptionForHR(hr)

                ' Bit 2 of grfFlags is PROPSETFLAG_ANSI, so a set with that flag is reported
                ' as not Unicode.
                If (stgInfo.grfFlags And 2) = 2 Then
                    Return False
                Else
                    Return True
                End If
            Finally
                If (stg IsNot Nothing) Then
                    Marshal.ReleaseComObject(stg)
                End If
                stg = Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Gets or sets whether the name of the PropertySet is taken from its FMTID as is.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Property GetNameFromFmtId() As Boolean
        Get
            Return m_nameFromFmtId
        End Get
        Set(ByVal value As Boolean)
            m_nameFromFmtId = value
            ' The name is recomputed at once so that Name reflects the new setting.
            SetName()
        End Set
    End Property
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Private constructor.  Use the PropertySets.Add() to create
    ''' a new PropertySet.
    ''' </summary>
    Friend Sub New(ByVal propSetStorage As PropertySets, ByVal fmtid As Guid)
        m_propertySets = propSetStorage
        m_fmtid = fmtid

        SetName()

        ' The access mode is fixed at construction from the parent's read-only state and is
        ' not re-read later.
        If Parent._readOnly Then
            m_readMode = 16
        Else
            m_readMode = 18
        End If
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Adds a new Property to the PropertySet.
    ''' </summary>
    ''' <returns>The newly-added Property.</returns>
    Public Overloads Function Add(ByVal name As String, ByVal value As Object) As [Property]
        'If the collection of properties has not been initialised
        'yet, then call the method to enumerate the properties.
        If Not m_initialised Then EnumerateProperties()

        ' Names are compared after lowercasing, so a name differing only in case counts as a
        ' duplicate.
        If m_items.ContainsKey(name.ToLower()) Then
            Throw New InvalidOperationException("Property " & name & " already exists in PropertySet " & m_name & ".")
        End If

        Dim propID As Integer
        propID = GetPropertyID(name)

        'Define the PropSpec
        Dim spec As New PropSpec
        ' Kind 0 identifies the property by the string in PROPID. Here PROPID holds a pointer
        ' to unmanaged Unicode memory, not a number.
        spec.ulKind = 0

        Dim propVal As New PropVariant
        propVal.FromObject(value, Me.Unicode)

        spec.PROPID = Marshal.StringToCoTaskMemUni(name)

        Dim p As [Property] = Nothing
        Dim stg As IPropertyStorage = Nothing
        Try
            stg = Me.Open()
            ' The last argument is the lowest PROPID the storage may give a name it has not
            ' seen before, so the ID from GetPropertyID becomes the new property's ID rather
            ' than being chosen by the storage.
            stg.WriteMultiple(1, spec, propVal, propID)

            p = New [Property](Me, name, propID, propVal)
            Me.m_items.Add(p.Name.ToLower, p)
            Return p
        Catch ex As System.Exception
            'The PROPID in the SerializedPropertyValue element (the SVT element)
            'is not processed currently.  If there is no property in the Property
            'Storage with the specified PROPID value, one is created and the 
            'SerializedPropertyValue is used to set the value for the property.
            'PROPID values of 0x00000000 and 0xFFFFFFFF are prohibited therefore
            'will turn into error that needs to be trapped.  Therefore, see this
            'to be a bug in IPropertyStorage.WriteMultiple and work around it.
            m_initialised = False
            Throw New ApplicationException("Error adding property", ex)
        Finally
            Marshal.FreeCoTaskMem(spec.PROPID)
            If Not IsNothing(stg) Then
                Marshal.ReleaseComObject(stg)
                stg = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' Adds a property to a SummaryInformation PropertySet.
    ''' </summary>
    Public Overloads Function Add(ByVal id As SummaryInfoIDs, ByVal value As Object) As [Property]
        If m_fmtid <> PropertySetFmtIds.SummaryInformation Then
            Throw New ApplicationException("This method can only be used for the SummaryInformation PropertySet")
        End If
        ' 2 to 19 is exactly the ID range GetPropertyID assigns to the known
        ' SummaryInformation names.
        If id < 2 Or id > 19 Then
            Throw New IndexOutOfRangeException("ID is not within the allowable range for the SummaryInformation PropertySet")
        End If

        Return AddPropertyByID(id, value)
    End Function
    ''' <summary>
    ''' Adds a property to a DocumentSummaryInformation PropertySet.
    ''' </summary>
    Public Overloads Function Add(ByVal id As DocSummaryInfoIDs, ByVal value As Object) As [Property]
        If m_fmtid <> PropertySetFmtIds.DocSummaryInformation Then
            Throw New ApplicationException("This method can only be used for the DocumentSummaryInformation PropertySet")
        End If
        ' 2 to 16 is exactly the ID range GetPropertyID assigns to the known
        ' DocumentSummaryInformation names.
        If id < 2 Or id > 16 Then
            Throw New IndexOutOfRangeException("ID is not within the allowable range for the DocumentSummaryInformation PropertySet")
        End If

        Return AddPropertyByID(id, value)
    End Function
    ''' <summary>
    ''' Adds a Property to the PropertySet via its ID.  Only works
    ''' if the PropertySet is a SummaryInformation or DocumentSummaryInformation
    ''' PropertySet.  To add a Property to other PropertySet types, use the
    ''' Add() method instead.
    ''' </summary>
    Private Function AddPropertyByID(ByVal id As Integer, ByVal value As Object) As [Property]
        'If the collection of properties has not been initialised
        'yet, then call the method to enumerate the properties.
        If Not m_initialised Then EnumerateProperties()

        Dim propName As String = [Property].GetNameFromID(id, m_fmtid)
        If propName = "" Then
            Throw New ApplicationException("Could not get name for property id " & id & " in " & m_name & " PropertySet")
        End If

        Dim prop As [Property] = Nothing
        If m_items.ContainsKey(propName.ToLower()) Then
            Throw New InvalidOperationException("Property " & propName & " already exists in PropertySet " & m_name & ".")
        End If

        'Define the PropSpec
        Dim spec As New PropSpec
        ' Kind 1 identifies the property by the numeric ID in PROPID.
        spec.ulKind = 1
        spec.PROPID = id

        Dim propVal As New PropVariant
        propVal.FromObject(value, Me.Unicode)

        Dim stg As IPropertyStorage = Nothing
        Try
            stg = Me.Open()
            stg.WriteMultiple(1, spec, propVal, id)

            prop = New [Property](Me, propName, id, propVal)
            Me.m_items.Add(prop.Name.ToLower, prop)
            Return prop
        Catch ex As System.Exception
            ' Same as in Add: a failed write forces the cache to be re-read on next access.
            m_initialised = False
            Throw New ApplicationException("Error adding property", ex)
        Finally
            If Not IsNothing(stg) Then
                Marshal.ReleaseComObject(stg)
                stg = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' Deletes this PropertySet.
    ''' </summary>
    Public Sub Delete()
        ' The set is removed from the storage first, so a failed delete throws before the
        ' collection is changed.
        Dim storage As IPropertySetStorage = m_propertySets.IPropSetStorage
        Dim hr As Integer = storage.Delete(Me.FormatIdentifier)
        Marshal.ThrowExceptionForHR(hr)

        'Remove from this collection
        m_propertySets.Remove(Me)

        'If the PropertySets object is part of a family, remove any
        'associated PropertySets from the other family members.
        If m_propertySets.IsFamilyMaster Then
            Dim s As PropertySets
            ' The same FMTID is deleted from every family member, and each of those deletes
            ' also removes the set from that member's collection.
            For Each s In m_propertySets.FamilyMembers
                If s(m_fmtid) IsNot Nothing Then
                    s(m_fmtid).Delete()
                End If
            Next s
        End If
    End Sub
    ''' <summary>
    ''' Updates the state of this object to match the current state of the
    ''' Property Storage.
    ''' </summary>
    Public Sub Refresh()
        ' Nothing is re-read here; the cache is rebuilt lazily on the next access that checks
        ' m_initialised.
        m_initialised = False
    End Sub
    ''' <summary>
    ''' Tests if the specified property name is contained in the PropertySet.
    ''' </summary>
    Public Function Contains(ByVal name As String) As Boolean
        'If the collection of properties has not been initialised
        'yet, then call the method to enumerate the properties.
        If Not m_initialised Then EnumerateProperties()

        Return m_items.ContainsKey(name.ToLower())
    End Function

    ''' <summary>
    ''' The caller owns the returned storage and must release it with ReleaseComObject. Every
    ''' caller here does so in a Finally block.
    ''' </summary>
    Friend Function Open() As IPropertyStorage
        Dim hr As Integer
        Dim stg As IPropertyStorage = Nothing
        ' Opens with m_readMode, so a read-only parent never gets write access through this
        ' set.
        hr = m_propertySets.IPropSetStorage.Open(m_fmtid, m_readMode, stg)
        If hr < 0 Then
            Marshal.ThrowExceptionForHR(hr)
        End If
        Return stg
    End Function
    Friend Sub Remove(ByVal prop As [Property])
        ' Only the cache entry is removed; the storage is not touched here.
        m_items.Remove(prop.Name.ToLower)
    End Sub

    ''' <summary>
    ''' IDs are not dictionary keys, so this is a linear scan of the cached values. It throws
    ''' rather than returning Nothing when no property matches.
    ''' </summary>
    Private Function GetPropertyByID(ByVal ID As Integer) As [Property]
        'If the collection of properties has not been initialised
        'yet, then call the method to enumerate the properties.
        If Not m_initialised Then EnumerateProperties()

        For Each p As [Property] In m_items.Values
            If p.ID = ID Then Return p
        Next

        Throw New KeyNotFoundException("The specified property was not found.")
    End Function
    Private Sub SetName()
        Select Case m_fmtid
            Case PropertySetFmtIds.ExtendedSummaryInformation
                m_name = "ExtendedSummaryInformation"
            Case PropertySetFmtIds.MechanicalModeling
                m_name = "MechanicalModeling"
            Case PropertySetFmtIds.ProjectInformation
                m_name = "ProjectInformation"
            Case PropertySetFmtIds.UserDefinedProperties
                m_name = "Custom"
            Case PropertySetFmtIds.UnknownSolidEdgePropertySet
                m_name = "UnknownSolidEdgePropertySet"
            Case Else
                Dim oleName As StringBuilder
                Try
                    oleName = New StringBuilder

                    'Get the property storage name that corresponds to this FMTID.
                    StructuredStorageHelper.FmtIdToPropStgName(m_fmtid, oleName)
                    ' Property set storage names start with character 5, which is removed here
                    ' so the name is readable.
                    m_name = oleName.Replace(ChrW(5), String.Empty).ToString()

                    ' SummaryInformation and DocumentSummaryInformation names, and any name
                    ' when GetNameFromFmtId is set, are kept as the storage returns them.
                    If Not (m_nameFromFmtId Or m_fmtid = PropertySetFmtIds.SummaryInformation _
                        Or m_fmtid = PropertySetFmtIds.DocSummaryInformation) Then

                        'Turn the storage name into a readable PropertySet name.

                        Dim intLoc As Integer = Me.Name.IndexOf("5"c)
                        If intLoc > -1 Then m_name = m_name.Substring(0, intLoc)

                        Dim i As Integer
                        m_name = m_name.ToLower()
                        For i = 0 To Me.Name.Length - 1
                            ' A '4' in the last position makes i + 1 run past the end and
                            ' throw, which leaves the name empty through the Catch below.
                            If Me.Name.Chars(i) = "4"c Then
                                'Make the next char an uppercase
                                Dim tempChar As Char = m_name.ToUpper.Chars(i + 1)
                                m_name = m_name.Remove(i + 1, 1)
                                m_name = m_name.Insert(i + 1, tempChar)
                            End If
                        Next
                        m_name = m_name.Replace("4", "")
                    End If
                Catch ex As System.Exception
                    ' Any failure while building the name leaves it empty instead of throwing
                    ' out of the constructor.
                    m_name = ""
                End Try
        End Select
    End Sub
#End Region

#Region "Helper Functions"
    ''' <summary>
    ''' Gets a Property ID from its string name.
    ''' </summary>
    Private Function GetPropertyID(ByVal propName As String) As Integer
        ' Known SummaryInformation and DocumentSummaryInformation names map to their fixed
        ' IDs. Any other name gets the first ID not held by a cached property, searched from
        ' 20, from 17, or from 2 in other sets, which keeps clear of the fixed IDs and of IDs
        ' 0 and 1. For example, a custom set that caches IDs 2 and 3 gets 4.
        Dim newID As Integer = 2
        If m_fmtid = PropertySetFmtIds.SummaryInformation Then
            Select Case propName.ToLower
                Case "name of creating application"
                    Return 18
                Case "author"
                    Return 4
                Case "number of characters"
                    Return 16
                Case "comments"
                    Return 6
                Case "created"
                    Return 12
                Case "security"
                    Return 19
                Case "total editing time"
                    Return 10
                Case "keywords"
                    Return 5
                Case "last saved by"
                    Return 8
                Case "last printed"
                    Return 11
                Case "last saved"
                    Return 13
                Case "number of pages"
                    Return 14
                Case "revision number"
                    Return 9
                Case "subject"
                    Return 3
                Case "template"
                    Return 7
                Case "thumbnail"
                    Return 17
                Case "title"
                    Return 2
                Case "number of words"
                    Return 15
            End Select
            newID = 20
        ElseIf m_fmtid = PropertySetFmtIds.DocSummaryInformation Then
            Select Case propName.ToLower
                Case "number of bytes"
                    Return 4
                Case "category"
                    Return 2
                Case "company"
                    Return 15
                Case "titles of parts"
                    Return 13
                Case "heading pairs"
                    Return 12
                Case "hidden slides"
                    Return 9
                Case "number of lines"
                    Return 5
                Case "links up to date"
                    Return 16
                Case "manager"
                    Return 14
                Case "mmclips"
                    Return 10
                Case "number of notes"
                    Return 8
                Case "number of paragraphs"
                    Return 6
                Case "presentation target"
                    Return 3
                Case "scale crop"
                    Return 11
                Case "number of slides"
                    Return 7
            End Select
            newID = 17
        End If

        'Loop until we find an unused ID
        Dim usedIDs As New Generic.List(Of Integer)
        ' Only cached properties are counted, so this relies on the cache having been
        ' enumerated first, as Add does before calling in.
        For Each p As [Property] In m_items.Values
            usedIDs.Add(p.ID)
        Next

        While usedIDs.IndexOf(newID) >= 0
            newID += 1
        End While

        Return newID
    End Function
#End Region

#Region "IEnumerable Members"
    ''' <summary>
    ''' Gets the enumerator for the Properties.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        'If the collection of properties has not been initialised
        'yet, then call the method to enumerate the properties.
        If Not m_initialised Then EnumerateProperties()

        ' This enumerates the live cache, so adding or removing properties while enumerating
        ' makes the enumerator throw.
        Return m_items.Values.GetEnumerator
    End Function

#End Region

End Class
