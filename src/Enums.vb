' Shared enumerations for chord rendering style, note pitch class, accidental spelling, interval
' direction and special character kinds.
Imports System.Windows.Forms
Public Enum ChordRenderType_Enum
    Guitar

    Piano
End Enum
Public Enum NotesEnum
    ''' <summary>
    ''' None is -1, which leaves C through B on 0 to 11, one value per semitone.
    ''' </summary>
    None = -1

    C = 0
    Db = 1
    D = 2
    Eb = 3
    E = 4
    F = 5
    Gb = 6
    G = 7
    Ab = 8
    A = 9
    Bb = 10
    B = 11
End Enum
Public Enum AccidentalsEnum
    Sharp
    Flat
    Both
    AllSharp
    AllFlat
    None
End Enum
Public Enum IntervalTypeENUM
    Ascending
    Descending
    Both
End Enum
Public Enum Special_Chars_Enum
    [Default]
    Dash
    Bar
    [Slash]
    Chord
    [Number]
End Enum
