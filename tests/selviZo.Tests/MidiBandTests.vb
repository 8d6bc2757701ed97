Imports System.Reflection
Imports System.Xml
Imports selviZo.MidiBand
Imports selviZo.Render

''' <summary>
''' The Jam band window (frmMidiBand) as a user drives it, and the drum pattern and bass rules its
''' playback rests on.
''' </summary>
Public Class MidiBandTests

#Region "Helpers"
    ''' <summary>
    ''' Audio is started before the window, and pending messages are handled before the window is
    ''' handed to the test.
    ''' </summary>
    Private Shared Function OpenBand() As frmMidiBand
        EnsureAudio()
        Dim frm As New frmMidiBand
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' GetType().GetField with NonPublic and Instance finds only fields declared on the object's
    ''' own runtime type, so a private field of a base class would return Nothing here.
    ''' </summary>
    Private Shared Function PrivateField(ByVal Obj As Object, ByVal Name As String) As Object
        Return Obj.GetType().GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Obj)
    End Function

    ''' <summary>
    ''' Arguments go to the method in order. If the name is not found, Invoke is called on Nothing
    ''' and throws.
    ''' </summary>
    Private Shared Function CallPrivate(ByVal Obj As Object, ByVal Name As String, ByVal ParamArray Args() As Object) As Object
        Return Obj.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Obj, Args)
    End Function

    ''' <summary>
    ''' Reads ActiveProject on each call, so the project that LoadProject or New put in place is
    ''' always the one seen.
    ''' </summary>
    Private Shared Function Project(ByVal frm As frmMidiBand) As Project_Class
        Return CType(PrivateField(frm, "ActiveProject"), Project_Class)
    End Function

    Private Shared Function Chords(ByVal frm As frmMidiBand) As List(Of Event_Class)
        ' The live list of the project's chord events: selection flags and other changes made
        ' through it reach the window.
        Return Project(frm).EventList
    End Function

    ''' <summary>
    ''' Lets the window's timers run until Done is true or Ms milliseconds pass.
    ''' </summary>
    Private Shared Function Pump(ByVal Ms As Integer, Optional ByVal Done As Func(Of Boolean) = Nothing) As Boolean
        ' Done is checked after each pass of messages, so Pump returns True as soon as it holds.
        ' Otherwise it returns False after Ms milliseconds, so Pump(300) with no Done simply lets
        ' about 300 ms of timers run. The 5 ms sleep keeps the loop from spinning.
        Dim Watch As Stopwatch = Stopwatch.StartNew()
        Do While Watch.ElapsedMilliseconds < Ms
            Application.DoEvents()
            If Done IsNot Nothing AndAlso Done() Then Return True
            Threading.Thread.Sleep(5)
        Loop
        Return False
    End Function

    Private Shared Sub CloseBand(ByVal frm As frmMidiBand)
        ' ProjectChanged is cleared first, so the window closes as if its project were unchanged.
        Project(frm).ProjectChanged = False
        frm.Close()
    End Sub

    ''' <summary>
    ''' New chords through the Insert button, each given a chord through the chord menu message
    ''' ("note:type").
    ''' </summary>
    Private Shared Sub AddChords(ByVal frm As frmMidiBand, ByVal ParamArray ChordStrings() As String)
        For Each S As String In ChordStrings
            frm.btnInsertEvent.PerformClick()
            ' The message is sent straight after each Insert. The chord order asserted in the
            ' tests shows that it sets the event just inserted, where "0:Major" is C major and
            ' "9:Minor" is A minor.
            CallPrivate(frm, "EventList_SpecialMessage", SpecialMessages_ENUM.ChangeChord, Nothing, New Extra_Pars With {.NewChordString = S})
        Next
    End Sub

    ''' <summary>
    ''' Brings up the tab holding Ctrl, as a user does before clicking it.
    ''' </summary>
    Private Shared Sub ShowTabOf(ByVal frm As frmMidiBand, ByVal Ctrl As Control)
        ' Ctrl must sit somewhere inside a TabPage. Otherwise the climb runs past the form and
        ' throws.
        Do Until TypeOf Ctrl Is TabPage
            Ctrl = Ctrl.Parent
        Loop
        frm.TabControl1.SelectedTab = CType(Ctrl, TabPage)
        Application.DoEvents()
    End Sub

    Private Shared Sub SelectOnly(ByVal frm As frmMidiBand, ByVal Index As Integer)
        For i As Integer = 0 To Chords(frm).Count - 1
            ' Exactly one chord ends up selected. An index outside the list leaves none selected.
            Chords(frm)(i).Selected = (i = Index)
        Next
    End Sub

