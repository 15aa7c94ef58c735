Imports C1.Win.C1FlexGrid

''' <summary>
''' The named cell styles of the SMAP grids: one per property class of the file properties (the
''' class's names in capitals, as the grids look them up), and BC and PIPING.
''' </summary>
Public Module GridStyles
    Private ReadOnly ClassColors As New Dictionary(Of PROP_CLASS, String) From {
        {PROP_CLASS.STD, "Control"}, {PROP_CLASS.PROP_CLASS_PARTNO, "Control"}, {PROP_CLASS.PROP_CLASS_DATE, "Control"},
        {PROP_CLASS.CUSTOM, "Window"}, {PROP_CLASS.VIRTUAL, "Info"}, {PROP_CLASS.CAD, "LightYellow"}}

    Public Sub AddGridStyles(ByVal grid As C1FlexGrid)
        Dim info As New Text.StringBuilder(grid.StyleInfo)
        For Each name As String In [Enum].GetNames(GetType(PROP_CLASS))
            Dim color As String = Nothing
            If ClassColors.TryGetValue(CType([Enum].Parse(GetType(PROP_CLASS), name), PROP_CLASS), color) Then info.Append(name.ToUpper & "{BackColor:" & color & ";}" & vbTab)
        Next
        grid.StyleInfo = info.Append("BC{BackColor:LightSalmon;}" & vbTab & "PIPING{BackColor:LightSkyBlue;}" & vbTab).ToString
    End Sub
End Module
