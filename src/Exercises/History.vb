' Holds one logged run of an exercise and the fixed catalogue of exercises the program knows.
' History_Class parses its RunDate string into day, month and year. It finds its row by matching
' Title against the formName of each entry in ExModule.ExercisesList, so LoadExercises must fill
' that list before ExerciseIndex can return anything but -1. The serialization-ignored totals and
' Add let the history grid fold several runs of one day into a single entry. GetExerciseForm turns
' a formName back into a new form instance.
Imports System.Xml.Serialization

Namespace Exercises
Public Class History_Class
    ''' <summary>
    ''' Matched case-insensitively against ExerciseForms_Class.formName, not against ExerciseTitle.
    ''' </summary>
    Public Title As String
    Public RunDate As String
    Public Result As Double
    Public RunTimeSecs As Integer

    ''' <summary>
    ''' XmlIgnore keeps these three totals out of XmlSerializer output. They are scratch values that
    ''' the history grid rebuilds each time it groups a month, and after grouping ResultSum holds
    ''' the day's average rather than a sum.
    ''' </summary>
    <XmlIgnore()> Public ResultSum As Double
    <XmlIgnore()> Public ResultCount As Integer
    <XmlIgnore()> Public RunTimeSum As Integer

    ReadOnly Property RunTimeMinutes() As String
        Get
            ' The panel's daily total: 150 seconds gives "2.5 minutes", 125 gives "2.1 minutes".
            Dim t As Double = RunTimeSum / 60
            Return Format(t, "##0.#") & " minutes"
        End Get
    End Property

    ReadOnly Property RunDay() As Integer
        Get
            Return util_GetDatePart(1)
        End Get
    End Property

    ReadOnly Property RunMonth() As Integer
        Get
            Return util_GetDatePart(2)
        End Get
    End Property

    ReadOnly Property RunYear() As Integer
        Get
            Dim v = util_GetDatePart(3)
            ' Years before 2010 come back as 0, the same value an unparsable date gives, so such
            ' runs never match a nonzero selected year.
            If v < 2010 Then
                Return 0
            Else
                Return v
            End If
        End Get
    End Property

    ''' <summary>
    ''' RunDate must split on a non-digit separator (the culture's date separator) into exactly
    ''' three numeric parts, read as day, month and year; "14/3/2012" or "14.3.2012" gives 14, 3
    ''' and 2012. Any other shape gives 0.
    ''' </summary>
    Private Function util_GetDatePart(ByVal Index As Integer) As Integer
        Dim arr() As String

        ' Leading or trailing non-digits produce empty elements, so " 14/3/2012" splits into four
        ' parts and yields 0. A Nothing RunDate makes Regex.Split throw.
        arr = System.Text.RegularExpressions.Regex.Split(RunDate, "[^0-9]+")
        If arr.GetUpperBound(0) = 2 AndAlso IsNumeric(arr(Index - 1)) Then
            Return CInt(arr(Index - 1))
        Else
            Return 0
        End If
    End Function

    ReadOnly Property ExerciseIndex() As Integer
        Get
            ' A linear scan, so the result is the position in ExercisesList and therefore the row
            ' the grid draws this run in; with duplicate formNames the first one wins.
            For i = 0 To ExModule.ExercisesList.Count - 1
                If StrComp(Me.Title, ExModule.ExercisesList(i).formName, CompareMethod.Text) = 0 Then
                    Return i
                End If
            Next
            Return -1
        End Get
    End Property

    ''' <summary>
    ''' Folds another entry into this one as a running total; the caller seeds ResultSum,
    ''' ResultCount and RunTimeSum first.
    ''' </summary>
    Public Sub Add(ByVal obj As History_Class)
        ResultSum += obj.Result
        ' The count grows by one per call whatever the Result, so ResultSum / ResultCount later
        ' gives the mean.
        ResultCount += 1
        RunTimeSum += obj.RunTimeSecs
    End Sub
End Class

Module ExModule
    Public IntervalsCollection As New Collection

    ''' <summary>
    ''' The order of these Add calls fixes each exercise's index and its row in the grid. Calling
    ''' this again appends duplicates.
    ''' </summary>
    Public Sub LoadExercises()
        Dim E As ExerciseForms_Class

        E = New ExerciseForms_Class("frmEx_FretboardNotes", "Fretboard notes 1")
        ExercisesList.Add(E)

        E = New ExerciseForms_Class("frmEx_FretboardNotes2", "Fretboard notes 2")
        ExercisesList.Add(E)

        E = New ExerciseForms_Class("frmEx_FretboardNotes_Guitar", "Fretboard notes - With Guitar")
        ExercisesList.Add(E)

        E = New ExerciseForms_Class("frmEx_Intervals1", "Intervals")
        ExercisesList.Add(E)


        E = New ExerciseForms_Class("frmEx_Keys1", "Keys")
        ExercisesList.Add(E)

        E = New ExerciseForms_Class("frmEx_Scales1", "Scales 1")
        ExercisesList.Add(E)

        E = New ExerciseForms_Class("frmEx_Scales2", "Scales 2")
        ExercisesList.Add(E)

        E = New ExerciseForms_Class("frmExEarTraining_ChordTypes1", "Ear training: Chords recognition")
        ExercisesList.Add(E)

        E = New ExerciseForms_Class("frmExEarTraining_Fretboard", "Ear training: Fretboard notes")
        ExercisesList.Add(E)

        E = New ExerciseForms_Class("frmExEarTraining_Intervals1", "Ear training: Intervals")
        ExercisesList.Add(E)

        E = New ExerciseForms_Class("frmExEarTraining_KeyChords", "Ear training: Keys")
        ExercisesList.Add(E)


        E = New ExerciseForms_Class("frmExEarTraining_Scales1", "Ear training: Scales")
        ExercisesList.Add(E)

        E = New ExerciseForms_Class("frmExEarTraining_FretboardNotes_Guitar", "Ear Training:Fretboard notes - With Guitar")
        ExercisesList.Add(E)
    End Sub

    Public Class ExerciseForms_Class
        Public formName As String

        Public ExerciseTitle As String

        Public Sub New()

        End Sub

        Public Sub New(ByVal formName As String, ByVal ExerciseTitle As String)
            Me.formName = formName

            Me.ExerciseTitle = ExerciseTitle
        End Sub

        ReadOnly Property TranslatedTitle() As String
            Get
                ' The caption is looked up under "exercises." plus the form name, with the
                ' built-in title passed along.
                Return MultiLNG_Class.GetCaption("exercises." & formName, ExerciseTitle, "", "", "", "")
            End Get
        End Property
    End Class


    Public ExercisesList As New List(Of ExerciseForms_Class)
    Public History As New List(Of History_Class)

    Public Function GetExerciseForm(ByVal Name As String) As Form
        Dim n As String
        ' The comparison is on the lower-cased name, so any casing of a formName from
        ' LoadExercises matches. Each call builds a new form, and an unknown name returns Nothing.
        n = LCase(Name)


        If n = "frmex_fretboardnotes" Then
            Return New frmEx_FretboardNotes
        ElseIf n = "frmex_fretboardnotes2" Then
            Return New frmEx_FretboardNotes2
        ElseIf n = "frmex_fretboardnotes_guitar" Then
            Return New frmEx_FretboardNotes_Guitar
        ElseIf n = "frmex_intervals1" Then
            Return New frmEx_Intervals1
        ElseIf n = "frmex_keys1" Then
            Return New frmEx_Keys1
        ElseIf n = "frmex_scales1" Then
            Return New frmEx_Scales1
        ElseIf n = "frmex_scales2" Then
            Return New frmEx_Scales2

        ElseIf n = "frmexeartraining_chordtypes1" Then
            Return New frmExEarTraining_ChordTypes1
        ElseIf n = "frmexeartraining_fretboard" Then
            Return New frmExEarTraining_Fretboard

        ElseIf n = "frmexeartraining_intervals1" Then
            Return New frmExEarTraining_Intervals1
        ElseIf n = "frmexeartraining_keychords" Then
            Return New frmExEarTraining_KeyChords
        ElseIf n = "frmexeartraining_scales1" Then
            Return New frmExEarTraining_Scales1
        ElseIf n = "frmexeartraining_fretboardnotes_guitar" Then
            Return New frmExEarTraining_FretboardNotes_Guitar


        End If

        Return Nothing
    End Function

    Public ExercisesAddNote As Integer

End Module
End Namespace
