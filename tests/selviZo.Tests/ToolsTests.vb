Imports System.IO
Imports System.Reflection

''' <summary>
''' The reference tools, the metronome, Setup and the setup wizard, used as a user does: each test
''' opens a window, gives it input and reads what it shows, plays or keeps.
''' </summary>
Public Class ToolsTests
    Implements IDisposable

#Region "Helpers"

    ''' <summary>
    ''' Opening any tool window follows the same steps: restart the audio into a fresh WAV file,
    ''' create the form, show it, then pump messages for 50 ms. The pause lets Load and the first
    ''' paint run before the test reads the window's controls or clicks them.
    ''' </summary>
    Private Shared Function Open(Of T As {Form, New})() As T
        StartAudio()
        Dim Frm As New T
        Frm.Show()
        Pump(50)
        Return Frm
    End Function

    ' Each test starts the program's audio afresh into its own WAV file and frees it at the end.
    Private Shared Sub StartAudio()
        ' GetTempFileName creates an empty file and returns its path. RestartAudio stores that
        ' path in SELVIZO_AUDIO_OUT, so each test's sound goes to its own file. Record reads the
        ' file back through the same variable.
        RestartAudio(Path.GetTempFileName())
    End Sub

    ''' <summary>
    ''' xUnit makes a new instance of this class for each test and disposes it afterwards. So the
    ''' audio started by Open is unloaded after every test, and the next test starts with a fresh
    ''' channel table.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        StopAudio()
    End Sub

    ''' <summary>
    ''' A choice in a drop-down list, committed as a user's click commits it.
    ''' </summary>
    Private Shared Sub Choose(ByVal Combo As ComboBox, ByVal Text As String)
        ' The item is matched by its displayed text (ToString). When no item matches, FindIndex
        ' gives -1, which clears the selection. The assertion on the next line then fails with a
        ' clear message.
        Combo.SelectedIndex = Combo.Items.Cast(Of Object).ToList.FindIndex(Function(i) i.ToString = Text)
        Assert.NotEqual(-1, Combo.SelectedIndex)
        ' Setting SelectedIndex from code does not raise SelectionChangeCommitted in WinForms;
        ' only a user's change does. The protected OnSelectionChangeCommitted is therefore invoked
        ' through reflection, so handlers bound to that event run as they would after a real
        ' click.
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Combo, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' This raises a control's event by calling its protected On&lt;Event&gt; method by name, for
    ''' example "OnMouseDown" or "OnScroll". The control's own handlers then run as if the user had
    ''' acted, without a visible window or a real mouse.
    ''' </summary>
    Private Shared Sub Raise(ByVal Ctl As Control, ByVal Method As String, ByVal e As EventArgs)
        Ctl.GetType.GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl, New Object() {e})
    End Sub

    ''' <summary>
    ''' The result is the distinct note numbers of every item drawn on the board, in ascending
    ''' order. A note that appears on several strings therefore counts once. Tests compare the
    ''' result against sorted arrays, so string order does not matter.
    ''' </summary>
    Private Shared Function Notes(ByVal Board As ctrlFretboard) As Integer()
        Return Board.ItemList.Select(Function(I) CInt(I.FretObj.NoteN)).Distinct.OrderBy(Function(n) n).ToArray
    End Function

    ''' <summary>
    ''' Runs Action and returns the sound written to the output WAV file while it and the next
    ''' ms milliseconds ran (mono samples, PCM16 mixed down).
    ''' </summary>
    Private Shared Function Record(ByVal Action As Action, Optional ByVal ms As Integer = 600) As Single()
        ' The output path is the one StartAudio set through RestartAudio.
        Dim WavPath As String = Environment.GetEnvironmentVariable("SELVIZO_AUDIO_OUT")
        ' The file's current length marks where this recording begins, so sound written before
        ' Action ran is left out.
        Dim Start As Long = New FileInfo(WavPath).Length
        Action()
        Pump(ms)
        Dim Data() As Byte
        ' FileShare.ReadWrite lets the file be read while the audio output still has it open for
        ' writing.
        Using F As New FileStream(WavPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            ReDim Data(CInt(F.Length) - 1)
            F.Read(Data, 0, Data.Length)
        End Using
        ' Samples are 4-byte frames of two 16-bit values and never start before byte 44, past the
        ' header. Start is rounded down to a frame boundary. Start=1002 gives (1002-44) Mod 4 = 2,
        ' so First=1000. Start=44 gives First=44.
        Dim First As Long = Math.Max(44, Start - (Start - 44) Mod 4)
        ' This makes one Single per whole 4-byte frame after First. With 1044 bytes and
        ' First=1000, the array has 44\4 = 11 samples. A partly written last frame is dropped.
        Dim S((Data.Length - First) \ 4 - 1) As Single
        For i As Integer = 0 To S.Length - 1
            ' The two 16-bit values of a frame are added and divided by 65536. That is their
            ' average scaled to about -1..1. For example, 16384 and 16384 give 0.5.
            S(i) = (CSng(BitConverter.ToInt16(Data, CInt(First + i * 4))) + BitConverter.ToInt16(Data, CInt(First + i * 4 + 2))) / 65536.0F
        Next
        Return S
    End Function

    ''' <summary>
    ''' Waits until notes left sounding by an earlier window have died away.
    ''' </summary>
    Private Shared Sub Quiet()
        ' Each pass records 200 ms with no action. The loop stops at the first quiet window, or
        ' gives up after 30 windows, which is about 6 seconds.
        For i As Integer = 1 To 30
            If Not Loud(Record(Sub() Return, 200)) Then Exit Sub
        Next
    End Sub

    Private Shared Function Loud(ByVal S() As Single) As Boolean
        ' Sound counts as loud when any sample's magnitude exceeds 0.01. An empty recording is
        ' never loud.
        Return S.Length > 0 AndAlso S.Max(Function(x) Math.Abs(x)) > 0.01
    End Function

    ''' <summary>
    ''' Energy of a MIDI note's frequency over the samples (Goertzel, 44100 Hz).
    ''' </summary>
    Private Shared Function Energy(ByVal S() As Single, ByVal Note As Integer) As Double
        ' The note is turned into a frequency as 440·2^((n-69)/12). Note 69 is 440 Hz, note 64 is
        ' about 329.6 Hz, and note 63 is about 311.1 Hz. cw is the Goertzel coefficient
        ' 2·cos(2πf/44100) for that frequency.
        Dim cw As Double = 2 * Math.Cos(2 * Math.PI * 440 * 2 ^ ((Note - 69) / 12) / 44100)
        Dim s1, s2 As Double
        For Each x As Single In S
            ' The Goertzel recurrence: s0 = x + cw·s1 − s2. s1 and s2 hold the previous two
            ' outputs.
            Dim s0 As Double = x + cw * s1 - s2
            s2 = s1
            s1 = s0
        Next
        ' This gives the squared magnitude at the target frequency after the last sample. Tests
        ' compare it with the energy of a neighbouring note, so a louder or quieter recording does
        ' not change the outcome.
        Return s1 * s1 + s2 * s2 - cw * s1 * s2
    End Function

#End Region

#Region "Chords and scales"

    <Fact>
    Public Sub ChordGeneratorShowsEditsSavesAndPlaysAChord()
        Using Frm As frmRefChords = Open(Of frmRefChords)()
            Dim Board As ctrlFretboard = Frm.CtrlAutomatedFretboard1.CtrlFretboard1
            ' The chord generator opens on a C major triad.
            Assert.Equal(New Integer() {NotesEnum.C, NotesEnum.E, NotesEnum.G}, Notes(Board))

            ' A minor seventh in the third interval box makes C7.
            Dim Third As ComboBox = New Util_ControlArrayClass(Frm.Panel1.Controls, "ComboIntervals").GetComboBox(2)
            ' The third interval box is index 2 of the ComboIntervals control array. Choose
            ' commits the item so the chord is rebuilt.
            Choose(Third, Third.Items.Cast(Of Object).First(Function(i) i.ToString.StartsWith("Minor seventh")).ToString)
            ' The expected notes are sorted because Notes returns them in ascending order.
            Assert.Equal(New Integer() {NotesEnum.C, NotesEnum.E, NotesEnum.G, NotesEnum.Bb}.OrderBy(Function(n) n), Notes(Board))

            ' The name and the suffix in parentheses are typed together. The assertions below show
            ' they are kept as Name "Test Seventh" and Suffix "t7".
            Frm.ComboBox2.Text = "Test Seventh (t7)"
            Frm.Button1.PerformClick()
            Dim Saved As ChordClass = ChordsCollection.Cast(Of ChordClass).Single(Function(c) c.Name = "Test Seventh")
            Assert.Equal("t7", Saved.Suffix)
            ' The saved intervals are stored as half steps above the root: 4, 7 and 10 (major
            ' third, fifth, minor seventh).
            Assert.Equal(New Integer() {4, 7, 10}, Saved.GetIntervalsCollection(False).Cast(Of IntervalClass).Select(Function(i) CInt(i.HSteps)))

            Dim S() As Single = Record(Sub() Frm.BtnPlay.PerformClick())
            ' C7 contains E, so the energy at note 64 (≈329.6 Hz) must be more than 50 times that
            ' at note 63 (≈311.1 Hz). Note 63 is not in the chord.
            Assert.True(Energy(S, 64) > 50 * Energy(S, 63))

            ' The saved chord stays chosen, so another root draws it there.
            Assert.Equal("Test Seventh (t7)", Frm.ComboBox2.Text)
            Choose(Frm.ComboBox1, GetNoteCaption(NotesEnum.D, AccidentalsEnum.Both))
            ' The same intervals on D give D, F#, A and C. Sorted, they are C, D, Gb, A.
            Assert.Equal(New Integer() {NotesEnum.C, NotesEnum.D, NotesEnum.Gb, NotesEnum.A}.OrderBy(Function(n) n), Notes(Board))
            ' ChordsCollection is shared by every test in the run, so the saved chord is removed
            ' by its name.
            ChordsCollection.Remove("Test Seventh")
            Frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ChordsWindowDrawsAndPlaysANewInstrumentThatHasNoTuningOfItsOwn()
        Using Setup As frmSetup = Open(Of frmSetup)()
            Setup.TrackBar1.Value = 7
            ' Setting TrackBar1.Value does not raise Scroll, so OnScroll is raised to make Setup
            ' react to the new count of seven strings.
            Raise(Setup.TrackBar1, "OnScroll", EventArgs.Empty)
            Setup.TabControl1.SelectedTab = Setup.TabPage1
            Setup.ComboBox1.Text = "Untuned Seven"
            Setup.Button2.PerformClick()
            Setup.Button1.PerformClick()
        End Using
        Try
            Using Frm As frmRefChords = Open(Of frmRefChords)()
                Dim Chooser As ctrlAutomatedFretboard = Frm.CtrlAutomatedFretboard1
                ' The private UpdateMenuStrip is invoked so the instrument menu is rebuilt with
                ' the instrument Setup just saved. That menu is then read from the private
                ' _instMenu field.
                Chooser.GetType.GetMethod("UpdateMenuStrip", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Chooser, Nothing)
                Dim Menu As ContextMenu = Chooser.GetType.GetField("_instMenu", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Chooser)
                Menu.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Untuned Seven").PerformClick()

                ' C on the seventh string (B1 in the eight-string fallback tuning) is at fret 1.
                Dim Board As ctrlFretboard = Chooser.CtrlFretboard1
                Assert.Equal(New Integer() {NotesEnum.C, NotesEnum.E, NotesEnum.G}, Notes(Board))
                ' The item for string 7 at fret 1 is the C that will be clicked.
                Dim C As ctrlFretboard_Item_Class = Board.ItemList.Single(Function(I) I.FretObj.StringN = 7 AndAlso I.FretObj.FretN = 1)
                ' The board is rendered off-screen before C.Rect is read, so the click point below
                ' comes from the rectangles as drawn.
                Board.DrawToBitmap(New Bitmap(Board.Width, Board.Height), New Rectangle(0, 0, Board.Width, Board.Height))
                Dim P As New Point(C.Rect.X + C.Rect.Width \ 2, C.Rect.Y + C.Rect.Height \ 2)
                ' Quiet lets sound from earlier tests fade, so it cannot count as the clicked
                ' note.
                Quiet()
                Dim S() As Single = Record(Sub()
                                               Raise(Board, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, P.X, P.Y, 0))
                                               Raise(Board, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, P.X, P.Y, 0))
                                           End Sub)
                ' The clicked C is MIDI 36 (≈65.4 Hz). Its energy must exceed that of 35 (≈61.7
                ' Hz) by more than 20 times.
                Assert.True(Energy(S, 36) > 20 * Energy(S, 35))
                Frm.Close()
            End Using
        Finally
            ' The default instrument is reset and the test instrument removed even if an assertion
            ' failed. VB's Collection is 1-based, which is why 1 is added to the 0-based FindIndex
            ' result.
            DefaultInstrumentID = "Guitar (6 string)"
            InstrumentsCollection.Remove(InstrumentsCollection.Cast(Of Instrument_Class).ToList.FindIndex(Function(I) I.ID = "Untuned Seven") + 1)
        End Try
    End Sub

    <Fact>
    Public Sub ScaleBuilderSavesNewAndExistingNamesKeepsStandardScalesAndPlays()
        Using Frm As frmRefScales = Open(Of frmRefScales)()
            Dim Board As ctrlFretboard = Frm.CtrlAutomatedFretboard1.CtrlFretboard1
            ' The scale builder opens on a scale of seven distinct notes.
            Assert.Equal(7, Notes(Board).Length)

            Frm.ComboBox2.Text = "Test Scale"
            Frm.Button1.PerformClick()
            Dim Major As ScaleClass = ScalesCollection("Major Scale")
            ' With nothing edited, the saved scale has the same interval pattern as the Major
            ' Scale shown.
            Assert.Equal(Major.Pattern, CType(ScalesCollection("Test Scale"), ScaleClass).Pattern)

            ' Saving again over the user's scale asks first; over a standard scale is refused.
            Dialogs.Answer("Yes")
            ' The name differs only in case. The single entry asserted below shows it matched the
            ' existing "Test Scale" and replaced it after the Yes.
            Frm.ComboBox2.Text = "test scale"
            Frm.Button1.PerformClick()
            Assert.Equal(0, Dialogs.Unanswered)
            Assert.Single(ScalesCollection.Cast(Of ScaleClass), Function(x) x.Name = "Test Scale")

            ' An edit left unsaved when another scale is chosen is offered for saving under the
            ' name shown; a standard scale's name is refused there too.
            Dim D As ctrlFretboard_Item_Class = Board.ItemList.First(Function(I) I.FretObj.NoteN = NotesEnum.D)
            Board.DrawToBitmap(New Bitmap(Board.Width, Board.Height), New Rectangle(0, 0, Board.Width, Board.Height))
            Dim P As New Point(D.Rect.X + D.Rect.Width \ 2, D.Rect.Y + D.Rect.Height \ 2)
            Dialogs.Answer("Yes")
            ' A right click on D removes it from the scale. The next assertion checks this.
            Raise(Board, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, P.X, P.Y, 0))
            Raise(Board, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, P.X, P.Y, 0))
            Assert.DoesNotContain(Board.ItemList, Function(I) I.FretObj.NoteN = NotesEnum.D)
            ' The replies are queued in order: Yes to saving the unsaved edit, "Major Scale" typed
            ' as the name, and OK for the refusal of a standard scale's name.
            Dialogs.Answer("Yes", "Major Scale", "OK")
            Choose(Frm.ComboBox2, "Natural Minor Scale")
            Assert.Equal(0, Dialogs.Unanswered)
            Assert.True(CType(ScalesCollection("Major Scale"), ScaleClass).isSafe)

            ' An edit saved when another root is chosen keeps its own root: C major without D.
            Choose(Frm.ComboBox2, "Major Scale")
            ' The board is drawn again after the scale change, so D's rectangle is taken from the
            ' new layout.
            Board.DrawToBitmap(New Bitmap(Board.Width, Board.Height), New Rectangle(0, 0, Board.Width, Board.Height))
            D = Board.ItemList.First(Function(I) I.FretObj.NoteN = NotesEnum.D)
            P = New Point(D.Rect.X + D.Rect.Width \ 2, D.Rect.Y + D.Rect.Height \ 2)
            Dialogs.Answer("Yes")
            Raise(Board, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, P.X, P.Y, 0))
            Raise(Board, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, P.X, P.Y, 0))
            ' The queued Yes and "Root Test" answer the save question that choosing a new root
            ' raises for the pending edit.
            Dialogs.Answer("Yes", "Root Test")
            Choose(Frm.ComboBox1, GetNoteCaption(NotesEnum.D, AccidentalsEnum.Both))
            Assert.Equal(0, Dialogs.Unanswered)
            ' C major without D is C E F G A B. The half steps between neighbours, closing the
            ' octave, are C→E 4, E→F 1, F→G 2, G→A 2, A→B 2 and B→C 1, giving "412221". Choosing D
            ' after the edit did not shift it.
            Assert.Equal("412221", CType(ScalesCollection("Root Test"), ScaleClass).Pattern)
            ScalesCollection.Remove("Root Test")

            ' Playing the scale runs longer, so 3000 ms are recorded.
            Dim S() As Single = Record(Sub() Frm.Button2.PerformClick(), 3000)
            Assert.True(Loud(S))
            ScalesCollection.Remove("Test Scale")
            Frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CommonChordFileWithTwoCharacterFretsOrAnEmptyTuningLineLoads()
        EnsureStarted()
        Dim FilePath As String = Path.GetTempFileName()
        Try
            ' Open C is given with two characters per fret in "xx0302000100", which reads as xx 03
            ' 02 00 01 00, the same shape as x32010.
            File.WriteAllLines(FilePath, {"tuning E A D G B E", "[Open chords]", "C xx0302000100 x32010", "[Barre chords]", "E 60 000000 xx020201xxxx 134211"})
            Dim Chords As FixedChords.ChordCollection_CLASS = FixedChords.ChordCollection_CLASS.Create(FilePath)
            Dim MidiNotes() As Integer = Nothing, Frets() As Integer = Nothing
            ' GetMidiNotes fills MidiNotes and Frets and returns True when the chord can be placed
            ' on this instrument and tuning.
            Assert.True(Chords.GetChord(NotesEnum.C, "").GetMidiNotes(NotesEnum.C, "Guitar (6 string)", "Standard", MidiNotes, Frets))
            ' Index 0 is 0, and strings follow from the high E (1) to the low E (6). Standard
            ' tuning E2..E4 is 40 45 50 55 59 64. x32010 gives 48 52 55 60 64, with -1 for the
            ' muted low string.
            Assert.Equal({0, 64, 60, 55, 52, 48, -1}, MidiNotes)
            Assert.True(Chords.GetChord(NotesEnum.G, "").GetMidiNotes(NotesEnum.G, "Guitar (6 string)", "Standard", MidiNotes, Frets))
            ' The G values are the open strings each raised by 3 5 5 4 3 3 frets: 40+3=43,
            ' 45+5=50, 50+5=55, 55+4=59, 59+3=62, 64+3=67.
            Assert.Equal({0, 67, 62, 59, 55, 50, 43}, MidiNotes)

            File.WriteAllLines(FilePath, {"tuning", "[Open chords]", "C x32010 x32010"})
            Dialogs.Answer("OK")
            ' A tuning line with no notes makes Create show a message, answered by the queued OK,
            ' and return Nothing.
            Assert.Null(FixedChords.ChordCollection_CLASS.Create(FilePath))
            Assert.Equal(0, Dialogs.Unanswered)
        Finally
            File.Delete(FilePath)
        End Try
    End Sub

    <Fact>
    Public Sub CommonChordsShowsTheChosenShapeAndVariationAndStrums()
        Using Frm As frmCommonChords = Open(Of frmCommonChords)()
            Dim Board As ctrlFretboard = Frm.CtrlAutomatedFretboard1.CtrlFretboard1
            Assert.True(Frm.ComboBox1.Enabled)

            ' SelectedIndex is set directly, picking the item whose first word is "G".
            Frm.ComboBox1.SelectedIndex = Frm.ComboBox1.Items.Cast(Of Object).ToList.FindIndex(Function(i) i.ToString.Split(" "c)(0) = "G")
            Pump(50)
            Assert.True(Board.ItemList.Count >= 3)
            Assert.All(Board.ItemList, Sub(I) Assert.Contains(I.FretObj.NoteN, {NotesEnum.G, NotesEnum.B, NotesEnum.D}))

            ' The second variation (a barre form) is drawn when its button is clicked.
            Dim Second As RadioButton = New Util_ControlArrayClass(Frm.Panel3.Controls, "VarRadio").GetRadioButton(1)
            ' The second variation button is used only when the chord has one.
            If Second.Visible Then
                Second.PerformClick()
                Assert.NotEmpty(Board.BarreList)
                Assert.All(Board.ItemList, Sub(I) Assert.Contains(I.FretObj.NoteN, {NotesEnum.G, NotesEnum.B, NotesEnum.D}))
            End If

            ' BtnPlayDOWN strums the chord. The 1500 ms window leaves room for the strings
            ' sounding one after another.
            Dim S() As Single = Record(Sub() Frm.BtnPlayDOWN.PerformClick(), 1500)
            Assert.True(Loud(S))
            Frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ScaleAnalyzerShowsTheScaleAndTheIntervalBetweenTwoNotes()
        Using Frm As frmScaleAnalyzer = Open(Of frmScaleAnalyzer)()
            ' The width is fixed so the 13 columns used below have a known size.
            Frm.Width = 700
            Choose(Frm.ComboBox1, GetNoteCaption(NotesEnum.D, AccidentalsEnum.Both))
            Assert.Contains("D Major Scale", Frm.Text)

            ' Click the root's circle, then point at the third's: D up to F# is a major third.
            Frm.Panel1.Refresh()
            ' The panel is split into 13 equal columns. With a width of 650, W=50, the click lands
            ' at x=25 (the root's column) and the pointer moves to x=225, the fifth column, four
            ' half steps up.
            Dim W As Integer = Frm.Panel1.ClientRectangle.Width \ 13
            Dim Y As Integer = Frm.Panel1.ClientRectangle.Height \ 2
            Raise(Frm.Panel1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, W \ 2, Y, 0))
            Frm.Panel1.Refresh()
            Raise(Frm.Panel1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 4 * W + W \ 2, Y, 0))
            ' From D, four half steps up reach F#, a major third. Going down from D to F# is 12−4
            ' = 8 half steps, a minor sixth.
            Assert.Equal(NotesStuffModule.GetIntervalOBJ_byShortName("M3").ToString, Frm.LabelAscendingDist.Text)
            Assert.Equal(NotesStuffModule.GetIntervalOBJ_byShortName("m6").ToString, Frm.LabelDescendingDist.Text)

            ' Every scale in the list can be drawn.
            For Each Name As String In Frm.ComboBox2.Items.Cast(Of Object).Select(Function(i) i.ToString).ToList
                Choose(Frm.ComboBox2, Name)
                Frm.Panel1.Refresh()
            Next
            Frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ScaleAnalyzerKeepsOnlySevenNoteScalesWhenAScaleIsSaved()
        Using Frm As frmScaleAnalyzer = Open(Of frmScaleAnalyzer)()
            Using Builder As New frmRefScales
                Builder.Show()
                Builder.ComboBox2.Text = "Test Scale"
                Builder.Button1.PerformClick()
                Builder.Close()
            End Using
            ' Each list item carries the scale's key in Tag. It is looked up in ScalesCollection
            ' to check what the analyzer kept.
            Dim Listed As List(Of ScaleClass) = Frm.ComboBox2.Items.Cast(Of StringObjClass).Select(Function(i) CType(ScalesCollection(i.Tag), ScaleClass)).ToList
            Assert.Contains(Listed, Function(x) x.Name = "Test Scale")
            ' After the builder saved a new scale, the analyzer's list holds only seven-note
            ' scales, and the new one is among them.
            Assert.All(Listed, Sub(x) Assert.Equal(7, x.TotalNotes))
            ' The chosen scale is removed (as Setup does): the accidental buttons here and in Keys still work.
            Dim Keys As frmKeySignatures = Open(Of frmKeySignatures)()
            Choose(Frm.ComboBox2, "Test Scale")
            Choose(Keys.ComboBox2, "Test Scale")
            ScalesCollection.Remove("Test Scale")
            ' ScaleList_Changed is sent, as Setup does after removing a scale, so both windows
            ' hear that the scale they have chosen is gone. The accidental buttons are then
            ' clicked to show they still run.
            MessageClasses.MsgManager.SendMessage(MessageClasses.Messages.ScaleList_Changed)
            Frm.BtnAccidental.PerformClick()
            Keys.BtnAccidental.PerformClick()
            Keys.Close()
            Frm.Close()
        End Using
    End Sub

