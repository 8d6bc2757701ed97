' Fretboard draw modes: a box, a circle, or text with no shape.
Namespace PrivateTypes
Public Enum ctrlFretboard_DrawMode_Enum
    Box
    Circle
    TextOnly


End Enum
End Namespace
