' Enums of the structured-storage API that the interfaces and NTFSProperties use (values from the Windows SDK headers).

''' <summary>
''' Access and sharing flags of the storage open and create calls (STGM_*).
''' </summary>
<Flags()> _
Friend Enum STGM As Integer
    Read = &H0
    Write = &H1
    ReadWrite = &H2
    ShareExclusive = &H10
    ShareDenyWrite = &H20
    ShareDenyRead = &H30
    ShareDenyNone = &H40
    Create = &H1000
    Transacted = &H10000
End Enum

''' <summary>
''' Error HRESULTs of the storage calls (STG_E_*).
''' </summary>
Friend Enum StorageHResults As Integer
    STG_E_INVALIDFUNCTION = &H80030001
    STG_E_FILENOTFOUND = &H80030002
    STG_E_PATHNOTFOUND = &H80030003
    STG_E_TOOMANYOPENFILES = &H80030004
    STG_E_ACCESSDENIED = &H80030005
    STG_E_INVALIDHANDLE = &H80030006
    STG_E_INSUFFICIENTMEMORY = &H80030008
    STG_E_INVALIDPOINTER = &H80030009
    STG_E_SHAREVIOLATION = &H80030020
    STG_E_LOCKVIOLATION = &H80030021
    STG_E_FILEALREADYEXISTS = &H80030050
    STG_E_INVALIDPARAMETER = &H80030057
    STG_E_INVALIDHEADER = &H800300FB
    STG_E_INVALIDNAME = &H800300FC
    STG_E_UNKNOWN = &H800300FD
    STG_E_INVALIDFLAG = &H800300FF
    STG_E_NOTCURRENT = &H80030101
    STG_E_REVERTED = &H80030102
    STG_E_OLDFORMAT = &H80030104
    STG_E_DOCFILECORRUPT = &H80030109
End Enum

''' <summary>
''' Property IDs of the summary information set (PIDSI_*).
''' </summary>
Friend Enum SummaryInfo As Integer
    PID_TITLE = &H2
    PID_SUBJECT = &H3
    PID_AUTHOR = &H4
    PID_KEYWORDS = &H5
    PID_COMMENTS = &H6
    PID_TEMPLATE = &H7
    PID_LASTAUTHOR = &H8
    PID_REVNUMBER = &H9
    PID_EDITTIME = &HA
    PID_LASTPRINTED = &HB
    PID_CREATE_DTM = &HC
    PID_LASTSAVE_DTM = &HD
    PID_PAGECOUNT = &HE
    PID_WORDCOUNT = &HF
    PID_CHARCOUNT = &H10
    PID_THUMBNAIL = &H11
    PID_APPNAME = &H12
    PID_SECURITY = &H13
End Enum
