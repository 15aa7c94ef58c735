' Imports the ole32 entry point that opens a file as structured storage and returns the interface
' named by riid.
Imports System.Runtime.InteropServices

Friend Class NativeMethods

    ''' <summary>
    ''' Unicode marshals the name as UTF-16. The HRESULT comes back as an Integer, and the interface
    ''' arrives as a runtime wrapper that the caller releases.
    ''' </summary>
    Declare Unicode Function StgOpenStorageEx Lib "ole32" (ByVal pwcsName As String, _
                                                           ByVal grfMode As Integer, _
                                                           ByVal stgfmt As StgFmt, _
                                                           ByVal grfAttrs As Integer, _
                                                           ByVal pStgOptions As Integer, _
                                                           ByVal reserved2 As Integer, _
                                                           ByRef riid As System.Guid, _
                                                           ByRef ppObjectOpen As IPropertySetStorage) As Integer

End Class
