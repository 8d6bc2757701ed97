Imports System.Xml

''' <summary>
''' Reads a drum pattern (the DrumPattern XML the pattern editor writes) and plays it in a loop on
''' the percussion channel, timed by Clock. Renderers and views use it only to read the hits.
''' </summary>
Public Class DPatternPlayerClass
    Private Midi As Midi_Class
    Private Clock As ClockClass

    Public BeatsPerBar As Integer = 4
    ''' <summary>
    ''' Clock time, in beats, at which the pattern's beat 0 falls.
    ''' </summary>
    Public StartTime As Double

    Private HitEventList As New ArrayList
    Private wSoundList As String = ""

    Private PlayLock As New Object
    Private wPlaying As Boolean
    ''' <summary>
    ''' Pattern time reached by the previous PlayProc call, counted from StartTime without wrapping.
    ''' </summary>
    Private LastPlayTime As Double

    Public Sub New(Optional ByVal Midi As Midi_Class = Nothing, Optional ByVal Clock As ClockClass = Nothing)
        Me.Midi = Midi
        Me.Clock = Clock
    End Sub

    ''' <summary>
    ''' The sounds in row order, each followed by ";", e.g. "51;44;42;".
    ''' </summary>
    Public ReadOnly Property SoundList() As String
        Get
            Return wSoundList
        End Get
    End Property

    ''' <summary>
    ''' The hits, sorted by MidiBeatN.
    ''' </summary>
    Public Function GetHitEventList() As ArrayList
        Return HitEventList
    End Function

    Public Function LoadPatternFromFile(ByVal FilePath As String, Optional ByVal ShowErrors As Boolean = False) As Boolean
        Try
            Dim xmlreader As New XmlTextReader(FilePath)
            xmlreader.XmlResolver = Nothing
            LoadPatternFromFile = LoadPatternFromXML(xmlreader, "DrumPattern")
            xmlreader.Close()
        Catch ex As Exception
            LoadPatternFromFile = False
        End Try

        If LoadPatternFromFile = False AndAlso ShowErrors Then
            MsgBox(MultiLNG_Class.GetCaption("DPatternPlayerClass.Message1", "Error loading pattern", "", "", "", "") & vbCrLf & FilePath, MsgBoxStyle.Exclamation)
        End If
    End Function

    ''' <summary>
    ''' Reads up to the end element EndElementString, or to the end of the document when it is "".
    ''' Like the pattern editor, it drops hits at or past the bar end and hits whose sound is not
    ''' in the Soundlist. False when no Soundlist was read or the XML cannot be read.
    ''' </summary>
    Public Function LoadPatternFromXML(ByVal xml As XmlTextReader, ByVal EndElementString As String) As Boolean
        Dim wHits As New List(Of HitEventClass)
        Dim wSoundIncluded(127) As Boolean
        Dim SoundListFound As Boolean
        Dim i As Integer = 0

        SyncLock PlayLock
            HitEventList = New ArrayList
            wSoundList = ""
            BeatsPerBar = 4
        End SyncLock

        Try
            Do While xml.Read() = True
                If xml.NodeType = XmlNodeType.Element Then
                    Select Case LCase(xml.Name)
                        Case "beatsperbar"
                            BeatsPerBar = CInt(xml.ReadString)
                        Case "soundlist"
                            Dim wList As String = ""
                            For Each S As String In Split(xml.ReadString(), ";")
                                wSoundIncluded(CInt(S)) = True
                                wList = wList & CInt(S) & ";"
                            Next
                            wSoundList = wList
                            SoundListFound = True
                        Case "hitevent"
                            Dim wHitEvent As New HitEventClass(i, xml, "HitEvent")
                            If wHitEvent.MidiBeatN < BeatsPerBar Then
                                wHits.Add(wHitEvent)
                                i += 1
                            End If
                    End Select
                ElseIf xml.NodeType = XmlNodeType.EndElement AndAlso LCase(xml.Name) = LCase(EndElementString) Then
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            Return False
        End Try

        If SoundListFound = False Then Return False

        wHits.RemoveAll(Function(h As HitEventClass) wSoundIncluded(h.SoundN) = False)
        wHits.Sort(Function(a As HitEventClass, b As HitEventClass) a.MidiBeatN.CompareTo(b.MidiBeatN))

        SyncLock PlayLock
            HitEventList = New ArrayList(wHits)
        End SyncLock
        Return True
    End Function

#Region "Playback"
    ''' <summary>
    ''' Pattern position in beats within the bar; 0 before StartTime.
    ''' </summary>
    Public Function GetPatternTime() As Double
        Dim wTime As Double = Clock.CurTime - StartTime
        If wTime < 0 Then Return 0
        Return wTime Mod BeatsPerBar
    End Function

    ''' <summary>
    ''' Plays from the clock's current position; the clock is started by the caller.
    ''' </summary>
    Public Sub Start()
        SyncLock PlayLock
            LastPlayTime = Math.Max(0, Clock.CurTime - StartTime)
            wPlaying = True
        End SyncLock
    End Sub

    Public Sub [Stop]()
        SyncLock PlayLock
            wPlaying = False
        End SyncLock
    End Sub

    ''' <summary>
    ''' Sends every hit whose time came since the previous call. Called every few ms.
    ''' </summary>
    Public Sub PlayProc()
        SyncLock PlayLock
            If wPlaying = False OrElse BeatsPerBar <= 0 Then Exit Sub

            Dim CurPlayTime As Double = Clock.CurTime - StartTime
            If CurPlayTime <= LastPlayTime Then Exit Sub

            For BarN As Integer = Int(LastPlayTime / BeatsPerBar) To Int(CurPlayTime / BeatsPerBar)
                For Each HitEvent As HitEventClass In HitEventList
                    Dim HitTime As Double = BarN * BeatsPerBar + HitEvent.MidiBeatN
                    If HitTime >= LastPlayTime AndAlso HitTime < CurPlayTime Then
                        Midi.msgNoteOn(Midi_Class.PercussionChannelID, HitEvent.SoundN, CInt(HitEvent.Volume * 1.27))
                    End If
                Next
            Next

            LastPlayTime = CurPlayTime
        End SyncLock
    End Sub
#End Region
End Class
