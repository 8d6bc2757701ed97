''' <summary>
''' Estimates the pitch of an audio buffer, mainly by passing the samples through a bank of narrow
''' band-pass filters tuned to equal-tempered note frequencies and picking the note whose
''' harmonically related bands carry the most energy. Init must run first, because it stores the
''' sample rate, builds the filter bank and allocates the working buffers. GetFreqBandSHORT scales
''' 16-bit samples into the shared BufferFloat and hands them to GetFreqBand. A separate time-domain
''' path low-passes samples into BufferLowPass through PrepareLowPassBuffer, and GetFreqPeak then
''' measures the spacing between waveform peaks near a reference frequency. GetFrecFFT works
''' independently on a magnitude spectrum the caller supplies.
''' </summary>
Public Class PitchAlgoV2

    Const ScanAvgSamples As Integer = 4096
    ''' <summary>
    ''' Floor for the scan length GetFreqPeak passes on; with its fixed 4000 the floor does not
    ''' change the result.
    ''' </summary>
    Const MinCorrelationScanSamples As Integer = 256

    ''' <summary>
    ''' Number of samples that every band filter, the level average and the low-pass copy process
    ''' per call, so callers of GetFreqBandSHORT and PrepareLowPassBuffer must supply at least this
    ''' many.
    ''' </summary>
    Public Const BufferSizeSamples As Integer = 4096
    Public Const BassFFTFlag As Integer = &H80000004
    ''' <summary>
    ''' Set by Init. Every filter coefficient and frequency conversion divides by it, so it must be
    ''' nonzero before any other call.
    ''' </summary>
    Public SampleRate As Integer

    Public Const MinFreq As Double = 27
    ''' <summary>
    ''' First note of the filter bank; in standard MIDI numbering note 21 is 27.5 Hz.
    ''' </summary>
    Public Const MinNote As Integer = 21
    Public Const MaxNote As Integer = 88
    ''' <summary>
    ''' Q of every band filter. At Q 40 the bandwidth is the center divided by 40, for example 11 Hz
    ''' at 440 Hz, which is narrower than the 26 Hz gap up to the next semitone at 466 Hz.
    ''' </summary>
    Const BandsQ As Double = 40.0

    ''' <summary>
    ''' Peaks closer than this are merged by AddPeak; at 48000 Hz it becomes 19 samples after
    ''' rounding.
    ''' </summary>
    Const MinPeakDistanceSECS As Double = 0.0004


    ''' <summary>
    ''' Filled by PrepareLowPassBuffer and read by GetFreqPeak, so the two calls must be made in
    ''' that order.
    ''' </summary>
    Public BufferLowPass() As Single
    Dim CorrelationBuffer() As Single
    Dim PrevBuffer() As Single

    ''' <summary>
    ''' VB treats the bound as an upper index, so this array holds 4097 elements. GetFreqBandSHORT
    ''' writes indices 0 to 4095, and GetFreqBand reads only BufferSizeSamples of them.
    ''' </summary>
    Public BufferFloat(BufferSizeSamples) As Single
    ''' <summary>
    ''' One band per note from MinNote up, in ascending pitch, so list index i is MIDI note 21 + i.
    ''' GetFreqBand relies on this to reach octaves and fifths by adding fixed index offsets.
    ''' </summary>
    Dim Bands As List(Of BandBufferClass)

    ''' <summary>
    ''' Pairs a scratch buffer with its own band-pass filter, so each band keeps its own filter
    ''' history and its own filtered copy of the input.
    ''' </summary>
    Private Class BandBufferClass
        Public Buffer() As Single
        Public Length As Integer
        Public CenterFreq As Double
        Public BandPassOBJ As New BandPassClass()
        Public Sub New(ByVal BufferSize As Integer)
            ' The upper bound BufferSize - 1 gives exactly BufferSize elements.
            ReDim Buffer(BufferSize - 1)
            Length = BufferSize
        End Sub
        Public Sub New(ByVal BufferSize As Integer, ByVal CenterFreq As Double)
            ReDim Buffer(BufferSize - 1)
            Length = BufferSize
            Me.CenterFreq = CenterFreq
        End Sub
        Public Sub New()
            'Nothing Required
        End Sub
    End Class
    ''' <summary>
    ''' Holds one band's average filtered level as GetFreqBand collects them, together with that
    ''' band's center frequency.
    ''' </summary>
    Private Class BandLevelClass
        Implements IComparable(Of BandLevelClass)
        Public BandNumber As Integer
        Public Level As Double
        'input
        Public Info_BandFreq As Double
        ''' <summary>
        ''' The comparison is reversed, so List.Sort orders bands from loudest to quietest.
        ''' </summary>
        Public Function CompareTo(ByVal other As BandLevelClass) As Integer Implements System.IComparable(Of BandLevelClass).CompareTo
            If Level < other.Level Then Return 1
            If Level > other.Level Then Return -1
            Return 0
        End Function
        Public Sub New()
            'Nothing Required
        End Sub
        Public Sub New(ByVal BandNumber As Integer, ByVal Level As Double)
            Me.BandNumber = BandNumber
            Me.Level = Level
        End Sub
    End Class
    ''' <summary>
    ''' Second-order band-pass biquad. Freq and Q must be set before Init, because Init turns them
    ''' into the normalized coefficients that ProcessBuffer uses.
    ''' </summary>
    Private Class BandPassClass
        Public Q As Double
        Public Freq As Double
        Private A As Double
        Private cs As Double
        Private s As Double
        Private alpha As Double
        Private b0 As Double
        Private b1 As Double
        Private b2 As Double
        Private a0 As Double
        Private a1 As Double
        Private a2 As Double
        Private xmem1 As Double
        Private xmem2 As Double
        Private ymem1 As Double
        Private ymem2 As Double
        Public Sub Init(ByVal wSampleRate As Double)
            ' Normalized angular frequency; for example 440 Hz at 44100 Hz gives w of about 0.0627
            ' rad.
            Dim w As Double = 2 * Math.PI * Freq / wSampleRate
            cs = Math.Cos(w)
            s = Math.Sin(w)
            alpha = Math.Sin(w) / (2 * Q)
            ' With b0 = alpha, b1 = 0 and b2 = -alpha the response is zero at DC and at Nyquist,
            ' and its gain at Freq is 1 (0 dB).
            b0 = alpha
            b1 = 0
            b2 = -alpha
            a0 = 1 + alpha
            a1 = -2 * Math.Cos(w)
            a2 = 1 - alpha

            ' Dividing by a0 normalizes the coefficients, so the difference equation in
            ' ProcessBuffer needs no division per sample.
            b0 = b0 / a0
            b1 = b1 / a0
            b2 = b2 / a0
            a1 = a1 / a0
            a2 = a2 / a0

            xmem1 = 0
            xmem2 = 0
            ymem1 = 0
            xmem2 = 0
        End Sub
        ''' <summary>
        ''' Filters the buffer in place. The x and y history survive between calls, so consecutive
        ''' buffers are filtered as one continuous stream.
        ''' </summary>
        Public Sub ProcessBuffer(ByVal buffer() As Single)
            Dim LastI As Integer = buffer.GetUpperBound(0)
            Dim y0 As Double
            For I As Integer = 0 To LastI
                ' y(n) = b0 x(n) + b1 x(n-1) + b2 x(n-2) - a1 y(n-1) - a2 y(n-2), using the
                ' already normalized coefficients.
                y0 = (b0 * buffer(I)) + (b1 * xmem1) + (b2 * xmem2) - (a1 * ymem1) - (a2 * ymem2)
                xmem2 = xmem1
                xmem1 = buffer(I)
                ymem2 = ymem1
                ymem1 = y0
                buffer(I) = y0
            Next I
        End Sub
    End Class
    ''' <summary>
    ''' Converts between an FFT bin index and its frequency, where bin k is k * SampleRate /
    ''' FFTSize. For example, with FFTSize 4096 at 44100 Hz, bin 10 is 107.67 Hz.
    ''' </summary>
    Public Class helperFFTBand


        Public ReadOnly FFTSize As Integer
        Private SampleRate As Integer
        Public ReadOnly Property PrevBandFrequency() As Double
            Get
                ' Bins at or below index 1 have no meaningful previous neighbour, so 0 is
                ' returned.
                If wCurBand - 1 <= 0 Then Return 0.0
                Return ((wCurBand - 1) / FFTSize) * SampleRate
            End Get
        End Property
        Public ReadOnly Property PrevBand2Frequency() As Double
            Get
                If wCurBand - 1 <= 0 Then Return 0.0
                Return ((wCurBand - 2) / FFTSize) * SampleRate
            End Get
        End Property
        Public ReadOnly Property NextBandFrequency() As Double
            Get
                Return ((wCurBand + 1) / FFTSize) * SampleRate
            End Get
        End Property
        Public ReadOnly Property NextBand2Frequency() As Double
            Get
                Return ((wCurBand + 2) / FFTSize) * SampleRate
            End Get
        End Property
        Public ReadOnly Property PrevBandNumber() As Integer
            Get
                Return wCurBand - 1
            End Get
        End Property
        Public ReadOnly Property NextBandNumber() As Integer
            Get
                Return wCurBand + 1
            End Get
        End Property
        Private wCurFreq As Double
        Public Property Frequency() As Double
            Get
                Return wCurFreq
            End Get
            Set(ByVal value As Double)
                ' The frequency is converted to a bin by rounding on the Integer assignment, and
                ' BandNumber then recomputes wCurFreq from that bin. The stored frequency
                ' therefore snaps to the bin: 440 Hz with 4096 at 44100 Hz gives bin 41, stored as
                ' 441.43 Hz.
                wCurBand = value * FFTSize / SampleRate
                BandNumber = wCurBand
            End Set
        End Property
        Private wCurBand As Integer
        Public Property BandNumber() As Integer
            Get
                Return wCurBand
            End Get
            Set(ByVal value As Integer)
                wCurBand = value
                wCurFreq = (wCurBand / FFTSize) * SampleRate
            End Set
        End Property
        Public Sub New(ByVal FFTSize As Integer, ByVal SampleRate As Integer)
            Me.FFTSize = FFTSize
            Me.SampleRate = SampleRate

        End Sub
    End Class
    ''' <summary>
    ''' One local maximum of the waveform, holding its height and its sample index. CompareTo is
    ''' reversed, so Sort puts the highest peaks first.
    ''' </summary>
    Private Class PeakClass
        Implements IComparable(Of PeakClass)
        Public Value As Single
        Public SampleI As Integer
        Public Sub New()
            'Nothing Required
        End Sub
        Public Sub New(ByVal Value As Single, ByVal SampleI As Integer)
            Me.Value = Value
            Me.SampleI = SampleI
        End Sub
        Public Function CompareTo(ByVal other As PeakClass) As Integer Implements IComparable(Of PeakClass).CompareTo
            If Value < other.Value Then Return 1
            If Value > other.Value Then Return -1
            Return 0
        End Function
    End Class
    ''' <summary>
    ''' Tracks whether the peak scan in GetFreq2PeaksV2 is currently climbing or falling.
    ''' </summary>
    Private Enum DirModeEnum
        Up
        Down
    End Enum
    'This class was made for using in multiple peak detection 
    'it is usefull when we constantly invoke the peak detector in realtime.
    Public Class AvgFreqClass
        Public MaxItems As Integer = 3
        Dim FreqList As List(Of Double) = New List(Of Double)(20)
        Public Sub New()
            'Nothing Required
        End Sub
        ''' <summary>
        ''' Inserts the newest value at the front and drops the oldest until at most MaxItems
        ''' remain. With MaxItems 3, adding 100, 110, 120 and 130 keeps 130, 120 and 110, so
        ''' CurFrequency is 120.
        ''' </summary>
        Public Sub AddFreq(ByVal Freq As Double)
            FreqList.Insert(0, Freq)
            While FreqList.Count > MaxItems
                FreqList.RemoveAt(FreqList.Count - 1)
            End While
        End Sub
        Public Sub ClearFreqs()
            FreqList.Clear()
        End Sub
        Public ReadOnly Property CurFrequency() As Double
            Get
                ' With no stored values the average is reported as 0 instead of dividing by zero.
                If FreqList.Count = 0 Then Return 0.0
                Dim Sum As Double = 0
                For Each Freq As Double In FreqList
                    Sum += Freq
                Next
                Return Sum / FreqList.Count
            End Get
        End Property

    End Class
    ''' <summary>
    ''' Renders the sample range as a bitmap 600 pixels high and one column wider than the range,
    ''' then saves it to a numbered file. The Static counter keeps counting across calls on the same
    ''' instance.
    ''' </summary>
    Private Sub dbg_SaveWaveFormBMP(ByVal AvgFreq As Double, ByRef buffer() As Single, ByVal dbg_StartI As Integer, ByVal dbg_EndI As Integer)
        Const dbg_FolderFilesPath As String = "d:\temp\pitch\snaps3\*.bmp"
        Static dbg_capturas As Integer
        dbg_capturas += 1
        Dim dbg_CurString As String = Format(dbg_capturas, "000")
        Dim bmp As Bitmap = New Bitmap(dbg_EndI - dbg_StartI + 2, 600, Imaging.PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim fName As String = dbg_FolderFilesPath
        dbg_DrawWaveForm(g, buffer, dbg_StartI, dbg_EndI)
        ' The * in the pattern becomes the three-digit counter and the frequency rounded to two
        ' decimals, for example 007-220.46.
        fName = Replace(fName, "*", dbg_CurString & "-" & Math.Round(AvgFreq, 2))
        bmp.Save(fName)
    End Sub
    ''' <summary>
    ''' Draws the samples from dbg_StartI to dbg_EndI as small squares around a mid-height axis.
    ''' </summary>
    Private Sub dbg_DrawWaveForm(ByVal g As Graphics, ByRef buffer() As Single, ByVal dbg_StartI As Integer, ByVal dbg_EndI As Integer)
        Dim w As Integer = g.VisibleClipBounds.Width
        Dim h As Integer = g.VisibleClipBounds.Height
        Dim dbg_AMP As Single
        Dim dbg_MIDDLE_Y As Integer = CInt(h / 2)
        g.FillRegion(Brushes.White, g.Clip)
        g.DrawLine(Pens.DarkGray, 0, dbg_MIDDLE_Y, w, dbg_MIDDLE_Y)
        Dim dbg_PrevI As Integer = 0

        ' Finds the peak absolute amplitude in the range, which is used to scale quiet signals.
        For dbg_I As Integer = dbg_StartI To dbg_EndI
            If Math.Abs(buffer(dbg_I)) > dbg_AMP Then
                dbg_AMP = Math.Abs(buffer(dbg_I))
            End If
        Next
        Dim ModScale As Double = 1
        ' Quiet signals are scaled up so their peak reaches 0.7; for example a peak of 0.35 gives
        ' ModScale 2. A silent range keeps a scale of 1.
        If dbg_AMP < 0.7 AndAlso dbg_AMP <> 0 Then
            ModScale = 0.7 / dbg_AMP
        End If

        For dbg_I As Integer = dbg_StartI To dbg_EndI
            Dim dbg_S As Single = buffer(dbg_I)
            Dim drawX As Integer = dbg_I - dbg_StartI
            ' This reduces to middle - middle * sample * ModScale, so positive samples are drawn
            ' upward and a scaled peak of 0.7 reaches 70% of the half height.
            Dim drawY As Integer = CInt(dbg_MIDDLE_Y + (dbg_MIDDLE_Y / 2) * dbg_S * ModScale * -2)

            g.DrawRectangle(Pens.Blue, drawX, drawY, 2, 2)


        Next
    End Sub
    ''' <summary>
    ''' Measures pitch from peak spacing. It resamples the window so the expected period has a
    ''' manageable length, collects local maxima, pairs strong peaks whose spacing is within 10% of
    ''' the period expected from RefFreq, averages those spacings and converts the average back to
    ''' Hz. It returns 0 when RefFreq is 0, when fewer than two peaks are found, or when no pair
    ''' matches.
    ''' </summary>
    Private Function GetFreq2PeaksV2(ByVal Buffer() As Single, _
                                 ByVal StartI As Integer, _
                                 ByVal EndI As Integer, _
                                 ByVal UseAvg As Boolean, ByVal RefFreq As Double) As Double
        Dim FoundPeaks As Integer = 0
        If RefFreq = 0 Then Return 0
        Dim SampleRate As Integer = Me.SampleRate
        ' The Integer conversion rounds, and the result is in samples at the original rate.
        Dim MinPeakDistance As Integer = (MinPeakDistanceSECS * SampleRate)
        Dim BufferLen As Integer = EndI - StartI
        Dim avg As Double = 0
        ' Resampling factor chosen by RefFreq: 2 at 200 Hz and above, 1 from 130 Hz, 1/2 from 90
        ' Hz, 1/8 from 57 Hz and 1/16 below that. Each later test overrides the earlier one.
        Dim Change As Double = 2
        If RefFreq < 200 Then Change = 1
        If RefFreq < 130 Then Change = 1 / 2
        If RefFreq < 90 Then Change = 1 / 8
        If RefFreq < 57 Then Change = 1 / 16

        ' When UseAvg is False, avg stays 0, so AddPeak keeps only peaks above zero. GetFreqPeak
        ' always passes False.
        If UseAvg Then
            For I As Integer = StartI To EndI
                avg += Buffer(I)
            Next
            avg /= BufferLen - 1
        End If
        Dim NewBuff() As Single
        ' Any factor other than 1 resamples into NewBuff. A factor of 1 copies BufferLen samples
        ' starting at index 0 of Buffer.
        If Change <> 1 Then
            util_ChangeBufferSpeed(Change, Buffer, StartI, NewBuff, BufferLen)
        Else
            ReDim NewBuff(BufferLen - 1)
            Array.Copy(Buffer, NewBuff, BufferLen)
        End If
        'if we get a peak being at the same time a note then the sustain of the note
        'must be considered.
        Dim PeakList As List(Of PeakClass) = New List(Of PeakClass)


        Dim CurV, PrevV As Single

        PrevV = NewBuff(StartI)
        Dim Dir As DirModeEnum = DirModeEnum.Down
        ' Walks the resampled length. A peak is recorded at the sample just before the first drop
        ' after a rise, and equal samples keep the direction unchanged, so a flat top is recorded
        ' at its last sample.
        For I As Integer = 0 To BufferLen * Change - 1
            'need to consider when the phase its positive
            CurV = NewBuff(I)
            Select Case Dir
                Case DirModeEnum.Up
                    If CurV < PrevV Then
                        AddPeak(PrevV, I - 1, avg, PeakList, MinPeakDistance)
                        Dir = DirModeEnum.Down
                    End If
                Case DirModeEnum.Down
                    If CurV > PrevV Then
                        Dir = DirModeEnum.Up
                    End If
            End Select
            PrevV = CurV
        Next
        ' At least two peaks are needed to measure any distance.
        If PeakList.Count < 2 Then Return 0
        ' Sorting by height lets the strongest peaks act as origins first, which favours true
        ' period peaks over ripples.
        PeakList.Sort()
        Dim DistancesList As New List(Of Integer)
        Dim dDistance As Integer
        ' Expected period in resampled samples. For 100 Hz at 44100 Hz with factor 1/2 it is
        ' 220.5, rounded to 220.
        Dim RFreqPeriod As Integer = (SampleRate / RefFreq) * Change
        Dim Percent As Double = 10

        ' Caps the number of matched spacings at the number of periods that fit; for example 4000
        ' samples at factor 1/2 and period 220 gives 9. The minimum is 2.
        Dim MaxPeaksForThisBuffer As Integer = CLng(BufferLen * Change) \ RFreqPeriod
        If MaxPeaksForThisBuffer < 2 Then MaxPeaksForThisBuffer = 2

        Dim I1 As Integer = 0
        Dim I2 As Integer = 0
        Dim CurPeak As PeakClass, Found As Boolean
        Dim TestP As Integer, CI1 As Integer

        ' Each pass checks the peak at I1 against every peak. When one lies within 10% of the
        ' expected period, the spacing is recorded and the I1 peak is removed, so the next peak
        ' slides into I1. Otherwise I1 advances. Either branch shrinks the list or advances I1,
        ' which ends the loop. The matched partner stays in the list and can be matched again.
        While (FoundPeaks < MaxPeaksForThisBuffer) And (I1 < PeakList.Count - 1)
            CurPeak = PeakList(I1)
            Found = False
            For I2 = 0 To PeakList.Count - 1
                TestP = Math.Abs(PeakList(I2).SampleI - CurPeak.SampleI)
                ' With period 220 and 10%, spacings from 198 to 242 samples are accepted. A peak
                ' compared with itself gives 0 and never matches.
                If isNear(TestP, RFreqPeriod, Percent) Then
                    DistancesList.Add(TestP)
                    FoundPeaks += 1
                    Found = True
                    Exit For
                End If
            Next
            If Found Then
                PeakList.RemoveAt(I1)
            Else
                I1 += 1
            End If
        End While
        'return here is any of those values is < than 2
        If DistancesList.Count = 0 Then Return 0
        For Each Dis As Integer In DistancesList
            dDistance += Dis
        Next
        ' dDistance is an Integer, so the mean spacing is rounded to whole resampled samples.
        dDistance /= DistancesList.Count
        ' Dividing by Change undoes the resampling. A mean spacing of 220 at factor 1/2 is 440
        ' original samples, which gives 44100 / 440 = 100.2 Hz.
        Return SampleRate / (dDistance / Change)


    End Function

    ''' <summary>
    ''' True when Value lies within plus or minus Percentage percent of TestValue, bounds included.
    ''' uplimit holds the lower bound and downLimit the upper bound.
    ''' </summary>
    Private Function isNear(ByVal Value As Double, ByVal TestValue As Double, _
                             ByVal Percentage As Double) As Boolean
        Dim uplimit As Double = TestValue * (1 - (Percentage / 100))
        Dim downLimit As Double = TestValue * (1 + (Percentage / 100))
        If Value >= uplimit And Value <= downLimit Then Return True
        Return False

    End Function

    ''' <summary>
    ''' Picks a fundamental from a magnitude spectrum by harmonic summation. Bin i stands for i *
    ''' SampleRate / UpperBound, the same mapping the return value uses.
    ''' </summary>
    Public Function GetFrecFFT(ByVal fft() As Single) As Double
        Dim UpperBound As Integer = UBound(fft)
        Dim StartIndex As Integer
        Dim InitI, EndI, I, J As Integer, MaxV As Single
        Dim BandEnd As Integer
        Const AvgSamples As Integer = 4096
        Const ClearnessFactor As Integer = 4

        Dim Avg, Sum(AvgSamples) As Double
        Dim vAvg, vClean, vMax As Double
        Dim MaxI As Integer

        StartIndex = 4
        ' Bin range for 27 Hz through 1568 Hz under that mapping. Sum has room up to index
        ' AvgSamples, so EndI must not exceed 4096.
        InitI = CInt(27 * UpperBound / Me.SampleRate)
        EndI = CInt(1568 * UpperBound / Me.SampleRate)
        Avg = 0
        For I = InitI To EndI
            Sum(I) = fft(I)
            ' J runs from 1, so Sum(I) counts the bin itself twice and adds its 2nd, 3rd and 4th
            ' multiples. Reading fft(4 * EndI) stays in range only when SampleRate is at least
            ' about 6272.
            For J = 1 To ClearnessFactor
                Sum(I) += fft(I * J)
            Next
            Avg += fft(I)
            If Sum(I) > MaxV Then
                MaxV = Sum(I)
                MaxI = I
            End If
        Next
        ' Mean magnitude over the scanned range, used as the noise-floor reference.
        Avg /= (EndI - InitI)
        ' The best harmonic sum is divided by ClearnessFactor before conversion to dB, so it is
        ' compared as an average per term.
        vAvg = 20 * Math.Log10(MaxV / ClearnessFactor)
        vClean = 20 * Math.Log10(Avg)
        ' A floor below -70 dB counts as silence. An all-zero spectrum gives Log10(0), which is
        ' negative infinity, and is rejected here as well.
        If vClean < -70 Then
            Return 0
        End If
        ' A frequency is reported only when the best harmonic sum stands more than 10 dB above the
        ' mean level.
        If vAvg > vClean + 10 Then
            Return (MaxI / UpperBound) * Me.SampleRate
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Adds a peak to PeakList unless it is below Avg. When it falls within MinPeakDistance of the
    ''' last stored peak, it overwrites that peak instead, so a cluster of nearby maxima collapses
    ''' to its last member whatever their heights.
    ''' </summary>
    Private Sub AddPeak(ByVal Value As Single, _
                         ByVal SampleI As Integer, _
                         ByVal Avg As Double, _
                         ByVal PeakList As List(Of PeakClass), _
                         ByVal MinPeakDistance As Integer)
        Dim C As PeakClass

        If Value < Avg Then Exit Sub
        If PeakList.Count > 0 Then
            C = PeakList(PeakList.Count - 1)
            If ((SampleI - C.SampleI) < MinPeakDistance) Then
                C.SampleI = SampleI
                C.Value = Value
                Exit Sub
            End If
        End If

        PeakList.Add(New PeakClass(Value, SampleI))

    End Sub

    ''' <summary>
    ''' Must run before any detection call. SampleRate arrives as Double and is stored rounded into
    ''' the Integer field.
    ''' </summary>
    Public Sub Init(ByVal SampleRate As Double)
        Me.SampleRate = SampleRate

        Bands = New List(Of BandBufferClass)(105)

        ' Notes 21 through 100 give 80 bands, from 27.5 Hz up to about 2637 Hz.
        For I As Integer = MinNote To 100
            ' Each center is rounded to 0.1 Hz; for example note 22 at 29.135 Hz becomes 29.1.
            ' Band buffers are 4096 samples, matching BufferSizeSamples.
            Bands.Add(New BandBufferClass(4096, Math.Round(Get_MidiNoteFreq440(I), 1)))
            With Bands(Bands.Count - 1)
                .BandPassOBJ.Q = BandsQ
                .BandPassOBJ.Freq = .CenterFreq
                .BandPassOBJ.Init(Me.SampleRate)
            End With
        Next
        ReDim BufferLowPass(BufferSizeSamples - 1)
        ReDim CorrelationBuffer(8192 - 1)
        ReDim PrevBuffer(4096 - 1)


    End Sub

    'we could try gating signal under -40db if this is the case

    Public Function GetFreqBandSHORT(ByRef Buffer() As Short, ByRef BufferAVG As Double) As Double
        ' The loop covers BufferSizeSamples samples, so Buffer must hold at least that
        ' many. Dividing by 32768 maps Short to [-1, 1).
        For I As Integer = 0 To BufferSizeSamples - 1
            BufferFloat(I) = Buffer(I) / 32768
        Next
        Return GetFreqBand(BufferFloat, BufferAVG)
    End Function

 
    ''' <summary>
    ''' Finds the note whose band levels at 0, 12, 19 and 24 semitones above it have the largest
    ''' sum. Those offsets are the octave, octave plus fifth and double octave, close to harmonics 1
    ''' to 4. The pass is gated by overall level, then corrected down an octave if needed and
    ''' checked against the broadband average.
    ''' </summary>
    Private Function GetFreqBand(ByRef Buffer() As Single, ByRef BufferAVG As Double) As Double
        Dim BufferLen As Integer = Buffer.Length
        Dim StartI As Integer, EndI As Integer
        Dim MidI As Integer
        StartI = 0
        EndI = Buffer.Length - 1
        Dim ResultsList As List(Of BandLevelClass) = New List(Of BandLevelClass)(Bands.Count + 5)

        Dim FireFreq As Double
        Dim CurAvg As Double
        Dim MaxLevel As Double = 0.0
        Dim SampleAvg As Double

        ' Mean absolute amplitude of every second sample over the first BufferSizeSamples.
        CurAvg = GetBufferAvgLevel(Buffer, StartI, StartI + BufferSizeSamples - 1, MidI)
        BufferAVG = CurAvg
        ' A mean below 0.01 (-40 dB) returns 0. Silence gives Log10(0), negative infinity, which
        ' also fails the test. BufferAVG is already set, so the caller receives the level even
        ' when 0 is returned.
        If Not (20 * Math.Log10(CurAvg) > -40) Then Return 0
        ResultsList.Clear()
        For I As Integer = 0 To Bands.Count - 1
            With Bands(I)
                ' ProcessBuffer works in place, so each band gets a fresh copy. Filter history
                ' carries over from the previous call.
                Array.Copy(Buffer, StartI, .Buffer, 0, BufferSizeSamples)
                .BandPassOBJ.ProcessBuffer(.Buffer)
                SampleAvg = GetBufferAvgLevel(Bands(I).Buffer, 0, BufferSizeSamples - 1, MidI)
            End With

            ResultsList.Add(New BandLevelClass(I, SampleAvg))

            ResultsList(ResultsList.Count - 1).Info_BandFreq = Bands(I).CenterFreq
            ' This first loudest-band pick is cleared below before the scoring loop, which
            ' determines the result.
            If SampleAvg > MaxLevel Then
                FireFreq = Bands(I).CenterFreq
                MaxLevel = SampleAvg
            End If
        Next

        'from the results list now get the more accurate note.
        Dim GuitarDetect As Boolean = True

        'remember that at this point has been aside the oud clues and spotted the nylon when was needed
        'we'll try this. In case is a classical guitar
        Dim NearBands() As Integer = {0, 12, 19}
        'else we need this
        Dim OudNearBands() As Integer = {0, 12, 19, 24}

        'so we apply a variation criteria here with the BandLevel
        MaxLevel = 0
        FireFreq = 0.0

        Dim StartNoteI As Integer = 0
        Dim MaxStartNoteI As Integer = 67
        ' GuitarDetect is fixed at True, so OudNearBands {0, 12, 19, 24} is the list used.
        Dim DecisionList() As Integer = NearBands
        If GuitarDetect Then
            DecisionList = OudNearBands
        End If
        Dim BandSums(ResultsList.Count - 1) As Double
        ' Candidates 0 to 67 are notes 21 to 88. Offsets that land past the last band (index 79)
        ' are skipped by the ZBand check. For A2 (110 Hz, index 24) the summed bands are indices
        ' 24, 36, 43 and 48, that is 110, 220, 329.6 and 440 Hz.
        For CurBandN As Integer = 0 To MaxStartNoteI

            For StartLengthVar As Integer = 0 To 1
                Dim BandSum As Double = 0.0
                Dim MaxBand As Double = 0.0
                Dim LengthVar As Integer = StartLengthVar
                ' Variant 1 shifts only the first offset down one band, so the group becomes
                ' CurBandN - 1, +12, +19 and +24. It is skipped for candidate 0 to avoid index -1.
                If CurBandN > 0 Or StartLengthVar = 0 Then
                    For I As Integer = 0 To DecisionList.GetUpperBound(0)
                        Dim ZBand As Integer = CurBandN + (DecisionList(I) - LengthVar)
                        LengthVar = 0
                        If ZBand < ResultsList.Count Then
                            'this code is to see nearband magnitude to see the biggest is up to 14db
                            'from the FundamentalBand
                            BandSum += ResultsList(ZBand).Level
                            If ResultsList(ZBand).Level > MaxBand Then
                                MaxBand = ResultsList(ZBand).Level
                            End If
                        End If
                    Next
                    ' Both variants write the same slot, so BandSums keeps the second variant's
                    ' sum when it runs.
                    BandSums(CurBandN) = BandSum
                    If BandSum > MaxLevel Then
                        'reserved to test viable this is not a garbage
                        'band
                        Dim FBandDB As Double = 20 * Math.Log10(ResultsList(CurBandN - StartLengthVar).Level)
                        Dim MaxNearBand As Double = 20 * Math.Log10(MaxBand)
                        Dim MaxDif As Double = 30
                        If Math.Abs(FBandDB - MaxNearBand) < MaxDif Then
                            ' The frequency and index recorded are band CurBandN's, including when
                            ' the shifted variant wins.
                            FireFreq = ResultsList(CurBandN).Info_BandFreq
                            StartNoteI = CurBandN
                            MaxLevel = BandSum
                        End If
                    End If
                End If
            Next
        Next
        'testing add half : it works nice
        If StartNoteI - 12 >= 0 Then
            ' If the band one octave lower is louder than the chosen fundamental, the result moves
            ' down an octave. For example, a pick at index 36 (220 Hz) with a louder index 24
            ' becomes 110 Hz.
            Dim WeigthAvg As Double = 20 * Math.Log10(ResultsList(StartNoteI).Level)
            Dim SomeBandAvg As Double = 20 * Math.Log10(ResultsList(StartNoteI - 12).Level)
            If SomeBandAvg > WeigthAvg Then
                StartNoteI = StartNoteI - 12
                FireFreq = ResultsList(StartNoteI).Info_BandFreq
            End If
        End If

        'filters out the white noise
        If FireFreq > 0 Then
            ' The winning group's sum must exceed the broadband mean minus 15 dB. Otherwise the
            ' function keeps its default return of 0.
            If (20 * Math.Log10(BandSums(StartNoteI))) > (20 * Math.Log10(CurAvg) - 15) Then
                GetFreqBand = FireFreq
            End If
        End If
    End Function

    ''' <summary>
    ''' Copies the first BufferSizeSamples samples and runs two second-order low-pass passes at 1000
    ''' Hz and 1300 Hz for a steeper roll-off. Each pass starts from zero history, so nothing
    ''' carries between calls.
    ''' </summary>
    Public Sub PrepareLowPassBuffer(ByRef buffer() As Single)
        Dim BufferSize As Integer = BufferSizeSamples
        Array.Copy(buffer, BufferLowPass, BufferSize)
        LowPassFilter(BufferLowPass, BufferSize, 1000)
        LowPassFilter(BufferLowPass, BufferSize, 1300)

    End Sub

    ''' <summary>
    ''' Works on BufferLowPass rather than on the argument, so PrepareLowPassBuffer must be called
    ''' with the same samples first. It scans samples 0 to 4000.
    ''' </summary>
    Public Function GetFreqPeak(ByRef buffer() As Single, ByVal RefFreq As Double) As Double
        Dim CorrelationMaxOffset As Integer = 4000

        If CorrelationMaxOffset < MinCorrelationScanSamples Then
            CorrelationMaxOffset = MinCorrelationScanSamples
        End If
        GetFreqPeak = GetFreq2PeaksV2(BufferLowPass, 0, CorrelationMaxOffset, False, RefFreq)


    End Function

    ''' <summary>
    ''' Returns the mean difference between totalpoints samples starting at i1 and at i2. Both
    ''' ranges must lie inside buffer, and a totalpoints of 0 yields NaN.
    ''' </summary>
    Private Function util_SubWave(ByVal buffer() As Single, _
                            ByVal i1 As Integer, _
                            ByVal i2 As Integer, _
                            ByVal totalpoints As Integer) As Double

        Dim I As Integer
        Dim suma As Double
        Dim divider As Integer

        'i1 es el principal, i2 es la frecuencia que hay que restarle e invertirla
        For I = 0 To totalpoints - 1
            suma = suma + (buffer(i1 + I) - buffer(i2 + I))
        Next I
        suma = suma / totalpoints

        util_SubWave = suma

    End Function

    Private Sub util_ChangeBufferSpeed(ByVal Factor As Double, _
                                       ByRef InputBuffer() As Single, _
                                       ByVal StartIndex As Integer, _
                                       ByRef OutputBuffer() As Single, _
                                       ByVal TotalSamples As Integer)
        'Cubix Interpolation

        Dim dX As Double
        Dim MixedIndex As Integer
        Dim BufferEndIndex As Integer = InputBuffer.GetUpperBound(0)
        Dim prev As Integer
        Dim I0, I1, I2, I3 As Double, X As Double, Y As Double
        Dim dI As Double
        Dim OutBufferEndIndex As Integer = TotalSamples - 1
        Dim I As Integer
        Dim dK As Double
        'OutBufferEndIndex = total Samples handled

        If TotalSamples * Factor > OutBufferEndIndex Then OutBufferEndIndex = TotalSamples * Factor


        ' OutputBuffer is passed ByRef and replaced. Its upper bound is the larger of TotalSamples
        ' - 1 and TotalSamples * Factor, so with factors below 1 the tail past the filled part
        ' stays 0.
        ReDim OutputBuffer(OutBufferEndIndex)
        dI = StartIndex

        OutputBuffer(0) = InputBuffer(0)

        OutputBuffer(0) = InputBuffer(0)
        ' The condition tests the position computed on the previous pass, because dX is updated
        ' only inside the body.
        While CInt(dX) - StartIndex < TotalSamples

            dX = I / Factor + StartIndex

            ' prev and MixedIndex are rounded to the nearest integer on assignment, so dK, the
            ' offset of the previous position from prev, lies between -0.5 and 0.5.
            prev = dI
            MixedIndex = dX
            dK = dI - prev

            ' find the four points for interpolation
            Dim P1 As Double
            Dim P0 As Double
            Dim P2 As Double
            Dim P3 As Double
            ' When all four indices are in range they are read directly; otherwise SafeArrayAccess
            ' supplies 0 for any index outside the buffer.
            If prev - 1 >= 0 And MixedIndex + 1 <= BufferEndIndex Then
                P0 = InputBuffer(prev)
                P1 = InputBuffer(MixedIndex)
                P2 = InputBuffer(prev - 1)
                P3 = InputBuffer(MixedIndex + 1)
            Else
                P0 = SafeArrayAccess(InputBuffer, prev)
                P1 = SafeArrayAccess(InputBuffer, MixedIndex)
                P2 = SafeArrayAccess(InputBuffer, prev - 1)
                P3 = SafeArrayAccess(InputBuffer, MixedIndex + 1)
            End If

            ' calculate coefficients
            Dim a0 As Double = P0
            ' Catmull-Rom cubic coefficients treating P2, P0, P1 and P3 as consecutive points; at
            ' dK 0 the result is exactly P0.
            Dim a1 As Double = 0.5 * (P1 - P2)
            Dim a2 As Double = P2 - 2.5 * P0 + 2.0 * P1 - 0.5 * P3
            Dim a3 As Double = 0.5 * (P3 - P2) + 1.5 * (P0 - P1)

            ' Horner form of a3 dK^3 + a2 dK^2 + a1 dK + a0.
            Y = ((a3 * dK + a2) * dK + a1) * dK + a0
            OutputBuffer(I) = Y
            dI = dX
            I += 1
        End While


    End Sub

    ''' <summary>
    ''' Number of samples spanning two periods of MinFreq; for example 27 Hz at 44100 Hz gives 3267.
    ''' </summary>
    Private Function util_GetCorrelationWindowSize(ByVal MinFreq As Double) As Integer
        Return (SampleRate / (MinFreq / 2))
    End Function

    ''' <summary>
    ''' Single-call form of BandPassClass: it computes the same coefficients, starts from fresh
    ''' local history and filters TotalSamples samples in place. Q defaults to 1.
    ''' </summary>
    Private Sub BandPassFilter( _
                                ByVal buffer() As Single, _
                                ByVal TotalSamples As Integer, _
                                ByVal Freq As Double, _
                                Optional ByVal Q As Double = 1 _
                               )
        ' Band Pass Filter Second Order    (calculate coefficients once per frequency sweep)


        ' y(n) = (b0/a0)*x(n) + (b1/a0)*x(n-1) + (b2/a0)*x(n-2)
        '                    - (a1/a0)*y(n-1) - (a2/a0)*y(n-2)

        Dim A As Double
        Dim cs As Double
        Const PI As Double = 3.1415926535897931
        Dim s As Double
        Dim alpha As Double  ' would be better called "alphaQ", i.e. alpha times Q
        Dim b0 As Double
        Dim b1 As Double
        Dim b2 As Double
        Dim a0 As Double
        Dim a1 As Double
        Dim a2 As Double

        Dim xmem1 As Double
        Dim xmem2 As Double
        Dim ymem1 As Double
        Dim ymem2 As Double

        cs = Math.Cos(2 * Math.PI * Freq / SampleRate)
        s = Math.Sin(2 * Math.PI * Freq / SampleRate)
        alpha = Math.Sin(2 * Math.PI * Freq / SampleRate) / (2 * Q)
        b0 = alpha
        b1 = 0
        b2 = -alpha
        a0 = 1 + alpha
        a1 = -2 * Math.Cos(2 * Math.PI * Freq / SampleRate)
        a2 = 1 - alpha

        b0 = b0 / a0
        b1 = b1 / a0
        b2 = b2 / a0
        a1 = a1 / a0
        a2 = a2 / a0

        xmem1 = 0
        xmem2 = 0
        ymem1 = 0
        xmem2 = 0
        Dim y0 As Double
        For I As Integer = 0 To TotalSamples - 1
            y0 = (b0 * buffer(I)) + (b1 * xmem1) + (b2 * xmem2) - (a1 * ymem1) - (a2 * ymem2)
            xmem2 = xmem1
            xmem1 = buffer(I)
            ymem2 = ymem1
            ymem1 = y0
            buffer(I) = y0
        Next I
    End Sub

    'seems this algo creates a lot of upper harmonics

    Private Sub LowPassFilter( _
                                ByVal buffer() As Single, _
                                ByVal TotalSamples As Integer, _
                                ByVal Freq As Double _
                              )
        ' Low Pass Filter Second Order    (calculate coefficients once per frequency sweep)


        ' y(n) = (b0/a0)*x(n) + (b1/a0)*x(n-1) + (b2/a0)*x(n-2)
        '                    - (a1/a0)*y(n-1) - (a2/a0)*y(n-2)

        Dim Q As Double = 1

        ' Low-pass counterpart with fixed Q 1. Because Q is above 0.707, the response peaks
        ' slightly near Freq before rolling off.
        Dim cs As Double
        Const PI As Double = 3.1415926535897931
        Dim s As Double
        Dim alpha As Double  ' would be better called "alphaQ", i.e. alpha times Q
        Dim b0 As Double
        Dim b1 As Double
        Dim b2 As Double
        Dim a0 As Double
        Dim a1 As Double
        Dim a2 As Double

        Dim xmem1 As Double
        Dim xmem2 As Double
        Dim ymem1 As Double
        Dim ymem2 As Double

        cs = Math.Cos(2 * Math.PI * Freq / SampleRate)
        s = Math.Sin(2 * Math.PI * Freq / SampleRate)
        alpha = Math.Sin(2 * Math.PI * Freq / SampleRate) / (2 * Q)

        ' These numerators give unity gain at DC and zero gain at Nyquist.
        b0 = (1 - cs) / 2
        b1 = 1 - cs
        b2 = (1 - cs) / 2
        a0 = 1 + alpha
        a1 = -2 * cs
        a2 = 1 - alpha

        b0 = b0 / a0
        b1 = b1 / a0
        b2 = b2 / a0
        a1 = a1 / a0
        a2 = a2 / a0

        xmem1 = 0
        xmem2 = 0
        ymem1 = 0
        xmem2 = 0
        Dim y0 As Double
        For I As Integer = 0 To TotalSamples - 1
            y0 = (b0 * buffer(I)) + (b1 * xmem1) + (b2 * xmem2) - (a1 * ymem1) - (a2 * ymem2)
            xmem2 = xmem1
            xmem1 = buffer(I)
            ymem2 = ymem1
            ymem1 = y0
            buffer(I) = y0
        Next I
    End Sub

    ''' <summary>
    ''' High-pass form with fixed Q 1, filtering TotalSamples samples in place from fresh history.
    ''' </summary>
    Private Sub HighPassFilter( _
                                ByVal buffer() As Single, _
                                ByVal TotalSamples As Integer, _
                                ByVal Freq As Double _
                              )
        ' High Pass Filter Second Order    (calculate coefficients once per frequency sweep)


        ' y(n) = (b0/a0)*x(n) + (b1/a0)*x(n-1) + (b2/a0)*x(n-2)
        '                    - (a1/a0)*y(n-1) - (a2/a0)*y(n-2)

        Dim Q As Double = 1

        Dim cs As Double
        Const PI As Double = 3.1415926535897931
        Dim s As Double
        Dim alpha As Double  ' would be better called "alphaQ", i.e. alpha times Q
        Dim b0 As Double
        Dim b1 As Double
        Dim b2 As Double
        Dim a0 As Double
        Dim a1 As Double
        Dim a2 As Double

        Dim xmem1 As Double
        Dim xmem2 As Double
        Dim ymem1 As Double
        Dim ymem2 As Double

        cs = Math.Cos(2 * Math.PI * Freq / SampleRate)
        s = Math.Sin(2 * Math.PI * Freq / SampleRate)
        alpha = Math.Sin(2 * Math.PI * Freq / SampleRate) / (2 * Q)
        ' These numerators mirror the low-pass case, giving zero gain at DC and unity gain at
        ' Nyquist.
        b0 = (1 + cs) / 2
        b1 = -(1 + cs)
        b2 = (1 + cs) / 2
        a0 = 1 + alpha
        a1 = -2 * cs
        a2 = 1 - alpha

        b0 = b0 / a0
        b1 = b1 / a0
        b2 = b2 / a0
        a1 = a1 / a0
        a2 = a2 / a0

        xmem1 = 0
        xmem2 = 0
        ymem1 = 0
        xmem2 = 0
        Dim y0 As Double
        For I As Integer = 0 To TotalSamples - 1
            y0 = (b0 * buffer(I)) + (b1 * xmem1) + (b2 * xmem2) - (a1 * ymem1) - (a2 * ymem2)
            xmem2 = xmem1
            xmem1 = buffer(I)
            ymem2 = ymem1
            ymem1 = y0
            buffer(I) = y0
        Next I
    End Sub

    ''' <summary>
    ''' Averages the absolute value of every second sample from StartI to EndI, so 0 to 4095 uses
    ''' 2048 samples. PeakI receives the index of the largest one. If StartI exceeds EndI, the
    ''' result is NaN and PeakI stays -1.
    ''' </summary>
    Private Function GetBufferAvgLevel(ByRef Buffer() As Single, ByVal StartI As Integer, _
                                       ByVal EndI As Integer, ByRef PeakI As Integer) As Double
        PeakI = -1
        Dim Avg As Double
        Dim SSamples As Integer
        Dim AbsValue As Single
        Dim PeakAmp As Double = 0
        For I As Integer = StartI To EndI Step 2
            AbsValue = Math.Abs(Buffer(I))
            If AbsValue > PeakAmp Then
                PeakAmp = AbsValue
                PeakI = I
            End If
            Avg += AbsValue
            SSamples += 1
        Next
        Return Avg / SSamples

    End Function
    ''' <summary>
    ''' Equal-tempered pitch with note 69 at 440 Hz, doubling every 12 notes; note 21 gives 27.5 Hz
    ''' and note 60 gives 261.63 Hz.
    ''' </summary>
    Public Shared Function Get_MidiNoteFreq440(ByVal NoteN As Integer) As Double
        Return (2 ^ ((NoteN - 69) / 12)) * 440
    End Function
 
    ''' <summary>
    ''' Indices outside the buffer read as 0, so interpolation near the edges treats missing
    ''' neighbours as silence.
    ''' </summary>
    Private Function SafeArrayAccess(ByRef buffer() As Single, ByVal index As Integer) As Double
        If index < 0 Then Return 0.0
        If index > buffer.GetUpperBound(0) Then
            Return 0.0
        End If
        Return buffer(index)
    End Function

End Class
