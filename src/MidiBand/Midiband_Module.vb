' Holds the band project: its settings, its ordered list of chord events and the code that saves
' and loads them as XML. LoadProject and SaveProject round-trip every public field through
' XmlSerializer. Fields marked XmlIgnore, including each event's back-reference to its project,
' are rebuilt by LoadProject and Clone after deserializing. Events get IDs from one shared
' counter. CreateNewProject and LoadProject reset that counter, and a constructor given ID 0 or
' AssignNewID takes the next value. Drum patterns are names of files in the patterns folder. An
' event with an empty pattern uses the last earlier event that names one, or the project setting.
Imports System.IO
Imports System.Xml.Serialization

Namespace MidiBand
'===========================================
Public Class Project_Class
    Public EventList As New List(Of Event_Class)
    Public DrumsSettings As New DrumsSettings_Class
    Public GuitarSettings As New GuitarSettings_Class
    Public BassSettings As New BassSettings_Class

    Public Export_RepeatN As Integer = 4
    Public BPM As Double
    Public TransposeVal As Integer
    Public ChordWorkLength As Double
    Public BeatsPerBar As Integer
    Public CountBeforePlayback As Boolean = True
    Public Repeat As Boolean = True

    Public ProjectChanged As Boolean = False
    Public Filename As String

    Public Function CreateNewProject() As Boolean
        Filename = ""

        BPM = 100
        BeatsPerBar = 4
        ChordWorkLength = 1
        ' Restarts numbering so the first event created in the new project gets ID 1.
        Event_Class.IDCounter = 0

        Return True
    End Function

    ''' <summary>
    ''' Returns False if the file is missing or reading fails. On success wProject is replaced by
    ''' the deserialized project.
    ''' </summary>
    Public Shared Function LoadProject(ByVal FilePath As String, ByRef wProject As Project_Class) As Boolean
        Dim reader As System.Xml.XmlReader = Nothing
        Dim CurrDrumPatternFilename As String
        If File.Exists(FilePath) = True Then
            Try
                reader = System.Xml.XmlReader.Create(FilePath)
                Dim ReadWriter As New XmlSerializer(GetType(Project_Class))

                wProject = CType(ReadWriter.Deserialize(reader), Project_Class)
                reader.Close()

                'Need to recreate all the events ID
                Event_Class.IDCounter = 0
                ' Renumbers events 1, 2, 3… in list order, so GetEventIndex lookups are unique
                ' even if the saved IDs were not.
                For Each evt As Event_Class In wProject.EventList
                    Event_Class.IDCounter += 1
                    If Event_Class.IDCounter = 1 Then
                        CurrDrumPatternFilename = evt.DrumsPattern
                    End If
                    evt.ID = Event_Class.IDCounter

                    'Reassign the project object
                    evt.wProject = wProject
                Next

                wProject.ProjectChanged = False
                wProject.Filename = FilePath

                ' The project's drum setting is overwritten with the first event's pattern. With
                ' an empty event list the variable was never assigned, so the setting becomes
                ' Nothing.
                wProject.DrumsSettings.DrumsPattern_FileName = CurrDrumPatternFilename

                Return True
            Catch ex As Exception
                If reader IsNot Nothing Then reader.Close()
                Return False
            End Try
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Linear search by ID. Returns the list position, or -1 when no event has that ID.
    ''' </summary>
    Public Function GetEventIndex(ByVal EventID As Integer)
        For e As Integer = 0 To EventList.Count - 1
            If EventList(e).ID = EventID Then
                Return e
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' StartBeatN receives the BeatPos of the event whose pattern applies. If no event up to EventI
    ''' names a pattern, the project default is returned and StartBeatN is left unchanged.
    ''' </summary>
    Public Function GetEventDrumPattern(ByVal EventI As Integer, ByRef StartBeatN As Double) As String
        If EventList(EventI).DrumsPattern = "" Then

            Dim RetVal As String = Me.DrumsSettings.DrumsPattern_FileName

            ' The last non-empty pattern at or before EventI wins. Example: patterns "Rock", "",
            ' "Funk", "" with EventI 3 give "Funk" and the BeatPos of event 2.
            For i As Integer = 0 To EventI
                If EventList(i).DrumsPattern <> "" Then
                    RetVal = EventList(i).DrumsPattern
                    StartBeatN = EventList(i).BeatPos
                End If
            Next

            Return RetVal
        Else
            StartBeatN = EventList(EventI).BeatPos
            Return EventList(EventI).DrumsPattern
        End If
    End Function

    Public Function SaveProject(ByVal FilePath As String) As Boolean
        Dim objWriter As System.Xml.XmlWriter = Nothing
        Try
            Dim objSettings As New Xml.XmlWriterSettings

            objSettings.Indent = True
            objWriter = Xml.XmlWriter.Create(FilePath, objSettings)

            ' Serializes all public fields, including every event's settings, but not XmlIgnore
            ' fields such as wProject and the playback flags.
            Dim wXmlSerializer As New XmlSerializer(Me.GetType())
            wXmlSerializer.Serialize(objWriter, Me)

            objWriter.Close()

            ' Cleared and updated only after the write finished without an exception.
            Me.ProjectChanged = False
            Me.Filename = FilePath

            Return True
        Catch ex As Exception
            If objWriter IsNot Nothing Then
                Try
                    ' Closing a writer that has already failed may throw, so that error is
                    ' swallowed and False is still returned.
                    objWriter.Close()
                Catch
                End Try
            End If
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Clears the project pattern name if its file is missing from the patterns folder, so later
    ''' code falls back as for an empty name.
    ''' </summary>
    Public Sub CheckDrumPattern()
        If Me.DrumsSettings.DrumsPattern_FileName <> "" Then
            If FileIO.FileSystem.FileExists(util_Class.GetAbsolutePath(My.Settings.DrumsPatternsPath, False) & "\" & Me.DrumsSettings.DrumsPattern_FileName & My.Settings.DrumsPatternExtension) = False Then
                Me.DrumsSettings.DrumsPattern_FileName = ""
            End If
        End If
    End Sub

    '========================
    Public Class DrumsSettings_Class
        Public DrumsPattern_FileName As String = "Rock 2"
        Public Volume As Single = 100
        Public ReverbLevel As Single = 50
        Public UseRealSamples As Boolean = True
        Public CompressSound As Boolean = False
    End Class

    Public Class GuitarSettings_Class
        Public PickMode As GuitarPick_Enum = GuitarPick_Enum.Strum
        Public Volume As Single = 80
        Public PatchN As Integer = 27
        Public PatchBank As Integer
        Public DLSFile As String
        Public ReverbLevel As Single = 50
        Public SingleNoteOnly As Boolean = False
    End Class

    Public Class BassSettings_Class
        Public PickMode As BassPick_Enum = BassPick_Enum.KickDrum
        Public Volume As Single = 80
        Public UseLowB As Boolean = False
        Public PatchN As Integer = 34
        Public PatchBank As Integer
        Public DLSFile As String
    End Class
End Class
'===========================================
Public Class Event_Class
    Public ID As UInteger

    ''' <summary>
    ''' Shared across all events and projects. It is the last ID handed out, so the next new ID is
    ''' one higher.
    ''' </summary>
    Public Shared IDCounter As UInteger = 0
    Public Sub AssignNewID()
        IDCounter += 1
        Me.ID = IDCounter
    End Sub

    Public ReadOnly Property DrumPattern_DisplayText() As String
        Get
            ' A custom pattern takes priority over any named pattern.
            If Me.UseCustom_DrumPattern = True Then Return "*Custom"
            If Me.DrumsPattern <> "" Then
                Return Me.DrumsPattern
            Else

                ' The default text is used when the caption file does not define this name.
                Dim REString As String = MultiLNG_Class.GetCaption("ctrlMidiBand_Event.Message16", "- Repeat Previous")

                ' Requires wProject to be set, as it is after LoadProject, Clone or the project
                ' constructors.
                Dim EventIndex As Integer = Me.wProject.GetEventIndex(Me.ID)
                Dim StartBeatN As Double
                If EventIndex = -1 Then
                    Return REString
                Else
                    If EventIndex > 0 Then
                        ' The inherited pattern is shown in brackets only when the previous event
                        ' has a custom pattern.
                        If Me.wProject.EventList(EventIndex - 1).UseCustom_DrumPattern = True Then
                            Return REString & "(" & Me.wProject.GetEventDrumPattern(EventIndex, StartBeatN) & ")"
                        Else
                            Return REString
                        End If
                    End If
                End If

                Return REString
            End If
        End Get
    End Property


    Public Sub CheckDrumPattern()
        If Me.DrumsPattern <> "" Then
            If FileIO.FileSystem.FileExists(util_Class.GetAbsolutePath(My.Settings.DrumsPatternsPath, False) & "\" & Me.DrumsPattern & My.Settings.DrumsPatternExtension) = False Then
                Me.DrumsPattern = ""
            End If
        End If
    End Sub

    Private wChordNote As NotesEnum
    Public Property ChordNote() As NotesEnum
        'The event value depends on the project transposition value. In this way, when the project is transposed, the chords token will keep the same sound
        Get
            If Me.wChordNote = NotesEnum.None Then Return NotesEnum.None
            ' The stored note is relative to TransposeValue; +60 keeps the Mod operand
            ' non-negative so the result is 0-11. Example: setting 2 with TransposeValue 5 stores
            ' 9; reading gives (9+5+60) Mod 12 = 2, and after TransposeValue becomes 7 it gives
            ' 4.
            Return ((Me.wChordNote + Me.TransposeValue + 60) Mod 12)
        End Get

        Set(ByVal value As NotesEnum)
            If value = NotesEnum.None Then
                Me.wChordNote = NotesEnum.None
            Else
                ' Kept in 0-11, so it never reads as None (-1).
                Me.wChordNote = (value - Me.TransposeValue + 12) Mod 12
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain public fields are written to the project XML by XmlSerializer.
    ''' </summary>
    Public ChordType As String = "Major"
    Public Length As Double
    Public BeatPos As Double
    Public DrumsPattern As String
    Public TransposeValue As Integer
    Public DrumsVelocityFactor As Double = 1
    Public CrashHit As Boolean

    ''' <summary>
    ''' Runtime playback and selection state. It is not saved, and Clone resets it to defaults.
    ''' </summary>
    <XmlIgnore()> Public Selected As Boolean
    <XmlIgnore()> Public isPlaying As Boolean
    <XmlIgnore()> Public PlayingCounter As Long

    Public UseCustom_DrumPattern As Boolean
    Public XML_CustomDrumPattern As String

    Public ReplaceHHValue As String = "Default"
    Public wNotation As AccidentalsEnum = AccidentalsEnum.Both
    <XmlIgnore()> Public wProject As Project_Class

    ''' <summary>
    ''' XmlSerializer needs a parameterless constructor. Events made this way have ID 0 and no
    ''' project until one is assigned.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal OwnerProject As Project_Class)
        Me.wProject = OwnerProject
    End Sub
    Public Sub New(ByVal OwnerProject As Project_Class, ByVal ID As UInteger)
        ' Both statements belong to the single-line If, so ID 0 means "take the next counter
        ' value" and any other ID is kept as given.
        If ID = 0 Then Event_Class.IDCounter += 1 : ID = IDCounter
        Me.ID = ID
        Me.wProject = OwnerProject
    End Sub

    Public Sub New(ByVal OwnerProject As Project_Class, ByVal BeatPos As Double, ByVal Length As Double, ByVal ID As UInteger)
        If ID = 0 Then Event_Class.IDCounter += 1 : ID = IDCounter
        Me.ID = ID
        Me.Length = Length
        Me.BeatPos = BeatPos
        Me.wProject = OwnerProject
    End Sub

    ''' <summary>
    ''' Deep copy by XML round trip. Only serializable public fields are copied, and the ID is
    ''' copied too unless AssignNewID asks for a fresh one.
    ''' </summary>
    Public Function Clone(Optional ByVal AssignNewID As Boolean = False) As Event_Class
        Dim ReadWriter As New XmlSerializer(Me.GetType())
        Dim StringWriter As New StringWriter

        ReadWriter.Serialize(StringWriter, Me)

        Dim wBack As New Event_Class(Me.wProject)
        Dim StringReader As New StringReader(StringWriter.ToString)
        wBack = CType(ReadWriter.Deserialize(StringReader), Event_Class)

        If AssignNewID = True Then
            wBack.AssignNewID()
        End If

        ' Restored because deserializing leaves the XmlIgnore back-reference empty.
        wBack.wProject = Me.wProject
        Return wBack
    End Function

End Class
End Namespace
