' Example caller of the NTFSProps library: prints a file's summary and three custom properties.
Imports NTFSProps

Module Program
    Sub Main(args As String())
        ' The first argument is required; it is made absolute against the current directory before
        ' any library call.
        Dim file = IO.Path.GetFullPath(args(0))
        Console.WriteLine("IsNTFS: " & NTFSProperties.IsNTFS(file))
        ' A failed summary read is printed rather than thrown, so the custom properties below are
        ' still read.
        Try
            Dim info = NTFSProperties.GetFileSummaryInfo(file)
            Console.WriteLine("Title: " & info.Title & ", Author: " & info.Author & ", Revision: " & info.RevisionNumber)
        Catch ex As Exception
            Console.WriteLine("GetFileSummaryInfo: " & ex.Message)
        End Try
        For Each name In {"Document Number", "Revision Number", "Teamcenter Item Type"}
            ' The quotes make an empty value visible in the output.
            Console.WriteLine(name & ": """ & NTFSProperties.GetFileCustomInfo(file, name) & """")
        Next
    End Sub
End Module
