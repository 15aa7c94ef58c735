' Wraps the language-specific row of the document's info data set and exposes its category path,
' category specification, last category and VisNav path for one language. Every property goes
' through the lazily created LangInfo row reached via the parent's SMAPInfo, so reading a property
' can add an empty row as a side effect. The category levels are cached per instance and rebuilt
' after the category path changes. The indexer hands out LangData objects for single parts in this
' language, with this header as their parent.
Imports AlleVia.Common
Imports SMAP6.Base
Imports System.IO
Imports System.ComponentModel

''' <summary>
''' Accesses all strings needed for langauge specific directory strings and path computation
''' </summary>
''' <remarks></remarks>
Public Class LangHeader
	Implements I_LangStream


	' ----------------------------------------------------------------------------
	'  Declarations 
	' ----------------------------------------------------------------------------

	Protected parent As I_Stream


#Region "Member Variables"
	Private m_nLangID As Language
#End Region

	Public ReadOnly Property si() As SMAPInfo Implements I_Stream.si
		Get
			Return Me.parent.si
		End Get
	End Property


#Region "Constructors/Destructors"

	Public Sub New(ByRef parent As I_Stream)
		Me.parent = parent
		' Without an explicit language, the header binds to the current language of the LRS
		' singleton.
		Me.m_nLangID = Singleton(Of LRS).Instance.Language
	End Sub

	Public Sub New(ByRef parent As I_Stream, ByVal nLangID As Language)
		Me.parent = parent
		Me.m_nLangID = nLangID
	End Sub

	Public Sub Dispose() Implements System.IDisposable.Dispose
	End Sub


	''' <summary> Checks Validity and Correctnes of the Part data. </summary>
	''' <param name="lm"> Recipient of log or error messages.</param>
	Public Function Check(ByVal lm As LogMan) As Boolean
		Dim b As Boolean = True

		' Both checks always run, so one call can log more than one error before returning False.
		If Len(Me.strCatPath) < 1 Then
			lm.Log(New EmptyCategoryException(Me.nLangID), LogMan.LOG_MODE.ERR)
			b = False
		End If

		Try
			' The last category is converted out of norm form before validation, and any
			' validation exception is logged instead of being thrown.
			FileServer.ValidatePathPart(FileServer.PathFromNorm(Me.strEndCat, True), Language.Empty, 32, 1, False)
		Catch e As Exception
			lm.Log(e, LogMan.LOG_MODE.ERR)
			b = False
		End Try

		Return b

	End Function


#End Region


#Region "Properties"
       
       Public ReadOnly Property nLangID() As Language Implements I_LangStream.nLangID
		Get
			Return Me.m_nLangID
		End Get
	End Property


	Private ReadOnly Property row() As InfoDataSet.LangInfoRow
           Get
               ' A missing row is created on the spot with empty category path and specification,
               ' so the getters never see Nothing.
               Dim r As DataRow = si.ids.LangInfo.FindByiLangID(CInt(m_nLangID))
               If r Is Nothing Then
                   r = si.ids.LangInfo.AddLangInfoRow(CInt(Me.m_nLangID), "", "")
               End If
               Return CType(r, InfoDataSet.LangInfoRow)
           End Get
	End Property

	''' <summary>
	''' The cache lives only in this instance; a new LangHeader, for example from LangData.LH,
	''' starts with a stale flag and splits the path again.
	''' </summary>
	Private bCatsUpToDate As Boolean = False
	''' <summary>
	''' Category Path for this language
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property strCatPath() As String
		Get
			Return Me.row.strCatPath
		End Get
		Set(ByVal value As String)
			' Nothing is stored as an empty string, so the comparison below and later Length calls
			' do not fail.
			If value Is Nothing Then value = ""
			' The category GUID is cleared only when an existing non-empty path really changes,
			' ignoring case and trailing slashes; the first assignment to an empty path never
			' clears it.
			If row.strCatPath.Length > 0 AndAlso Not FileServer.TrimSlashRight(Me.row.strCatPath).ToUpper = FileServer.TrimSlashRight(value).ToUpper Then
				Me.si.ClearCatGUID()
			End If
			Me.row.strCatPath = value
			Me.bCatsUpToDate = False
		End Set
	End Property
	Private m_cats() As String
	Public Function getCatLevelSum() As Integer
		Return Me.getCatLevels.Length
	End Function

	Public Function getCatLevels() As String()
		If Me.bCatsUpToDate = False Then
			' Trailing separators are dropped before splitting, so "A<sep>B<sep>" gives {"A","B"};
			' an empty path gives one empty element, so getCatLevelSum returns 1.
			Me.m_cats = Me.row.strCatPath.TrimEnd(CATEGORY_SEPARATOR).Split(CATEGORY_SEPARATOR)
			bCatsUpToDate = True
		End If
		Return Me.m_cats
	End Function


	''' <summary>
	''' Category specification for this language
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property strCatSpec() As String
		Get
			If Me.row.strCatSpec Is Nothing Then
				Return ""
			Else
				Return Me.row.strCatSpec
			End If
		End Get
		Set(ByVal value As String)
			Me.row.strCatSpec = value
		End Set
	End Property

	Public ReadOnly Property strEndCat() As String
		Get

			If strCatPath Is Nothing Then Return ""
			' Returns the segment after the last separator, e.g. "A<sep>B" gives "B"; a path
			' without a separator is returned whole.
			Dim i As Integer = strCatPath.LastIndexOf(CATEGORY_SEPARATOR)
			If i < 0 Then
				Return strCatPath
			Else
				Return strCatPath.Substring(i + 1)
			End If
		End Get
	End Property


	Public ReadOnly Property strVisNavPath() As String
		Get
			' The localized path of the parent of the header's VisNav category is the base;
			' without one the result is empty.
			Dim sNode As String = VisNavHelper.GetNodePath(CType(VisNavHelper.GetNodeParent(Me.si.stream.SH.strVisNavCat), String), Me.nLangID)
			If Len(sNode) = 0 Then Return ""

			Dim strCat As String = Me.strEndCat
			' If this language has no category, the last category of the default language's path
			' is used instead.
			If Len(strCat) = 0 Then strCat = Base.Utils.GetLastCat(si.ids.LangInfo.FindByiLangID(SMAP6.Base.Settings.DefaultLanguage).strCatPath)

			If Len(strCat) > 0 Then
				sNode &= CATEGORY_SEPARATOR
				sNode &= strCat
			Else
				' With no category at all, the header's raw VisNav category is appended instead.
				sNode &= CATEGORY_SEPARATOR
				sNode &= Me.si.stream.SH.strVisNavCat
			End If
			Return sNode
		End Get
	End Property


       <Browsable(False)> _
	Default Public ReadOnly Property LD(ByVal iPart As Integer) As LangData
		Get
			Return New LangData(Me, Me.nLangID, iPart)
		End Get
	End Property

#End Region
	Public Overrides Function ToString() As String
		Dim j As Language
		' Lists every language of the document, not just this header's, e.g. "L2 [a b]" for two
		' languages.
		Dim ls As String = "L" & CStr(si.Langs.Length) & " ["
		For Each j In Me.si.Langs
			ls &= LRS.LangToSymbol(j) & " "
		Next
		Return ls.Trim & "]"
	End Function


End Class
