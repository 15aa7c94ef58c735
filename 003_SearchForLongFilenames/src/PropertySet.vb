Imports System.Collections
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Text

Partial Public Class PropertySet
    Implements IEnumerable

    ''' <summary>
    ''' Keyed by the lower-cased property name, so lookups ignore case and two names that differ
    ''' only in case cannot both be held. Stays Nothing until EnumerateProperties runs, which is why
    ''' every member that reads it checks m_initialised first.
    ''' </summary>
    Private m_items As Dictionary(Of String, [Property]) = Nothing
    Private m_name As String = ""
    Private m_propertySets As PropertySets = Nothing
    Private m_fmtid As Guid = Nothing
    Private m_nameFromFmtId As Boolean = False
    ''' <summary>
    ''' False means m_items is unloaded or stale, and the next read reloads it from storage. Failed
    ''' adds and Refresh reset it.
    ''' </summary>
    Private m_initialised As Boolean = False
    ''' <summary>
    ''' STGM flags used for every Open of this set. They are fixed at construction from the parent's
    ''' read-only flag, so a later change there does not affect this set.
    ''' </summary>
    Private m_readMode As Int32

#Region " Constructors "

    ''' <summary>
    ''' This constructor acts as a base constructor.  
    ''' 
    ''' Document property sets are instantiated in three cases, when
    ''' calling Add(), when calling enumerating the PropertySets and create
    ''' user property sets, and lastly when calling 
    ''' PropertySets.Add(FMTID_UserDefinedProperties).
    ''' </summary>
    ''' <param name="propSetStorage"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal propSetStorage As PropertySets, ByVal fmtid As Guid)
        m_propertySets = propSetStorage
        m_fmtid = fmtid

        ' Runs after m_fmtid is assigned, which it switches on; m_nameFromFmtId is still False at
        ' this point.
        SetName() ' Original only used for new PropertySets.

        If Parent._readOnly Then
            ' Both modes request exclusive sharing. Each handle is opened for one operation and
            ' released before that operation returns.
            m_readMode = STGM.READ Or STGM.SHARE_EXCLUSIVE
        Else
            m_readMode = STGM.READWRITE Or STGM.SHARE_EXCLUSIVE
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Requires the presense of a Name and Value to add to the collection.
    ''' </summary>
    ''' <param name="name"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Add(ByVal name As String, ByVal value As Object) As [Property]
        ' Discard any items which may have been added elsewhere.
        If Not m_initialised Then EnumerateProperties()

        ' Ensure this property does not exist
        If m_items.ContainsKey(name.ToLower) Then
            ' The check ignores case, so "Title" and "title" count as the same property. Nothing
            ' has been written to storage yet.
            Throw New InvalidOperationException("Property " & name & " " &
                                                "already exists in PropertySet " &
                                                m_name & ".")
        End If

        ' This method is used by all custom property sets to add 
        ' a single property to the existing set with the required 
        ' metadata provided within the propvariant itself.
        Dim newProp As [Property] = Nothing

        ' Get and store the index of the value.  If this
        ' property has already been used, a new index will
        ' be returned. This allows us to add the property 
        ' with the correct index to the correct name, and 
        ' for us not to add duplicate values for given 
        ' indicies.
        Dim id As Int32 = GetPropertyID(name)

        ' Now create the property specicification.
        Dim spec As New PropSpec
        ' A named spec lets storage create the name-to-ID mapping. The ID passed to WriteMultiple
        ' is the lowest ID it may assign to the new name.
        spec.ulKind = PropSpecKind.LPWStr ' We only use Unicode strings.

        ' Set the value into the propVariant.
        Dim propVar As PropVariant = Nothing
        ' Unicode opens and releases the storage on its own, so it is evaluated before this method
        ' opens its handle below.
        propVar.FromObject(value, Me.Unicode)

        ' We can now propel an exception, means that we must clean up the 
        ' native pointers before we do anything.
        Dim oStorage As IPropertyStorage = Nothing
        Try
            ' We can now send the property onto the IPropertyStorage
            ' interface.
            spec.PROPID = Marshal.StringToCoTaskMemUni(name)
            oStorage = Me.Open()
            ' One property per call. The property is recorded locally only if this write does not
            ' throw.
            oStorage.WriteMultiple(1, spec, propVar, id)

            ' Update our collection with the new item.
            newProp = New [Property](Me, name, id, propVar)
            ' Keyed by the lower-cased name to match the duplicate check above.
            m_items.Add(newProp.Name.ToLower, newProp)
            ' The Finally block still releases the storage handle after this return.
            Return newProp
        Catch ex As Exception
            ' We could do somehting intelligent, like try to add the
            ' indicies if this fails, however, the file may have been 
            ' saved in Visual Basic therefore the indicies are not
            ' sequencial.

            ' Ensure we do reload the metadata as the file may now be
            ' corrupt.
            m_initialised = False

            ' m_initialised was cleared above, so the next access reloads from storage instead of
            ' relying on m_items.
            Throw New ApplicationException("Error adding property", ex)
        Finally
            ' Note as these aren't critical errors, I do not clean 
            ' up the propvariant as it should be finished by the 
            ' garbage collector.  I need to look into disposing of
            ' propvariants in any other way.
            Marshal.FreeCoTaskMem(spec.PROPID)
            If Not IsNothing(oStorage) Then
                Marshal.ReleaseComObject(oStorage)
                oStorage = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Adds a summary information property by its ID.
    ''' </summary>
    ''' <param name="id"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Add(ByVal id As SummaryInfoIDs, ByVal value As Object) As [Property]
        If Not m_fmtid = PropertySetFmtIds.SummaryInformation Then
            Throw New ApplicationException("This method can only be used for the SummaryInformation PropertySet")
        End If

        ' IDs 2 through 19 inclusive are accepted. Each of them has a built-in name in
        ' GetNameFromID, so AddPropertyByID always finds one.
        If CType(id, Int32) < 2 Or CType(id, Int32) > 19 Then
            Throw New IndexOutOfRangeException("ID is not within the allowable range for the SummaryInformation PropertySet")
        End If

        Return AddPropertyByID(CType(id, Int32), value)
    End Function

    ''' <summary>
    ''' Adds a document summary information property by its ID.
    ''' </summary>
    ''' <param name="id"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Add(ByVal id As DocSummaryInfoIDs, ByVal value As Object) As [Property]
        If Not m_fmtid = PropertySetFmtIds.DocSummaryInformation Then
            Throw New ApplicationException("This method can only be used for the DocumentSummaryInformation PropertySet")
        End If

        ' IDs 2 through 16 inclusive are accepted, and all of them are named in GetNameFromID.
        If CType(id, Int32) < 2 Or CType(id, Int32) > 16 Then
            Throw New IndexOutOfRangeException("ID is not within the allowable range for the DocumentSummaryInformation PropertySet")
        End If

        Return AddPropertyByID(CType(id, Int32), value)
    End Function

    ''' <summary>
    ''' Returns a specific member of the collection, by property ID.
    ''' </summary>
    ''' <param name="ID">Property ID</param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>This property is used to get summary information.</remarks>
    Default Public ReadOnly Property Item(ByVal ID As SummaryInfoIDs) As [Property]
        Get
            ' Only the numeric ID is used; the enum type does not limit the lookup to the
            ' SummaryInformation set.
            Return GetPropertyByID(CType(ID, Int32))
        End Get
    End Property

    ''' <summary>
    ''' Returns a specific member of the collection, bt property ID.
    ''' </summary>
    ''' <param name="ID">Property ID</param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>This property is used to get document summary inofrmation.</remarks>
    Default Public ReadOnly Property Item(ByVal ID As DocSummaryInfoIDs) As [Property]
        Get
            ' Only the numeric ID is used; the enum type does not limit the lookup to the
            ' DocSummaryInformation set.
            Return GetPropertyByID(CType(ID, Int32))
        End Get
    End Property

    ''' <summary>
    ''' Returns a specific member of the collection, by property ID.
    ''' </summary>
    ''' <param name="ID"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>This property is used to get custom property information.</remarks>
    Default Public ReadOnly Property Item(ByVal ID As Int32) As [Property]
        Get
            Return GetPropertyByID(ID)
        End Get
    End Property

    ''' <summary>
    ''' Gets a specific member of the collection.
    ''' </summary>
    ''' <param name="name"></param> 
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public ReadOnly Property Item(ByVal name As String) As [Property]
        Get
            ' Names match regardless of case. A missing name throws KeyNotFoundException rather
            ' than returning Nothing.
            If Not m_initialised Then EnumerateProperties()

            If m_items.ContainsKey(name.ToLower) = False Then
                Throw New KeyNotFoundException("The specified property was " & _
                    "not found.")
            Else
                Dim ret As [Property] = Nothing
                m_items.TryGetValue(name.ToLower, ret)
                Return ret
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gets the number of items in the collection.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Count() As Int32
        Get
            If Not m_initialised Then EnumerateProperties()
            Return m_items.Count
        End Get
    End Property

    ''' <summary>
    ''' Gets the set of properties as an array of items.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>This is syntax to allow simpler enumeration.</remarks>
    Public ReadOnly Property Items() As [Property]()
        Get
            If Not m_initialised Then EnumerateProperties()

            If m_items.Count = 0 Then
                ' An empty set yields a zero-length array, never Nothing.
                Return New [Property](-1) {}
            Else
                Dim ret(m_items.Values.Count - 1) As [Property]
                ' The array is a snapshot; later adds or removes do not change it.
                m_items.Values.CopyTo(ret, 0)
                Return ret
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gets the format id of this property set.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FormatIdentifier() As Guid
        Get
            Return m_fmtid
        End Get
    End Property

    ''' <summary>
    ''' Gets the name of this property set (PropertySet.Name)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Name() As String
        Get
            Return m_name
        End Get
    End Property

    ''' <summary>
    ''' Gets the PropertySets collection to which this PropertySet belongs.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Parent() As PropertySets
        Get
            Return m_propertySets
        End Get
    End Property

    ''' <summary>
    ''' Gets whether the property set stores its strings as Unicode.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Unicode() As Boolean
        Get
            Dim oStorage As IPropertyStorage = Nothing
            Try
                Dim hr As Int32
                Dim stat As STATPROPSETSTG = Nothing
                oStorage = Me.Open()
                ' The storage is opened on every call, so each read of Unicode costs an open, a
                ' Stat and a release.
                hr = oStorage.Stat(stat)
                If hr < 0 Then
                    Marshal.ThrowExceptionForHR(hr)
                End If

                ' The ANSI flag means the strings are not Unicode.
                If (stat.grfFlags And 2) = 2 Then
                    Return False
                End If
                Return True
            Finally
                If Not oStorage Is Nothing Then
                    Marshal.ReleaseComObject(oStorage)
                End If
                oStorage = Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Gets/sets whether the name is taken from the format id.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Property GetNameFromFmtId() As Boolean
        Get
            Return m_nameFromFmtId
        End Get
        Set(ByVal value As Boolean)
            m_nameFromFmtId = value
            ' SetName is rerun so Name reflects the new flag at once. When True, a set outside the
            ' fixed-name cases keeps the name converted from its FMTID, without the '4' and '5'
            ' rewriting.
            SetName()
        End Set
    End Property

    ''' <summary>
    '''  This method deletes this propertyset from the collection.
    ''' </summary>
    ''' <remarks>
    ''' If the collection is a family (lead member) then all items with
    ''' the same name are also removed from the other members of the 
    ''' collection.
    ''' </remarks> 
    Public Sub Delete()
        ' Delete from the Parent Objects collection and the propertyset itself.
        Dim oPropSetStorage As IPropertySetStorage = m_propertySets.IPropSetStorage

        ' Storage is deleted first. A failed HRESULT throws before the set leaves the parent
        ' collection, so the collection and the file stay in step.
        Dim hr As Int32 = oPropSetStorage.Delete(FormatIdentifier)
        Marshal.ThrowExceptionForHR(hr)
        m_propertySets.Remove(Me)

        ' Check if the user requires us to remove this property set from
        ' other documents in the same family.
        If m_propertySets.IsFamilyMaster Then
            ' Members are matched by FMTID, and Delete on each one repeats this sequence on that
            ' member.
            For Each oMember As PropertySets In _
            m_propertySets.FamilyMembers
                ' Search for this property set in each member of the
                ' collection.
                If Not oMember.Item(m_fmtid) Is Nothing Then
                    ' Delete it.
                    oMember.Item(m_fmtid).Delete()
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Forces a refresh to be called on the next access to the collection.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Refresh()
        ' This only marks the cache stale; storage is read again on the next access.
        m_initialised = False
    End Sub


    ''' <summary>
    ''' Use the Contains keyword to determin the existence of a property 
    ''' name in this collection.
    ''' </summary>
    ''' <param name="name"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Contains(ByVal name As String) As Boolean
        ' Load the properites if this is the first time accessing the collection.
        If Not m_initialised Then EnumerateProperties()
        ' The name is lower-cased to match the dictionary keys.
        Return m_items.ContainsKey(name.ToLower)
    End Function

    ''' <summary>
    ''' Gets the IPropertyStorage interface for this PropertySet and returns
    ''' it to the user.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function Open() As IPropertyStorage
        Dim hr As Integer = 0, oStorage As IPropertyStorage = Nothing

        ' The caller owns the returned interface and must release it; every caller in this class
        ' does so in a Finally.
        hr = m_propertySets.IPropSetStorage.Open(m_fmtid, m_readMode, oStorage)
        If hr < 0 Then
            Marshal.ThrowExceptionForHR(hr)
        End If

        Return oStorage
    End Function

    ''' <summary>
    ''' Removes a property from the collection
    ''' </summary>
    ''' <remarks>I don't like the idea of exposing this to the Public,
    ''' but there you go.</remarks>
    Friend Sub Remove(ByVal prop As [Property])
        ' Remove the property
        m_items.Remove(prop.Name.ToLower)

        ' Storage should be set to nothing at this point.  
        ' I don't believe this is required.
    End Sub


    ''' <summary>
    ''' Searches for a property by ID stored in the collection.
    ''' </summary>
    ''' <param name="ID"></param>
    ''' <returns></returns>
    ''' <remarks>I can't believe I spent all this effort adding ID support
    ''' when none of the SummaryInformation methods seem to use it.</remarks>
    Private Function GetPropertyByID(ByVal ID As Int32) As [Property]
        If Not m_initialised Then EnumerateProperties()

        ' A linear scan over the loaded properties; the first one with a matching ID wins.
        For Each tprop As [Property] In m_items.Values
            If tprop.ID.Equals(ID) Then
                Return tprop
            End If
        Next
        ' A missing ID throws rather than returning Nothing.
        Throw New KeyNotFoundException("The specified property was " & _
            "not found.")
    End Function


    ''' <summary>
    ''' Adds a property by its ID.
    ''' </summary>
    ''' <param name="id"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AddPropertyByID(ByVal id As Int32, _
                                     ByVal value As Object) As [Property]
        ' Discard any items which may have been added elsewhere.
        If Not m_initialised Then EnumerateProperties()

        ' Determine the property name.
        Dim name As String = [Property].GetNameFromID(id, m_fmtid)

        ' Ensure this is a real name
        If name = "" Then
            ' An ID without a built-in name for this FMTID is rejected before anything is written.
            Throw New ApplicationException("Could not get name for " _
                                           & "property id " & id & _
                                           " in " & m_name & _
                                           " PropertySet")
        End If

        ' Declare a new property, and ensure this name does not exist
        Dim newProp As [Property] = Nothing
        ' Duplicates are detected by name only, using the same lower-cased key as m_items.
        If m_items.ContainsKey(name.ToLower) Then
            Throw New InvalidOperationException("Property " & name & " " & _
                                                "already exists in PropertySet " & _
                                                m_name & ".")
        End If

        ' Now create the property specicification.
        Dim spec As New PropSpec
        ' Written by ID, so storage gets no name entry; the name kept locally comes from
        ' GetNameFromID.
        spec.ulKind = PropSpecKind.ID
        spec.PROPID = id

        ' Set the value into the propVariant.
        Dim propVar As PropVariant = Nothing
        ' Unicode opens and releases the storage on its own, so it is evaluated before the handle
        ' below is opened.
        propVar.FromObject(value, Me.Unicode)

        ' We can now propel an exception, means that we must clean up the 
        ' native pointers before we do anything.
        Dim oStorage As IPropertyStorage = Nothing
        Try
            ' We can now send the property onto the IPropertyStorage
            ' interface.
            oStorage = Me.Open
            ' For an ID spec the last argument does not choose the ID, because spec.PROPID already
            ' fixes it.
            oStorage.WriteMultiple(1, spec, propVar, id)

            ' Update our collection with the new item.
            newProp = New [Property](Me, name, id, propVar)
            m_items.Add(newProp.Name.ToLower, newProp)
            Return newProp
        Catch ex As Exception
            ' We would love to do something like increment the ID value for
            ' the property, but unfortunately SE files can be saved in VB
            ' meaning that the index values have been removed, instead,
            ' we simply ensure the collection is reloaded next time we user
            ' the provider as the file may be corrupt.
            m_initialised = False

            ' m_initialised was cleared above, so the next access rereads the set from storage.
            Throw New ApplicationException("Error adding property", ex)
        Finally
            ' Note as these aren't critical errors, I do not clean 
            ' up the propvariant as it should be finished by the 
            ' garbage collector.
            If Not IsNothing(oStorage) Then
                Marshal.ReleaseComObject(oStorage)
                oStorage = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Sets the PropertySet.Name property.
    ''' </summary>
    ''' <remarks>Note use m_SetName sparingly as it is not as pretty as
    ''' m_name.</remarks>
    Private Sub SetName()
        ' Well as I see it, we need to extract the values from the FMTID, 
        ' and as can be seen, the second and sixth six characters of the 
        ' string are unicode '\0005P' characters (on my machine anyway).  
        ' As such we need to strip these out of the string to get a comprehensive name.
        Select Case m_fmtid
            ' These four set names are fixed, and none of the FMTID-based rewriting applies to
            ' them.
            Case PropertySetFmtIds.ExtendedSummaryInformation
                m_name = "ExtendedSummaryInformation"
            Case PropertySetFmtIds.MechanicalModeling
                m_name = "MechanicalModeling"
            Case PropertySetFmtIds.ProjectInformation
                m_name = "ProjectInformation"
            Case PropertySetFmtIds.UserDefinedProperties
                m_name = "Custom"
            Case PropertySetFmtIds.UnknownSolidEdgePropertySet
                ' This property set is a mystery at the moment.
                m_name = "UnknownSolidEdgePropertySet"
            ' SummaryInformation and DocSummaryInformation also land here. They keep the converted
            ' name with only the ChrW(5) characters removed.
            Case Else
                'This is where I think a little tinkering is required.
                Try
                    ' Any failure in this block is swallowed: the set gets an empty name and
                    ' construction still succeeds.
                    Dim fmtid As New StringBuilder
                    StructuredStorageHelper.FmtIdToPropStgName(m_fmtid, fmtid)
                    ' Strip out the special characters.
                    m_name = fmtid.Replace(ChrW(5), String.Empty).ToString

                    ' I've tested the GUID's of the Custom properties.  Although
                    ' the format differs between my recording in the test harness,
                    ' if you convert all values to lower case and remove the 4s, then
                    ' they match exactly.  As such, I will attempt to make all properties
                    ' lower case, and remove the '4' characters where possible.  In `
                    ' addition I will need to add 4s for the names of properties the 
                    ' user passes in.
                    If Not (m_nameFromFmtId Or m_fmtid = PropertySetFmtIds.SummaryInformation _
                        Or m_fmtid = PropertySetFmtIds.DocSummaryInformation) Then
                        ' for _5 test.
                        Dim iIdx As Int32 = Name.IndexOf("5"c)
                        ' Name returns m_name, so this reads the string just built. Everything
                        ' from the first '5' onward is dropped.
                        If iIdx > -1 Then
                            m_name = m_name.Substring(0, iIdx)
                        End If

                        m_name = m_name.ToLower

                        ' Worked example: "ab4cd5ef" is cut to "ab4cd" and lower-cased. The
                        ' character after each '4' is upper-cased, giving "ab4Cd", and removing
                        ' the '4's leaves "abCd". The loop bound is taken once, and Remove
                        ' followed by Insert keeps the length unchanged, so the indexes stay
                        ' valid.
                        For i As Int32 = 0 To Name.Length - 1
                            If Name(i) = "4"c Then
                                ' A '4' as the last character makes i + 1 out of range, and the
                                ' Catch then leaves the name empty.
                                Dim tChar As Char = m_name.ToUpper()(i + 1)
                                m_name = m_name.Remove(i + 1, 1)

                                ' Insert, which appears to work.
                                m_name = m_name.Insert(i + 1, tChar)
                            End If
                        Next

                        ' Now strip out the 4's
                        m_name = m_name.Replace("4", "")
                    End If
                Catch ex As Exception
                    ' Not too much to worry about here as this is really a non
                    ' critical failure.
                    m_name = ""
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Gets a suitable index to be used with a propertyset for a new property.
    ''' </summary>
    ''' <param name="propName"></param>
    ''' <returns></returns>
    ''' <remarks>I would love to be able to re-use a previous index
    ''' if a property was deleted, but the IDs of all other properties
    ''' need to move down one.</remarks>
    Private Function GetPropertyID(ByVal propName As String) As Int32
        ' This is where the interesting stuff happens.  We need to
        ' search through built in names to determin an index, and
        ' then for custom property sets we need to get the lowest
        ' unused index number greater than 2.  Do note - indicies
        ' must be unique in one propertyset - at least within this
        ' library.  SE allows duplicates for summary information,
        ' and this has been reported to PSSO.  In short, if you have
        ' two indicies with the same ID, then the file can not be
        ' opened in Visual Studio - it just silently fails - and, I 
        ' have no way of determining which index has precedence.

        ' Default starting Index value, first four lower than reserved.
        Dim nextID As Int32 = 2

        ' Now check if this is a built in property set name, and if so
        ' get a comprehensive name.
        If m_fmtid = PropertySetFmtIds.SummaryInformation Then
            'Do a switch for the names.
            Select Case propName.ToLower
                ' The names and IDs here mirror Property.GetNameFromID and must stay in step with
                ' it. A built-in name returns its fixed ID without checking m_items, because Add
                ' has already rejected a name that is loaded.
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
                ' Unlisted names in this set start above its built-in IDs 2 to 19.
                Case Else
                    ' Default next ID to above reserved names.
                    nextID = 20
            End Select
        ElseIf m_fmtid = PropertySetFmtIds.DocSummaryInformation Then
            'Do a switch for document summary info names.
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
                ' Unlisted names in this set start above its built-in IDs 2 to 16.
                Case Else
                    ' Default next ID to above reserved names.
                    nextID = 17
            End Select
        End If

        ' If we are still here we can add the property, and calculate an 
        ' index value for it.  We start my checking to determin that no
        ' other property is utilising this index.
        Dim indicies As New List(Of Int32)
        ' Reads m_items, so the caller must have enumerated first; Add does so before calling
        ' this.
        For Each prop As [Property] In m_items.Values
            indicies.Add(prop.ID)
        Next

        ' Determin if the index for our first id exists.
        While indicies.IndexOf(nextID) >= 0
            ' Picks the lowest free ID at or above the start, and a freed ID is reused. With IDs
            ' 2, 3 and 5 loaded in a custom set, the new property gets 4.
            nextID += 1
        End While

        Return nextID
    End Function

    ''' <summary>
    ''' Default enumerator for this class.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        If Not m_initialised Then EnumerateProperties()
        ' Adding or removing properties while this enumeration runs makes the dictionary
        ' enumerator throw InvalidOperationException.
        Return m_items.Values.GetEnumerator()
    End Function

End Class
