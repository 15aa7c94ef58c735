' Holds category property definitions in a plain list, where every lookup, delete or indexed read
' is a linear scan matched on property ID and category ID.
Imports SMAP6.Base
Imports SMAP6.Base.Global
Public Class CatPropLT
    Inherits CollectionBase
    Implements I_SMAPPropArray

    ''' <summary>
    ''' The argument order here is property then category, the reverse of Item and Delete. Each
    ''' stored item is cast to SMAPPropDef, so an item of another I_SMAPProperty type makes the loop
    ''' throw.
    ''' </summary>
    Public Function findBY(ByVal id_prop As Integer, ByVal id_cat As Integer) As SMAPPropDef
        Dim p As SMAPPropDef
        For Each p In Me
            If p.ID = id_prop And p.id_cat = id_cat Then
                Return p
            End If
        Next
        Return Nothing
    End Function
    Public Sub Add(ByVal value As I_SMAPProperty) Implements I_SMAPPropArray.Add
        MyBase.List.Add(value)
    End Sub
    Public Shadows Sub Clear()
        Dim p As I_SMAPProperty
        For Each p In MyBase.List
            p = Nothing
        Next


        MyBase.List.Clear()
    End Sub
    ''' <summary>
    ''' Deleting a pair that is not in the list does nothing.
    ''' </summary>
    Public Shadows Sub Delete(ByVal id_cat As Integer, ByVal id_prop As Integer) Implements I_SMAPPropArray.Delete


        Dim p As SMAPPropDef = findBY(id_prop, id_cat)
        If Not p Is Nothing Then

            Me.List.Remove(p)
        End If
        p = Nothing

    End Sub

    Function getNew() As I_SMAPProperty Implements I_SMAPPropArray.getNew
        Return New SMAPPropDef
    End Function

    ''' <summary>
    ''' Swaps the arguments into findBY's order and returns Nothing when there is no match.
    ''' </summary>
    Default ReadOnly Property Item(id_cat As Integer, id_prop As Integer) As I_SMAPProperty Implements I_SMAPPropArray.Item
        Get
            Return Me.findBY(id_prop, id_cat)

        End Get

    End Property


End Class
