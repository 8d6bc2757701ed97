Imports System.IO
Imports System.Reflection

''' <summary>
''' The tab editor (frmTabViewer) driven through its menus, toolbar and dialogs, on a 6-string guitar
''' tab with two blocks and a 4-string bass tab.
''' </summary>
Public Class TabEditorTests
    Implements IDisposable

    Private Const GuitarID As String = "Guitar (6 string)"
    Private Const BassID As String = "Bass Guitar (4 string)"

    ' Block 1 plays A3 C4 E4 G4, block 2 D4 B3 F5 and then A2 on the low string (G2 in Drop D).
    Private Const GuitarTab As String =
        "Song: Test riff" & vbLf &
        "" & vbLf &
        "e|-------0---3---|" & vbLf &
        "B|---1-----------|" & vbLf &
        "G|-2-------------|" & vbLf &
        "D|---------------|" & vbLf &
        "A|---------------|" & vbLf &
        "E|---------------|" & vbLf &
        "" & vbLf &
        "e|---------13----|" & vbLf &
        "B|-3-------------|" & vbLf &
        "G|-----4---------|" & vbLf &
        "D|---------------|" & vbLf &
        "A|---------------|" & vbLf &
        "E|-----------5---|" & vbLf
    Private ReadOnly Block1 As Integer() = {57, 60, 64, 67}
    Private ReadOnly Block2 As Integer() = {62, 59, 77}

    Private Const BassTab As String =
        "Bass line" & vbLf &
        "" & vbLf &
        "G|-------------|" & vbLf &
        "D|-----2-------|" & vbLf &
        "A|-0---2---3---|" & vbLf &
        "E|-----------5-|" & vbLf