''' <summary>
    ''' Runs Action while a timer answers, in order, each modal window that opens (message boxes,
    ''' file dialogs, the program's dialogs).
    ''' </summary>
    Private Shared Sub Answering(ByVal Action As Action, ByVal ParamArray Answers() As Action(Of Form))
        ' The answers are used in order, one for each modal window found. OpenForms lists windows
        ' in the order they opened, so LastOrDefault picks the newest one. A window just answered
        ' is skipped for 500 ms while it closes. After that it counts again, so a dialog that
        ' stays open can take the next answer.
        Dim Pending As New Queue(Of Action(Of Form))(Answers)
        Dim Last As Form = Nothing
        Dim Since As Stopwatch = Stopwatch.StartNew()
        Dim T As New Timer With {.Interval = 50}
        AddHandler T.Tick, Sub()
                               ' A window just answered may take a moment to go away.
                               Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.Visible AndAlso (x IsNot Last OrElse Since.ElapsedMilliseconds > 500))
                               If f Is Nothing OrElse Pending.Count = 0 Then Exit Sub
                               Last = f
                               Since.Restart()
                               ' Answered after this tick returns, so a window the answer opens is answered too.
                               Dim Answer As Action(Of Form) = Pending.Dequeue()
                               ' The answer is posted rather than run inside the tick, so the tick
                               ' returns first. A modal window that the answer opens runs its own
                               ' message loop, and the timer keeps ticking inside that loop.
                               f.BeginInvoke(New MethodInvoker(Sub() Answer(f)))
                           End Sub
        T.Start()
        Try
            Action()
        Finally
            T.Dispose()
        End Try
        ' Every answer must have been used. Fewer windows than answers fails the test.
        Assert.Empty(Pending)
    End Sub

    Private Shared Function Controls(ByVal c As Control) As IEnumerable(Of Control)
        ' Depth first: each control comes before its own descendants, at any depth.
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Controls(x)))
    End Function

    ''' <summary>
    ''' Clicks the button with this caption ("Yes", "OK"...).
    ''' </summary>
    Private Shared Function Press(ByVal Caption As String) As Action(Of Form)
        ' The "&" mnemonic markers are stripped, so "&Yes" matches "Yes". First throws if no
        ' button has that caption.
        Return Sub(f) Controls(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = Caption).PerformClick()
    End Function

    ''' <summary>
    ''' Types a path in a file dialog and saves.
    ''' </summary>
    Private Shared Function SaveAs(ByVal FilePath As String) As Action(Of Form)
        Return Sub(f)
                   ' The file-name box is taken to be the editable drop-down ComboBox that is a
                   ' direct child of the dialog form.
                   Controls(f).OfType(Of ComboBox).First(Function(x) x.Parent Is f AndAlso x.DropDownStyle = ComboBoxStyle.DropDown).Text = FilePath
                   Press("Save")(f)
               End Sub
    End Function

    Private Shared Function TempFile(ByVal Name As String) As String
        ' The process id keeps files from parallel runs apart.
        Return IO.Path.Combine(IO.Path.GetTempPath(), "selviZo.MidiBandTests." & Process.GetCurrentProcess().Id & "." & Name)
    End Function

    Private Shared Function PatternPath(ByVal Name As String) As String
        ' The path is joined with a backslash and ends with the pattern extension set in the
        ' program's settings.
        Return util_Class.GetAbsolutePath(Global.selviZo.My.MySettings.Default.DrumsPatternsPath, False) & "\" & Name & Global.selviZo.My.MySettings.Default.DrumsPatternExtension
    End Function

    Private Shared Function ReadPattern(ByVal XmlText As String) As DPatternPlayerClass
        Dim Pattern As New DPatternPlayerClass
        ' Loading must succeed, so a test fails at once on unreadable XML.
        Assert.True(Pattern.LoadPatternFromXML(New XmlTextReader(New IO.StringReader(XmlText)), ""))
        Return Pattern
    End Function

    Private Shared Function Hits(ByVal Pattern As DPatternPlayerClass) As String()
        ' Each hit becomes "beat/sound/volume", with the beat given to at most three decimals: 2/3
        ' beat gives "0.667" and beat 1 gives "1". Hits keep the order GetHitEventList returns
        ' them in.
        Return Pattern.GetHitEventList.Cast(Of HitEventClass).Select(Function(h) h.MidiBeatN.ToString("0.###") & "/" & h.SoundN & "/" & h.Volume).ToArray()
    End Function

    ''' <summary>
    ''' Note-ons of a MIDI file written by the program, as "channel:note@beat" in file order per
    ''' track.
    ''' </summary>
    Private Shared Function MidiNoteOns(ByVal FilePath As String) As List(Of String)
        ' Parses a Standard MIDI File. The division at header bytes 12 and 13 gives the ticks per
        ' beat. Chunks start after the 14-byte header, each with an 8-byte header that holds a
        ' big-endian length at bytes 4 to 7.
        Dim B() As Byte = IO.File.ReadAllBytes(FilePath)
        Dim TicksPerBeat As Integer = B(12) * 256 + B(13)
        Dim Result As New List(Of String)
        Dim P As Integer = 14
        Do While P + 8 <= B.Length
            Dim TrackLen As Integer = ((B(P + 4) * 256 + B(P + 5)) * 256 + B(P + 6)) * 256 + B(P + 7)
            Dim Q As Integer = P + 8, TrackEnd As Integer = P + 8 + TrackLen, Tick As Long = 0, Status As Integer = 0
            Do While Q < TrackEnd
                Dim Delta As Long = 0
                Do
                    ' Delta times are variable-length: 7 bits per byte, and a set high bit means
                    ' another byte follows. The bytes 81 00 give 1 * 128 + 0 = 128 ticks.
                    Delta = Delta * 128 + (B(Q) And 127)
                    Q += 1
                Loop While (B(Q - 1) And 128) <> 0
                Tick += Delta
                ' A byte of 128 or more is a new status. A smaller byte is data under the running
                ' status of the event before it.
                If B(Q) >= 128 Then Status = B(Q) : Q += 1
                If Status = &HFF Then
                    ' A meta event is skipped as its type byte, its length byte, and that many
                    ' data bytes.
                    Q += 2 + B(Q + 1)
                ElseIf (Status And &HF0) = &HC0 OrElse (Status And &HF0) = &HD0 Then
                    Q += 1
                Else
                    ' A note-on with velocity 0 means note-off and is left out. At 480 ticks per
                    ' beat, a note at tick 960 on channel 9, note 37, gives "9:37@2".
                    If (Status And &HF0) = &H90 AndAlso B(Q + 1) > 0 Then Result.Add((Status And 15) & ":" & B(Q) & "@" & (Tick / TicksPerBeat).ToString("0.##"))
                    Q += 2
                End If
            Loop
            P = TrackEnd
        Loop
        Return Result
    End Function
