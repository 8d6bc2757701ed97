''' <summary>
''' Test form for pitch detection. One button runs the FFT and peak detectors over a chosen audio
''' file, and another shows live microphone pitch through AudioInputClass. Both loops share the
''' EndLoop flag, which also stops them when the form closes.
''' </summary>
Public Class frmPitchDetectTEST
    ''' <summary>
    ''' True while no test loop is running; both test buttons refuse to start while it is False.
    ''' </summary>
    Dim EndLoop As Boolean = True
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If EndLoop = False Then Exit Sub
        ' Decode-only, looping stream, so the file can be analysed repeatedly without playback.
        Dim DecodeStream As Integer = BASS_StreamCreateFile(False, Label2.Text, Nothing, Nothing, BassFlags.BASS_STREAM_DECODE Or BassFlags.BASS_SAMPLE_LOOP)
        Dim tSmp(1024 * 2) As Single
        Dim PeakSamples(4095) As Short
        If DecodeStream = 0 Then Exit Sub
        EndLoop = False
        Do Until EndLoop = True
            Dim BC As Integer = BASS_ChannelGetPosition(DecodeStream, 0)
            BASS_ChannelGetData(DecodeStream, tSmp, BASS_DATA_FLAGS.BASS_DATA_FFT4096)
            Dim tmpFreq As Double
            tmpFreq = GetFrecFFT(tSmp)
            Label3.Text = tmpFreq
            ' Rewinds to the saved position so the sample read below covers the same audio as the
            ' FFT; that read then advances the stream by 8192 bytes.
            BASS_ChannelSetPosition(DecodeStream, BC, 0)
            Dim tmpFreq2 As Double
            Dim tmpAvg As Integer
            BASS_ChannelGetData(DecodeStream, PeakSamples, 8192)
            tmpFreq2 = GetFrecPEAK(PeakSamples, tmpAvg, True)
            Label4.Text = tmpFreq2
            Label4.Text &= " - avg:" & tmpAvg
            Application.DoEvents()
            ' Pauses 200 ms between blocks so the labels can be read.
            System.Threading.Thread.Sleep(200)
        Loop
        BASS_StreamFree(DecodeStream)
    End Sub

    Private Sub frmPitchDetectTEST_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        EndLoop = True
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Label2.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Allows only one test loop at a time.
        If EndLoop = False Then Exit Sub
        Dim tInput As New AudioInputClass
        If tInput.StartInput(AudioInputClass.AudioInput_Mode.FrecDetection) = False Then
            MsgBox("Error initializing audio")
            Exit Sub
        End If
        EndLoop = False
        Do While EndLoop = False
            Dim avg As Integer
            Dim curFreq As Double
            tInput.WaitForNewInput()
            tInput.GetInput_FrecAndAvg(curFreq, avg)

            ' Levels below 1000 are treated as silence.
            If avg < 1000 Then
                Label4.Text = "No input"
            Else
                Label4.Text = curFreq & " - avg:" & avg & " Note: " & (Get_NoteCents_FromFrec(curFreq) / 100)
            End If

            Application.DoEvents()
        Loop
        ' Releases this instance's share of the recorder once the form closing ends the loop.
        tInput.CloseInput()
    End Sub
End Class
