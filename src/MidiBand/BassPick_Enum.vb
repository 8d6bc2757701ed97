' Bass picking patterns, chosen by kick drum, note value or triplet.
Namespace MidiBand
Public Enum BassPick_Enum
    KickDrum
    WholeNote
    HalfNote
    QuarterNote
    EigthNote
    SixteenthNote

    HalfNote_TRIPLET
    QuarterNote_TRIPLET
    EigthNote_TRIPLET
End Enum
End Namespace
