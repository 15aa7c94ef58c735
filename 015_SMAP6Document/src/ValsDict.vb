Imports SMAP6.Base
Public Class ValsDict : Inherits DictionaryBase
    Implements SMAP6.Base.I_ValArray


    ''' <summary>
    ''' returns a value using the corresponding property id as a key
    ''' </summary>
    Public Default ReadOnly Property Item(ByVal id_prop As Integer) As SMAP6.Base.I_Value Implements SMAP6.Base.I_ValArray.Item
        Get
            ' A missing id returns Nothing rather than throwing.
            Return Dictionary.Item(id_prop.ToString)
        End Get
    End Property


    ''' <summary>
    ''' returns the collection of keys used by the dictionary
    ''' </summary>
    Public ReadOnly Property Keys() As System.Collections.ICollection
        Get
            Return Dictionary.Keys
        End Get
    End Property

    ''' <summary>
    ''' returns the collection of Values of the dictionary
    ''' </summary>
    Public ReadOnly Property Values() As System.Collections.ICollection
        Get
            Return Dictionary.Values
        End Get
    End Property


    ''' <summary>
    ''' add a Value to the Values collection. key is the Value's property ID
    ''' </summary>
    Public Sub Add(ByVal value As SMAP6.Base.I_Value) Implements SMAP6.Base.I_ValArray.Add
        ' Keys are the property id as a string, so Item, Contains and Delete convert their integer
        ' id the same way. Adding a second value with the same ID_Prop throws ArgumentException.
        Dictionary.Add(value.ID_Prop.ToString, value)
    End Sub

    ''' <summary>
    ''' checks whether the  collection key is present in the collection
    ''' </summary>
    Public Function Contains(ByVal id_prop As Integer) As Boolean
        Return Dictionary.Contains(id_prop.ToString)
    End Function

    ''' <summary>
    ''' delete a Value from the Values collection. key is the Value's property ID
    ''' </summary>
    Public Sub Delete(ByVal id_prop As Integer) Implements SMAP6.Base.I_ValArray.Delete
        ' Removing an id that is not present does nothing.
        Dictionary.Remove(id_prop.ToString)
    End Sub

    ''' <summary>
    ''' instanciates a value
    ''' </summary>
    Public Function getNew() As SMAP6.Base.I_Value Implements SMAP6.Base.I_ValArray.getNew
        Return New SMAP6.Document.ValueDef
    End Function
    Public Overrides Function ToString() As String
        Dim this As String = "{ PropertyValsDict : " & vbCrLf
        Dim Entry As DictionaryEntry
        Dim v As IDictionaryEnumerator = Me.GetEnumerator
        ' Values are joined with no separator, in hash table order rather than insertion order.
        While v.MoveNext
            Entry = v.Current
            this &= Entry.Value.ToString()
        End While
        Return this & " } " & vbCrLf
    End Function

    ''' <summary>
    ''' Redeclared so it can carry the Implements clause; it only calls the base Clear.
    ''' </summary>
    Public Shadows Sub Clear() Implements SMAP6.Base.I_ValArray.Clear
        MyBase.Clear()
    End Sub

End Class