#Region "Helpers"

    Private Shared Folder As String
    Private Shared WavPath As String

    ''' <summary>
    ''' Starts the program's objects and help window, and its audio into a fresh WAV file, as the
    ''' main window does, for each test; Dispose frees the audio again.
    ''' </summary>
    Private Shared Sub StartAudio()
        EnsureStarted()
        If Folder Is Nothing Then
            Folder = Path.Combine(Path.GetTempPath(), "selviZo.TabTests." & Process.GetCurrentProcess().Id)
            Directory.CreateDirectory(Folder)
        End If
        WavPath = Path.GetTempFileName()
        RestartAudio(WavPath)
    End Sub

    Public Sub New()
        StartAudio()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RestartAudio(Nothing)
    End Sub

    Private Function MakeFile(ByVal Name As String, ByVal Text As String) As String
        Dim FilePath As String = Path.Combine(Folder, Name)
        File.WriteAllText(FilePath, Text)
        Return FilePath
    End Function

    Private Function OpenEditor(Optional ByVal FilePath As String = "") As frmTabViewer
        Dim frm As New frmTabViewer
        frm.Show()
        Pump(50)
        If FilePath <> "" Then Assert.True(frm.LoadFile(FilePath))
        Pump(50)
        Return frm
    End Function

    Private Shared Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Dim l As New List(Of Control)
        For Each ch As Control In c.Controls
            l.Add(ch)
            l.AddRange(AllControls(ch))
        Next
        Return l
    End Function

    ''' <summary>
    ''' Answers the modal message boxes and file dialogs that open while Action runs, in order: a
    ''' button caption ("Yes", "No", "Cancel", "OK") or, for a file dialog, the file path to type.
    ''' A window beyond the answers is cancelled. Returns the titles of the message boxes.
    ''' </summary>
    Private Shared Function Answering(ByVal Action As Action, ByVal ParamArray Answers() As String) As List(Of String)
        Dim Pending As New Queue(Of String)(Answers)
        Dim Seen As New List(Of String)
        Dim T As New Timer With {.Interval = 50}
        AddHandler T.Tick, Sub()
                               Dim f As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Modal)
                               If f Is Nothing Then Exit Sub
                               Dim Buttons = AllControls(f).OfType(Of Button)().ToList
                               Dim IsBox As Boolean = f.GetType.Name = "MessageBoxForm"
                               If IsBox Then Seen.Add(f.Text)
                               If Pending.Count = 0 Then
                                   Seen.Add("unexpected " & f.Text)
                                   f.DialogResult = DialogResult.Cancel
                               ElseIf IsBox Then
                                   Dim Answer As String = Pending.Dequeue()
                                   Buttons.First(Function(b) b.Text.Replace("&", "") = Answer).PerformClick()
                               Else
                                   AllControls(f).OfType(Of ComboBox)().First(Function(x) x.Parent Is f AndAlso x.DropDownStyle = ComboBoxStyle.DropDown).Text = Pending.Dequeue()
                                   Buttons.First(Function(b) b.Text.Replace("&", "") = "Save" Or b.Text.Replace("&", "") = "Open").PerformClick()
                               End If
                           End Sub
        T.Start()
        Try
            Action()
            Pump(150)
        Finally
            T.Stop()
            T.Dispose()
        End Try
        Assert.Empty(Pending)
        Return Seen
    End Function

    ''' <summary>
    ''' Closes an editor, answering No if it asks to save.
    ''' </summary>
    Private Shared Sub CloseEditor(ByVal frm As frmTabViewer)
        If frm.IsDisposed Then Exit Sub
        Dim T As New Timer With {.Interval = 50}
        AddHandler T.Tick, Sub()
                               Dim f As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Modal)
                               If f IsNot Nothing Then f.DialogResult = DialogResult.No
                           End Sub
        T.Start()
        frm.Close()
        Pump(100)
        T.Stop()
        T.Dispose()
    End Sub

    Private Shared Function Lines(ByVal frm As frmTabViewer) As String()
        Return frm.RichTextBox1.Text.Split(ChrW(10))
    End Function

    ''' <summary>
    ''' Puts the caret on a column of a line, as a click in the text does.
    ''' </summary>
    Private Shared Sub PutCaret(ByVal frm As frmTabViewer, ByVal LineN As Integer, ByVal Column As Integer)
        frm.RichTextBox1.Select(frm.RichTextBox1.GetFirstCharIndexFromLine(LineN) + Column, 0)
        Pump(20)
    End Sub

    Private Shared Function ShownNotes(ByVal frm As frmTabViewer) As List(Of String)
        Return frm.CtrlFretboard1.ItemList.Cast(Of ctrlFretboard_Item_Class).Select(Function(i) i.FretObj.StringN & ":" & i.FretObj.FretN & "=" & i.Text).ToList
    End Function

    ''' <summary>
    ''' The sound items of Settings > Instrument sound, the submenu's included.
    ''' </summary>
    Private Shared Function SoundItems(ByVal frm As frmTabViewer) As List(Of ToolStripMenuItem)
        Dim Items As New List(Of ToolStripMenuItem)
        For Each m As ToolStripMenuItem In frm.InstrumentSoundToolStripMenuItem.DropDownItems.OfType(Of ToolStripMenuItem)
            If m.Tag IsNot Nothing Then Items.Add(m)
            Items.AddRange(m.DropDownItems.OfType(Of ToolStripMenuItem))
        Next
        Return Items
    End Function

    Private Shared Function MenuItem(ByVal Items As ToolStripItemCollection, ByVal Tag As String) As ToolStripMenuItem
        Return Items.OfType(Of ToolStripMenuItem).First(Function(m) LCase(CStr(m.Tag)) = LCase(Tag))
    End Function

    ''' <summary>
    ''' Plays from the caret's block and returns the WAV samples written meanwhile. OnTick runs
    ''' every 20 ms while the tab plays, as a user would watch and click.
    ''' </summary>
    Private Shared Function PlayAndRecord(ByVal frm As frmTabViewer, Optional ByVal OnTick As Action = Nothing) As Single()
        Dim Start As Long = If(File.Exists(WavPath), New FileInfo(WavPath).Length, 0)
        Dim T As New Timer With {.Interval = 20}
        If OnTick IsNot Nothing Then AddHandler T.Tick, Sub() OnTick()
        T.Start()
        frm.PlayButton.PerformClick()
        Pump(100)
        T.Stop()
        T.Dispose()
        Pump(300)
        Return ReadWav(WavPath, Start)
    End Function

    Private Shared SampleRate As Integer

    ''' <summary>
    ''' Mono samples of a PCM16 WAV file from a byte offset on (mixed down when stereo).
    ''' </summary>
    Private Shared Function ReadWav(ByVal FilePath As String, ByVal FromByte As Long) As Single()
        Dim Data() As Byte = File.ReadAllBytes(FilePath)
        Dim Channels As Integer = BitConverter.ToInt16(Data, 22)
        SampleRate = BitConverter.ToInt32(Data, 24)
        Dim First As Integer = CInt(Math.Max(44, FromByte))
        First -= (First - 44) Mod (2 * Channels)
        Dim N As Integer = (Data.Length - First) \ (2 * Channels)
        Dim S(N - 1) As Single
        For i As Integer = 0 To N - 1
            For c As Integer = 0 To Channels - 1
                S(i) += BitConverter.ToInt16(Data, First + (i * Channels + c) * 2) / 32768.0F / Channels
            Next
        Next
        Return S
    End Function

    ''' <summary>
    ''' Energy of MIDI note Note in a Hann window of Length samples from Start (Goertzel).
    ''' </summary>
    Private Shared Function NoteEnergy(ByVal S() As Single, ByVal Start As Integer, ByVal Length As Integer, ByVal Note As Integer) As Double
        Dim w As Double = 2 * Math.PI * 440 * 2 ^ ((Note - 69) / 12) / SampleRate
        Dim cw As Double = 2 * Math.Cos(w)
        Dim s1, s2 As Double
        For i As Integer = 0 To Length - 1
            Dim x As Double = S(Start + i) * (0.5 - 0.5 * Math.Cos(2 * Math.PI * i / Length))
            Dim s0 As Double = x + cw * s1 - s2
            s2 = s1
            s1 = s0
        Next
        Return s1 * s1 + s2 * s2 - cw * s1 * s2
    End Function

    ''' <summary>
    ''' Each note's start: the first window where its energy passes a third of its highest energy.
    ''' Returns the notes ordered by start; notes far softer than the loudest (never played) are left out.
    ''' </summary>
    Private Shared Function NotesInOrder(ByVal S() As Single, ByVal ParamArray Notes() As Integer) As List(Of Integer)
        Dim Win As Integer = SampleRate \ 5
        Dim Hop As Integer = SampleRate \ 100
        Dim Env As New Dictionary(Of Integer, List(Of Double))
        For Each Note As Integer In Notes
            Env(Note) = New List(Of Double)
            For p As Integer = 0 To S.Length - Win - 1 Step Hop
                Env(Note).Add(NoteEnergy(S, p, Win, Note))
            Next
        Next
        Dim Loudest As Double = Env.Values.Max(Function(E) If(E.Count = 0, 0, E.Max))
        Dim Starts As New Dictionary(Of Integer, Integer)
        For Each Note As Integer In Notes
            Dim E As List(Of Double) = Env(Note)
            If Loudest = 0 OrElse E.Max < Loudest / 5 Then Continue For
            Starts(Note) = E.FindIndex(Function(v) v > E.Max / 3)
        Next
        Return Starts.OrderBy(Function(kv) kv.Value).Select(Function(kv) kv.Key).ToList
    End Function

    Private Shared Function Energy(ByVal S() As Single, ByVal Note As Integer) As Double
        Dim Win As Integer = SampleRate \ 2
        Dim Total As Double = 0
        For p As Integer = 0 To S.Length - Win - 1 Step Win \ 2
            Total += NoteEnergy(S, p, Win, Note)
        Next
        Return Total
    End Function

