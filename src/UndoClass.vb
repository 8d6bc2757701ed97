''' <summary>
''' One step of frmMidiBand's undo or redo list: a copy of the chord list and the caption shown on
''' the Undo/Redo button. A DrumPatternUndo entry holds no list; it stands for a step of the
''' pattern editor's own undo stack.
''' </summary>
Public Class UndoClass
    Public Enum UndoType_Enum
        EventList
        DrumPatternUndo
    End Enum

    Public UndoType As UndoType_Enum
    Public EventList As New List(Of MidiBand.Event_Class)
    Public Caption As String
    Public SnapshotTime As Long
    ''' <summary>
    ''' Set when the step came from an edit of one chord, so further edits of that chord merge into
    ''' it.
    ''' </summary>
    Public UseEventID As Boolean
    Public EventID As UInteger
End Class
