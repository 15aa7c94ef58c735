''' <summary>
''' Log manager: the base writes each message whose mode it accepts to the protocol
''' (System.Diagnostics.Trace). The derived managers keep, show or drop the messages.
''' </summary>
Public Class LogMan
    <Flags()> Public Enum LOG_MODE
        ERR = 1
        USER_WARNING = 2
        DEBUG_INFO = 4
        CONSOLE_AND_FILE = 8
        ALL = 15
        NL = 16
        MODAL = 32
        SHOW_DLG = 64
        MSGBOX_WITHOUT_INFO = 128
        NO_PROTOCOL = 256
    End Enum

    ''' <summary>Caption of every message box.</summary>
    Public Shared strApp As String = "SMAP6"

    Protected m_Mode As LOG_MODE = LOG_MODE.ALL

    ''' <summary>
    ''' When set, a FilterLangException of another language is not logged.
    ''' </summary>
    Public FilterLang As Language = Language.Empty

    Public Sub New()
    End Sub

    Public Sub New(ByVal mode As LOG_MODE)
        m_Mode = mode
    End Sub

    Public Overridable Function Log(ByVal txt As String, Optional ByVal ls As MsgBoxStyle = MsgBoxStyle.OkOnly, _
                                    Optional ByVal lmFilter As LOG_MODE = LOG_MODE.ALL Or LOG_MODE.NL, _
                                    Optional ByVal txtLong As String = vbNullString) As MsgBoxResult
        If Accepts(lmFilter) Then
            System.Diagnostics.Trace.WriteLine(strApp & ": " & txt & If(String.IsNullOrEmpty(txtLong), "", vbCrLf & txtLong))
        End If
        Return FirstButton(ls)
    End Function

    ''' <summary>
    ''' The message of the exception, with the severity a MultiLangException carries (critical
    ''' for others) and its full text as the long text.
    ''' </summary>
    Public Overridable Function Log(ByVal ex As Exception, Optional ByVal lmFilter As LOG_MODE = LOG_MODE.ALL Or LOG_MODE.NL) As MsgBoxResult
        If TypeOf ex Is FilterLangException AndAlso FilterLang <> Language.Empty _
           AndAlso DirectCast(ex, FilterLangException).Lang <> FilterLang Then Return MsgBoxResult.Ok
        Dim ls As MsgBoxStyle = MsgBoxStyle.Critical
        If TypeOf ex Is MultiLangException AndAlso DirectCast(ex, MultiLangException).Severity <> 0 Then
            ls = DirectCast(ex, MultiLangException).Severity
        End If
        Return Log(ex.Message, ls, lmFilter, ex.ToString)
    End Function

    Protected Function Accepts(ByVal lmFilter As LOG_MODE) As Boolean
        If (m_Mode And LOG_MODE.NO_PROTOCOL) <> 0 Then Return False
        Return (lmFilter And m_Mode And LOG_MODE.ALL) <> 0
    End Function

    ''' <summary>The answer of the first button of a message box style.</summary>
    Protected Shared Function FirstButton(ByVal ls As MsgBoxStyle) As MsgBoxResult
        Select Case ls And 7
            Case MsgBoxStyle.OkCancel : Return MsgBoxResult.Ok
            Case MsgBoxStyle.AbortRetryIgnore : Return MsgBoxResult.Abort
            Case MsgBoxStyle.YesNoCancel, MsgBoxStyle.YesNo : Return MsgBoxResult.Yes
            Case MsgBoxStyle.RetryCancel : Return MsgBoxResult.Retry
            Case Else : Return MsgBoxResult.Ok
        End Select
    End Function

    ''' <summary>The refusing answer of a message box style (Cancel, No, Ignore).</summary>
    Protected Shared Function LastButton(ByVal ls As MsgBoxStyle) As MsgBoxResult
        Select Case ls And 7
            Case MsgBoxStyle.OkCancel, MsgBoxStyle.YesNoCancel, MsgBoxStyle.RetryCancel : Return MsgBoxResult.Cancel
            Case MsgBoxStyle.AbortRetryIgnore : Return MsgBoxResult.Ignore
            Case MsgBoxStyle.YesNo : Return MsgBoxResult.No
            Case Else : Return MsgBoxResult.Ok
        End Select
    End Function
End Class

''' <summary>Drops every message; questions get the first answer if bAnswer, else the refusing one.</summary>
Public Class EmptyLogMan
    Inherits LogMan
    Protected m_bAnswer As Boolean

    Public Sub New(ByVal bAnswer As Boolean)
        m_bAnswer = bAnswer
    End Sub

    Public Overrides Function Log(ByVal txt As String, Optional ByVal ls As MsgBoxStyle = MsgBoxStyle.OkOnly, _
                                  Optional ByVal lmFilter As LOG_MODE = LOG_MODE.ALL Or LOG_MODE.NL, _
                                  Optional ByVal txtLong As String = vbNullString) As MsgBoxResult
        If m_bAnswer Then Return FirstButton(ls)
        Return LastButton(ls)
    End Function
End Class

''' <summary>Keeps every accepted message; ToString gives them one per line.</summary>
Public Class MemoryLogMan
    Inherits LogMan
    Protected m_Lines As New List(Of String)

    Public Overrides Function Log(ByVal txt As String, Optional ByVal ls As MsgBoxStyle = MsgBoxStyle.OkOnly, _
                                  Optional ByVal lmFilter As LOG_MODE = LOG_MODE.ALL Or LOG_MODE.NL, _
                                  Optional ByVal txtLong As String = vbNullString) As MsgBoxResult
        If Accepts(lmFilter) Then m_Lines.Add(txt)
        Return FirstButton(ls)
    End Function

    Public Overrides Function ToString() As String
        Return String.Join(vbCrLf, m_Lines)
    End Function
End Class

''' <summary>Shows each accepted message in a message box; with bProtocol it also goes to the protocol.</summary>
Public Class MessageLogMan
    Inherits LogMan
    Protected m_bProtocol As Boolean

    Public Sub New(ByVal bProtocol As Boolean)
        m_bProtocol = bProtocol
    End Sub

    Public Overrides Function Log(ByVal txt As String, Optional ByVal ls As MsgBoxStyle = MsgBoxStyle.OkOnly, _
                                  Optional ByVal lmFilter As LOG_MODE = LOG_MODE.ALL Or LOG_MODE.NL, _
                                  Optional ByVal txtLong As String = vbNullString) As MsgBoxResult
        If m_bProtocol Then MyBase.Log(txt, ls, lmFilter, txtLong)
        If Not Accepts(lmFilter) Then Return FirstButton(ls)
        Return MsgBox(txt, ls, strApp)
    End Function
End Class

''' <summary>Throws what it is given to log: the exception itself, or the text as an exception.</summary>
Public Class ExceptionLogMan
    Inherits LogMan

    Public Overrides Function Log(ByVal txt As String, Optional ByVal ls As MsgBoxStyle = MsgBoxStyle.OkOnly, _
                                  Optional ByVal lmFilter As LOG_MODE = LOG_MODE.ALL Or LOG_MODE.NL, _
                                  Optional ByVal txtLong As String = vbNullString) As MsgBoxResult
        Throw New ApplicationException(txt)
    End Function

    Public Overrides Function Log(ByVal ex As Exception, Optional ByVal lmFilter As LOG_MODE = LOG_MODE.ALL Or LOG_MODE.NL) As MsgBoxResult
        Throw ex
    End Function
End Class

''' <summary>
''' Base of the classes that log through their own log manager; without one they use the shared
''' one of SharedLogBase.
''' </summary>
Public Class LogBase
    Private m_lm As LogMan

    Public Property lm() As LogMan
        Get
            Return m_lm
        End Get
        Set(ByVal value As LogMan)
            m_lm = value
        End Set
    End Property

    Public Function Log(ByVal txt As String, Optional ByVal ls As MsgBoxStyle = MsgBoxStyle.OkOnly, _
                        Optional ByVal lmFilter As LogMan.LOG_MODE = LogMan.LOG_MODE.ALL Or LogMan.LOG_MODE.NL, _
                        Optional ByVal txtLong As String = vbNullString) As MsgBoxResult
        Dim l As LogMan = If(lm, SharedLogBase.lm)
        If l Is Nothing Then Return MsgBoxResult.Ok
        Return l.Log(txt, ls, lmFilter, txtLong)
    End Function

    Public Function Log(ByVal ex As Exception, Optional ByVal lmFilter As LogMan.LOG_MODE = LogMan.LOG_MODE.ALL Or LogMan.LOG_MODE.NL) As MsgBoxResult
        Dim l As LogMan = If(lm, SharedLogBase.lm)
        If l Is Nothing Then Return MsgBoxResult.Ok
        Return l.Log(ex, lmFilter)
    End Function
End Class

''' <summary>Base of the classes that share one log manager, replaceable by any caller.</summary>
Public Class SharedLogBase
    Public Shared lm As LogMan

    Public Shared Function Log(ByVal txt As String, Optional ByVal ls As MsgBoxStyle = MsgBoxStyle.OkOnly, _
                               Optional ByVal lmFilter As LogMan.LOG_MODE = LogMan.LOG_MODE.ALL Or LogMan.LOG_MODE.NL, _
                               Optional ByVal txtLong As String = vbNullString) As MsgBoxResult
        If lm Is Nothing Then Return MsgBoxResult.Ok
        Return lm.Log(txt, ls, lmFilter, txtLong)
    End Function

    Public Shared Function Log(ByVal ex As Exception, Optional ByVal lmFilter As LogMan.LOG_MODE = LogMan.LOG_MODE.ALL Or LogMan.LOG_MODE.NL) As MsgBoxResult
        If lm Is Nothing Then Return MsgBoxResult.Ok
        Return lm.Log(ex, lmFilter)
    End Function
End Class
