''' <summary>
''' Estimates the fundamental frequency of a slice of a sample buffer by comparing the signal with
''' shifted copies of itself. GetFreqCorrelation copies the slice and finds its highest sample. It
''' takes a window one MinFreq period long around that sample and slides it along the slice, storing
''' the sum of absolute differences at each offset, then subtracts the mean so repeats show up as
''' negative dips. ScanCorrelationDist cuts that curve into dips, GetCyclesDistances pairs
''' neighbouring dips into cycles and collects distances between similar cycles, and
''' GetCommonDistances clusters the distances so the most frequent cluster gives the period in
''' samples. The result is SampleRate divided by that period, or 0 when fewer than two dips or no
''' period are found.
''' </summary>
Public Class PitchCorrelation
    ''' <summary>
    ''' Samples per second, set by the constructor; it converts MinFreq into a window length and the
    ''' found period back into Hz.
    ''' </summary>
    Public SampleRate As Integer

    Public Function GetFreqCorrelation(ByVal BufferLowPass() As Single, ByVal StartI As Integer, ByVal EndI As Integer, ByVal MinFreq As Double, ByVal MaxFreq As Double) As Double
        ' Fixed at 1, so the resampling branch below is not taken and every length stays in
        ' original samples.
        Dim SpeedFactor As Double = 1
        'general variables
        Dim SampleRate As Integer = Me.SampleRate
        Dim wBufferLength As Integer


        Dim i As Integer
        'Get Signal Average and max pos

        Dim DiffBufferL As Single()
        ' EndI is exclusive: StartI 1000 and EndI 3000 give 2000 samples, indexes 1000 to 2999.
        Dim BufferLength = EndI - StartI

        If SpeedFactor <> 1 Then
            util_ChangeBufferSpeed(SpeedFactor, BufferLowPass, StartI, DiffBufferL, BufferLength)
            StartI = 0 : BufferLength = BufferLength * SpeedFactor : EndI = BufferLength
        Else
            ' Working on a zero-based copy and rebasing StartI and EndI to it means every later
            ' index is relative to the copy, and the caller's buffer is never written.
            ReDim DiffBufferL(BufferLength - 1)
            Array.Copy(BufferLowPass, StartI, DiffBufferL, 0, BufferLength)
            StartI = 0 : EndI = BufferLength
        End If


        'Find max Index
        Dim MaxValueI As Integer = -1
        ' Starting at -1 means that if every sample is at or below -1, MaxValueI stays -1 and the
        ' clamp below puts the section at the start.
        Dim MaxValue As Double = -1

        For i = 0 To BufferLength - 1
            Dim tx As Single = DiffBufferL(i)
            ' Strict greater-than keeps the first position of a repeated maximum.
            If tx > MaxValue Then MaxValue = tx : MaxValueI = i
        Next

        'Set the section length for comparison-------------------------------------------------------
        '      if there is a note peak on sample Index 50
        '        and MaxFreq = 300 then
        '          The fundamental freq ny=150, (2x150/300=1)    ' 1 Hz
        '            then the note cycle length (1 cycle only) is 1/150=150/44100 samples.    ' 294 samples
        '    Note: we expect the fundamental waveform to be contained within 1 cycle.
        '          if there is some delay in the micrphone circuitry, the error will propagate to the next
        '          calculation and so on until the last calculated sample
        '          In order to avoid this, I'll start the comparison section 150 samples before the peak (2x150/300=1)
        '          if fundamental is 300 then
        '              ny= 300, (2x300/300=2)                                            ' 2 Hz
        '                then the note cycle length is 2x the freq: 2x300/44100 samples.' 294 samples, 
        '                    previous calcs were wrong by this factor
        'that formula is no longer used

        Dim SectionLength As Integer = ((SampleRate * SpeedFactor) / MinFreq) / 1#
        ' SectionLength is one period of MinFreq at SampleRate; for example, 80 Hz at 44100 Hz
        ' gives 551 samples. The section is centred on the highest sample so it spans a full cycle
        ' around the peak.
        Dim SStartI As Integer = (MaxValueI - SectionLength \ 2)
        ' The code needs the slice to be longer than one MinFreq period; these clamps then keep
        ' the section inside it.
        If SStartI < StartI Then SStartI = StartI
        ' SFinishI is inclusive, so the inner loop compares SectionLength + 1 samples.
        Dim SFinishI = SStartI + SectionLength
        ' Shift a section that overruns the end so it finishes at EndI - 1: with EndI 2000,
        ' SectionLength 551 and the peak at 1900, SStartI 1625 gives SFinishI 2176, so SStartI
        ' becomes 1448 and SFinishI 1999.
        If SFinishI > EndI - 1 Then
            SStartI = (EndI - SectionLength - 1)
            SFinishI = SStartI + SectionLength
        End If
        ' Holds one difference value per offset, from 0 to wBufferLength.
        Dim DiffBLR(BufferLength) As Single
        ' Only the number of down-crossings collected here matters; it decides the early return
        ' below.
        Dim PeakList As New List(Of Integer)(30)

        'Get the signal waveform relative to the start of the section------------------------------
        '             i.e.:  set the graph start to 0 mV instead of:
        '                    200mv. The signal starts going negative after 0, 
        '                    which turns into 200 imediately (offset)
        Dim diff As Double = 1# : Dim LastPositive As Integer = -1 : Dim DiffSum As Double = 0
        ' Offset i lines the window up against the block starting at i, so SI reaches at most i +
        ' SectionLength, which is EndI - 4. The offset equal to SStartI scores 0, and offsets one
        ' period away score low.
        For i = StartI To EndI - SectionLength - 4
            Dim sdiff As Double = 0
            Dim SI As Integer = i
            For k = SStartI To SFinishI
                ' Sum of absolute differences: the smaller the sum, the closer the block matches
                ' the window.
                sdiff += Math.Abs(DiffBufferL(k) - DiffBufferL(SI))
                SI += 1
            Next
            ' StartI is 0 after rebasing, so the index equals the offset.
            DiffBLR(i - StartI) = CSng(sdiff)
            DiffSum += sdiff
        Next

        ' Last offset written by the loop above, so the range 0 to wBufferLength below covers
        ' every stored value: 2000 samples with a 551-sample section give 1445.
        wBufferLength = EndI - SectionLength - 4 - StartI
        Dim HalfB As Double = 0
        ' Taking away this average puts well-matching offsets below zero and poor ones above it.
        DiffSum = DiffSum / wBufferLength
        For i = 0 To wBufferLength
            'Set the graph start to 0 mV instead of 200mv in the graph above
            DiffBLR(i) = CSng(DiffBLR(i) - DiffSum)
            If i > 0 Then
                ' HalfB holds the previous value, so this records each place where the curve drops
                ' from zero or above to below zero, which is the start of a dip.
                If HalfB >= 0# And DiffBLR(i) < 0.0 Then
                    PeakList.Add(i)
                End If
            End If
            HalfB = DiffBLR(i)
        Next

        ' A period is a distance between dips, so with fewer than two there is nothing to measure.
        If PeakList.Count < 2 Then Return 0.0#

        'Find the closest cycles-----------------------------------------------------------------
        Dim Distance As Double = ScanCorrelationDist(DiffBLR, SampleRate * SpeedFactor, MinFreq, MaxFreq, wBufferLength)
        ' ScanCorrelationDist returns -1 when it finds no distance, and that maps to 0 here.
        If Distance <= 0 Then Return 0.0#
        ' A period of 200 samples at 44100 Hz gives 220.5 Hz.
        Return SampleRate * SpeedFactor / Distance
    End Function


#Region "new Correlation"

#Region "Objects"
    ''' <summary>
    ''' One sample of the difference curve; Position -1 means not set yet. CompareTo is inverted, so
    ''' sorting puts the largest Value first.
    ''' </summary>
    Private Class SampleInfoClass
        Implements IComparable(Of SampleInfoClass)
        Public Value As Single
        Public Position As Integer = -1
        Public Function CompareTo(ByVal other As SampleInfoClass) As Integer Implements IComparable(Of SampleInfoClass).CompareTo
            If Value < other.Value Then Return 1
            If Value > other.Value Then Return -1
            Return 0
        End Function
    End Class
    ''' <summary>
    ''' One negative run of the difference curve: LeftPoint is its first negative sample,
    ''' MiddlePoint its lowest, RightPoint the first non-negative sample after it, and AreaSum the
    ''' sum of its negative values, so AreaSum is never positive.
    ''' </summary>
    Private Class WavePeak
        Public LeftPoint As New SampleInfoClass
        Public MiddlePoint As New SampleInfoClass
        Public RightPoint As New SampleInfoClass
        Public AreaSum As Double

        ''' <summary>
        ''' Shape signature of the dip, which the distance searches compare between dips.
        ''' </summary>
        Public ReadOnly Property AnglePlusArea As Double
            Get
                Return AreaSum * Angle
            End Get
        End Property
        ''' <summary>
        ''' Signed angle at the lowest point between the entry and exit points. The y values are all
        ''' scaled by the same constant, so the result depends on that factor.
        ''' </summary>
        Public ReadOnly Property Angle As Double
            Get
                ' MiddlePoint.Position is only set when a later sample is strictly below the first
                ' one, so a dip whose first sample is its lowest gets Angle 0 and a signature of
                ' 0.
                If LeftPoint.Position = -1 Then Return 0
                If MiddlePoint.Position = -1 Then Return 0
                If RightPoint.Position = -1 Then Return 0
                Return GetAngle(CSng(LeftPoint.Position), LeftPoint.Value * 100000.0F, CSng(MiddlePoint.Position), MiddlePoint.Value * 100000.0F, CSng(RightPoint.Position), RightPoint.Value * 100000.0F)
            End Get
        End Property
        ''' <summary>
        ''' Distance from the first negative sample to the first non-negative one after it:
        ''' positions 100 and 130 give 30.
        ''' </summary>
        Public ReadOnly Property SampleLength As Integer
            Get
                Return RightPoint.Position - LeftPoint.Position
            End Get
        End Property
        Public ReadOnly Property SamplePos As Integer
            Get
                Return LeftPoint.Position
            End Get
        End Property
        ''' <summary>
        ''' Gives a full-range angle in the manner of Math.Atan2. An adj near zero gives plus or
        ''' minus pi/2, a negative adj mirrors into the far quadrant, and the sign follows opp: opp
        ''' 1 and adj -1 give pi - 0.785 = 2.356.
        ''' </summary>
        Private Function ATan2(ByVal opp As Single, ByVal adj As Single) As Single
            Dim Result As Single
            If Math.Abs(adj) < 0.0001 Then
                Result = CSng(Math.PI / 2.0)
            Else
                Result = CSng(Math.Abs(Math.Atan(opp / adj)))
            End If
            If adj < 0.0 Then
                Result = CSng(Math.PI - Result)
            End If
            If opp < 0.0 Then Result = -Result
            Return Result
        End Function
        ''' <summary>
        ''' The sign of this z value tells which side of BA the vector BC lies on; GetAngle uses it
        ''' to give the angle its sign.
        ''' </summary>
        Private Function CrossProductLength( _
            ByVal Ax As Single, ByVal Ay As Single, _
            ByVal Bx As Single, ByVal By As Single, _
            ByVal Cx As Single, ByVal Cy As Single) As Single

            ' Get the vectors' coordinates.
            Dim BAx As Single = Ax - Bx
            Dim BAy As Single = Ay - By
            Dim BCx As Single = Cx - Bx
            Dim BCy As Single = Cy - By

            ' Calculate the Z coordinate of the cross
            ' product of (A - B) and (C - B).
            Dim crossproduct As Single = BAx * BCy - BAy * BCx
            Return crossproduct
        End Function

        ' Return the dot product AB * BC.
        Private Function DotProduct( _
            ByVal Ax As Single, ByVal Ay As Single, _
            ByVal Bx As Single, ByVal By As Single, _
            ByVal Cx As Single, ByVal Cy As Single) As Single
            ' Get the vectors' coordinates.
            Dim BAx As Single = Ax - Bx
            Dim BAy As Single = Ay - By
            Dim BCx As Single = Cx - Bx
            Dim BCy As Single = Cy - By

            ' Calculate the dot product.
            Dim dotresult As Single = BAx * BCx + BAy * BCy

            Return dotresult
        End Function

        ''' <summary>
        ''' atan2(cross, dot) is the signed angle from BA to BC at B. For A=(0,1), B=(0,0), C=(1,0)
        ''' the dot product is 0 and the cross product is -1, so the result is -pi/2.
        ''' </summary>
        Private Function GetAngle( _
            ByVal Ax As Single, ByVal Ay As Single, _
            ByVal Bx As Single, ByVal By As Single, _
            ByVal Cx As Single, ByVal Cy As Single) As Single
            ' Find the dot and cross products.
            Dim dot_product As Single = DotProduct(Ax, Ay, Bx, By, Cx, Cy)
            Dim cross_product As Single = CrossProductLength(Ax, Ay, Bx, By, Cx, Cy)

            ' Calculate the angle.
            Dim Angle As Single = ATan2(cross_product, dot_product)

            Return Angle
        End Function
    End Class
    ''' <summary>
    ''' A distance in samples with its frequency, SampleRate / Distance. CompareTo sorts ascending
    ''' by distance, and a Distance of 0 makes Frequency infinite.
    ''' </summary>
    Private Class SamplesDistance
        Implements IComparable(Of SamplesDistance)
        Public Distance As Integer
        Private SampleRate As Integer
        Public ReadOnly Property Band As Integer
            Get
                Dim Cents As Integer = Get_NoteCents_FromFrec(Frequency)
                ' Int floors the cents divided by 100, so 250 gives 2 and -50 gives -1.
                Return Int(Cents / 100)
            End Get
        End Property
        Public ReadOnly Property Frequency As Double
            Get
                Return SampleRate / Distance
            End Get
        End Property
        Public Sub New(ByVal SampleRate As Integer)
            Me.SampleRate = SampleRate
        End Sub
        Public Sub New(ByVal SampleRate As Integer, ByVal Distance As Integer)
            Me.SampleRate = SampleRate
            Me.Distance = Distance
        End Sub
        Public Function CompareTo(ByVal other As SamplesDistance) As Integer Implements IComparable(Of SamplesDistance).CompareTo
            Return Me.Distance - other.Distance
        End Function
    End Class
    ''' <summary>
    ''' Two neighbouring dips with the highest sample between them. CompareTo sorts by
    ''' PositivePeakValue, largest first.
    ''' </summary>
    Private Class WaveCycleClass
        Implements IComparable(Of WaveCycleClass)
        Public LeftNegPeak As WavePeak
        Public RightNegPeak As WavePeak
        Public PositivePeakValue As Double
        Public PositivePeakPosition As Integer
        Public ReadOnly Property Length
            Get
                ' Ends at the right dip's RightPoint, so it spans both dips and the positive lobe
                ' between them.
                Return RightNegPeak.SamplePos + RightNegPeak.SampleLength - LeftNegPeak.SamplePos
            End Get
        End Property
        Public ReadOnly Property LeftAnglePlusArea As Double
            Get
                Return LeftNegPeak.AnglePlusArea
            End Get
        End Property
        Public ReadOnly Property RightAnglePlusArea As Double
            Get
                Return RightNegPeak.AnglePlusArea
            End Get
        End Property
        Public ReadOnly Property RelativePeakPosition As Integer
            Get
                ' Offset of the positive peak from the end of the left dip.
                Return PositivePeakPosition - (LeftNegPeak.SampleLength + LeftNegPeak.SamplePos)
            End Get
        End Property
        Public ReadOnly Property SamplePos As Integer
            Get
                Return LeftNegPeak.SamplePos
            End Get
        End Property
        Public Function CompareTo(ByVal other As WaveCycleClass) As Integer Implements IComparable(Of WaveCycleClass).CompareTo
            If other.PositivePeakValue > PositivePeakValue Then Return 1
            If other.PositivePeakValue < PositivePeakValue Then Return -1
            Return 0
        End Function
    End Class
    ''' <summary>
    ''' Orders cycles by where they start, earliest first.
    ''' </summary>
    Private Class Comparer2
        Inherits System.Collections.Generic.Comparer(Of WaveCycleClass)

        Public Overrides Function Compare(ByVal x As WaveCycleClass, ByVal y As WaveCycleClass) As Integer
            Return x.SamplePos - y.SamplePos
        End Function

    End Class
    ''' <summary>
    ''' States of the dip scanner: Unknown until the first value at zero or above, then Positive or
    ''' Negative as the curve crosses zero.
    ''' </summary>
    Private Enum ScanModeEnum
        Unknown
        Positive
        Negative
    End Enum
#End Region
    ''' <summary>
    ''' A small state machine turns the zero-mean difference curve into a list of dips. The period
    ''' is first sought by comparing whole cycles; if that finds nothing, dips with similar
    ''' signatures are compared directly.
    ''' </summary>
    Private Function ScanCorrelationDist(ByVal result() As Single, ByVal SampleRate As Integer, ByVal MinFreq As Double, ByVal MaxFreq As Double, ByVal TotalSamples As Integer) As Double
        Dim Previous As Double = result(0)
        ' Staying Unknown until the first non-negative value drops a dip that is already under way
        ' at index 0, since its start cannot be seen.
        Dim ScanMode As ScanModeEnum = ScanModeEnum.Unknown
        Dim PeakList As New List(Of WavePeak)

        Dim Peak As WavePeak
        ' TotalSamples is the last stored index, so it is included. A dip still open when the loop
        ' ends is never added.
        For i As Integer = 0 To TotalSamples
            Dim Value As Single = result(i)
            If ScanMode = ScanModeEnum.Unknown Then
                'Waiting for first positive value
                If Value >= 0 Then ScanMode = ScanModeEnum.Positive
            ElseIf ScanMode = ScanModeEnum.Positive And Value < 0.0 Then
                'create new peak
                Peak = New WavePeak
                With Peak.LeftPoint
                    .Position = i
                    .Value = Value
                End With

                ' Only the value is seeded here; the position is set when a lower sample arrives.
                Peak.MiddlePoint.Value = Value
                ScanMode = ScanModeEnum.Negative
            ElseIf ScanMode = ScanModeEnum.Negative Then
                If Value >= 0 Then
                    'End of negative Area
                    With Peak.RightPoint
                        .Value = Value
                        .Position = i
                    End With

                    'add to list
                    PeakList.Add(Peak)
                    Peak = Nothing

                    'Change mode back to positive
                    ScanMode = ScanModeEnum.Positive
                Else
                    With Peak.MiddlePoint
                        If Value < .Value Then
                            .Value = Value
                            .Position = i
                        End If
                    End With

                    Peak.AreaSum += Value
                End If
            End If

            Previous = Value
        Next

        ' -1 means no similar cycles were found, so fall back to matching single dips.
        Dim Distance1 As Double = GetCyclesDistances(result, PeakList, SampleRate, MaxFreq)
        If Distance1 <> -1 Then Return Distance1

        Dim DistList As New List(Of Integer)
        ' Chains each dip to later dips whose signature is between 0.9 and 1.1 times the current
        ' reference. The reference moves to each match, so the distances are between consecutive
        ' matches.
        For i As Integer = 0 To PeakList.Count - 2
            If i = PeakList.Count Then Exit For 'List is 1 item?
            Dim wPeakA As WavePeak = PeakList(i)

            For i2 As Integer = i + 1 To PeakList.Count - 1
                Dim wAP1 As Double = wPeakA.AnglePlusArea
                Dim wAPLow As Double = wAP1 * 0.9
                Dim wAPHigh As Double = wAP1 * 1.1

                Dim wAP As Double = PeakList(i2).AnglePlusArea
                If wAP >= wAPLow And wAP <= wAPHigh Then
                    DistList.Add(PeakList(i2).SamplePos - wPeakA.SamplePos)
                    wPeakA = PeakList(i2)
                End If
            Next
        Next

        Dim MaxI As Integer = -1
        Dim MaxV As Integer = -1
        Dim DCountarray As Integer()
        ' DCountarray(k) holds the size of cluster k, counted from 1, which is why index i + 1
        ' goes with DistList(i).
        DistList = GetCommonDistances(DistList, DCountarray)
        For i As Integer = 0 To DistList.Count - 1
            Dim ind As Integer = i + 1
            ' MaxI tracks the largest cluster size and MaxV its distance. Strict greater-than
            ' keeps the first, shortest, cluster on ties, and an empty list returns -1.
            If DCountarray(ind) > MaxI Then MaxI = DCountarray(ind) : MaxV = DistList(i)
        Next
        Return MaxV
    End Function

    ''' <summary>
    ''' Pairs each dip with the next to form cycles. Then, for each cycle, it scans later cycles at
    ''' least SampleRate / MaxFreq samples away and records the gap to those that resemble it. How
    ''' strict the match is depends on how many cycles there are.
    ''' </summary>
    Private Function GetCyclesDistances(ByVal buffer() As Single, ByVal PeakList As List(Of WavePeak), ByVal SampleRate As Integer, ByVal MaxFreq As Double) As Double
        'group Cycles--------------------------------------------
        Dim Cycles As New List(Of WaveCycleClass)
        For i As Integer = 0 To PeakList.Count - 2
            Dim WavePeak As WavePeak = PeakList(i)
            Dim rWavePeak As WavePeak = PeakList(i + 1)

            'get positive peak
            Dim wPPValue As Double = 0
            Dim wPPPositon As Integer
            ' Searches from the end of the left dip to the start of the right dip for the largest
            ' positive sample. Starting at 0 means non-positive samples never count as the peak.
            For ix = WavePeak.SamplePos + WavePeak.SampleLength To rWavePeak.SamplePos
                Dim tv As Single = buffer(ix)
                If tv > wPPValue Then wPPValue = tv : wPPPositon = ix
            Next

            'group peaks
            Dim wCycle As New WaveCycleClass With {.LeftNegPeak = WavePeak, .RightNegPeak = rWavePeak, .PositivePeakPosition = wPPPositon, .PositivePeakValue = wPPValue}
            Cycles.Add(wCycle)
        Next

        'CheckLists----------------------------------------------
        Dim OnlySmallLists As Boolean
        ' Fewer than 5 cycles selects the four-way match, more than 20 the three-way match, and 5
        ' to 20 the mixed rules.
        If Cycles.Count < 5 Then OnlySmallLists = True
        Dim OnlyBigLists As Boolean
        If Cycles.Count > 20 Then OnlyBigLists = True


        Dim DistanceList As New List(Of Integer)
        ' Gaps shorter than one MaxFreq period are ignored: 44100 / 1000 gives 44 samples.
        Dim MinDistance As Integer = SampleRate / MaxFreq
        ' Percentage passed to isNear; peak-value and signature checks use double this, 20
        ' percent.
        Dim Tolerance As Double = 10

        For i As Integer = 0 To Cycles.Count - 1
            Dim wCycle0 = Cycles(i)
            Dim DistanceFoundInCycle0 As Boolean = False
            For i2 As Integer = i + 1 To Cycles.Count - 1
                Dim wCyclei2 = Cycles(i2)
                With wCyclei2
                    If .SamplePos - wCycle0.SamplePos >= MinDistance Then
                        ' Only the first matching later cycle is taken for each cycle, because of
                        ' the Exit For.
                        If OnlyBigLists Then
                            If isNear(.PositivePeakValue, wCycle0.PositivePeakValue, Tolerance * 2) AndAlso
                               isNear(.Length, wCycle0.Length, Tolerance) AndAlso
                               isNear(.RelativePeakPosition, wCycle0.RelativePeakPosition, Tolerance * 2) Then
                                DistanceList.Add(.SamplePos - wCycle0.SamplePos)
                                DistanceFoundInCycle0 = True
                                Exit For
                            End If
                        ElseIf OnlySmallLists Then
                            'small list
                            If isNear(.PositivePeakValue, wCycle0.PositivePeakValue, Tolerance * 2) AndAlso
                               isNear(.Length, wCycle0.Length, Tolerance) AndAlso
                               isNear(.LeftAnglePlusArea, wCycle0.LeftAnglePlusArea, Tolerance * 2) AndAlso
                               isNear(.RightAnglePlusArea, wCycle0.RightAnglePlusArea, Tolerance * 2) Then
                                DistanceList.Add(.SamplePos - wCycle0.SamplePos)
                                DistanceFoundInCycle0 = True
                            End If
                        Else
                            'this is a mix of previous conditions
                            'Cycle Peak Value does not cause problems
                            If isNear(.PositivePeakValue, wCycle0.PositivePeakValue, Tolerance * 2) Then
                                DistanceList.Add(.SamplePos - wCycle0.SamplePos)
                                DistanceFoundInCycle0 = True
                            End If
                            '50 Hz waves, a 1 sample error can cause a big jump on lenght
                            '440Hz frequency changes so fast, that that 1 sample eror, does not distort the length of the first lower cycle
                            If isNear(.Length, wCycle0.Length, Tolerance) Then
                                DistanceList.Add(.SamplePos - wCycle0.SamplePos)
                                DistanceFoundInCycle0 = True
                            End If
                        End If
                    End If
                End With
            Next
        Next

        ' A single gap is returned as it is; none gives -1.
        If DistanceList.Count < 2 Then
            If DistanceList.Count = 0 Then Return -1.0R
            Return DistanceList(0)
        End If

        Dim MaxI As Integer = -1
        Dim MaxV As Integer = -1
        Dim DCountarray As Integer()
        DistanceList = GetCommonDistances(DistanceList, DCountarray)
        For i As Integer = 0 To DistanceList.Count - 1
            Dim ind As Integer = i + 1
            If DCountarray(ind) > MaxI Then MaxI = DCountarray(ind) : MaxV = DistanceList(i)
        Next
        Return MaxV
    End Function
    ''' <summary>
    ''' Sorts cycles by positive peak value, largest first. It keeps the leading run in which each
    ''' peak is within 10 percent of the previous kept one, stops at the first miss, and returns the
    ''' kept cycles in sample order.
    ''' </summary>
    Private Function CyclesPrepareCheckList(ByVal Cycles As List(Of WaveCycleClass), ByVal TotalItems As Integer) As List(Of WaveCycleClass)
        'Sort Peaks by Amp------------------------------------------
        Dim TmpCyclesList As New List(Of WaveCycleClass)
        Dim result1 As New List(Of WaveCycleClass)
        TmpCyclesList.AddRange(Cycles)
        If Cycles.Count = 0 Then Return result1
        TmpCyclesList.Sort()

        If TotalItems > Cycles.Count Then TotalItems = Cycles.Count
        Dim PeakPos As Double = TmpCyclesList(0).PositivePeakValue
        Dim FirstPass As Boolean = True
        result1.Add(TmpCyclesList(0))
        ' TotalItems is capped at the number of cycles, so the loop never reads past the sorted
        ' list.
        For i As Integer = 1 To TotalItems - 1
            Dim Tolerance As Double = 10
