' Lets the user pick a root note and a scale, shows that scale's positions on a fretboard control,
' edit it by clicking, save the edited note set as a named scale, and play it through MIDI. The
' two combo boxes feed SelectedNote and SelectedScaleName into Update_SelectedScale, which
' rebuilds the fretboard's ItemList and FretObjList. Left clicks on empty frets add a pitch class,
' and right clicks on items remove one; both set ScaleChanged and recompute the degree tooltips.
' CheckScaleChange offers to save pending edits before instrument, tuning, accidental or scale
' switches redraw the board and drop them. PlayScale fills PlayNotesCollection, and Timer1_Tick
' drains it one note per tick.
Imports selviZo.MessageClasses
Imports selviZo.Settings

Public Class frmRefScales

    ''' <summary>
    ''' One MIDI object, handed to the fretboard control in Load, so the form and the control share
    ''' it until FormClosing frees it.
    ''' </summary>
    Private Midi As New Instrument_midi_Class

    ''' <summary>
    ''' Receives application-wide messages; ScaleList_Changed, which this form also sends after
    ''' saving, rebuilds the scale combo.
    ''' </summary>
    Private WithEvents MsgHandler As MsgHandler = MsgManager.CreateNewHandler

    ''' <summary>
    ''' Root pitch class, equal to ComboBox1's index because the note names are added in enum order
    ''' 0 to 11.
    ''' </summary>
    Private SelectedNote As Integer
    Private SelectedScaleName As String
    ''' <summary>
    ''' True after a note is added or removed; cleared by Update_SelectedScale and SaveCurrentScale,
    ''' and it decides whether CheckScaleChange prompts.
    ''' </summary>
    Private ScaleChanged As Boolean = False
    ''' <summary>
    ''' Never reset, so every fretboard item created during the form's life gets a distinct ID.
    ''' </summary>
    Private IDCounter As Integer = 0
    ''' <summary>
    ''' Last note started by the timer, so the next tick can turn it off; starts at 0, so the first
    ''' tick sends NoteOff(0).
    ''' </summary>
    Private PrevNote As Integer = 0
    Private SelectedAccidental As AccidentalsEnum = AccidentalsEnum.Both

    ''' <summary>
    ''' Queue of MIDI note numbers to play, read and removed from index 1 on each timer tick.
    ''' </summary>
    Private PlayNotesCollection As New Collection

    Private Sub frmRefScales_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Midi.Free()
    End Sub

    Private Sub frmRefScales_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        Dim N As Integer
        ' Index N of ComboBox1 matches NotesEnum value N, which is what lets SelectedIndex be used
        ' directly as the note number.
        For N = 0 To 11
            ComboBox1.Items.Add(GetNoteCaption(CType(N, NotesEnum), AccidentalsEnum.Both))
        Next

        Dim I As ScaleClass

        For Each I In ScalesCollection
            Dim N2 As Integer
            N2 = ComboBox2.Items.Add(New StringObjClass(I.TranslatedName, I.Name))
            ' The default scale is selected by a case-insensitive match on the internal name; if
            ' none matches, ComboBox2 stays at -1 and the call below draws nothing.
            If LCase(I.Name) = LCase(DefaultScaleName) Then
                ComboBox2.SelectedIndex = N2
            End If
        Next
        ComboBox1.SelectedIndex = 0
        CtrlAutomatedFretboard1.Midi = Midi
        CtrlAutomatedFretboard1.HandleMidiOBJ = True
        CtrlAutomatedFretboard1.CtrlFretboard1.AllowItemRCLICK = True

        ' Restores the slider from form settings, 750 if none; a changed Value raises
        ' ValueChanged, which sets Timer1.Interval.
        TrackBar1.Value = AppSettings.FormsSettings.GetValue(Me, "PlayIntervalMS", "750")
        SelectedAccidental = AppSettings.Global.DefaultAccidental
        BtnAccidental.Text = AccidentalsTitle(SelectedAccidental)

        ' Called directly because SelectionChangeCommitted fires only on user action, not on the
        ' SelectedIndex assignments above.
        ComboBox_SelectedIndexChanged(Nothing, Nothing)

        SetSavedWindowsSize(Me)
        SelectedAccidental = AppSettings.Global.DefaultAccidental
        BtnAccidental.Text = AccidentalsTitle(SelectedAccidental)

    End Sub

    ''' <summary>
    ''' On Enter, finds a note name equal to the typed text ignoring case, selects it and redraws;
    ''' text matching no name leaves the selection as it was.
    ''' </summary>
    Private Sub ComboBox1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        Dim C As String
        Dim I As Integer

        If e.KeyChar = Chr(13) Then
            With ComboBox1
                C = LCase(.Text)
                For I = 0 To .Items.Count - 1
                    If LCase(.Items(I).ToString()) = C Then
                        .SelectedIndex = I
                        ComboBox_SelectedIndexChanged(Nothing, Nothing)
                        Exit For
                    End If
                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' Runs only when both a note and a scale are selected. Pending edits get a Yes/No prompt
    ''' without Cancel, since the user has already committed the new selection.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectionChangeCommitted, ComboBox2.SelectionChangeCommitted
        If (ComboBox1.SelectedIndex <> -1) And (ComboBox2.SelectedIndex <> -1) Then
            If ScaleChanged Then
                CheckScaleChange(False)
            End If
            SelectedNote = ComboBox1.SelectedIndex
            SelectedScaleName = ComboBox2.SelectedItem.ToString
            ComboBox2.Text = SelectedScaleName
            Update_SelectedScale()
        End If
    End Sub

    ''' <summary>
    ''' Redraws the stored scale for the current instrument and tuning, discarding any added or
    ''' removed notes. GetScalePositions fills L with the notes to draw and PositionsL with the
    ''' remaining fret positions kept in FretObjList.
    ''' </summary>
    Private Sub Update_SelectedScale()
        Dim L As Collection, PositionsL As Collection
        Dim FI As FretInfo_Class
        Dim Ai As ctrlFretboard_Item_Class
        Dim A As AccidentalsEnum

        ScaleChanged = False

        GetScalePositions(CtrlAutomatedFretboard1.SelectedInstrumentID, CtrlAutomatedFretboard1.SelectedTuningID, SelectedScaleName, SelectedNote, L, PositionsL, True)
        ' With accidental Both, captions and the title use the accidental recommended for this
        ' scale and root, not Both.
        A = SelectedAccidental
        If SelectedAccidental = AccidentalsEnum.Both Then
            A = GetScaleRecommendedAccidental(SelectedScaleName, SelectedNote, AccidentalsEnum.None, False)
        End If
        With CtrlAutomatedFretboard1.CtrlFretboard1

            ' Both lists are emptied first so items from the previous scale or edits do not stay
            ' on the board.
            .ItemList.Clear()
            .FretObjList.Clear()
            For Each FI In L
                Ai = New ctrlFretboard_Item_Class
                Ai.Clickable = True
                If FI.NoteN = SelectedNote Then
                    Ai.Colors = ctrlFretboard_Item_Colors.RootItemColor
                Else
                    Ai.Colors = ctrlFretboard_Item_Colors.DefaultItemColor
                End If
                Ai.DrawMode = PrivateTypes.ctrlFretboard_DrawMode_Enum.Circle
                Ai.FretObj = FI
                Ai.ID = IDCounter
                IDCounter += 1
                Ai.Text = FI.GetFixedCaption(A)
                ' The degree shown in the tooltip is taken from the position's Par1 value.
                Ai.ToolTip = GetNumberWithSuffix(FI.Par1, GetCaption("frmRefScales.NumbersMode", "")) & GetCaption("frmRefScales.Message3", " degree")
                .ItemList.Add(Ai)
            Next
            For Each FI In PositionsL
                .FretObjList.Add(FI)
            Next
            CtrlAutomatedFretboard1.Refresh()
        End With
        ' The title is the root name plus the scale item's text; RequestPrintTitle reuses it for
        ' printing.
        Me.Text = GetCaption("frmRefScales.Message1", "%1 %2", GetNoteCaption(CType(SelectedNote, NotesEnum), A), ComboBox2.SelectedItem.ToString)
    End Sub

    ''' <summary>
    ''' After confirmation, adds every position of the clicked pitch class on the current instrument
    ''' and tuning as a new-colored item, then removes that pitch class from FretObjList.
    ''' </summary>
    Private Sub CtrlAutomatedFretboard1_FretClicked(fret As FretInfo_Class) Handles CtrlAutomatedFretboard1.FretClicked

        If MsgBox(GetCaption("frmRefScales.Message4", "Add %1  to current scale ?", fret.Caption), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            ScaleChanged = True
            Dim PL As New Collection, FI As FretInfo_Class

            GetNotePositions(CtrlAutomatedFretboard1.SelectedInstrumentID, CtrlAutomatedFretboard1.SelectedTuningID, fret.NoteN, PL, False)

            For Each FI In PL
                Dim Ai As New ctrlFretboard_Item_Class
                Ai.Colors = ctrlFretboard_Item_Colors.NewItemColor
                Ai.DrawMode = PrivateTypes.ctrlFretboard_DrawMode_Enum.Circle
                Ai.FretObj = FI
                Ai.ID = IDCounter
                IDCounter += 1
                Ai.Text = FI.Caption
                CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Add(Ai)
            Next
            Dim FindNextFret As Boolean
            ' Removes one matching entry per pass and restarts the For Each, since removing while
            ' enumerating a collection breaks the enumerator; a pass that finds none ends the
            ' loop.
            Do
                FindNextFret = False
                For Each FI In CtrlAutomatedFretboard1.CtrlFretboard1.FretObjList
                    If FI.NoteN = fret.NoteN Then
                        CtrlAutomatedFretboard1.CtrlFretboard1.FretObjList.Remove(FI)
                        FindNextFret = True
                        Exit For
                    End If
                Next
            Loop While FindNextFret
            UpdateScaleDegrees_Tooltips()
            CtrlAutomatedFretboard1.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' A new instrument changes positions, so the stored scale is redrawn; the Changing handler has
    ''' already had the chance to save edits.
    ''' </summary>
    Private Sub CtrlAutomatedFretboard1_InstrumentChanged(NewInstrumentID As String) Handles CtrlAutomatedFretboard1.InstrumentChanged
        Update_SelectedScale()
    End Sub

    Private Sub CtrlAutomatedFretboard1_InstrumentChanging(NewInstrumentID As String, ByRef CancelChange As Boolean) Handles CtrlAutomatedFretboard1.InstrumentChanging

        ' Only a Cancel answer in the save prompt stops the instrument change.
        If CheckScaleChange() = False Then
            CancelChange = True
        End If

    End Sub

    Private Sub MsgHandler_MessageReceived(Msg As Messages) Handles MsgHandler.MessageReceived

        Select Case Msg
            ' Rebuilds the items from ScalesCollection and puts back the text that was in the box,
            ' so a name being typed survives a save.
            Case Messages.ScaleList_Changed
                Dim S As String
                S = ComboBox2.Text
                ComboBox2.Items.Clear()
                Dim I As ScaleClass
                For Each I In ScalesCollection
                    ComboBox2.Items.Add(New StringObjClass(I.TranslatedName, I.Name))
                Next
                ComboBox2.Text = S
        End Select
    End Sub

    ''' <summary>
    ''' Returns False only when the user chooses Cancel; with ShowCancel False it cannot return
    ''' False. On Yes, the entered name is proper-cased, e.g. "my blues" becomes "My Blues". A name
    ''' matching a scale marked isSafe only shows a warning, and an empty name (InputBox gives "" on
    ''' Cancel) saves nothing; both still return True.
    ''' </summary>
    Private Function CheckScaleChange(Optional ShowCancel As Boolean = True) As Boolean
        Dim MsgTBN As Integer

        If ShowCancel Then
            MsgTBN = MsgBoxStyle.YesNoCancel
        Else
            MsgTBN = MsgBoxStyle.YesNo
        End If

        If ScaleChanged Then
            Select Case MsgBox(GetCaption("frmRefScales.Message6", "Scale changed. Save new scale ?"), MsgBoxStyle.Exclamation Or MsgTBN)
                Case MsgBoxResult.Yes
                    Dim N As String
                    N = StrConv(InputBox(GetCaption("frmRefScales.Message7", "Scale name:"), GetCaption("frmRefScales.Message8", "Save scale"), ComboBox2.Text), VbStrConv.ProperCase)
                    Dim A As String = ""
                    ' ScaleExists fills A with the value used as the key into ScalesCollection.
                    If ScaleExists(N, A) AndAlso CType(ScalesCollection(A), ScaleClass).isSafe Then
                        MsgBox(GetCaption("frmRefScales.Message10", "This is a standard scale.") + vbCrLf + GetCaption("frmRefScales.Message11", "Please save using a different name"), MsgBoxStyle.Exclamation)
                    ElseIf N <> "" Then
                        SaveCurrentScale(N)
                    End If
                    Return True
                Case MsgBoxResult.No
                    Return True
                Case MsgBoxResult.Cancel
                    Return False
            End Select
        End If
        Return True
    End Function

    ''' <summary>
    ''' Saves under the trimmed, proper-cased combo text even when ScaleChanged is False. A match by
    ''' Name or TranslatedName, ignoring case, on a scale marked IsSafe is refused; any other
    ''' existing match needs Overwrite confirmation.
    ''' </summary>
    Private Sub BtnSave_Click(sender As Object, e As System.EventArgs) Handles Button1.Click
        Dim N As String
        N = StrConv(Trim(ComboBox2.Text), VbStrConv.ProperCase)
        If N = "" Then
            MsgBox(GetCaption("frmRefScales.Message9", "Invalid name"))
            Exit Sub
        End If
        Dim SC As ScaleClass
        Dim A As String = ""
        If ScaleExists(N, A) Then
            For Each SC In ScalesCollection
                If StrComp(SC.Name, N, CompareMethod.Text) = 0 OrElse StrComp(SC.TranslatedName, N, CompareMethod.Text) = 0 Then
                    If SC.IsSafe Then
                        MsgBox(GetCaption("frmRefScales.Message10", "This is a standard scale.") + vbCrLf + GetCaption("frmRefScales.Message11", "Please save using a different name"), MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                End If
            Next
            If MsgBox(GetCaption("frmRefScales.Message12", "Scale already in list. Overwrite ?"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Critical) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        SaveCurrentScale(N)
    End Sub

    ''' <summary>
    ''' Reads the note flags currently on the fretboard, builds a scale relative to SelectedNote,
    ''' stores it, broadcasts ScaleList_Changed so every handler's scale list is rebuilt, and clears
    ''' the edit flag.
    ''' </summary>
    Private Sub SaveCurrentScale(wName As String)
        Dim NL() As Boolean
        Dim SC As ScaleClass

        CtrlAutomatedFretboard1.GetNotesList(NL)

        SC = GenerateScaleOBJ(CType(SelectedNote, NotesEnum), NL)

        SC.Name = wName
        AddScale(SC)

        MsgManager.SendMessage(Messages.ScaleList_Changed)

        ScaleChanged = False

    End Sub

    ''' <summary>
    ''' Same as the instrument case: positions depend on tuning, so the stored scale is redrawn.
    ''' </summary>
    Private Sub CtrlAutomatedFretboard1_TuningChanged(NewTuningID As String) Handles CtrlAutomatedFretboard1.TuningChanged
        Update_SelectedScale()
    End Sub

    Private Sub CtrlAutomatedFretboard1_TuningChanging(NewTuningID As String, ByRef CancelChange As Boolean) Handles CtrlAutomatedFretboard1.TuningChanging
        ' Only a Cancel answer in the save prompt stops the tuning change.
        If CheckScaleChange() = False Then
            CancelChange = True
        End If

    End Sub

    Private Sub frmRefScales_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ' In Normal state only, the fretboard fills the width less a 10 pixel margin and the
        ' height below its top.
        If Me.WindowState = FormWindowState.Normal Then
            CtrlAutomatedFretboard1.Width = Me.ClientRectangle.Width - 10
            CtrlAutomatedFretboard1.Height = Me.ClientRectangle.Height - CtrlAutomatedFretboard1.Top
        End If
    End Sub

    Private Sub frmRefScales_ResizeBegin(sender As Object, e As System.EventArgs) Handles Me.ResizeBegin
        ' Paint_ResizeMode stays on for the whole drag; ResizeEnd turns it off, repaints once and
        ' saves the size under the form's Name.
        CtrlAutomatedFretboard1.CtrlFretboard1.Paint_ResizeMode = True
    End Sub

    Private Sub frmRefScales_ResizeEnd(sender As Object, e As System.EventArgs) Handles Me.ResizeEnd
        CtrlAutomatedFretboard1.CtrlFretboard1.Paint_ResizeMode = False
        CtrlAutomatedFretboard1.Refresh()
        AppSettings.WindowsSize.SetWindowsSize(Me.Name, Width, Height)
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.EventArgs) Handles Button2.Click
        ' Mode 0 plays from NHi to NLow; Button3 passes 1 to reverse the order.
        PlayScale(0)

    End Sub

    ''' <summary>
    ''' Marks each displayed item's MIDI note, finds the lowest root on string StartN (NHi) and on
    ''' string 1 (NLow), then queues marked notes between them plus the tuning's AddNote offset.
    ''' E.g. roots at 40 on string StartN and 64 on string 1 give 40 up to 64; mode 1 swaps them and
    ''' steps -1, giving 64 down to 40. Both bounds start at 127, so a string without a root leaves
    ''' its bound at 127.
    ''' </summary>
    Private Sub PlayScale(Mode As Object)
        Dim I As ctrlFretboard_Item_Class, NLow As Integer, NHi As Integer
        Dim StNum As Integer, StartN As Integer
        Dim Play(127) As Boolean, FI As FretInfo_Class, Inst As Instrument_Class
        Dim Tuning As Instrument_Tuning_Class

        Inst = NotesStuffModule.GetInstrument_ByID(CtrlAutomatedFretboard1.SelectedInstrumentID, False)
        StNum = 1
        StartN = Inst.TotalStringsN
        Tuning = NotesStuffModule.GetInstrumentTuning_ByID(CtrlAutomatedFretboard1.SelectedTuningID, CtrlAutomatedFretboard1.SelectedInstrumentID, False, False)
        Dim AddNt As Integer
        AddNt = 0
        If Not Tuning Is Nothing Then
            AddNt = Tuning.AddNote
        End If

        NHi = 127
        NLow = 127
        For Each I In CtrlAutomatedFretboard1.CtrlFretboard1.ItemList
            With I.FretObj
                ' MidiNoteN must be 0 to 127, the bounds of Play.
                Play(.MidiNoteN) = True
                If .NoteN = SelectedNote Then
                    If .StringN = StartN Then
                        If .MidiNoteN < NHi Then NHi = .MidiNoteN
                    ElseIf .StringN = StNum Then
                        If .MidiNoteN < NLow Then NLow = .MidiNoteN
                    End If
                End If
            End With
        Next
        Dim Dir As Integer = 1, Tmp As Integer
        If Mode = 1 Then
            Tmp = NLow
            NLow = NHi
            NHi = Tmp
            Dir = -1
        End If
        PlayNotesCollection.Clear()
        Dim N, M As Integer
        For N = NHi To NLow Step Dir
            If Play(N) Then
                M = N + AddNt
                ' Each N is visited once, so the Str(N) keys cannot repeat and Add does not throw
                ' on a duplicate key.
                PlayNotesCollection.Add(M, Str(N))
            End If
        Next
        Timer1.Enabled = True

    End Sub

    Private Sub TrackBar1_Scroll(sender As Object, e As System.EventArgs) Handles TrackBar1.Scroll, TrackBar1.ValueChanged
        ' Interval is Maximum minus Value, so a higher slider value plays faster; e.g. if Maximum
        ' were 1000, a value of 750 gives 250 ms. Max keeps it at least 1 because a timer interval
        ' must be positive. The stored setting is the slider value, not the interval.
        Timer1.Interval = Math.Max(1, TrackBar1.Maximum - TrackBar1.Value)
        AppSettings.FormsSettings.SetValue(Me, "PlayIntervalMS", TrackBar1.Value)
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As System.EventArgs) Handles Timer1.Tick
        Dim I As Integer
        ' Each tick stops the previous note, starts the next queued one at velocity 100 and
        ' removes it; an empty queue stops the timer.
        If PlayNotesCollection.Count > 0 Then
            I = PlayNotesCollection.Item(1)
            PlayNotesCollection.Remove(1)
            Midi.NoteOff(PrevNote)
            Midi.NoteOn(I, 100, -1)
            PrevNote = I
        Else
            Timer1.Enabled = False
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As System.EventArgs) Handles Button3.Click
        PlayScale(1)
    End Sub

    Private Sub CtrlAutomatedFretboard1_ItemClicked(item As ctrlFretboard_Item_Class) Handles CtrlAutomatedFretboard1.ItemClicked
        Dim I As Integer
        Dim It As ctrlFretboard_Item_Class
        ' Left click only sounds the note on its string at velocity 127; other buttons delete a
        ' pitch class, except the root, which just beeps.
        If CtrlAutomatedFretboard1.CtrlFretboard1.ClickInfo.Button = MouseButtons.Left Then
            Midi.NoteOn(item.FretObj.MidiNoteN, 127, item.FretObj.StringN)
        Else
            If item.FretObj.NoteN = Me.SelectedNote Then
                Beep()
            ElseIf MsgBox(GetCaption("frmRefScales.Message14", "Delete %1 from scale ?", item.FretObj.Caption), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ScaleChanged = True
                With CtrlAutomatedFretboard1.CtrlFretboard1
                    ' Runs backwards so RemoveAt does not shift items still to be checked,
                    ' removing every item of that pitch class.
                    For I = .ItemList.Count - 1 To 0 Step -1
                        It = .ItemList(I)
                        If It.FretObj.NoteN = item.FretObj.NoteN Then
                            .ItemList.RemoveAt(I)
                        End If
                    Next
                End With

                UpdateScaleDegrees_Tooltips()
                CtrlAutomatedFretboard1.Refresh()
            End If
        End If
    End Sub

    Private Sub BtnAccidental_Click(sender As Object, e As EventArgs) Handles BtnAccidental.Click
        Dim n As AccidentalsEnum
        ' Pending edits are offered for saving first, because the redraw below discards them.
        If CheckScaleChange() = False Then
            Exit Sub
        End If
        ' Cycles by parsing the button's text and adding one; values above 2 wrap to Sharp.
        n = GetAccidentalFromName(BtnAccidental.Text)
        n += 1
        If n > 2 Then
            n = AccidentalsEnum.Sharp
        End If
        Me.SelectedAccidental = n
        Me.BtnAccidental.Text = AccidentalsTitle(SelectedAccidental)
        Update_SelectedScale()
    End Sub

    ''' <summary>
    ''' Renumbers degrees after edits. Notes below the root are moved up an octave so they sort
    ''' after it. E.g. root 9 with notes 9, 0 and 4 marks Used(9), Used(12) and Used(16), and the
    ''' walk from 9 to 21 numbers them 1, 2 and 3.
    ''' </summary>
    Private Sub UpdateScaleDegrees_Tooltips()
        Dim N As Integer, Used(30) As Boolean
        Used(SelectedNote) = True
        With CtrlAutomatedFretboard1.CtrlFretboard1
            For Each Io As ctrlFretboard_Item_Class In .ItemList
                With Io.FretObj
                    If .NoteN < SelectedNote Then
                        Used(.NoteN + 12) = True
                    Else
                        Used(.NoteN) = True
                    End If
                End With
            Next
            Dim Deg(12) As Integer, K As Integer = 1
            For N = SelectedNote To SelectedNote + 12
                If Used(N) Then
                    ' Deg is written at CNote of the shifted value and read back by NoteN, so a
                    ' lookup finds its degree only where CNote maps the shifted value back to that
                    ' note's number.
                    Deg(CNote(N)) = K
                    K += 1
                End If
            Next
            For Each Io As ctrlFretboard_Item_Class In .ItemList
                Io.ToolTip = GetNumberWithSuffix(Deg(Io.FretObj.NoteN), GetCaption("frmRefScales.NumbersMode", "")) & GetCaption("frmRefScales.Message3", " degree")
            Next
        End With

    End Sub

    Private Sub frm_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' Above 96 DPI, a one-pixel width change raises Resize, which re-lays out the fretboard
        ' after the form appears.
        If DPI.GetDpiX <> 96 Then
            Width = Width + 1
        End If

        Global_frmHelp.AutoShowTopic("Scale builder")
    End Sub

    Public Sub New()

        InitializeComponent()

        ' Designer sizes are in 96 DPI pixels, so minimum and maximum sizes are scaled for the
        ' current DPI before captions are set.
        Me.MinimumSize = New Size(DPI.ScaleX(Me.MinimumSize.Width), DPI.ScaleY(Me.MinimumSize.Height))
        Me.MaximumSize = New Size(DPI.ScaleX(Me.MaximumSize.Width), DPI.ScaleY(Me.MaximumSize.Height))

        '(RESERVE FOR LANGUAGE UPDATE)

        ToolTip1.SetToolTip(Me.TrackBar1, GetCaption("frmRefScales.ToolTip1.Me.TrackBar1", "Speed"))
        ToolTip1.SetToolTip(Me.Button3, GetCaption("frmRefScales.ToolTip1.Me.Button3", "Play scale"))
        ToolTip1.SetToolTip(Me.Button2, GetCaption("frmRefScales.ToolTip1.Me.Button2", "Play scale"))
        ToolTip1.SetToolTip(Me.Button1, GetCaption("frmRefScales.ToolTip1.Me.Button1", "Save scale (Type the name inside the box on the left)"))
        Me.Button4.Text = GetCaption("frmRefScales.Button4.Text", "?")
        ToolTip1.SetToolTip(Me.Button4, GetCaption("frmRefScales.ToolTip1.Me.Button4", "Help"))
        Me.Label1.Text = GetCaption("frmRefScales.Label1.Text", "Play:")
        Me.BtnAccidental.Text = GetCaption("frmRefScales.BtnAccidental.Text", "b/#")
        Me.Label2.Text = GetCaption("frmRefScales.Label2.Text", "speed")
        Me.Text = GetCaption("frmRefScales.Text", "frmRefScales")

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Global_frmHelp.ShowTopic("Scale builder")
    End Sub

    Private Sub CtrlAutomatedFretboard1_Load(sender As Object, e As EventArgs) Handles CtrlAutomatedFretboard1.Load
    End Sub

    Private Sub CtrlAutomatedFretboard1_RequestPrintTitle(ByRef Title As String) Handles CtrlAutomatedFretboard1.RequestPrintTitle
        ' Prints under the current window title, which Update_SelectedScale sets to root and
        ' scale.
        Title = Me.Text
    End Sub
End Class
