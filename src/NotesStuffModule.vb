''' <summary>
''' Holds the program's shared music-theory data and routines: module-level collections of scales,
''' intervals, chords, instruments, tunings and parsed common-chord files, plus functions that spell
''' notes, build scales and chords, choose sharp or flat spellings, and map notes onto instrument
''' frets. The LoadDefault_ routines fill the collections and must run before the lookups, which
''' search those collections; LoadDefault_Intervals also feeds the exercise module's interval list.
''' Scale patterns are strings of half-step digits that several functions expand into a 201-slot
''' Boolean pitch table marked up to pitch 126, then test each fret pitch (string tuning plus fret)
''' against it. Note spellings come from a lazily built caption table indexed by accidental value
''' and pitch class, and comparing the letters of those captions decides which accidental fits a
''' scale, chord or interval.
''' </summary>
Module NotesStuffModule
    ''' <summary>
    ''' English ordinal endings indexed by the last decimal digit, used by GetNumberWithSuffix when
    ''' no translated caption exists.
    ''' </summary>
    Private NumberSuffix() As String = {"th", "st", "nd", "rd", "th", "th", "th", "th", "th", "th"}
    ''' <summary>
    ''' Symbols at indexes 0, 1 and 2, matching the sharp, flat and dual caption rows of
    ''' NotesCaption.
    ''' </summary>
    Public AccidentalsTitle() As String = New String() {"#", "b", "b/#"}

    ''' <summary>
    ''' Shared registries filled at load time; several are keyed by name, so adding a duplicate key
    ''' to a Collection throws.
    ''' </summary>
    Public InstrumentsCollection As New Collection
    Public TuningCollection As New Collection
    Public ScalesCollection As New Collection
    Public IntervalsCollection As New Collection
    Public ChordsCollection As New Collection
    Public CommonChordsCollection As New Collection

    ''' <summary>
    ''' Returned by GetInstrumentTuning_ByID as the last fallback when the requested instrument has
    ''' no tuning at all.
    ''' </summary>
    Public Global_SafeTuning As Instrument_Tuning_Class
    ''' <summary>
    ''' Each pattern digit is the half-step gap to the next degree, and each scale is keyed by its
    ''' display name, the key that GetKeyChords and GetScaleNotes index by; calling this twice
    ''' throws on the duplicate keys.
    ''' </summary>
    Sub LoadDefault_Scales()
        ScalesCollection.Add(New ScaleClass("Chromatic Scale", "111111111111", True), "Chromatic Scale")

        ScalesCollection.Add(New ScaleClass("Major Scale", "2212221", True), "Major Scale")
        ScalesCollection.Add(New ScaleClass("Natural Minor Scale", "2122122", True), "Natural Minor Scale")
        ScalesCollection.Add(New ScaleClass("Harmonic Minor Scale", "2122131", True), "Harmonic Minor Scale")
        ScalesCollection.Add(New ScaleClass("Melodic Minor Scale", "2122221", True), "Melodic Minor Scale")

        ScalesCollection.Add(New ScaleClass("Pentatonic Major Scale", "22323", True), "Pentatonic Major Scale")
        ScalesCollection.Add(New ScaleClass("Pentatonic Minor Scale", "32232", True), "Pentatonic Minor Scale")
        ScalesCollection.Add(New ScaleClass("Pentatonic Minor Scale (Blues)", "321132", True), "Pentatonic Minor Scale (Blues)")

        ' The mode entries reuse patterns already listed: Ionian equals Major and Aeolian equals
        ' Natural Minor, so a pattern search can hit more than one scale.
        ScalesCollection.Add(New ScaleClass("Ionian Mode", "2212221", True), "Ionian Mode")
        ScalesCollection.Add(New ScaleClass("Dorian Mode", "2122212", True), "Dorian Mode")
        ScalesCollection.Add(New ScaleClass("Phrygian Mode", "1222122", True), "Phrygian Mode")
        ScalesCollection.Add(New ScaleClass("Lydian Mode", "2221221", True), "Lydian Mode")
        ScalesCollection.Add(New ScaleClass("Mixolydian Mode", "2212212", True), "Mixolydian Mode")
        ScalesCollection.Add(New ScaleClass("Aeolian Mode", "2122122", True), "Aeolian Mode")
        ScalesCollection.Add(New ScaleClass("Locrian Mode", "1221222", True), "Locrian Mode")
    End Sub
    ''' <summary>
    ''' Loads every .txt file in the configured common-chords folder into CommonChordsCollection,
    ''' unkeyed and in directory order; a file for which Create returns Nothing is skipped instead
    ''' of stopping the load.
    ''' </summary>
    Public Sub Load_CommonChords()
        Dim wDirInfo As New IO.DirectoryInfo(util_Class.GetAbsolutePath(My.Settings.CommonChordsPath, False))
        Dim wObj As FixedChords.ChordCollection_CLASS
        For Each wFileInfo As IO.FileInfo In wDirInfo.GetFiles("*.txt")
            wObj = FixedChords.ChordCollection_CLASS.Create(wFileInfo.FullName)
            If wObj IsNot Nothing Then
                CommonChordsCollection.Add(wObj)
            End If
        Next
    End Sub

#Region "INTERVALS"

    ''' <summary>
    ''' Linear, case-sensitive search by short name such as "M3"; the first match in load order wins
    ''' and Nothing is returned when none matches.
    ''' </summary>
    Public Function GetIntervalOBJ_byShortName(ByVal ShortName As String) As IntervalClass
        For Each wIntervalOBJ As IntervalClass In IntervalsCollection
            If wIntervalOBJ.ShortName = ShortName Then
                Return wIntervalOBJ
            End If
        Next
        Return Nothing
    End Function

