' Holds documents in a list-backed collection, with a factory method that each subclass overrides.
' In the base class getNew creates a FileDocument, and the subclasses override it to create
' DBDocument, UserDocument or StdDocument. getNew only builds a document and never puts it in the
' list, so callers add it through Add. DBLinkArray also returns items as I_SMAPDocument, and
' UserLinkArray and StdLinkArray inherit that access.
Imports SMAP6.Base

''' <summary>
''' Generische LinkArray
''' </summary>
Public Class LinkArray
    Inherits System.Collections.CollectionBase
    Implements I_LinkArray


    Public Sub Add(ByVal value As I_Document) Implements I_LinkArray.Add
        List.Add(value)
    End Sub
    ''' <summary>
    ''' Overridable so each subclass yields its own document type, and the new document is not
    ''' stored in the list.
    ''' </summary>
    Public Overridable Function getNew() As I_Document
        Return New FileDocument
    End Function
    Public Property Item(ByVal index As Integer) As I_Document Implements I_LinkArray.Item
        Get
            Return CType(List.Item(index), I_Document)
        End Get
        Set(ByVal Value As I_Document)
            List.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Shadows the base member and passes straight through to CollectionBase.
    ''' </summary>
    Shadows Function Count() As Integer
        Return MyBase.Count
    End Function
    Shadows Sub Clear()
        MyBase.Clear()
    End Sub

    Public Sub New()
        MyBase.New()

    End Sub

End Class


''' <summary>
''' Link zu DBDocuments
''' </summary>
Public Class DBLinkArray
    Inherits LinkArray
    Implements I_SmapLinkArray
    Public Overrides Function getNew() As I_Document
        Return New DBDocument
    End Function
    Public Function GetISmapDoc(ByVal index As Integer) As I_SMAPDocument Implements I_SmapLinkArray.GetISmapDoc
        Return CType(List.Item(index), I_SMAPDocument)
    End Function


    Public Sub New()
        MyBase.new()
    End Sub
End Class


''' <summary>
''' Link zu UserDocuments
''' </summary>
Public Class UserLinkArray
    Inherits DBLinkArray
    Public Overrides Function getNew() As I_Document
        Return New UserDocument
    End Function
    Public Sub New()
        MyBase.new()
    End Sub
End Class
''' <summary>
''' Link zu StdDocuments
''' </summary>
Public Class StdLinkArray
    Inherits DBLinkArray
    Public Overrides Function getNew() As I_Document
        Return New StdDocument
    End Function
    Public Sub New()
        MyBase.new()
    End Sub
End Class
