''' <summary>
''' Pattern is a string of single-digit half-step counts, one character per step. GetScaleNotes,
''' GetTonicChord and GetCorrectAccidental each read one character at a time with CInt(Mid(...)), so
''' a character that is not a digit makes CInt throw.
''' </summary>
Public Class ScaleClass
    Public Name As String     'Scale Name
    Public Pattern As String  'Scale Pattern

    ''' <summary>
    ''' XmlIgnore keeps isSafe out of serialized XML, so a scale loaded through XmlSerializer ends
    ''' up with isSafe False. The serializer also needs the parameterless constructor below.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()>
    Public isSafe As Boolean

    Sub New()

    End Sub
    ''' <summary>
    ''' The caption key is "Scales." plus Name passed through FixControlName. The raw Name goes in
    ''' as the second argument.
    ''' </summary>
    ReadOnly Property TranslatedName As String
        Get
            Return MultiLNG_Class.GetCaption("Scales." & MultiLNG_Class.FixControlName(Name), Name)
        End Get
    End Property


    Sub New(Name As String, Pattern As String)
        Me.Name = Name
        Me.Pattern = Pattern
    End Sub

    Sub New(Name As String, Pattern As String, isSafe As Boolean)
        Me.Name = Name
        Me.Pattern = Pattern
        Me.isSafe = isSafe
    End Sub

    Public Overrides Function ToString() As String
        Return TranslatedName
    End Function

    ''' <summary>
    ''' This counts steps, and it also equals the number of notes GetScaleNotes returns. That method
    ''' adds the root and then only Length-1 steps, so the last step, which leads back to the
    ''' octave, never produces a note.
    ''' </summary>
    ReadOnly Property TotalNotes() As Integer
        Get
            Return Pattern.Length
        End Get
    End Property
    Public Function GetScaleNotes(Note As NotesEnum) As List(Of NotesEnum)

        Dim xReturn As New List(Of NotesEnum)
        Dim xNote As NotesEnum
        xNote = Note
        xReturn.Add(Note)
        ' The loop stops one step short. For "2212221" it adds 2,2,1,2,2,2 and skips the final 1,
        ' which gives seven notes in all.
        For loopx As Integer = 1 To Pattern.Length - 1
            ' Each step is added to the previous note rather than to the root, so the offsets
            ' build up. The sum goes through CNote to become a NotesEnum again.
            xNote = CNote(xNote + CInt(Mid(Pattern, loopx, 1)))
            xReturn.Add(xNote)
        Next

        Return xReturn
    End Function

    ''' <summary>
    ''' returns NOTHING if the scale HAS NOT been detected as a 2 notes + triad chord + 4 notes
    ''' else returns the first detected triad chord
    ''' </summary>
    ''' <returns></returns>
    Public Function GetTonicChord() As ChordClass
        Dim xReturn As ChordClass = Nothing

        'The scale's notes have been detected only if the scale contains at least 4 notes
        If Pattern.Length > 3 Then

            Dim ScaleStepsSum As Integer = 0
            Dim Step1, Step2 As Integer
            Dim Third As String = ""
            Dim Fifth As String = ""

            'Let's calculate the first N pattern notes combined step between notes
            For t = 1 To 4
                ScaleStepsSum = ScaleStepsSum + CInt(Mid(Pattern, t, 1))
                If t = 2 Then 'This code analyzes also the 2nd note, since will work also for some 11ths and 13ths chords
                    Step1 = ScaleStepsSum
                ElseIf t = 4 Then
                    Step2 = ScaleStepsSum
                End If
            Next


            'can any triad chord make those steps ?
            For Each xChord As IntervalClass In IntervalsCollection
                If xChord.IntervalN = 3 And xChord.HSteps = Step1 Then
                    Third = xChord.ShortName
                ElseIf xChord.IntervalN = 5 And xChord.HSteps = Step2 Then

                    Fifth = xChord.ShortName

                End If
            Next

            If Third <> "" And Fifth <> "" Then
                'we know third and fifth... can we "confirm" they are those of a chord ?

                Dim xIntervals As String = Third & " " & Fifth

                For Each xChord As ChordClass In ChordsCollection
                    If xChord.Intervals = xIntervals Then
                        xReturn = xChord
                        Exit For
                    End If
                Next

            End If

        End If

        Return xReturn
    End Function

    ''' <summary>
    ''' This walks every step, including the last one that GetScaleNotes skips. Whenever isSameNote
    ''' reports two neighbouring notes as the same under flat spelling, flats are ruled out, and the
    ''' sharp test works the same way. If both spellings survive, PreferredAccidental is returned.
    ''' If neither survives, the result is None.
    ''' </summary>
    Function GetCorrectAccidental(Note As NotesEnum, Optional PreferredAccidental As AccidentalsEnum = AccidentalsEnum.Both) As AccidentalsEnum
        Dim xPrevN As Integer = Note
        Dim xPrevN1 As Integer
        Dim hasFlatAccidentals As Boolean = True
        Dim hasSharpAccidentals As Boolean = True

        For y As Integer = 1 To Pattern.Length
            ' xPrevN keeps the raw running sum as an Integer. Only the copies passed to isSameNote
            ' go through CNote.
            xPrevN1 = xPrevN + CInt(Mid(Pattern, y, 1))
            If isSameNote(CNote(xPrevN), CNote(xPrevN1), AccidentalsEnum.Flat) Then
                hasFlatAccidentals = False
            End If
            If isSameNote(CNote(xPrevN), CNote(xPrevN1), AccidentalsEnum.Sharp) Then
                hasSharpAccidentals = False
            End If
            xPrevN = xPrevN1
        Next

        If hasFlatAccidentals And hasSharpAccidentals Then
            Return PreferredAccidental
        ElseIf Not hasFlatAccidentals And Not hasSharpAccidentals Then
            Return AccidentalsEnum.None
        ElseIf Not hasFlatAccidentals Then
            Return AccidentalsEnum.Sharp
        Else

            Return AccidentalsEnum.Flat
        End If
    End Function

    ''' <summary>
    ''' returns TRUE if the selected note and accidental produces a valid scale, else returns FALSE
    ''' </summary>
    ''' <param name="Note"></param>
    ''' <param name="Accidental"></param>
    ''' <returns></returns>
    Function IsvalidAccidental(Note As NotesEnum, Accidental As AccidentalsEnum) As Boolean

        ' Because GetCorrectAccidental returns the caller's preference when both spellings
        ' survive, any requested spelling passes in that case. Passing None succeeds only when
        ' both spellings were ruled out.
        If GetCorrectAccidental(Note, Accidental) = Accidental Then Return True

        Return False
    End Function

