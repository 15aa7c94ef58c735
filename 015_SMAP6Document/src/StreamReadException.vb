Imports SMAP6.Base

''' <summary>
''' Thrown by StreamBase.Read and carries only the message of the original failure.
''' </summary>
Public Class StreamReadException
	Inherits MultiLangException

	' Pass message base on 
	Sub New(ByVal det As String)
		MyBase.New(det)
	End Sub

End Class
