Option Explicit On

Module modulePitchDetect

#Region " Estructuras "
    Private Structure INTPoint
        Implements IComparable

        Public Index As Integer
        Public Value As Integer

        ''' <summary>
        ''' Orders by Value alone, so Array.Sort ranks peaks by height and Index plays no part in
        ''' the order.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Dim ip As INTPoint = CType(obj, INTPoint)
            If Me.Value < ip.Value Then Return -1
            If Me.Value = ip.Value Then Return 0
            Return 1
        End Function

    End Structure
#End Region

    Private Const MinValidFreq As Double = 27.5  ' Default Valid Freq Range (a-0 ... c-8)
    Private Const MAXPOINTS As Integer = 4096                       ' Buffer a recoger
    Private Const MAXHARMONICS As Integer = 3                       ' Armonicos buscados
    Private Const SignalNoise_Ratio As Integer = 36                 ' dB para filtrar el ruido de fondo
    Public Const MinFFTFreq As Double = 247.63
    ' Windows & Points
    Public Const wPoints As Integer = 4096
    Public Const wPointsFlag As Integer = &H80000004

#Region " FFT "
    ''' <summary>
    ''' Expects a magnitude spectrum of at least 181 bins, since bins 5 to 180 are read directly.
    ''' Returns -1 when the peak is not loud enough above the rest.
    ''' </summary>
    Public Function GetFrecFFT(ByVal fft() As Single) As Double

        Dim Freq As Double
        Dim sum As Double
        Dim sum_dB, Mean_dB As Double
        Dim X, h As Object
        Dim Magnitude As Single
        Dim MagnitudeX As Integer
        Const SamplingRate As Integer = 44100
        Dim N As Integer
        Dim Sum_Value() As Double
        Dim aux() As Integer

        N = UBound(fft)
        ReDim Sum_Value(wPoints)
        ReDim aux(3)

        ' Inicializar los valores de los armonicos
        For X = 1 To MAXHARMONICS
            ' Highest base bin whose harmonic h+1 still lies inside the spectrum. With UBound 4095
            ' this gives 2047, 1365 and 1023 for the 2nd, 3rd and 4th harmonics.
            aux(X) = N \ (X + 1)
        Next

        sum = 0
        For X = 5 To 180
            ' Acondicionar los valores...
            ' X * Aux(h) debe coindcidir con otros indices de armonicos
            Sum_Value(CInt(X)) = fft(CInt(X))
            For h = 1 To MAXHARMONICS
                If (X < aux(h)) Then
                    ' The bin is multiplied by the bins at two, three and four times its index, so
                    ' only a true fundamental keeps a large product.
                    Sum_Value(CInt(X)) = Sum_Value(CInt(X)) * fft(X * (h + 1))
                Else
                    ' A harmonic past the end of the spectrum scales the product down instead of
                    ' being skipped, so such bins rarely win.
                    Sum_Value(CInt(X)) = Sum_Value(CInt(X)) * (0.00001)
                End If
            Next

            ' Añadir la magnitud del los datos
            sum += Sum_Value(CInt(X))

            ' Obtener el valor más alto
            If Sum_Value(X) > Magnitude Then
                Magnitude = CSng(Sum_Value(X))
                MagnitudeX = CInt(X)
            End If
        Next

        ' Media de magnitudes (sin contar el valor maximo)
        sum = (sum - Magnitude) / 175

        ' Conv. a dB's
        sum_dB = 20 * Math.Log10(Magnitude)
        Mean_dB = 20 * Math.Log10(sum)
        ' The winning product must stand at least 36 dB above the mean of the others. Bin to Hz:
        ' bin 100 with UBound 4095 gives 100 / 4095 / 2 * 44100, about 538.5 Hz.
        If Not ((sum_dB - Mean_dB) >= SignalNoise_Ratio) Then
            Return -1
        Else
            ' Calcular frecuencia
            Freq = (MagnitudeX / N / 2) * SamplingRate
            Return Freq

        End If
    End Function

#End Region


#Region " Metodos de la peak "
    ''' <summary>
    ''' Runs the peak method on the signal and on its inverted copy, and returns the value most
    ''' candidates agree on within 5 percent. Returns 0 at or below 27.5 Hz.
    ''' </summary>
    Public Function GetFrecPEAK(ByRef intArray() As Short, ByRef Avg As Integer, ByVal StereoSource As Boolean) As Double

        Dim Frec1, Frec2 As Double
        Dim ZeroCross1, ZeroCross2 As Integer
        Dim Matches1(20) As Double
        Dim Matches2(20) As Double

        ' Estimar la frecuencia para las dos curvas
        ' y educir la más fiable
        Frec1 = pvGetFrecPEAK_EX(intArray, ZeroCross1, StereoSource, False, Matches1)
        ' This pass inverts intArray in place, so it must come after the first pass, and the
        ' caller's buffer holds inverted samples afterwards.
        Frec2 = pvGetFrecPEAK_EX(intArray, ZeroCross2, StereoSource, True, Matches2)

        ' Avg receives the larger of the two average peak heights.
        Avg = IIf(ZeroCross1 > ZeroCross2, ZeroCross1, ZeroCross2)

        ' Pasar los valores Matches2 a Matches1
        ' para educirlos mediante comparación
        Dim contX As Integer

        For contX = 0 To 5
            ' Only the first six candidates of each pass take part. Slots 6 to 11 of the first
            ' pass are overwritten.
            Matches1(contX + 6) = Matches2(contX)
        Next

        ' Escoger la frecuencia más duplicada
        Dim contX2, FrecRepeated, MaxRepeated As Integer
        Dim K, TestValue, Ratio As Double

        FrecRepeated = 0
        GetFrecPEAK = 0.0#

        For contX = 0 To 11

            K = Matches1(contX)
            TestValue = 0

            If K <> 0 Then

                For contX2 = 0 To 11

                    If Matches1(contX2) <> 0 Then
                        Ratio = Matches1(contX2) / K
                        ' Candidates within 5 percent count as the same frequency, and each
                        ' candidate also counts itself.
                        If (Ratio > 0.95) And (Ratio < 1.05) Then
                            TestValue += 1
                        End If
                    End If

                Next

                ' With >= a tie goes to the later candidate, so the inverted pass wins equal
                ' counts.
                If TestValue >= FrecRepeated Then
                    FrecRepeated = CInt(TestValue)
                    GetFrecPEAK = K
                End If
            End If
        Next

        If GetFrecPEAK > MinValidFreq Then
            Return (GetFrecPEAK)
        Else
            Return (0)
        End If

    End Function
#End Region

#Region " Metodos de la fase "

    ''' <summary>
    ''' Finds peak positions, then tests each pair of peaks by comparing the wave with itself
    ''' shifted by their distance. DependOnFFT is set when the result should be left to the FFT
    ''' method.
    ''' </summary>
    Public Function GetFrecPHASE(ByRef intArray() As Short, ByRef Avg As Integer, ByVal StereoSource As Boolean, ByRef DependOnFFT As Boolean) As Double

        Dim dstep As Integer
        Dim ZeroCross As Boolean
        Dim Magnitude As Integer

        dstep = 1
        If StereoSource Then dstep = 2

        Dim LastValue As Integer
        Dim IsNegative As Boolean

        Dim i, Avgitude As Integer
        Dim Value As Integer

        Dim intMax As Integer
        Dim ArrayIntMax() As INTPoint
        Dim CrossAvg As Double

        Dim intMax2 As Integer
        Dim Freq As Double

        ' At least 11 samples are needed, because intArray(1) is read below.
        intMax = UBound(intArray)
        ' Mínimo de valors obtenidos
        If intMax < 10 Then Return 0.0#

        ReDim ArrayIntMax(intMax \ 2)

        Dim n As Integer
        Dim X, Y, F As Integer, f1, f2, power As Double, Z As Integer
        Dim FreqN, Ratio As Double

        Dim intMid_y As Integer
        Dim intMaxWaveLen As Integer
        Dim signal_sum, signal_last, aux1 As Integer
        Dim intCount, intCount1, intCount2, Count_flags As Integer
        Dim Max_Freq As Double
        Dim intMin_ZeroCross As Integer
        Dim ArrayDFT() As Double

        Const SamplingRate As Integer = 44100
        intMin_ZeroCross = 30
        intMaxWaveLen = 1500
        Z = 30
        ' 44100 \ 30 * 3 = 4410 samples, a tenth of a second at 44100 Hz, is the most that is
        ' scanned.
        intMid_y = (SamplingRate \ intMin_ZeroCross) * 3 ' 3 semitones de margen

        If intMid_y > intMax Then intMid_y = intMax ' Corregir el margen

        ' Inicializar los valores previos
        LastValue = intArray(0)
        ZeroCross = LastValue < intArray(1)
        IsNegative = False

        ' Inicializar valores temporales para el cálculo
        i = 0
        Avgitude = 0
        Value = 0

        signal_sum = 1
        signal_last = 1
        DependOnFFT = False

        ' --------------------------------------------------------------------
        For n = 1 To intMid_y Step dstep
            aux1 = intArray(n)

            If aux1 < 0 Then
                signal_sum = signal_sum + 1
            ElseIf aux1 > 0 Then
                signal_last = signal_last + 1
            End If
            Value = Value + Math.Abs(aux1)

            If ZeroCross Then

                ' Flanco decreciente -----------------------------------
                If aux1 < LastValue Then
                    ' Each slot keeps the highest sample of one cycle before its fall. Avgitude
                    ' tracks the slot with the tallest peak.
                    If ArrayIntMax(i).Value < LastValue Then
                        ArrayIntMax(i).Value = LastValue
                        ArrayIntMax(i).Index = n - 1

                        ' Máximo ................................
                        If LastValue > ArrayIntMax(Avgitude).Value Then
                            Avgitude = i
                        End If

                        IsNegative = True
                    End If
                    ZeroCross = False
                End If

            Else

                ' Flanco creciente -------------------------------------
                If aux1 > LastValue Then
                    If LastValue < 0 Then
                        ' Final semiciclo
                        If IsNegative Then
                            i = i + 1
                            ' After more than 30 completed cycles the scan stops early and the
                            ' result is flagged for the FFT.
                            If i > Z Then
                                ' Leaves n one past the last sample read, as after a full loop, so
                                ' the divisor of the average matches.
                                n = n + 1
                                DependOnFFT = True
                                Exit For
                            Else
                                IsNegative = False
                            End If
                        End If
                    End If
                    ZeroCross = True
                End If

            End If

            LastValue = aux1
        Next

        ' Calcular promedio valores
        Value = Value \ (n - 1)

        Avg = Value

        ' Ratio of negative to positive samples. Both counts start at 1 so neither can be zero.
        Max_Freq = signal_sum / signal_last

        'Si la relación es mayor de 10 o menor de 0.1, el resultado se confia al FFT
        If Max_Freq > 10 Or Max_Freq < 0.1 Then DependOnFFT = True

        ' The last slot holds an unfinished cycle and is dropped. Fewer than three usable peaks
        ' give no result.
        i = i - 1
        If i < 2 Then Return 0.0#

        Dim BestError As Double = 100000
        Dim BestFreq As Integer = 100000
        ' i^2 slots hold every pair X<Y, of which there are i(i+1)/2.
        ReDim ArrayDFT(CInt(i ^ 2))
        ' Determinar si las semionadas tienen armonicos con 
        ' indices multiplos... Se buscara el de menor error
        ' Buscar diferenciales minimas
        Dim Diferencial As Double
        Count_flags = 0

        For X = 0 To i
            For Y = X + 1 To i
                intCount2 = ArrayIntMax(X).Index
                intCount = ArrayIntMax(Y).Index

                ' Comparar la diferencia existente entre los dos valores actuales 
                ' con algún PinPoint anterior, esto sirve para comprobar que 
                ' los puntos definen una oscilación perfecta (dos o más ciclos)
                ' A su vez, el margen es variable, dependiendo del índice en que se encuentren
                For intMaxWaveLen = 4 To 2 Step -1
                    ' Tries a comparison span of 4, then 3, then 2 periods, and takes the longest
                    ' that fits in the buffer.
                    Magnitude = (CInt(intCount) - CInt(intCount2)) * intMaxWaveLen
                    If (CInt(intCount) + Magnitude) < intMax Then
                        Exit For
                    End If
                Next

                ' No seguir...
                If (CInt(intCount) + Magnitude) > intMax Then
                    ' Peaks are stored in time order, so a later Y only widens the span. Once it
                    ' overflows, the rest of this row is skipped.
                    Exit For
                End If

                ' Buscar divergencias
                ZeroCross = False
                Freq = 0
                For n = 0 To Magnitude Step dstep
                    aux1 = Math.Abs(CInt(intArray(CInt(n) + intCount2)) - CInt(intArray(CInt(n) + CInt(intCount))))
                    Freq = Freq + aux1
                    ' Any shifted sample that differs by more than the mean absolute amplitude
                    ' rejects the pair.
                    If aux1 > Avg Then
                        ZeroCross = True
                        Exit For
                    End If
                Next

                ' Fallos parciales
                If (ZeroCross = False) Then
                    ' Freq now holds the mean absolute difference of the compared samples.
                    Freq = Freq / (n / dstep)
                    ' Period in frames to Hz. Peaks 100 samples apart in a mono source give 441
                    ' Hz.
                    f1 = (SamplingRate / ((intCount - intCount2) \ dstep))
                    ' intMaxWaveLen ends at 1 only when no span fitted.
                    If intMaxWaveLen > 1 Then
                        ' Verificación del margen de error en 
                        ' una constelación de tres puntos (Mas fiable que la analizada)
                        intCount1 = Y - X
                        intMax2 = Y + intCount1
                        signal_last = ArrayIntMax(X).Index + (intCount - intCount2) * 2
                        If intMax2 <= i Then
                            ' A third peak at the same spacing must fall within 4 samples of where
                            ' a second period would end. When it does, both estimates are
                            ' averaged.
                            If (Math.Abs(ArrayIntMax(intMax2).Index - signal_last) < 4) Then
                                f2 = SamplingRate / ((ArrayIntMax(intMax2).Index - intCount) \ dstep)
                                f1 = ((f2 + f1) / 2)
                            End If
                        End If
                    End If
                    ' Chequear el Error ...

                    If (f1 > Nothing) Then
                        If Freq < BestFreq Then
                            BestFreq = CInt(Freq)
                            BestError = f1
                        End If
                        ' Nothing is 0 for a Double, so only positive estimates reach this list.
                        ArrayDFT(Count_flags) = CDbl(f1)
                        Count_flags = Count_flags + 1
                    End If
                End If
            Next
        Next
        ' Elegir la frecuencia mas estable
        If Count_flags = 0 Then Return 0.0#

        Count_flags = Count_flags - 1
        intCount1 = 0
        Freq = 0.0#

        ' Picks the estimate to which the most others stand in a near-integer ratio. The first one
        ' keeps a tie.
        For X = 0 To Count_flags
            ' Comparar las frecuencias
            FreqN = ArrayDFT(CInt(X))
            intCount2 = 0

            For F = 0 To Count_flags
                power = ArrayDFT(CInt(F))
                ' Condicional para que el resultado siempre sea positivo (div correcta)
                If power >= FreqN Then
                    ' Dividing the larger by the smaller keeps the ratio at 1 or above.
                    Ratio = power / FreqN
                Else
                    Ratio = FreqN / power
                End If
                intCount2 = intCount2 + IsNearInteger(Ratio)
            Next

            If intCount2 > intCount1 Then
                intCount1 = intCount2
                Freq = FreqN
            End If
        Next

        Return (Freq)

    End Function

    ' La frecuencia es resultado entero que se busca multiplo...
    Private Function IsNearInteger(ByVal Value As Double) As Integer
        ' Only the fraction above the integer is checked, so 2.03 counts and 1.98 does not.
        If ((Value - Int(Value)) < 0.05) Then
            Return 1
        Else
            Return 0
        End If
    End Function

    ' Omitir los valores negativos
    Private Function InvPhase(ByVal Value As Integer) As Integer
        ' Flips the sign of every sample: 5 becomes -5 and -5 becomes 5.
        If Value > 0 Then
            Return -Value
        Else
            Return Math.Abs(Value)
        End If
    End Function
