Imports AlleVia.Common
Imports SMAP6.Base
Imports System.Xml.XPath
Imports System.ComponentModel

''' <summary>
''' Implements Basic Part &amp; Language specific Data Arrays
''' </summary>
''' <remarks></remarks>
Public Class LangData
	Implements I_IndexedStream

	' ----------------------------------------------------------------------------
	'  Declarations 
	' ----------------------------------------------------------------------------

#Region "Member Variables"
	Private m_iPart As Integer
	Private m_nLangID As Language
#End Region

	Protected parent As I_Stream
	''' <summary>
	''' When True, renaming or moving the part keeps its GUID.
	''' </summary>
	Public bForceKeepGUID As Boolean = False

	Public ReadOnly Property iPart() As Integer Implements I_IndexedStream.iPart
		Get
			Return Me.m_iPart
		End Get
	End Property


	Public ReadOnly Property nLangID() As Language Implements I_IndexedStream.nLangID
		Get
			Return Me.m_nLangID
		End Get
	End Property


       <Browsable(False)> _
	Private ReadOnly Property row() As InfoDataSet.PartLangInfoRow
           Get
			' A missing row for this part and language is added with empty texts on first
			' access.
			Dim r As DataRow = si.ids.PartLangInfo.FindByiPartiLangID(Me.iPart, CInt(Me.nLangID))
               If r Is Nothing Then
                   r = si.ids.PartLangInfo.AddPartLangInfoRow(Me.iPart, CInt(Me.nLangID), "", "", "")
               End If
               Return CType(r, InfoDataSet.PartLangInfoRow)
           End Get
	End Property

	Public ReadOnly Property si() As SMAPInfo Implements I_IndexedStream.si
		Get
			Return parent.si
		End Get
	End Property


#Region "Constructors / Destructors / Validation"

	Public Sub New(ByRef parent As I_Stream, ByVal nLangID As Language)
		Me.parent = parent
		Me.m_iPart = 0
		Me.m_nLangID = nLangID
	End Sub

	Public Sub New(ByRef parent As I_Stream, ByVal nLangID As Language, ByVal iPart As Integer)
		Me.parent = parent
		Me.m_iPart = iPart
		Me.m_nLangID = nLangID
	End Sub

	Public Sub Dispose() Implements System.IDisposable.Dispose
	End Sub


       ''' <summary> Checks Validity and Correctnes of the Part data. </summary>
       ''' <param name="lm"> Recipient of log or error messages.</param>
	Public Function Check(ByVal lm As LogMan) As Boolean
		Dim b As Boolean = True

		If Len(Me.row.strPartName) < 1 Then
			lm.Log(New EmptyPartNameException(Me.nLangID, Me.iPart), LogMan.LOG_MODE.ERR)
			b = False
		End If

		' A file name is required only for multistreams.
		If si.nStreamType = SMAPInfo.STREAM_TYPE.MULTISTREAM And Len(Me.row.strPartFileName) < 1 Then
			lm.Log(New EmptyFileNameException(Me.nLangID, Me.iPart), LogMan.LOG_MODE.ERR)
			b = False
		End If

		Return b

	End Function

#End Region


#Region "Properties"
       ''' <summary>
       ''' Part Name of the Part in this language
       ''' </summary>
       ''' <value></value>
       ''' <returns></returns>
       ''' <remarks></remarks>
	Public Property strPartName() As String
		Get
			Return row.strPartName
		End Get
		Set(ByVal value As String)
               ' Changing a non-empty name to a different value resets the part GUID. The first
               ' assignment, or assigning the same value, keeps it.
               If (Not bForceKeepGUID AndAlso row.strPartName.Length > 0) And Not (row.strPartName = value) Then
                   SD.guidPart = EMPTY_GUID
               End If
			row.strPartName = value
		End Set
	End Property

	''' <summary>
	''' Name of the Part File (Drawing,..)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property strPartFileName() As String
		Get
               ' The getter repairs the path, but the setter stores the raw value, and the change
               ' test compares repaired values.
               Return FileServer.RepairPath(row.strPartFileName)
		End Get
		Set(ByVal value As String)
               If (Not bForceKeepGUID AndAlso row.strPartFileName.Length > 0) And Not (FileServer.RepairPath(row.strPartFileName) = FileServer.RepairPath(value)) Then
                   SD.guidPart = EMPTY_GUID
               End If
               row.strPartFileName = value
		End Set
	End Property

	''' <summary>
	''' Folder of Part Fi;e
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property strPartFolder() As String
		Get
               Return FileServer.RepairPath(row.strPartFolder)
		End Get
		Set(ByVal value As String)
               ' The folder comparison ignores slashes at the ends but, unlike the category path,
               ' is case sensitive.
               If (Not bForceKeepGUID AndAlso row.strPartFolder.Length > 0) And Not (FileServer.TrimSlash(FileServer.RepairPath(row.strPartFolder)) = FileServer.TrimSlash(FileServer.RepairPath(value))) Then
                   SD.guidPart = EMPTY_GUID
               End If
               row.strPartFolder = value
		End Set
	End Property

	''' <summary>
	''' Combines <see cref="SMAP6.Document.LangData.strPartFolder">folder</see> and <see cref="SMAP6.Document.LangData.strPartFileName">filename</see> and transforms into Windows Path format
	''' </summary>
	''' <value></value>
	''' <returns>fully qualified path to the file, localized</returns>
	''' <remarks>
	''' <seealso cref="SMAP6.Document.LangData.strPartFolder"></seealso>
	''' <seealso cref="SMAP6.Document.LangData.strPartFileName"></seealso>
	''' </remarks>
	Public ReadOnly Property strPartPath() As String
		Get
			Return FileServer.RepairPath(FileServer.BuildPath(Me.row.strPartFolder, Me.row.strPartFileName))
		End Get
	End Property

	<Browsable(False)> _
	Public ReadOnly Property SD() As StreamData
		Get
			' A new StreamData is created on each call. Its values are row-backed, so the GUID
			' reset above persists.
			Return New StreamData(si, Me.iPart)
		End Get
	End Property

	<Browsable(False)> _
	Public ReadOnly Property LH() As LangHeader
		Get
			Return New LangHeader(Me.si, Me.nLangID)
		End Get
	End Property

#End Region
End Class
