Imports SMAP6.Base
Imports AlleVia.Common


#Region "Document Exceptions"
''' <summary>
''' Carries only a message text and passes it to MultiLangException; the other document
''' exceptions in this file follow the same pattern.
''' </summary>
Public Class StreamCorruptedException
	Inherits AlleVia.Common.MultiLangException

	' Pass message base on 
	Sub New(ByVal det As String)
		MyBase.New(det)
	End Sub

End Class

Public Class InvalidSmapInfoException
	Inherits AlleVia.Common.MultiLangException

	' Pass message base on 
	Sub New(ByVal det As String)
		MyBase.New(det)
	End Sub

End Class

Public Class InvalidGUIDInformationException
	Inherits AlleVia.Common.MultiLangException

	' Pass message base on 
	Sub New(ByVal det As String)
		MyBase.New(det)
	End Sub

End Class

''' <summary>
''' Has no extra fields, so callers can tell failures apart only by exception type and message.
''' </summary>
Public Class GenStreamReadException
	Inherits AlleVia.Common.MultiLangException

	' Pass message base on 
	Sub New(ByVal det As String)
		MyBase.New(det)
	End Sub

End Class

Public Class StreamNotFoundException
	Inherits AlleVia.Common.MultiLangException

	' Pass message base on 
	Sub New(ByVal det As String)
		MyBase.New(det)
	End Sub

End Class

#End Region
