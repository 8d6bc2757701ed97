' Guitar playing styles: strumming, power chords or finger picking.
Namespace MidiBand
Public Enum GuitarPick_Enum
    Strum
    PowerChord
    FingerPick
End Enum
End Namespace
