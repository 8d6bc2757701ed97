Imports System.Threading

Namespace DLS
    ''' <summary>
    ''' Software synthesizer: plays the instruments of the loaded DLS files on MIDI channels, one
    ''' BASS push stream per channel fed by a render thread, or one decode stream for export.
    ''' </summary>
    Public Class DLS_Synth

        ''' <summary>
        ''' NoSound loads instruments without sample data and starts no voices.
        ''' AutoSeparateStreamPerChannel gives each channel its own playing push stream, topped up
        ''' by the render thread. SingleDecodeStream has no thread and renders only when
        ''' WriteToBuffer is called.
        ''' </summary>
        Public Enum SynthMode_ENUM
            NoSound
            AutoSeparateStreamPerChannel
            SingleDecodeStream
        End Enum

        ''' <summary>
        ''' Filled by GetInstrument_INFO; DLS_FileName is the file name with extension but without
        ''' folder.
        ''' </summary>
        Public Structure InstrumentList_Struct
            Dim DLS_FileName As String
            Dim DLS_MidiBankN As Integer
            Dim DLS_MidiInstrumentN As Integer
        End Structure

        ''' <summary>
        ''' Every per-sample rate in a voice, the envelope steps and the pitch step, is computed
        ''' against this rate, so the streams are created at it too.
        ''' </summary>
        Private Const OutputRate As Integer = 44100
        ''' <summary>
        ''' The render thread adds 10 ms blocks until about 60 ms are queued on each stream.
        ''' </summary>
        Private Const BlockFrames As Integer = 441
        ''' <summary>
        ''' 441 frames × 4 bytes per stereo 16-bit frame × 6 blocks = 10584 bytes.
        ''' </summary>
        Private Const QueuedBytes As Integer = 441 * 4 * 6
        ''' <summary>
        ''' ReleaseStep never exceeds 1 / 441, so a full-level voice takes at least 441 samples to
        ''' fade.
        ''' </summary>
        Private Const MinReleaseTime As Double = 0.01

        ''' <summary>
        ''' Volume and Pan use the MIDI range 0 to 127, with 64 as center; StreamHandle 0 means the
        ''' channel has no stream yet.
        ''' </summary>
        Private Class Channel_Class
            Public Instrument As DLS_Instrument
            Public Volume As Integer = 100
            Public Pan As Integer = 64
            Public StreamHandle As Integer
            Public StreamActive As Boolean
        End Class

        ''' <summary>
        ''' One sounding note: the sample of one region, played at a pitch step and shaped by an
        ''' attack, decay, sustain and release envelope.
        ''' </summary>
        Private Class Voice_Class
            Public ChannelN As Integer
            Public NoteN As Integer
            Public OwnerID As Integer
            Public OneShot As Boolean
            Public Data() As Short
            ''' <summary>
            ''' Starts on the first real sample, after the 3 zero samples, so Data(i - 1) is valid
            ''' from the first call.
            ''' </summary>
            Public Pos As Double = 3
            Public PosStep As Double
            ''' <summary>
            ''' Set 6 below the array length. A non-looping voice finishes once Pos reaches it,
            ''' which keeps the reads at i + 1 and i + 2 inside Data.
            ''' </summary>
            Public DataEnd As Integer
            Public LoopStart As Integer
            ''' <summary>
            ''' LoopEnd 0 means the sample plays once.
            ''' </summary>
            Public LoopEnd As Integer
            Public Gain As Single

            'EG1: 0 attack, 1 decay, 2 sustain, 3 release
            Public EnvStage As Integer
            ''' <summary>
            ''' Envelope gain from 0 to 1, applied to each output sample; it starts at 0 in the
            ''' attack stage.
            ''' </summary>
            Public EnvLevel As Double
            Public AttackStep As Double
            Public DecayStep As Double
            ''' <summary>
            ''' Default 1: without a sustain connection the decay stage ends at once at full level,
            ''' and the note holds there until released.
            ''' </summary>
            Public SustainLevel As Double = 1
            Public ReleaseStep As Double
            ''' <summary>
            ''' Set when the envelope reaches 0 after the attack, or when a one-pass sample runs
            ''' out; pvRender then drops the voice.
            ''' </summary>
            Public Finished As Boolean

            ''' <summary>
            ''' Uses only connections with neither source nor control, i.e. fixed values; when a
            ''' destination appears twice, the last one wins. With art Nothing the voice starts at
            ''' full level, decays in 1 ms to the default sustain of 1 and releases in 10 ms.
            ''' </summary>
            Public Sub SetEnvelope(ByVal art As Art1_Class)
                Dim tmpAttack As Double = 0
                Dim tmpDecay As Double = 0
                Dim tmpRelease As Double = 0
                If art IsNot Nothing Then
                    For i As Integer = 1 To art.cConnectionBlocks
                        With art.Connections(i)
                            If .usSource = art1_Sources.CONN_SRC_NONE And .usControl = art1_Sources.CONN_SRC_NONE Then
                                Select Case .usDestination
                                    Case art1_Destinations.CONN_DST_EG1_ATTACKTIME
                                        tmpAttack = TimeCents(.lScale)
                                    Case art1_Destinations.CONN_DST_EG1_DECAYTIME
                                        tmpDecay = TimeCents(.lScale)
                                    Case art1_Destinations.CONN_DST_EG1_SUSTAINLEVEL
                                        ' lScale / 65536 is read as thousandths of full level, so
                                        ' 500 × 65536 gives 0.5; the result is kept within 0 to 1.
                                        SustainLevel = Math.Min(Math.Max(.lScale / 65536 / 1000, 0), 1)
                                    Case art1_Destinations.CONN_DST_EG1_RELEASETIME
                                        tmpRelease = TimeCents(.lScale)
                                End Select
                            End If
                        End With
                    Next
                End If

                ' A zero attack (no connection, or the Integer.MinValue time) skips stage 0 and
                ' starts at full level. Example: a 0.5 s attack gives a step of 1 / 22050, so the
                ' voice reaches full level after 22050 samples.
                If tmpAttack > 0 Then
                    AttackStep = 1 / (tmpAttack * OutputRate)
                Else
                    EnvLevel = 1
                    EnvStage = 1
                End If
                ' Decay and release times run from full level down to silence.
                DecayStep = 1 / (Math.Max(tmpDecay, 0.001) * OutputRate)
                ' A 0.2 s release gives a step of 1 / 8820, so a full-level voice is silent after
                ' 8820 samples. The fade starts from the current level, so a quieter voice ends
                ' sooner.
                ReleaseStep = 1 / (Math.Max(tmpRelease, MinReleaseTime) * OutputRate)
            End Sub

            ''' <summary>
            ''' Converts time cents scaled by 65536 to seconds: 0 gives 1 s and -1200 × 65536 gives
            ''' 0.5 s. Integer.MinValue is taken as zero time.
            ''' </summary>
            Private Shared Function TimeCents(ByVal Value As Integer) As Double
                If Value = Integer.MinValue Then Return 0
                Return 2 ^ (Value / (1200 * 65536.0))
            End Function

            ''' <summary>
            ''' Can be called in any stage; the fade starts from the current EnvLevel, even
            ''' mid-attack.
            ''' </summary>
            Public Sub Release()
                EnvStage = 3
            End Sub

            ''' <summary>
            ''' Reads past the loop end wrap back by the loop length, so interpolation near the loop
            ''' end uses the samples after LoopStart. With LoopStart 100 and LoopEnd 200, index 201
            ''' reads 101.
            ''' </summary>
            Private Function DataAt(ByVal Index As Integer) As Short
                If LoopEnd > 0 AndAlso Index >= LoopEnd Then Index -= LoopEnd - LoopStart
                Return Data(Index)
            End Function

            ''' <summary>
            ''' Produces one output sample, then advances the envelope and the position; pvRender
            ''' stops calling once Finished is True.
            ''' </summary>
            Public Function NextSample() As Single
                ' 4-point interpolation; the sample data has 3 zero samples before it.
                Dim i As Integer = CInt(Math.Floor(Pos))
                Dim t As Double = Pos - i
                Dim y0 As Double = Data(i - 1)
                Dim y1 As Double = Data(i)
                Dim y2 As Double = DataAt(i + 1)
                Dim y3 As Double = DataAt(i + 2)
                ' Catmull-Rom cubic through y0 to y3: t = 0 returns y1 exactly and t = 1 returns
                ' y2.
                Dim tmpValue As Double = y1 + 0.5 * t * (y2 - y0 + t * (2 * y0 - 5 * y1 + 4 * y2 - y3 + t * (3 * (y1 - y2) + y3 - y0)))

                Select Case EnvStage
                    Case 0
                        EnvLevel += AttackStep
                        If EnvLevel >= 1 Then
                            EnvLevel = 1
                            EnvStage = 1
                        End If
                    Case 1
                        EnvLevel -= DecayStep
                        If EnvLevel <= SustainLevel Then
                            EnvLevel = SustainLevel
                            EnvStage = 2
                        End If
                    Case 3
                        EnvLevel = Math.Max(EnvLevel - ReleaseStep, 0)
                End Select
                ' Stage 0 is excluded because the attack starts at level 0. With a sustain level
                ' of 0, the voice ends once the decay reaches silence.
                If EnvLevel <= 0 AndAlso EnvStage > 0 Then Finished = True

                Pos += PosStep
                ' The While repeats so that a step longer than the loop still lands inside it.
                ' With LoopStart 100 and LoopEnd 150, Pos 149.5 + 2 = 151.5 becomes 101.5.
                If LoopEnd > 0 Then
                    While Pos >= LoopEnd
                        Pos -= LoopEnd - LoopStart
                    End While
                ElseIf Pos >= DataEnd Then
                    Finished = True
                End If

                ' The interpolated value comes from the position before the step and is scaled by
                ' the envelope after it.
                Return CSng(tmpValue * EnvLevel * Gain)
            End Function
        End Class

        Private wMode As SynthMode_ENUM
        ''' <summary>
        ''' Loaded files keyed by their ID as text, in load order, which sets the search order in
        ''' pvFindInstrument.
        ''' </summary>
        Private wDLSList As New Collection
        Private wChannels() As Channel_Class
        Private wVoices As New List(Of Voice_Class)
        ''' <summary>
        ''' Guards wDLSList, wVoices and each channel's instrument and stream state between callers
        ''' and the render thread.
        ''' </summary>
        Private wLock As New Object
        Private wBassStreamHandle As Integer
        Private wRenderThread As Thread
        ''' <summary>
        ''' Set only by StopSynth; the render thread checks it once per pass over the channels.
        ''' </summary>
        Private wEndThread As Boolean

        Public Sub New(ByVal TotalChannels As Integer, ByVal Mode As SynthMode_ENUM)
            wMode = Mode
            ' Channels 0 to TotalChannels: Midi_Class hands out channels 1 to 16.
            ReDim wChannels(TotalChannels)
            For ChannelN As Integer = 0 To TotalChannels
                wChannels(ChannelN) = New Channel_Class
            Next

            If wMode = SynthMode_ENUM.SingleDecodeStream Then
                ' A decode push stream that nothing plays: samples arrive only through
                ' WriteToBuffer and are read through BassStreamHandle. The handle is 0 if creation
                ' fails.
                wBassStreamHandle = BASS_StreamCreate(OutputRate, 2, BASS_STREAM_DECODE, New IntPtr(-1), IntPtr.Zero)
            ElseIf wMode = SynthMode_ENUM.AutoSeparateStreamPerChannel Then
                ' Only per-channel mode has a render thread; as a background thread it does not
                ' keep the process running.
                wRenderThread = New Thread(AddressOf RenderThreadSUB)
                wRenderThread.IsBackground = True
                wRenderThread.Start()
            End If
        End Sub

        ''' <summary>
        ''' 0 outside SingleDecodeStream mode and after StopSynth.
        ''' </summary>
        Public ReadOnly Property BassStreamHandle() As Integer
            Get
                Return wBassStreamHandle
            End Get
        End Property

#Region "DLS files"
        ''' <summary>
        ''' Returns the ID of the loaded file, 0 when it can't be loaded. A file already loaded is
        ''' not loaded again.
        ''' </summary>
        Public Function Open_DLSFile(ByVal FilePath As String) As Integer
            ' Paths compare case-insensitively and in full, so the same file reached through a
            ' different path string loads again.
            SyncLock wLock
                For Each tmpDLS As DLS_Collection_Class In wDLSList
                    If StrComp(tmpDLS.FilePath, FilePath, CompareMethod.Text) = 0 Then Return tmpDLS.ID
                Next
            End SyncLock

            ' Loading runs outside the lock, so the render thread keeps mixing while a file loads;
            ' any exception counts as a failed load.
            Dim tmpNewDLS As New DLS_Collection_Class
            Try
                ' Without sound the samples data is not needed.
                If tmpNewDLS.LoadDLSFile(FilePath, wMode = SynthMode_ENUM.NoSound) = False Then Return 0
            Catch ex As Exception
                Return 0
            End Try

            SyncLock wLock
                wDLSList.Add(tmpNewDLS, CStr(tmpNewDLS.ID))
            End SyncLock
            Return tmpNewDLS.ID
        End Function

        ''' <summary>
        ''' The file's voices are dropped at once rather than released. Channels using its
        ''' instruments stay silent until msgSetInstrument picks another; an unknown ID does
        ''' nothing.
        ''' </summary>
        Public Sub Close_DLSFile(ByVal DLS_ID As Integer)
            SyncLock wLock
                If wDLSList.Contains(CStr(DLS_ID)) = False Then Exit Sub
                wDLSList.Remove(CStr(DLS_ID))
                wVoices.RemoveAll(Function(v) v.OwnerID = DLS_ID)
                For Each tmpChannel As Channel_Class In wChannels
                    If tmpChannel.Instrument IsNot Nothing AndAlso tmpChannel.Instrument.OwnerID = DLS_ID Then tmpChannel.Instrument = Nothing
                Next
            End SyncLock
        End Sub

        Public Function GetDLSList() As Collection
            SyncLock wLock
                Return util_Class.CloneCollection(wDLSList)
            End SyncLock
        End Function

        ''' <summary>
        ''' Instrument ID for bank, program and drum flag, 0 when not found. Without ExactMatch it
        ''' falls back to the other files, then bank 0, then program 0.
        ''' </summary>
        Public Function GetInstrument_ID_byPatchN(ByVal BankN As Integer, ByVal InstrumentN As Integer, ByVal isDrums As Boolean, Optional ByVal DLSFileName As String = "", Optional ByVal ExactMatch As Boolean = False) As Integer
            ' Example without ExactMatch: if bank 8, program 25 is missing from the named file, it
            ' is looked for in any file, then as bank 0 program 25, then bank 0 program 0. For
            ' drums the fallback bank is Integer.MinValue instead of 0.
            Dim tmpInst As DLS_Instrument = pvFindInstrument(BankN, InstrumentN, isDrums, DLSFileName)
            If tmpInst Is Nothing And ExactMatch = False Then
                Dim tmpBank0 As Integer = If(isDrums, Integer.MinValue, 0)
                tmpInst = pvFindInstrument(BankN, InstrumentN, isDrums, "")
                If tmpInst Is Nothing Then tmpInst = pvFindInstrument(tmpBank0, InstrumentN, isDrums, "")
                If tmpInst Is Nothing Then tmpInst = pvFindInstrument(tmpBank0, 0, isDrums, "")
            End If
            If tmpInst Is Nothing Then Return 0
            Return tmpInst.ID
        End Function

        ''' <summary>
        ''' Returns the first match in load order; an empty DLSFileName searches every file.
        ''' </summary>
        Private Function pvFindInstrument(ByVal BankN As Integer, ByVal InstrumentN As Integer, ByVal isDrums As Boolean, ByVal DLSFileName As String) As DLS_Instrument
            SyncLock wLock
                For Each tmpDLS As DLS_Collection_Class In wDLSList
                    ' Files are named by file name; folder and extension don't count.
                    If DLSFileName = "" OrElse StrComp(IO.Path.GetFileNameWithoutExtension(tmpDLS.FilePath), IO.Path.GetFileNameWithoutExtension(DLSFileName), CompareMethod.Text) = 0 Then
                        Dim tmpInst As DLS_Instrument = tmpDLS.GetInstrument_byPatch(InstrumentN, BankN, isDrums)
                        If tmpInst IsNot Nothing Then Return tmpInst
                    End If
                Next
            End SyncLock
            Return Nothing
        End Function

        ''' <summary>
        ''' Also returns the matching file's name, with extension, through DLSFileName.
        ''' </summary>
        Private Function pvGetInstrument(ByVal InstrumentID As Integer, ByRef DLSFileName As String) As DLS_Instrument
            SyncLock wLock
                For Each tmpDLS As DLS_Collection_Class In wDLSList
                    Dim tmpInst As DLS_Instrument = tmpDLS.GetInstrument_byID(InstrumentID)
                    If tmpInst IsNot Nothing Then
                        DLSFileName = IO.Path.GetFileName(tmpDLS.FilePath)
                        Return tmpInst
                    End If
                Next
            End SyncLock
            Return Nothing
        End Function

        ''' <summary>
        ''' Info is left as it was when the ID is unknown.
        ''' </summary>
        Public Function GetInstrument_INFO(ByVal InstrumentID As Integer, ByRef Info As InstrumentList_Struct) As Boolean
            Dim tmpFileName As String = ""
            Dim tmpInst As DLS_Instrument = pvGetInstrument(InstrumentID, tmpFileName)
            If tmpInst Is Nothing Then Return False
            Info.DLS_FileName = tmpFileName
            Info.DLS_MidiBankN = tmpInst.MidiBank
            Info.DLS_MidiInstrumentN = tmpInst.MidiInstrumentN
            Return True
        End Function
#End Region

#Region "Channel messages"
        ''' <summary>
        ''' An unknown ID sets the channel's instrument to Nothing, so new notes there get no voice.
        ''' In per-channel mode it also creates and starts the channel's stream, which is how a
        ''' channel first gets one.
        ''' </summary>
        Public Sub msgSetInstrument(ByVal ChannelN As Integer, ByVal InstrumentID As Integer)
            Dim tmpInst As DLS_Instrument = pvGetInstrument(InstrumentID, "")
            SyncLock wLock
                wChannels(ChannelN).Instrument = tmpInst
                If wMode = SynthMode_ENUM.AutoSeparateStreamPerChannel Then pvStartStream(ChannelN)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Not locked; pvRender reads the new value at its next block. 127 gives a channel gain of
        ''' 1 and 100 about 0.62.
        ''' </summary>
        Public Sub msgSetChannelVolume(ByVal ChannelN As Integer, ByVal Volume As Integer)
            wChannels(ChannelN).Volume = Volume
        End Sub

        ''' <summary>
        ''' 0 sends the channel fully left, 127 fully right.
        ''' </summary>
        Public Sub msgSetChannelPan(ByVal ChannelN As Integer, ByVal Pan As Integer)
            wChannels(ChannelN).Pan = Pan
        End Sub

        Public Sub msgNoteOn(ByVal ChannelN As Integer, ByVal NoteN As Integer, ByVal Velocity As Integer)
            msgPrevNoteOn(ChannelN, NoteN, Velocity, 0)
        End Sub

        ''' <summary>
        ''' Note-on as if it had started ElapsedMS ago.
        ''' </summary>
        Public Sub msgPrevNoteOn(ByVal ChannelN As Integer, ByVal NoteN As Integer, ByVal Velocity As Integer, ByVal ElapsedMS As Integer)
            ' The new voice runs ahead by ElapsedMS worth of samples before being added, all under
            ' the lock: 500 ms is 22050 NextSample calls. If it finishes during that, the note is
            ' dropped and earlier notes keep sounding. CLng keeps the product from overflowing
            ' Integer past about 48695 ms.
            SyncLock wLock
                Dim tmpVoice As Voice_Class = pvNewVoice(ChannelN, NoteN, Velocity)
                If tmpVoice Is Nothing Then Exit Sub
                For i As Integer = 1 To CInt(CLng(ElapsedMS) * OutputRate \ 1000)
                    tmpVoice.NextSample()
                    If tmpVoice.Finished Then Exit Sub
                Next
                ' A repeated note releases the still-held voices of that note on the channel
                ' first, except drums; the new voice is added after, so it is not released itself.
                For Each tmpOld As Voice_Class In wVoices
                    If tmpOld.ChannelN = ChannelN And tmpOld.NoteN = NoteN And tmpOld.OneShot = False Then tmpOld.Release()
                Next
                wVoices.Add(tmpVoice)
            End SyncLock
        End Sub

        Public Sub msgNoteOff(ByVal ChannelN As Integer, ByVal NoteN As Integer)
            SyncLock wLock
                ' Drum sounds play to their end.
                For Each tmpVoice As Voice_Class In wVoices
                    If tmpVoice.ChannelN = ChannelN And tmpVoice.NoteN = NoteN And tmpVoice.OneShot = False Then tmpVoice.Release()
                Next
            End SyncLock
        End Sub

        ''' <summary>
        ''' Unlike msgNoteOff this also releases drum voices; voices fade through their release
        ''' rather than stopping.
        ''' </summary>
        Public Sub msgChannelAllNotesOff(ByVal ChannelN As Integer)
            SyncLock wLock
                For Each tmpVoice As Voice_Class In wVoices
                    If tmpVoice.ChannelN = ChannelN Then tmpVoice.Release()
                Next
            End SyncLock
        End Sub

        ''' <summary>
        ''' Uses the first region whose key and velocity ranges both hold the note. If that region
        ''' has no sample data, the note gets no voice and later regions are not tried.
        ''' </summary>
        Private Function pvNewVoice(ByVal ChannelN As Integer, ByVal NoteN As Integer, ByVal Velocity As Integer) As Voice_Class
            If wMode = SynthMode_ENUM.NoSound Then Return Nothing
            Dim tmpInst As DLS_Instrument = wChannels(ChannelN).Instrument
            If tmpInst Is Nothing Then Return Nothing

            For Each tmpRegion As DLS_Instrument_REGION In tmpInst.Regions
                With tmpRegion
                    If NoteN >= .RangeKey.Low And NoteN <= .RangeKey.High And Velocity >= .RangeVelocity.Low And Velocity <= .RangeVelocity.High Then
                        Dim tmpSample As WaveSampleInfo_Class = .SampleOBJ
                        If tmpSample Is Nothing OrElse tmpSample.Data Is Nothing Then Return Nothing
                        Dim tmpUsage As SampleUsageInfo_Class = .SampleUsageInfo
                        ' Region loop points count from the first real sample, so the 3 padding
                        ' zeros are added to them.
                        Dim tmpLoopPad As Integer = 3
                        If tmpUsage Is Nothing Then
                            ' The wave's own loop start was already moved past the padding.
                            tmpUsage = tmpSample.SampleUsageInfo
                            tmpLoopPad = 0
                        End If

                        Dim tmpVoice As New Voice_Class
                        tmpVoice.ChannelN = ChannelN
                        tmpVoice.NoteN = NoteN
                        tmpVoice.OwnerID = tmpInst.OwnerID
                        tmpVoice.OneShot = tmpInst.isDrums
                        tmpVoice.Data = tmpSample.Data
                        tmpVoice.DataEnd = tmpSample.Data.Length - 6
                        ' Loops only when the usage lists at least one loop of nonzero length;
                        ' otherwise LoopEnd stays 0 and the sample plays once.
                        If tmpUsage.cSampleLoops > 0 And tmpUsage.ulLoopLength > 0 Then
                            tmpVoice.LoopStart = tmpUsage.ulLoopStart + tmpLoopPad
                            tmpVoice.LoopEnd = tmpVoice.LoopStart + tmpUsage.ulLoopLength
                        End If
                        ' Pitch step per output sample: note 72 on unity note 60, with no fine
                        ' tune and a 22050 Hz sample, gives 2 ^ 1 × 22050 / 44100 = 1.0.
                        tmpVoice.PosStep = 2 ^ ((NoteN - tmpUsage.usUnityNote) / 12 + tmpUsage.sFineTune / 1200) * tmpSample.WaveFormat.dwSamplesPerSec / OutputRate
                        ' Velocity is squared, so 64 gives about 0.254. lAttenuation / 655360 is
                        ' taken as dB of cut with its sign ignored: 6 × 655360 gives 10 ^ (-6 /
                        ' 20), about 0.5.
                        tmpVoice.Gain = CSng((Velocity / 127) ^ 2 * 10 ^ (-Math.Abs(tmpUsage.lAttenuation) / 655360 / 20))
                        ' The region's articulation wins over the instrument's.
                        If .art1 IsNot Nothing Then
                            tmpVoice.SetEnvelope(.art1)
                        Else
                            tmpVoice.SetEnvelope(tmpInst.art1)
                        End If
                        Return tmpVoice
                    End If
                End With
            Next
            Return Nothing
        End Function
