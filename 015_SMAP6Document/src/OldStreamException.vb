''' <summary>
''' All three exceptions differ only by type; each passes its message unchanged to
''' MultiLangException.
''' </summary>
Public Class OldStreamException
    Inherits AlleVia.Common.MultiLangException
    Public Sub New(ByVal [str] As String)
        MyBase.New([str])
    End Sub
End Class
Public Class FirstOldStreamException
    inherits allevia.common.multilangexception

    Public Sub New(ByVal [str] As String)
        MyBase.New([str])
    End Sub
End Class
Public Class MultiOldStreamException
    inherits allevia.common.multilangexception

    Public Sub New(ByVal [str] As String)
        MyBase.New([str])
    End Sub
End Class
