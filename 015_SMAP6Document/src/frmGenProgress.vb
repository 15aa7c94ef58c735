' Shows generation progress in a reusable window and routes log messages to it. GenLogMan
' overrides Log so that each message becomes the form's tooltip instead of a message box. Each new
' form stores a fresh GenLogMan in the shared glm field, so the most recently built form receives
' the log text. Callers run Start, then Advance once per step, then Finish; closing the window
' only hides it, so the same instance can be started again.
Imports SMAP6.Base

Public Class GenLogMan
    Inherits LogMan
    Protected m_fgen As frmGenProgress
    Public Sub New(ByVal fgen As frmGenProgress)
        m_fgen = fgen
    End Sub

    Public Overrides Function Log(ByVal txt As String, Optional ByVal ls As MsgBoxStyle = MsgBoxStyle.OkOnly, _
                                  Optional ByVal lmFilter As LOG_MODE = LOG_MODE.All Or LOG_MODE.NL, _
                                  Optional ByVal txtLong As String = vbNullString _
                                  ) As MsgBoxResult
        m_fgen.strToolTip = txt
    End Function

End Class

Public Class frmGenProgress

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        glm = New GenLogMan(Me)
        FormSet.GetSet(Me)
    End Sub

    ''' <summary>
    ''' Shared across instances, so building a second form redirects every later glm.Log call to
    ''' that form.
    ''' </summary>
    Public Shared glm As GenLogMan
    Public Sub Start(Optional ByVal strPartName As String = "", Optional ByVal nMaximum As Integer = 8, Optional ByVal bVisible As Boolean = True)
        Text = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strGenerating", "#<strGenerating>")
        lblPartName.Text = strPartName
        ' ProgressBar rejects a Value above Maximum, so callers must not call Advance more than
        ' nMaximum times after Start.
        prb.Maximum = nMaximum
        prb.Value = 0
        ttp.RemoveAll()
        Visible = bVisible
        TopLevel = True
        Refresh()
        BringToFront()
        Activate()
    End Sub
    Public WriteOnly Property strPartName() As String
        Set(ByVal Value As String)
            lblPartName.Text = Value
        End Set
    End Property
    Public WriteOnly Property strToolTip() As String
        Set(ByVal Value As String)
            ttp.SetToolTip(Me, Value)
        End Set
    End Property
    Public Sub Advance(Optional ByVal strAction As String = "")
        prb.Value += 1
        Refresh()
        ' Work runs on the UI thread, so DoEvents lets the label and bar repaint between steps.
        System.Windows.Forms.Application.DoEvents()
    End Sub
    Public Sub Finish()
        Visible = False
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub frmGenProgress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CenterToScreen()
    End Sub

    Private Sub frmGenProgress_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Cancelling and hiding keeps the instance alive for the next Start.
        e.Cancel = True
        Hide()
    End Sub

    Private Sub lblPartName_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPartName.SizeChanged
        ' The label's right edge plus the bar's current right margin, e.g. 500 + 20 = 520, which
        ' stays within the 400 to 800 clamp below.
        Dim ws As Integer = lblPartName.Left + lblPartName.Width + (Width - prb.Left - prb.Width)
        Width = Math.Min(Math.Max(ws, 400), 800)
        Height = CInt(120 * Utils.GetScreenRatioY)
        prb.Top = lblPartName.Top + lblPartName.Height + CInt(20 * Utils.GetScreenRatioY)
        ' Mirrors the left offset as the right margin, less 5 pixels.
        prb.Width = Width - prb.Left * 2 - 5
        CenterToScreen()
    End Sub
End Class
