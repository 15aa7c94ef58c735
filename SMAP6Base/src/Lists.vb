Imports System.Collections.ObjectModel

''' <summary>
''' A property value together with the definition it belongs to, as the document property
''' managers hand them out.
''' </summary>
Public Class PropValTwin
    Public Id_prop As Integer
    Public Name As String = ""
    Public SmapTyp As PROP_CLASS
    Public GUIDprop As String = [Global].EMPTY_GUID
    Public unitclass As UNIT_CLASS = UNIT_CLASS.unknown
    Public strVal As String = ""
    ''' <summary>The value as formatted text.</summary>
    Public strValForm As String = ""
    ''' <summary>The value, or the lower and upper bound of an interval.</summary>
    Public numVal(1) As Double
    Public ValFormat As VAL_FORMAT
End Class

''' <summary>Property ids of a report filter; any change raises ListChange.</summary>
Public Class PropertyIDList
    Inherits Collection(Of Integer)
    Public Event ListChange()

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Integer)
        MyBase.InsertItem(index, item)
        RaiseEvent ListChange()
    End Sub
    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        MyBase.RemoveItem(index)
        RaiseEvent ListChange()
    End Sub
    Protected Overrides Sub ClearItems()
        MyBase.ClearItems()
        RaiseEvent ListChange()
    End Sub

    Public Sub AddFrom(ByVal list As PropertyIDList)
        For Each id As Integer In list
            Add(id)
        Next
    End Sub

    Public Sub Sort()
        DirectCast(Items, List(Of Integer)).Sort()
        RaiseEvent ListChange()
    End Sub
End Class

''' <summary>Document attributes of a report filter; any change raises ListChange.</summary>
Public Class DocAttribList
    Inherits Collection(Of DOCATTRIB)
    Public Event ListChange()

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As DOCATTRIB)
        MyBase.InsertItem(index, item)
        RaiseEvent ListChange()
    End Sub
    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        MyBase.RemoveItem(index)
        RaiseEvent ListChange()
    End Sub
    Protected Overrides Sub ClearItems()
        MyBase.ClearItems()
        RaiseEvent ListChange()
    End Sub

    Public Sub AddFrom(ByVal list As DocAttribList)
        For Each a As DOCATTRIB In list
            Add(a)
        Next
    End Sub
End Class

''' <summary>Values, such as the default values of a category.</summary>
Public Class ValueList
    Inherits List(Of I_Value)
End Class

''' <summary>A list of categories; any change raises DataChange.</summary>
Public Class CatList
    Inherits ArrayList
    Public Event DataChange()

    Public Overrides Function Add(ByVal value As Object) As Integer
        Add = MyBase.Add(value)
        RaiseEvent DataChange()
    End Function
    Public Overrides Sub Remove(ByVal obj As Object)
        MyBase.Remove(obj)
        RaiseEvent DataChange()
    End Sub
    Public Overrides Sub RemoveAt(ByVal index As Integer)
        MyBase.RemoveAt(index)
        RaiseEvent DataChange()
    End Sub
    Public Overrides Sub Clear()
        MyBase.Clear()
        RaiseEvent DataChange()
    End Sub

    ''' <summary>A copy of the same list type, without the event handlers.</summary>
    Public Overrides Function Clone() As Object
        Dim c As CatList = DirectCast(Activator.CreateInstance(Me.GetType), CatList)
        c.AddRange(Me)
        Return c
    End Function
End Class

''' <summary>A list of category ids.</summary>
Public Class CatListID
    Inherits CatList

    Public Overloads Function Contains(ByVal id As Integer) As Boolean
        Return MyBase.Contains(id)
    End Function
    Public Overloads Sub Remove(ByVal id As Integer)
        MyBase.Remove(id)
    End Sub
End Class

''' <summary>A property of the quick search, shown under its alias name.</summary>
Public Class QSearchProp
    Public ID As Integer
    Public AliasName As String = ""

    Public Sub New(ByVal nID As Integer, ByVal strAlias As String)
        ID = nID
        AliasName = strAlias
    End Sub
End Class

''' <summary>The quick-search properties of one kind (result columns, view rows or aliases).</summary>
Public Class QSearchCollection
    Inherits List(Of QSearchProp)

    ''' <summary>The entry of a property id, Nothing when there is none.</summary>
    Public Function GetByID(ByVal id As Object) As QSearchProp
        For Each q As QSearchProp In Me
            If q.ID = CInt(id) Then Return q
        Next
        Return Nothing
    End Function

    ''' <summary>Reads "id[=alias];..." as kept in the settings.</summary>
    Friend Shared Function Parse(ByVal s As String) As QSearchCollection
        Dim res As New QSearchCollection
        For Each part As String In Split(s, ";")
            Dim kv() As String = part.Split(New Char() {"="c}, 2)
            Dim id As Integer
            If Integer.TryParse(kv(0), id) Then res.Add(New QSearchProp(id, If(kv.Length = 2, kv(1), "")))
        Next
        Return res
    End Function
End Class
