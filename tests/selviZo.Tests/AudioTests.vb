Imports System.IO
Imports System.Drawing
Imports System.Threading

''' <summary>
''' Audio start, audio input and MIDI output through the program's code, with the stand-in
''' libraries loaded as the program loads them. The device files are named by environment
''' variables before the device is opened.
''' </summary>
Public Class AudioTests

    ''' <summary>
    ''' 16-bit mono 44100 Hz WAV file with one second of each tone in turn.
    ''' </summary>
    Private Shared Function MakeToneWav(ByVal ParamArray Tones() As Double) As String
        ' GetTempFileName creates an empty file, which File.Create then truncates and rewrites.
        Dim FilePath As String = Path.GetTempFileName()
        ' One second per tone: two tones give 88200 frames, each written as one 2-byte sample.
        Dim Frames As Integer = 44100 * Tones.Length
        Using w As New BinaryWriter(File.Create(FilePath))
            ' The RIFF size counts the 36 header bytes after it plus the data, e.g. 36 + 88200 * 2
            ' = 176436 for two tones.
            w.Write("RIFF".ToCharArray) : w.Write(36 + Frames * 2) : w.Write("WAVEfmt ".ToCharArray)
            ' The fmt chunk is 16 bytes: PCM format 1, one channel, 44100 Hz, 88200 bytes per
            ' second (44100 * 2), block align 2, 16 bits per sample.
            w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(44100) : w.Write(88200) : w.Write(CShort(2)) : w.Write(CShort(16))
            w.Write("data".ToCharArray) : w.Write(Frames * 2)
            For i As Integer = 0 To Frames - 1
                ' i \ 44100 picks the tone for the current second, so frames 0 to 44099 use
                ' Tones(0); amplitude 16000 keeps every sample inside the Short range.
                w.Write(CShort(16000 * Math.Sin(2 * Math.PI * Tones(i \ 44100) * i / 44100)))
            Next
        End Using
        Return FilePath
    End Function

    ''' <summary>
    ''' Audio as at program start (a fresh channel table, to which InitAudio adds the string
    ''' channel), with the environment variable naming the device file, while Action runs. The
    ''' audio another test left running is unloaded first and started again afterwards.
    ''' </summary>
    Private Shared Sub WithAudio(ByVal Variable As String, ByVal DeviceFile As String, ByVal Action As Action)
        ' Kept so Finally can put back the caller's environment variable, MIDI object and running
        ' audio as they were found.
        Dim OldValue As String = Environment.GetEnvironmentVariable(Variable)
        Dim OldMidiObj As Midi_Class = Global_MidiObj
        ' A non-null Global_Synth counts as audio already running, which is unloaded so InitAudio
        ' can reopen the device on the new file.
        Dim WasRunning As Boolean = Global_Synth IsNot Nothing
        EnsureStarted()
        If WasRunning Then UnloadAudio()
        ' The variable must be set before InitAudio, which opens the device that reads it.
        Environment.SetEnvironmentVariable(Variable, DeviceFile)
        Try
            ' A new Midi_Class gives InitAudio the channel table of program start.
            Global_MidiObj = New Midi_Class
            InitAudio(0)
            Action()
        Finally
            ' Finally runs this even when Action throws, so the device file is released before the
            ' variable is restored.
            UnloadAudio()
            Environment.SetEnvironmentVariable(Variable, OldValue)
            ' Audio that was running is started again on the restored variable; otherwise the
            ' globals go back to no synth and the old MIDI object.
            If WasRunning Then
                Global_MidiObj = New Midi_Class
                InitAudio(0)
            Else
                Global_Synth = Nothing
                Global_MidiObj = OldMidiObj
            End If
        End Try
    End Sub

    <Fact>
    Public Sub InitAudioOpensTheOutputDeviceAndUnloadAudioFreesIt()
        Dim OutWav As String = Path.GetTempFileName()
        WithAudio("SELVIZO_AUDIO_OUT", OutWav,
                  Sub()
                      Dim Info As BASSMain.BASS_DEVICEINFO
                      Assert.True(selviZo.Settings.AppSettings.Audio.BassAvailable)
                      Assert.True(Global_MidiObj.UseCustomSynth)
                      BASSMain.BASS_GetDeviceInfo(1, Info)
                      ' Bit 4 of device 1's flags is expected set after InitAudio and clear again
                      ' after UnloadAudio.
                      Assert.Equal(4, Info.flags And 4)
                      ' 300 ms of running lets the device write audio into the file before it is
                      ' freed.
                      Thread.Sleep(300)
                      UnloadAudio()
                      BASSMain.BASS_GetDeviceInfo(1, Info)
                      Assert.Equal(0, Info.flags And 4)
                  End Sub)
        ' The device ran in real time and its file header was completed when it was freed.
        Dim Bytes() As Byte = File.ReadAllBytes(OutWav)
        ' 44 header bytes plus a tenth of a second at 4 bytes per frame is 44 + 17640; a longer
        ' file shows the output really ran.
        Assert.True(Bytes.Length > 44 + 4 * 44100 \ 10)
        ' The data-size field at offset 40 must equal the bytes after the 44-byte header, which is
        ' only true once the header was completed.
        Assert.Equal(Bytes.Length - 44, BitConverter.ToInt32(Bytes, 40))
    End Sub

    <Fact>
    Public Sub AudioInputReportsTheTonesOfTheRecordingDevice()
        Dim Input As New AudioInputClass
        Dim Heard As New List(Of Double)
        ' Two seconds of input: 220 Hz, then 330 Hz.
        WithAudio("SELVIZO_MIC_WAV", MakeToneWav(220, 330),
                  Sub()
                      Try
                          Assert.True(Input.StartInput(AudioInputClass.AudioInput_Mode.FrecDetection))
                          ' Reading for two seconds covers both tones; each reading first waits
                          ' for fresh input.
                          Dim EndTime As Date = Now.AddSeconds(2)
                          Do While Now < EndTime
                              Dim Freq As Double, Avg As Integer
                              Input.WaitForNewInput()
                              Input.GetInput_FrecAndAvg(Freq, Avg)
                              Heard.Add(Freq)
                          Loop
                      Finally
                          Input.CloseInput()
                      End Try
                  End Sub)
        ' Tolerances of 4 and 6 Hz are each about 1.8% of their tone, allowing for detection
        ' error.
        Assert.Contains(Heard, Function(f) Math.Abs(f - 220) < 4)
        Assert.Contains(Heard, Function(f) Math.Abs(f - 330) < 6)
    End Sub

    <Fact>
    Public Sub AudioInputReportsARecordingThatDoesNotStart()
        Dim Setup As New AudioInputClass, Input As New AudioInputClass
        ' The named file does not exist, so both the setup start with device -1 and a normal start
        ' must report False.
        WithAudio("SELVIZO_MIC_WAV", Path.Combine(Path.GetTempPath(), "no such input.wav"),
                  Sub()
                      Try
                          Assert.False(Setup.SETUP_ChangeStartInput(-1))
                          Assert.False(Input.StartInput(AudioInputClass.AudioInput_Mode.FrecDetection))
                      Finally
                          ' Both objects are closed even after a failed start.
                          Input.CloseInput()
                          Setup.CloseInput()
                      End Try
                  End Sub)
    End Sub

    <Fact>
    Public Sub AudioInputSetupListsTheDevicesAndDrawsTheSpectrum()
        Dim frm As New frmAudioInputSetup
        WithAudio("SELVIZO_MIC_WAV", MakeToneWav(220),
                  Sub()
                      Try
                          frm.Show()
                          ' The device list must show exactly the default device and the WAV
                          ' input, in that order.
                          Assert.Equal(New String() {"Default", "WAV file input"}, frm.ListBox1.Items.Cast(Of String).ToArray)
                          Dim EndTime As Date = Now.AddSeconds(1)
                          ' A second of pumped messages lets the form draw the spectrum of the
                          ' tone.
                          Do While Now < EndTime
                              Application.DoEvents()
                              Thread.Sleep(10)
                          Loop
                          ' Gray covers the panel above the level of each frequency; the tone
                          ' leaves the red-to-yellow bar showing below its level.
                          Using Bmp As New Bitmap(frm.Panel1.Width, frm.Panel1.Height)
                              frm.Panel1.DrawToBitmap(Bmp, New Rectangle(0, 0, Bmp.Width, Bmp.Height))
                              ' Counts the columns whose middle-height pixel is not gray; a single
                              ' 220 Hz tone must leave between 1 and a tenth of the width.
                              Dim Bars As Integer = Enumerable.Range(0, Bmp.Width).Count(Function(x) Bmp.GetPixel(x, Bmp.Height \ 2).ToArgb <> Color.Gray.ToArgb)
                              Assert.InRange(Bars, 1, Bmp.Width \ 10)
                          End Using
                      Finally
                          frm.Close()
                      End Try
                  End Sub)
    End Sub

    <Fact>
    Public Sub UseDxMidiSendsTheNotesToTheMidiDevice()
        Dim MidiLog As String = Path.GetTempFileName()
        ' The setting is changed before WithAudio starts audio, and Finally resets it so later
        ' tests get the default synth.
        selviZo.Settings.AppSettings.Audio.UseDxMidi = True
        Try
            WithAudio("SELVIZO_MIDI_OUT", MidiLog,
                      Sub()
                          Assert.True(Global_MidiObj.UseDXMidi)
                          Assert.Equal(0, Global_DxMidi.ActivatedDevice)
                          Global_MidiObj.msgNoteOn(Midi_Class.PianoChannelID, 60, 100)
                          Global_MidiObj.msgNoteOff(Midi_Class.PianoChannelID, 60)
                      End Sub)
        Finally
            selviZo.Settings.AppSettings.Audio.UseDxMidi = False
        End Try
        ' Each log line loses everything up to its first space, keeping only the message bytes.
        Dim Messages() As String = File.ReadAllLines(MidiLog).Select(Function(l) l.Substring(l.IndexOf(" "c) + 1)).ToArray
        ' In MIDI, C0 00 is a program change to program 0 on channel 0, the channel the piano
        ' messages go out on.
        Assert.Contains("C0 00", Messages)
        ' 3C is note 60 and 64 is velocity 100; the note-off goes out as a note-on with velocity
        ' 0, so both messages start with 90.
        Assert.Equal(New String() {"90 3C 64", "90 3C 00"}, Messages.Where(Function(m) m.StartsWith("90")).ToArray)
    End Sub

End Class
