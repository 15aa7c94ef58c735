''' <summary>Choosing a part keeps it as SelectedDocument and closes the dialog with OK.</summary>
Public Class ActionSelect
    Inherits PFAction

    Private m_Selected As DBDocument

    ''' <summary>The chosen part; Nothing while none was chosen since the window was shown.</summary>
    Public ReadOnly Property SelectedDocument() As DBDocument
        Get
            Return m_Selected
        End Get
    End Property

    ''' <summary>"select aGUID … from …" statements: the list shows only the parts whose GUID one of them selects.</summary>
    Public Property DocGUIDFilter() As String()
        Get
            Return PFCore.DocGUIDFilter
        End Get
        Set(ByVal value As String())
            PFCore.DocGUIDFilter = value
        End Set
    End Property

    ''' <summary>Shows the category of the document and selects the document in the list.</summary>
    Public Sub TrySelectDocument(ByVal doc As DBDocument)
        Form.SelectDocument(doc)
    End Sub

    Friend Overrides ReadOnly Property Caption() As String
        Get
            Return "Select"
        End Get
    End Property

    Friend Overrides Sub Execute(ByVal doc As DBDocument)
        m_Selected = doc
        Form.DialogResult = DialogResult.OK
    End Sub

    Friend Overrides Sub Reset()
        m_Selected = Nothing
    End Sub
End Class
