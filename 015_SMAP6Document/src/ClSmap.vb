' Declares three exception types, each derived from the shared multilingual exception base, so
' callers can catch each failure by type; all three constructors have empty bodies.
Imports AlleVia.XMLCore
Imports CADEngine.Base


Imports SMAP6.Base.DB
Imports SMAP6.Base


Public Class NoSmapStreamException
    Inherits AlleVia.Common.MultiLangException
    Public Sub New(ByVal filename As String, ByVal InnerMsg As String)
    End Sub

End Class


Public Class BadStreamPropertiesException
    Inherits AlleVia.Common.MultiLangException
    Public Sub New()
    End Sub

End Class

Public Class FilenameExistsInDB
    Inherits AlleVia.Common.MultiLangException
    Public Sub New()
    End Sub

End Class
