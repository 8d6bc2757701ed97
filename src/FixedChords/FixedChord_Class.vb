' Loads chord-shape files into a collection of fixed chords and turns a chosen shape into
' per-string MIDI notes and frets for a given instrument and tuning. Create reads the file line by
' line, taking the tuning line and switching between open and barre sections. It keeps a chord
' only if every part parses and, for chord types the chord-definition lookup knows, its frets pass
' CheckIntervals against the file's tuning. GetChord picks an open shape for the exact root, or
' else a movable barre shape of the same type, and MatchesInstrument compares the file tuning with
' an instrument's tuning and returns a note offset through its ByRef argument. GetMidiNotes
' transposes a barre shape to the requested root and maps the fret string, written lowest string
' first, onto 1-based arrays where index TotalStringsN holds the lowest string.
Namespace FixedChords
''' <summary>
''' Represents a collection of chords (of type FixedChordsClass) and performs some 'file management'
''' </summary>
''' <remarks></remarks>
Public Class ChordCollection_CLASS

    ''' <summary>
    ''' Tracks which section of the file the parser is in. Chord lines outside a recognized section
    ''' (None) are ignored, and a bracketed header that matches neither section leaves the current
    ''' mode unchanged.
    ''' </summary>
    Private Enum ParseMode_ENUM
        None = 0
        OpenChords
        BarredChords
    End Enum

    ''' <summary>
    ''' Space-separated note names from the file's tuning line, in original case, with the lowest
    ''' string first. Create returns Nothing when this stays empty.
    ''' </summary>
    Public Tuning As String
    ''' <summary>
    ''' Number of space-separated fields in Tuning. Fret strings must have this many characters or
    ''' twice as many, and finger strings exactly this many.
    ''' </summary>
    Public TotalStrings As Integer
    ''' <summary>
    ''' Holds only chords that passed parsing and the interval check, in file order. The order
    ''' matters because GetChord returns the first match.
    ''' </summary>
    Public ChordsList As New List(Of FixedChord_Class)

    ''' <summary>
    ''' Prefers an open chord with the same root note and a type that matches case-insensitively.
    ''' Otherwise it falls back to barre shapes of that type, which are movable and so ignore the
    ''' requested note. Returns Nothing when neither exists.
    ''' </summary>
    Public Function GetChord(ByVal Note As NotesEnum, ByVal ChordType As String) As FixedChord_Class
        Dim wChord As FixedChord_Class

        For Each wChord In ChordsList
            If wChord.OpenChord Then
                If wChord.Note = Note AndAlso StrComp(ChordType, wChord.ChordType, CompareMethod.Text) = 0 Then
                    Return wChord
                End If
            End If
        Next

        Dim DependingChords As New List(Of FixedChord_Class)
        For Each wChord In ChordsList
            If wChord.OpenChord = False Then
                If StrComp(ChordType, wChord.ChordType, CompareMethod.Text) = 0 Then
                    DependingChords.Add(wChord)
                End If
            End If
        Next

        If DependingChords.Count > 0 Then
            ' Among barre shapes, an A-rooted one is preferred by default, but for requested notes
            ' from E up to just below A in NotesEnum order an E-rooted one is preferred. If no
            ' shape has the preferred root, the first barre shape in file order is used.
            Dim maxNote As NotesEnum = NotesEnum.A
            If Note >= NotesEnum.E And Note < NotesEnum.A Then maxNote = NotesEnum.E
            For Each wChord In DependingChords
                If wChord.Note = maxNote Then
                    Return wChord
                End If
            Next
            Return DependingChords(0)
        End If

        Return Nothing 'not found
    End Function

    ''' <summary>
    ''' Returns True only when both IDs resolve, the string counts agree and every pair of adjacent
    ''' strings has the same interval in both tunings. AddNote is written only on that path, as the
    ''' ascending distance from the file's lowest note to the note of the tuning's lowest string.
    ''' </summary>
    Public Function MatchesInstrument(InstrumentID As String, TuningID As String, ByRef AddNote As Integer) As Boolean
        Dim tuningChort As String() = String_GetWords(Tuning)
        Dim stuff_instrument As Instrument_Class = NotesStuffModule.GetInstrument_ByID(InstrumentID, False)
        If stuff_instrument IsNot Nothing Then
            If tuningChort.GetLength(0) <> stuff_instrument.TotalStringsN Then Return False
        Else
            Return False
        End If
        Dim stuff_tuning As Instrument_Tuning_Class = NotesStuffModule.GetInstrumentTuning_ByID(TuningID, InstrumentID, False, False)
        If stuff_tuning IsNot Nothing Then
            Dim i As Integer = 0
            'lowest
            Dim inote1 As NotesEnum = GetNote_FromString(tuningChort(i), False)
            'for distance checking
            Dim inote2 As NotesEnum
            ' k walks the tuning's 1-based strings down from the second-lowest while i walks the
            ' file's words up. Each step compares the interval between words i-1 and i with
            ' StringTuning(k) - StringTuning(k+1); for an E A D G B E file, the first step needs
            ' StringTuning(5) - StringTuning(6) to be 5, as with MIDI 45 and 40.
            For k As Integer = stuff_instrument.TotalStringsN - 1 To 1 Step -1
                i += 1
                inote2 = GetNote_FromString(tuningChort(i), False)

                If GetNotesDistance(inote1, inote2, IntervalTypeENUM.Ascending) <> (stuff_tuning.StringTuning(k) - stuff_tuning.StringTuning(k + 1)) Then
                    Return False
                End If
                inote1 = inote2
            Next

            Dim note_1 As NotesEnum = GetNote_FromString(tuningChort(0), False)
            Dim note_2 As NotesEnum = NotesStuffModule.GetNote_FromMidiNote(stuff_tuning.StringTuning(stuff_instrument.TotalStringsN))
            AddNote = GetNotesDistance(note_1, note_2, IntervalTypeENUM.Ascending)
        Else
            Return False
        End If
        Return True
    End Function

#Region " Create "

    ''' <summary>
    ''' Returns Nothing if the file does not exist, or if it has no tuning line (after showing a
    ''' message box). Lines are read as ASCII, trimmed and matched case-insensitively, while values
    ''' are taken from the trimmed original-case text.
    ''' </summary>
    Public Shared Function Create(ByVal SourceFile As String) As ChordCollection_CLASS
        'open and populate
        If IO.File.Exists(SourceFile) Then
            Dim wChordCollection As New ChordCollection_CLASS()
            Dim fileText As String() = IO.File.ReadAllLines(SourceFile, System.Text.Encoding.ASCII)

            Dim iMode = ParseMode_ENUM.None
            Dim istring0 As String
            Dim istring As String

            For Each istring In fileText
                istring0 = istring
                istring0 = Trim(istring0)
                istring = LCase(istring0)
                ' Any line whose first character is a slash is skipped as a comment.
                If Left(istring, 1) <> "/" Then 'comment
                    If Left(istring, 6) = "tuning" Then
                        ' Drops the first seven characters, the keyword plus one separator, so
                        ' "Tuning E A D G B E" yields "E A D G B E" and TotalStrings 6. A later
                        ' tuning line replaces an earlier one, but chords already parsed keep the
                        ' checks made against the old value.
                        wChordCollection.Tuning = Trim(Right(istring0, Math.Max(0, Len(istring) - 7)))
                        wChordCollection.TotalStrings = Split(wChordCollection.Tuning, " ").GetUpperBound(0) + 1
                    ElseIf Left(istring, 1) = "[" AndAlso Right(istring, 1) = "]" Then 'section declaration
                        If istring.Contains("open") AndAlso istring.Contains("chords") Then iMode = ParseMode_ENUM.OpenChords
                        ' This test runs second, so a header that names both open and barre chords
                        ' selects barre mode.
                        If istring.Contains("barre") AndAlso istring.Contains("chords") Then iMode = ParseMode_ENUM.BarredChords
                    Else
                        If istring <> "" Then
                            If iMode = ParseMode_ENUM.OpenChords Then
                                'Open Chord
                                Dim wChord As New FixedChord_Class()
                                wChord.OpenChord = True
                                ' i counts the expected part: 1 is name and type, 2 is frets, 3 is
                                ' fingers. Tokens rejected by util_ValidChordPart are skipped
                                ' without advancing, and tokens after the fingers are ignored.
                                Dim i As Integer = 1 'which part
                                Dim contin As Boolean = True
                                Dim chordparts As String() = String_GetWords(istring0)
                                For q1 As Integer = 0 To chordparts.GetUpperBound(0)
                                    If util_ValidChordPart(chordparts(q1)) Then
                                        If i = 1 Then 'Chord Type
                                            If Not GetChord_NameAndType_FromString(chordparts(q1), wChord.Note, wChord.ChordType, False) Then
                                                contin = False
                                                Exit For
                                            End If
                                            i = i + 1
                                        ElseIf i = 2 Then 'Frets
                                            ' Frets take one character per string, or two per
                                            ' string so that two-digit frets can be written, in
                                            ' file tuning order.
                                            If (chordparts(q1).Length = wChordCollection.TotalStrings Or chordparts(q1).Length = (wChordCollection.TotalStrings * 2)) And util_IsCorrectFretString(chordparts(q1)) Then
                                                wChord.FretStr = chordparts(q1)
                                                i = i + 1
                                            Else
                                                contin = False
                                                Exit For
                                            End If
                                        ElseIf i = 3 Then 'Fingers
                                            If chordparts(q1).Length = wChordCollection.TotalStrings And util_IsCorrectFretString(chordparts(q1)) Then
                                                wChord.FingerStr = chordparts(q1)
                                                i = i + 1
                                            Else
                                                contin = False
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next 'q1

                                ' A chord is kept only if all three parts were found. Types
                                ' unknown to GetChordObj_FromType are kept unchecked, because
                                ' CheckIntervals would reject them.
                                If contin And i = 4 AndAlso (GetChordObj_FromType(wChord.ChordType) Is Nothing OrElse wChord.CheckIntervals(wChordCollection.Tuning)) Then
                                    wChordCollection.ChordsList.Add(wChord)
                                End If
                            End If 'open chords

                            If iMode = ParseMode_ENUM.BarredChords Then
                                'Action Chord
                                Dim wChord As New FixedChord_Class()
                                wChord.OpenChord = False
                                ' Barre lines have five parts: name and type, root position,
                                ' barre, frets and fingers.
                                Dim i As Integer = 1 'which part
                                Dim contin As Boolean = True
                                Dim chordparts As String() = String_GetWords(istring0)
                                For q1 As Integer = 0 To chordparts.GetUpperBound(0)
                                    If util_ValidChordPart(chordparts(q1)) Then
                                        If i = 1 Then 'Chord Type (and Root Note)
                                            If Not GetChord_NameAndType_FromString(chordparts(q1), wChord.Note, wChord.ChordType, True) Then
                                                contin = False
                                                Exit For
                                            End If
                                            i = i + 1
                                        ElseIf i = 2 Then 'Provided BarreRootString.BarreRootFret 
                                            ' The root position is a two-character number such as
                                            ' "53", meaning string 5 and fret 3; CheckIntervals
                                            ' maps the string to tuning word TotalStrings minus 5.
                                            If chordparts(q1).Length = 2 And IsNumeric(chordparts(q1)) Then
                                                wChord.Root_StringN = CInt(Left(chordparts(q1), 1))
                                                wChord.Root_FretN = CInt(Right(chordparts(q1), 1))
                                            Else
                                                contin = False
                                                Exit For
                                            End If
                                            i = i + 1
                                        ElseIf i = 3 Then 'Barre
                                            If util_IsCorrectFretString(chordparts(q1)) Then
                                                ' A barre string shorter than the string count is
                                                ' replaced by all x, meaning no barre; longer ones
                                                ' are kept as written.
                                                If chordparts(q1).Length < wChordCollection.TotalStrings Then
                                                    wChord.BarreStr = StrDup(wChordCollection.TotalStrings, "x")
                                                Else
                                                    wChord.BarreStr = chordparts(q1)
                                                End If
                                                i = i + 1
                                            Else
                                                contin = False
                                                Exit For
                                            End If
                                        ElseIf i = 4 Then 'Frets
                                            If (chordparts(q1).Length = wChordCollection.TotalStrings Or chordparts(q1).Length = (wChordCollection.TotalStrings * 2)) And util_IsCorrectFretString(chordparts(q1)) Then
                                                wChord.FretStr = chordparts(q1)
                                                i = i + 1
                                            Else
                                                contin = False
                                                Exit For
                                            End If
                                        ElseIf i = 5 Then 'Fingers
                                            If chordparts(q1).Length = wChordCollection.TotalStrings And util_IsCorrectFretString(chordparts(q1)) Then
                                                wChord.FingerStr = chordparts(q1)
                                                i = i + 1
                                            Else
                                                contin = False
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next 'q1

                                ' As with open chords, the chord is kept only if all five parts
                                ' were read and the type is unknown or its intervals check out.
                                If contin And i = 6 AndAlso (GetChordObj_FromType(wChord.ChordType) Is Nothing OrElse wChord.CheckIntervals(wChordCollection.Tuning)) Then
                                    wChordCollection.ChordsList.Add(wChord)
                                End If
                            End If 'barred chords

                        End If 'Line <> ""
                    End If 'tuning / section / chord

                End If 'comment
            Next 'line

            If wChordCollection.Tuning = "" Then
                MsgBox("Invalid file: " + vbCrLf + SourceFile + vbCrLf + "Tuning information is missing", MsgBoxStyle.Critical)
                Return Nothing
            End If
            Return wChordCollection
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Rejects empty tokens and any token containing a control character below code 32.
    ''' </summary>
    Private Shared Function util_ValidChordPart(ByVal wString As String) As Boolean
        If wString = "" Then Return False
        For i As Integer = 0 To wString.Length - 1
            If Asc(wString.Chars(i)) < 32 Then Return False
        Next
        Return True 'ok
    End Function
    ''' <summary>
    ''' True when every character is a digit or x in either case; an empty string passes.
    ''' </summary>
    Private Shared Function util_IsCorrectFretString(ByVal wString As String) As Boolean
        Dim ichar As String
        For i As Integer = 1 To wString.Length
            ichar = Mid(wString, i, 1)
            If Not (IsNumeric(ichar) Or (LCase(ichar) = "x")) Then
                Return False
            End If
        Next
        Return True 'ok
    End Function
