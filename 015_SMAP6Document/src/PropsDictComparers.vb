Imports SMAP6.Document.DBCache

''' <summary>
''' Provides comparison for sorting hashtables, TypedHash, ...
''' indexedted by Propertilds
''' order is first
'''   PROP_CLASS as defined
'''   PROP_NAME
'''   PROP_ID
''' prerequisite DBCache filled
''' </summary>
Public Class PropIDByTypeNameComparer : Inherits PropByTypeNameComparer
    ''' <param name="x">int32 containing a propID </param>
    ''' <param name="y">int32 containing a propID </param>
    ''' <returns>-1 if px less py
    '''           0 if px equals py
    '''          +1 if px greater py </returns>
    ''' <remarks>integers must be cast explicitely to this type
    '''          currency boxes must be convertedd to decimal first, using Cdec()
    '''          other comparers may on the other hand derive from this one and use its methods to compare IPropertyLists</remarks>
    Public Overrides Function Compare(ByVal x As Object, ByVal y As Object) As Integer
        ' x and y are property IDs resolved through DBCache.Properties, so the cache must
        ' already hold both.
        Return Compare(DBCache.Properties(x), DBCache.Properties(y))
    End Function
End Class


Public Class PropByTypeNameComparer
    Implements IComparer



    ''' <summary>
    ''' compares by casting x,y to propdefs and comparing by PropName/PropID
    ''' </summary>
    Public Overridable Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        'type is mandatory according to API-guidelines
        Return Compare(CType(x, SMAP6.Base.I_Property), CType(y, SMAP6.Base.I_Property))
    End Function
    Protected Function Compare(ByVal propX As SMAP6.Base.I_Property, ByVal propY As SMAP6.Base.I_Property) As Integer
        Dim iRet As Integer
        ' Class order decides first; names only break ties within the same class, and equal
        ' class and name give 0.
        iRet = CType(propX.SmapType(), SMAP6.Base.PROP_CLASS).CompareTo(propY.SmapType)
        ' String.CompareTo is culture-sensitive, and a Nothing name on propX throws.
        If iRet = 0 Then iRet = propX.Name.CompareTo(propY.Name)
        Return iRet
    End Function


End Class
