Imports SMAP6.Base

''' <summary>
''' Thrown by StreamBase.Write and carries only the message of the original failure.
''' </summary>
Public Class StreamWriteException
	Inherits MultiLangException

	' Pass message base on 
	Sub New(ByVal det As String)
		MyBase.New(det)
	End Sub

End Class
