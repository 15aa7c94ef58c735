Imports CB = SMAP6.Base

''' <summary>
''' Exception for MissingGUID(Empty GUID)
''' </summary>
Public Class PropGUIDEmptyException : Inherits SMAP6.MultiLangException
    ''' <summary>
    ''' The property name is passed on as the base exception's only argument.
    ''' </summary>
    Public Sub New(ByVal propName As String)
        MyBase.New(propName)
    End Sub

End Class
