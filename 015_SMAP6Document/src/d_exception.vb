' Declares four exception types that only pass a detail text to their language-aware base classes.
' EmptyCharValueException joins name and id, so name Width with id 3 gives Width[3];
' EmptyCharNameException passes the id as text together with a language.
Imports AlleVia.Common, SMAP6.Base

Public Class InvalidCustomUnitException : Inherits MultiLangException

    Public Sub New(ByVal det As String)
        MyBase.New(det)
    End Sub
End Class

Public Class InvalidVariableException : Inherits MultiLangException

    Public Sub New(ByVal det As String)
        MyBase.New(det)
    End Sub
End Class

Public Class EmptyCharNameException : Inherits FilterLangException
    Public Sub New(ByVal id As Integer, ByVal lang As Language)
        MyBase.New(id.ToString, lang)
    End Sub
End Class

Public Class EmptyCharValueException : Inherits MultiLangException
    Public Sub New(ByVal name As String, ByVal id As Integer)
        MyBase.New(name & "[" & id & "]")
    End Sub
End Class
