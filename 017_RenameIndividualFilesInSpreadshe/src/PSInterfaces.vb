' Provides the CLIPDATA layout that ToObject returns for VT_CF values. It also declares property
' identifiers for the document summary information set and a set of document status values.
Imports System.Runtime.InteropServices.ComTypes

Friend Structure CLIPDATA

    Friend cbSize As Integer

    Friend ulClipFmt As Integer

    Friend pClipData As IntPtr

End Structure

Public Enum DocSummaryInfoIDs

    CATEGORY = 2
    PRESFORMAT = 3
    BYTECOUNT = 4
    LINECOUNT = 5
    PARCOUNT = 6
    SLIDECOUNT = 7
    NOTECOUNT = 8
    HIDDENCOUNT = 9
    MMCLIPCOUNT = 10
    SCALE = 11
    HEADINGPAIR = 12
    DOCPARTS = 13
    MANAGER = 14
    COMPANY = 15
    LINKSDIRTY = 16

End Enum

Public Enum DocumentStatus

    Unknown = -1
    Available = 0
    InWork = 1
    InReview = 2
    Released = 3
    Baselined = 4
    Obsolete = 5

End Enum
