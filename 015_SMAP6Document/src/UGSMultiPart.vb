''' <summary>
''' Keeps a Guid-keyed index of documents next to the base Category collections and updates it in
''' Add, Clear and both Delete overloads, so that Item and Contains can look documents up by Guid.
''' </summary>
Public Class UGSMultiPart
    Inherits Category
    Public Sub New()
    End Sub
    Public Overrides Function getNew() As Base.I_Document
        Dim newdoc As New UGSDocument(Properties)
        InnerAdd(newdoc)
        Return newdoc
    End Function
    Public Overrides Sub Add(ByVal value As Base.I_Document)
        MyBase.Add(value)
        ' A second document with the same Guid makes Dictionary.Add throw.
        DocByGuid.Add(Base.[Global].GuidFromString(value.GUIDVer.GUID), value)
    End Sub
    Public Overrides Sub Clear()
        MyBase.Clear()
        DocByGuid.Clear()
    End Sub
    Public Overrides Sub Delete(ByVal id As Integer)
        ' The Guid entry is removed first, while the document can still be found by id.
        If DocbyID.ContainsKey(id.ToString) Then
            DocByGuid.Remove(Base.[Global].GuidFromString(CType(DocbyID(id.ToString), Base.I_Document).GUIDVer.GUID))
        End If
        MyBase.Delete(id)
    End Sub
    Public Overrides Sub Delete(ByVal Filepath As String)
        If DocbyName.ContainsKey(Filepath) Then
            DocByGuid.Remove(Base.[Global].GuidFromString(CType(DocbyName(Filepath), Base.I_Document).GUIDVer.GUID))
        End If
        MyBase.Delete(Filepath)
    End Sub
    Dim DocByGuid As New Dictionary(Of Guid, Base.I_Document)
    Default Public Overloads ReadOnly Property Item(ByVal guid As Guid) As Base.I_Document
        Get
            ' An unknown Guid throws KeyNotFoundException, so check Contains first.
            Return DocByGuid.Item(guid)
        End Get
    End Property
    Public Overloads Function Contains(ByVal guid As Guid) As Boolean
        Return DocByGuid.ContainsKey(guid)
    End Function
End Class
