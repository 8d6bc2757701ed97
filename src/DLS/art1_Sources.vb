' Connection source codes, stored as unsigned 16-bit values.
Namespace DLS
Public Enum art1_Sources As UShort
    CONN_SRC_NONE = 0
    CONN_SRC_LFO = 1
    CONN_SRC_KEYONVELOCITY = 2
    CONN_SRC_KEYNUMBER = 3
    CONN_SRC_EG1 = 4
    CONN_SRC_EG2 = 5
    CONN_SRC_PITCHWHEEL = 6

    ''' <summary>
    ''' Controller sources are &amp;H80 plus the controller number, so CC10 gives &amp;H8A.
    ''' </summary>
    CONN_SRC_CC1 = &H81
    CONN_SRC_CC7 = &H87
    CONN_SRC_CC10 = &H8A
    CONN_SRC_CC11 = &H8B
End Enum
End Namespace
