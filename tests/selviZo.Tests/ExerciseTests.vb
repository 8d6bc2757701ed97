Imports System.Reflection
Imports selviZo.Exercises

''' <summary>
''' The exercises as a user runs them from the exercise manager: start, answer, score, stop,
''' presets and the history the manager shows.
''' </summary>
Public Class ExerciseTests

    ' The form the manager's link label opens (its click hands GetExerciseForm(Tag) to frmMain).
    Private Shared Function OpenFromManager(ByVal Name As String) As frmExTemplate
        EnsureAudio()
        Dim Frm As Form
        Using Mgr As New frmExManager
            ' Finds the manager's label whose Tag names the exercise, ignoring case; Single fails
            ' the test when none or several match.
            Dim Link As Label = AllControls(Mgr).OfType(Of Label).Single(Function(L) StrComp(CStr(L.Tag), Name, CompareMethod.Text) = 0)
            ' The form is built from the label's Tag as the click does, and outlives the manager
            ' disposed right after.
            Frm = ExModule.GetExerciseForm(CStr(Link.Tag))
        End Using
        ' Unlike the lookup above, the form's Name must match the requested name with case
        ' included.
        Assert.Equal(Name, Frm.Name)
        Frm.Show()
        ' DoEvents lets the form finish loading and laying out before the test touches its
        ' controls.
        Application.DoEvents()
        Return CType(Frm, frmExTemplate)
    End Function

    Private Shared Function Field(ByVal Frm As frmExTemplate, ByVal Name As String) As Object
        ' Reads a private instance field declared on frmExTemplate; GetField returns Nothing for
        ' an unknown name, so a renamed field makes GetValue throw a NullReferenceException.
        Return GetType(frmExTemplate).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Frm)
    End Function

    Private Shared Sub ClickFret(ByVal Board As ctrlFretboard, ByVal Answer As String)
        ' GetCellAt is private; its last two arguments come back through Args, so after Invoke
        ' Args(2) and Args(3) hold the string and fret of the point.
        Dim GetCellAt As MethodInfo = GetType(ctrlFretboard).GetMethod("GetCellAt", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' Scans in 2-pixel steps for the first point whose cell reads as Answer in the
        ' "string;fret" form.
        For X As Integer = 0 To Board.Width - 1 Step 2
            For Y As Integer = 0 To Board.Height - 1 Step 2
                Dim Args As Object() = {X, Y, 0, 0}
                If CBool(GetCellAt.Invoke(Board, Args)) AndAlso Args(2) & ";" & Args(3) = Answer Then
                    ' Raising OnMouseDown and then OnMouseUp at that point acts as a left click on
                    ' the cell; a fret that no point maps to ends in the exception below.
                    For Each EventName As String In {"OnMouseDown", "OnMouseUp"}
                        GetType(Control).GetMethod(EventName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Board, New Object() {New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)})
                    Next
                    Exit Sub
                End If
            Next
        Next
        Throw New Exception("Fret not on screen: " & Answer)
    End Sub

    ' Answers the current question right or wrong with the input the exercise offers.
    Private Shared Sub Answer(ByVal Frm As frmExTemplate, ByVal Right As Boolean)
        ' CorrectAnswer is read as text for the fretboard and button inputs, while the piano
        ' compares it as a number with each key's Tag.
        Dim Correct As String = Field(Frm, "CorrectAnswer").ToString
        Dim Piano As ctrlPianoNotes = AllControls(Frm).OfType(Of ctrlPianoNotes).FirstOrDefault
        Dim Board As ctrlFretboard = AllControls(Frm).OfType(Of ctrlFretboard).FirstOrDefault
        If Piano IsNot Nothing Then
            ' Disabled keys cannot be clicked, so only enabled ones are candidates.
            Dim Keys = Piano.Controls.OfType(Of Button).Where(Function(B) B.Enabled).ToList
            Dim IsRight As Func(Of Button, Boolean) = Function(B) CInt(B.Tag) = CInt(Field(Frm, "CorrectAnswer"))
            If TypeOf Frm Is frmEx_Scales1 Then
                ' Scales 1 is answered by clicking every note of the scale.
                Dim ScaleNotes As List(Of NotesEnum) = CType(Field(Frm, "CurrentQuestion"), frmEx_Scales1.Question_Class).ScaleNotes
                ' For Scales 1 any key in the scale counts as right, so a wrong answer is the
                ' first key outside the scale.
                IsRight = Function(B) ScaleNotes.Contains(CType(CInt(B.Tag), NotesEnum))
                If Right Then
                    ' A right answer clicks each scale note in list order and never a wrong key.
                    For Each N As NotesEnum In ScaleNotes.ToList
                        Keys.First(Function(B) CInt(B.Tag) = N).PerformClick()
                    Next
                    Exit Sub
                End If
            End If
            ' Clicks the first enabled key whose rightness equals Right: the correct key for a
            ' right answer, any other key for a wrong one.
            Keys.First(Function(B) IsRight(B) = Right).PerformClick()
        ElseIf Board IsNot Nothing Then
            ' Zoomed out (the "-" button) the whole exercise area is on screen.
            For Each ZoomOut As Button In AllControls(Frm).OfType(Of Button).Where(Function(B) B.Text = "-").ToList
                ' Each "-" button is clicked twice.
                ZoomOut.PerformClick() : ZoomOut.PerformClick()
            Next
            ' A wrong answer is the first fret in FretObjList whose "string;fret" differs from the
            ' correct one.
            ClickFret(Board, If(Right, Correct, Board.FretObjList.Select(Function(F) F.StringN & ";" & F.FretN).First(Function(A) A <> Correct)))
        Else
            ' Other exercises answer with buttons on TabPage2 whose caption is the answer text.
            AllControls(Frm.TabPage2).OfType(Of Button).First(Function(B) B.Enabled AndAlso (B.Text = Correct) = Right).PerformClick()
        End If
        ' DoEvents lets the form handle the answer before the caller checks its labels.
        Application.DoEvents()
    End Sub

    <Theory>
    <InlineData("frmEx_FretboardNotes")>
    <InlineData("frmEx_FretboardNotes2")>
    <InlineData("frmEx_Intervals1")>
    <InlineData("frmEx_Keys1")>
    <InlineData("frmEx_Scales1")>
    <InlineData("frmEx_Scales2")>
    <InlineData("frmExEarTraining_ChordTypes1")>
    <InlineData("frmExEarTraining_Fretboard")>
    <InlineData("frmExEarTraining_Intervals1")>
    <InlineData("frmExEarTraining_KeyChords")>
    <InlineData("frmExEarTraining_Scales1")>
    Public Sub ExerciseAsksTakesAWrongAndARightAnswerScoresAndStops(ByVal Name As String)
        Using Frm As frmExTemplate = OpenFromManager(Name)
            ' The scale exercises ask for scales to be picked (they start with none).
            Dim Scales As CheckedListBox = AllControls(Frm.TabPage1).OfType(Of CheckedListBox).FirstOrDefault(Function(C) C.Name = "CheckedListBox2")
            ' Only names containing "Scales" are given this list; for the others Scales is Nothing
            ' and is left alone.
            If Name.Contains("Scales") Then Scales.SetItemChecked(0, True) : Scales.SetItemChecked(1, True)
            Frm.BtnRUN.PerformClick()
            Assert.True(Frm.isRunning)
            ' Starting a run switches to the question tab.
            Assert.Same(Frm.TabPage2, Frm.TabControl1.SelectedTab)
            Assert.NotNull(Field(Frm, "CorrectAnswer"))

            Answer(Frm, False)
            Assert.Contains(AllControls(Frm).OfType(Of Label), Function(L) L.Visible AndAlso L.Text = "Incorrect")
            Answer(Frm, True)
            Assert.Equal("Correct", Frm.Label3.Text)
            ' The right answer after the wrong one completes the first question without scoring,
            ' and this one scores the second, so the score is 1 of 2.
            Answer(Frm, True)
            Assert.Equal("Correct answers: 1 of 2 (50%)", Frm.Label1.Text)
            ' Lets the time label tick until its text holds ":0", with 300 as the bound.
            Pump(300, Function() Frm.Label2.Text.Contains(":0"))
            Assert.StartsWith("Time running: 0:", Frm.Label2.Text)

            Dim Count As Integer = ExModule.History.Count
            Frm.BtnRUN.PerformClick()
            Assert.False(Frm.isRunning)
            ' Stopping adds exactly one history entry, titled with the form's name and holding the
            ' 50% score.
            Assert.Equal(Count + 1, ExModule.History.Count)
            Assert.Equal(Name, ExModule.History.Last.Title)
            Assert.Equal(50.0, ExModule.History.Last.Result)
            Frm.Close()
        End Using
    End Sub

    <Theory>
    <InlineData("frmEx_FretboardNotes")>
    <InlineData("frmEx_FretboardNotes2")>
    <InlineData("frmEx_FretboardNotes_Guitar")>
    <InlineData("frmEx_Intervals1")>
    <InlineData("frmEx_Keys1")>
    <InlineData("frmEx_Scales1")>
    <InlineData("frmEx_Scales2")>
    <InlineData("frmExEarTraining_ChordTypes1")>
    <InlineData("frmExEarTraining_Fretboard")>
    <InlineData("frmExEarTraining_FretboardNotes_Guitar")>
    <InlineData("frmExEarTraining_Intervals1")>
    <InlineData("frmExEarTraining_KeyChords")>
    <InlineData("frmExEarTraining_Scales1")>
    Public Sub ExerciseOpensWithStartRepeatHelpAndScoreInsideTheWindow(ByVal Name As String)
        Using Frm As frmExTemplate = OpenFromManager(Name)
            For Each C As Control In {Frm.BtnRUN, Frm.btnRepeat, Frm.BtnHelp, Frm.Label1, Frm.Label2, Frm.Label3}
                ' Each control's bounds, in client coordinates, must lie wholly inside the client
                ' area; the message names the control and both rectangles.
                Assert.True(Frm.ClientRectangle.Contains(C.Bounds), C.Name & " " & C.Bounds.ToString & " outside " & Frm.ClientSize.ToString)
            Next
            Frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AnswerGivenWhileTheQuestionIsReplayedDropsItsQueuedNotes()
        Using Frm As frmExTemplate = OpenFromManager("frmExEarTraining_Scales1")
            Dim Scales As CheckedListBox = AllControls(Frm.TabPage1).OfType(Of CheckedListBox).First(Function(C) C.Name = "CheckedListBox2")
            Scales.SetItemChecked(0, True) : Scales.SetItemChecked(1, True)
            Frm.BtnRUN.PerformClick()
            Answer(Frm, False)
            ' The wrong answer makes the question replay; ToList copies the notes queued at this
            ' moment for the check below.
            Dim Queued As List(Of frmExTemplate.MidiNote_Class) = CType(Field(Frm, "PendingMidiNotes"), List(Of frmExTemplate.MidiNote_Class)).ToList
            Assert.NotEmpty(Queued)
            Answer(Frm, True)
            ' None of those notes may still be queued once the right answer is given.
            Assert.Empty(CType(Field(Frm, "PendingMidiNotes"), List(Of frmExTemplate.MidiNote_Class)).Intersect(Queued))
            Frm.BtnRUN.PerformClick()
            Frm.Close()
        End Using
    End Sub

    Private Shared Sub WriteWav(ByVal Path As String, ByVal ParamArray Parts As Double())
        ' Parts are (frequency, seconds) pairs; frequency 0 is silence.
        Dim Samples As New List(Of Short)
        For P As Integer = 0 To Parts.Length - 1 Step 2
            For I As Integer = 0 To CInt(Parts(P + 1) * 44100) - 1
                ' Amplitude 12000 keeps each sample inside the Short range.
                Samples.Add(CShort(12000 * Math.Sin(2 * Math.PI * Parts(P) * I / 44100)))
            Next
        Next
        Using W As New IO.BinaryWriter(IO.File.Create(Path))
            ' The RIFF size is 36 plus the data bytes, with the same 16-bit mono 44100 Hz PCM
            ' header as in the audio tests.
            W.Write(Text.Encoding.ASCII.GetBytes("RIFF")) : W.Write(36 + Samples.Count * 2) : W.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
            W.Write(16) : W.Write(CShort(1)) : W.Write(CShort(1)) : W.Write(44100) : W.Write(88200) : W.Write(CShort(2)) : W.Write(CShort(16))
            W.Write(Text.Encoding.ASCII.GetBytes("data")) : W.Write(Samples.Count * 2)
            For Each S As Short In Samples : W.Write(S) : Next
        End Using
    End Sub

    <Theory>
    <InlineData("frmEx_FretboardNotes_Guitar")>
    <InlineData("frmExEarTraining_FretboardNotes_Guitar")>
    Public Sub GuitarExerciseIsAnsweredFromTheAudioInput(ByVal Name As String)
        ' After the asked note has sounded, the microphone hears A4 (wrong) and then E4, the open first string the exercise asks for.
        Dim Wav As String = IO.Path.Combine(IO.Path.GetTempPath(), "selviZo.mic." & Name & ".wav")
        ' Two seconds of silence, one of 440 Hz, two of silence and one of 329.63 Hz: six seconds
        ' in all.
        WriteWav(Wav, 0, 2.0, 440, 1.0, 0, 2.0, 329.63, 1.0)
        ' The variable is set before the form opens its audio input.
        Environment.SetEnvironmentVariable("SELVIZO_MIC_WAV", Wav)
        Using Frm As frmExTemplate = OpenFromManager(Name)
            Dim Notes As CheckedListBox = AllControls(Frm).OfType(Of CheckedListBox).First
            ' Of the twelve note items only E is checked, so every note asked is an E.
            For I As Integer = 0 To 11 : Notes.SetItemChecked(I, I = NotesEnum.E) : Next
            Dim Area = AllControls(Frm).OfType(Of NumericUpDown).ToDictionary(Function(C) C.Name)
            ' The four bounds narrow the asked area to the values 0, 0, 1 and 1; with only E
            ' allowed, the note asked is 64, E4 in MIDI numbering.
            Area("NumericUpDown1").Value = 0 : Area("NumericUpDown2").Value = 0
            Area("NumericUpDown3").Value = 1 : Area("NumericUpDown4").Value = 1

            Frm.BtnRUN.PerformClick()
            Assert.Equal(64, CInt(Field(Frm, "CorrectAnswer")))
            ' The first detected note is wrong, so the right one that follows scores nothing.
            Pump(15000, Function() Frm.Label3.Visible)
            Assert.Equal("Correct", Frm.Label3.Text)
            Assert.Equal("Correct answers: 0 of 1 (0%)", Frm.Label1.Text)
            Frm.BtnRUN.PerformClick()
            Assert.Equal(Name, ExModule.History.Last.Title)
            Frm.Close()
        End Using
    End Sub

    <Theory>
    <InlineData("frmEx_FretboardNotes")>
    <InlineData("frmEx_FretboardNotes2")>
    <InlineData("frmEx_FretboardNotes_Guitar")>
    <InlineData("frmEx_Intervals1")>
    <InlineData("frmEx_Keys1")>
    <InlineData("frmEx_Scales1")>
    <InlineData("frmEx_Scales2")>
    <InlineData("frmExEarTraining_ChordTypes1")>
    <InlineData("frmExEarTraining_Fretboard")>
    <InlineData("frmExEarTraining_FretboardNotes_Guitar")>
    <InlineData("frmExEarTraining_Intervals1")>
    <InlineData("frmExEarTraining_KeyChords")>
    <InlineData("frmExEarTraining_Scales1")>
    Public Sub PresetSavesAndLoadsTheSettingsBack(ByVal Name As String)
        Using Frm As frmExTemplate = OpenFromManager(Name)
            Dim Notes As CheckedListBox = AllControls(Frm.TabPage1).OfType(Of CheckedListBox).First(Function(C) C.Name = "CheckedListBox1")
            Dim Bar As ctrlPresetBar = Frm.CtrlPresetBar1
            ' Item 5 of the note list is the setting saved in the preset, then cleared so its
            ' return can be seen.
            Notes.SetItemChecked(5, True)
            Bar.ComboBox1.Text = "mine"
            Bar.BtnSave.PerformClick()
            ' Saving counts as done once the preset name appears in the combo box.
            Pump(2000, Function() Bar.ComboBox1.Items.Contains("mine"))

            Notes.SetItemChecked(5, False)
            ' Selecting the preset loads it back, which must check item 5 again.
            Bar.ComboBox1.SelectedItem = "mine"
            Pump(2000, Function() Notes.GetItemChecked(5))
            Assert.True(Notes.GetItemChecked(5))
            Frm.Close()
        End Using
    End Sub

    ' The manager's history cell for today's runs of an exercise, as its hover line reads it.
    Private Shared Function HoverText(ByVal Mgr As frmExManager, ByVal Name As String) As String
        Dim Grid As ctrlExerciseHistory = Mgr.CtrlExerciseHistory1
        ' Drawing once to an off-screen bitmap paints the grid before the mouse scan hit-tests it.
        Grid.DrawToBitmap(New System.Drawing.Bitmap(Grid.Width, Grid.Height), Grid.ClientRectangle)
        Dim Move As MethodInfo = GetType(Control).GetMethod("OnMouseMove", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim Hovered As History_Class = Nothing
        ' The handler records the last hovered block, so the scan can stop on the first block of
        ' the named exercise.
        Dim Handler As ctrlExerciseHistory.Block_MouseOverEventHandler = Sub(H) Hovered = H
        AddHandler Grid.Block_MouseOver, Handler
        ' Scans in 3-pixel steps; the inner Exit For only leaves the Y loop, so the same check
        ' repeats to leave the X loop.
        For X As Integer = 0 To Grid.Width - 1 Step 3
            For Y As Integer = 0 To Grid.Height - 1 Step 3
                Move.Invoke(Grid, New Object() {New MouseEventArgs(MouseButtons.None, 0, X, Y, 0)})
                If Hovered IsNot Nothing AndAlso Hovered.Title = Name Then Exit For
            Next
            If Hovered IsNot Nothing AndAlso Hovered.Title = Name Then Exit For
        Next
        RemoveHandler Grid.Block_MouseOver, Handler
        ' The label holds the text for the last hovered block; if no block of the exercise was
        ' found, it is whatever the last move left there.
        Return Mgr.LabelHistoryInfo.Text
    End Function

    <Fact>
    Public Sub HistoryShowsTheDaysRunsAlsoAfterARestart()
        Dim Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Clearing first leaves only this test's two runs in the day.
        ExModule.History.Clear()
        Try
            ' A culture whose date separator is "." writes the run date as 15.12.2026.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            ' Each run's measured time is overwritten after it stops: 3 minutes for the first run
            ' and 1 for the second.
            For Each Minutes As Integer In {3, 1}
                Using Frm As frmExTemplate = OpenFromManager("frmEx_Keys1")
                    Frm.BtnRUN.PerformClick()
                    ' 100% in the first run, 0% in the second.
                    If Minutes = 1 Then Answer(Frm, False)
                    Answer(Frm, True)
                    Frm.BtnRUN.PerformClick()
                    Frm.Close()
                End Using
                ExModule.History.Last.RunTimeSecs = Minutes * 60
            Next
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try

        ' Saving, clearing and reading back only the history file acts as a restart for the
        ' history.
        Settings.AppSettings.SaveAppSettings()
        ExModule.History.Clear()
        ' Read back as the start's LoadAppSettings reads it (the rest of the settings stay as they are).
        util_Class.DeSerializeOBJ_FromFile(util_Class.GetPath(Global.selviZo.My.MySettings.Default.SettingsPath, "ExHistory.xml"), ExModule.History)

        Using Mgr As New frmExManager
            Mgr.Show()
            Mgr.TabControl1.SelectedTab = Mgr.TabPage2
            Application.DoEvents()
            ' Runs of 100% and 0% average to 50%, and 180 + 60 seconds give 4 minutes.
            Assert.Equal("Score: 50%       Duration: 4 minutes", HoverText(Mgr, "frmEx_Keys1"))
            ' Redrawing the history (each finished run does) leaves the durations as they were.
            Mgr.CtrlExerciseHistory1.ForceRefresh()
            Mgr.CtrlExerciseHistory1.ForceRefresh()
            Assert.Equal("Score: 50%       Duration: 4 minutes", HoverText(Mgr, "frmEx_Keys1"))
            ' The stored durations keep their values and their order.
            Assert.Equal({180, 60}, ExModule.History.Select(Function(H) H.RunTimeSecs).ToArray)
            Mgr.Close()
        End Using
    End Sub

End Class
