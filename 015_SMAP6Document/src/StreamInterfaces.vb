Imports AlleVia.Common

''' <summary>A part of the SMAP data of a document; si is the SMAPInfo it belongs to.</summary>
Public Interface I_Stream
    Inherits IDisposable
    ReadOnly Property si() As SMAPInfo
End Interface

''' <summary>Stream data of one language.</summary>
Public Interface I_LangStream
    Inherits I_Stream
    ReadOnly Property nLangID() As Language
End Interface

''' <summary>Stream data of one part.</summary>
Public Interface I_PartStream
    Inherits I_Stream
    ReadOnly Property iPart() As Integer
End Interface

''' <summary>Stream data of one part in one language.</summary>
Public Interface I_IndexedStream
    Inherits I_Stream
    ReadOnly Property iPart() As Integer
    ReadOnly Property nLangID() As Language
End Interface
