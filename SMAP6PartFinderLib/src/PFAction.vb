''' <summary>What a PartFinder window does with the part the user chooses (its ActionControl).</summary>
Public MustInherit Class PFAction
    Private m_Form As PFForm

    ''' <summary>The data of the window the action was given to; Nothing before that.</summary>
    Public ReadOnly Property PFCore() As PFCore
        Get
            Return If(m_Form Is Nothing, Nothing, m_Form.Core)
        End Get
    End Property

    Protected ReadOnly Property Form() As PFForm
        Get
            Return m_Form
        End Get
    End Property

    Friend Sub Attach(ByVal frm As PFForm)
        m_Form = frm
    End Sub

    ''' <summary>The text of the window's action button and menu item.</summary>
    Friend MustOverride ReadOnly Property Caption() As String

    Friend MustOverride Sub Execute(ByVal doc As DBDocument)

    ''' <summary>Called each time the window is shown.</summary>
    Friend Overridable Sub Reset()
    End Sub
End Class
