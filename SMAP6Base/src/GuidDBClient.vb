' The client of the GUID data base, where categories, characteristics and custom properties
' get their GUIDs. The members are declared with the forms their callers use; their bodies
' belong to the issue of the data base layer.

Public Class GuidDBClient
    Implements IDisposable

    Public lm As LogMan

    Public ReadOnly Property Type() As GUID_DB
        Get
            Throw New NotImplementedException
        End Get
    End Property

    ''' <summary>True for the id of a property of the standard set.</summary>
    Public Shared Function IsStdID(ByVal id_prop As Integer) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function GetCatGUID(ByVal catPath As String, ByVal lang As Language) As String
        Throw New NotImplementedException
    End Function
    Public Function HasCatGUID(ByVal guidCat As String) As Boolean
        Throw New NotImplementedException
    End Function
    Public Function GetCatID(ByVal guidCat As String, ByVal version As Integer) As Integer
        Throw New NotImplementedException
    End Function
    Public Function GetCatProps(ByVal id_cat As Integer) As String()
        Throw New NotImplementedException
    End Function
    Public Sub SetCategory(ByVal guidChars() As String, ByVal catPath As String, ByVal lang As Language, ByVal guidCat As String, ByVal version As Integer)
        Throw New NotImplementedException
    End Sub
    Public Function GetPropGUID(ByVal name As String, ByVal pc As PROP_CLASS, ByVal lang As Language, ByVal uc As UNIT_CLASS) As String
        Throw New NotImplementedException
    End Function
    Public Function GetPropID(ByVal guidProp As String) As Integer
        Throw New NotImplementedException
    End Function
    Public Sub SetProperty(ByVal name As String, ByVal lang As Language, ByVal guidProp As String, ByVal uc As UNIT_CLASS, ByVal pc As PROP_CLASS)
        Throw New NotImplementedException
    End Sub
    Public Function GetCustomGUID(ByVal name As String) As String
        Throw New NotImplementedException
    End Function
    Public Sub SetCustom(ByVal name As String, ByVal guid As String)
        Throw New NotImplementedException
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Throw New NotImplementedException
    End Sub
End Class

''' <summary>The GUID data base in a file.</summary>
Public Class AccessGUIDDBClient
    Inherits GuidDBClient
    Public Sub New(ByVal dbFile As String)
        Throw New NotImplementedException
    End Sub
End Class

''' <summary>The GUID data base on a server.</summary>
Public Class MSSQLGuidDBClient
    Inherits GuidDBClient
    Public Sub New(ByVal server As String, ByVal dbName As String, ByVal user As String, ByVal pwd As String)
        Throw New NotImplementedException
    End Sub
End Class
