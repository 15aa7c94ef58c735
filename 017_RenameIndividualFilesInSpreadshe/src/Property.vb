' Wraps one entry of an OLE structured-storage property set: its owning PropertySet, numeric ID,
' name, converted value and a PropertyType category. Both constructors pass through Setup, which
' fills a missing name from a fixed table for three known format IDs and converts the PropVariant
' once. Renaming writes through the parent set's IPropertyStorage and commits. When the parent
' collection is a family master, the same rename is then repeated on the matching set and ID of
' each family member. Value is read-only in this type.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Runtime.InteropServices.ComTypes

''' <summary>
''' Represents a Property.
''' </summary>
Public Class [Property]

#Region "Private Variables"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Fields
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private m_propertySet As PropertySet
    ''' <summary>
    ''' Key passed to WritePropertyNames and used to locate the same property in family members.
    ''' </summary>
    Private m_propertyID As Integer
    Private m_name As String
    ''' <summary>
    ''' Converted once in Setup; later changes to the stored file are not reflected here.
    ''' </summary>
    Private m_value As Object
    Private m_type As PropertyType
    Private m_varEnumType As VarEnum
#End Region

#Region "Public Properties"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Properties
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' <summary>
    ''' Gets the VARENUM type.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public ReadOnly Property VarEnumType() As VarEnum
        Get
            Return m_varEnumType
        End Get
    End Property

    ''' <summary>
    ''' Gets the PropertyType of this Property.
    ''' </summary>
    Public ReadOnly Property [Type]() As PropertyType
        Get
            Return m_type
        End Get
    End Property

    ''' <summary>
    ''' Gets the ID of this Property.
    ''' </summary>
    Public ReadOnly Property ID() As Integer
        Get
            Return m_propertyID
        End Get
    End Property

    ''' <summary>
    ''' Gets the PropertySet that contains this Property.
    ''' </summary>
    Public ReadOnly Property Parent() As PropertySet
        Get
            Return m_propertySet
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the name of this Property.
    ''' </summary>
    Public Property Name() As String
        Get
            Return m_name
        End Get
        Set(ByVal value As String)
            ' Opened from the parent set for each rename and released in Finally, whether the
            ' write succeeds or fails.
            Dim propertyNames As IPropertyStorage = Nothing
            Try
                ' Get the IPropertyStorage.
                propertyNames = m_propertySet.Open()

                ' Set the name.
                propertyNames.WritePropertyNames(1, m_propertyID, value)
                propertyNames.Commit(STGC.DEFAULT)

                ' Update the local information on success.
                m_name = value
            Catch ex As Exception
                Throw New ApplicationException("Error setting name for " + m_name + " in " + m_propertySet.Name + " PropertySet", ex)
            Finally
                If Not IsNothing(propertyNames) Then
                    Marshal.ReleaseComObject(propertyNames)
                    propertyNames = Nothing
                End If
            End Try

            ' Propagate the name change to all family members.
            If m_propertySet.Parent.IsFamilyMaster Then
                For Each model As PropertySets In m_propertySet.Parent.FamilyMembers
                    ' Looked up by format identifier, so the same kind of set is renamed in each
                    ' member.
                    Dim propertySet As PropertySet = model(m_propertySet.FormatIdentifier)
                    If Not propertySet Is Nothing Then
                        Dim [property] As [Property] = propertySet(m_propertyID)
                        If Not [property] Is Nothing Then
                            [property].Name = m_name
                        End If
                    End If
                Next model
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets the value.
    ''' </summary>
    Public ReadOnly Property Value() As Object
        Get
            Return m_value
        End Get
    End Property
#End Region

#Region "Constructor"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Constructor
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Sub New(ByVal propStorage As PropertySet, ByVal propertyInfo As STATPROPSTG, ByVal propVar As PropVariant)

        m_propertySet = propStorage
        m_propertyID = propertyInfo.propid
        ' May be empty when the record came from ReadMultiple; Setup fills it in.
        m_name = propertyInfo.lpwstrName

        Setup(propVar)
    End Sub

    Friend Sub New(ByVal propStorage As PropertySet, ByVal propName As String, ByVal propID As Integer, ByVal propVar As PropVariant)

        m_propertySet = propStorage
        m_propertyID = propID
        m_name = propName

        Setup(propVar)
    End Sub

    Private Sub Setup(ByVal propVar As PropVariant)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' The IPropertyStorage.ReadMultiple does not return the name of
        ' the property from the propertyInfo. If the name is blank then
        ' then attempt to get the name from the property ID.
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If IsNothing(m_name) Then
            ' Both Nothing and blank names are replaced. An ID missing from the table yields
            ' String.Empty, so the name can still end up empty.
            m_name = GetNameFromID(m_propertyID, Parent.FormatIdentifier)
        ElseIf m_name.Trim() = "" Then
            m_name = GetNameFromID(m_propertyID, Parent.FormatIdentifier)
        End If

        ' The owning collection's ReturnAllTypes setting is passed through to the PropVariant
        ' conversion.
        m_value = propVar.ToObject(m_propertySet.Parent.ReturnAllTypes)
        SetPropertyType(m_value)
    End Sub
#End Region

#Region "Internal Methods"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Internal Methods
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Shared Function GetNameFromID(ByVal id As Integer, ByVal fmtid As Guid) As String
        'SummaryInformation
        If fmtid = PropertySetFmtIds.SummaryInformation Then
            ' The format identifier selects which table applies: ID 4 gives "Author" under
            ' SummaryInformation but "Number of Bytes" under DocSummaryInformation. An ID or
            ' format not listed falls through to String.Empty.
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
            'DocSummaryInformation
        ElseIf fmtid = PropertySetFmtIds.DocSummaryInformation Then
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
            'Mechanical Modeling
        ElseIf fmtid = PropertySetFmtIds.MechanicalModeling Then
            ' This format has only one known ID, 19.
            Select Case id
                Case 19
                    Return "Sheet Metal Gage"
            End Select
        End If
        Return String.Empty
    End Function
#End Region

#Region "Private Methods"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Private Methods
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub SetPropertyType(ByVal value As Object)
        ' Uses exact type identity rather than assignability, so types such as Decimal, unsigned
        ' integers or arrays all fall through to PropertyType.Other.
        If IsNothing(value) Then
            m_type = PropertyType.Nothing
        ElseIf value.GetType() Is GetType(Boolean) Then
            m_type = PropertyType.Boolean
        ElseIf value.GetType() Is GetType(Byte) Then
            m_type = PropertyType.Byte
        ElseIf value.GetType() Is GetType(DateTime) Then
            m_type = PropertyType.Date
        ElseIf value.GetType() Is GetType(Double) Then
            m_type = PropertyType.Double
        ElseIf value.GetType() Is GetType(Guid) Then
            m_type = PropertyType.Guid
        ElseIf value.GetType() Is GetType(Integer) Then
            m_type = PropertyType.Integer
        ElseIf value.GetType() Is GetType(Long) Then
            m_type = PropertyType.Long
        ElseIf value.GetType() Is GetType(Short) Then
            m_type = PropertyType.Short
        ElseIf value.GetType() Is GetType(Single) Then
            m_type = PropertyType.Single
        ElseIf value.GetType() Is GetType(String) Then
            m_type = PropertyType.String
        Else
            m_type = PropertyType.Other
        End If
    End Sub
#End Region

End Class
