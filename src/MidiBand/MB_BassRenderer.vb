Imports selviZo.Render

Namespace MidiBand
''' <summary>
''' Turns the chord of Event into bass note-on and note-off pairs, using Settings for the lowest
''' note and the picking rhythm; Event and Settings must be set before Render is called.
''' </summary>
Public Class MB_BassRenderer
    ''' <summary>
    ''' Velocity of every note start; each note end is written with velocity 0.
    ''' </summary>
    Const DefaultNotesVol As Integer = 120
    ''' <summary>
    ''' Lowest notes of a four string bass (E1) and of a five string bass (B0).
    ''' </summary>
    Const LowestNote_E As Integer = 28
    Const LowestNote_B As Integer = 23

    Public [Event] As Event_Class

    Public Settings As Project_Class.BassSettings_Class


    ''' <summary>
    ''' Plays the chord's root, one note per kick drum hit in DrumsCol (KickDrum) or one every note
    ''' value of PickMode. Each note ends where the next one starts, the last at the chord end.
    ''' </summary>
    Public Function Render(ByVal MidiChannelN As Integer, ByVal UseBeatPos As Boolean, ByVal DrumsCol As MidiEventsCollection, Optional ByVal PrevCol As MidiEventsCollection = Nothing) As MidiEventsCollection

        ' When PrevCol is given the notes are appended to it and the same object is returned, so
        ' several chords can be collected into one collection.
        Dim col As MidiEventsCollection
        If PrevCol IsNot Nothing Then
            col = PrevCol
        Else
            col = New MidiEventsCollection
        End If

        ' A chord without a root adds nothing, and the collection comes back unchanged.
        If [Event].ChordNote = NotesEnum.None Then Return col

        Dim LowestNote As Integer = IIf(Settings.UseLowB, LowestNote_B, LowestNote_E)
        ' Places the root in the octave starting at LowestNote. For example, with LowestNote 28
        ' and a ChordNote value of 26, (26 - 28) Mod 12 is -2 in VB, so 12 is added before the
        ' second Mod, giving 10 and a note of 38.
        Dim NoteN As Integer = LowestNote + (([Event].ChordNote - LowestNote) Mod 12 + 12) Mod 12

        Dim StartPos As Double = 0
        Dim StopPos As Double = [Event].Length
        ' With UseBeatPos the notes are in absolute beats; otherwise they count from the start of
        ' the event.
        If UseBeatPos Then
            StartPos = [Event].BeatPos
            StopPos += [Event].BeatPos
        End If

        Dim NoteStarts As New List(Of Double)
        Dim StepBeats As Double = 0

        Select Case Settings.PickMode
            Case BassPick_Enum.WholeNote : StepBeats = 4
            Case BassPick_Enum.HalfNote : StepBeats = 2
            Case BassPick_Enum.QuarterNote : StepBeats = 1
            Case BassPick_Enum.EigthNote : StepBeats = 0.5
            Case BassPick_Enum.SixteenthNote : StepBeats = 0.25
            Case BassPick_Enum.HalfNote_TRIPLET : StepBeats = 4 / 3
            Case BassPick_Enum.QuarterNote_TRIPLET : StepBeats = 2 / 3
            Case BassPick_Enum.EigthNote_TRIPLET : StepBeats = 1 / 3
            ' Any PickMode not listed above follows the kick drum. GM notes 35 and 36 are the two
            ' bass drums, and Vol > 0 skips the note-off events.
            Case Else
                ' Kick drum: DrumsCol holds absolute beats.
                If DrumsCol IsNot Nothing Then
                    For i As Integer = 0 To DrumsCol.TotalEvents - 1
                        Dim evt As RenderModule.Render_MidiEvent = DrumsCol.GetEventSTRUCT(i)
                        If (evt.Note = 35 OrElse evt.Note = 36) AndAlso evt.Vol > 0 Then
                            Dim HitPos As Double = evt.BeatN
                            If Not UseBeatPos Then HitPos -= [Event].BeatPos
                            ' The range is half-open, so a hit exactly at the chord end belongs to
                            ' the next chord. A second hit on the same beat is dropped.
                            If HitPos >= StartPos AndAlso HitPos < StopPos AndAlso Not NoteStarts.Contains(HitPos) Then NoteStarts.Add(HitPos)
                        End If
                    Next
                    NoteStarts.Sort()
                End If
                ' With no kick hit inside the chord, a single note lasts the whole chord.
                If NoteStarts.Count = 0 Then NoteStarts.Add(StartPos)
        End Select

        If StepBeats > 0 Then
            Dim n As Integer = 0
            ' The tolerance stops rounding error from adding a note at the end. With Length 2 and
            ' StepBeats 2/3, the notes start at 0, 0.667 and 1.333.
            Do While StartPos + n * StepBeats < StopPos - 0.0001
                NoteStarts.Add(StartPos + n * StepBeats)
                n += 1
            Loop
        End If

        For i As Integer = 0 To NoteStarts.Count - 1
            col.AddEvent(MidiChannelN, NoteStarts(i), NoteN, DefaultNotesVol)
            ' Each note is cut off where the next one starts, so notes never overlap.
            If i < NoteStarts.Count - 1 Then
                col.AddEvent(MidiChannelN, NoteStarts(i + 1), NoteN, 0)
            Else
                col.AddEvent(MidiChannelN, StopPos, NoteN, 0)
            End If
        Next

        Return col
    End Function

End Class

End Namespace
