''' <summary>
''' Hexadecimal property ids for entries of the document summary property set, running consecutively
''' from 2 through 17.
''' </summary>
Friend Enum DocumentSummaryInfo
    PID_CATEGORY = &H2
    PID_PRESFORMAT = &H3
    PID_BYTECOUNT = &H4
    PID_LINECOUNT = &H5
    PID_PARCOUNT = &H6
    PID_SLIDECOUNT = &H7
    PID_NOTECOUNT = &H8
    PID_HIDDENCOUNT = &H9
    PID_MMCLIPCOUNT = &HA
    PID_SCALE = &HB
    PID_HEADINGPAIR = &HC
    PID_DOCPARTS = &HD
    PID_MANAGER = &HE
    PID_COMPANY = &HF
    PID_LINKSDIRTY = &H10
    PID_CHARCOUNT2 = &H11
End Enum
