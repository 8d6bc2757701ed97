' Turns a guitar chord event into MIDI note-on and note-off events. Render picks the chord from
' the common chord collection for standard tuning and asks it for a six-string voicing. If no
' voicing is available, or the settings want a power chord or a single note, it builds the notes
' from the chord type's intervals instead. The notes are then placed together or strummed, and
' each gets a note-off at the event end.
Imports selviZo.Render

Namespace MidiBand
Public Class MB_GuitarRenderer
    ''' <summary>
    ''' Strum mode delays each successive note by this many beats.
    ''' </summary>
    Const StrumDistanceBEATS As Double = 0.05
    ''' <summary>
    ''' Note-on velocity for every note; note-offs use 0.
    ''' </summary>
    Const DefaultNotesVol As Integer = 120

    Public [Event] As Event_Class

    Public Settings As Project_Class.GuitarSettings_Class


    Public Function Render(ByVal MidiChannelN As Integer, ByVal UseBeatPos As Boolean, Optional ByVal PrevCol As MidiEventsCollection = Nothing) As MidiEventsCollection

        Dim col As MidiEventsCollection
        If PrevCol IsNot Nothing Then
            col = PrevCol
        Else
            col = New MidiEventsCollection
        End If


        Dim Chord As FixedChords.FixedChord_Class

        Dim Notes As New Collection

        ' An event with no chord root produces nothing and returns the collection unchanged.
        If [Event].ChordNote = NotesEnum.None Then Return col


        'chord
        Chord = Nothing

        For Each L As FixedChords.ChordCollection_CLASS In NotesStuffModule.CommonChordsCollection
            ' Only the collection tuned "E A D G B E" is used, and an unknown chord type aborts
            ' the render.
            If L.Tuning = "E A D G B E" Then
                Dim Type As ChordClass = Util_GetChordOBJ_From_Name([Event].ChordType)
                If Type Is Nothing Then Return col

                Chord = L.GetChord([Event].ChordNote, Type.Suffix)
                Exit For
            End If
        Next


        Dim ChordVoicing() As Integer = Nothing
        Dim ChordStrings() As Integer = Nothing

        If Chord IsNot Nothing AndAlso Settings.SingleNoteOnly = False AndAlso Settings.PickMode <> GuitarPick_Enum.PowerChord Then
            Chord.GetMidiNotes([Event].ChordNote, "Guitar (6 string)", "Standard", ChordVoicing, ChordStrings)
        End If

        If ChordVoicing IsNot Nothing Then
            ' The voicing is read from its last entry down to index 1, so index 0 is never added
            ' and entries of -1 are skipped.
            For I As Integer = ChordVoicing.GetLength(0) - 1 To 1 Step -1
                If ChordVoicing(I) <> -1 Then Notes.Add(ChordVoicing(I))
            Next

        Else
            'se non esiste fifth allora class é nothing e col ritorna intatto
            Dim Type As ChordClass
            If Settings.PickMode = GuitarPick_Enum.PowerChord OrElse Settings.SingleNoteOnly Then
                ' Power chords and single notes both use the "Fifth" type; if it isn't found,
                ' Render returns the collection unchanged.
                [Type] = Util_GetChordOBJ_From_Name("Fifth")
            Else
                [Type] = Util_GetChordOBJ_From_Name([Event].ChordType)
            End If


            If Type Is Nothing Then Return col

            Dim IntervalsCol As Collection = Type.GetIntervalsCollection(True)

            ' The root sits at 48 plus the chord note; in single-note mode roots of 52 and above
            ' drop an octave, so chord note 7 gives 55 and then 43.
            Dim MidiN As Integer = 48 + [Event].ChordNote
            If Settings.SingleNoteOnly Then
                If MidiN >= 52 Then MidiN -= 12
                Notes.Add(MidiN)
            Else
                For Each t As IntervalClass In IntervalsCol
                    Notes.Add(MidiN + t.HSteps)
                Next
            End If

        End If


        Dim StartPos As Double = 0
        Dim StopPos As Double = [Event].Length
        ' Without UseBeatPos the event is placed relative to beat 0.
        If UseBeatPos Then
            StartPos = [Event].BeatPos
            StopPos += [Event].BeatPos
        End If


        'adesso i vari Pick..
        If Settings.PickMode = GuitarPick_Enum.FingerPick Then
            'all the notes ONCE
            For Each N As Integer In Notes
                col.AddEvent(MidiChannelN, StartPos, N, DefaultNotesVol)
            Next

        Else
            'StrumSpeed
            For Each N As Integer In Notes
                col.AddEvent(MidiChannelN, StartPos, N, DefaultNotesVol)
                ' The check below runs after the note is added, so with Length 0.1 and four
                ' strummed notes the notes land at 0, 0.05 and 0.1, and the fourth is never
                ' started.
                If Settings.PickMode = GuitarPick_Enum.Strum Then StartPos += StrumDistanceBEATS

                If StartPos > StopPos Then Exit For
            Next
        End If


        ' Note-offs are written for every note at StopPos, even notes the strum loop skipped.
        For Each N As Integer In Notes
            col.AddEvent(MidiChannelN, StopPos, N, 0)
        Next

        Return col
    End Function


End Class

End Namespace
