' Turns a project's list of chord events into three rendered MIDI event streams (drums, bass,
' guitar), then either plays them live on a background thread or exports them to a WMA or MIDI
' file. Init must run first: it renders the streams into ChannelsData, sets patches, volume and
' effects on the shared Midi object, and computes the project length in beats. During playback,
' one read cursor per stream (ChannelsDataI) moves forward as Clock advances, and each event is
' sent when it falls due. Seek and ProjectChanged rewrite those cursors and streams under
' threadLock, so the player thread never scans a half-updated stream, and both exports call Init
' themselves and walk the same streams without the live clock.
Option Compare Text

Imports System.Threading

Imports BASSMain
Imports BASSWMA
Imports selviZo.Render
Imports selviZo.DLS
Imports selviZo.Render.RenderModule

Namespace MidiBand
''' <summary>
''' Bass and guitar use channels locked at construction until FreeChannels returns them; drums
''' always go to the shared percussion channel.
''' </summary>
Public Class MB_Player

#Region "Vars"
    ''' <summary>
    ''' Note number written into the drums stream at each event flagged for a crash hit.
    ''' </summary>
    Const CrashHitN As Integer = 49
    ''' <summary>
    ''' Velocity for those crash notes; MIDI export also uses it as the velocity of every note-off.
    ''' </summary>
    Const CrashHitVol As Integer = 100

#Region "Events"
    Event Playback_Started()
    Event Playback_Ended()
    ''' <summary>
    ''' Reports 0 to 100: by beat position during WMA export, and once per finished track during
    ''' MIDI export.
    ''' </summary>
    Event Export_UpdateStatus(ByVal Percent As Integer)
#End Region

    ''' <summary>
    ''' Beat clock the player thread reads; Init sets its tempo, and it is paused and restarted
    ''' around count-in, seek and re-render.
    ''' </summary>
    Public Clock As New ClockClass

    Dim wEvents As List(Of Event_Class)
    Dim wProject As Project_Class

    ''' <summary>
    ''' Beat at which playback stops; -1 means run to the end of the streams, or loop when Repeat is
    ''' set.
    ''' </summary>
    Dim Playback_EndBeatN As Double

    ''' <summary>
    ''' Rendered events, one collection per stream, indexed by chnDrums, chnBass and chnGuitar; the
    ''' elements stay Nothing until Init.
    ''' </summary>
    Dim ChannelsData(2) As MidiEventsCollection
    ''' <summary>
    ''' Per-stream read cursor holding the index of the next event not yet sent; Seek allocates it
    ''' with one spare slot beyond the three streams.
    ''' </summary>
    Dim ChannelsDataI() As Integer

    Const chnDrums = 0
    Const chnBass = 1
    Const chnGuitar = 2

    ''' <summary>
    ''' Note-on flags per stream index and note number, kept by the player thread: set by a note-on,
    ''' cleared by a zero-velocity event.
    ''' </summary>
    Dim ActiveNotes(5, 127) As Boolean

    ''' <summary>
    ''' Guards ChannelsData and ChannelsDataI between the player thread and Seek or ProjectChanged.
    ''' </summary>
    Dim threadLock As New Object
#End Region

    Public Property Project() As Project_Class
        Get
            Project = wProject
        End Get
        Set(ByVal value As Project_Class)
            wProject = value
        End Set
    End Property

    Dim wThread As Thread
#Region "Public"
    Dim pvIsPlaying As Boolean
    Public ReadOnly Property IsPlaying() As Boolean
        Get
            IsPlaying = pvIsPlaying
        End Get
    End Property
    ''' <summary>
    ''' When set, the player thread clicks one bar of count-in before the clock starts.
    ''' </summary>
    Public DoCount As Boolean

    Public Midi As Midi_Class
    Public ChannelID_Drums As Integer
    Public ChannelID_Bass As Integer
    Public ChannelID_Guitar As Integer
    ''' <summary>
    ''' True while the bass and guitar channels locked in the constructor still need unlocking.
    ''' </summary>
    Dim pvFreeChannels As Boolean

    ''' <summary>
    ''' End of the last event in the list (its BeatPos plus Length); used for looping, repeat
    ''' offsets and export progress.
    ''' </summary>
    Dim ProjectLengthBEATS As Double
    Public Repeat As Boolean

    ''' <summary>
    ''' Stops any running playback first, because the streams and cursors are about to be replaced.
    ''' </summary>
    Public Sub Init()
        If pvIsPlaying Then
            [Stop]()
        End If

        wEvents = wProject.EventList
        Repeat = wProject.Repeat

        '_Render channels
        ChannelsData(chnDrums) = Render_DrumsChannel()
        ' Drums are rendered first because the bass renderer is handed the finished drums
        ' collection.
        ChannelsData(chnBass) = Render_BassChannel(ChannelsData(chnDrums))
        ChannelsData(chnGuitar) = Render_GuitarChannel()

        '_Set patches
        SetChannelsPatch()

        '_Set Volume
        SetChannelsVolume()

        '_Set Drums Compression
        SetDrumsCompression()

        '_Set Reverb
        SetChannelsReverb()

        '_Activate Guitar Stream
        Dim Guitar_ChannelN As Integer = Midi.GetChannelN(ChannelID_Guitar)
        ' A channel number of zero is treated as having no guitar channel, so no stream is
        ' activated.
        If Guitar_ChannelN <> 0 Then
            Midi.SynthOBJ.ChannelActiveSTREAM(Guitar_ChannelN) = True
        End If

        '_Reset Active Notes
        Dim Upper = ActiveNotes.GetUpperBound(0) + 1
        ' Upper is 6 rows, so 6 × 128 = 768 flags are cleared, which is the whole array.
        Array.Clear(ActiveNotes, 0, 128 * Upper)

        '_BPM - Tempo
        Clock.BPM = CSng(wProject.BPM)

        pvGetProjectLength()
    End Sub
#End Region

    ''' <summary>
    ''' Re-renders all streams during playback while keeping the current beat; it does nothing when
    ''' stopped, since Init renders again before the next start.
    ''' </summary>
    Public Sub ProjectChanged(ByVal Render As Boolean)
        If ChannelsData Is Nothing Or IsPlaying = False Then
            Exit Sub
        End If

        SyncLock threadLock
            Dim CurBeatTmp As Double
            ' The beat is captured before pausing so that Seek can place the new cursors at the
            ' same position.
            CurBeatTmp = Clock.CurTime
            Clock.Pause()

            ChannelsData(chnDrums) = Render_DrumsChannel()
            ChannelsData(chnBass) = Render_BassChannel(ChannelsData(chnDrums))
            ChannelsData(chnGuitar) = Render_GuitarChannel()

            ' Seek takes threadLock again; Monitor locks are re-entrant on the same thread, so
            ' this does not block.
            Seek(CurBeatTmp)

            ' With Render set, bass and guitar are silenced and their still-held notes are
            ' restarted from the new streams, so chords changed under the playhead sound at once;
            ' drums are left alone.
            If Render Then
                Dim Upper = ActiveNotes.GetUpperBound(0) + 1
                Array.Clear(ActiveNotes, 0, 128 * Upper)
                Midi.msgChannelAllNotesOff(ChannelID_Bass)
                Midi.msgChannelAllNotesOff(ChannelID_Guitar)

                PlayPreviousEvents(chnBass)
                PlayPreviousEvents(chnGuitar)
            End If

            pvGetProjectLength()

            ' The clock restarts only once the cursors and the length match the new streams.
            Clock.Start()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Play previous n number of events. due to beatN changes
    ''' </summary>
    ''' <param name="ChannelI">Channel Index</param>
    ''' <param name="StepsBack">Number of events to look back</param>
    Private Sub PlayPreviousEvents(ByVal ChannelI As Integer, Optional ByVal StepsBack As Integer = 20)
        ' Cursor set by the preceding Seek: the index of the first event at or after the current
        ' beat. Zero means nothing lies before the playhead.
        Dim Channel = ChannelsDataI(ChannelI)
        If Channel <= 0 Then
            Exit Sub
        End If

        ' The scanned window is the StepsBack events ending at the cursor, clamped to valid
        ' indices; for example, cursor 5 with 20 steps back scans events 0 to 5.
        Dim Channel_MaxReadI = util_Class.FixBound(Channel, 0, ChannelsData(ChannelI).TotalEvents - 1)
        Dim Channel_MinReadI = util_Class.FixBound(Channel - StepsBack, 0, ChannelsData(ChannelI).TotalEvents - 1)

        ' This local array hides the ActiveNotes field. It maps each note number to its event
        ' index plus 1000, so that event 0 can be told apart from an empty slot (0).
        Dim ActiveNotes() As Integer
        ReDim ActiveNotes(127)

        Dim CurBeatN As Double = Clock.CurTime

        '_Fetch Playing notes (buffer).
        For i = Channel_MinReadI To Channel_MaxReadI
            Dim evt = ChannelsData(ChannelI).GetEventSTRUCT(i)
            ' Only events strictly before the playhead count. A later note-on for the same note
            ' overwrites an earlier one, and a zero-velocity event clears it.
            If evt.BeatN < CurBeatN Then
                If evt.Vol > 0 Then
                    'Insert event index
                    ActiveNotes(evt.Note) = i + 1000
                Else

                    'Remove event
                    ActiveNotes(evt.Note) = 0
                End If
            End If
        Next

        '_Play "playing" notes. (statistically)
        For i = 12 To 120
            ' Notes below 12 and above 120 are never restarted.
            If ActiveNotes(i) > 0 Then
                Dim evt = ChannelsData(ChannelI).GetEventSTRUCT(ActiveNotes(i) - 1000)
                Dim TimeDifference As Double = CurBeatN - evt.BeatN

                ' Notes started 12 or more beats ago are skipped. For the rest, the clock converts
                ' the elapsed beats to seconds, and the value is passed in milliseconds so
                ' msgPrevNoteOn can resume the note partway.
                If TimeDifference < 12 Then
                    Midi.msgPrevNoteOn(evt.Channel, evt.Note, evt.Vol, CInt(Clock.Util_BeatsToSecs(TimeDifference) * 1000))
                End If
            End If
        Next
    End Sub

    Private Sub pvGetProjectLength()
        ProjectLengthBEATS = 0
        If wEvents.Count > 0 Then
            ' Only the last event in the list is used: BeatPos 28 with Length 4 gives 32 beats,
            ' and an empty list gives 0.
            ProjectLengthBEATS = wEvents(wEvents.Count - 1).Length + wEvents(wEvents.Count - 1).BeatPos
        End If
    End Sub

#Region "Setting MIDI"
    Public Sub SetChannelsVolume()
        If wProject Is Nothing = False Then
            ' Project volumes are scaled by 1.27 into the MIDI 0–127 range: 100 gives 127, and 50
            ' gives 63.5, which CInt rounds to 64.
            Midi.SetChannelVol(ChannelID_Guitar, CInt(wProject.GuitarSettings.Volume * 1.27))
            Midi.SetChannelVol(ChannelID_Bass, CInt(wProject.BassSettings.Volume * 1.27))
            Midi.SetChannelVol(ChannelID_Drums, CInt(wProject.DrumsSettings.Volume * 1.27))
        End If
    End Sub

    Public Sub SetChannelsReverb()
        If wProject Is Nothing = False Then
            Dim DXFXOBJ As Integer
            Dim RVBSetting As BASS_DX8_REVERB

            ' These two values and the zero input gain are shared by guitar and drums; only the
            ' mix level differs between them.
            RVBSetting.fHighFreqRTRatio = 0.001!
            RVBSetting.fReverbTime = 1000!

            '_Guitar Reverb
            RVBSetting.fInGain = 0
            ' The 0–100 reverb level maps linearly onto -36 to 0 dB of mix: 0 gives -36, 50 gives
            ' -18 and 100 gives 0.
            RVBSetting.fReverbMix = -36 + (wProject.GuitarSettings.ReverbLevel / 100 * 36)

            Dim ChannelStrmHandle As Integer = Midi.GetChannel_StreamHandle(ChannelID_Guitar)
            ' A zero stream handle or a zero effect handle means nothing is applied to that
            ' channel.
            If ChannelStrmHandle Then
                DXFXOBJ = BassFX_Manager.ChannelSetFX(ChannelStrmHandle, 8, CrashHitVol)
                If DXFXOBJ Then
                    BASS_FXSetParameters(DXFXOBJ, RVBSetting)
                End If
            End If

            '_Drums Reverb
            RVBSetting.fReverbMix = -36 + (wProject.DrumsSettings.ReverbLevel / 100 * 36)

            ' RVBSetting is reused, so only fReverbMix changes for the drums.
            ChannelStrmHandle = Midi.GetChannel_StreamHandle(ChannelID_Drums)
            If ChannelStrmHandle Then
                DXFXOBJ = BassFX_Manager.ChannelSetFX(ChannelStrmHandle, 8, CrashHitVol)
                If DXFXOBJ Then
                    BASS_FXSetParameters(DXFXOBJ, RVBSetting)
                End If
            End If
        End If
    End Sub

    Public Sub SetDrumsCompression()
        If wProject Is Nothing = False Then
            Dim ChannelStrmHandle As Integer = Midi.GetChannel_StreamHandle(ChannelID_Drums)

            ' With compression on, a compressor with fixed settings is attached to the drums
            ' stream; with it off, the effect of the same type (1) is removed, so changing the
            ' setting and calling this again switches it while playing.
            If wProject.DrumsSettings.CompressSound Then
                Dim COMPSetting As BASS_DX8_COMPRESSOR
                With COMPSetting
                    .fAttack = 5
                    .fGain = 6
                    .fPredelay = 2
                    .fRatio = 2
                    .fThreshold = -32
                End With

                If ChannelStrmHandle Then
                    Dim DXFXOBJ As Integer = BassFX_Manager.ChannelSetFX(ChannelStrmHandle, 1, 50)
                    If DXFXOBJ Then
                        BASS_FXSetParameters(DXFXOBJ, COMPSetting)
                    End If
                End If
            Else
                If ChannelStrmHandle Then
                    BassFX_Manager.RemoveFX(ChannelStrmHandle, 1)
                End If
            End If
        End If
    End Sub

    Public Sub SetChannelsPatch()
        If wProject Is Nothing = False Then
            '_Bass Patch
            Dim tmpInstID As Integer
            With wProject.BassSettings
                ' The instrument is looked up from the user's bank, patch and DLS file, and the
                ' returned ID is then bound to the locked channel.
                tmpInstID = Midi.SynthOBJ.GetInstrument_ID_byPatchN(.PatchBank, .PatchN, False, .DLSFile, False)
            End With

            Midi.SetChannelPatch(ChannelID_Bass, tmpInstID)

            '_Guitar Patch
            With wProject.GuitarSettings
                tmpInstID = Midi.SynthOBJ.GetInstrument_ID_byPatchN(.PatchBank, .PatchN, False, .DLSFile, False)
            End With
            Midi.SetChannelPatch(ChannelID_Guitar, tmpInstID)

            '_Drums Patch
            tmpInstID = Midi.SynthOBJ.GetInstrument_ID_byPatchN(Integer.MinValue, 70, True, "", True)
            ' The lookup just above is tried first. If it finds nothing (ID 0), or real samples
            ' are turned off, the kit from patch 0 is used instead.
            If tmpInstID = 0 OrElse wProject.DrumsSettings.UseRealSamples = False Then
                tmpInstID = Midi.SynthOBJ.GetInstrument_ID_byPatchN(Integer.MinValue, 0, True, "", False)
                Midi.SetChannelPatch(ChannelID_Drums, tmpInstID)
            Else
                Midi.SetChannelPatch(ChannelID_Drums, tmpInstID)
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Renders the song offline and feeds 16-bit stereo PCM at 44100 Hz to the WMA encoder; it
    ''' returns False only when the encoder cannot open.
    ''' </summary>
    Public Function ExportToWMA(ByVal FilePath As String, ByVal DoCount As Boolean, ByVal RepeatN As Integer, ByVal BitRate As Integer) As Boolean
        Dim LastArrayUB As Integer

        Dim Encoder_StreamHandle As Integer = BASS_WMA_EncodeOpenFile(44100, 2, 8192, BitRate, FilePath)

        If Encoder_StreamHandle = 0 Then
            Return False
        End If

        Dim ReadBuffer(88200) As Short

        Dim PrevSynth As DLS_Synth = Midi.SynthOBJ
        Dim ExportSynth As DLS_Synth = PrevSynth.Clone

        ' The clone stays in place for the whole export, Init sets patches and effects on it, and
        ' the original synth is put back at the end, so the live one keeps its state.
        Midi.SynthOBJ = ExportSynth

        '_Render Channels.
        Init()

        Dim ClockInvBeatN As Double = 0
        Dim ByteRead As Integer = 0
        ' Sample frames per beat: at 120 BPM, 44100 × 0.5 = 22050.
        Dim RenderRate As Double = 44100 * (60 / wProject.BPM)
        Dim BeatsPBuff As Double = 0

        '_Count In
        If DoCount Then
            Dim HalfBeat, tmpBeat As Double
            HalfBeat = RenderRate
            BeatsPBuff = wProject.BeatsPerBar
            ' Count-in length in frames, one beat per beat of the bar; the buffer must hold twice
            ' as many shorts, because each frame has two.
            LastArrayUB = CInt(BeatsPBuff) * CInt(HalfBeat)
            If LastArrayUB * 2 > ReadBuffer.GetUpperBound(0) Then
                ReDim ReadBuffer(LastArrayUB * 2)
            End If


            ' One click on note 37 per beat, each followed by one beat of synthesized frames.
            For tmpBeat = 0 To BeatsPBuff - 1
                Midi.msgNoteOn(ChannelID_Drums, 37, 110)
                ExportSynth.WriteToBuffer(ReadBuffer, CInt(HalfBeat))
            Next

            ' Byte counts are frames × 4, because there are two channels of two bytes each.
            BASS_ChannelGetData(ExportSynth.BassStreamHandle, ReadBuffer, LastArrayUB * 4)
            BASS_WMA_EncodeWrite(Encoder_StreamHandle, ReadBuffer, LastArrayUB * 4)
        End If

        '_Go Through Every Event.
        ReDim ChannelsDataI(ChannelsData.GetLength(0))

        ' Total beats over all repeats; it is used only to turn the current beat into a progress
        ' percentage.
        Dim FinalClockInvBeatN As Double = RepeatN * ProjectLengthBEATS

        Dim tmpActBeatN As Integer

        For i = 0 To RepeatN - 1
            Array.Clear(ChannelsDataI, 0, ChannelsDataI.GetUpperBound(0))

            ' Each repeat shifts every event by whole project lengths. ByteRead is never reset, so
            ' the audio stays continuous across repeats.
            Dim BeatCOffset As Double = i * ProjectLengthBEATS
            Dim tmpClockBeatN As Double = BeatCOffset
            Dim InvEventBN As Double
            Dim tmpCD As Boolean

            Do
                '_Catch Up
                If (tmpClockBeatN * RenderRate) > ByteRead Then
                    InvEventBN = CInt(tmpClockBeatN * RenderRate) - ByteRead
                    If InvEventBN * 2 > ReadBuffer.GetUpperBound(0) Then
                        ReDim ReadBuffer(CInt(InvEventBN * 2))
                    End If
                    ExportSynth.WriteToBuffer(ReadBuffer, CInt(InvEventBN))

                    ByteRead = CInt(tmpClockBeatN * RenderRate)

                    tmpActBeatN = CInt(InvEventBN * 4)
                    BASS_ChannelGetData(ExportSynth.BassStreamHandle, ReadBuffer, tmpActBeatN)

                    BASS_WMA_EncodeWrite(Encoder_StreamHandle, ReadBuffer, tmpActBeatN)

                    ' Progress example: with 2 repeats of 32 beats, beat 48 reports 75.
                    RaiseEvent Export_UpdateStatus(CInt(tmpClockBeatN / FinalClockInvBeatN * 100))
                End If

                tmpCD = True 'ClockData
                ' Next beat to jump to; it starts at 10000 so that any pending event lowers it.
                Dim tmpNB As Double = 10000
                For Channel = 0 To ChannelsData.GetLength(0) - 1
                    Do While ChannelsDataI(Channel) < ChannelsData(Channel).TotalEvents
                        Dim evt = ChannelsData(Channel).GetEventSTRUCT(ChannelsDataI(Channel))
                        ' Every event due by the current beat is sent. The first later event in a
                        ' stream stops that stream's scan and may become the next target beat.
                        If evt.BeatN + BeatCOffset <= tmpClockBeatN Then
                            Midi.msgNoteOn(evt.Channel, evt.Note, evt.Vol)
                            ChannelsDataI(Channel) += 1
                        Else
                            If evt.BeatN + BeatCOffset < tmpNB Then
                                tmpNB = evt.BeatN + BeatCOffset
                            End If
                            ' The loop continues while any stream still holds events, and it ends
                            ' once every stream is exhausted.
                            tmpCD = False
                            Exit Do
                        End If
                    Loop
                Next

                ' The clock jumps straight to the earliest pending event rather than advancing in
                ' fixed steps.
                tmpClockBeatN = tmpNB
            Loop Until tmpCD

        Next

        '_Silence Checking.
        Dim ClockX As Integer = CInt(RenderRate)
        ' Tail rendering adds up to 10 beats of audio so notes can decay, and it stops early once
        ' a beat is quiet.
        Dim AvgBuffStrength As Integer
        If ClockX * 2 > ReadBuffer.GetUpperBound(0) Then
            ReDim ReadBuffer(ClockX * 2)
        End If

        For i = 1 To 10
            ExportSynth.WriteToBuffer(ReadBuffer, ClockX)

            '_Handle Last Sec.
            BASS_ChannelGetData(ExportSynth.BassStreamHandle, ReadBuffer, ClockX * 4)

            AvgBuffStrength = 0
            ' Averages the absolute value of every other short in the first ClockX shorts, which
            ' is one channel of the first half of the beat; an average below 1024 counts as
            ' silence.
            For buffC = 0 To ClockX Step 2
                AvgBuffStrength += Math.Abs(ReadBuffer(buffC))
            Next
            AvgBuffStrength = AvgBuffStrength \ (ClockX \ 2)

            ' Each tail beat is encoded before the silence test, so the quiet beat that ends the
            ' loop is still written.
            BASS_WMA_EncodeWrite(Encoder_StreamHandle, ReadBuffer, ClockX * 4)

            If AvgBuffStrength < 1024 Then
                Exit For
            End If
        Next

        BASS_WMA_EncodeClose(Encoder_StreamHandle)

        Midi.SynthOBJ = PrevSynth

        Return True
    End Function

    ''' <summary>
    ''' Writes the same three streams as a MIDI file with one track each, placing events at their
    ''' beats shifted by count-in and repeat, and returns the result of saving.
    ''' </summary>
    Public Function ExportToMidi(ByVal FilePath As String, ByVal DoCount As Boolean, ByVal RepeatN As Integer) As Boolean
        Init()

        Dim MidiData As New MidiFileWritterClass(CSng(wProject.BPM))

        '_Count In
        Dim CountInLen As Double = 0
        If DoCount Then
            CountInLen = wProject.BeatsPerBar
        End If

        For Channel As Integer = 0 To ChannelsData.GetLength(0) - 1
            MidiData.AddNewTrack()

            '_Bass / Guitar / Drums Patch.
            Dim XTrack As MidiFileWritterClass.TrackWriterClass = MidiData.CurrentTrack
            ' Bass and guitar use their stream index (1 and 2) as the MIDI channel. Drums move to
            ' channel 9, the General MIDI percussion channel in zero-based numbering.
            Dim XNewChannel As Integer = Channel

            Select Case Channel
                Case chnBass
                    With wProject.BassSettings
                        XTrack.wBankChange(0, Channel, .PatchBank, True)
                        XTrack.wPatchChange(0, Channel, .PatchN, False)
                        XTrack.wVolume(0, Channel, CInt(.Volume * 1.27), False)
                    End With
                Case chnGuitar
                    With wProject.GuitarSettings
                        XTrack.wBankChange(0, Channel, .PatchBank, True)
                        XTrack.wPatchChange(0, Channel, .PatchN, False)
                        XTrack.wVolume(0, Channel, CInt(.Volume * 1.27), False)
                    End With
                Case chnDrums
                    With wProject.DrumsSettings
                        XTrack.wVolume(0, 9, CInt(.Volume * 1.27), False)
                    End With
                    XNewChannel = 9

                    If DoCount Then
                        Dim i As Double
                        ' The count-in puts one note-37 click on each beat from 0 to BeatsPerBar -
                        ' 1, on the drums track only.
                        For i = 0 To CountInLen - 1
                            XTrack.wNoteOn(i, XNewChannel, 37, 110, False)
                        Next
                    End If
            End Select

            For rc As Integer = 0 To RepeatN - 1
                ' Offset for this repeat: with a 32-beat project, a 4-beat count-in and rc = 1,
                ' events land at their own beat plus 36.
                Dim tmpBN As Double = ProjectLengthBEATS * rc + CountInLen

                Dim i As Integer
                For i = 0 To ChannelsData(Channel).TotalEvents - 1
                    Dim evt = ChannelsData(Channel).GetEventSTRUCT(i)
                    ' Zero-velocity events become note-offs.
                    If evt.Vol > 0 Then
                        XTrack.wNoteOn(evt.BeatN + tmpBN, XNewChannel, evt.Note, evt.Vol, False)
                    Else
                        XTrack.wNoteOff(evt.BeatN + tmpBN, XNewChannel, evt.Note, CrashHitVol, False)
                    End If
                Next
            Next

            ' Progress is reported per finished track, so three tracks give 33, 67 and 100.
            RaiseEvent Export_UpdateStatus(CInt((Channel + 1) / ChannelsData.GetLength(0) * 100))
        Next

        MidiData.Filename = FilePath
        Return MidiData.SaveToFile()
    End Function

#Region "Player"
    ''' <summary>
    ''' Starts the player thread from the clock's current time, and -1 means play to the end. The
    ''' call is ignored while already playing, while an earlier thread has not yet cleared wThread,
    ''' or when the project has no events.
    ''' </summary>
    Public Sub Play(Optional ByVal EndBeatN As Double = -1)
        Playback_EndBeatN = EndBeatN
        If pvIsPlaying Or wThread Is Nothing = False Or wProject.EventList.Count = 0 Then
            Exit Sub
        End If

        Clock.Start()

        pvIsPlaying = True
        wThread = New Thread(AddressOf PlayerThreadPROC)
        wThread.Start()

        RaiseEvent Playback_Started()
    End Sub

    ''' <summary>
    ''' Clearing pvIsPlaying makes the thread leave its loop, mute all notes and raise
    ''' Playback_Ended; Join waits at most 2 seconds for this.
    ''' </summary>
    Public Sub [Stop]()
        If pvIsPlaying Then
            Clock.Pause()

            pvIsPlaying = False
            wThread.Join(2000)
        End If
    End Sub

    Public Sub MuteAllNotes()
        Midi.msgChannelAllNotesOff(ChannelID_Bass)
        Midi.msgChannelAllNotesOff(ChannelID_Guitar)
        Midi.msgChannelAllNotesOff(ChannelID_Drums)
    End Sub

    ''' <summary>
    ''' Moves the clock to BeatN and sets each stream's cursor to its first event at or after that
    ''' beat, so earlier events are not replayed; events at 0, 1 and 2 with BeatN 1.5 give cursor 2.
    ''' If no event qualifies, the cursor ends at TotalEvents and that stream stays silent.
    ''' </summary>
    Public Sub Seek(ByVal BeatN As Double)
        SyncLock threadLock
            Dim tmpChannel, tmpI As Integer
            ReDim ChannelsDataI(ChannelsData.GetLength(0))

            Clock.SetTime(BeatN)

            For tmpChannel = 0 To ChannelsData.GetLength(0) - 1
                If ChannelsData(tmpChannel) Is Nothing Then
                    ' Raised when Init has never filled this stream.
                    Throw New Exception("No render data, Call Init first")
                End If

                For tmpI = 0 To ChannelsData(tmpChannel).TotalEvents - 1
                    If ChannelsData(tmpChannel).GetEventSTRUCT(tmpI).BeatN >= BeatN Then
                        Exit For
                    End If
                Next

                ChannelsDataI(tmpChannel) = tmpI
            Next
        End SyncLock
    End Sub

    Private Function Render_GuitarChannel() As MidiEventsCollection
        ' One renderer is reused for every event, and each call appends that event's guitar notes
        ' to the same collection in event order.
        Dim GTR_Render As New MB_GuitarRenderer With {.Settings = wProject.GuitarSettings}
        Dim out As New MidiEventsCollection

        Dim i As Integer
        For i = 0 To wEvents.Count - 1
            GTR_Render.Event = wEvents(i)
            GTR_Render.Render(ChannelID_Guitar, True, out)
        Next

        Return out
    End Function

    Private Function Render_BassChannel(ByVal DrumsCol As MidiEventsCollection) As MidiEventsCollection
        ' Works like the guitar, except that each event's bass is rendered with the finished drums
        ' collection as an extra input.
        Dim BSS_Render As New MB_BassRenderer With {.Settings = wProject.BassSettings}
        Dim out As New MidiEventsCollection

        Dim i As Integer
        For i = 0 To wEvents.Count - 1
            BSS_Render.Event = wEvents(i)
            BSS_Render.Render(ChannelID_Bass, True, DrumsCol, out)
        Next

        Return out
    End Function

    Private Function Render_DrumsChannel() As MidiEventsCollection
        ' Drums are built in runs. A run starts at an event naming a new pattern and lasts until
        ' the next event that changes pattern or uses a custom pattern, and it is rendered as one
        ' block from the event that began it; crash notes are merged in afterwards.
        Dim DRM_Render As New MB_DrumsRenderer With {.Settings = wProject.DrumsSettings}

        '_Render Drums patterns with volume settings.
        Dim DrumsOUTCol As New MidiEventsCollection
        Dim i As Integer = 0
        ' Pattern of the current run. DrumsLastPatternI is the event where the run starts, and
        ' DrumsLastPatternPulseI is the event whose pattern the run plays.
        Dim DrumsPattern As String = ""
        Dim DrumsLastPatternI As Integer = 0
        Dim DrumsLastPatternPulseI As Integer = 0
        For i = 0 To wEvents.Count - 1
            If wEvents(i).UseCustom_DrumPattern OrElse (wEvents(i).DrumsPattern <> DrumsPattern And wEvents(i).DrumsPattern <> "") Then

                '_Render Sequence
                If DrumsLastPatternI <> i Then
                    DRM_Render.Event = wEvents(DrumsLastPatternPulseI)
                    ' Skipped when the run is empty, as at the first event or right after a custom
                    ' event; otherwise the run spans from its start event's beat to the current
                    ' event's beat.
                    DRM_Render.Render(ChannelID_Drums, wEvents(DrumsLastPatternI).BeatPos, DrumsOUTCol, wEvents(i).BeatPos - wEvents(DrumsLastPatternI).BeatPos)
                End If

                If wEvents(i).UseCustom_DrumPattern Then
                    DRM_Render.Event = wEvents(i)
                    DRM_Render.Render(ChannelID_Drums, -1, DrumsOUTCol, wEvents(i).Length)
                    ' The next run starts after this event and still plays the pattern event from
                    ' before it, so the earlier pattern resumes; DrumsPattern is left unchanged.
                    DrumsLastPatternI = i + 1
                Else
                    If wEvents(i).DrumsPattern <> "" Then
                        DrumsPattern = wEvents(i).DrumsPattern
                        DrumsLastPatternI = i
                        DrumsLastPatternPulseI = i
                    End If
                End If
            End If
        Next

        '_Render last sequence (if any)
        If i > 0 AndAlso wEvents(i - 1).UseCustom_DrumPattern = False Then
            ' After the loop, i equals wEvents.Count. The final run reaches the end of the last
            ' event, unless that event used a custom pattern and was already rendered.
            DRM_Render.Event = wEvents(DrumsLastPatternPulseI)

            DRM_Render.Render(ChannelID_Drums, wEvents(DrumsLastPatternI).BeatPos, DrumsOUTCol, wEvents(i - 1).BeatPos - wEvents(DrumsLastPatternI).BeatPos + wEvents(i - 1).Length)
        End If

        '_Writes to the output array with CrashHits
        Dim Drums_FinalCol As New MidiEventsCollection
        Dim Drums_CrashPI As Integer
        ' Index of the next event marked CrashHit; a value of wEvents.Count means none remain.
        Drums_CrashPI = utilDrums_GetNextEvent_With_CrashHit(0)

        For i = 0 To DrumsOUTCol.TotalEvents - 1
            Dim EvtSTRUCTX = DrumsOUTCol.GetEventSTRUCT(i)
            If Drums_CrashPI < wEvents.Count Then
                ' A crash note goes in before the first rendered event lying strictly after that
                ' event's BeatPos, so notes on the same beat come first; the search then moves on
                ' to the next crash event.
                If EvtSTRUCTX.BeatN > wEvents(Drums_CrashPI).BeatPos Then
                    Drums_FinalCol.AddEvent(ChannelID_Drums, wEvents(Drums_CrashPI).BeatPos, CrashHitN, CrashHitVol)
                    Drums_CrashPI = utilDrums_GetNextEvent_With_CrashHit(Drums_CrashPI + 1)
                End If
            End If
            Drums_FinalCol.AddEventStruct(EvtSTRUCTX)
        Next

        ' A crash that falls after every rendered drum note is appended at the end.
        If Drums_CrashPI < wEvents.Count Then
            Drums_FinalCol.AddEvent(ChannelID_Drums, wEvents(Drums_CrashPI).BeatPos, CrashHitN, CrashHitVol)
        End If

        Return Drums_FinalCol
    End Function

    ''' <summary>
    ''' Returns the first index from startI with CrashHit set. If there is none, it returns
    ''' wEvents.Count, or startI itself when startI is already past the end.
    ''' </summary>
    Private Function utilDrums_GetNextEvent_With_CrashHit(ByVal startI As Integer) As Integer
        Dim i As Integer
        For i = startI To wEvents.Count - 1
            If wEvents(i).CrashHit Then
                Return i
            End If
        Next
        Return i
    End Function

    ''' <summary>
    ''' With RequestChannels, the bass and guitar channel IDs are obtained through LockChannel on
    ''' the given Midi object, and pvFreeChannels records that they must be returned. Without it,
    ''' nothing is locked and the Midi field stays unset.
    ''' </summary>
    Public Sub New(ByVal RequestChannels As Boolean, Optional ByVal Midi As Midi_Class = Nothing)
        If RequestChannels Then
            Me.Midi = Midi
            '_Bass Channel Lock
            Midi.LockChannel(ChannelID_Bass, -1)

            '_Guitar Channel Lock
            Midi.LockChannel(ChannelID_Guitar, -1)

            pvFreeChannels = True

            '_Drums Channel Lock
            ChannelID_Drums = Midi_Class.PercussionChannelID
        End If
    End Sub

    ''' <summary>
    ''' Gives back the two channels New locked, so the next player can lock them.
    ''' </summary>
    Public Sub FreeChannels()
        ' The flag turns a second call into a no-op, so the channels are unlocked only once.
        If pvFreeChannels Then
            Midi.UnLockChannel(ChannelID_Bass)
            Midi.UnLockChannel(ChannelID_Guitar)
            pvFreeChannels = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on the player thread until pvIsPlaying is cleared: by Stop, by passing EndBeatN, or by
    ''' running out of events without Repeat.
    ''' </summary>
    Private Sub PlayerThreadPROC()
        If DoCount Then
            Clock.Pause()
            ' Milliseconds per beat, for example 500 at 120 BPM.
            Dim half_barBEATS As Integer = CInt(60000 / Project.BPM)
            Dim cur_barBEAT As Integer
            Dim last_barTICKS As Integer

            Do While pvIsPlaying And cur_barBEAT <= Project.BeatsPerBar
                ' last_barTICKS starts at 0, so the first click sounds at once; later clicks
                ' follow one beat apart, polled every 10 ms.
                If Environment.TickCount - last_barTICKS >= half_barBEATS Then
                    ' The extra pass at cur_barBEAT = BeatsPerBar is a silent beat, so the music
                    ' starts one beat after the last click.
                    If cur_barBEAT <> Project.BeatsPerBar Then
                        Midi.msgNoteOn(Midi_Class.PercussionChannelID, 37, 110)
                    End If
                    cur_barBEAT += 1
                    last_barTICKS = Environment.TickCount
                End If
                Thread.Sleep(10)
            Loop

            Clock.Start()
        End If

        Do While pvIsPlaying
            ' The whole scan holds threadLock, so Seek and ProjectChanged wait until it finishes.
            SyncLock threadLock
                If Playback_EndBeatN <> -1 AndAlso Clock.CurTime > Playback_EndBeatN Then
                    pvIsPlaying = False
                Else
                    Dim tmp_ClockData As Boolean = True 'Is there any events in ChannelsData.? > current clock
                    Dim tmpChannel As Integer
                    For tmpChannel = 0 To ChannelsData.GetLength(0) - 1
                        Do While ChannelsDataI(tmpChannel) < ChannelsData(tmpChannel).TotalEvents
                            Dim evt = ChannelsData(tmpChannel).GetEventSTRUCT(ChannelsDataI(tmpChannel))
                            ' Sends every event due by the current clock time, and ActiveNotes
                            ' follows each stream's note state.
                            If evt.BeatN <= Clock.CurTime Then
                                Midi.msgNoteOn(evt.Channel, evt.Note, evt.Vol)
                                If evt.Vol > 0 Then
                                    ActiveNotes(tmpChannel, evt.Note) = True
                                Else
                                    ActiveNotes(tmpChannel, evt.Note) = False
                                End If
                                ChannelsDataI(tmpChannel) += 1
                            Else
                                tmp_ClockData = False
                                Exit Do
                            End If
                        Loop
                    Next

                    ' True only when every stream's cursor has passed its last event.
                    If tmp_ClockData Then
                        'Playback end reached here.
                        If Repeat And Playback_EndBeatN = -1 Then
                            'Repeat
                            Array.Clear(ChannelsDataI, 0, ChannelsDataI.GetUpperBound(0))
                            ' Restarts at the beat the clock would have reached in the next loop.
                            ' With a 32-beat project, clock 31.5 becomes -0.5 (half a beat before
                            ' the first events), and 32.3 becomes 0.3.
                            Clock.SetTime(-(ProjectLengthBEATS - Clock.CurTime))
                        Else
                            'Stop playing
                            pvIsPlaying = False
                        End If
                    End If
                End If
            End SyncLock
            ' The short sleep between scans sets the timing resolution of playback.
            Thread.Sleep(2)
        Loop

        MuteAllNotes()
        RaiseEvent Playback_Ended()
        ' Clearing wThread lets Play start a new thread.
        wThread = Nothing
    End Sub
#End Region

End Class

''' <summary>
''' Holds an event together with a chord string; the class has no behaviour of its own.
''' </summary>
Public Class Extra_Pars
    Public DestObj As Event_Class
    Public NewChordString As String
End Class
End Namespace