#End Region

#Region "Jobs"
    <Fact>
    Public Sub NewSongPlaysChordsInTimeWithCountInAndRepeat()
        Dim frm = OpenBand()
        Try
            frm.btnNew.PerformClick()
            ' The handler is invoked with mnuTimeSig1 as sender. Later timings assume this gives
            ' 2/4 bars.
            CallPrivate(frm, "BeatsPerBar_Click", frm.mnuTimeSig1, EventArgs.Empty)
            AddChords(frm, "0:Major", "7:Major", "9:Minor", "5:Major")
            frm.TextBox1.Text = "196"
            ' A single increment takes the typed 196 to 200, so each step adds 4.
            frm.BtnIncTEMPO.PerformClick()
            frm.HScrollBar1.Value = 2
            ' Setting Value raises no Scroll, so the handler is called directly. A transposition
            ' of 2 turns C, G, Am and F into D, A, Bm and G.
            CallPrivate(frm, "HScrollBar1_Scroll", frm.HScrollBar1, New ScrollEventArgs(ScrollEventType.EndScroll, 2))
            Assert.Equal(200, Project(frm).BPM)
            Assert.Equal({NotesEnum.D, NotesEnum.A, NotesEnum.B, NotesEnum.G}, Chords(frm).Select(Function(c) c.ChordNote).ToArray())

            frm.CheckCount.Checked = True
            frm.BtnPlay.PerformClick()
            ' At 200 BPM a 2/4 bar lasts 0.6 s: the count-in bar comes before the first chord.
            Assert.True(frm.Player.IsPlaying)
            Pump(300)
            ' During the count-in the song clock stays near zero.
            Assert.InRange(frm.Player.Clock.CurTime, 0, 0.1)
            Assert.True(Pump(1500, Function() Chords(frm)(0).isPlaying))
            Assert.True(Pump(1500, Function() Chords(frm)(1).isPlaying))
            Assert.True(Pump(1500, Function() Chords(frm)(3).isPlaying))
            ' Repeat is on by default: after the last chord the song starts over.
            Assert.True(Pump(1500, Function() Chords(frm)(0).isPlaying))
            frm.BtnStop.PerformClick()
            Assert.False(frm.Player.IsPlaying)
        Finally
            ' Playback is stopped here as well, in case an assertion failed while the song was
            ' still playing.
            frm.Player.Stop()
            CloseBand(frm)
        End Try
    End Sub

    ''' <summary>
    ''' Saves a song with per-chord patterns, bass choices, tempo and transposition, then loads it
    ''' into a fresh window and expects everything back.
    ''' </summary>
    <Fact>
    Public Sub SavedSongOpensWithItsChordsPatternsSoundsTempoAndTranspose()
        Dim FilePath As String = TempFile("song.jamband")
        Dim frm = OpenBand()
        Try
            AddChords(frm, "0:Major", "7:Major", "9:Minor")
            SelectOnly(frm, 1)
            ShowTabOf(frm, frm.btnDrumPattern_SelChord)
            frm.ListBox2.SelectedItem = "Shuffle"
            frm.btnDrumPattern_SelChord.PerformClick()
            frm.ListBox4.SelectedIndex = 2
            frm.ComboBassHit.SelectedIndex = 3
            ' From the default of 100, one increment gives the 104 expected after loading.
            frm.BtnIncTEMPO.PerformClick()
            frm.HScrollBar1.Value = 3
            ' A transposition of 3 gives Eb, Bb and C for C, G and Am, as read back after loading.
            CallPrivate(frm, "HScrollBar1_Scroll", frm.HScrollBar1, New ScrollEventArgs(ScrollEventType.EndScroll, 3))
            ' With Filename set, the Save button writes straight to that path, and no dialog is
            ' answered here.
            Project(frm).Filename = FilePath
            frm.btnSave.PerformClick()
            Assert.False(Project(frm).ProjectChanged)
        Finally
            CloseBand(frm)
        End Try

        Dim frm2 = OpenBand()
        Try
            frm2.LoadProject(FilePath)
            Assert.Equal({NotesEnum.Eb, NotesEnum.Bb, NotesEnum.C}, Chords(frm2).Select(Function(c) c.ChordNote).ToArray())
            Assert.Equal({"Major", "Major", "Minor"}, Chords(frm2).Select(Function(c) c.ChordType).ToArray())
            ' A chord without a pattern of its own reads as "". The first chord holds the song's
            ' pattern "Rock 2", and the second holds the Shuffle set above.
            Assert.Equal({"Rock 2", "Shuffle", ""}, Chords(frm2).Select(Function(c) If(c.DrumsPattern, "")).ToArray())
            Assert.Equal(2, frm2.ListBox4.SelectedIndex)
            Assert.Equal(3, frm2.ComboBassHit.SelectedIndex)
            Assert.Equal("104", frm2.TextBox1.Text)
            Assert.Equal(3, frm2.HScrollBar1.Value)
            Assert.Contains(IO.Path.GetFileNameWithoutExtension(FilePath), frm2.Text)
        Finally
            CloseBand(frm2)
            IO.File.Delete(FilePath)
        End Try
    End Sub

    ''' <summary>
    ''' Changes reverb, compression, sample use and the bass sound, saves, and checks that a fresh
    ''' window shows the same values.
    ''' </summary>
    <Fact>
    Public Sub InstrumentSettingsChangeTheBandAndAreSaved()
        Dim FilePath As String = TempFile("sounds.jamband")
        Dim frm = OpenBand()
        Try
            AddChords(frm, "0:Major")
            frm.TrkBar_DrumsReverb.Value = 20
            ' Setting a TrackBar's Value raises no Scroll, so each handler is called by hand.
            CallPrivate(frm, "TrkBar_DrumsReverb_Scroll", frm.TrkBar_DrumsReverb, EventArgs.Empty)
            frm.TrkBar_GuitarReverb.Value = 70
            CallPrivate(frm, "TrkBar_GuitarReverb_Scroll", frm.TrkBar_GuitarReverb, EventArgs.Empty)
            frm.chk_DrumsCompress.Checked = True
            frm.chk_DrumsRealSamples.Checked = False
            frm.CheckBox2.Checked = True
            frm.ListBox1.SelectedIndex = 1
            Assert.True(Project(frm).ProjectChanged)
            Project(frm).SaveProject(FilePath)
        Finally
            CloseBand(frm)
        End Try

        Dim frm2 = OpenBand()
        Try
            frm2.LoadProject(FilePath)
            Assert.Equal(20, frm2.TrkBar_DrumsReverb.Value)
            Assert.Equal(70, frm2.TrkBar_GuitarReverb.Value)
            Assert.True(frm2.chk_DrumsCompress.Checked)
            Assert.False(frm2.chk_DrumsRealSamples.Checked)
            Assert.True(frm2.CheckBox2.Checked)
            Assert.Equal(1, frm2.ListBox1.SelectedIndex)
            ' After loading, the bass patch number is the one that ListBox1 index 1 stands for.
            Assert.Equal(33, Project(frm2).BassSettings.PatchN)
        Finally
            CloseBand(frm2)
            IO.File.Delete(FilePath)
        End Try
    End Sub

    <Fact>
    Public Sub DrumPatternsArePickedEditedWithUndoAndSavedUnderANewName()
        Dim frm = OpenBand()
        ' The process id keeps the new pattern's name from clashing with other runs, and the file
        ' is deleted in the Finally.
        Dim NewName As String = "Test pattern " & Process.GetCurrentProcess().Id
        Try
            AddChords(frm, "0:Major", "7:Major", "9:Minor")
            ShowTabOf(frm, frm.btnDrumPattern_SelChord)
            SelectOnly(frm, 2)
            frm.ListBox2.SelectedItem = "Pop 1"
            frm.btnDrumPattern_SelChord.PerformClick()
            frm.ListBox2.SelectedItem = "Waltz"
            frm.btnDrumPattern_FirstChord.PerformClick()
            ' Pop 1 goes to the selected third chord only. The first-chord button gives Waltz to
            ' the first chord and also makes it the song's pattern.
            Assert.Equal({"Waltz", "", "Pop 1"}, Chords(frm).Select(Function(c) If(c.DrumsPattern, "")).ToArray())
            Assert.Equal("Waltz", Project(frm).DrumsSettings.DrumsPattern_FileName)

            ' The editor holds "Waltz"; a click on the hi-hat row half a beat in adds a hit, which
            ' the window's Undo and Redo buttons take back and put again.
            Dim Editor As DPatternEditorControl = frm.DPatternEditorControl1
            Dim Before As String = Editor.GetXMLString()
            ' The click position is given as fractions of the editor's area.
            Editor.DoMod(New DPatternEditorControl.DrumPattern_ModInfo With {.ModType = DPatternEditorControl.DrumPattern_ModType.Add, .ClickX = 0.13, .ClickY = 0.05})
            Dim Edited As String = Editor.GetXMLString()
            Assert.Equal(Hits(ReadPattern(Before)).Length + 1, Hits(ReadPattern(Edited)).Length)
            frm.btnUndo.PerformClick()
            ' Undo must restore the XML exactly, and Redo must give back the edited XML exactly.
            Assert.Equal(Before, Editor.GetXMLString())
            frm.btnRedo.PerformClick()
            Assert.Equal(Edited, Editor.GetXMLString())

            ' Save as: an existing name is only taken after a Yes; the editor writes the file under
            ' the bare name the dialog gives.
            Dim PickName = Function(Name As String) Sub(f As Form)
                                                        CType(f, frmSavePatternDialog).TextBox1.Text = Name
                                                        CType(f, frmSavePatternDialog).OK_Button.PerformClick()
                                                    End Sub
            Dim RockBefore As String = IO.File.ReadAllText(PatternPath("Rock 2"))
            ' The answers are used in turn: the name "Rock 2", No to the question about the
            ' existing name, then Cancel in the window that follows. The file for "Rock 2" must
            ' stay unchanged.
            Answering(Sub() CallPrivate(Editor, "mnuSaveAs_Click", Nothing, EventArgs.Empty), PickName("Rock 2"), Press("No"), Press("Cancel"))
            Assert.Equal(RockBefore, IO.File.ReadAllText(PatternPath("Rock 2")))
            ' The padding spaces are trimmed, so the pattern appears under the bare name and its
            ' file holds the edited hits.
            Answering(Sub() CallPrivate(Editor, "mnuSaveAs_Click", Nothing, EventArgs.Empty), PickName(" " & NewName & " "))
            Assert.Contains(NewName, frm.ListBox2.Items.Cast(Of Object).Select(Function(x) x.ToString))
            Assert.Equal(Hits(ReadPattern(Edited)), Hits(ReadPattern(IO.File.ReadAllText(PatternPath(NewName)))))

            ' A row's sound changed in the sound picker is a change to save.
            Assert.False(Editor.FileChanged)
            ' The private field that the sound menu reads is set directly, then the sound menu and
            ' Set Sound buttons are run through their handlers.
            Editor.GetType().GetField("ContextMenuwSoundN", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Editor, 42)
            CallPrivate(Editor, "MnuSound1_Click", Nothing, EventArgs.Empty)
            Editor.ListBox1.SelectedIndex = 0
            CallPrivate(Editor, "btnSetSound_Click", Nothing, EventArgs.Empty)
            Assert.True(Editor.FileChanged)
        Finally
            CloseBand(frm)
            ' The new pattern file is removed even when an assertion failed.
            IO.File.Delete(PatternPath(NewName))
        End Try
    End Sub

    <Fact>
    Public Sub SmallViewEditModeDeletesTheRightClickedHitWhileTheEditorIsHidden()
        Dim frm = OpenBand()
        Try
            AddChords(frm, "0:Major", "7:Major")
            ShowTabOf(frm, frm.btnDrumPattern_SelChord)
            ' The pattern editor was drawn at the first size only.
            frm.Width += 200
            ' Edit mode lets clicks in the small view change the drum pattern.
            frm.btnSmallView_Edit.PerformClick()
            Dim View As ctrlMidiBand_SmallList = frm.EventListSmallView
            ' Drawing fills the view's event areas and hit rectangles, which the lookups below
            ' read. The picture itself is not used.
            View.DrawToBitmap(New Drawing.Bitmap(View.Width, View.Height), View.ClientRectangle)
            ' The second chord's snare on beat 4, as the small view shows it.
            Dim Area As Object = CType(PrivateField(View, "EventAreaCol"), Collections.IEnumerable).Cast(Of Object).First(Function(a) a.wEvent Is Chords(frm)(1))
            ' Members are read late-bound on Object, so a renamed member fails only when this test
            ' runs.
            Dim Hit As Object = CType(Area.DPattern_Hits, Collections.IEnumerable).Cast(Of Object).First(Function(h) h.HitTime = 3 AndAlso h.HitSound = 38)
            ' The hits of the song's pattern file before the edit are the baseline. The
            ' right-click must remove exactly one hit at beat 3 with sound 38, and the editor must
            ' show the result even though it is hidden.
            Dim Before As List(Of String) = Hits(ReadPattern(IO.File.ReadAllText(PatternPath(Project(frm).DrumsSettings.DrumsPattern_FileName)))).ToList
            Dim At As Rectangle = Hit.wRect
            ' The click lands one pixel inside the hit's rectangle.
            GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(View, New Object() {New MouseEventArgs(MouseButtons.Right, 1, At.X + 1, At.Y + 1, 0)})
            Before.Remove(Before.First(Function(h) h.StartsWith("3/38/")))
            Assert.Equal(Before, Hits(ReadPattern(frm.DPatternEditorControl1.GetXMLString())))
        Finally
            CloseBand(frm)
        End Try
    End Sub

    <Fact>
    Public Sub SmallViewEditModeDeletesTheClickedHitOfAChordThatStartsInsideABar()
        Dim frm = OpenBand()
        Try
            AddChords(frm, "0:Major", "7:Major")
            ' The first chord is cut to 3 beats, so the second starts on the pattern's beat 4.
            Chords(frm)(0).Selected = True
            Chords(frm)(1).Selected = False
            ' Shrinking the selected first chord moves the second chord's start into the bar.
            frm.btnDecSize.PerformClick()
            ShowTabOf(frm, frm.btnDrumPattern_SelChord)
            frm.btnSmallView_Edit.PerformClick()
            Dim View As ctrlMidiBand_SmallList = frm.EventListSmallView
            View.DrawToBitmap(New Drawing.Bitmap(View.Width, View.Height), View.ClientRectangle)
            ' The kick drawn on the second chord's beat 2 is the pattern's first beat.
            Dim Area As Object = CType(PrivateField(View, "EventAreaCol"), Collections.IEnumerable).Cast(Of Object).First(Function(a) a.wEvent Is Chords(frm)(1))
            ' The kick taken is one drawn to the right of the area's left edge, not one at the
            ' chord's very start.
            Dim Hit As Object = CType(Area.DPattern_Hits, Collections.IEnumerable).Cast(Of Object).First(Function(h) h.HitSound = 36 AndAlso h.wRect.X > Area.Left)
            Dim At As Rectangle = Hit.wRect
            GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(View, New Object() {New MouseEventArgs(MouseButtons.Right, 1, At.X + 1, At.Y + 1, 0)})
            Dim After As String() = Hits(ReadPattern(frm.DPatternEditorControl1.GetXMLString()))
            ' Rock 2 has 12 hits, so one deleted hit leaves 11.
            Assert.Equal(11, After.Length)
            Assert.DoesNotContain(After, Function(h) h.StartsWith("1/36/"))
        Finally
            CloseBand(frm)
        End Try
    End Sub

    <Fact>
    Public Sub SaveAsExportsTheSongToMidiAndAudioWithRepeatsAndCountIn()
        Dim MidiPath As String = TempFile("song.mid")
        Dim AudioPath As String = TempFile("song.wma")
        Dim frm = OpenBand()
        Try
            AddChords(frm, "0:Major", "7:Major")
            ' The status window's bar, read at each progress step the player reports.
            Dim Progress As New List(Of Integer)
            ' At each progress report, the handler records the bar value of every open export
            ' status window.
            AddHandler frm.Player.Export_UpdateStatus, Sub(Percent As Integer) Progress.AddRange(Application.OpenForms.OfType(Of frmExportStatus).Select(Function(x) x.ProgressBar1.Value))
            ' These options lead to the Export_RepeatN of 2 and the count-in asserted below.
            Dim Options = Sub(f As Form)
                              Dim Dlg As frmExportDialog = CType(f, frmExportDialog)
                              Dlg.ComboBox1.SelectedIndex = 1
                              Dlg.CheckBox1.Checked = True
                              Dlg.OK_Button.PerformClick()
                          End Sub
            ' FilterIndex counts from 1. The third filter leads to the MIDI export, and the
            ' second, used further on, to the audio export.
            frm.SaveFileDialog1.FilterIndex = 3
            ' The answers go in the order the windows open: the file dialog, the export options,
            ' then the closing message.
            Answering(Sub() frm.btnSaveAs.PerformClick(), SaveAs(MidiPath), Options, Press("OK"))
            Assert.Equal(2, Project(frm).Export_RepeatN)
            Assert.True(frm.Enabled)

            Dim Notes As List(Of String) = MidiNoteOns(MidiPath)
            ' Count-in: four clicks on the percussion channel, then the song (8 beats) twice.
            Assert.Equal({"9:37@0", "9:37@1", "9:37@2", "9:37@3"}, Notes.Where(Function(n) n.StartsWith("9:37@")).ToArray())
            ' Bass (channel 1) on the "Rock 2" kicks (beats 0 and 2 of each bar), root C2 then G1.
            Assert.Equal({"1:36@4", "1:36@6", "1:31@8", "1:31@10", "1:36@12", "1:36@14", "1:31@16", "1:31@18"}, Notes.Where(Function(n) n.StartsWith("1:")).ToArray())
            ' Guitar (channel 2) strums the chords' notes: C E G, then G B D, and again.
            Dim GuitarClasses = Function(FromBeat As Double) Notes.Where(Function(n) n.StartsWith("2:")).Select(Function(n) n.Substring(2).Split("@"c)).Where(Function(p) CDbl(p(1)) >= FromBeat AndAlso CDbl(p(1)) < FromBeat + 4).Select(Function(p) CInt(p(0)) Mod 12).Distinct().OrderBy(Function(x) x).ToArray()
            Assert.Equal({0, 4, 7}, GuitarClasses(4))
            Assert.Equal({2, 7, 11}, GuitarClasses(8))
            Assert.Equal({0, 4, 7}, GuitarClasses(12))
            ' The product 2 * 2 * 4 * 2 gives 32 hits of sound 42.
            Assert.Equal(2 * 2 * 4 * 2, Notes.Where(Function(n) n.StartsWith("9:42@")).Count())

            ' The audio route: 2 x 8 beats at 100 BPM after a 4-beat count-in, 12 s of sound at least.
            frm.SaveFileDialog1.FilterIndex = 2
            Answering(Sub() frm.btnSaveAs.PerformClick(), SaveAs(AudioPath), Options, Press("OK"))
            Dim Samples() As Byte = IO.File.ReadAllBytes(AudioPath)
            ' The file is read as a 44-byte header followed by 4-byte frames at 44100 frames per
            ' second, so the size must lie between 12 s and 30 s of frames.
            Assert.InRange(Samples.Length, 44100 * 4 * 12, 44100 * 4 * 30)
            ' Scans one second of frames from FromSec, reading the first 16-bit value of each
            ' frame. Loudest(8) covers frames 352800 to 396899.
            Dim Loudest = Function(FromSec As Double) Enumerable.Range(0, 44100).Max(Function(i) Math.Abs(CInt(BitConverter.ToInt16(Samples, 44 + CInt(FromSec * 44100 + i) * 4))))
            Assert.True(Loudest(0) > 100)
            Assert.True(Loudest(8) > 100)
            Assert.True(Progress.Max() >= 50)
        Finally
            CloseBand(frm)
            IO.File.Delete(MidiPath)
            IO.File.Delete(AudioPath)
        End Try
    End Sub

    ''' <summary>
    ''' Cut, paste, copy and paste, then undo, redo and resizing, each checked through the chord
    ''' names the list shows.
    ''' </summary>
    <Fact>
    Public Sub ChordEditsUndoRedoCutCopyPasteAndSmallViewEditMode()
        Dim frm = OpenBand()
        Try
            AddChords(frm, "0:Major", "7:Major", "9:Minor")
            ' Each chord is shown as its note number and type, so C major is "0Major".
            Dim Names As Func(Of String) = Function() String.Join(" ", Chords(frm).Select(Function(c) CInt(c.ChordNote) & c.ChordType))
            SelectOnly(frm, 0)
            frm.btnCut.PerformClick()
            Assert.Equal("7Major 9Minor", Names())
            SelectOnly(frm, 1)
            frm.btnPaste.PerformClick()
            Assert.Equal("7Major 9Minor 0Major", Names())
            ' After the paste, the chords are packed again from beat 0, four beats each.
            Assert.Equal({0.0, 4.0, 8.0}, Chords(frm).Select(Function(c) c.BeatPos).ToArray())
            SelectOnly(frm, 2)
            frm.btnCopy.PerformClick()
            SelectOnly(frm, 0)
            frm.btnPaste.PerformClick()
            ' The copy of the third chord is added at the end of the list, not after the first
            ' chord.
            Assert.Equal("7Major 9Minor 0Major 0Major", Names())

            frm.btnUndo.PerformClick()
            frm.btnUndo.PerformClick()
            ' The first two undos take back the two pastes, the third brings back the cut chord,
            ' and Redo cuts it again.
            Assert.Equal("7Major 9Minor", Names())
            frm.btnUndo.PerformClick()
            Assert.Equal("0Major 7Major 9Minor", Names())
            frm.btnRedo.PerformClick()
            Assert.Equal("7Major 9Minor", Names())

            ' With a whole-note edit length, a one-bar chord is not shrunk to nothing.
            frm.mnuWholeN.PerformClick()
            SelectOnly(frm, 0)
            frm.btnDecSize.PerformClick()
            ' A four-beat chord keeps its four beats, so the decrease does not take it to zero.
            Assert.Equal(4.0, Chords(frm)(0).Length)

            frm.btnSmallView_Edit.PerformClick()
            Assert.True(frm.EventListSmallView.EditMode)
        Finally
            CloseBand(frm)
        End Try
    End Sub