' The GoTo lands here after the Dim above, so the widened 20 percent tolerance is kept for the
' retry.
LabelTolerance:
            If isNear(TmpCyclesList(i).PositivePeakValue, PeakPos, Tolerance) Then
                result1.Add(TmpCyclesList(i))
                PeakPos = TmpCyclesList(i).PositivePeakValue
            Else
                ' Only the second and third items get one retry with 20 percent, and FirstPass
                ' allows that retry once in the whole loop.
                If i <= 2 Then
                    If FirstPass Then
                        Tolerance = 20
                        FirstPass = False
                        GoTo LabelTolerance
                    End If
                End If
                Exit For
            End If
        Next

        result1.Sort(New Comparer2)

        For i As Integer = 0 To result1.Count - 1

        Next
        Return result1
    End Function
    Private Function CyclesCompareDistance(ByVal Cycles As List(Of WaveCycleClass), ByVal TestDistance As Integer) As Object
    End Function
    ''' <summary>
    ''' For each dip, finds the first later dip within 5 percent of the expected position one
    ''' wDistance on. If both have similar signatures, a dip with the same signature must sit about
    ''' halfway between them, or it counts as incorrect. The score is incorrect squared over
    ''' matches, so lower is better; with no matches it is 0/0, NaN.
    ''' </summary>
    Private Function TestDistance(ByVal PeakList As List(Of WavePeak), ByVal wDistance As Integer) As Double
        Dim Total As Integer, Incorret As Integer
        For i As Integer = 0 To PeakList.Count - 1
            Dim pos As Integer = PeakList(i).SamplePos + wDistance
            For i2 As Integer = i + 1 To PeakList.Count - 1
                Dim pos2 As Integer = PeakList(i2).SamplePos
                If isNear(pos2, pos, 5) Then
                    Total += 1
                    If isNear(PeakList(i2).AnglePlusArea, PeakList(i).AnglePlusArea, 5) Then
                        If Not util_Isinbetween(PeakList, pos2 - wDistance / 2, PeakList(i).AnglePlusArea, i2 - 1, i + 1, 10) Then Incorret += 1
                    End If
                    Exit For
                End If
            Next
        Next

        Return (Math.Pow(Incorret, 2)) / Total
    End Function
    ''' <summary>
    ''' Walks indexes from i1 to i2 inclusive, in either direction, looking for a dip within 5
    ''' percent of SamplePos whose signature is within Tolerance percent of AngleSum.
    ''' </summary>
    Private Function util_Isinbetween(ByVal PeakList As List(Of WavePeak), ByVal SamplePos As Integer, ByVal AngleSum As Double, ByVal i1 As Integer, ByVal i2 As Integer, ByVal Tolerance As Double) As Boolean
        Dim AddDirection = 1
        If i1 > i2 Then AddDirection = -1
        For i As Integer = i1 To i2 Step AddDirection
            Dim wPeak = PeakList(i)
            If isNear(wPeak.SamplePos, SamplePos, 5) AndAlso isNear(wPeak.AnglePlusArea, AngleSum, Tolerance) Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Starting at StartPeakI, follows a chain of dips each about wDistance after the previous. It
    ''' then checks their signatures against a straight line drawn between the first and last dips
    ''' of the whole list, and returns the share of leading chain members that fit. A chain of one
    ''' returns 0.
    ''' </summary>
    Private Function CheckDistance(ByVal PeakList As List(Of WavePeak), ByVal wDistance As Integer, ByVal StartPeakI As Integer) As Double
        Dim CycleList As New List(Of Integer)(PeakList.Count)
        CycleList.Add(StartPeakI)

        Dim iOLD As Integer = StartPeakI
        Dim previous As Integer = PeakList(iOLD).SamplePos
        Dim FoundSimilar As Boolean
        Do
            FoundSimilar = False
            For i As Integer = iOLD + 1 To PeakList.Count - 1
                If isNear(PeakList(i).SamplePos - wDistance, previous, 5) Then
                    CycleList.Add(i)
                    previous = PeakList(i).SamplePos : iOLD = i : FoundSimilar = True
                    Exit For
                End If
            Next
        Loop While FoundSimilar

        If CycleList.Count = 1 Then Return 0.0R
        Dim FirstPeakSample = PeakList(0).SamplePos, LeastAngle As Double = PeakList(0).AnglePlusArea
        Dim LastPeak As WavePeak = PeakList(PeakList.Count - 1)
        Dim LastPeakSample = LastPeak.SamplePos, LastAngle As Double = LastPeak.AnglePlusArea
        Dim CorPeaksCount As Integer
        For Each SampleI As Integer In CycleList
            Dim ExpectedAnglePlusArea As Double = GetY_at_Point(PeakList(SampleI).SamplePos, FirstPeakSample, LeastAngle, LastPeakSample, LastAngle)
            ' Stops at the first misfit, so only an unbroken prefix of the chain counts.
            If Not isNear(PeakList(SampleI).AnglePlusArea, ExpectedAnglePlusArea, 5) Then Exit For
            CorPeaksCount += 1
        Next

        Return CorPeaksCount / CycleList.Count
    End Function
    ''' <summary>
    ''' Straight-line interpolation: X1=0, Y1=10, X2=100, Y2=20 and wX=25 give 12.5. Equal X1 and X2
    ''' divide by zero.
    ''' </summary>
    Private Function GetY_at_Point(ByVal wX As Double, ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double) As Double
        Dim DeltaX As Double = X2 - X1
        Dim deltaY As Double = Y2 - Y1
        wX = (wX - X1) / DeltaX
        Return (deltaY * wX) + Y1
    End Function

    ''' <summary>
    ''' True when Value lies in TestValue times (1 - p/100) to (1 + p/100): isNear(95, 100, 10)
    ''' checks 90 to 110. A TestValue of 0 only matches 0, and a negative TestValue puts the left
    ''' bound above the right, so nothing matches.
    ''' </summary>
    Private Function isNear(ByVal Value As Double, ByVal TestValue As Double, ByVal Percentage As Double) As Boolean
        Dim PercAmountLeft = TestValue * (1 - (Percentage / 100))
        Dim PercAmountRight = TestValue * (1 + (Percentage / 100))
        If Value >= PercAmountLeft And Value <= (PercAmountRight) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Sorts the caller's list in place and groups values that each rise by no more than 5 percent
    ''' over the one before, so a slow drift such as 100, 104, 108 stays one group. One
    ''' representative is returned per group, and Count receives the group sizes from index 1.
    ''' </summary>
    Private Function GetCommonDistances(ByVal DistanceList As List(Of Integer), ByRef Count() As Integer) As List(Of Integer)
        ReDim Count(DistanceList.Count)
        Dim result1 As New List(Of Integer)
        DistanceList.Sort()

        Dim previous As Integer = 0, index As Integer = 0
        For Each idistance As Integer In DistanceList
            ' The first positive distance always opens group 1. A value of 0 or below stays in
            ' group 0, which the callers never read.
            If idistance > previous * 1.05 Then
                ' When a new group opens, the last group's entry becomes the average of its first
                ' and last values; the first group keeps its first value. For 100, 102, 200, 205
                ' the result is 100 and 202, with both counts 2.
                If result1.Count > 1 Then result1(result1.Count - 1) = (result1(result1.Count - 1) + previous) / 2
                result1.Add(idistance)
                index += 1
            End If
            Count(index) += 1
            previous = idistance
        Next
        If result1.Count > 1 Then result1(result1.Count - 1) = (result1(result1.Count - 1) + previous) / 2

        Return result1
    End Function

