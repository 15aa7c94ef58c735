Imports SMAP6.Base

''' <summary>
''' Constants used to set the edit status by function EditControl.Mode
''' </summary>
Public Enum EDIT_MODE

    ''' <summary>
    ''' EditControls: EMPTY -> "empty" -> invisible
    ''' </summary>
    EMPTY = -1

    ''' <summary>
    ''' EditControls: READ_ONLY -> not editable -> to be left (e.g. browsing, preview, cutoffs/trimming...)
    ''' </summary>
    READ_ONLY = 0

    ''' <summary>
    ''' Startup, starting editing document 1st page -> only changes in filename properties possible
    ''' </summary>
    EDIT_FILEPROPS = 10

    ''' <summary>
    ''' Lies between EDIT_FILEPROPS and EDIT_ALL. Controls compare modes with &gt;=, so the numeric
    ''' order matters. In the characteristics grid this mode allows values, variables and default
    ''' flags, and names only for an unnamed row.
    ''' </summary>
    EDIT_SMAP_NOCHAR = 15

    ''' <summary>
    ''' Lies between EDIT_FILEPROPS and EDIT_SMAP_NOCHAR: the stream header may be edited (and the
    ''' SMAP data is written) from here on.
    ''' </summary>
    EDIT_SMAP_CHAR_LD = 12

    ''' <summary>
    ''' After completion of part identification -> more control, e.g. changing characteristics possible
    ''' </summary>
    EDIT_ALL = 20

    ' The names the controls use for the modes above.
    PROPERTIES = EDIT_FILEPROPS
    INFO = EDIT_SMAP_CHAR_LD
    EDIT = EDIT_SMAP_CHAR_LD
    EDIT_CHARS = EDIT_SMAP_NOCHAR
    SURFACES = EDIT_ALL
    FULL = EDIT_ALL
    emEditNativePart = EDIT_ALL
End Enum


''' <summary>
''' Enum for result type
''' </summary>
Public Enum EDIT_RESULT
    ''' <summary>
    ''' Negative values mean nothing was applied, either unchanged or failed.
    ''' </summary>
    NO_CHANGE = -1
    VAL_CHANGE = 1
    NEW_CAT = 2
    FAILED = -2
End Enum

''' <summary>
''' Interface of the editor controls
''' </summary>
Public Interface I_EditControl
    Property Report() As EditReport
    Sub SetMode(ByVal em As EDIT_MODE, ByVal pt As PART_TYPE)
    Function Validate(ByVal pt As PART_TYPE, ByVal lm As LogMan) As Boolean
    Sub UpdateView()
    Sub LoadData()
    Sub SaveData()
    ReadOnly Property WantSwitchReload() As Boolean
End Interface

''' <summary>
''' Flag enum for parttype which is currently edited
''' </summary>
<Flags()> Public Enum PART_TYPE
    ''' <summary>
    ''' None
    ''' </summary>
    NONE = 0
    ''' <summary>
    ''' Standard components
    ''' </summary>
    SMAP = 1
    ''' <summary>
    ''' Pipes and Flanges
    ''' </summary>
    PIPING = 3
    ''' <summary>
    ''' Fasteners (systems)
    ''' </summary>
    FASTENER_SYSTEM = 5

    ''' <summary>
    ''' Like PIPING (3) and FASTENER_SYSTEM (5), 9 contains the SMAP bit 1, so a test for SMAP
    ''' matches every specific type. ANY (15) is the union of all bits.
    ''' </summary>
    FRAME_PROFILE = 9
    ''' <summary>
    ''' All types
    ''' </summary>
    ANY = 15
End Enum
