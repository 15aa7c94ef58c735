''' <summary>
''' Checks English texts for code strings: the type column's caption, the Float and bool type names,
''' and "number" read back case-insensitively as Float.
''' </summary>
<TestFixture>
Public Class LangTests
    ''' <summary>resources.lrs beside AlleVia.Common.dll gives the English texts of code strings.</summary>
    <Test>
    Public Sub CaptionsAndTypeNamesComeFromTheEnglishPack()
        Dim T = CType(New TableReportProps().Data, dsPropRep.PropDataTable)
        Assert.That(T.Smap_typeColumn.Caption, [Is].EqualTo("Property type"))
        Assert.That(PropItem.TypeToString(VAR_TYPE.Float), [Is].EqualTo("Number"))
        Assert.That(PropItem.TypeFromString("number"), [Is].EqualTo(VAR_TYPE.Float))
        Assert.That(UnitMan.TypeToString(VAR_TYPE.bool), [Is].EqualTo("Boolean"))
    End Sub
End Class
