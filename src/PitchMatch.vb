''' <summary>
''' Combines a correlation, a band and an FFT frequency estimate into one pitch, keeping the last
''' level and estimates between calls, so calls must come in time order for a single signal. A level
''' rise over 6 dB clears that state and returns 0. Without a previous pitch, the correlation value
''' is taken if it, or twice it, agrees within 10 percent with the other estimates; otherwise the
''' band value is taken if band and FFT agree. With a previous pitch, a close correlation value or
''' an unchanged band or FFT value keeps it going; otherwise 0.
''' </summary>
Public Class PitchMatch
    Private PreviousAVG As Double
    Private PrevFreq As Double
    Private PrevBandFreq As Double
    Private PrevFFTFreq As Double

    Public Function GetFreq(ByVal Avg As Double, ByVal FreqCorrelation As Double, ByVal BandFreq As Double, ByVal fftFreq As Double) As Double
        Dim valuedB As Double = Get_dB_from_Value(Avg)
        Dim ValuedBPrev As Double = Get_dB_from_Value(PreviousAVG)
        ' The stored level starts at 0, read as -120 dB, so the first call returns 0 for any Avg
        ' above about 0.000002. Going from 0.04 to 0.1 is a rise of about 8 dB and also resets.
        If valuedB - ValuedBPrev > 6 Then
            PreviousAVG = Avg
            PrevFreq = 0
            PrevBandFreq = 0 : PrevFFTFreq = 0
            Return 0
        Else
            PreviousAVG = Avg
        End If

        Dim Freq As Double = 0

        If PrevFreq = 0 Then
            If isNear(FreqCorrelation, BandFreq, 10) Then
                Freq = FreqCorrelation
            ElseIf isNear(FreqCorrelation, fftFreq, 10) Then
                Freq = FreqCorrelation
            ElseIf isNear(FreqCorrelation * 2, BandFreq, 10) Then
                Freq = FreqCorrelation
            ElseIf isNear(BandFreq, fftFreq, 10) Then
                Freq = BandFreq
            End If
        Else
            If isNear(FreqCorrelation, PrevFreq, 10) Then
                Freq = FreqCorrelation
            ElseIf BandFreq = PrevBandFreq Or fftFreq = PrevFFTFreq Then
                Freq = PrevFreq
            End If
        End If
        PrevFreq = Freq : PrevBandFreq = BandFreq : PrevFFTFreq = fftFreq
        Return Freq
    End Function

    Public Function Get_dB_from_Value(ByVal Value As Double) As Double
        If Value = 0 Then Return -120
        Return 20 * Math.Log10(Math.Abs(Value))
    End Function

    Private Function isNear(ByVal Value As Double, ByVal TestValue As Double, ByVal Percentage As Double) As Boolean
        Dim PercAmountLeft = TestValue * (1 - (Percentage / 100))
        Dim PercAmountRight = TestValue * (1 + (Percentage / 100))
        If Value >= PercAmountLeft And Value <= (PercAmountRight) Then Return True
        Return False
    End Function

End Class
