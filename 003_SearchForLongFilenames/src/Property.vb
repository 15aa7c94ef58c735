Imports System.Runtime.InteropServices
Imports System.ComponentModel

''' <summary>
''' Represents a single property in a Solid Edge Document
''' </summary>
''' <remarks>
''' This class abstracts away the IPropertyStorage code required to
''' modify properties and their values.
''' </remarks>
Public Class [Property]

    Private m_propertySet As PropertySet
    Private m_propertyID As Int32
    Private m_name As String
    Private m_value As Object
    Private m_type As PropertyType
    Private m_varEnumType As VarEnum

    ''' <summary>
    ''' Gets the Property type
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>This property should not be used by 
    ''' VB Script clients.</remarks>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public ReadOnly Property VarEnumType() As VarEnum
        Get
            Return m_varEnumType
        End Get
    End Property

    ''' <summary>
    ''' Gets the property type.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Type() As PropertyType
        Get
            Return m_type
        End Get
    End Property

    ''' <summary>
    ''' Returns the property ID
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Please not that this ID relates to the FMTID of the 
    ''' Property ID.</remarks>
    Public ReadOnly Property [ID]() As Int32
        Get
            Return m_propertyID
        End Get
    End Property

    ''' <summary>
    ''' Gets the PropertySet to which this Property belongs.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Parent() As PropertySet
        Get
            Return m_propertySet
        End Get
    End Property

    ''' <summary>
    ''' Gets/sets the property name.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>This property is much more complicated than the other 
    ''' properties because we need to ensure this name change is reflected 
    ''' in all family members.</remarks>
    Public Property Name() As String
        Get
            Return m_name
        End Get
        Set(ByVal value As String)
            ' Set the name of this property.
            Dim oStorage As IPropertyStorage = Nothing
            Try
                ' Need to get the underlying storage object to reset the
                ' name.
                oStorage = m_propertySet.Open()

                ' One name is written for this property's existing ID.
                oStorage.WritePropertyNames(1, m_propertyID, value)
                ' Note by default the Write method performs a Commit when 
                ' P/Invoked to the documents typically, including this one,
                ' leave this line alone!
                oStorage.Commit(STGC.DEFAULT)

                ' If everything went okay, then set the internal name.
                m_name = value
            Catch ex As Exception
                ' m_name still holds the old name here, because the assignment above runs only
                ' after the write and the commit succeed.
                Throw New ApplicationException _
                    ("Error setting name for " & m_name & " in " &
                    m_propertySet.Name & " PropertySet", ex)
            Finally
                ' Rather important code, as we must ensure COM objects
                ' are cleaned up.
                If Not IsNothing(oStorage) Then
                    Marshal.ReleaseComObject(oStorage)
                    oStorage = Nothing
                End If
            End Try

            ' Can we update other members of a family?
            If m_propertySet.Parent.IsFamilyMaster Then
                ' Loop through each member of the family and assign the new 
                ' name if required.
                For Each oMember As PropertySets In _
                    m_propertySet.Parent.FamilyMembers
                    ' Family members are updated only after this set's own rename succeeded; a
                    ' failure above throws before the loop. Members are matched by the same format
                    ' ID and then by the same property ID.
                    Dim oPropSet As PropertySet = oMember.Item(m_propertySet.FormatIdentifier)
                    If Not oPropSet Is Nothing Then
                        ' If the user of this library changes this name to
                        ' an existing name, a crash will occur.
                        Dim oProp As [Property] = oPropSet.Item(m_propertyID)
                        If Not oProp Is Nothing Then
                            ' Assigning Name runs this same setter on the member's property, which
                            ' writes and commits to that member's storage.
                            oProp.Name = m_name
                        End If
                    End If
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets the value of the property.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>This is read-only as all properties are writen 
    ''' when adding or modifying the collection.  As such if the 
    ''' user wishes to set a value of a property, they may use
    ''' some methods in the PropertySet object to achieve the result.
    ''' </remarks>
    Public ReadOnly Property Value() As Object
        Get
            Return m_value
        End Get
    End Property

    ''' <summary>
    ''' Used for my called constructor when reading properties.
    ''' </summary>
    ''' <param name="propStorage"></param>
    ''' <param name="propertyInfo"></param>
    ''' <param name="propVar"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal propStorage As PropertySet, _
                   ByVal propertyInfo As STATPROPSTG, _
                   ByVal propVar As PropVariant)
        m_propertySet = propStorage
        m_propertyID = propertyInfo.propid
        ' lpwstrName can be Nothing for a property stored by ID only; Setup then looks up a
        ' built-in name.
        m_name = propertyInfo.lpwstrName
        ' Setup reads m_propertySet and m_propertyID, so both are assigned before it runs.
        Setup(propVar)
    End Sub

    ''' <summary>
    ''' Called when creating a new Property object.
    ''' </summary>
    ''' <param name="propStorage"></param>
    ''' <param name="propName"></param>
    ''' <param name="propID"></param>
    ''' <param name="propVar"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal propStorage As PropertySet, _
                   ByVal propName As String, ByVal propID As Int32, _
                   ByVal propVar As PropVariant)
        m_propertySet = propStorage
        m_propertyID = propID
        m_name = propName
        Setup(propVar)
    End Sub

    ''' <summary>
    ''' The setup function (eeek!)
    ''' </summary>
    ''' <param name="propVar"></param>
    ''' <remarks></remarks>
    Private Sub Setup(ByVal propVar As PropVariant)
        ' If the property name is nothing or "", look up the built-in
        ' name from the PropertyID.
        If IsNothing(m_name) Then
            ' GetNameFromID returns String.Empty for IDs it does not know, so the name can stay
            ' empty.
            m_name = GetNameFromID(m_propertyID, Parent.FormatIdentifier)
        Else
            If m_name.Trim = "" Then
                m_name = GetNameFromID(m_propertyID, Parent.FormatIdentifier)
            End If
        End If

        ' Get the appropriate value, date etc..
        m_value = propVar.ToObject(m_propertySet.Parent.ReturnAllTypes)

        ' We then need to set the property type.  This could be done when a
        ' value is being reset, but we would then not be notified when
        ' the reset was successful; and, we would have to raise an event to
        ' do this.  All a little complicated!!!
        SetPropertyType(m_value)
    End Sub

    ''' <summary>
    ''' Gets the property name if the user does not provide a property
    ''' name.
    ''' </summary>
    ''' <param name="id"></param>
    ''' <param name="fmtid"></param>
    ''' <returns></returns>
    ''' <remarks>This really does need to be expanded, we need to provide
    ''' a mapping for custom fmt ids too.</remarks>
    Friend Shared Function GetNameFromID(ByVal id As Int32, _
                                         ByVal fmtid As Guid) As String
        ' These IDs must stay paired with the name table in PropertySet.GetPropertyID.
        ' AddPropertyByID takes its name from here, and Add(name) takes its ID from there. Every
        ' ID from 2 to 19 has a name, matching the range Add(SummaryInfoIDs) accepts.
        If fmtid = PropertySetFmtIds.SummaryInformation Then
            Select Case id
                Case 18
                    Return "Name of Creating Application"
                Case 4
                    Return "Author"
                Case 16
                    Return "Number of Characters"
                Case 6
                    Return "Comments"
                Case 12
                    Return "Created"
                Case 19
                    Return "Security"
                Case 10
                    Return "Total Editing Time"
                Case 5
                    Return "Keywords"
                Case 8
                    Return "Last Saved By"
                Case 11
                    Return "Last Printed"
                Case 13
                    Return "Last Saved"
                Case 14
                    Return "Number of Pages"
                Case 9
                    Return "Revision Number"
                Case 3
                    Return "Subject"
                Case 7
                    Return "Template"
                Case 17
                    Return "Thumbnail"
                Case 2
                    Return "Title"
                Case 15
                    Return "Number of Words"
            End Select
        ElseIf fmtid = PropertySetFmtIds.DocSummaryInformation Then
            ' Every ID from 2 to 16 has a name, matching the range Add(DocSummaryInfoIDs) accepts.
            Select Case id
                Case 4
                    Return "Number of Bytes"
                Case 2
                    Return "Category"
                Case 15
                    Return "Company"
                Case 13
                    Return "Titles of Parts"
                Case 12
                    Return "Heading Pairs"
                Case 9
                    Return "Hidden Slides"
                Case 5
                    Return "Number of Lines"
                Case 16
                    Return "Links Up To Date"
                Case 14
                    Return "Manager"
                Case 10
                    Return "MMClips"
                Case 8
                    Return "Number of Notes"
                Case 6
                    Return "Number of Paragraphs"
                Case 3
                    Return "Presentation Target"
                Case 11
                    Return "Scale Crop"
                Case 7
                    Return "Number of Slides"
            End Select
        ElseIf fmtid = PropertySetFmtIds.MechanicalModeling Then
            ' Only ID 19 is named for this set; every other ID falls through to String.Empty.
            If id = 19 Then
                Return "Sheet Metal Gage"
            End If
        End If

        ' Unknown format IDs and unlisted IDs both end here; AddPropertyByID treats the empty name
        ' as an error.
        Return String.Empty 'No name for property
    End Function

    ''' <summary>
    ''' Sets the property type.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Private Sub SetPropertyType(ByVal value As Object)
        ' Check for a null value
        If IsNothing(value) Then
            ' A Nothing value maps to Nothing. Below, runtime types are compared exactly, so
            ' unsigned integers, Decimal, arrays and any other type map to Other.
            m_type = PropertyType.Nothing
        ElseIf value.GetType() Is GetType(Boolean) Then
            m_type = PropertyType.Boolean
        ElseIf value.GetType() Is GetType(Byte) Then
            m_type = PropertyType.Byte
        ElseIf value.GetType() Is GetType(DateTime) Then
            m_type = PropertyType.Date
        ElseIf value.GetType() Is GetType(Double) Then
            m_type = PropertyType.Double
        ElseIf value.GetType() Is GetType(System.Guid) Then
            m_type = PropertyType.Guid
        ElseIf value.GetType() Is GetType(Int32) Then
            m_type = PropertyType.Integer
        ElseIf value.GetType() Is GetType(Int64) Then
            m_type = PropertyType.Long
        ElseIf value.GetType() Is GetType(Int16) Then
            m_type = PropertyType.Short
        ElseIf value.GetType() Is GetType(Single) Then
            m_type = PropertyType.Single
        ElseIf value.GetType() Is GetType(String) Then
            m_type = PropertyType.String
        Else
            m_type = PropertyType.Other
        End If
    End Sub

End Class