#End Region

End Class

''' <summary>
''' A fixed predefined chord
''' </summary>
''' <remarks></remarks>
Public Class FixedChord_Class

    ''' <summary>
    ''' Root of the shape as written. For barre shapes, GetMidiNotes transposes away from this note
    ''' to the requested one.
    ''' </summary>
    Public Note As NotesEnum
    Public ChordType As String
    Public OpenChord As Boolean

    'Open + Barre-----
    Public BarreStr As String
    ''' <summary>
    ''' Frets per string, lowest string first, one or two characters each. Non-digit characters mark
    ''' unplayed strings, or, in barre shapes, strings that take their value from BarreStr.
    ''' </summary>
    Public FretStr As String
    Public FingerStr As String

    'Barre---
    'Root
    Public Root_StringN As Integer
    ''' <summary>
    ''' Root_StringN counts from the highest string, since CheckIntervals uses tuning word
    ''' TotalStrings minus Root_StringN; with six strings, 6 is the lowest.
    ''' </summary>
    Public Root_FretN As Integer


    ''' <summary>
    ''' Check if the chord's notes make sense, considering the actual instrument's tuning. Returns True if ok.
    ''' </summary>
    ''' <param name="Tuning"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckIntervals(ByVal Tuning As String) As Boolean 'Result: true if ok.
        ' The check fails when the chord type does not resolve or the tuning is empty.
        Dim wChordClass As ChordClass = GetChordObj_FromType(Me.ChordType)
        If wChordClass Is Nothing Then Return False
        If Tuning = "" Then Return False

        'Get the corresponding notes (tuning)
        Dim tuningNotes As String() = String_GetWords(Tuning)
        Dim infotuningnotesCount As Integer = tuningNotes.GetLength(0)
        ' The array has one spare slot beyond the tuning notes; only indices 0 to count-1 are
        ' filled and read.
        Dim notesInInversion(infotuningnotesCount) As NotesEnum
        For i As Integer = 0 To tuningNotes.GetUpperBound(0)
            notesInInversion(i) = GetNote_FromString(tuningNotes(i), False)
        Next

        Dim tmpFrets As String = Me.FretStr
        Dim step1 As Integer = 1
        ' A fret string longer than the string count is read two characters per string, matching
        ' the two lengths Create accepts.
        If tmpFrets.Length > infotuningnotesCount Then step1 = 2

        'Base Note
        Dim inote_String As Integer
        Dim ibaseNote_Distance As Integer
        Dim AbsoluteNote As NotesEnum
        Dim istr1 As String
        ' For open chords the root is the lowest sounded string, and its fret and 0-based string
        ' index give the reference note.
        For chrpos As Integer = 0 To tmpFrets.Length - 1 Step step1
            istr1 = Mid(tmpFrets, chrpos + 1, step1)
            If IsNumeric(istr1) Then
                'base note found
                ibaseNote_Distance = CInt(istr1)
                inote_String = chrpos \ step1
                Exit For
            End If
        Next

        ' Barre shapes put the barre character in place of each non-numeric fret, zero-padded to
        ' the step width, so "x" in two-character mode becomes "0x" and stays unplayed while "3"
        ' becomes "03". The reference note comes from the declared root position instead.
        If Not Me.OpenChord Then
            Dim tmpStr As String = ""
            Dim c As String 'character
            For chrpos As Integer = 0 To tmpFrets.Length - 1 Step step1
                c = Mid(tmpFrets, chrpos + 1, step1)
                If Not IsNumeric(c) Then
                    tmpStr += BarreStr(chrpos \ step1).ToString().PadLeft(step1, "0"c)
                Else
                    tmpStr += c
                End If
            Next
            tmpFrets = tmpStr
            ibaseNote_Distance = Me.Root_FretN
            ' Example: six strings and Root_StringN 5 give index 1, the second-lowest tuning word.
            inote_String = infotuningnotesCount - Me.Root_StringN
        End If

        AbsoluteNote = CNote(notesInInversion(inote_String) + ibaseNote_Distance) 'absolute instrument note
        ' Only open shapes must sound their declared root; barre shapes are movable, so their
        ' written root is not compared.
        If Me.OpenChord Then
            If AbsoluteNote <> Me.Note Then
                Return False
            End If
        End If

        Dim str1 As String
        Dim jnote As NotesEnum
        Dim idist As Integer
        Dim contin As Boolean
        ' Each sounded string's ascending distance from the reference note must equal the
        ' half-step count of one of the chord type's intervals, and one miss fails the chord. For
        ' example, shape 022100 in E A D G B E sounds E B E G# B E, giving distances 0 7 0 4 7 0.
        For chrpos As Integer = 0 To tmpFrets.Length - 1 Step step1
            str1 = Mid(tmpFrets, chrpos + 1, step1)
            If IsNumeric(str1) Then
                jnote = CNote(notesInInversion(chrpos \ step1) + CInt(str1)) 'absolute instrument note
                'distance
                idist = GetNotesDistance(AbsoluteNote, jnote, IntervalTypeENUM.Ascending)
                contin = False
                For Each wInterval As IntervalClass In wChordClass.GetIntervalsCollection(True)
                    If wInterval.HSteps = idist Then
                        contin = True
                        Exit For
                    End If
                Next
                If Not contin Then Return False
            End If
        Next

        Return True 'ok
    End Function

    ''' <summary>
    ''' Returns the corresponding midi notes for the specified guitar and tuning. Returns True if ok. 
    ''' </summary>
    ''' <param name="wNote"></param>
    ''' <param name="InstrumentID"></param>
    ''' <param name="TuningID"></param>
    ''' <param name="MidiNotes"></param>
    ''' <param name="Frets"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMidiNotes(ByVal wNote As NotesEnum, ByVal InstrumentID As String, ByVal TuningID As String, ByRef MidiNotes As Integer(), ByRef Frets As Integer()) As Boolean
        ' Looks up both objects by ID and passes them to the overload below, which fails when
        ' either lookup returned Nothing.
        Dim wTuning As Instrument_Tuning_Class = GetInstrumentTuning_ByID(TuningID, InstrumentID, True, False)
        Dim wInstrument As Instrument_Class = GetInstrument_ByID(InstrumentID, False)
        Return Me.GetMidiNotes(wNote, wInstrument, wTuning, MidiNotes, Frets)
    End Function

    ''' <summary>
    ''' Resizes MidiNotes and Frets to TotalStringsN + 1 and fills them 1-based, so element 0 stays
    ''' 0. Unplayed strings get MIDI note -1 and keep fret 0, and the method returns True whenever
    ''' both objects are present.
    ''' </summary>
    Public Function GetMidiNotes(ByVal wNote As NotesEnum, ByVal wInstrument As Instrument_Class, ByVal wTuning As Instrument_Tuning_Class, ByRef MidiNotes As Integer(), ByRef Frets As Integer()) As Boolean
        Dim fix As Integer
        If wTuning Is Nothing Or wInstrument Is Nothing Then Return False

        Dim istrings As Integer = wInstrument.TotalStringsN 'total strings and 1-based index
        ReDim MidiNotes(istrings)
        ReDim Frets(istrings)
        If Me.OpenChord Then
            ' Open shapes are never transposed, and the requested note is replaced by the chord's
            ' own.
            fix = 0
            wNote = Me.Note
        Else
            ' fix is the semitone shift from the shape's written root, read at the root position
            ' on the target tuning, up to the requested note, and shifts above 12 drop an octave.
            ' For example, an E-rooted shape asked for G gives fix 3, so frets 022100 become 3 5 5
            ' 4 3 3.
            Dim chordNote As NotesEnum = wTuning.GetNoteAtFret(Me.Root_StringN, Me.Root_FretN)
            fix = GetNotesDistance(chordNote, wNote, IntervalTypeENUM.Ascending)
            If fix > 12 Then
                fix -= 12
            End If
        End If

        Dim step01 As Integer = 2
        Dim lmt As Integer = istrings * 2
        ' Frets are read one character per string when FretStr has one character per string,
        ' otherwise two.
        If Me.FretStr.Length = istrings Then
            step01 = 1
            lmt = istrings
        End If

        ' The loop repeats only when a shifted fret comes out negative. In that case fix rises an
        ' octave and the whole pass restarts, so all strings share one shift.
        Do
            Dim istr01 As String 'String of multiple chars
            For tmpI As Integer = 1 To lmt Step step01
                istr01 = Mid(Me.FretStr, tmpI, step01)
                ' On barre shapes, a non-numeric fret falls back to the one-character barre value
                ' for that string.
                If Not IsNumeric(istr01) And Not Me.OpenChord Then
                    istr01 = Mid(Me.BarreStr, (tmpI + step01 - 1) \ step01, 1) 'strip multiple chars
                End If
                ' Maps the left-to-right string position to an index counted from the other end,
                ' so the first character (the lowest string) lands at index TotalStringsN.
                Dim tmpIRev As Integer = istrings + 1 - ((tmpI + step01 - 1) \ step01) '1-based

                If IsNumeric(istr01) Then
                    Dim tmpI2 As Integer = CInt(istr01) + fix
                    If tmpI2 < 0 Then
                        fix += 12 'one octave up
                        GoTo NEXT_TRY
                    End If
                    ' The MIDI note is the string's tuning value, plus the tuning's AddNote
                    ' offset, plus the shifted fret.
                    MidiNotes(tmpIRev) = wTuning.StringTuning(tmpIRev) + wTuning.AddNote + tmpI2

                    Frets(tmpIRev) = tmpI2
                Else
                    MidiNotes(tmpIRev) = -1
                End If
            Next

            Exit Do
NEXT_TRY:
        Loop

        Return True 'ok
    End Function

End Class
End Namespace
