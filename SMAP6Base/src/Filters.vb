''' <summary>A condition on one property value: property id and class, comparison, value.</summary>
Public Class FilterClauseID
    Public ID As Integer
    Public PropClass As PROP_CLASS
    Public Comparation As Comparation
    Public Value As Object

    Public Sub New(ByVal nID As Integer, ByVal pc As PROP_CLASS, ByVal cmp As Comparation, ByVal val As Object)
        ID = nID
        PropClass = pc
        Comparation = cmp
        Value = val
    End Sub
End Class

''' <summary>The comparison texts of the query reports.</summary>
Public Class ComparationClass
    Private Shared ReadOnly Texts() As String = {"=", "<>", "<", "<=", ">", ">=", "begins", "contains", "like"}

    ''' <summary>The comparison of a text such as "&gt;=" or "like" (case ignored).</summary>
    Public Shared Function FromString(ByVal s As String) As Comparation
        Dim i As Integer = Array.FindIndex(Texts, Function(t) String.Compare(t, If(s, "").Trim, True) = 0)
        If i < 0 Then Throw New ArgumentException("comparison='" & s & "'")
        Return CType(i, Comparation)
    End Function
End Class

''' <summary>Clauses over the documents of some categories.</summary>
Public Class FilterTerm
    Inherits List(Of FilterClauseID)
    Public Cats As CatListID

    Public Sub New(ByVal aCats As CatListID)
        Cats = aCats
    End Sub
End Class

''' <summary>All clauses must hold.</summary>
Public Class CNFFilterTerm
    Inherits FilterTerm
    Public Sub New(ByVal aCats As CatListID)
        MyBase.New(aCats)
    End Sub
End Class

''' <summary>Any clause may hold.</summary>
Public Class DNFFilterTerm
    Inherits FilterTerm
    Public Sub New(ByVal aCats As CatListID)
        MyBase.New(aCats)
    End Sub
End Class

''' <summary>A condition on one attribute of a document record.</summary>
Public Class DocClause
    Public Attrib As DOCATTRIB
    Public Comparation As Comparation
    Public Value As Object

    Public Sub New(ByVal att As DOCATTRIB, ByVal cmp As Comparation, ByVal val As Object)
        Attrib = att
        Comparation = cmp
        Value = val
    End Sub
End Class

''' <summary>Document clauses of which any may hold.</summary>
Public Class DocDNFTerm
    Inherits List(Of DocClause)
End Class

''' <summary>The filter of a DB list; setting its term raises AfterUpdate.</summary>
Public Class DBFilter
    Public Event AfterUpdate()
    Private m_Term As FilterTerm

    Public Property Term() As FilterTerm
        Get
            Return m_Term
        End Get
        Set(ByVal value As FilterTerm)
            m_Term = value
            RaiseEvent AfterUpdate()
        End Set
    End Property
End Class

''' <summary>Sorting of a pager by the value of one property.</summary>
Public Class PagerSortIDInfo
    Public ID_Prop As Integer
    Public Ascending As Boolean = True
End Class
