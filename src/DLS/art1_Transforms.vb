' Connection transform codes as unsigned 16-bit values: none or concave.
Namespace DLS
Public Enum art1_Transforms As UInt16
    CONN_TRN_NONE = 0
    CONN_TRN_CONCAVE = 1
End Enum
End Namespace