#End Region

    ''' <summary>
    ''' Returns a translated ordinal if the language table has a
    ''' "numbers.&lt;Mode&gt;.&lt;Number&gt;" entry, otherwise builds the English form, e.g. 21
    ''' gives "21st", 23 gives "23rd" and 13 gives "13th".
    ''' </summary>
    Public Function GetNumberWithSuffix(ByVal Number As Integer, ByVal Mode As String) As String
        Dim tmp_Str As String

        tmp_Str = MultiLNG_Class.GetCaption("numbers." & Mode & "." & CStr(Number), "", "", "", "", "")
        If tmp_Str = "" Then
            ' The teens take "th" although their last digit would pick "st", "nd" or "rd" from the
            ' table.
            If Number >= 10 And Number < 20 Then Return CStr(Number) & "th"
            Return CStr(Number) & NumberSuffix(Number Mod 10)
        Else
            Return tmp_Str
        End If
    End Function

    ''' <summary>
    ''' Reduces a pitch to its pitch class 0–11; a negative value is first lifted into the positive
    ''' range, e.g. -1 gives oct = 0, then 2, so Note = 24 - 1 = 23, which becomes 11.
    ''' </summary>
    Public Function CNote(ByVal Note As Integer) As NotesEnum
        If Note < 0 Then
            Dim oct As Integer
            oct = Note \ 12
            oct += 2
            Note = oct * 12 - Math.Abs(Note)
        End If
        Return CType(Note Mod 12, NotesEnum)
    End Function
    ''' <summary>
    ''' Lists the chords that fit within the scale on the given root, each tagged with its scale
    ''' degree index, and updates recommendedAccidental through ByRef when a forced accidental fits.
    ''' It expands the scale into a pitch table, optionally checks spellings, filters chords (triads
    ''' only when asked), then tests each chord on each degree of the first octave. A missing scale
    ''' or empty pattern gives an empty collection.
    ''' </summary>
    Public Function GetKeyChords(ByVal Note As NotesEnum, ByVal ScaleName As String, ByVal TriadChordsOnly As Boolean, ByRef recommendedAccidental As AccidentalsEnum) As Collection
        Dim wCollection As New Collection
        Dim wScale As ScaleClass
        Dim ScaleNotesA() As Boolean
        Dim tmp_I, tmp_int1 As Integer

        ' The Collection indexer throws on an unknown key, so a bad scale name ends here with an
        ' empty result.
        Try
            wScale = CType(ScalesCollection(ScaleName), ScaleClass)
        Catch ex As Exception
            Return wCollection
        End Try
        If wScale.Pattern = "" Then Return wCollection

        tmp_I = CInt(Note)
        tmp_int1 = 1
        Dim tmp_Last As Integer = CInt(Note)
        ReDim ScaleNotesA(200)

        ' Marks scale pitches from the root upward below 127; after the last digit is read, the
        ' next octave restarts at the previous octave's root + 12, so the final digit is never
        ' added. Major "2212221" on C marks 0, 2, 4, 5, 7, 9, 11, then 12, 14 and so on.
        Do Until tmp_I >= 127
            ScaleNotesA(tmp_I) = True
            Dim T As Integer = CInt(Mid(wScale.Pattern, tmp_int1, 1))
            tmp_int1 += 1
            ' Reaching the end of the pattern resets the digit index to 1 and jumps to the stored
            ' octave root rather than adding T.
            If tmp_int1 > Len(wScale.Pattern) Then
                tmp_int1 = 1
                tmp_I = tmp_Last + 12
                tmp_Last = tmp_I
            Else
                tmp_I += T
            End If
        Loop
        'ALL NOTES

        '1 - Do we need force an accidental?
        If CInt(recommendedAccidental) < 2 Then

            ' Candidates to try: 1 and 4 (the flat caption rows) when Flat was passed, otherwise 0
            ' and 3 (the sharp rows); this block runs only for inputs 0 or 1.
            Dim yesCollection As New Collection
            'on a 7-notes scale (Major or Natural Minor) it's impossible that both C# and Db notes will be in the scale, so checking accidentals vs C Natural is enough
            If recommendedAccidental = AccidentalsEnum.Flat Then
                yesCollection.Add(1)
                yesCollection.Add(4)
            Else
                yesCollection.Add(0)
                yesCollection.Add(3)
            End If

            Dim lastFoundC As Integer
            lastFoundC = CInt(Note)

            For Each wType As Integer In yesCollection

                ' Each candidate walks one octave above the root; two consecutive scale notes
                ' spelled with the same letter mean the spelling does not fit. For F major with
                ' Flat, row 1 gives A then Bb and fits, while row 4 spells E as Fb next to F, so
                ' Flat is kept.
                lastFoundC = CInt(Note)
                Dim accidentalFits As Boolean = True
                For tmp_int1 = CInt(Note) + 1 To CInt(Note) + 12
                    If ScaleNotesA(tmp_int1) Then
                        Dim next_note As NotesEnum = CType(tmp_int1 Mod 12, NotesEnum)
                        If isSameNote(CType(lastFoundC Mod 12, NotesEnum), next_note, CType(wType, AccidentalsEnum)) Then
                            accidentalFits = False
                            Exit For
                        Else
                            lastFoundC = tmp_int1
                        End If
                    End If
                Next
                ' Candidates are tried in order, so a later fitting candidate (4 or 3) overrides
                ' an earlier one; if none fits, the passed value is left as it was.
                If accidentalFits Then recommendedAccidental = CType(wType, AccidentalsEnum)

            Next

        End If

        Dim ChordObj As ChordClass
        Dim wCollection2 As New Collection
        Dim i As Integer
        ' Chord filter built once so it is not repeated for every scale degree; order follows
        ' ChordsCollection.
        For Each ChordObj In ChordsCollection
            If TriadChordsOnly Then
                If ChordObj.IsTriadChord Then
                    wCollection2.Add(ChordObj)
                End If
            Else
                wCollection2.Add(ChordObj)
            End If

        Next

        i = 0
        ' Only the first octave of degrees is scanned, but chord intervals above the octave are
        ' still checked against the full table because it extends to pitch 126.
        For tmp_int1 = CInt(Note) To CInt(Note) + 11
            If ScaleNotesA(tmp_int1) Then
                For Each ChordObj In wCollection2
                    Dim ChrIntervalsC As Collection = ChordObj.GetIntervalsCollection(False)
                    Dim aband As Boolean = True
                    For Each IntervalObj As IntervalClass In ChrIntervalsC
                        ' A chord is kept only if every interval's pitch above this degree is a
                        ' scale pitch; one miss rejects it.
                        If Not ScaleNotesA(tmp_int1 + IntervalObj.HSteps) Then
                            aband = False
                            Exit For
                        End If
                    Next
                    If aband Then
                        Dim tmp_chr As New ChordClass_WithNote
                        tmp_chr.Intervals = ChordObj.Intervals
                        tmp_chr.Suffix = ChordObj.Suffix
                        tmp_chr.ShortSuffix = ChordObj.ShortSuffix
                        tmp_chr.Name = ChordObj.Name
                        ' i counts only scale degrees, so Number is the 0-based degree index (0
                        ' for the root), not a semitone offset.
                        tmp_chr.Number = i
                        tmp_chr.Note = CType(tmp_int1 Mod 12, NotesEnum)
                        tmp_chr.recommendedAccidental = recommendedAccidental
                        wCollection.Add(tmp_chr)
                    End If
                Next
                i += 1
            End If
        Next
        Return wCollection
    End Function
    ''' <summary>
    ''' True when every note of every chord is among the scale's notes on the given root; an empty
    ''' chord collection returns True.
    ''' </summary>
    Public Function ChordsMatches_Key(ByVal Note As NotesEnum, ByVal Scale As ScaleClass, ByVal Chords As Collection) As Boolean
        Dim tmp_ScaleNotes As List(Of NotesEnum) = Scale.GetScaleNotes(Note)

        For Each tmpChordObj As ChordClass_WithNote In Chords
            Dim tmp_Note As NotesEnum
            Dim tmp_ChordNotes As List(Of NotesEnum) = tmpChordObj.GetNotes()
            For Each tmp_Note In tmp_ChordNotes
                If Not tmp_ScaleNotes.Contains(tmp_Note) Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Tries every root 0–11 in the Major, Harmonic Minor and Melodic Minor scales and compares the
    ''' given chords with each key's chord list. A key that contains all of them goes into
    ''' FullMatches, one containing some goes into PartialMatches, both with the matched chords and
    ''' recommended accidental. Returns True if any key matched; a Nothing or empty list returns
    ''' False with both lists empty.
    ''' </summary>
    Public Function GetKey_ByChords(ByVal Chords As List(Of ChordClass_WithNote), ByVal wAccidental As AccidentalsEnum, _
                      ByRef FullMatches As List(Of GetKeyByChordResults_Class), ByRef PartialMatches As List(Of GetKeyByChordResults_Class)) As Boolean
        FullMatches = New List(Of GetKeyByChordResults_Class)
        PartialMatches = New List(Of GetKeyByChordResults_Class)
        If Chords Is Nothing Then Return False
        Dim FoundAtLeastOneMatch As Boolean = False

        Dim ScalesA() As String = New String() {"Major Scale", "Harmonic Minor Scale", "Melodic Minor Scale"}
        Dim RecomendedAccidental As AccidentalsEnum
        Dim tmpOBJ As New GetKeyByChordResults_Class
        ' Results are appended scale by scale, then by root 0–11, so both lists come out in that
        ' order.
        For Each tmp_ScaleName As String In ScalesA
            For tmp_NoteN As Integer = 0 To 11
                RecomendedAccidental = wAccidental
                ' The accidental is reset each pass because GetKeyChords may overwrite it through
                ' ByRef.
                Dim RootNoteChordsC As Collection = GetKeyChords(CNote(tmp_NoteN), tmp_ScaleName, False, RecomendedAccidental)
                'Projed vsechny akordy na stupnici a pokud vsechny odpovidaji, pak je pridej
                Dim matches As Integer = 0
                For Each Chr1OBJ As ChordClass_WithNote In Chords
                    For Each Chr2OBJ As ChordClass_WithNote In RootNoteChordsC
                        ' A chord matches by pitch class and suffix; Exit For stops one input
                        ' chord from counting twice, so matches equals Chords.Count only if each
                        ' one was found.
                        If Chr1OBJ.Note = Chr2OBJ.Note And Chr1OBJ.Suffix = Chr2OBJ.Suffix Then
                            tmpOBJ.MatchingChords.Add(Chr1OBJ)
                            matches += 1
                            Exit For
                        End If
                    Next
                Next
                ' The same result object is reused while keys score no matches, which is harmless
                ' since nothing was added to its MatchingChords; after a match a new object is
                ' started.
                If matches > 0 Then
                    FoundAtLeastOneMatch = True
                    tmpOBJ.Note = CNote(tmp_NoteN)
                    tmpOBJ.ScaleName = tmp_ScaleName
                    tmpOBJ.TranslatedScaleName = CType(ScalesCollection(tmp_ScaleName), ScaleClass).TranslatedName
                    tmpOBJ.RecommendedAccidental = RecomendedAccidental
                    If matches = Chords.Count Then
                        FullMatches.Add(tmpOBJ)
                    Else
                        PartialMatches.Add(tmpOBJ)
                    End If
                    tmpOBJ = New GetKeyByChordResults_Class
                End If
            Next
        Next
        Return FoundAtLeastOneMatch
    End Function
    ''' <summary>
    ''' Two pitch classes count as the same note when their captions in the given accidental row
    ''' start with the same letter, e.g. D and D# in the sharp row, or Db/C# and D in the dual row.
    ''' </summary>
    Public Function isSameNote(ByVal note1 As NotesEnum, ByVal note2 As NotesEnum, ByVal mode As AccidentalsEnum) As Boolean
        If Left(GetNoteCaption(note1, mode), 1) = Left(GetNoteCaption(note2, mode), 1) Then
            Return True
        End If
        Return False
    End Function


#Region "Intervals"

    ''' <summary>
    ''' Arguments after the short name are the interval number and half-step size that IsInterval,
    ''' GetInterval_FromNotes and GetInterval_FromRoot read; entries are keyed by full name, so this
    ''' must run once and before Ex_LoadIntervals.
    ''' </summary>
    Sub LoadDefault_Intervals()
        ' "Root" and "Perfect Unison" share number 1 and 0 half-steps; searches by those values
        ' return "Root" because it is added first.
        IntervalsCollection.Add(New IntervalClass("Root", "Root", 1, 0, True), "Root")
        IntervalsCollection.Add(New IntervalClass("Perfect Unison", "P1", 1, 0, True), "Perfect Unison")

        ' Enharmonic pairs such as aug4/dim5 have equal half-steps and are told apart only by the
        ' interval number.
        IntervalsCollection.Add(New IntervalClass("Diminished second", "dim2", 2, 0, False), "Diminished second")
        IntervalsCollection.Add(New IntervalClass("Minor second", "m2", 2, 1, False), "Minor second")
        IntervalsCollection.Add(New IntervalClass("Major second", "M2", 2, 2, False), "Major second")
        IntervalsCollection.Add(New IntervalClass("Augmented second", "aug2", 2, 3, False), "Augmented second")

        IntervalsCollection.Add(New IntervalClass("Diminished third", "dim3", 3, 2, False), "Diminished third")
        IntervalsCollection.Add(New IntervalClass("Minor third", "m3", 3, 3, False), "Minor third")
        IntervalsCollection.Add(New IntervalClass("Major third", "M3", 3, 4, False), "Major third")
        IntervalsCollection.Add(New IntervalClass("Augmented third", "aug3", 3, 5, False), "Augmented third")

        IntervalsCollection.Add(New IntervalClass("Diminished fourth", "dim4", 4, 4, False), "Diminished fourth")
        IntervalsCollection.Add(New IntervalClass("Perfect fourth", "P4", 4, 5, False), "Perfect fourth")
        IntervalsCollection.Add(New IntervalClass("Augmented fourth", "aug4", 4, 6, False), "Augmented fourth")

        IntervalsCollection.Add(New IntervalClass("Diminished fifth", "dim5", 5, 6, False), "Diminished fifth")
        IntervalsCollection.Add(New IntervalClass("Perfect fifth", "P5", 5, 7, False), "Perfect fifth")
        IntervalsCollection.Add(New IntervalClass("Augmented fifth", "aug5", 5, 8, False), "Augmented fifth")

        IntervalsCollection.Add(New IntervalClass("Diminished sixth", "dim6", 6, 7, False), "Diminished sixth")
        IntervalsCollection.Add(New IntervalClass("Minor sixth", "m6", 6, 8, False), "Minor sixth")
        IntervalsCollection.Add(New IntervalClass("Major sixth", "M6", 6, 9, False), "Major sixth")
        IntervalsCollection.Add(New IntervalClass("Augmented sixth", "aug6", 6, 10, False), "Augmented sixth")

        IntervalsCollection.Add(New IntervalClass("Diminished seventh", "dim7", 7, 9, False), "Diminished seventh")
        IntervalsCollection.Add(New IntervalClass("Minor seventh", "m7", 7, 10, False), "Minor seventh")
        IntervalsCollection.Add(New IntervalClass("Major seventh", "M7", 7, 11, False), "Major seventh")
        IntervalsCollection.Add(New IntervalClass("Augmented seventh", "aug7", 7, 12, False), "Augmented seventh")

        IntervalsCollection.Add(New IntervalClass("Perfect octave", "P8", 8, 12, False), "Perfect octave")

        IntervalsCollection.Add(New IntervalClass("Minor ninth", "m9", 9, 13, False), "Minor ninth")
        IntervalsCollection.Add(New IntervalClass("Major ninth", "M9", 9, 14, False), "Major ninth")

        IntervalsCollection.Add(New IntervalClass("Perfect eleventh", "P11", 11, 17, False), "Perfect eleventh")
        IntervalsCollection.Add(New IntervalClass("Augmented eleventh", "aug11", 11, 18, False), "Augmented eleventh")

        IntervalsCollection.Add(New IntervalClass("Minor thirteenth", "m13", 13, 20, False), "Minor thirteenth")
        IntervalsCollection.Add(New IntervalClass("Major thirteenth", "M13", 13, 21, False), "Major thirteenth")

        ' Must come after the adds above because it fetches these entries by key.
        Ex_LoadIntervals()
    End Sub

    ''' <summary>
    ''' Copies twelve common intervals by key into the exercise module's own collection; the objects
    ''' are shared, not duplicated.
    ''' </summary>
    Private Sub Ex_LoadIntervals()
        Exercises.ExModule.IntervalsCollection.Add(IntervalsCollection("Minor second"))
        Exercises.ExModule.IntervalsCollection.Add(IntervalsCollection("Major second"))
        Exercises.ExModule.IntervalsCollection.Add(IntervalsCollection("Minor third"))
        Exercises.ExModule.IntervalsCollection.Add(IntervalsCollection("Major third"))
        Exercises.ExModule.IntervalsCollection.Add(IntervalsCollection("Perfect fourth"))
        Exercises.ExModule.IntervalsCollection.Add(IntervalsCollection("Diminished fifth"))
        Exercises.ExModule.IntervalsCollection.Add(IntervalsCollection("Perfect fifth"))
        Exercises.ExModule.IntervalsCollection.Add(IntervalsCollection("Minor sixth"))
        Exercises.ExModule.IntervalsCollection.Add(IntervalsCollection("Major sixth"))
        Exercises.ExModule.IntervalsCollection.Add(IntervalsCollection("Minor seventh"))
        Exercises.ExModule.IntervalsCollection.Add(IntervalsCollection("Major seventh"))
        Exercises.ExModule.IntervalsCollection.Add(IntervalsCollection("Perfect octave"))
    End Sub
