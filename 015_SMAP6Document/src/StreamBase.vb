' Base for one named stream inside a document file: Read and Write open a reader or writer
' StreamMan for strStreamName and pass it to Serialize. Serialize accesses the stream version
' first and then the data set, through the version-specific serializer that the subclass's svi
' selects. The field sm is shared by Read, Write and Dispose, and derived classes supply the name,
' the data set and the version info.
Imports SMAP6.Base
Imports AlleVia.Common
Imports System.ComponentModel


Public MustInherit Class StreamBase
	Inherits LogBase
	Implements I_Serializable
	Implements IDisposable

#Region "Member Variables"
	Protected sm As StreamMan
#End Region

#Region "Declarations"

	Public MustOverride ReadOnly Property strStreamName() As String

	Public MustOverride Property ds() As DataSet
	''' <summary>
	''' Encapsulate versioning features of a stream
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected MustOverride ReadOnly Property svi() As StreamVersionInfo

#End Region


#Region "Membership functions"

	Public Function HasStream(ByVal fn As String) As Boolean
		' An Open result of 0 counts as the stream being present, and Close runs afterwards either
		' way.
		Dim b As Boolean = StreamLib.Open(FileServer.DownloadForRead(fn), strStreamName) = 0
		StreamLib.Close()
		Return b
	End Function


	Public Overridable Sub Read(ByVal strFile As String)
		Try
			' Any failure, including one inside Serialize, reaches the caller as
			' StreamReadException, which keeps only the message text.
			sm = New StreamReader(strFile, strStreamName)
			Try
				Serialize(sm)
			Finally
				sm.Dispose()
			End Try
		Catch ex As Exception
			Throw New StreamReadException(ex.Message)
		End Try
	End Sub

	Public Overridable Sub Write(ByVal strFile As String)
		Try
			' A read-only file is unlocked for writing and locked again in the Finally block;
			' errors while changing the attribute are swallowed so they cannot hide the write
			' result.
			Dim IsReadOnly As Boolean = FileServer.IsReadOnly(strFile)
			Try
				If IsReadOnly Then
					FileServer.ClearReadOnly(strFile)
				End If
			Catch ex As Exception

			End Try
			Try
				sm = New StreamWriter(strFile, strStreamName)
				Try
					Serialize(sm)
				Finally
					sm.Dispose()
				End Try
			Finally
				Try
					If IsReadOnly Then
						FileServer.SetReadOnly(strFile)
					End If
				Catch e As Exception

				End Try
			End Try

		Catch ex As Exception
			Throw New StreamWriteException(ex.Message)
		End Try
	End Sub

	Public Sub Delete(ByVal strFile As String)
		Dim sf As String = FileServer.DownloadForRead(strFile)
		Try
			' The file is checked out, changed and uploaded only when the stream exists; Close
			' runs in every case.
			If StreamLib.Open(sf, strStreamName) = 0 Then
				FileServer.CheckOut(strFile)
				StreamLib.Delete(sf, strStreamName)
				FileServer.UploadAfterEdit(strFile, False, Nothing)
			End If
		Finally
			StreamLib.Close()
		End Try
	End Sub


	''' <summary>
	''' Version of the software that created that stream format
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overridable ReadOnly Property CurrentVersion() As Version
		Get
			Return New Version(10, 0)
		End Get
	End Property

	''' <summary>
	''' A new object reports CurrentVersion until a fetch replaces the value.
	''' </summary>
	Protected m_StreamVersion As Version = Me.CurrentVersion
	Public Property StreamVersion() As Version
		Get
			Return Me.m_StreamVersion
		End Get
		Set(ByVal value As Version)
			Me.m_StreamVersion = value
		End Set
	End Property


	''' <summary>
	''' Take sm and serialize content
	''' No Version Flag
	''' </summary>
	''' <param name="sm"></param>
	''' <remarks></remarks>
	Public Overridable Sub Serialize(ByRef sm As StreamMan) Implements I_Serializable.Serialize
		' On store the version is forced to CurrentVersion and written before the data, so a
		' reader meets it first.
		If sm.nType = StreamMan.MAN_TYPE.nStore Then Me.StreamVersion = Me.CurrentVersion
		sm.Access(Me.StreamVersion)
		With svi
			sm.nCharSet = .cs
			' On store svi takes the current data set; on fetch svi's data set is filled and
			' Convert's result becomes Me.ds.
			If sm.nType = StreamMan.MAN_TYPE.nStore Then .ds = Me.ds
			.ser.SerializeDataSet(.ds, sm)
			If sm.nType = StreamMan.MAN_TYPE.nFetch Then Me.ds = .Convert
		End With
	End Sub

#End Region


#Region "Constructors/Destructors"




#Region " IDisposable Support "
	Public Overridable Sub Dispose() Implements IDisposable.Dispose
		' References are set to Nothing after disposal, so a second Dispose call does nothing.
		If Not sm Is Nothing Then
			sm.Dispose()
			sm = Nothing
		End If
		If Not ds Is Nothing Then
			ds.Dispose()
			ds = Nothing
		End If
	End Sub
#End Region
#End Region


	Public Overrides Function ToString() As String
		Return Me.strStreamName & " " & Me.StreamVersion.ToString()
	End Function

End Class

''' <summary>
''' Virtual sub class for versioning
''' </summary>
''' <remarks></remarks>
Public MustInherit Class StreamVersionInfo

	''' <summary>
	''' One serializer instance per format is shared by every version info.
	''' </summary>
	Friend Shared ser50 As New Serialization50
	Friend Shared ser55 As New Serialization55
	Friend Shared ser60 As New Serialization60

	Public MustOverride ReadOnly Property ver() As Version
	Public MustOverride Property ds() As DataSet

	Protected Sub New()
		MyBase.New()
	End Sub


	Public Overridable ReadOnly Property cs() As CHAR_SET
		Get
			' The default character set is copied into the StreamMan at the start of Serialize.
			Return CHAR_SET.ANSI
		End Get
	End Property

	Public Overridable ReadOnly Property ser() As I_Serialization
		Get
			' Worked example: version 5.4 picks ser50, 5.5 and 5.9 pick ser55, and 6.0 or any
			' later version, 10.0 included, picks ser60.
			If ver.CompareTo(New Version(5, 5)) < 0 Then
				Return ser50
			ElseIf ver.CompareTo(New Version(6, 0)) < 0 Then
				Return ser55
			Else
				Return ser60
			End If
		End Get
	End Property

	Public Overridable Function Convert() As DataSet
		Return ds
	End Function

End Class
