' Fretboard marker styles, including none, single and double marks.
Namespace PrivateClasses
Public Enum FretboardMarks_Enum
    None
    SingleMark
    DoubleMark
    LesPaulMark
End Enum
End Namespace