#End Region

#Region "Chords"
    ''' <summary>
    ''' Chords are keyed by name, except the power chord, whose key "Fifth" differs from its display
    ''' name; Util_GetChordOBJ_From_Name looks up by key and GetChordObj_FromType by suffix.
    ''' </summary>
    Sub LoadDefault_Chords()

        ' The major chord's suffix is empty, so GetChordObj_FromType("") finds it.
        ChordsCollection.Add(New ChordClass("Major", "", "M3 P5", True), "Major")
        ChordsCollection.Add(New ChordClass("Minor", "m", "m3 P5", True), "Minor")
        ChordsCollection.Add(New ChordClass("Fifth (Power chord)", "5", "P5", True), "Fifth")
        ChordsCollection.Add(New ChordClass("Suspended 2", "sus2", "M2 P5", True), "Suspended 2")
        ChordsCollection.Add(New ChordClass("Suspended 4", "sus4", "P4 P5", True), "Suspended 4")

        ' Diminished passes one more string than the other entries.
        ChordsCollection.Add(New ChordClass("Diminished", "dim", "°", "m3 dim5", True), "Diminished")
        ChordsCollection.Add(New ChordClass("Augmented", "+", "M3 aug5", True), "Augmented")

        ChordsCollection.Add(New ChordClass("Minor Seventh", "m7", "m3 P5 m7", True), "Minor Seventh")
        ChordsCollection.Add(New ChordClass("Major Seventh", "maj7", "M3 P5 M7", True), "Major Seventh")
        ChordsCollection.Add(New ChordClass("Dominant Seventh", "7", "M3 P5 m7", True), "Dominant Seventh")

        ChordsCollection.Add(New ChordClass("Diminished Seventh", "dim7", "m3 dim5 dim7", True), "Diminished Seventh")
        ChordsCollection.Add(New ChordClass("Half-diminished Seventh", "m7b5", "m3 dim5 m7", True), "Half-diminished Seventh")
        ChordsCollection.Add(New ChordClass("Augmented Seventh", "+7", "M3 aug5 m7", True), "Augmented Seventh")

    End Sub
#End Region