#End Region

#Region "Streams and rendering"
        ''' <summary>
        ''' True: the channel's stream plays. False: its sound stops; the stream handle is kept.
        ''' </summary>
        Default Public Property ChannelActiveSTREAM(ByVal ChannelN As Integer) As Boolean
            Get
                Return wChannels(ChannelN).StreamActive
            End Get
            Set(ByVal Value As Boolean)
                ' Only per-channel mode has streams to switch. Switching off drops the channel's
                ' voices and stops the stream, and the render thread skips it while StreamActive
                ' is False; switching on replays the same handle.
                If wMode <> SynthMode_ENUM.AutoSeparateStreamPerChannel Then Exit Property
                SyncLock wLock
                    If Value Then
                        pvStartStream(ChannelN)
                    ElseIf wChannels(ChannelN).StreamActive Then
                        wVoices.RemoveAll(Function(v) v.ChannelN = ChannelN)
                        BASS_ChannelStop(wChannels(ChannelN).StreamHandle)
                        wChannels(ChannelN).StreamActive = False
                    End If
                End SyncLock
            End Set
        End Property

        ''' <summary>
        ''' 0 when the channel has no stream yet.
        ''' </summary>
        Public Function GetChannel_StreamHandle(ByVal ChannelN As Integer) As Integer
            Return wChannels(ChannelN).StreamHandle
        End Function

        ''' <summary>
        ''' Called under wLock. It creates a playing push stream once (flags 0) and reuses it
        ''' afterwards. StreamActive only becomes True when BASS_ChannelPlay succeeds, so a failed
        ''' play is retried on the next call.
        ''' </summary>
        Private Sub pvStartStream(ByVal ChannelN As Integer)
            With wChannels(ChannelN)
                If .StreamHandle = 0 Then .StreamHandle = BASS_StreamCreate(OutputRate, 2, 0, New IntPtr(-1), IntPtr.Zero)
                If .StreamHandle <> 0 And .StreamActive = False Then .StreamActive = (BASS_ChannelPlay(.StreamHandle, False) <> 0)
            End With
        End Sub

        ''' <summary>
        ''' Mixes Frames stereo frames of one channel (all channels with -1) into Buffer.
        ''' </summary>
        Private Sub pvRender(ByVal ChannelN As Integer, ByVal Buffer() As Short, ByVal Frames As Integer)
            ' Each voice advances only when its own channel is rendered, so in per-channel mode
            ' every voice runs at its own stream's pace. Mixing is done in Single and clamped to
            ' 16-bit only at the end, so loud sums clip rather than wrap. Buffer must hold Frames
            ' × 2 values, left and right interleaved.
            Dim tmpMix(Frames * 2 - 1) As Single
            SyncLock wLock
                For Each tmpVoice As Voice_Class In wVoices
                    If ChannelN = -1 OrElse tmpVoice.ChannelN = ChannelN Then
                        ' Volume is squared and pan is equal power: pan 64 gives an angle of about
                        ' 0.79 rad, so L is about 0.705 and R about 0.710 of tmpVol; pan 0 gives
                        ' left only.
                        Dim tmpVol As Double = (wChannels(tmpVoice.ChannelN).Volume / 127) ^ 2
                        Dim tmpPan As Double = wChannels(tmpVoice.ChannelN).Pan / 127 * Math.PI / 2
                        Dim tmpL As Single = CSng(tmpVol * Math.Cos(tmpPan))
                        Dim tmpR As Single = CSng(tmpVol * Math.Sin(tmpPan))
                        For i As Integer = 0 To Frames - 1
                            If tmpVoice.Finished Then Exit For
                            Dim tmpValue As Single = tmpVoice.NextSample()
                            tmpMix(i * 2) += tmpValue * tmpL
                            tmpMix(i * 2 + 1) += tmpValue * tmpR
                        Next
                    End If
                Next
                ' Drops every finished voice, including ones on other channels that finished
                ' earlier.
                wVoices.RemoveAll(Function(v) v.Finished)
            End SyncLock
            ' Clamped outside the lock, since only tmpMix is needed here.
            For i As Integer = 0 To Frames * 2 - 1
                Buffer(i) = CShort(Math.Max(-32768.0F, Math.Min(32767.0F, tmpMix(i))))
            Next
        End Sub

        ''' <summary>
        ''' Keeps each active stream topped up: it reads the byte count BASS reports, then adds
        ''' 1764-byte blocks until 10584 bytes are counted. Example: 3000 bytes reported adds five
        ''' blocks, reaching 11820. A negative count skips the channel for this pass.
        ''' </summary>
        Private Sub RenderThreadSUB()
            Dim tmpBuffer(BlockFrames * 2 - 1) As Short
            Do Until wEndThread
                For ChannelN As Integer = 0 To wChannels.GetUpperBound(0)
                    Dim tmpHandle As Integer = wChannels(ChannelN).StreamHandle
                    If tmpHandle <> 0 And wChannels(ChannelN).StreamActive Then
                        Dim tmpQueued As Integer = BASS_ChannelGetData(tmpHandle, IntPtr.Zero, BASS_DATA_FLAGS.BASS_DATA_AVAILABLE)
                        Do While tmpQueued >= 0 And tmpQueued < QueuedBytes
                            pvRender(ChannelN, tmpBuffer, BlockFrames)
                            BASS_StreamPutData(tmpHandle, tmpBuffer, BlockFrames * 4)
                            tmpQueued += BlockFrames * 4
                        Loop
                    End If
                Next
                ' Sleeps 5 ms between passes, well within the roughly 60 ms kept queued per
                ' stream.
                Thread.Sleep(5)
            Loop
        End Sub

        ''' <summary>
        ''' Renders Frames stereo frames of all channels into Buffer and queues them on the decode
        ''' stream (BassStreamHandle).
        ''' </summary>
        Public Sub WriteToBuffer(ByVal Buffer() As Short, ByVal Frames As Integer)
            ' Frames is cut to what Buffer holds: a length of 1000 with Frames 600 renders 500,
            ' and zero or negative renders nothing.
            If Frames * 2 > Buffer.Length Then Frames = Buffer.Length \ 2
            If Frames <= 0 Then Exit Sub
            pvRender(-1, Buffer, Frames)
            ' Buffer also keeps the rendered samples for the caller. Outside SingleDecodeStream
            ' mode the handle is 0, so the samples are mixed but go to no stream.
            BASS_StreamPutData(wBassStreamHandle, Buffer, Frames * 4)
        End Sub

        ''' <summary>
        ''' A synth for offline rendering: same DLS files and channel settings, own voices, one
        ''' decode stream and no render thread.
        ''' </summary>
        Public Function Clone() As DLS_Synth
            ' The DLS list is the same Collection object, so files opened or closed on one synth
            ' show in both. Sounding voices, streams and the render thread are not carried over.
            Dim tmpSynth As New DLS_Synth(wChannels.GetUpperBound(0), SynthMode_ENUM.SingleDecodeStream)
            tmpSynth.wDLSList = wDLSList
            For ChannelN As Integer = 0 To wChannels.GetUpperBound(0)
                tmpSynth.wChannels(ChannelN).Instrument = wChannels(ChannelN).Instrument
                tmpSynth.wChannels(ChannelN).Volume = wChannels(ChannelN).Volume
                tmpSynth.wChannels(ChannelN).Pan = wChannels(ChannelN).Pan
            Next
            Return tmpSynth
        End Function

        Public Sub StopSynth()
            wEndThread = True
            ' The flag is set first and the thread given up to 1 s to finish, so its loop can end
            ' before the streams below are freed.
            If wRenderThread IsNot Nothing Then wRenderThread.Join(1000)
            SyncLock wLock
                ' Handles are reset to 0 so later reads see no stream. wEndThread stays True, so
                ' the render thread does not run again.
                wVoices.Clear()
                For Each tmpChannel As Channel_Class In wChannels
                    If tmpChannel.StreamHandle <> 0 Then BASS_StreamFree(tmpChannel.StreamHandle)
                    tmpChannel.StreamHandle = 0
                    tmpChannel.StreamActive = False
                Next
                If wBassStreamHandle <> 0 Then BASS_StreamFree(wBassStreamHandle)
                wBassStreamHandle = 0
            End SyncLock
        End Sub
#End Region

    End Class
End Namespace
