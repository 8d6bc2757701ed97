' Kinds of change: selection, drum pattern change, custom pattern edit, other.
Namespace MidiBand
Public Enum ChangeType_ENUM
    Selected
    DrumPatternChanged
    CustomDrumPatternEdited
    Other
End Enum
End Namespace
