Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports selviZo.DLS

''' <summary>
''' The sound jobs of the DLS synth, started as the program starts its audio, with the stand-in
''' sound set stubs/gm.dls. What plays is read back from the WAV file the audio device writes.
''' </summary>
Public Class SynthTests

    ' Audio as at program start (after unloading audio another test left running), with a fresh
    ' channel table and the device writing to a new WAV file.
    Private Shared Function StartAudio() As String
        Dim OutWav As String = Path.GetTempFileName()
        EnsureStarted()
        If Global_Synth IsNot Nothing Then UnloadAudio()
        Environment.SetEnvironmentVariable("SELVIZO_AUDIO_OUT", OutWav)
        Global_MidiObj = New Midi_Class
        InitAudio(0)
        Return OutWav
    End Function

    Private Shared Sub StopAudio()
        UnloadAudio()
        Global_Synth = Nothing
        Environment.SetEnvironmentVariable("SELVIZO_AUDIO_OUT", Nothing)
    End Sub

    ' Left channel of the 44100 Hz stereo WAV file written by the audio device.
    Private Shared Function ReadLeft(ByVal WavPath As String) As Double()
        Dim Bytes() As Byte = File.ReadAllBytes(WavPath)
        Dim Frames As Integer = (Bytes.Length - 44) \ 4
        Return Enumerable.Range(0, Frames).Select(Function(i) CDbl(BitConverter.ToInt16(Bytes, 44 + i * 4))).ToArray
    End Function

    ' Sounding parts as (first frame, frame count), found in 10 ms steps.
    Private Shared Function SoundingParts(ByVal s() As Double) As List(Of Integer())
        Dim Parts As New List(Of Integer())
        Dim Start As Integer = -1
        For i As Integer = 0 To s.Length - 441 Step 441
            Dim Loud As Boolean = Enumerable.Range(i, 441).Max(Function(j) Math.Abs(s(j))) > 50
            If Loud And Start = -1 Then Start = i
            If Not Loud And Start <> -1 Then
                Parts.Add(New Integer() {Start, i - Start})
                Start = -1
            End If
        Next
        If Start <> -1 Then Parts.Add(New Integer() {Start, s.Length - Start})
        Return Parts
    End Function

    ' Strongest frequency (1 Hz steps, 50 to 2000 Hz) of 0.3 s from Start.
    Private Shared Function MainFrequency(ByVal s() As Double, ByVal Start As Integer) As Integer
        Dim Best As Double = 0
        Dim BestF As Integer = 0
        For f As Integer = 50 To 2000
            Dim re As Double = 0, im As Double = 0
            Dim w As Double = 2 * Math.PI * f / 44100
            For i As Integer = 0 To 13229
                re += s(Start + i) * Math.Cos(w * i)
                im += s(Start + i) * Math.Sin(w * i)
            Next
            If re * re + im * im > Best Then
                Best = re * re + im * im
                BestF = f
            End If
        Next
        Return BestF
    End Function

    ' Answers the next modal window: a message box with OK (its text is added to Seen), a file
    ' dialog with FilePath.
    Private Shared Function Answering(ByVal Seen As List(Of String), Optional ByVal FilePath As String = "") As Windows.Forms.Timer
        Dim T As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler T.Tick, Sub()
                               Dim Box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal)
                               If Box Is Nothing Then Exit Sub
                               T.Stop()
                               Dim Controls As New List(Of Control)
                               Dim Walk As Action(Of Control) = Sub(c)
                                                                    Controls.Add(c)
                                                                    For Each ch As Control In c.Controls
                                                                        Walk(ch)
                                                                    Next
                                                                End Sub
                               Walk(Box)
                               If Box.GetType.Name = "MessageBoxForm" Then
                                   Seen.Add(CStr(Box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box)))
                                   Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "OK").PerformClick()
                               Else
                                   Controls.OfType(Of ComboBox).First(Function(c) c.Parent Is Box AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = FilePath
                                   Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                               End If
                           End Sub
        T.Start()
        Return T
    End Function

    <Fact>
    Public Sub AudioStartLoadsTheDefaultSoundSetAndReportsAMissingOne()
        Dim Missing As String = Path.Combine(Path.GetTempPath(), "missing sound set.dls")
        selviZo.Settings.AppSettings.DLS_List.Add(Missing)
        Dim Seen As New List(Of String)
        Try
            Using Answering(Seen)
                StartAudio()
            End Using
            Dim Sets As Collection = Global_Synth.GetDLSList
            Assert.Equal(1, Sets.Count)
            Assert.Equal(DefaultDLSName, Sets(1).Name)
            Assert.Equal("gm.dls", Path.GetFileName(Sets(1).FilePath))
        Finally
            StopAudio()
            selviZo.Settings.AppSettings.DLS_List.Remove(Missing)
        End Try
        Assert.Equal(New String() {"Error loading instruments file:" & vbCrLf & Missing & vbCrLf}, Seen.ToArray)
    End Sub

    <Fact>
    Public Sub NotesSoundAtTheirPitchAndStopAfterNoteOff()
        Dim OutWav As String = StartAudio()
        Dim Inst As New Instrument_midi_Class
        Try
            Inst.RequestPatch(Global_Synth.GetInstrument_ID_byPatchN(0, 26, False))
            For Each Note As Integer In {69, 64}
                Inst.NoteOn(Note, 100)
                Thread.Sleep(600)
                Inst.NoteOff(Note)
                Thread.Sleep(800)
            Next
        Finally
            Inst.Free()
            StopAudio()
        End Try
        Dim s() As Double = ReadLeft(OutWav)
        Dim Parts As List(Of Integer()) = SoundingParts(s)
        Assert.Equal(2, Parts.Count)
        ' A 440 Hz, then E 329.6 Hz; each ends with its release, well before the next note.
        Assert.InRange(MainFrequency(s, Parts(0)(0) + 441), 439, 441)
        Assert.InRange(MainFrequency(s, Parts(1)(0) + 441), 329, 331)
        Assert.All(Parts, Sub(p) Assert.InRange(p(1), 44100 \ 2, 44100 * 12 \ 10))
    End Sub

    <Fact>
    Public Sub ADrumNoteOnChannel9Sounds()
        Dim OutWav As String = StartAudio()
        Try
            Global_MidiObj.msgNoteOn(Midi_Class.PercussionChannelID, 38, 127)
            Thread.Sleep(500)
        Finally
            StopAudio()
        End Try
        Dim Parts As List(Of Integer()) = SoundingParts(ReadLeft(OutWav))
        Assert.Single(Parts)
    End Sub

    <Fact>
    Public Sub SetupListsTheSoundSetsAndAddsAndRemovesOne()
        StartAudio()
        ' The default set copied under another file name and collection name.
        Dim Extra As String = Path.Combine(Path.GetTempPath(), "extra" & Process.GetCurrentProcess().Id & ".dls")
        Dim Bytes() As Byte = File.ReadAllBytes(Global_Synth.GetDLSList(1).FilePath)
        Dim NameAt As Integer = Text.Encoding.ASCII.GetString(Bytes).LastIndexOf(DefaultDLSName)
        Text.Encoding.ASCII.GetBytes("Extra sound set (16b)").CopyTo(Bytes, NameAt)
        File.WriteAllBytes(Extra, Bytes)
        Dim frm As New frmSetup
        Try
            frm.Show()
            Assert.Equal(New String() {DefaultDLSName}, frm.ListBox4.Items.Cast(Of String).ToArray)
            Dim Sounds As List(Of String) = frm.ListBox3.Items.Cast(Of DLS_Instrument).Select(Function(i) i.Name).ToList
            Assert.Contains("Electric Guitar (jazz)", Sounds)
            Assert.DoesNotContain("Standard", Sounds)

            ' Choosing a sound gives the instrument the file, bank and program of that sound.
            frm.ListBox3.SelectedIndex = Sounds.IndexOf("Electric Guitar (jazz)")
            Dim Inst As Instrument_Class = NotesStuffModule.GetInstrument_ByID(CType(frm.ComboBox5.SelectedItem, StringObjClass).Tag, False)
            Assert.Equal("gm.dls", Inst.Patch_DLSFileName)
            Assert.Equal(0, Inst.Patch_BankN)
            Assert.Equal(26, Inst.Patch_InstN)

            ' The buttons are on the instrument-sound tab.
            Dim Page As Control = frm.BtnAddDLS
            Do Until TypeOf Page Is TabPage
                Page = Page.Parent
            Loop
            frm.TabControl1.SelectedTab = Page
            Dim Seen As New List(Of String)
            Using Answering(Seen, Extra)
                frm.BtnAddDLS.PerformClick()
            End Using
            Assert.Empty(Seen)
            Assert.Equal(New String() {DefaultDLSName, "Extra sound set (16b)"}, frm.ListBox4.Items.Cast(Of String).ToArray)
            Assert.Contains("Electric Guitar (jazz)", frm.ListBox2.Items.Cast(Of DLS_Instrument).Select(Function(i) i.Name))

            frm.ListBox4.SelectedIndex = 1
            frm.BtnDel_DLS.PerformClick()
            Assert.Equal(New String() {DefaultDLSName}, frm.ListBox4.Items.Cast(Of String).ToArray)
            Assert.Empty(frm.ListBox2.Items)
            Assert.Equal(1, Global_Synth.GetDLSList.Count)
        Finally
            frm.Close()
            StopAudio()
            File.Delete(Extra)
        End Try
    End Sub

End Class
