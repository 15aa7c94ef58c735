' Keeps category property definitions in a hashtable keyed by a text key built from the category
' ID and property ID, so that a lookup by that pair is direct. Searches by GUID, by name or by
' category have to scan every entry. CatPropDictEvent keeps such a dictionary in step with the
' database: it empties and reloads on the database's reset events and adds properties as they are
' announced.
Imports SMAP6.Base
Imports SMAP6.Base.Global
Public Class CatPropDict
    Inherits System.Collections.DictionaryBase
    Implements I_SMAPPropArray

    ''' <summary>
    ''' The key is "C{cat} P{prop}", so category 3 with property 12 becomes "C3 P12". A pair that is
    ''' not stored gives Nothing, not an error.
    ''' </summary>
    ReadOnly Default Property Item(ID_cat As Integer, ID_prop As Integer) As I_SMAPProperty Implements I_SMAPPropArray.Item
        Get
            Return DirectCast(Dictionary(String.Format("C{0} P{1}", ID_cat, ID_prop)), I_SMAPProperty)
        End Get

    End Property
    ''' <summary>The part editor's name of Item.</summary>
    ReadOnly Property Properties(ID_cat As Integer, ID_prop As Integer) As I_SMAPProperty
        Get
            Return Item(ID_cat, ID_prop)
        End Get
    End Property
    Function getNew() As I_SMAPProperty Implements I_SMAPPropArray.getNew
        Return New SMAPPropDef
    End Function


    ReadOnly Property Keys() As System.Collections.ICollection
        Get
            Return Dictionary.Keys
        End Get
    End Property


    ReadOnly Property Values() As System.Collections.ICollection
        Get
            Return Dictionary.Values
        End Get
    End Property

    ''' <summary>
    ''' The key comes from the value's id_cat and ID. A pair that is already stored makes
    ''' Dictionary.Add throw, so callers that may repeat a pair should check Contains first.
    ''' </summary>
    Public Sub Add(ByVal value As I_SMAPProperty) Implements I_SMAPPropArray.Add


        Dictionary.Add(String.Format("C{0} P{1}", value.id_cat, value.ID), value)
    End Sub

    Public Function Contains(ID_cat As Integer, ID_prop As Integer) As Boolean

        Return Dictionary.Contains(String.Format("C{0} P{1}", ID_cat, ID_prop))
    End Function
    Public Sub Delete(ID_cat As Integer, ID_prop As Integer) Implements I_SMAPPropArray.Delete
        Dictionary.Remove(String.Format("C{0} P{1}", ID_cat, ID_prop))
    End Sub
    ''' <summary>
    ''' Name is upper-cased before the loop, so it must not be Nothing even when the GUID is used.
    ''' Hashtable order is not defined, so if several entries match, which one is returned is
    ''' arbitrary.
    ''' </summary>
    Public Function findByID_Cat_PGuidName(id_cat As Integer, propGuid As String, Name As String) As I_SMAPProperty
        Dim OnlyName As Boolean = False
        Name = Name.ToUpper
        Dim oProp As Base.I_SMAPProperty
        Dim entry As System.Collections.DictionaryEntry

        ' An empty GUID switches the search from GUID matching to case-insensitive name matching.
        ' Both modes also require the category to match.
        If propGuid = EMPTY_GUID Then
            OnlyName = True
        End If

        For Each entry In Me
            oProp = DirectCast(entry.Value, Base.I_SMAPProperty)

            If OnlyName = False Then
                If oProp.GUIDProp = propGuid And oProp.id_cat = id_cat Then
                    Return oProp
                End If
            Else
                If oProp.Name.ToUpper = Name And oProp.id_cat = id_cat Then
                    Return oProp
                End If
            End If

        Next
        Return Nothing
    End Function

    Public Function findById_catName(ByVal id_cat As Integer, ByVal Name As String) As I_SMAPProperty
        Name = Name.ToUpper
        Dim oProp As Base.I_SMAPProperty
        Dim entry As System.Collections.DictionaryEntry
        For Each entry In Me
            oProp = DirectCast(entry.Value, Base.I_SMAPProperty)
            If oProp.Name.ToUpper = Name And oProp.id_cat = id_cat Then
                Return oProp
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Collects the property IDs of one category into a sorted list. A category with no properties
    ''' gives an empty list, not Nothing.
    ''' </summary>
    Public Function FindByID_CAT(ByVal ID_CAT As Integer) As Base.PropertyIDList
        Dim oProp As Base.I_SMAPProperty
        Dim oListID As New Base.PropertyIDList
        Dim entry As System.Collections.DictionaryEntry
        For Each entry In Me
            oProp = DirectCast(entry.Value, Base.I_SMAPProperty)
            If oProp.id_cat = ID_CAT Then
                oListID.Add(oProp.ID)

            End If
        Next
        oListID.Sort()


        Return oListID
    End Function
    Public Overrides Function ToString() As String
        Dim str As String = "{ CatPropHT : " & ControlChars.CrLf
        Dim entry As System.Collections.DictionaryEntry
        For Each entry In Me
            str = str & entry.Value.ToString
        Next
        Return str & " } " & ControlChars.CrLf


    End Function
    ''' <summary>
    ''' Only forwards to the base Clear. Because it shadows rather than overrides, a call made
    ''' through a base-typed reference does not come here.
    ''' </summary>
    Public Shadows Sub Clear()
        MyBase.Clear()
    End Sub
End Class


Public Class CatPropDictEvent
    Inherits CatPropDict
    ''' <summary>
    ''' The handlers are attached before the first load, so database events raised from then on
    ''' update this instance.
    ''' </summary>
    Sub New()
        MyBase.New()
        AddHandler Base.DB.DBProp.PropertySMAPAdded, AddressOf onPropertySMAPAdded
        AddHandler Base.DB.DBProp.PropertyRemoved, AddressOf onPropertyRemoved
        AddHandler Base.DB.DBProp.AfterCleanProperties, AddressOf onCleanProps
        AddHandler Base.DB.Administrative.NewDatabase, AddressOf onCleanProps
        AddHandler Base.DB.Administrative.NewDBInfo, AddressOf onCleanProps
        AddHandler DBCache.UseDBChanged, AddressOf onCleanProps
        onCleanProps()
    End Sub

    Sub onPropertySMAPAdded(ByVal p As I_SMAPProperty)
        ' The check avoids the exception Add raises for a key that already exists.
        If Not Contains(p.id_cat, p.ID) Then
            Me.Add(p)
        End If
    End Sub

    Sub onPropertyRemoved(ByVal id As Integer)

    End Sub
    ''' <summary>
    ''' Shared by every reset event. It always empties the dictionary and refills it from the
    ''' database only while DBCache.UseDB is set, so it stays empty when no database is in use.
    ''' </summary>
    Sub onCleanProps()

        Me.Clear()

        If DBCache.UseDB Then
            DB.DBProp.ReadAllCatsProp(Me)

        End If

    End Sub
End Class
