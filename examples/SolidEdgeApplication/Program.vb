' Plays the part of a program that drives the CAD application through COM: it creates the
' application by its ProgId, opens the document named by the first argument and saves it under the
' second, in the format of its extension.
'   mono SolidEdgeApplicationExample.exe plan.dft plan.pdf
Imports SolidEdge.Framework.Interop

Module Program
    Sub Main(args As String())
        Dim app As Application = CType(CreateObject("SolidEdge.Application"), Application)
        app.DisplayAlerts = False
        Dim documents As Documents = app.Documents
        documents.Open(args(0))
        Console.WriteLine("Opened " & args(0) & " as " & app.ActiveDocumentType.ToString())
        app.ActiveDocument.SaveAs(args(1))
        Console.WriteLine("Saved " & args(1))
        app.ActiveDocument.Close(False)
        app.Quit()
    End Sub
End Module
