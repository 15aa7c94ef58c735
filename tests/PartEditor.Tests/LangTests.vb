<TestFixture>
Public Class LangTests
    ''' <summary>A message of the part editor comes from the English pack (resources.lrs), not as "#&lt;key&gt;".</summary>
    <Test>
    Public Sub MissingFileMessageIsEnglish()
        Using app As New PartEditorApp(), d As New Dialogs()
            Assert.That(app.Edit(Path.Combine(Path.GetTempPath(), "missing_" & Guid.NewGuid.ToString("N") & ".par")), [Is].EqualTo(EDIT_RESULT.FAILED))
            Assert.That(d.Messages, Has.Some.StartsWith("The file does not exist:" & vbNewLine))
        End Using
    End Sub
End Class
