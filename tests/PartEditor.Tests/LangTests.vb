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

    ''' <summary>The refusal of a reserved custom property name (the part editor's, through its log) is the exception's English text, not its class name.</summary>
    <Test>
    Public Sub ReservedNameRefusalIsEnglish()
        Dim log As New MemoryLogMan
        Assert.That(PropMan.CheckCustomName("Organizer", log), [Is].False)
        Assert.That(log.ToString, [Is].EqualTo("This name is reserved and cannot be used for a custom property [Organizer]"))
    End Sub
End Class