#End Region

#Region "Keys and intervals"

    <Fact>
    Public Sub KeyFinderListsTheKeysOfTheChordsAndOpensKeysForOne()
        Using Frm As frmKeyFinder = Open(Of frmKeyFinder)()
            ' Setting the text is enough to fill the list of matching keys.
            Frm.TextBox1.Text = "G D Em C"
            Dim Keys As List(Of String) = Frm.ListBox1.Items.Cast(Of Object).Select(Function(i) i.ToString).ToList
            Assert.StartsWith("Match", Keys(0))
            Assert.Contains("G", Keys(0))
            ' Every "Match" line contains " G ", so only keys that fit all four chords are
            ' offered.
            Assert.DoesNotContain(Keys, Function(k) k.StartsWith("Match") AndAlso Not k.Contains(" G "))

            ' Keys opens inside the main window; the main window is not shown here, so it opens on its own.
            Dim Main As frmMain = Global_frmMain
            ' While Global_frmMain is Nothing, the double click opens Keys as its own window. The
            ' main window is restored right after.
            Global_frmMain = Nothing
            Frm.ListBox1.SelectedIndex = 0
            Raise(Frm.ListBox1, "OnDoubleClick", EventArgs.Empty)
            Global_frmMain = Main
            Pump(50)
            ' The Keys window just opened is the last of its type among the open forms.
            Dim Keys2 As frmKeySignatures = Application.OpenForms.OfType(Of frmKeySignatures).Last
            Assert.Equal("G", Keys2.ComboBox1.Text)
            Assert.Equal("Major Scale", Keys2.ComboBox2.Text)
            Keys2.Close()
            Frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub KeysShowsNumeralsTriadsAndSeventhsAndPlaysAClickedChord()
        Using Frm As frmKeySignatures = Open(Of frmKeySignatures)()
            ' In A natural minor, degree i is Am, the third degree (index 2) is C, and the seventh
            ' degree (index 6) has G7.
            Frm.SelectKey(NotesEnum.A, "Natural Minor Scale")
            Dim Numerals As New Util_ControlArrayClass(Frm.Panel1.Controls, "NumeralLabel")
            Dim Triads As New Util_ControlArrayClass(Frm.Panel1.Controls, "ChordLabel")
            Dim Sevenths As New Util_ControlArrayClass(Frm.Panel1.Controls, "Chord7Label")
            Assert.Equal("i", Numerals.GetLabel(0).Text)
            Assert.Equal("Am", Triads.GetLabel(0).Text)
            Assert.Equal("C", Triads.GetLabel(2).Text)
            Assert.Equal("G7", Sevenths.GetLabel(6).Text)

            Dim S() As Single = Record(Sub() Raise(Triads.GetLabel(2), "OnClick", EventArgs.Empty), 500)
            ' The C triad contains E, so note 64 must far outweigh 63, as in the chord test.
            Assert.True(Energy(S, 64) > 50 * Energy(S, 63))

            ' A key with fewer seventh chords leaves no chord of the previous key behind a blank box.
            Frm.SelectKey(NotesEnum.A, "Harmonic Minor Scale")
            ' Quiet first lets the C chord die away, so a blank box's click is judged on its own
            ' sound.
            Quiet()
            For i As Integer = 0 To Sevenths.UBound
                Dim Box As Label = Sevenths.GetLabel(i)
                ' Only boxes left blank by the key with fewer seventh chords are clicked. Each
                ' must give silence.
                If Box.Text = "" Then
                    S = Record(Sub() Raise(Box, "OnClick", EventArgs.Empty), 300)
                    Assert.False(Loud(S))
                End If
            Next
            Frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub IntervalsSpellsAndPlaysTheIntervalAndFindsTheRoot()
        Using Frm As frmIntervals = Open(Of frmIntervals)()
            ' The combo's index follows NotesEnum, so the enum value selects D.
            Frm.ComboBox1.SelectedIndex = NotesEnum.D
            Dim MajorThird As RadioButton = Frm.Panel3.Controls.OfType(Of RadioButton).First(Function(r) r.Text = "Major third")
            MajorThird.Checked = True
            ' A major third above D is F#. With RadioButton26 checked, the label shows Bb, a major
            ' third below D.
            Assert.Equal("F#", Frm.Label4.Text)
            Frm.RadioButton26.Checked = True
            Assert.Equal("Bb", Frm.Label4.Text)
            Frm.RadioButton25.Checked = True

            ' Left click plays the result, D up a major third: F#4.
            Raise(Frm.Label4, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
            Dim S() As Single = Record(Sub() Raise(Frm.Label4, "OnClick", EventArgs.Empty), 400)
            ' F#4 is MIDI 66 (≈370 Hz). It must be more than 20 times the energy of 64 (≈329.6
            ' Hz).
            Assert.True(Energy(S, 66) > 20 * Energy(S, 64))

            ' Picking the note the clicked interval leads to finds its root: A is a major third above F.
            Dim Menu As ContextMenu = CType(GetType(frmIntervals).GetField("mnuNoteSelection", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Frm), ContextMenu)
            ' Menu items are indexed by NotesEnum. Choosing A with the major third selected sets
            ' the root to F, since A is a major third above F.
            Menu.MenuItems(NotesEnum.A).PerformClick()
            Assert.Equal(NotesEnum.F, CType(Frm.ComboBox1.SelectedIndex, NotesEnum))
            ' The wait covers Timer1's interval, so a pending tick runs before the window closes.
            Pump(Frm.Timer1.Interval + 200)
            Frm.Close()
        End Using
    End Sub

#End Region

#Region "Metronome"

    <Fact>
    Public Sub MetronomeSetsTempoTapsSpeedsUpChoosesASoundKeepsPresetsAndClicksInTime()
        Using Frm As frmMetronome = Open(Of frmMetronome)()
            Frm.BtnIncTEMPO.PerformClick()
            ' From the starting tempo, one step up shows 104, and two steps down from there show
            ' 96. Each step is 4 BPM.
            Assert.Equal("104", Frm.TextBox1.Text)
            Frm.BtnDecTEMPO.PerformClick()
            Frm.BtnDecTEMPO.PerformClick()
            Assert.Equal("96", Frm.TextBox1.Text)
            ' Text that is no number is left as it is.
            Frm.TextBox1.Text = "fast"
            Frm.BtnIncTEMPO.PerformClick()
            Assert.Equal("fast", Frm.TextBox1.Text)

            For i As Integer = 1 To 4
                Frm.btnTap.PerformClick()
                Threading.Thread.Sleep(500)
            Next
            ' Four taps 500 ms apart are 60/0.5 = 120 BPM. The range allows for timing spread in
            ' the clicks and the sleeps.
            Assert.InRange(CInt(Frm.TextBox1.Text), 115, 121)

            ' Preset: 120 BPM, snare, speed trainer, saved and loaded back.
            Frm.TextBox1.Text = "120"
            Frm.ListBox1.SelectedIndex = 2
            Frm.CheckBox1.Checked = True
            Frm.TextBox2.Text = "20"
            Frm.TextBox3.Text = "4"
            Frm.TextBox4.Text = "200"
            Dim Bar As ctrlPresetBar = Frm.CtrlPresetBar1
            Dim Combo As ToolStripComboBox = Bar.ToolStrip1.Items.OfType(Of ToolStripComboBox).First
            Combo.Text = "Trainer"
            ' The first button on the preset bar saves the current settings under the name in the
            ' combo.
            Bar.ToolStrip1.Items.OfType(Of ToolStripButton).First.PerformClick()
            Pump(300)
            Frm.TextBox1.Text = "60"
            Frm.ListBox1.SelectedIndex = 0
            ' Selecting the saved preset loads it back. The tempo and sound changed just before
            ' are replaced by 120 and index 2.
            Combo.SelectedIndex = Combo.Items.IndexOf("Trainer")
            Pump(300)
            Assert.Equal("120", Frm.TextBox1.Text)
            Assert.Equal(2, Frm.ListBox1.SelectedIndex)

            Quiet()
            ' Play for two seconds: snare (38) clicks at 120 BPM, then 140 after four beats.
            Dim T As New Timer With {.Interval = 2500}
            ' T.Stop runs as soon as the play click returns, so the timer's tick can only stop
            ' playback while that click is still running. About 2.5 s in, the tick clicks Play
            ' again to stop.
            AddHandler T.Tick, Sub() Frm.BtnPlay.PerformClick()
            Dim S() As Single = Record(Sub()
                                           T.Start()
                                           Frm.BtnPlay.PerformClick()
                                           T.Stop()
                                       End Sub, 200)
            Assert.Equal("BPM:  140", Frm.Label6.Text)
            Dim Onsets As New List(Of Integer)
            For i As Integer = 1 To S.Length - 1
                ' An onset is a sample louder than 0.05 at least 8000 samples (≈0.18 s) after the
                ' last onset. Clicks at 120 BPM are 22050 samples apart; at 140 BPM they are about
                ' 18900.
                If Math.Abs(S(i)) > 0.05 AndAlso (Onsets.Count = 0 OrElse i - Onsets.Last > 8000) Then Onsets.Add(i)
            Next
            Assert.InRange(Onsets.Count, 5, 7)
            ' The first three gaps are at 120 BPM, so their mean must be close to 0.5 s. For
            ' example, onsets at 0 and 66150 give 66150/3/44100 = 0.5.
            Assert.InRange((Onsets(3) - Onsets(0)) / 3.0 / 44100, 0.47, 0.53)
            Frm.Close()
        End Using
    End Sub

#End Region

#Region "Setup and wizard"

    ''' <summary>
    ''' What the program keeps: saved at exit and read again at the next start.
    ''' </summary>
    Private Shared Sub Restart()
        ' The settings folder is created first, because the run started from an empty temporary
        ' folder.
        IO.Directory.CreateDirectory(util_Class.GetAbsolutePath(selviZo.My.MySettings.Default.SettingsPath))
        Settings.AppSettings.SaveAppSettings()
        InstrumentsCollection = New Collection
        TuningCollection = New Collection
        ' The tab folders and global settings are emptied, so the values that follow can only come
        ' from the file just saved.
        Settings.AppSettings.TabFileFoldersCOL.Clear()
        Settings.AppSettings.Global = New Settings.GlobalSettings_Class
        ' Audio stays as this run started it: the new audio settings are for the next run.
        Dim Running As Settings.AudioSettings_Class = Settings.AppSettings.Audio
        Settings.AppSettings.LoadAppSettings()
        ' The running audio settings are put back, so the audio in use during this test run is
        ' left as it was.
        Settings.AppSettings.Audio = Running
    End Sub

    <Fact>
    Public Sub SetupKeepsEveryTabAfterOkAndARestartAndCancelKeepsTheOldValues()
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "selviZo.ToolsTabs")
        Using Frm As frmSetup = Open(Of frmSetup)()
            ' Instrument: a 7-string with its own colour, saved as a new instrument.
            Frm.TrackBar1.Value = 7
            Raise(Frm.TrackBar1, "OnScroll", EventArgs.Empty)
            Frm.TabControl1.SelectedTab = Frm.TabPage1
            Frm.ComboBox1.Text = "Seven"
            Frm.Button2.PerformClick()
            ' Tuning: the sixth string of the guitar up one step, left pending for OK to ask about.
            Frm.ComboBox3.SelectedIndex = 0
            Frm.ComboBox4.Text = "Raised"
            Frm.NoteUpDownCtrl1.Value += 1
            ' Tab folder, left-handed view, Jam band window, audio output device.
            Frm.ListBox1.Items.Add(Folder)
            Frm.CheckBox2.Checked = Not Settings.AppSettings.Global.LeftHandedFretboard
            Dim LeftHanded As Boolean = Frm.CheckBox2.Checked
            Frm.CheckBox3.Checked = True
            ' The audio choice is flipped from its current state. After OK, the expected UseDxMidi
            ' value is kept in NextRun_Audio.
            Dim UseMidiDevice As Boolean = Not Frm.RadioButton8.Checked
            If UseMidiDevice Then Frm.RadioButton8.Checked = True Else Frm.RadioButton7.Checked = True
            ' The Yes answers OK's question about the tuning edit left pending.
            Dialogs.Answer("Yes")
            Frm.Button1.PerformClick()
            Assert.Equal(0, Dialogs.Unanswered)

            Restart()
            Assert.NotNull(GetInstrument_ByID("Seven", False))
            Assert.Equal(7, GetInstrument_ByID("Seven", False).TotalStringsN)
            Assert.NotNull(GetInstrumentTuning_ByID("Raised", "Guitar (6 string)", False, False))
            Assert.Contains(Folder, Settings.AppSettings.TabFileFoldersCOL.Cast(Of String))
            Assert.Equal(LeftHanded, Settings.AppSettings.Global.LeftHandedFretboard)
            Assert.False(Settings.AppSettings.Global.JamBandinsideMDI)
            Assert.Equal(UseMidiDevice, Settings.AppSettings.NextRun_Audio.UseDxMidi)
            ' Left-handed view goes back to its starting value, and the Jam band setting goes back
            ' to True, for the tests that follow.
            Settings.AppSettings.Global.LeftHandedFretboard = Not LeftHanded
            Settings.AppSettings.Global.JamBandinsideMDI = True
            Frm.Close()
        End Using

        ' Cancel: nothing of the edit stays.
        Using Frm As frmSetup = Open(Of frmSetup)()
            Frm.TabControl1.SelectedTab = Frm.TabPage1
            Frm.ComboBox1.Text = "Eight"
            Frm.Button2.PerformClick()
            Frm.ListBox1.Items.Clear()
            ' Button5 cancels. Neither the instrument "Eight" nor the cleared folder list is kept,
            ' so the folder saved earlier remains.
            Frm.Button5.PerformClick()
        End Using
        Assert.Null(GetInstrument_ByID("Eight", False))
        Assert.Contains(Folder, Settings.AppSettings.TabFileFoldersCOL.Cast(Of String))
    End Sub

    <Fact>
    Public Sub SetupSavesABanjoStyleTuningWithoutItsStartFretTwice()
        Using Frm As frmSetup = Open(Of frmSetup)()
            Try
                Frm.TrackBar1.Value = 5
                Raise(Frm.TrackBar1, "OnScroll", EventArgs.Empty)
                Frm.CheckBox1.Checked = True
                Frm.TabControl1.SelectedTab = Frm.TabPage1
                Frm.ComboBox1.Text = "Banjo Five"
                Frm.Button2.PerformClick()
                Frm.TabControl1.SelectedTab = Frm.TabPage2
                Choose(Frm.ComboBox3, "Banjo Five")
                ' The fifth string starts at fret 5, and its control shows the note with it.
                Dim Shown As Integer = Frm.NoteUpDownCtrl1.Value
                Frm.ComboBox4.Text = "Mine"
                Frm.Button7.PerformClick()
                Assert.Equal(Shown - 5, GetInstrumentTuning_ByID("Mine", "Banjo Five", False, False).StringTuning(5))
                Choose(Frm.ComboBox4, "Mine")
                ' Saving the same tuning a second time must not subtract the start fret again, so
                ' the value matches the first save.
                Frm.Button7.PerformClick()
                Assert.Equal(Shown - 5, GetInstrumentTuning_ByID("Mine", "Banjo Five", False, False).StringTuning(5))
            Finally
                ' This cancels in Finally, so the window is closed even when an assertion failed.
                Frm.Button5.PerformClick()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SetupAudioTestPlaysTheTestSound()
        Using Frm As frmSetup = Open(Of frmSetup)()
            Frm.TabControl1.SelectedTab = Frm.TabPage4
            Frm.RadioButton7.Checked = True
            ' The internal output and the first device are chosen before the test sound plays.
            Frm.ListBox7.SelectedIndex = 0
            Quiet()
            Dim S() As Single = Record(Sub() Frm.Button10.PerformClick(), 700)
            ' The test sound must be at note 69 (440 Hz), more than 20 times the energy at 64.
            Assert.True(Energy(S, 69) > 20 * Energy(S, 64))
            Frm.Button5.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub WizardKeepsInstrumentTuningLeftHandedAndTabFolders()
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "selviZo.WizardTabs")
        Using Frm As frmWizard = Open(Of frmWizard)()
            Choose2(Frm.ListBox1, "Bass Guitar (4 string)")
            Choose2(Frm.ListBox2, "Standard")
            Frm.CheckBox1.Checked = True
            Frm.ListBox3.Items.Add(Folder)
            ' Next is clicked until the wizard hides itself at the end.
            Do While Frm.Visible
                Frm.btnNext.PerformClick()
            Loop
            Frm.Close()
        End Using
        ' Restart saves and reloads the settings, so the wizard's choices are checked as the next
        ' start would read them.
        Restart()
        Assert.Equal("Bass Guitar (4 string)", DefaultInstrumentID)
        Assert.Equal("Standard", GetInstrument_ByID("Bass Guitar (4 string)", False).LastTuningID)
        Assert.True(Settings.AppSettings.Global.LeftHandedFretboard)
        Assert.Equal({Folder}, Settings.AppSettings.TabFileFoldersCOL.Cast(Of String).ToArray)
        ' The default instrument and the left-handed setting are reset for the tests that follow.
        DefaultInstrumentID = "Guitar (6 string)"
        Settings.AppSettings.Global.LeftHandedFretboard = False
    End Sub

    Private Shared Sub Choose2(ByVal List As ListBox, ByVal Text As String)
        ' This selects a list item by its text. Unlike Choose, it makes no assertion and raises no
        ' commit event, and a missing text gives -1, which clears the selection.
        List.SelectedIndex = List.Items.Cast(Of Object).ToList.FindIndex(Function(i) i.ToString = Text)
    End Sub

#End Region

End Class
