''' <summary>
''' Choosing a part places it in the CAD system's active document; a part that has no file yet is
''' generated first.
''' </summary>
Public Class ActionCAD
    Inherits PFAction

    Friend Overrides ReadOnly Property Caption() As String
        Get
            Return "Place"
        End Get
    End Property

    Friend Overrides Sub Execute(ByVal doc As DBDocument)
        Dim part As StdDocument = CType(doc, StdDocument)
        If part.StatusID = STATUS.NONE OrElse Not part.FileExists() Then part.Generate()
        part.CAD_Place(Settings.PlaceToDraftMode = Settings.ePlaceToDraftMode.Embedded, False)
    End Sub
End Class