#Region "Tunings & Instruments"

    ''' <summary>
    ''' Case-insensitive ID search in load order; "__test" returns the test instrument, and
    ''' SearchTranslatedNames also accepts the translated name. Nothing when no instrument matches.
    ''' </summary>
    Public Function GetInstrument_ByID(ByVal ID As String, Optional ByVal SearchTranslatedNames As Boolean = False) As Instrument_Class
        If LCase(ID) = "__test" Then Return MainModule.TestObjs.InstrumentOBJ

        For Each wInstrumentOBJ As Instrument_Class In InstrumentsCollection
            If LCase(wInstrumentOBJ.ID) = LCase(ID) Then Return wInstrumentOBJ
            If SearchTranslatedNames Then
                If LCase(wInstrumentOBJ.TranslatedName) = LCase(ID) Then Return wInstrumentOBJ
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Looks up a tuning by ID for one instrument, both compared case-insensitively; with
    ''' SearchTranslatedName the translated name is accepted too. "__test" returns the test tuning.
    ''' </summary>
    Public Function GetInstrumentTuning_ByID(ByVal ID As String, ByVal InstrumentID As String, Optional ByVal ReturnStandardIfNotFound As Boolean = True, Optional ByVal SearchTranslatedName As Boolean = False) As Instrument_Tuning_Class

        If LCase(ID) = "__test" Then Return MainModule.TestObjs.TuningOBJ

        For Each wTuningOBJ As Instrument_Tuning_Class In TuningCollection
            If Not SearchTranslatedName Then
                If LCase(wTuningOBJ.ID) = LCase(ID) And LCase(wTuningOBJ.InstrumentID) = LCase(InstrumentID) Then Return wTuningOBJ
            Else
                If LCase(wTuningOBJ.InstrumentID) = LCase(InstrumentID) Then
                    If LCase(wTuningOBJ.ID) = LCase(ID) Or LCase(wTuningOBJ.TranslatedName) = LCase(ID) Then Return wTuningOBJ
                End If
            End If
        Next

        ' Falls back to the instrument's "Standard" tuning, then any tuning of that instrument,
        ' then the eight-string Global_SafeTuning. The recursive call passes False, so it recurses
        ' only once.
        If ReturnStandardIfNotFound Then
            Dim tmpTuningOBJ As Instrument_Tuning_Class = GetInstrumentTuning_ByID("Standard", InstrumentID, False)
            If tmpTuningOBJ Is Nothing Then
                For Each wTuningOBJ As Instrument_Tuning_Class In TuningCollection
                    If LCase(wTuningOBJ.InstrumentID) = LCase(InstrumentID) Then Return wTuningOBJ
                Next
                'no tuning can be found for InstrumentID instrument, probably instrument load failed
                Return Global_SafeTuning
            End If
            Return tmpTuningOBJ
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Sets Inst and Tuning to the first entries flagged IsSafe in each collection; the two
    ''' searches are independent, and an argument is left as passed when no entry is flagged.
    ''' </summary>
    Public Sub GetSafe_InstrumentAndTuning(ByRef Inst As Instrument_Class, ByRef Tuning As Instrument_Tuning_Class)
        For Each wInst As Instrument_Class In InstrumentsCollection
            If wInst.IsSafe Then
                Inst = wInst
                Exit For
            End If
        Next
        For Each wTuning As Instrument_Tuning_Class In TuningCollection
            If wTuning.IsSafe Then
                Tuning = wTuning
                Exit For
            End If
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Caption table [accidental row, pitch class]: rows 0 and 3 sharp spellings, 1 and 4 flat, 2
    ''' both; built on first use by InitNotesCaption.
    ''' </summary>
    Dim NotesCaption(,) As String

    ''' <summary>
    ''' Pitch classes of 12 or more are wrapped first, so callers may pass raw pitches such as root
    ''' + half-steps.
    ''' </summary>
    Public Function GetNoteCaption(ByVal Note As NotesEnum, ByVal Mode As AccidentalsEnum) As String
        If NotesCaption Is Nothing Then InitNotesCaption()
        If CInt(Note) >= 12 Then Note = CType(CInt(Note) Mod 12, NotesEnum)
        Return NotesCaption(CInt(Mode), CInt(Note))
    End Function

    ''' <summary>
    ''' Swaps only the letter for its translation ("notes.&lt;letter&gt;") and keeps the second
    ''' character, then formats through "notes.caption"; without a translated letter the plain
    ''' caption is returned. For a dual caption such as "Db/C#" only the "b" is kept after the
    ''' letter.
    ''' </summary>
    Public Function GetNoteCaption_Translated(ByVal Note As NotesEnum, ByVal Mode As AccidentalsEnum) As String
        Dim wCaption As String = GetNoteCaption(Note, Mode)
        Dim wTranslated As String = MultiLNG_Class.GetCaption("notes." & CStr(wCaption(0)), "", "", "", "", "")
        If wTranslated <> "" Then
            If wCaption.Length > 1 Then wTranslated &= CStr(wCaption(1))
            Return MultiLNG_Class.GetCaption("notes.caption", wCaption, wCaption, wTranslated, "", "")
        End If
        Return wCaption
    End Function

    ''' <summary>
    ''' Dimensions (5, 12) give rows 0–5 and columns 0–12, more than the five rows and twelve pitch
    ''' classes filled.
    ''' </summary>
    Private Sub InitNotesCaption()
        ReDim NotesCaption(5, 12)

        NotesCaption(0, 0) = "C"
        NotesCaption(0, 1) = "C#"
        NotesCaption(0, 2) = "D"
        NotesCaption(0, 3) = "D#"
        NotesCaption(0, 4) = "E"
        NotesCaption(0, 5) = "F"
        NotesCaption(0, 6) = "F#"
        NotesCaption(0, 7) = "G"
        NotesCaption(0, 8) = "G#"
        NotesCaption(0, 9) = "A"
        NotesCaption(0, 10) = "A#"
        NotesCaption(0, 11) = "B"

        ' Row 3 copies the sharp row and then respells F as E# and C as B#, so a scale holding E
        ' and F, or B and C, can still give each note its own letter.
        For tmp_I As Integer = 0 To 11
            NotesCaption(3, tmp_I) = NotesCaption(0, tmp_I)
        Next

        NotesCaption(3, 5) = "E#"
        NotesCaption(3, 0) = "B#"

        NotesCaption(1, 0) = "C"
        NotesCaption(1, 1) = "Db"
        NotesCaption(1, 2) = "D"
        NotesCaption(1, 3) = "Eb"
        NotesCaption(1, 4) = "E"
        NotesCaption(1, 5) = "F"
        NotesCaption(1, 6) = "Gb"
        NotesCaption(1, 7) = "G"
        NotesCaption(1, 8) = "Ab"
        NotesCaption(1, 9) = "A"
        NotesCaption(1, 10) = "Bb"
        NotesCaption(1, 11) = "B"

        ' Row 4 copies the flat row and respells E as Fb and B as Cb, the flat-side counterpart of
        ' row 3.
        For tmp_I As Integer = 0 To 11
            NotesCaption(4, tmp_I) = NotesCaption(1, tmp_I)
        Next

        NotesCaption(4, 4) = "Fb"
        NotesCaption(4, 11) = "Cb"

        NotesCaption(2, 0) = "C"
        NotesCaption(2, 1) = "Db/C#"
        NotesCaption(2, 2) = "D"
        NotesCaption(2, 3) = "Eb/D#"
        NotesCaption(2, 4) = "E"
        NotesCaption(2, 5) = "F"
        NotesCaption(2, 6) = "Gb/F#"
        NotesCaption(2, 7) = "G"
        NotesCaption(2, 8) = "Ab/G#"
        NotesCaption(2, 9) = "A"
        NotesCaption(2, 10) = "Bb/A#"
        NotesCaption(2, 11) = "B"
    End Sub

    ''' <summary>
    ''' Appends to Positions every fret whose pitch has the pitch class of NoteN, marking that note
    ''' in each octave below 127. Positions must already exist unless ClearCollection is True, which
    ''' replaces it with a new collection.
    ''' </summary>
    Public Sub GetNotePositions(ByVal InstrumentID As String, ByVal TuningID As String, ByVal NoteN As Integer, _
                                         ByRef Positions As Collection, Optional ByVal ClearCollection As Boolean = False)

        Dim wInstrument As Instrument_Class = GetInstrument_ByID(InstrumentID)
        Dim wTuning As Instrument_Tuning_Class = GetInstrumentTuning_ByID(TuningID, InstrumentID)
        If ClearCollection Then Positions = New Collection

        Dim ScaleNotesA(200) As Boolean
        Dim tmp_I As Integer = NoteN
        Dim tmp_int1 As Integer = 1
        Dim tmp_Last As Integer = NoteN
        Do While tmp_I < 127
            ScaleNotesA(tmp_I) = True
            tmp_I += 12
        Loop

        For Inst_String As Integer = 1 To wInstrument.TotalStringsN
            For Inst_Fret As Integer = 0 To wInstrument.TotalFretsN
                'Najdi kde je tato nota
                tmp_I = wTuning.StringTuning(Inst_String) + Inst_Fret
                ' The fret pitch is the string's tuning pitch plus the fret number; the stored
                ' pitch adds the tuning's AddNote offset and the note is its pitch class.
                If ScaleNotesA(tmp_I) Then
                    Positions.Add(New FretInfo_Class(Inst_String, Inst_Fret, CType(tmp_I Mod 12, NotesEnum), tmp_I + wTuning.AddNote))
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Finds the scale by exact Name or TranslatedName and delegates to the overload taking a
    ''' ScaleClass; with no match, or if anything throws, Positions and EmptyFrets are left as the
    ''' caller passed them.
    ''' </summary>
    Public Sub GetScalePositions(ByVal InstrumentID As String, ByVal TuningID As String, ByVal ScaleName As String, ByVal NoteN As Integer, _
                                          ByRef Positions As Collection, ByRef EmptyFrets As Collection, ByVal AddDegrees As Boolean)
        Try
            For Each tmp_CollectionObj As ScaleClass In ScalesCollection
                If tmp_CollectionObj.Name = ScaleName OrElse tmp_CollectionObj.TranslatedName = ScaleName Then
                    GetScalePositions(InstrumentID, TuningID, tmp_CollectionObj, NoteN, Positions, EmptyFrets, AddDegrees)
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Case-insensitive match on Name or TranslatedName; on success ScaleKey receives the canonical
    ''' Name, which is the collection key.
    ''' </summary>
    Function ScaleExists(ByVal ScaleName As String, ByRef ScaleKey As String) As Boolean
        For Each wScaleOBJ As ScaleClass In ScalesCollection
            If LCase(wScaleOBJ.Name) = LCase(ScaleName) OrElse LCase(wScaleOBJ.TranslatedName) = LCase(ScaleName) Then
                ScaleKey = wScaleOBJ.Name
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Resolves the scale by collection key and delegates; an unknown name gives Both.
    ''' </summary>
    Public Function GetScaleRecommendedAccidental(ByVal ScaleName As String, ByVal Note As Integer, ByVal ForceAccidental As AccidentalsEnum, ByVal AllowDoubleAccidentals As Boolean) As AccidentalsEnum
        Dim ScaleOBJ As ScaleClass
        Try
            ScaleOBJ = CType(ScalesCollection(ScaleName), ScaleClass)
        Catch ex As Exception
            Return AccidentalsEnum.Both
        End Try
        Return GetScaleRecommendedAccidental(ScaleOBJ, Note, ForceAccidental, AllowDoubleAccidentals)
    End Function

    ''' <summary>
    ''' Picks the first accidental value 0–4 under which every chord interval is spelled with the
    ''' right number of letters, skipping Both and, when ForceAccidental is set, any value of the
    ''' other family. For D major the sharp row spells F# and A, so 0 is returned. If none fits,
    ''' Both.
    ''' </summary>
    Public Function GetChordRecommendedAccidental(ByVal wNote As NotesEnum, ByVal Chord As ChordClass, Optional ByVal ForceAccidental As AccidentalsEnum = AccidentalsEnum.Both) As AccidentalsEnum
        If Chord Is Nothing Then Return AccidentalsEnum.Both

        Dim tmp_Int As Integer

        Dim IntervalsC As Collection = Chord.GetIntervalsCollection(False)

        Dim Zjisteno As Boolean
        Dim wAccidental As AccidentalsEnum
        For tmp_Int = 0 To 4
            wAccidental = CType(tmp_Int, AccidentalsEnum)
            Zjisteno = True
            If wAccidental = AccidentalsEnum.Both Then
                Zjisteno = False
            Else
                ' A forced flat accepts only Flat or AllFlat and a forced sharp only Sharp or
                ' AllSharp; a forced Both leaves all four candidates open.
                If ForceAccidental <> AccidentalsEnum.Both Then
                    If ForceAccidental = AccidentalsEnum.Flat Or ForceAccidental = AccidentalsEnum.AllFlat Then
                        If Not wAccidental = AccidentalsEnum.Flat And Not wAccidental = AccidentalsEnum.AllFlat Then Zjisteno = False
                    End If
                    If ForceAccidental = AccidentalsEnum.Sharp Or ForceAccidental = AccidentalsEnum.AllSharp Then
                        If Not wAccidental = AccidentalsEnum.Sharp And Not wAccidental = AccidentalsEnum.AllSharp Then Zjisteno = False
                    End If
                End If
            End If
            If Zjisteno Then
                Dim ChordOK As Boolean = True
                ' The chord tone may exceed 11; IsInterval wraps it through its own range handling
                ' and caption lookups.
                For Each IntOBJ As IntervalClass In IntervalsC
                    If Not IsInterval(wNote, CType(CInt(wNote) + IntOBJ.HSteps, NotesEnum), IntOBJ, wAccidental) Then
                        ChordOK = False
                        Exit For
                    End If
                Next
                If ChordOK Then
                    Return wAccidental
                End If
            End If
        Next
        ' Both is returned when no accidental spells all intervals correctly or when the forced
        ' family excludes every fitting one.
        Return AccidentalsEnum.Both

    End Function
    ''' <summary>
    ''' Checks the upward half-step distance from Root to Note first; with Accidental Both that is
    ''' enough. Otherwise the letters walked in that accidental row must also add up to the interval
    ''' number, e.g. C to Eb in the flat row passes C, Db, D, Eb: letters C, D, E make three, a
    ''' third.
    ''' </summary>
    Public Function IsInterval(ByVal Root As NotesEnum, ByVal Note As NotesEnum, ByVal Interval As IntervalClass, ByVal Accidental As AccidentalsEnum) As Boolean
        Dim wNote2 As Integer = CInt(Note)
        ' A note below the root is taken from the next octave, so the distance is always measured
        ' upward.
        If wNote2 < CInt(Root) Then wNote2 = CInt(Note) + 12
        If wNote2 - CInt(Root) = Interval.HSteps Then
            If Accidental = AccidentalsEnum.Both Then Return True
        Else
            Return False
        End If

        'Vyzkoušej jestli to má správnej počet PÍSMENEK
        Dim tmp_PismenkaN As Integer = 0
        Dim tmp_PreviousPismenko As String = Left(GetNoteCaption(Root, Accidental), 1)
        ' Counts letter changes from the root to the target pitch inclusive; GetNoteCaption wraps
        ' pitches above 11.
        For tmp_Int As Integer = CInt(Root) To wNote2
            Dim NoteChar As String = Left(GetNoteCaption(CType(tmp_Int, NotesEnum), Accidental), 1)
            If Not tmp_PreviousPismenko = NoteChar Then
                tmp_PismenkaN += 1
                tmp_PreviousPismenko = NoteChar
            End If
        Next
        If tmp_PismenkaN + 1 = Interval.IntervalN Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Finds the interval from Root to Note2 by counting spelled letters up (or down) to Note2 and
    ''' measuring half-steps, then returns the first interval with both values. C to Eb in the flat
    ''' row gives letters C, D, E = 3 and 3 half-steps, the minor third; Nothing when no interval
    ''' has that pair.
    ''' </summary>
    Public Function GetInterval_FromNotes(ByVal Root As NotesEnum, ByVal Note2 As NotesEnum, ByVal wAccidental As AccidentalsEnum, ByVal Mode As IntervalTypeENUM) As IntervalClass
        Dim tmp_IntervalN As Integer

        ' Ascending walks upward from the root; descending walks downward from root + 11,
        ' comparing each note with the one above it.
        If Mode = IntervalTypeENUM.Ascending Then
            tmp_IntervalN = 1
            For tmp_Int As Integer = CInt(Root) + 1 To CInt(Root) + 12
                Dim tmp_CurrentNote As NotesEnum = CNote(tmp_Int)
                If Not isSameNote(CNote(tmp_Int - 1), tmp_CurrentNote, wAccidental) Then tmp_IntervalN += 1
                If tmp_CurrentNote = Note2 Then Exit For
            Next
        Else
            tmp_IntervalN = 1
            For tmp_Int As Integer = CInt(Root) + 11 To CInt(Root) Step -1
                Dim tmp_CurrentNote As NotesEnum = CNote(tmp_Int)
                If Not isSameNote(CNote(tmp_Int + 1), tmp_CurrentNote, wAccidental) Then tmp_IntervalN += 1
                If tmp_CurrentNote = Note2 Then Exit For
            Next
        End If
        ' Half-steps come from GetNotesDistance in the same direction as the letter count.
        Dim tmp_Steps As Integer = GetNotesDistance(Root, Note2, Mode)
        For Each IntervalOBJ As IntervalClass In IntervalsCollection
            If IntervalOBJ.HSteps = tmp_Steps AndAlso IntervalOBJ.IntervalN = tmp_IntervalN Then Return IntervalOBJ
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Distance in half-steps 0–11 going up from Note1 to Note2 (Ascending) or down (Descending),
    ''' wrapping past the octave: ascending A to C is 0 + 12 - 9 = 3, and descending C to A is also
    ''' 3.
    ''' </summary>
    Public Function GetNotesDistance(ByVal Note1 As NotesEnum, ByVal Note2 As NotesEnum, ByVal Mode As IntervalTypeENUM) As Integer
        If Mode = IntervalTypeENUM.Ascending Then
            If CInt(Note1) > CInt(Note2) Then
                Return CInt(Note2) + 12 - CInt(Note1)
            Else
                Return CInt(Note2) - CInt(Note1)
            End If
        Else
            If CInt(Note2) > CInt(Note1) Then
                Return CInt(Note1) + 12 - CInt(Note2)
            Else
                Return CInt(Note1) - CInt(Note2)
            End If
        End If
    End Function
    ''' <summary>
    ''' Expands the scale as in GetKeyChords, then tries accidental rows from maxStep down to 0,
    ''' skipping the dual row 2. A row fits when no two consecutive scale notes in the octave above
    ''' the root share a letter. The first fitting row whose family equals ForceAccidental is
    ''' returned at once; otherwise the lowest fitting row is returned, or Both if none fits.
    ''' </summary>
    Public Function GetScaleRecommendedAccidental(ByVal wScale As ScaleClass, ByVal Note As Integer, ByVal ForceAccidental As AccidentalsEnum, ByVal AllowDoubleAccidentals As Boolean) As AccidentalsEnum
        If wScale.Pattern = "" Then Return AccidentalsEnum.Both

        Dim ScaleNotesA() As Boolean
        Dim tmp_I, tmp_int1, tmp_Last As Integer
        tmp_I = Note
        tmp_int1 = 1
        tmp_Last = Note
        ReDim ScaleNotesA(200)

        Do Until tmp_I >= 127
            ScaleNotesA(tmp_I) = True
            Dim T As Integer = CInt(Mid(wScale.Pattern, tmp_int1, 1))
            tmp_int1 += 1
            If tmp_int1 > Len(wScale.Pattern) Then
                tmp_int1 = 1
                tmp_I = tmp_Last + 12
                tmp_Last = tmp_I
            Else
                tmp_I += T
            End If
        Loop
        'ALL NOTES

        Dim lastFound As Integer

        Dim RecomendedAccidental As AccidentalsEnum = AccidentalsEnum.Both

        ' lastFound is not reset per pass, but each pass ends on root + 12 (a marked pitch when
        ' below 127), which has the root's pitch class, so every pass effectively starts at the
        ' root.
        lastFound = Note

        ' Without double accidentals only rows 1 and 0 are tried; with them rows 4, 3, 1 and 0.
        Dim maxStep As Integer = 1
        If AllowDoubleAccidentals Then maxStep = 4

        ' Descending order decides precedence: for C major with ForceAccidental Sharp, row 1 fits
        ' but is flat, so the loop goes on and returns 0; with Flat, row 1 returns at once.
        For tmp_Accidental As Integer = maxStep To 0 Step -1

            Dim ProvedlDoLoopu As Boolean = True

            If tmp_Accidental <> 2 Then

                For tmp_int1 = Note + 1 To Note + 12
                    If ScaleNotesA(tmp_int1) Then
                        Dim next_note As NotesEnum = CType(tmp_int1 Mod 12, NotesEnum)
                        If isSameNote(CType(lastFound Mod 12, NotesEnum), next_note, CType(tmp_Accidental, AccidentalsEnum)) Then
                            ProvedlDoLoopu = False
                        End If
                        lastFound = tmp_int1
                    End If
                Next


                If ProvedlDoLoopu Then

                    RecomendedAccidental = CType(tmp_Accidental, AccidentalsEnum)

                    ' With ForceAccidental Both no row can match, so the loop runs to the end and
                    ' keeps the last fitting row.
                    If GetAccidentalType(RecomendedAccidental) = ForceAccidental Then Return RecomendedAccidental

                End If
            End If
        Next
        Return RecomendedAccidental

    End Function

    ''' <summary>
    ''' Returns the scale's pitch classes starting after the root and ending with the root an octave
    ''' up, e.g. C major gives D, E, F, G, A, B, C. An unknown scale or empty pattern returns
    ''' Nothing, not an empty collection.
    ''' </summary>
    Public Function GetScaleNotes(ByVal ScaleName As String, ByVal RootNote As NotesEnum) As Collection
        Dim wCollection As New Collection
        Dim wScale As ScaleClass
        Try
            wScale = CType(ScalesCollection(ScaleName), ScaleClass)
        Catch ex As Exception
            Return Nothing
        End Try
        If wScale.Pattern = "" Then Return Nothing

        Dim tmp_I As Integer = CInt(RootNote)
        Dim tmp_int1 As Integer = 1
        Dim tmp_Last As Integer = CInt(RootNote)

        ' Only one octave is produced: reading the last pattern digit adds the octave root and
        ' returns.
        Do Until tmp_I >= 127
            Dim T As Integer = CInt(Mid(wScale.Pattern, tmp_int1, 1))
            tmp_int1 += 1
            If tmp_int1 > Len(wScale.Pattern) Then
                tmp_int1 = 1
                tmp_I = tmp_Last + 12
                wCollection.Add(CNote(tmp_I))
                Return wCollection
            End If
            tmp_I += T
            wCollection.Add(CNote(tmp_I))
        Loop
        Return wCollection
    End Function

    ''' <summary>
    ''' Splits every string and fret of the instrument into Positions (pitch in the scale) and
    ''' EmptyFrets (pitch not in it); both are replaced with new collections first, so an empty
    ''' pattern leaves them empty. With AddDegrees each position's Par1 holds its 1-based scale
    ''' degree.
    ''' </summary>
    Public Sub GetScalePositions(ByVal InstrumentID As String, ByVal TuningID As String, ByVal wScale As ScaleClass, ByVal NoteN As Integer, _
                                          ByRef Positions As Collection, ByRef EmptyFrets As Collection, ByVal AddDegrees As Boolean)

        Dim wInstrument As Instrument_Class = GetInstrument_ByID(InstrumentID)
        Dim wTuning As Instrument_Tuning_Class = GetInstrumentTuning_ByID(TuningID, InstrumentID)
        Positions = New Collection
        EmptyFrets = New Collection

        If wScale.Pattern = "" Then Exit Sub

        Dim tmp_I As Integer = NoteN
        Dim tmp_int1 As Integer = 1
        Dim tmp_Last As Integer = NoteN
        Dim ScaleNotesA(200) As Boolean
        Dim ScaleDegreesA(200) As Integer

        Do Until tmp_I >= 127
            ScaleNotesA(tmp_I) = True
            ' The degree is the pattern digit index at that pitch: in C major, G (7) is reached on
            ' the fifth digit, so it gets 5.
            ScaleDegreesA(tmp_I) = tmp_int1
            Dim T As Integer = CInt(Mid(wScale.Pattern, tmp_int1, 1))
            tmp_int1 += 1
            If tmp_int1 > Len(wScale.Pattern) Then
                tmp_int1 = 1
                tmp_I = tmp_Last + 12
                tmp_Last = tmp_I
            Else
                tmp_I += T
            End If
        Loop

        Dim tmpFretInfo As FretInfo_Class
        ' Every fret is turned into a FretInfo_Class before the test, so each one lands in exactly
        ' one of the two collections.
        For Inst_String As Integer = 1 To wInstrument.TotalStringsN
            For Inst_Fret As Integer = 0 To wInstrument.TotalFretsN
                tmp_I = wTuning.StringTuning(Inst_String) + Inst_Fret
                tmpFretInfo = New FretInfo_Class(Inst_String, Inst_Fret, CType(tmp_I Mod 12, NotesEnum), tmp_I + wTuning.AddNote)
                If ScaleNotesA(tmp_I) Then
                    If AddDegrees Then tmpFretInfo.Par1 = ScaleDegreesA(tmp_I)
                    Positions.Add(tmpFretInfo)
                Else
                    EmptyFrets.Add(tmpFretInfo)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Looks up a chord by its collection key (e.g. "Fifth", not "Fifth (Power chord)"); a Nothing
    ''' or unknown name yields a new ChordClass instead of Nothing.
    ''' </summary>
    Public Function Util_GetChordOBJ_From_Name(ByVal ChordName As String) As ChordClass
        Try
            If ChordName IsNot Nothing AndAlso ChordsCollection.Contains(ChordName) Then
                Return CType(ChordsCollection(ChordName), ChordClass)
            End If
            Return New ChordClass
        Catch ex As Exception
            Return New ChordClass
        End Try
    End Function

    ''' <summary>
    ''' Collapses AllFlat to Flat and AllSharp to Sharp, so callers compare families; other values
    ''' pass through.
    ''' </summary>
    Public Function GetAccidentalType(ByVal wAccidental As AccidentalsEnum) As AccidentalsEnum
        If wAccidental = AccidentalsEnum.AllFlat Or wAccidental = AccidentalsEnum.Flat Then Return AccidentalsEnum.Flat
        If wAccidental = AccidentalsEnum.Sharp Or wAccidental = AccidentalsEnum.AllSharp Then Return AccidentalsEnum.Sharp
        Return wAccidental
    End Function

    ''' <summary>
    ''' Infers the accidental from symbols in a name: only "b" gives 1, only "#" gives 0, both give
    ''' 2 (the dual row), neither gives Both. The test is case-sensitive, so "B" does not count as a
    ''' flat.
    ''' </summary>
    Public Function GetAccidentalFromName(ByVal wString As String) As AccidentalsEnum
        Dim tmpINT As Integer = -1
        If wString.Contains("b") Then tmpINT = 1
        If wString.Contains("#") Then tmpINT += 1
        If Not tmpINT = -1 Then Return CType(tmpINT, AccidentalsEnum)
        Return AccidentalsEnum.Both
    End Function

    ''' <summary>
    ''' Returns MIDI note numbers for a chord. For guitar rendering it uses the voicing from the
    ''' first common-chord file tuned "E A D G B E", if one exists for this root and suffix;
    ''' otherwise it stacks the chord's intervals above pitch 60 + root. An unknown chord suffix
    ''' yields an empty collection.
    ''' </summary>
    Public Function GetChord_MidiNotes(ByVal Note As NotesEnum, ByVal ChordType As String, ByVal RenderType As ChordRenderType_Enum) As Collection
        Dim tmp_C As New Collection
        Dim tmp_Chord As FixedChords.FixedChord_Class = Nothing
        For Each ChrACollectionOBJ As FixedChords.ChordCollection_CLASS In CommonChordsCollection
            ' Only the first file with this tuning is consulted; if it lacks the chord, the
            ' stacked voicing below is used.
            If ChrACollectionOBJ.Tuning = "E A D G B E" Then
                Dim wChordOBJ As ChordClass = GetChordObj_FromType(ChordType)
                If wChordOBJ Is Nothing Then Return tmp_C
                tmp_Chord = ChrACollectionOBJ.GetChord(Note, wChordOBJ.Suffix)
                Exit For
            End If
        Next
        If RenderType = ChordRenderType_Enum.Guitar And Not tmp_Chord Is Nothing Then

            Dim notes_existing As Integer() = Nothing
            Dim notes As Integer() = Nothing
            tmp_Chord.GetMidiNotes(Note, "Guitar (6 string)", "Standard", notes_existing, notes)

            If Not notes_existing Is Nothing Then
                ' The voicing array is read from its last index down to 1, so index 0 is never
                ' added, and -1 entries are skipped.
                For tmp_i As Integer = notes_existing.GetLength(0) - 1 To 1 Step -1
                    If notes_existing(tmp_i) <> -1 Then tmp_C.Add(notes_existing(tmp_i))
                Next
                Return tmp_C
            End If

        End If
        Dim tmp_ChordObj As ChordClass = GetChordObj_FromType(ChordType)
        If tmp_ChordObj Is Nothing Then Return tmp_C

        Dim ChrInterC As Collection = tmp_ChordObj.GetIntervalsCollection(True)
        ' Stacking starts at 60 + the root's pitch class, e.g. D gives 62, and an interval of 7
        ' half-steps then gives 69.
        Dim tmp_Note As Integer = 60 + CInt(Note)
        For Each tmpChrInterOBJ As IntervalClass In ChrInterC
            tmp_C.Add(tmp_Note + tmpChrInterOBJ.HSteps)
        Next
        Return tmp_C

    End Function

    ''' <summary>
    ''' Pitch class of a MIDI note, e.g. 60 gives 0 and 61 gives 1.
    ''' </summary>
    Public Function GetNote_FromMidiNote(ByVal MidiNote As Integer) As NotesEnum
        Return CType(MidiNote Mod 12, NotesEnum)
    End Function
    ''' <summary>
    ''' Case-insensitive search of caption rows 0–4 in order, returning the first pitch class
    ''' spelled wString; the dual row 2 is searched only when AllowDualNames is set. "E#" finds 5 in
    ''' row 3, "Cb" finds 11 in row 4, and no match returns NotesEnum.None.
    ''' </summary>
    Public Function GetNote_FromString(ByVal wString As String, Optional ByVal AllowDualNames As Boolean = False) As NotesEnum
        If NotesCaption Is Nothing Then InitNotesCaption()
        For tmpAccidentalI As Integer = 0 To 4
            If tmpAccidentalI <> 2 Or AllowDualNames Then
                For tmpNoteI As Integer = 0 To 11
                    If StrComp(wString, NotesCaption(tmpAccidentalI, tmpNoteI), CompareMethod.Text) = 0 Then Return CType(tmpNoteI, NotesEnum)
                Next
            End If
        Next
        Return NotesEnum.None
    End Function

    ''' <summary>
    ''' Case-insensitive search by suffix, first match in load order; Nothing when none matches.
    ''' </summary>
    Public Function GetChordObj_FromType(ByVal Suffix As String) As ChordClass
        For Each ChrOBJ As ChordClass In ChordsCollection
            If LCase(ChrOBJ.Suffix) = LCase(Suffix) Then Return ChrOBJ
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Splits a chord symbol into root note and chord type, e.g. "F#m7" gives F# and "m7", "Bm"
    ''' gives B and "m". An empty string or unknown note returns False; with AllowEmptyNote an "x"
    ''' root is accepted as NotesEnum.None.
    ''' </summary>
    Function GetChord_NameAndType_FromString(ByVal wString As String, ByRef Note As NotesEnum, ByRef chordType As String, Optional ByVal AllowEmptyNote As Boolean = False) As Boolean
        'musí obsahovat přesně název noty, pak pokračuje
        If wString = "" Then Return False
        Dim NoteStr As String = Left(wString, 1)
        Dim StrLen As Integer = Len(wString)
        If StrLen > 1 Then

            Dim tmpStr As String = Mid(wString, 2, 1)
            ' Only "#" or a lowercase "b" in second place joins the note name, so "Bb7" splits as
            ' "Bb" and "7".
            If tmpStr = "#" OrElse tmpStr = "b" Then NoteStr &= tmpStr

        End If

        Note = GetNote_FromString(NoteStr)
        If Note = NotesEnum.None Then
            If AllowEmptyNote And LCase(NoteStr) = "x" Then
                Note = NotesEnum.None
            Else
                Return False
            End If
        End If

        ' The chord type is whatever follows the note name, possibly empty for a plain major
        ' chord.
        chordType = Right(wString, wString.Length - NoteStr.Length)
        Return True
    End Function

    ''' <summary>
    ''' Splits every string and fret into Positions (a chord tone in some octave) or EmptyFrets,
    ''' both newly created, so a Nothing chord leaves them empty. With AddIntervalN each position's
    ''' Par1 holds the interval number of its chord tone.
    ''' </summary>
    Sub GetChordPositions(ByVal InstrumentID As String, ByVal TuningID As String, ByVal wChord As ChordClass, ByVal NoteN As Integer, _
                                         ByRef Positions As Collection, ByRef EmptyFrets As Collection, ByVal AddIntervalN As Boolean)

        Dim wInstrumentOBJ As Instrument_Class = GetInstrument_ByID(InstrumentID)
        Dim wTuningOBJ As Instrument_Tuning_Class = GetInstrumentTuning_ByID(TuningID, InstrumentID)
        Positions = New Collection
        EmptyFrets = New Collection

        If wChord Is Nothing Then Exit Sub
        Dim HStepN As Integer = NoteN
        Dim tmp_int1 As Integer = NoteN

        Dim ScaleNotesA(200) As Boolean
        Dim tmp_IntervalI(200) As Integer

        Dim IntervalsC As Collection = wChord.GetIntervalsCollection(True)
        ' Marks each chord tone in ten octaves (offsets 0 to 108) above NoteN, with no 127
        ' cut-off, relying on the 201-slot tables for room.
        For tmp_Octave As Integer = 0 To 108 Step 12
            For Each tmp_IntervalOBJ As IntervalClass In IntervalsC
                ScaleNotesA(tmp_Octave + tmp_IntervalOBJ.HSteps + NoteN) = True
                tmp_IntervalI(tmp_Octave + tmp_IntervalOBJ.HSteps + NoteN) = tmp_IntervalOBJ.IntervalN
            Next
        Next

        Dim tmpFretInfo As FretInfo_Class
        For Inst_String As Integer = 1 To wInstrumentOBJ.TotalStringsN
            For Inst_Fret As Integer = 0 To wInstrumentOBJ.TotalFretsN
                'Najdi kde je tato nota
                HStepN = wTuningOBJ.StringTuning(Inst_String) + Inst_Fret
                tmpFretInfo = New FretInfo_Class(Inst_String, Inst_Fret, CType(HStepN Mod 12, NotesEnum), HStepN + wTuningOBJ.AddNote)
                If ScaleNotesA(HStepN) Then
                    If AddIntervalN Then tmpFretInfo.Par1 = tmp_IntervalI(HStepN)
                    Positions.Add(tmpFretInfo)
                Else
                    EmptyFrets.Add(tmpFretInfo)
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Builds an unnamed ScaleClass ("Temp") from a 12-slot pitch-class mask by writing the gaps
    ''' between set notes, starting at the root. For root C with C, E and G set, the gaps are 4, 3
    ''' and 5, giving "435".
    ''' </summary>
    Function GenerateScaleOBJ(ByVal RootNoteN As NotesEnum, ByVal Notes() As Boolean) As ScaleClass
        ' The mask is duplicated into slots 12–23 so the walk from root + 1 to root + 12 can run
        ' past the octave without wrapping indexes.
        Dim tmpNotes(24) As Boolean
        For tmp_I As Integer = 0 To 11
            tmpNotes(tmp_I) = Notes(tmp_I)
            tmpNotes(tmp_I + 12) = Notes(tmp_I)
        Next
        Dim tmpInt As Integer = 1
        Dim tmpScaleString As String = ""
        For tmp_I As Integer = CInt(RootNoteN) + 1 To CInt(RootNoteN) + 12
            If tmpNotes(tmp_I) Then
                tmpScaleString &= CStr(tmpInt)
                tmpInt = 0
            End If
            tmpInt += 1
        Next
        ' A gap left open after the root an octave up (when the root's slot is unset) is appended
        ' as the final digit.
        If tmpInt - 1 > 0 Then tmpScaleString &= CStr(tmpInt - 1)
        Dim ReturnObj As New ScaleClass("Temp", tmpScaleString)
        Return ReturnObj
    End Function
    ''' <summary>
    ''' Normalizes the name to proper case, then replaces a same-named scale or appends a new one
    ''' keyed by that name.
    ''' </summary>
    Sub AddScale(ByVal ScaleObj As ScaleClass)
        ScaleObj.Name = StrConv(ScaleObj.Name, VbStrConv.ProperCase)
        Dim tmp_String As String = ""
        If ScaleExists(ScaleObj.Name, tmp_String) Then
            Dim tmp_C As New Collection
            ' Replacement rebuilds the collection in its original order, swapping in the new
            ' object wherever Name matches case-insensitively, so the scale keeps its place.
            For Each wScaleOBJ As ScaleClass In ScalesCollection
                If String.Compare(wScaleOBJ.Name, ScaleObj.Name, True) = 0 Then
                    tmp_C.Add(ScaleObj, ScaleObj.Name)
                Else
                    tmp_C.Add(wScaleOBJ, wScaleOBJ.Name)
                End If

            Next
            ' The module field then points to a new Collection; any reference to the old one held
            ' elsewhere still sees the old contents.
            ScalesCollection = tmp_C
        Else
            ScalesCollection.Add(ScaleObj, ScaleObj.Name)
        End If
    End Sub

    ''' <summary>
    ''' Spells the note an interval away from Root: it counts IntervalN - 1 letters along a repeated
    ''' A–G string from the root's letter, then adds up to two sharps or flats to reach the exact
    ''' half-step size. Root D with a major third gives letter F, 3 natural half-steps against 4
    ''' wanted, so "F#" and pitch class 6. Results beyond two accidentals return NotesEnum.None.
    ''' </summary>
    Function GetInterval_FromRoot(ByVal Interval As IntervalClass, ByVal Root As NotesEnum, ByVal Accidental As AccidentalsEnum, ByVal Mode As IntervalTypeENUM, ByRef CorrectNoteString As String) As NotesEnum
        If Interval Is Nothing Then Return NotesEnum.None
        Dim tmp_FirstSameNote As Integer
        Dim tmp_FirstA As String
        ' Five repeats of the letters give room to move up to 13 letters either way from the first
        ' or last occurrence of any letter.
        tmp_FirstA = "ABCDEFGABCDEFGABCDEFGABCDEFGABCDEFG"

        Dim tmp_NoteString As String = Left(GetNoteCaption(Root, Accidental), 1)

        If Mode = IntervalTypeENUM.Ascending Then
            ' Ascending starts from the first occurrence so counting forward stays in range;
            ' descending starts from the last so counting backward does.
            tmp_FirstSameNote = InStr(tmp_FirstA, tmp_NoteString, CompareMethod.Text)
        Else
            tmp_FirstSameNote = InStrRev(tmp_FirstA, tmp_NoteString, -1, CompareMethod.Text)
        End If

        If tmp_FirstSameNote > 0 Then
            Dim tmp_NextLetterString As String

            If Mode = IntervalTypeENUM.Ascending Then
                tmp_NextLetterString = Mid(tmp_FirstA, tmp_FirstSameNote + Interval.IntervalN - 1, 1)
            Else
                tmp_NextLetterString = Mid(tmp_FirstA, tmp_FirstSameNote - (Interval.IntervalN - 1), 1)
            End If
            Dim tmp_NextNoteOBJ As NotesEnum = GetNote_FromString(tmp_NextLetterString)

            Dim disAbsolute As Integer
            If Mode = IntervalTypeENUM.Ascending Then
                disAbsolute = Interval.HSteps - GetNotesDistance(Root, tmp_NextNoteOBJ, Mode)
            Else
                disAbsolute = GetNotesDistance(Root, tmp_NextNoteOBJ, Mode) - Interval.HSteps
            End If

            ' Folds differences that crossed the octave back near zero: a perfect octave from C
            ' lands on letter C with 0 natural half-steps, so 12 - 0 = 12 becomes 0 and the
            ' spelling is plain "C".
            If disAbsolute >= 10 Then disAbsolute -= 12
            If disAbsolute <= -10 Then disAbsolute += 12

            Select Case disAbsolute
                Case 1
                    CorrectNoteString = tmp_NextLetterString & "#"
                Case 2
                    CorrectNoteString = tmp_NextLetterString & "##"
                Case 0
                    CorrectNoteString = tmp_NextLetterString
                Case -1
                    CorrectNoteString = tmp_NextLetterString & "b"
                Case -2
                    CorrectNoteString = tmp_NextLetterString & "bb"
                Case Else
                    Return NotesEnum.None
            End Select

            ' The letter's natural pitch shifted by the accidental, reduced to a pitch class.
            Return CNote(CInt(tmp_NextNoteOBJ) + disAbsolute)
        Else
            Return NotesEnum.None
        End If
    End Function
    ''' <summary>
    ''' Inverse of GetInterval_FromRoot: finds the root that lies the interval below Note (or above
    ''' it for Descending) and spells it in CorrectNoteString. The letter walk runs against the
    ''' interval's direction and accidental signs are reversed. F# with an ascending major third
    ''' gives letter D, 4 half-steps down, so "D" and pitch class 2.
    ''' </summary>
    Function GetRoot_FromInterval(ByVal Interval As IntervalClass, ByVal Note As NotesEnum, ByVal Accidental As AccidentalsEnum, ByVal Mode As IntervalTypeENUM, ByRef CorrectNoteString As String) As NotesEnum
        If Interval Is Nothing Then Return NotesEnum.None
        Dim tmp_FirstSameNote, tmp_RootNoteN As Integer
        Dim tmp_FirstA As String
        tmp_FirstA = "ABCDEFGABCDEFGABCDEFGABCDEFGABCDEFG"

        ' Only the first letter of the note's caption drives the letter walk; the second character
        ' is examined but only the letter is kept.
        Dim tmp_NoteString As String = GetNoteCaption(Note, Accidental)

        tmp_RootNoteN = 0
        If tmp_NoteString.Length > 1 Then
            If CStr(tmp_NoteString(1)) = "b" Then
                tmp_RootNoteN = -1
            Else
                tmp_RootNoteN = 1
            End If
            tmp_NoteString = CStr(tmp_NoteString(0))
        End If

        ' Directions swap relative to GetInterval_FromRoot: for an ascending interval the root
        ' lies lower, so the walk starts at the last occurrence and moves back.
        If Mode = IntervalTypeENUM.Descending Then
            tmp_FirstSameNote = InStr(tmp_FirstA, tmp_NoteString, CompareMethod.Text)
        Else
            tmp_FirstSameNote = InStrRev(tmp_FirstA, tmp_NoteString, -1, CompareMethod.Text)
        End If

        If tmp_FirstSameNote > 0 Then

            Dim tmp_NextLetterString As String
            If Mode = IntervalTypeENUM.Descending Then
                tmp_NextLetterString = Mid(tmp_FirstA, tmp_FirstSameNote + Interval.IntervalN - 1, 1)
            Else
                tmp_NextLetterString = Mid(tmp_FirstA, tmp_FirstSameNote - (Interval.IntervalN - 1), 1)
            End If
            Dim tmp_NextNoteOBJ As NotesEnum = GetNote_FromString(tmp_NextLetterString)
            Dim disAbsolute As Integer
            ' The natural distance is measured from Note towards the root, opposite to the
            ' interval's own direction, then compared with the interval's size.
            If Mode = IntervalTypeENUM.Ascending Then
                disAbsolute = Interval.HSteps - GetNotesDistance(Note, tmp_NextNoteOBJ, IntervalTypeENUM.Descending)
            Else
                disAbsolute = GetNotesDistance(Note, tmp_NextNoteOBJ, IntervalTypeENUM.Ascending) - Interval.HSteps
            End If

            If disAbsolute >= 10 Then disAbsolute -= 12
            If disAbsolute <= -10 Then disAbsolute += 12

            ' A positive difference means the natural letter is too high, hence flats; a negative
            ' one means too low, hence sharps.
            Select Case disAbsolute
                Case 1
                    CorrectNoteString = tmp_NextLetterString & "b"
                Case 2
                    CorrectNoteString = tmp_NextLetterString & "bb"
                Case 0
                    CorrectNoteString = tmp_NextLetterString
                Case -1
                    CorrectNoteString = tmp_NextLetterString & "#"
                Case -2
                    CorrectNoteString = tmp_NextLetterString & "##"
            End Select

            ' Shifting opposite to the difference turns the natural letter's pitch into the root's
            ' pitch class.
            Return CNote(CInt(tmp_NextNoteOBJ) - disAbsolute)

        End If
        Return NotesEnum.None
    End Function

End Module
