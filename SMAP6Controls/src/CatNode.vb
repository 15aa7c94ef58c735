''' <summary>
''' A node of the category tree: a category of the data base (ID above zero), a branch above
''' categories (ID 0), or a category the user makes (ID below zero, with a Tag).
''' </summary>
Public Class CatNode
    Inherits TreeNode

    Public Property ID As Integer
    Public Property Specification As String
    Public Property catGUID As String
    Public Property Catalog As CAT_ID
    Public Property Norm As Integer
    Public Property nPartVersion As Integer
    ''' <summary>The visual-navigation code of the category.</summary>
    Public Property VNC As String = ""

    Public Sub New(ByVal text As String, ByVal spec As String, ByVal id As Integer, ByVal guid As String, ByVal catalog As Integer, ByVal norm As Integer, ByVal partVersion As Integer)
        MyBase.New(text)
        Me.ID = id
        Specification = spec
        catGUID = guid
        Me.Catalog = CType(catalog, CAT_ID)
        Me.Norm = norm
        nPartVersion = partVersion
    End Sub
End Class