#End Region

    <Fact>
    Public Sub NewOpenSaveSaveAsShowTheFileAndAskBeforeLosingChanges()
        Dim Guitar As String = MakeFile("riff.tab", GuitarTab)
        Dim Saved As String = Path.Combine(Folder, "mine.tab")
        Dim frm As frmTabViewer = OpenEditor()
        Try
            Assert.Equal("Tab Editor [untitled]", frm.Text)

            ' Open through the dialog.
            Answering(Sub() frm.OpenToolStripMenuItem.PerformClick(), Guitar)
            Assert.Equal("Tab Editor [riff]", frm.Text)
            Assert.Equal(GuitarTab, frm.RichTextBox1.Text)

            ' An edit, then New: Cancel keeps the text, No drops it.
            frm.RichTextBox1.Select(6, 4)
            frm.RichTextBox1.SelectedText = "Tune"
            Assert.Equal({"Tab Editor [riff]"}, Answering(Sub() frm.NewToolStripMenuItem.PerformClick(), "Cancel"))
            Assert.StartsWith("Song: Tune riff", frm.RichTextBox1.Text)
            Answering(Sub() frm.btnNew.PerformClick(), "No")
            Assert.Equal("", frm.RichTextBox1.Text)
            Assert.Equal("Tab Editor [untitled]", frm.Text)

            ' Save on an untitled text goes to Save As, then Save writes the same file.
            frm.RichTextBox1.SelectedText = "e|--3--|" & vbLf
            Answering(Sub() frm.SaveToolStripMenuItem1.PerformClick(), Path.Combine(Folder, "mine"))
            Assert.Equal("Tab Editor [mine]", frm.Text)
            Assert.Equal("e|--3--|" & vbLf, File.ReadAllText(Saved))
            frm.RichTextBox1.Select(3, 0)
            frm.RichTextBox1.SelectedText = "5"
            Answering(Sub() frm.btnSave.PerformClick())
            Assert.Equal("e|-5-3--|" & vbLf, File.ReadAllText(Saved))

            Answering(Sub() frm.SaveAsToolStripMenuItem1.PerformClick(), Path.Combine(Folder, "copy.tab"))
            Assert.Equal("Tab Editor [copy]", frm.Text)
            Assert.Equal(File.ReadAllText(Saved), File.ReadAllText(Path.Combine(Folder, "copy.tab")))

            ' A file that cannot be read is reported, and the shown file's edits still count.
            Assert.Single(Answering(Sub() Assert.False(frm.LoadFile(Path.Combine(Folder, "missing.tab"))), "OK"))
            frm.RichTextBox1.Select(0, 0)
            frm.RichTextBox1.SelectedText = "x"
            Assert.Equal({"Tab Editor [copy]"}, Answering(Sub() frm.NewToolStripMenuItem.PerformClick(), "Cancel"))
            frm.RichTextBox1.Select(0, 1)
            frm.RichTextBox1.SelectedText = ""

            ' A changed file asks on close; Yes saves it.
            frm.RichTextBox1.Select(2, 1)
            frm.DeleteToolStripMenuItem.PerformClick()
            Assert.Equal({"Tab Editor [copy]"}, Answering(Sub() frm.Close(), "Yes"))
            Assert.True(frm.IsDisposed)
            Assert.Equal("e|5-3--|" & vbLf, File.ReadAllText(Path.Combine(Folder, "copy.tab")))
        Finally
            CloseEditor(frm)
        End Try
    End Sub

    <Fact>
    Public Sub EditMenuCutsCopiesPastesDeletesUndoesAndInsertsABlockForTheInstrument()
        Dim frm As frmTabViewer = OpenEditor(MakeFile("edit.tab", GuitarTab))
        Try
            Dim RTB As RichTextBox = frm.RichTextBox1
            RTB.Select(6, 4)
            frm.CopyToolStripMenuItem.PerformClick()
            Assert.Equal(GuitarTab, RTB.Text)
            Assert.Equal("Test", Clipboard.GetText())

            RTB.Select(6, 5)
            frm.CutToolStripMenuItem.PerformClick()
            Assert.Equal("Test ", Clipboard.GetText())
            Assert.Equal(GuitarTab.Replace("Test ", ""), RTB.Text)

            RTB.Select(10, 0)
            frm.PasteToolStripMenuItem.PerformClick()
            Assert.StartsWith("Song: riffTest " & vbLf, RTB.Text)

            ' Ctrl+V typed in the text reaches the text box, then the Edit menu's shortcut: one paste.
            RTB.Select(10, 0)
            GetType(Control).GetMethod("OnPreviewKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(RTB, {New PreviewKeyDownEventArgs(Keys.Control Or Keys.V)})
            frm.PasteToolStripMenuItem.PerformClick()
            Assert.StartsWith("Song: riffTest Test " & vbLf, RTB.Text)

            RTB.Select(10, 10)
            frm.DeleteToolStripMenuItem.PerformClick()
            Assert.StartsWith("Song: riff" & vbLf, RTB.Text)

            frm.SelectAllToolStripMenuItem.PerformClick()
            Assert.Equal(RTB.Text, RTB.SelectedText.Replace(vbCr, ""))

            ' A block copied and pasted at the end comes out line for line.
            frm.LoadFile(MakeFile("edit.tab", GuitarTab))
            RTB.Select(RTB.GetFirstCharIndexFromLine(2), RTB.GetFirstCharIndexFromLine(8) - RTB.GetFirstCharIndexFromLine(2))
            frm.btnCopy.PerformClick()
            RTB.Select(RTB.TextLength, 0)
            frm.btnPaste.PerformClick()
            Assert.Equal(GuitarTab & String.Join(vbLf, Lines(frm).Skip(2).Take(6)) & vbLf, RTB.Text)

            ' The new block goes after the block under the caret, one line per string.
            frm.LoadFile(MakeFile("edit.tab", GuitarTab))
            PutCaret(frm, 4, 3)
            frm.InsertTabBlockToolStripMenuItem.PerformClick()
            Dim L() As String = Lines(frm)
            Assert.Equal("E|---------------|", L(7))
            Assert.Equal("", L(8))
            Assert.Equal({"E|", "B|", "G|", "D|", "A|", "E|"}, L.Skip(9).Take(6).Select(Function(x) Left(x, 2)))
            Assert.Matches("^E\|-+$", L(9))
            Assert.Equal("", L(15))

            ' For a bass the block has four strings.
            MenuItem(frm.InstrumentToolStripMenuItem.DropDownItems, BassID).PerformClick()
            PutCaret(frm, 1, 0)
            frm.btnInsertTabBlock.PerformClick()
            Assert.Equal({"", "G|", "D|", "A|", "E|", "", "e|"}, Lines(frm).Skip(1).Take(7).Select(Function(x) Left(x, 2)))

            ' Mono's RichTextBox undoes one character short and mixes up longer histories
            ' (mono/mono#14673), so one cut is undone and only the word is checked.
            frm.LoadFile(MakeFile("edit.tab", GuitarTab))
            RTB.Select(6, 5)
            frm.btnCut.PerformClick()
            frm.UndoToolStripMenuItem.PerformClick()
            Assert.StartsWith("Song: Test", RTB.Text)
            frm.btnRedo.PerformClick()
            Assert.DoesNotContain("Test", Lines(frm)(0))
        Finally
            CloseEditor(frm)
        End Try
    End Sub

    <Fact>
    Public Sub FindAndReplaceMoveTheSelectionAndReportNoResults()
        Dim frm As frmTabViewer = OpenEditor(MakeFile("find.tab", GuitarTab))
        Try
            frm.FindReplaceToolStripMenuItem.PerformClick()
            Pump(50)
            Dim FR As frmFindReplace = Application.OpenForms.OfType(Of frmFindReplace).Single
            FR.TextBox1.Text = "b|"
            FR.Button1.PerformClick()
            Assert.Equal("B|", frm.RichTextBox1.SelectedText)
            Dim First As Integer = frm.RichTextBox1.SelectionStart
            FR.Button1.PerformClick()
            Assert.True(frm.RichTextBox1.SelectionStart > First)
            Assert.False(FR.Label1.Visible)

            FR.CheckBox1.Checked = True
            FR.Button1.PerformClick()
            Assert.True(FR.Label1.Visible)

            FR.TextBox1.Text = "chorus"
            FR.CheckBox1.Checked = False
            FR.Button1.PerformClick()
            Assert.True(FR.Label1.Visible)

            FR.BtnReplaceMode.PerformClick()
            FR.TextBox1.Text = "Test"
            FR.TextBox2.Text = "Demo"
            frm.RichTextBox1.Select(0, 0)
            FR.Button1.PerformClick()
            FR.Button1.PerformClick()
            Assert.StartsWith("Song: Demo riff", frm.RichTextBox1.Text)

            FR.TextBox1.Text = "B|"
            FR.TextBox2.Text = "X|"
            Assert.Single(Answering(Sub() FR.Button2.PerformClick(), "OK"))
            Assert.Equal(2, Lines(frm).Count(Function(x) x.StartsWith("X|")))
            Assert.Equal(0, Lines(frm).Count(Function(x) x.StartsWith("B|")))
            ' A replacement that the search finds again ends the run at the last match, searching
            ' down or up.
            FR.TextBox1.Text = "x|"
            FR.TextBox2.Text = "X|"
            Assert.Single(Answering(Sub() FR.Button2.PerformClick(), "OK"))
            FR.CheckBox3.Checked = True
            FR.TextBox2.Text = "x|"
            Assert.Single(Answering(Sub() FR.Button2.PerformClick(), "OK"))
            Assert.Equal(2, Lines(frm).Count(Function(x) x.StartsWith("x|")))
            Assert.Empty(Answering(Sub() FR.Close()))
        Finally
            CloseEditor(frm)
        End Try
    End Sub

    <Fact>
    Public Sub CaretShowsTheColumnOnTheFretboardAndAFretClickWritesIt()
        Dim frm As frmTabViewer = OpenEditor(MakeFile("caret.tab", GuitarTab))
        Try
            ' Caret on the "2" of block 1: string 3, fret 2 is an A.
            PutCaret(frm, 4, 3)
            Assert.Equal({"3:2=A"}, ShownNotes(frm))
            PutCaret(frm, 9, 11)
            Assert.Equal({"1:13=F"}, ShownNotes(frm))
            PutCaret(frm, 0, 3)
            Assert.Empty(ShownNotes(frm))

            ' A click on the neck writes the clicked fret into that string's line at the caret.
            PutCaret(frm, 3, 13)
            Dim Clicked As FretInfo_Class = Nothing
            Dim Fb As ctrlFretboard = frm.CtrlFretboard1
            AddHandler Fb.FretClicked, Sub(f) Clicked = f
            Dim OnMouseDown As MethodInfo = GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim OnMouseUp As MethodInfo = GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance)
            For x As Integer = Fb.Width \ 2 To Fb.Width - 1 Step 7
                For y As Integer = 0 To Fb.Height - 1 Step 3
                    Dim e As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
                    OnMouseDown.Invoke(Fb, {e})
                    OnMouseUp.Invoke(Fb, {e})
                    If Clicked IsNot Nothing Then Exit For
                Next
                If Clicked IsNot Nothing Then Exit For
            Next
            Assert.NotNull(Clicked)
            Dim Written As String = CStr(Clicked.FretN)
            Assert.Equal(Written, Mid(Lines(frm)(1 + Clicked.StringN), 14, Len(Written)))
            Assert.Equal(Len(GuitarTab), frm.RichTextBox1.TextLength)

            ' A bass tab reads four strings per block.
            frm.LoadFile(MakeFile("caretbass.tab", BassTab))
            MenuItem(frm.btnInstrument.DropDownItems, BassID).PerformClick()
            PutCaret(frm, 4, 7)
            Assert.Equal({"2:2=E", "3:2=B"}, ShownNotes(frm))
        Finally
            CloseEditor(frm)
        End Try
    End Sub

    <Fact>
    Public Sub PlaySoundsTheNotesInOrderAndStopAndJumpMoveThroughTheBlocks()
        Dim frm As frmTabViewer = OpenEditor(MakeFile("play.tab", GuitarTab))
        Try
            Assert.Equal("350 %", frm.Label2.Text)
            frm.HScrollBar1.Value = 300
            Assert.Equal("300 %", frm.Label2.Text)

            ' From the first block to the end; the fretboard follows the played column.
            Dim Shown As New List(Of String)
            PutCaret(frm, 2, 1)
            Dim S() As Single = PlayAndRecord(frm, Sub()
                                                       Dim Now As String = String.Join(" ", ShownNotes(frm))
                                                       If Now <> "" AndAlso (Shown.Count = 0 OrElse Shown.Last <> Now) Then Shown.Add(Now)
                                                   End Sub)
            Assert.Equal(Block1.Concat(Block2), NotesInOrder(S, Block1.Concat(Block2).ToArray))
            Assert.Equal({"3:2=A", "2:1=C", "1:0=E", "1:3=G", "2:3=D", "3:4=B", "1:13=F", "6:5=A"}, Shown.Select(Function(x) x.Split(" "c).Last))
            Assert.False(frm.RichTextBox1.ReadOnly)

            ' The caret at the start of a line plays from that line's block: inside block 1, both
            ' blocks; on the empty line after it, block 2 only.
            PutCaret(frm, 4, 0)
            S = PlayAndRecord(frm)
            Assert.Equal(Block1.Concat(Block2), NotesInOrder(S, Block1.Concat(Block2).ToArray))
            PutCaret(frm, 8, 0)
            S = PlayAndRecord(frm)
            Assert.Equal(Block2, NotesInOrder(S, {60, 62, 59, 77}))

            ' Stop in block 1: block 2 is not heard.
            PutCaret(frm, 2, 1)
            S = PlayAndRecord(frm, Sub() If ShownNotes(frm).Contains("2:1=C") Then frm.StopButton.PerformClick())
            Assert.Equal({57, 60}, NotesInOrder(S, Block1.Concat(Block2).ToArray))

            ' Jump ahead from block 1 goes on with block 2.
            PutCaret(frm, 2, 1)
            Dim Jumped As Boolean
            S = PlayAndRecord(frm, Sub()
                                       If Not Jumped AndAlso ShownNotes(frm).Contains("2:1=C") Then
                                           Jumped = True
                                           frm.JumpAheadButton.PerformClick()
                                       End If
                                   End Sub)
            Assert.Equal({57, 60, 62, 59, 77}, NotesInOrder(S, Block1.Concat(Block2).ToArray))

            ' Jump back from block 2 plays block 1 again, then block 2.
            PutCaret(frm, 11, 1)
            Jumped = False
            S = PlayAndRecord(frm, Sub()
                                       If Not Jumped AndAlso ShownNotes(frm).Contains("3:4=B") Then
                                           Jumped = True
                                           frm.JumpBackButton.PerformClick()
                                       End If
                                   End Sub)
            Assert.True(Jumped)
            Assert.Equal({62, 59, 57, 60, 64, 67, 77}, NotesInOrder(S, Block1.Concat(Block2).ToArray))
        Finally
            CloseEditor(frm)
        End Try
    End Sub

    <Fact>
    Public Sub ClosingWhilePlayingStopsThePlaybackFirst()
        Dim frm As frmTabViewer = OpenEditor(MakeFile("close.tab", GuitarTab))
        PutCaret(frm, 2, 1)
        Dim T As New Timer With {.Interval = 300}
        AddHandler T.Tick, Sub()
                               T.Stop()
                               frm.Close()
                           End Sub
        T.Start()
        frm.PlayButton.PerformClick()
        Pump(500)
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub InstrumentTuningSoundAndSpeedChangeWhatIsShownAndHeardAndStayWithTheFile()
        Dim Guitar As String = MakeFile("tuning.tab", GuitarTab)
        Dim Bass As String = MakeFile("bass.tab", BassTab)

        ' Drop D on the guitar file: the low string sounds and shows a tone lower.
        Dim frm As frmTabViewer = OpenEditor(Guitar)
        Assert.Equal(GuitarID, frm.btnInstrument.Text)
        MenuItem(frm.TuningToolStripMenuItem.DropDownItems, "Drop D (D A D G B E)").PerformClick()
        Assert.True(MenuItem(frm.btnTuning.DropDownItems, "Drop D (D A D G B E)").Checked, "drop D")
        PutCaret(frm, 14, 13)
        Assert.Equal({"6:5=G"}, ShownNotes(frm))
        frm.HScrollBar1.Value = 300
        PutCaret(frm, 9, 1)
        Dim S() As Single = PlayAndRecord(frm)
        Assert.True(Energy(S, 43) > 4 * Energy(S, 45), "G2 " & Energy(S, 43) & " A2 " & Energy(S, 45))
        CloseEditor(frm)

        ' The bass file gets the bass and another sound.
        frm = OpenEditor(Bass)
        MenuItem(frm.btnInstrument.DropDownItems, BassID).PerformClick()
        frm.SettingsToolStripMenuItem.PerformClick()
        Dim Sounds As List(Of ToolStripMenuItem) = SoundItems(frm)
        Dim Before As ToolStripMenuItem = Sounds.Single(Function(m) m.Checked)
        Dim Sound As ToolStripMenuItem = Sounds.Last(Function(m) CStr(m.Tag) <> "default" And m IsNot Before)
        Sound.PerformClick()
        Assert.Equal({Sound}, SoundItems(frm).Where(Function(m) m.Checked))
        PutCaret(frm, 4, 7)
        Assert.Equal({"2:2=E", "3:2=B"}, ShownNotes(frm))
        CloseEditor(frm)

        ' Opened again, each file comes back with its own settings.
        frm = OpenEditor(Bass)
        Assert.Equal(BassID, frm.btnInstrument.Text)
        frm.SettingsToolStripMenuItem.PerformClick()
        Assert.Equal(Sound.Tag, SoundItems(frm).Single(Function(m) m.Checked).Tag)
        frm.LoadFile(Guitar)
        Assert.Equal(GuitarID, frm.btnInstrument.Text)
        Assert.Equal("Drop D (D A D G B E)", frm.btnTuning.Text)
        Assert.Equal("300 %", frm.Label2.Text)

        ' A file whose instrument is gone opens with the default guitar and its own tuning.
        MenuItem(frm.btnInstrument.DropDownItems, BassID).PerformClick()
        Dim Gone As String = MakeFile("gone.tab", GuitarTab)
        selviZo.Settings.AppSettings.TabFileSettings.Add(New selviZo.Settings.TabFileSettings_Class With {.FileName = Gone, .Length = Len(GuitarTab), .SelectedInstrumentID = "Banjo (5 string)", .SelectedTuningID = "Open G", .PlaybackSpeed = 350}, LCase(Gone))
        frm.LoadFile(Gone)
        Assert.Equal(GuitarID, frm.btnInstrument.Text)
        Assert.Equal("Standard", frm.btnTuning.Text)
        PutCaret(frm, 4, 3)
        Assert.Equal({"3:2=A"}, ShownNotes(frm))
        CloseEditor(frm)
    End Sub

    <Fact>
    Public Sub ZoomAndViewFretboardAreRemembered()
        Dim frm As frmTabViewer = OpenEditor(MakeFile("view.tab", GuitarTab))
        Try
            frm.ZoomMnuItem4.PerformClick()
            Assert.Equal(1.5F, frm.RichTextBox1.ZoomFactor)
            Assert.True(frm.ZoomMnuItem24.Checked)
            Assert.False(frm.ZoomMnuItem22.Checked)

            Dim TextHeight As Integer = frm.RichTextBox1.Height
            frm.ViewFretboardToolStripMenuItem.PerformClick()
            Assert.False(frm.CtrlFretboard1.Visible)
            Assert.False(frm.CheckBox1.Checked)
            Assert.True(frm.RichTextBox1.Height > TextHeight)

            Dim frm2 As frmTabViewer = OpenEditor()
            Assert.Equal(1.5F, frm2.RichTextBox1.ZoomFactor)
            Assert.False(frm2.CheckBox1.Checked)
            frm2.ZoomMnuItem22.PerformClick()
            frm2.CheckBox1.Checked = True
            Assert.True(frm2.CtrlFretboard1.Visible)
            Assert.Empty(Answering(Sub() frm2.Close()))
        Finally
            CloseEditor(frm)
        End Try
    End Sub

End Class