#End Region


    ''' <summary>
    ''' Resamples TotalSamples input samples from StartIndex by Factor with cubic interpolation.
    ''' Output index I2 maps to input position I2 / Factor + StartIndex: with Factor 2, output 10
    ''' maps to StartIndex + 5. The output array has at least TotalSamples entries, or
    ''' Round(TotalSamples * Factor) + 1 when that is larger.
    ''' </summary>
    Private Sub util_ChangeBufferSpeed(ByVal Factor As Double, ByRef InputBuffer() As Single, ByVal StartIndex As Integer, ByRef OutputBuffer() As Single, ByVal TotalSamples As Integer)
        Dim SubIndex As Double
        Dim I2 As Integer

        ' Get the upper and lower bounds of the
        ' InputBuffer array.
        Dim InputArrayUBound As Integer = InputBuffer.GetUpperBound(0)

        ' Prepare the OutputBuffer array.
        Dim OutputArrayUBound As Integer = TotalSamples - 1

        If (TotalSamples * Factor) > OutputArrayUBound Then OutputArrayUBound = Math.Round(TotalSamples * Factor)

        ReDim OutputBuffer(OutputArrayUBound)
        Dim LastSubIndex As Double = StartIndex
        OutputBuffer(0) = InputBuffer(0)

        ' Process the data.
        OutputBuffer(0) = InputBuffer(0)
        ' Runs until the mapped input position reaches TotalSamples samples past StartIndex.
        Do While CInt(SubIndex) - StartIndex < TotalSamples
            ' Find the sub index.
            SubIndex = (I2 / Factor) + StartIndex
            Dim y0 As Double
            Dim y1 As Double
            Dim y2 As Double
            Dim m2 As Double
            Dim XPortion As Double

            Dim i As Integer = LastSubIndex
            Dim i1 As Integer = SubIndex

            ' Get the fractional portion of the sub index.
            XPortion = LastSubIndex - i

            'see cubic interpolation------------
            ' Get the adjacent array values.
            If i - 1 >= 0 And i1 + 1 <= InputArrayUBound Then
                y0 = InputBuffer(i) : y1 = InputBuffer(i1) : y2 = InputBuffer(i - 1) : m2 = InputBuffer(i1 + 1)
            Else
                ' Near either end, neighbours outside the array read as 0.
                y0 = SafeArrayAccess(InputBuffer, i) : y1 = SafeArrayAccess(InputBuffer, i1) : y2 = SafeArrayAccess(InputBuffer, i - 1) : m2 = SafeArrayAccess(InputBuffer, i1 + 1)
            End If


            ' Interpolate.
            Dim a As Double = y0
            Dim b As Double = 0.5R * (y1 - y2)
            Dim c As Double = y2 - 2.5R * y0 + 2 * y1 - 0.5R * m2
            Dim d As Double = 0.5R * (m2 - y2) + 1.5R * (y0 - y1)
            OutputBuffer(I2) = CSng(((((d * XPortion) + c) * XPortion + b) * XPortion + a))

            ' Update LastSubIndex.
            LastSubIndex = SubIndex
            I2 += 1
        Loop
    End Sub

    ''' <summary>
    ''' Reads outside the array bounds give 0, which pads the signal with silence at both ends.
    ''' </summary>
    Private Function SafeArrayAccess(ByRef buffer() As Single, ByVal index As Integer) As Double
        If index < 0 Then Return 0.0R
        If index > buffer.GetUpperBound(0) Then Return 0.0R
        Return buffer(index)
    End Function

    ''' <summary>
    ''' The rate must be set here before GetFreqCorrelation is called, because it sets the window
    ''' length.
    ''' </summary>
    Public Sub New(ByVal wSampleRate As Integer)
        SampleRate = wSampleRate
    End Sub

#Region "debug functions"
    ''' <summary>
    ''' Shared by every instance, so dump file numbers keep rising across instances.
    ''' </summary>
    Dim Shared dbg_BMPfileN As Integer
    ''' <summary>
    ''' Draws the sample range into a bitmap 600 pixels tall, one column per sample plus 2. It saves
    ''' the bitmap under the counter and the rounded frequency, then releases the Graphics and the
    ''' bitmap.
    ''' </summary>
    Private Sub dbg_SaveWaveFormBMP(ByVal AvgFreq As Double, ByRef buffer() As Single, ByVal dbg_StartI As Integer, ByVal dbg_EndI As Integer)
        Dim fname As String = "d:\temp\pitch\snaps3\*.bmp"
        dbg_BMPfileN += 1
        Dim strNum As String = Format(dbg_BMPfileN, "000")
        Dim NewBitmap As New System.Drawing.Bitmap((dbg_EndI - dbg_StartI) + 2, 600, Imaging.PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(NewBitmap)
        dbg_DrawWaveForm(g, buffer, dbg_StartI, dbg_EndI)
        fname = Replace(fname, "*", strNum & "-" & Math.Round(AvgFreq, 2))
        NewBitmap.Save(fname)
        g.Dispose()
        NewBitmap.Dispose()

    End Sub
    Private Sub dbg_DrawWaveForm(ByVal g As Graphics, ByRef buffer() As Single, ByVal dbg_StartI As Integer, ByVal dbg_EndI As Integer)

        Dim Width As Integer = g.VisibleClipBounds.Width
        Dim Height As Integer = g.VisibleClipBounds.Height
        Dim MiddlePosY As Integer = Height / 2.0
        g.FillRegion(Brushes.White, g.Clip)

        g.DrawLine(Pens.DarkGray, 0, MiddlePosY, Width, MiddlePosY)

        'find max values
        Dim WorkX As Integer = 0
        Dim MaxAMP As Single
        For iix As Integer = dbg_StartI To dbg_EndI
            If Math.Abs(buffer(iix)) > MaxAMP Then MaxAMP = Math.Abs(buffer(iix))
        Next
        Dim YFactor As Double = 1
        ' Quiet signals are stretched so their peak reaches 0.7: a peak of 0.35 gives YFactor 2. A
        ' flat zero signal keeps a factor of 1.
        If MaxAMP < 0.7 AndAlso MaxAMP <> 0 Then YFactor = 0.7 / MaxAMP

        For i As Integer = dbg_StartI To dbg_EndI
            Dim Y As Single = buffer(i)
            Dim Xpos As Integer = i - dbg_StartI
            ' Scaled value 0 sits on the middle line, +1 at the top and -1 at the bottom edge.
            Dim YPos As Integer = MiddlePosY + (MiddlePosY / 2.0) * Y * YFactor * -2
            g.DrawRectangle(Pens.Blue, Xpos, YPos, 2, 2)
        Next


    End Sub
#End Region


End Class
