' Defines what every top-level document stream offers: its stream type, a settable stream header,
' per-language headers, a language check and a text form.
Imports AlleVia

Public Interface I_TopStream
    Inherits I_Stream, I_Check

    ReadOnly Property nStreamType() As SMAPInfo.STREAM_TYPE
    Property SH() As StreamHeader
    ReadOnly Property LH() As LangHeader
    ReadOnly Property LH(ByVal nLangID As Common.Language) As LangHeader

    Function HasLang(ByVal nLangID As Common.Language) As Boolean
    Overloads Function ToString() As String
End Interface
