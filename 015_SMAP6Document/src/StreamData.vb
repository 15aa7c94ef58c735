' Views one part's row in the PartInfo table of the document's info data set, exposing its
' priority and part GUID. The row is looked up by part index and created on first access with
' priority 0 and EMPTY_GUID. Priority is range-checked in the setter and in Check, and LangData
' resets guidPart when part names or paths change.
Imports AlleVia.Common
Imports SMAP6.Base
Imports System.Xml.XPath
Imports System.ComponentModel

''' <summary>
''' Implements Basic Part specific Data Arrays
''' </summary>
''' <remarks></remarks>
Public Class StreamData
	Implements I_PartStream

#Region "Member Variables"

	Private m_iPart As Integer
#End Region

#Region "Declarations"
	Public Const MAX_PRIORITY As Integer = 10
	Public Const MIN_PRIORITY As Integer = 1
	Public Const DEF_PRIORITY As Integer = 1

	Protected parent As I_Stream
#End Region

#Region "Constructors / Destructors"

       <Browsable(False)> _
	Private ReadOnly Property row() As InfoDataSet.PartInfoRow
           Get
               Dim r As DataRow = si.ids.PartInfo.FindByiPart(Me.iPart)
               If r Is Nothing Then
                   ' Priority 0 lies below MIN_PRIORITY, so Check reports an invalid priority
                   ' until a value is assigned.
                   r = si.ids.PartInfo.AddPartInfoRow(Me.m_iPart, 0, EMPTY_GUID)
               End If
               Return CType(r, InfoDataSet.PartInfoRow)
           End Get
	End Property


	Public ReadOnly Property si() As SMAPInfo Implements I_Stream.si
		Get
			Return parent.si
		End Get
	End Property

	''' <summary>
	''' Without an index, the object addresses part 0.
	''' </summary>
	Public Sub New(ByRef parent As I_Stream)
		Me.parent = parent
		Me.m_iPart = 0
	End Sub


	Public Sub New(ByRef parent As I_Stream, ByVal iPart As Integer)
		Me.parent = parent
		Me.m_iPart = iPart
	End Sub

	Public Sub Dispose() Implements System.IDisposable.Dispose
	End Sub


       ''' <summary> Checks Validity and Correctnes of the Part data. </summary>
       ''' <param name="lm"> Recipient of log or error messages.</param>
	Public Function Check(ByVal lm As LogMan) As Boolean
		Dim b As Boolean = True

		' The valid range is 1 to 10 inclusive, so 0 and 11 fail; a Nothing log manager is allowed
		' here.
		If Me.nPriority > MAX_PRIORITY Or Me.nPriority < MIN_PRIORITY Then
			If Not lm Is Nothing Then lm.Log(New InvalidPriorityException(Me.nPriority.ToString), LogMan.LOG_MODE.ERR)
			b = False
		End If

		Return b

	End Function

#End Region

#Region "Properties"
	''' <summary>
	''' Priviledge of pard in a multi part structure
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property nPriority() As Integer
		Get
			Return Me.row.nPriority
		End Get
		Set(ByVal Value As Integer)
			' Out-of-range values throw before the row is touched, so the stored priority keeps
			' its old value.
			If Value > MAX_PRIORITY Or Value < MIN_PRIORITY Then Throw New InvalidPriorityException(Value.ToString)
			Me.row.nPriority = Value
		End Set
	End Property

	Public ReadOnly Property iPart() As Integer Implements I_PartStream.iPart
		Get
			Return Me.m_iPart
		End Get
	End Property


       ''' <summary> String representation of the part GUID </summary>
	Public Property guidPart() As String
		Get
			Return Me.row.guidPart
		End Get
		Set(ByVal Value As String)
			' The value is stored as given; LangData writes EMPTY_GUID here when a part name, file
			' name or folder changes.
			Me.row.guidPart = Value
		End Set
	End Property

#End Region
	Public Overrides Function ToString() As String
		' Shows the part count only for multi-stream documents and is empty otherwise.
		Return If(si.nStreamType = SMAPInfo.STREAM_TYPE.MULTISTREAM, si.ms.nPartCount.ToString, "")
	End Function

End Class
