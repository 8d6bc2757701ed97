Namespace MidiBand

    ''' <summary>
    ''' Members count from 0 in order: Copy is 0, ChangeChord 8.
    ''' </summary>
    Public Enum SpecialMessages_ENUM
        'COPY
        'CUT
        'PASTE
        'DELETE
        'EVENT_INSERT
        Copy
        Cut
        Delete
        Paste
        Insert

        'EVENT FOCUS
        Focus
        MoveSingleEvent_DragDrop
        MoveSingleEvent
        ChangeChord
    End Enum

End Namespace