End Class
''' <summary>
''' ShortName starts with P, M, m, dim or aug, and AccidentalName and CaseInsensitive_ShortName read
''' that prefix.
''' </summary>
Public Class IntervalClass
    Public Name As String
    Public ShortName As String
    Public HSteps As Integer
    Public IntervalN As Integer
    Public Hide As Boolean

    ''' <summary>
    ''' This is IntervalN less one, so a third (3) gives 2 and a fifth (5) gives 4.
    ''' </summary>
    ReadOnly Property FixedIntervalN As Integer
        Get
            Return IntervalN - 1
        End Get
    End Property

    Sub New()
    End Sub
    ReadOnly Property TranslatedName As String
        Get
            Return MultiLNG_Class.GetCaption("Intervals." & CaseInsensitive_ShortName, Name)
        End Get
    End Property

    ReadOnly Property TranslatedShortName As String
        Get
            Return MultiLNG_Class.GetCaption("Intervals.ShortName." & CaseInsensitive_ShortName, ShortName)
        End Get
    End Property

    Private ReadOnly Property CaseInsensitive_ShortName As String
        Get
            ' A leading "m" becomes "min", so "m3" yields the key "min3" while "M3" stays "M3".
            ' The two therefore never produce the same key, even when compared without regard to
            ' case.
            If Left(ShortName, 1) = "m" Then
                Return "min" & Right(ShortName, ShortName.Length - 1)
            End If
            Return ShortName
        End Get
    End Property

    ReadOnly Property AccidentalName As String
        Get
            Dim IntervalType As String = Mid(ShortName, 1, 1)
            ' An Integer return here is implicitly converted to its String form.
            If IntervalType = "P" Or IntervalType = "M" Then Return IntervalN
            If IntervalType = "m" Then Return IntervalN & "b"

            ' A diminished 2, 3, 6 or 7 becomes a double flat, so dim7 gives "7bb". A diminished
            ' 4, 5 or 8 becomes a single flat, so dim5 gives "5b". Any other diminished number
            ' falls through and returns ShortName unchanged.
            If Left(ShortName, 3) = "dim" Then
                Select Case IntervalN
                    Case 2, 3, 6, 7
                        Return IntervalN & "bb"
                    Case 4, 5, 8
                        Return IntervalN & "b"
                End Select

            End If
            If Left(ShortName, 3) = "aug" Then Return IntervalN & "#"

            Return ShortName
        End Get
    End Property

    Sub New(Name As String, ShortName As String, IntervalN As Integer, HSteps As Integer, Optional Hide As Boolean = False)
        Me.Name = Name
        Me.ShortName = ShortName
        Me.HSteps = HSteps
        Me.IntervalN = IntervalN
        Me.Hide = Hide
    End Sub

    Public Overrides Function ToString() As String
        ' The caption template puts the translated name first and the translated short name in
        ' parentheses after it.
        Return MultiLNG_Class.GetCaption("intervals.tostring", "%1 (%2)", TranslatedName, TranslatedShortName)
    End Function
End Class

Public Class GetKeyByChordResults_Class
    Public Note As NotesEnum
    Public ScaleName As String
    Public TranslatedScaleName As String
    Public RecommendedAccidental As AccidentalsEnum
    Public MatchingChords As New List(Of ChordClass_WithNote)
    Public Overrides Function ToString() As String
        ' This uses the untranslated ScaleName, not TranslatedScaleName.
        Return GetNoteCaption(Note, RecommendedAccidental) & " " & ScaleName
    End Function
End Class
''' <summary>
''' It pairs a chord shape with a concrete root Note. Number and recommendedAccidental are plain
''' fields that the constructors never set.
''' </summary>
Public Class ChordClass_WithNote
    Inherits ChordClass

    Public Number As Integer
    Public Note As NotesEnum
    Public recommendedAccidental As AccidentalsEnum
    Public ToStringAccidental As AccidentalsEnum = AccidentalsEnum.Both

    Public Function GetNotes() As List(Of NotesEnum)
        Dim xReturn As New List(Of NotesEnum)
        Dim xNote As NotesEnum
        xNote = Note
        xReturn.Add(xNote)
        ' Unlike GetScaleNotes, each interval's HSteps is added to the root and not to the
        ' previous note. Intervals that GetIntervalsCollection cannot resolve are left out, so
        ' they produce no note.
        Dim myColl As Collection = Me.GetIntervalsCollection(False)
        For Each xInterval As IntervalClass In myColl
            xReturn.Add(CNote(xNote + xInterval.HSteps))
        Next

        Return xReturn
    End Function

    Public Overrides Function ToString() As String
        Return GetNoteCaption(Note, ToStringAccidental) & Me.Suffix
    End Function

    Public Overloads Function ToString(wAccidental As AccidentalsEnum) As String
        Return GetNoteCaption(Note, wAccidental) & Me.Suffix
    End Function

    Public Sub New()
    End Sub
    Public Sub New(ChordObj As ChordClass, Note As NotesEnum)
        Name = ChordObj.Name
        Suffix = ChordObj.Suffix
        ' This reads the ShortSuffix property, which falls back to Suffix. The copy therefore
        ' stores Suffix whenever the source had no short suffix of its own.
        pShortSuffix = ChordObj.ShortSuffix
        Intervals = ChordObj.Intervals
        pIsSafe = ChordObj.IsSafe
        Me.Note = Note
    End Sub
End Class
Public Class ChordClass
    Public Name As String
    Public Suffix As String
    Protected pShortSuffix As String
    Protected pIsSafe As Boolean
    ''' <summary>
    ''' Intervals holds interval short names separated by spaces. GetIntervalsCollection and
    ''' GetTonicChord both read it.
    ''' </summary>
    Public Intervals As String

    Public ReadOnly Property TranslatedName As String
        Get
            ' A chord with an empty Suffix uses the fixed key "Chords.Major".
            If Suffix = "" Then Return MultiLNG_Class.GetCaption("Chords.Major", Name)
            Return MultiLNG_Class.GetCaption("Chords." & Suffix, Name)
        End Get
    End Property

    Public Property ShortSuffix As String
        Get
            ' In VB a Nothing string compares equal to "", so an unset pShortSuffix also falls
            ' back to Suffix.
            If pShortSuffix <> "" Then Return pShortSuffix

            Return Suffix
        End Get
        Set(value As String)
            pShortSuffix = value
        End Set
    End Property

    ReadOnly Property IsSafe As Boolean
        Get
            Return pIsSafe
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return TranslatedName & " (" & Suffix & ")"
    End Function

    ''' <summary>
    ''' The optional root entry comes first. Splitting on single spaces can create empty tokens
    ''' where spaces are doubled, and those are trimmed and skipped. Short names that
    ''' GetIntervalOBJ_byShortName returns Nothing for are dropped silently.
    ''' </summary>
    Function GetIntervalsCollection(Optional AddRoot As Boolean = False) As Collection
        Dim myColl As New Collection
        If AddRoot Then myColl.Add(IntervalsCollection("root"))
        Dim xIntervals As String() = Split(Intervals, " ")
        For Each xValue As String In xIntervals
            Dim xInterval As String = xValue
            xInterval = Trim(xInterval)
            If xInterval <> "" Then
                Dim xIntervalObj As IntervalClass = GetIntervalOBJ_byShortName(xInterval)
                If xIntervalObj IsNot Nothing Then
                    myColl.Add(xIntervalObj)
                End If
            End If
        Next

        Return myColl
    End Function

    ReadOnly Property TotalIntervals As Integer
        Get
            ' This uses the default AddRoot False, so the root is not counted.
            Return GetIntervalsCollection.Count
        End Get
    End Property
    ReadOnly Property IsMinor As Boolean
        Get
            ' This is a plain substring search on the raw Intervals string, not a match on
            ' separate tokens.
            If InStr(Intervals, "m3") > 0 Then Return True
            Return False
        End Get
    End Property

    ReadOnly Property IsTriadChord As Boolean
        Get
            Dim myColl As Collection = GetIntervalsCollection()
            ' Only intervals that resolve are checked. A chord with no resolvable intervals
            ' reports True.
            For Each xInter As IntervalClass In myColl
                Select Case xInter.IntervalN
                    ' The allowed set is the odd numbers from 3 to 23 plus 24. Any other
                    ' IntervalN, such as 2, 4 or 6, makes the chord not a triad chord.
                    Case 3, 5, 7, 9, 11, 13, 15, 17, 19, 21, 23, 24
                    Case Else
                        Return False
                End Select
            Next

            Return True
        End Get
    End Property

    Sub New()
    End Sub

    Sub New(Name As String, Suffix As String, ShortSuffix As String, Intervals As String, IsSafe As Boolean)
        Me.Name = Name
        Me.Suffix = Suffix
        pShortSuffix = ShortSuffix
        Me.Intervals = Intervals
        pIsSafe = IsSafe
    End Sub

    ''' <summary>
    ''' This leaves pShortSuffix unset, so ShortSuffix returns Suffix.
    ''' </summary>
    Sub New(Name As String, Suffix As String, Intervals As String, IsSafe As Boolean)
        Me.Name = Name
        Me.Suffix = Suffix
        Me.Intervals = Intervals
        pIsSafe = IsSafe
    End Sub
End Class

''' <summary>
''' Each instance creates its own new instrument and tuning objects when it is constructed.
''' </summary>
Public Class TestObjects_Class
    Public InstrumentOBJ As New Instrument_Class
    Public TuningOBJ As New Instrument_Tuning_Class
End Class