#End Region

#Region "Rules"
    <Fact>
    Public Sub PatternWrittenByTheEditorReadsBackWithTheSameHits()
        Dim frm = OpenBand()
        Try
            Dim Editor As DPatternEditorControl = frm.DPatternEditorControl1
            ' A start of 0 loads the pattern without rotation, so the editor's XML must give the
            ' same hits as the file.
            Assert.True(Editor.LoadFromFile("Shuffle", 0))
            Dim FromFile As String() = Hits(ReadPattern(IO.File.ReadAllText(PatternPath("Shuffle"))))
            Dim Written As DPatternPlayerClass = ReadPattern(Editor.GetXMLString())
            Assert.Equal(FromFile, Hits(Written))
            ' The sound list keeps its trailing semicolon.
            Assert.Equal("51;38;36;", Written.SoundList)
            ' Two thirds of a beat appears as 0.667 in the hit strings.
            Assert.Equal({"0/51/80", "0/36/100", "0.667/51/60"}, Hits(Written).Take(3).ToArray())
        Finally
            CloseBand(frm)
        End Try
    End Sub

    <Fact>
    Public Sub PatternStartedMidBarIsRotated()
        Dim frm = OpenBand()
        Try
            Dim Editor As DPatternEditorControl = frm.DPatternEditorControl1
            ' A chord starting 1.5 beats into "Rock 2" shows the bar from there: the hit at 2
            ' comes first at 0.5, the hit at 0.5 wraps to 3.
            Assert.True(Editor.LoadFromFile("Rock 2", 1.5))
            Dim Rotated As String() = Hits(ReadPattern(Editor.GetXMLString()))
            Assert.Equal("0/42/60", Rotated(0))
            Assert.Contains("0.5/36/100", Rotated)
            Assert.Contains("3/42/60", Rotated)
            ' Rotation moves hits but keeps all 12 of them.
            Assert.Equal(12, Rotated.Length)
        Finally
            CloseBand(frm)
        End Try
    End Sub

    <Fact>
    Public Sub PatternReaderDropsWhatTheEditorDropsAndFailsWithoutSounds()
        Dim Pattern As New DPatternPlayerClass
        ' The spaces around the numbers test whether the reader trims values. The five items are:
        ' a hit at beat 2 plus 1/2, one at beat 3 of a three-beat bar, one with sound 38 (absent
        ' from the sound list), an empty item, and one at beat 1 plus 1/3.
        Dim Xml As String = "<DrumPattern><BeatsPerBar> 3</BeatsPerBar><Soundlist> 42; 36</Soundlist>" &
            "<HitEvent Item=""0""><BeatN>2</BeatN><DivFactor>2</DivFactor><DivN>1</DivN><SoundN>36</SoundN><Volume>90</Volume></HitEvent>" &
            "<HitEvent Item=""1""><BeatN>3</BeatN><DivFactor>2</DivFactor><DivN>0</DivN><SoundN>36</SoundN><Volume>90</Volume></HitEvent>" &
            "<HitEvent Item=""2""><BeatN>0</BeatN><DivFactor>4</DivFactor><DivN>1</DivN><SoundN>38</SoundN><Volume>90</Volume></HitEvent>" &
            "<HitEvent Item=""3""/>" &
            "<HitEvent Item=""4""><BeatN>1</BeatN><DivFactor>3</DivFactor><DivN>1</DivN><SoundN>42</SoundN><Volume>50</Volume></HitEvent></DrumPattern>"
        Assert.True(Pattern.LoadPatternFromXML(New XmlTextReader(New IO.StringReader(Xml)), ""))
        Assert.Equal(3, Pattern.BeatsPerBar)
        ' Only two hits survive, ordered by time rather than by item: 1 + 1/3 gives 1.333, and 2 +
        ' 1/2 gives 2.5.
        Assert.Equal({"1.333/42/50", "2.5/36/90"}, Hits(Pattern))

        ' The same object is read again for the next chord: nothing of the last pattern stays.
        Assert.False(Pattern.LoadPatternFromXML(New XmlTextReader(New IO.StringReader("<DrumPattern><BeatsPerBar>4</BeatsPerBar></DrumPattern>")), ""))
        Assert.Empty(Pattern.GetHitEventList)
        Assert.False(Pattern.LoadPatternFromXML(New XmlTextReader(New IO.StringReader("")), ""))
        ' An empty text and a missing file both fail.
        Assert.False(Pattern.LoadPatternFromFile(PatternPath("No such pattern"), False))
    End Sub

    <Fact>
    Public Sub PatternTimeLoopsTheBar()
        ' At 60 BPM one second is one beat, so times in seconds read directly as beats.
        Dim Clock As New ClockClass With {.BPM = 60}
        Dim Pattern As New DPatternPlayerClass(Global_MidiObj, Clock)
        Pattern.LoadPatternFromFile(PatternPath("Waltz"))
        Pattern.StartTime = 0.5
        Clock.SetTime(0.25)
        ' Before the pattern's start, its time stays at 0.
        Assert.Equal(0, Pattern.GetPatternTime())
        Clock.SetTime(4.75)
        ' 4.75 - 0.5 gives 4.25 beats since the start. Whole bars are taken off, leaving 1.25.
        Assert.Equal(1.25, Pattern.GetPatternTime(), 6)
    End Sub

    <Fact>
    Public Sub BassFollowsTheKickOrTheNoteValueAndStopsEachNote()
        EnsureStarted()
        Dim Song As New Project_Class
        Dim Chord As New Event_Class(Song, 4, 4, 0UI) With {.ChordType = "Major", .ChordNote = NotesEnum.D}
        Dim Drums As New MidiEventsCollection
        ' Drum events on channel 9: sound 36 at beats 4 and 8, sound 42 at 5.5 and sound 35 at
        ' 6.5. The chord covers beats 4 to 8.
        Drums.AddEvent(9, 4, 36, 127)
        Drums.AddEvent(9, 5.5, 42, 80)
        Drums.AddEvent(9, 6.5, 35, 100)
        Drums.AddEvent(9, 8, 36, 127)
        Dim Events = Function(col As MidiEventsCollection) Enumerable.Range(0, col.TotalEvents).Select(Function(i) col.GetEventSTRUCT(i)).Select(Function(e) e.Note & "/" & e.BeatN & "/" & e.Vol).ToArray()

        Dim Bass As New MB_BassRenderer With {.Event = Chord, .Settings = Song.BassSettings}
        ' The bass plays D (38) at 4 and at 6.5, ignores the hit at 5.5, and adds no note at 8,
        ' the chord's end. Each note ends with volume 0 where the next begins. With False, the
        ' same events come out shifted back by the chord's start of 4 beats.
        Assert.Equal({"38/4/120", "38/6.5/0", "38/6.5/120", "38/8/0"}, Events(Bass.Render(1, True, Drums)))
        Assert.Equal({"38/0/120", "38/2.5/0", "38/2.5/120", "38/4/0"}, Events(Bass.Render(1, False, Drums)))

        Song.BassSettings.PickMode = BassPick_Enum.HalfNote_TRIPLET
        Song.BassSettings.UseLowB = True
        Chord.ChordNote = NotesEnum.C
        Chord.Length = 2
        ' Half-note triplets last 4/3 beats, so the note at 4 ends at 5.333. The two-beat chord
        ' ends the second note at 6. The regex trims long decimals to three places, turning
        ' 5.33333 into 5.333.
        Assert.Equal({"24/4/120", "24/5.333/0", "24/5.333/120", "24/6/0"}, Events(Bass.Render(1, True, Drums)).Select(Function(s) Text.RegularExpressions.Regex.Replace(s, "(\.\d{3})\d+", "$1")).ToArray())

        Chord.ChordNote = NotesEnum.None
        ' A chord with no note gives no bass events.
        Assert.Empty(Events(Bass.Render(1, True, Drums)))
    End Sub

    <Fact>
    Public Sub ChordSetWhileTransposedKeepsItsNote()
        EnsureStarted()
        Dim Chord As New Event_Class(New Project_Class, 0, 4, 0UI) With {.TransposeValue = 5}
        Chord.ChordNote = NotesEnum.E
        ' A note set while the chord is transposed reads back unchanged.
        Assert.Equal(NotesEnum.E, Chord.ChordNote)
        Chord.TransposeValue = 7
        ' Raising the transposition from 5 to 7 moves the shown note up 2 semitones, from E to Gb.
        Assert.Equal(NotesEnum.Gb, Chord.ChordNote)
    End Sub

    <Fact>
    Public Sub LoadingAPatternDropsOnlyThePatternEditorUndoSteps()
        Dim frm = OpenBand()
        Try
            AddChords(frm, "0:Major", "7:Major")
            frm.ListBox2.SelectedItem = "Rock 1"
            frm.DPatternEditorControl1.DoMod(New DPatternEditorControl.DrumPattern_ModInfo With {.ModType = DPatternEditorControl.DrumPattern_ModType.Add, .ClickX = 0.13, .ClickY = 0.05})
            ' The editor change puts a drum-pattern undo step on top of the window's undo stack.
            Assert.Equal(UndoClass.UndoType_Enum.DrumPatternUndo, CType(PrivateField(frm, "UndoList"), Stack(Of UndoClass)).Peek.UndoType)
            frm.ListBox2.SelectedItem = "Rock 2"
            Dim Undos = CType(PrivateField(frm, "UndoList"), Stack(Of UndoClass))
            ' Picking another pattern drops only the drum-pattern steps. The four chord steps
            ' stay.
            Assert.Equal(4, Undos.Count)
            Assert.DoesNotContain(Undos, Function(u) u.UndoType = UndoClass.UndoType_Enum.DrumPatternUndo)
            frm.btnUndo.PerformClick()
            ' Undo then acts on a chord step: the second chord, set to G by AddChords, reads C
            ' again.
            Assert.Equal(NotesEnum.C, Chords(frm)(1).ChordNote)
        Finally
            CloseBand(frm)
        End Try
    End Sub
#End Region

End Class
