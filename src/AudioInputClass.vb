''' <summary>
''' Captures mono 44.1 kHz input from a BASS recording device and turns it into a pitch estimate and
''' a level value. The recording state, the sample and FFT buffers and the last results are Shared,
''' so every instance reads the same recorder. StartInput and CloseInput keep a reference count, so
''' the device is freed only when the last counted instance closes. GetCurrentData moves 4096
''' samples from the recording buffer into a push stream, takes that stream's FFT and bumps a shared
''' counter. Each instance compares that counter with its own PrevInputDataCounter to detect fresh
''' data, and GetInput_FrecAndAvg analyses each block once and caches the result for later calls.
''' </summary>
Public Class AudioInputClass
    Public Const BufferSamples As Integer = 4096
    ''' <summary>
    ''' Tolerance ratio for the old algorithm: a phase pitch is accepted only if it lies strictly
    ''' between the FFT pitch divided by and multiplied by this value.
    ''' </summary>
    Private Const BandDist_Factor As Double = 1.022222222
    Enum AudioInput_Mode
        FrecDetection
    End Enum
    Private Shared InputStarted As Boolean = False
    ''' <summary>
    ''' Holds 4097 entries; GetInput_FFT copies indices 0 to 2048 from it.
    ''' </summary>
    Private Shared fft(1024 * 4) As Single
    ''' <summary>
    ''' Holds the latest block of 16-bit samples read from the recorder, which both pitch algorithms
    ''' analyse.
    ''' </summary>
    Private Shared CurData(1024 * 4) As Short
    Private InstanceInputInitialized As Boolean
    ''' <summary>
    ''' Per-instance copy of CurInputCounter from the last block this instance analysed; a different
    ''' shared value means there is unread input.
    ''' </summary>
    Private PrevInputDataCounter As Integer
    Private Shared CurInputCounter As Integer = 0   'class-level counter to check the last input data
    ''' <summary>
    ''' Only element 0 is used: it is cleared when a new block arrives and set once that block has
    ''' been analysed, so repeat calls return cached values.
    ''' </summary>
    Private Shared DataProcessed(10) As Boolean
    Private Shared Current_PeakFrec As Double
    Private Shared Current_FFTFrec As Double
    Private Shared Current_PHASEFrec As Double
    Private Shared Current_GlobalFrec As Double
    Private Shared Current_PeakAvg As Integer

    Private Shared PitchObjV2 As New PitchAlgoV2
    Private Shared PitchMatchOBJ As New PitchMatch
    Private Shared AvgFreqObj As New PitchAlgoV2.AvgFreqClass

    Public InitErrorNumber As Long

    Private Shared recordHandle As Integer
    Private Shared PushStream As Integer
    ''' <summary>
    ''' Number of instances currently counted as users of the shared recorder.
    ''' </summary>
    Private Shared InstancesCounter As Integer
    Private Shared EqHandle As Integer
    ''' <summary>
    ''' Restarts recording on NewDevice: it tears down the current recorder whenever any instance
    ''' holds it, counts this instance if it was not counted yet, then repeats the init sequence
    ''' from StartInput. Unlike StartInput it does not call InitNewAlgo or reset the cached pitch
    ''' and level.
    ''' </summary>
    Public Function SETUP_ChangeStartInput(ByVal NewDevice) As Boolean 'Starts the input for the selected device setup 
        'If the input was already running and this is the only instance using it, then stop the recording
        If (InputStarted And InstanceInputInitialized) Or InstancesCounter > 0 Then
            BASS_ChannelStop(recordHandle)
            BASS_StreamFree(PushStream)
            BASS_RecordFree()
        End If
        'Mark as initialized for this instance
        If InstanceInputInitialized = False Then
            InstancesCounter += 1
            InstanceInputInitialized = True
        End If
        InputStarted = (BASS_RecordInit(NewDevice) <> 0)
        If InputStarted Then
            ' With EcoInput the push stream is created as a normal playing stream; otherwise it is
            ' decode-only, produces no output and serves only as the FFT source.
            Dim PushFlags As Integer = IIf(AppSettings.Audio.EcoInput, 0, BassFlags.BASS_STREAM_DECODE)
            ' Push stream in the recording format; GetCurrentData feeds it each sample block.
            PushStream = BASS_StreamCreate(44100, 1, PushFlags, -1, 0) 'STREAMPROC_PUSH
            ' No callback is passed, so recorded data collects in the BASS buffer until
            ' GetCurrentData pulls it out.
            recordHandle = BASS_RecordStart(44100, 1, 0, Nothing, Nothing)
            If recordHandle <> 0 Then
                BASS_ChannelPlay(PushStream, 0)
                If AppSettings.Audio.UseOldPitchAlgo Then SetEQ(recordHandle)
                InputStarted = True
            Else
                InitErrorNumber = BASS_ErrorGetCode()
                InputStarted = False
                BASS_StreamFree(PushStream)
                BASS_RecordFree()
            End If
        End If
        Return InputStarted
    End Function
    ''' <summary>
    ''' Returns False without side effects when this instance is already counted, so it cannot be
    ''' counted twice. When another instance has already started recording, this instance is only
    ''' counted and shares that recorder.
    ''' </summary>
    Public Function StartInput(ByVal Mode As AudioInput_Mode) As Boolean
        'If in the same instance class usage was already started do not start again
        If InstanceInputInitialized = True Then
            Return False
        End If
        'Check if the recording is already started by another instance
        If Not InputStarted Then
            InputStarted = (BASS_RecordInit(AppSettings.Audio.InputDeviceIndex) <> 0)
            ' Clears the stale spectrum so GetInput_FFT does not show old data before the first
            ' block arrives.
            Array.Clear(fft, 0, fft.Length)
            If InputStarted Then
                Dim PushFlags As Integer = IIf(AppSettings.Audio.EcoInput, 0, BassFlags.BASS_STREAM_DECODE)
                PushStream = BASS_StreamCreate(44100, 1, PushFlags, -1, 0) 'STREAMPROC_PUSH
                recordHandle = BASS_RecordStart(44100, 1, 0, Nothing, Nothing)
                If recordHandle <> 0 Then
                    BASS_ChannelPlay(PushStream, 0)
                    If AppSettings.Audio.UseOldPitchAlgo Then SetEQ(recordHandle)
                    Call InitNewAlgo()
                    Current_PeakAvg = 0
                    Current_GlobalFrec = 0
                    InputStarted = True
                    'Mark as initialized for this instance
                    InstancesCounter += 1
                    InstanceInputInitialized = True
                Else
                    InitErrorNumber = BASS_ErrorGetCode()
                    InputStarted = False
                    BASS_StreamFree(PushStream)
                    BASS_RecordFree()
                End If

            End If
            Return InputStarted
        Else
            'InputStarted was already true.. count the current instance
            InstancesCounter += 1
            InstanceInputInitialized = True
            Return True
        End If

    End Function
    Private Sub InitNewAlgo()
        ' A SampleRate of 0 marks the shared PitchAlgoV2 as not yet initialised; it is set up once
        ' and then reused across restarts.
        If PitchObjV2.SampleRate = 0 Then Call PitchObjV2.Init(44100)
    End Sub
    ''' <summary>
    ''' Runs only when the old pitch algorithm is enabled. It adds parameter EQ effects with -15 dB
    ''' gain centred at 15000 Hz to the recording channel before analysis.
    ''' </summary>
    Private Sub SetEQ(ByVal wHandle As Integer)
        Dim EqValue As Integer = 1500
        EqHandle = (BASS_ChannelSetFX(recordHandle, BASSFXType.BASS_FX_DX8_PARAMEQ, 100))
        Dim m_sPara1 As BASS_DX8_PARAMEQ
        If EqHandle <> 0 Then
            m_sPara1.fGain = -15
            m_sPara1.fCenter = 15000
            m_sPara1.fBandwidth = 24
            Dim m_dxhHandle As Integer = BASS_ChannelSetFX(wHandle, BASSFXType.BASS_FX_DX8_PARAMEQ, 0)
            Dim m_dxhHandle2 As Integer = BASS_ChannelSetFX(wHandle, BASSFXType.BASS_FX_DX8_PARAMEQ, 0)
            BASS_FXSetParameters(m_dxhHandle, m_sPara1)
            BASS_FXSetParameters(m_dxhHandle2, m_sPara1)
        End If
    End Sub
    ''' <summary>
    ''' Decrements the shared count for this instance. The recorder and push stream are freed only
    ''' when the count reaches zero, and the count is then held at zero. On an uncounted instance
    ''' the call does nothing.
    ''' </summary>
    Public Sub CloseInput()
        'If the instance was initialized
        If InstanceInputInitialized Then
            'Decrement the counter of instances using the input
            InstancesCounter -= 1
            If InstancesCounter <= 0 Then
                'If no other instances are using the recorder close it
                If InputStarted Then
                    BASS_ChannelStop(recordHandle)
                    BASS_StreamFree(PushStream)
                    BASS_RecordFree()
                    InputStarted = False
                End If
                InstancesCounter = 0
            End If
            InstanceInputInitialized = False
        End If
    End Sub
    ''' <summary>
    ''' Reads 4096 16-bit samples (8192 bytes) only when more than that is buffered; otherwise the
    ''' shared state is left as it is and readers keep seeing the old block.
    ''' </summary>
    Private Sub GetCurrentData()
        Dim SampleNeeded As Integer = BufferSamples
        Dim ReadFFT As Integer = BASS_DATA_FLAGS.BASS_DATA_FFT4096
        If AppSettings.Audio.UseOldPitchAlgo = False Then
            SampleNeeded = BufferSamples
            ReadFFT = BASS_DATA_FLAGS.BASS_DATA_FFT4096
        End If

        Dim Length As Integer = BASS_ChannelGetData(recordHandle, IntPtr.Zero, BASS_DATA_FLAGS.BASS_DATA_AVAILABLE) ' check the number of bytes in the recording buffer
        If Length > (SampleNeeded * 2) Then ' if there's at least 8192 bytes in there
            BASS_ChannelGetData(recordHandle, CurData, SampleNeeded * 2) ' read them from the recording buffer (this will remove them, allowing more in)
            ' The samples must reach the push stream before the FFT read below, because that read
            ' analyses the push stream rather than the recorder.
            BASS_StreamPutData(PushStream, CurData, SampleNeeded * 2) ' copy them to the push stream
            BASS_ChannelGetData(PushStream, fft, ReadFFT) 'read the FFT from the push stream
            ' Marks the new block as not yet analysed for GetInput_FrecAndAvg.
            Array.Clear(DataProcessed, 0, 10)
            CurInputCounter += 1
            ' The mask keeps the counter between 0 and 65535. Readers only test it for inequality
            ' with their last value.
            CurInputCounter = CurInputCounter And &HFFFF    'avoids the overflow by storing only the last X input events
        End If
    End Sub
    ''' <summary>
    ''' Polls every 10 ms, pumping UI messages, until a block arrives that this instance has not
    ''' analysed or input stops. PrevInputDataCounter advances only in GetInput_FrecAndAvg, so if
    ''' that is not called between waits, this returns at once.
    ''' </summary>
    Public Sub WaitForNewInput()
        GetCurrentData()
        Do While InputStarted AndAlso PrevInputDataCounter = CurInputCounter
            Application.DoEvents()
            System.Threading.Thread.Sleep(10)
            GetCurrentData()
        Loop
    End Sub
    Public Function NewInputAvailable() As Boolean
        GetCurrentData()
        Return (PrevInputDataCounter <> CurInputCounter)
    End Function
    ''' <summary>
    ''' parFFT must hold at least 2049 elements; when input is stopped it receives zeros.
    ''' </summary>
    Public Sub GetInput_FFT(ByVal parFFT() As Single)
        If InputStarted Then
            For i = 0 To (fft.GetUpperBound(0) / 2)
                parFFT(i) = fft(i)
            Next
        Else
            For i = 0 To (fft.GetUpperBound(0) / 2)
                parFFT(i) = 0
            Next
        End If
    End Sub
    ''' <summary>
    ''' The first call after new data runs the selected algorithm and caches Freq and Avg in
    ''' Current_GlobalFrec and Current_PeakAvg; later calls on the same block return the cache. Both
    ''' values are 0 while input is stopped.
    ''' </summary>
    Public Sub GetInput_FrecAndAvg(ByRef Freq As Double, ByRef Avg As Integer)
        If InputStarted Then
            If DataProcessed(0) = False Then
                'Perform the Freq analysis with the new algo

                If AppSettings.Audio.UseOldPitchAlgo Then
                    'Call the FFT based algorithm
                    Current_FFTFrec = modulePitchDetect.GetFrecFFT(fft)
                    'Now check the Phase algo
                    Dim ExactMatch As Boolean
                    Current_PHASEFrec = modulePitchDetect.GetFrecPHASE(CurData, Current_PeakAvg, False, ExactMatch)
                    'Select the best frec
                    If ExactMatch AndAlso Current_PHASEFrec > 0 Then
                        ' Example: an FFT pitch of 440 Hz gives the window 430.4 to 449.8 Hz. An
                        ' exact phase result of 445 Hz is kept, while 220 Hz falls outside and the
                        ' FFT value is used.
                        If (Current_PHASEFrec > (Current_FFTFrec / BandDist_Factor) AndAlso Current_PHASEFrec < (Current_FFTFrec * BandDist_Factor)) Then
                            Current_GlobalFrec = Current_PHASEFrec 'pitch bend
                        Else
                            Current_GlobalFrec = Current_FFTFrec   'Use the FFT to avoid octave jump
                        End If
                    Else
                        ' Without an exact phase match, the phase result is used even when it is
                        ' 0.
                        Current_GlobalFrec = Current_PHASEFrec
                    End If
                    DataProcessed(0) = True
                    Freq = Current_GlobalFrec
                    Avg = Current_PeakAvg
                    PrevInputDataCounter = CurInputCounter
                Else
                    Dim tAvgFreq As Double
                    Dim tFrecFFT As Double
                    Dim tFrecCorrelation As Double
                    Dim finalFreq As Double

                    Freq = PitchObjV2.GetFreqBandSHORT(CurData, tAvgFreq)
                    ' Scales the level returned by GetFreqBandSHORT by 32767 and passes it to
                    ' FixBound with limits of plus and minus 32767; for example, a level of 0.05
                    ' becomes about 1638.
                    Avg = util_Class.FixBound(tAvgFreq * 32767, -32767, 32767)
                    tFrecFFT = PitchObjV2.GetFrecFFT(fft)

                    ' A zero band estimate counts as silence: the averaging history is cleared and
                    ' Avg is forced to 0.
                    If Freq <> 0 Then
                        PitchObjV2.PrepareLowPassBuffer(PitchObjV2.BufferFloat)  'Use an LOW PASS AND THEN determine the correlation frequency (Avoid BASS LOW PASS)
                        Dim PAC As New PitchCorrelation(44100)
                        ' The band estimate picks the argument set for the correlation search; at
                        ' 1300 Hz or above no search runs, and tFrecCorrelation stays 0 when
                        ' passed to PitchMatch.
                        If Freq < 60 Then
                            tFrecCorrelation = PAC.GetFreqCorrelation(PitchObjV2.BufferLowPass, 0, 4000, 28, 200)
                        ElseIf Freq < 500 Then
                            tFrecCorrelation = PAC.GetFreqCorrelation(PitchObjV2.BufferLowPass, 0, 4000, 50, 1000)
                        ElseIf Freq < 1300 Then
                            tFrecCorrelation = PAC.GetFreqCorrelation(PitchObjV2.BufferLowPass, 0, 4000, 200, 4000)
                        End If

                        finalFreq = PitchMatchOBJ.GetFreq(tAvgFreq, tFrecCorrelation, Freq, tFrecFFT)
                        If finalFreq > 0 Then
                            Dim tPeakFreq As Double
                            'NEW avg freq feature
                            With finalFreq
                                ' MaxItems is set before each AddFreq: 5 below 70 Hz, 4 from 70 Hz
                                ' to under 120 Hz, and 3 otherwise; for example, 100 Hz sets 4.
                                If .CompareTo(70) < 0 Then
                                    AvgFreqObj.MaxItems = 5
                                ElseIf .CompareTo(120) < 0 Then
                                    AvgFreqObj.MaxItems = 4
                                ElseIf .CompareTo(250) < 0 Then
                                    AvgFreqObj.MaxItems = 3
                                Else
                                    AvgFreqObj.MaxItems = 3
                                End If
                            End With
                            tPeakFreq = PitchObjV2.GetFreqPeak(PitchObjV2.BufferFloat, finalFreq)
                            ' A zero from GetFreqPeak falls back to the matched frequency.
                            If tPeakFreq <> 0 Then
                                AvgFreqObj.AddFreq(tPeakFreq)
                            Else
                                AvgFreqObj.AddFreq(finalFreq)
                            End If
                            ' The reported result is AvgFreqObj.CurFrequency after the add, not
                            ' finalFreq itself.
                            finalFreq = AvgFreqObj.CurFrequency
                            Freq = finalFreq
                        End If
                    Else
                        AvgFreqObj.ClearFreqs()
                        Avg = 0
                    End If

                    ' Caches the results for later calls on the same block; when finalFreq is not
                    ' positive, Freq keeps the band estimate.
                    Current_PeakAvg = Avg
                    Current_GlobalFrec = Freq
                    DataProcessed(0) = True
                    PrevInputDataCounter = CurInputCounter
                End If
            Else
                Freq = Current_GlobalFrec
                Avg = Current_PeakAvg
            End If
        Else
            Freq = 0
            Avg = 0
        End If
    End Sub
End Class
