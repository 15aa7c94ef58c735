' Holds the document-level header values in memory (catalog and norm IDs, part version and date,
' category GUID, VisNav category, preview code, copy flag and CAD type) and moves them through a
' StreamMan as one typed record. Serialize is used for both reading and writing, so the field
' order in it fixes the record layout. Enum values go through integer Friend properties for
' serialization, and the CAD type is kept both as an integer and as a string, with either setter
' updating both.
Imports AlleVia.Common
Imports SMAP6.Base
Imports System.ComponentModel

Public Class StreamHeader
	Implements I_Stream
	Implements I_Serializable

#Region "Member Variables"

	Protected parent As I_TopStream

#End Region

#Region "Declarations"
	Public ReadOnly Property si() As SMAPInfo Implements I_Stream.si
		Get
			Return parent.si
		End Get
	End Property

	Private m_nCatalogID As CAT_ID = 0
	Private m_nNormID As NORM_ID
	Private m_guidCat As String = EMPTY_GUID

	Public PartVersion As SmapVersion
	Public m_dtPartDate As Date
	'-- VisNav Data
	Private m_strVisNavCat As String = ""
	Private m_strPreviewCode As String = ""
	Private m_bCopyToWorkingFolder As Boolean = False
#End Region

#Region "Constructors / Destructors / Validation"

	Public Sub New(ByRef parent As I_TopStream)
		Me.parent = parent
	End Sub

	Public Sub Dispose() Implements System.IDisposable.Dispose
	End Sub


	Public Sub Serialize(ByRef sm As StreamMan) Implements I_Serializable.Serialize
		' Reading and writing use this same sequence, so inserting or reordering an Access call
		' would load later values into the wrong fields.
		sm.StartTypeStore()
		' The enum IDs are passed as integers through the Friend wrapper properties.
		sm.Access(i_nCatalogID)
		sm.Access(i_nNormID)
		' On fetch the setter turns an empty string into version 1.0, so PartVersion is set after
		' any read.
		sm.Access(Me.strPartVersion)
		sm.Access(dtPartDate)
           sm.Access(m_guidCat)
           sm.Access(m_strVisNavCat)
		sm.Access(m_strPreviewCode)
		sm.Access(m_bCopyToWorkingFolder)
           sm.Access(m_nCadType)
           sm.Access(m_strCadType)
		sm.EndTypeStore()
	End Sub

	''' <summary> Checks Validity and Correctnes of the Part data. </summary>
	''' <param name="lm"> Recipient of log or error messages.</param>
	Public Function Check(ByVal lm As LogMan) As Boolean
		Dim b As Boolean = True

		' Fails only when PartVersion was neither assigned nor read from a stream.
		If PartVersion Is Nothing Then
			lm.Log(New EmptyPartVersionException, LogMan.LOG_MODE.ERR)
			b = False
		End If
		Return b
	End Function

#End Region

#Region "Properties"


	Public Property nCatalogID() As CAT_ID
		Get
			Return m_nCatalogID
		End Get
		Set(ByVal value As CAT_ID)
			m_nCatalogID = value
		End Set
	End Property
       <Browsable(False)> _
	Friend Property i_nCatalogID() As Integer
		Get
			Return CInt(nCatalogID)
		End Get
		Set(ByVal value As Integer)
			nCatalogID = CType(value, CAT_ID)
		End Set
	End Property

	Public Property nNormID() As NORM_ID
		Get
			Return m_nNormID
		End Get
		Set(ByVal value As NORM_ID)
			m_nNormID = value
		End Set
	End Property
       <Browsable(False)> _
	Friend Property i_nNormID() As Integer
		Get
			Return CInt(nNormID)
		End Get
		Set(ByVal value As Integer)
			nNormID = CType(value, NORM_ID)
		End Set
	End Property

	Public Property guidCat() As String
		Get
			Return m_guidCat
		End Get
		Set(ByVal value As String)
			m_guidCat = value
		End Set
	End Property


	Public Property strPartVersion() As String
		Get
			If PartVersion Is Nothing Then
				Return ""
			Else
				Return PartVersion.ToString
			End If
		End Get
		Set(ByVal Value As String)
			' Example: "" or Nothing yields version 1.0; any other text is parsed by SmapVersion.
			If Len(Value) > 0 Then
				PartVersion = New SmapVersion(Value)
			Else
				PartVersion = New SmapVersion(1, 0)
			End If
		End Set
	End Property


	Public Property dtPartDate() As Date
		Get
			Return m_dtPartDate
		End Get
		Set(ByVal value As Date)
			m_dtPartDate = value
		End Set
	End Property

	Public Property strVisNavCat() As String
		Get
			Return m_strVisNavCat
		End Get
		Set(ByVal value As String)
               ' Invalid non-empty values are dropped without an error, and the previous category
               ' stays.
               If VisNavHelper.IsValidVNC(value) Or value = "" Then
                   m_strVisNavCat = value
               End If
		End Set
	End Property

	ReadOnly Property strVisNavParentCat() As String
		Get
			Return VisNavHelper.GetNodeParent(m_strVisNavCat)
		End Get
	End Property


	Public Property strPreviewCode() As String
		Get
			Return m_strPreviewCode
		End Get
		Set(ByVal value As String)
			m_strPreviewCode = value
		End Set
	End Property

	Public Property bCopyToWorkingFolder() As Boolean
		Get
			Return m_bCopyToWorkingFolder
		End Get
		Set(ByVal Value As Boolean)
			m_bCopyToWorkingFolder = Value
		End Set
	End Property

	Public Property strCopyToWorkingFolder() As String
		Get
			' The flag is formatted and parsed as a BOOL unit through UnitMan.
			Return UnitMan.ValueToString(m_bCopyToWorkingFolder, UNIT_CLASS.BOOL)
		End Get
		Set(ByVal value As String)
			m_bCopyToWorkingFolder = CBool(UnitMan.ValueFromStringAndUnit(value, UNIT_CLASS.BOOL))
		End Set
	End Property

       Public Property nCadType() As CAD_TYPE
           Get
               Return CType(m_nCadType, CAD_TYPE)
           End Get
           Set(ByVal value As CAD_TYPE)
               ' Both fields are updated together so the integer and the string form of the CAD
               ' type always match.
               m_nCadType = value
               m_strCadType = Cad.CadServer.CadToString(value)
           End Set
       End Property

       ''' <summary>
       ''' Both CAD fields default to INVENTOR, so a fresh header is already consistent.
       ''' </summary>
       Dim m_nCadType As Integer = CInt(CAD_TYPE.INVENTOR)

       Public Property strCadType() As String
           Get
               Return m_strCadType
           End Get
           Set(ByVal value As String)
               ' The text is stored as given, while the integer comes from parsing it.
               m_nCadType = CInt(Cad.CadServer.CadFromString(value))
               m_strCadType = value
           End Set
       End Property
       Dim m_strCadType As String = Cad.CadServer.CadToString(CAD_TYPE.INVENTOR)

#End Region
	Public Overrides Function ToString() As String
		' Catalog IDs are padded to three digits and norm IDs to two, e.g. catalog 7 shows as
		' "[007]".
		Return strCadType & " " & CType(Me.nCatalogID, CAT_ID).ToString & "[" & CType(Me.nCatalogID, Integer).ToString("000") & "] " & CType(Me.nNormID, NORM_ID).ToString & "[" & CType(Me.nNormID, Integer).ToString("00") & "] " & Me.strPartVersion & " " & CStr(dtPartDate) & " " & strVisNavCat
	End Function

End Class