#End Region

#Region " Metodo Combinado "

    ''' <summary>
    ''' Collects up to 21 of the highest positive peaks, keeps the largest group of similar height and
    ''' turns their spacing into frequencies. Matches receives each frequency that as many others
    ''' agree with as the best so far. The last of these is returned, or 0 when none has a partner.
    ''' </summary>
    Public Function pvGetFrecPEAK_EX(ByRef intArray() As Short, ByRef Avg As Integer, ByVal StereoSource As Boolean, ByVal InvertPhase As Boolean, ByRef Matches() As Double) As Double

        Dim dstep As Integer
        Dim z As Integer


        dstep = 1

        If StereoSource Then dstep = 2

        Dim LastValue As Short
        Dim IsNegative As Boolean

        Dim i, Avgitude As Integer
        Dim Value As Integer

        ' Definir una serie de maximos
        ' para comparar los semiciclos indicados
        Dim intMax, intUBound, n, m, z2, k As Integer
        ' Fixed table of 21 peaks. A new peak replaces the lowest slot below it, so slots fill
        ' from 0 upward and empty ones stay at the end.
        Dim ArrayIntMax(20) As INTPoint
        Dim ArrayIntMax_tmp(20) As INTPoint
        Dim CrossAvg As Double
        Dim aux1 As INTPoint
        Dim BestFreq As Double

        intMax = 20
        Dim Magnitude As Integer
        ' Determinar una media de magnitudes
        ' para obtener una supra linea de la que
        ' no se recojan oscilaciones
        Dim CrossAvgConst As Double = 0.0#

        Const SamplingRate As Integer = 44100

        Dim D As Double
        Dim A As Double
        Dim Tmp As Integer
        Dim CmpIdx As Boolean
        Dim Candidate As Boolean

        ' -Zero Constants
        ' ----------------------------
        intUBound = UBound(intArray)
        Magnitude = 0
        Value = 0
        Candidate = True
        ' Starting as True means nothing is stored until a peak has been captured.
        IsNegative = True

        For z2 = 0 To intUBound Step dstep

            If InvertPhase Then
                intArray(z2) = CShort(Math.Min(InvPhase(intArray(z2)), CInt(Short.MaxValue)))
            End If

            ' Evaluar la constelación de puntos
            Tmp = intArray(z2)
            CmpIdx = False

            ' --------------------------------------------------------------------
            ' Los flancos decrecientes son los unicos que se evaluan

            ' --------------------------------------------------------------------
            ' Flanco decreciente -----------------------------------------

            ' Si es menor que el ultimo valor
            If Tmp < Magnitude Then

                ' Si Candidate esta en ON guardar el Maximo actual
                If Candidate Then

                    ' Filtrar... basta con que un punto sea positivo
                    ' N = 1 Evitar las funciones base
                    If (Value > 1) And (Tmp > 0) Then
                        ' A peak counts only after a rise of more than one sample and while the
                        ' falling sample is still positive.
                        CmpIdx = True
                        IsNegative = False
                    End If
                    Value = 0
                    Candidate = False
                End If

            Else

                ' Si es mayor o igual que el ultimo valor

                ' Almacenar el PinPoint
                If Magnitude < 0 AndAlso Not IsNegative Then

                    ' The captured peak is stored when the wave turns up again from below zero.
                    m = -1
                    For n = 0 To intMax
                        If aux1.Value > ArrayIntMax(n).Value Then
                            If m <> -1 Then
                                If ArrayIntMax(n).Value < ArrayIntMax(m).Value Then
                                    m = n
                                End If
                            Else
                                m = n
                            End If
                        End If
                    Next

                    If m <> -1 Then
                        ArrayIntMax(m).Value = aux1.Value
                        ArrayIntMax(m).Index = aux1.Index
                        If aux1.Value > CrossAvgConst Then CrossAvgConst = aux1.Value
                    End If

                    aux1.Value = 0
                    aux1.Index = 0
                    IsNegative = True
                End If

                Value = Value + 1
                Candidate = True

            End If

            If (CmpIdx) Then               ' Igual a Tmp < Magnitude flag
                If Magnitude > aux1.Value Then
                    ' The sample before the fall is the peak.
                    aux1.Index = z2 - 1
                    aux1.Value = Magnitude
                End If
            End If

            ' Pasar al siguiente ciclo
            Magnitude = CType(Tmp, Integer)

        Next

        ' Verificar que realmente está el maximo
        Avg = 0

        If CrossAvgConst > 0 Then
            For z2 = intMax To 0 Step -1
                If ArrayIntMax(z2).Value <> 0 Then
                    intMax = z2
                    Exit For
                End If
            Next z2

            ReDim Preserve ArrayIntMax(intMax)
            ' Sorted by height, since INTPoint compares by Value.
            Array.Sort(ArrayIntMax)

            ' Considerar como más fiable el grupo de tamaño mas extendido
            ' (no simplemente el maximo encontrado)
            m = 0
            Dim ArrayIntMax_b(intMax) As INTPoint
            ' Every peak is tried, and the largest group of peaks within 20 percent of one height
            ' is kept. m is then the group size minus one.
            For z2 = 0 To intMax
                Avg = Avg + ArrayIntMax(z2).Value
                Array.Clear(ArrayIntMax_tmp, 0, intMax)
                CrossAvg = ArrayIntMax(z2).Value

                n = 0
                For k = 0 To intMax
                    D = ArrayIntMax(k).Value / CrossAvg
                    If D > 0.8 And D < 1.2 Then
                        ArrayIntMax_tmp(n) = ArrayIntMax(k)
                        n = n + 1
                    End If
                Next
                If n - 1 > m Then
                    m = n - 1

                    ' Recuperar los datos del grupo mas extendido
                    Array.Copy(ArrayIntMax_tmp, ArrayIntMax_b, intMax + 1)
                End If
            Next

            ' Tamaño medio de los maximos
            Avg = CInt(Avg / (intMax + 1))
            ' No two peaks of similar height means no estimate.
            If m = 0 Then
                Return (0.0#)
            End If
            Array.Copy(ArrayIntMax_b, ArrayIntMax, m + 1)
            intMax = m

        Else
            Return (0.0#)
        End If

        ' Obtener la media de cada semiciclo 
        ' para estimar la frecuencia
        Dim intCount As Integer

        Dim intCount1, intCount2 As Integer
        Dim ArrayIndexes(), Diferencial() As Integer
        Dim ArrayDFT(), ArrayValues() As Double
        Dim tmp1, tmp2 As Double

        ReDim ArrayIndexes(intMax)
        ReDim Diferencial(intMax)
        ReDim ArrayDFT(intMax)
        ReDim ArrayValues(intMax)
        For intCount = 0 To intMax
            ArrayIndexes(intCount) = ArrayIntMax(intCount).Index

        Next

        ' Sorted into time order so each difference is a positive spacing between peaks.
        Array.Sort(ArrayIndexes)

        ' Calcular las medias semiciclo para determinar un margen de error
        ' hay que buscar los puntos intermedios
        BestFreq = 0.0#
        For intCount = 1 To intMax
            ' Promediar las diferenciales (medio o cuarto de ciclo)
            Diferencial(intCount) = ArrayIndexes(intCount) - ArrayIndexes(intCount - 1)
            BestFreq = BestFreq + Diferencial(intCount)
            If Diferencial(intCount) <> Nothing Then
                ' Spacing to Hz. A zero spacing, from two peaks at the same index, stays 0.
                ArrayDFT(intCount) = SamplingRate / (Diferencial(intCount) / dstep)
            Else
                ArrayDFT(intCount) = Nothing
            End If
        Next

        BestFreq = BestFreq / intMax

        ' Buscar multiplos de forma alternativa
        ' comparar la frecuencia existente por armonicos

        intCount1 = 2
        z = 0

        ' Slot 0 holds 0, so dividing by it gives NaN or Infinity and it never finds a partner.
        For intCount = 0 To intMax
            tmp1 = ArrayDFT(intCount)
            intCount2 = 0
            ' Comparar los valores obtenidos
            For z2 = 0 To intMax
                tmp2 = ArrayDFT(z2) / tmp1
                If tmp2 > 0.9 And tmp2 < 1.1 Then
                    intCount2 = intCount2 + 1
                End If
            Next
            ' Each frequency counts itself, so starting at 2 demands agreement within 10 percent
            ' with at least one other.
            If intCount2 >= intCount1 Then
                intCount1 = intCount2
                A = tmp1              'Frec2
                Matches(z) = A
                z = z + 1
            End If
        Next

        Return (A)

    End Function


#End Region


#Region " Obtener Frecuencia a partir de una nota "

    Public Function Get_NoteCents_FromFrec(ByVal Frec As Double) As Integer

        ' Frequencies below 27 Hz return 0, and those above 3951 Hz are capped at 108000.
        If Frec < 27.0# Then Return 0                   ' Fuera de rango, frecuencia almacenable

        ' Calcular frecuencia para converit directamente la frec a Cents
        If Frec > 3951.0# Then Return (108000)

        ' Cents above 27.5 Hz, floored, plus 2100. 440 Hz is four octaves up, giving 4 * 1200 +
        ' 2100 = 6900, and 55 Hz gives 3300.
        Return CInt(Int(Math.Log((Frec / MinValidFreq), 2) * 1200) + 2100)

    End Function

#End Region

End Module
