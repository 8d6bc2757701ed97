' Chord generator form: the user picks a root note and a chord type, or builds a chord in the
' interval combo boxes, and the form shows the chord on a fretboard, lists its notes in a tooltip
' and can play it through MIDI. Each selection handler stores the root in SelectedNote or the
' chord in SelectedChordOBJ and then calls Update_SelectedChord, which redraws the title, combos,
' tooltip and fretboard from that state. Editing intervals builds an unnamed chord and sets
' ChordChanged, so the next chord-type selection offers to save it. Saving changes the shared
' ChordsCollection and broadcasts ChordList_Changed, which rebuilds the chord list and restores
' the selection by tag.
Imports selviZo.Settings
Imports selviZo.PrivateTypes

Public Class frmRefChords

#Region "Construction - Destruction - Load"

    Private Sub frmRefChords_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The instrument was wired to the shared Global_MidiObj in Load; it is freed here when the
        ' window closes.
        Midi.Free()
    End Sub
    Private Sub frmRefChords_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim i As Integer
        For i = 0 To 11
            ' Items are added in NotesEnum order, so a selected index from 0 to 11 is used
            ' directly as the note number in SelectedNote.
            ComboBox1.Items.Add(GetNoteCaption(CType(i, NotesEnum), AccidentalsEnum.Both))
        Next i

        Dim Ch As ChordClass
        Dim RetIndex As Integer
        For Each Ch In ChordsCollection
            ' Each item shows the translated name and keeps the untranslated "Name (Suffix)" as
            ' its tag, which later code parses back to a ChordsCollection key.
            RetIndex = ComboBox2.Items.Add(New StringObjClass(Ch.TranslatedName & " (" & Ch.Suffix & ")", Ch.Name & " (" & Ch.Suffix & ")"))
            ' The match ignores case; when several chords match, the last one stays selected.
            If LCase(Ch.Name) = LCase(DefaultChordName) Then ComboBox2.SelectedIndex = RetIndex
        Next

        Dim CBoxArr As New Util_ControlArrayClass(Panel1.Controls, "ComboIntervals")
        Dim j As Integer
        Dim wCombo As ComboBox
        For j = 0 To CBoxArr.UBound
            wCombo = CBoxArr.GetComboBox(j)
            ' "--" is always item 0 and means an empty slot; Update_SelectedChord and
            ' ComboBox_IntervalChange both rely on that exact string.
            wCombo.Items.Add("--")
            Dim Intv As IntervalClass
            For Each Intv In IntervalsCollection
                If Intv.Hide = False Then
                    wCombo.Items.Add(New StringObjClass(Intv.TranslatedName & " (" & Intv.TranslatedShortName & ")", Intv.Name & " (" & Intv.ShortName & ")"))
                End If
            Next
        Next
        ComboBox1.SelectedIndex = 0

        ' The MIDI object must be assigned before the fretboard receives the instrument, because
        ' clicks on fretboard items call Midi.NoteOn.
        Midi.MidiOBJ = Global_MidiObj
        CtrlAutomatedFretboard1.Midi = Midi
        CtrlAutomatedFretboard1.HandleMidiOBJ = True

        ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, so the handler is
        ' called directly to draw the chord chosen above. If no chord matched DefaultChordName,
        ' the selection is -1 and nothing is drawn.
        ' The saved default accidental is set first, so the first drawing already uses it.
        SelectedAccidental = AppSettings.Global.DefaultAccidental
        BtnAccidental.Text = AccidentalsTitle(SelectedAccidental)
        ComboBox2_SelectedIndexChanged(Nothing, Nothing)
        util_Class.SetSavedWindowsSize(Me)
    End Sub
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Designer sizes are in 96-DPI pixels, so the size limits are scaled to the current screen
        ' DPI.
        Me.MinimumSize = New Size(DPI.ScaleX(Me.MinimumSize.Width), DPI.ScaleY(Me.MinimumSize.Height))
        Me.MaximumSize = New Size(DPI.ScaleX(Me.MaximumSize.Width), DPI.ScaleY(Me.MaximumSize.Height))

        ' Every caption goes through MultiLNG_Class with an English fallback, keyed by form and
        ' control name.
        ToolTip1.SetToolTip(ComboBox2, MultiLNG_Class.GetCaption("frmRefChords.ToolTip1.Me.ComboBox2", "Chord type", "", "", "", ""))
        ToolTip1.SetToolTip(ComboBox1, MultiLNG_Class.GetCaption("frmRefChords.ToolTip1.Me.ComboBox1", "Note", "", "", "", ""))
        Label2.Text = MultiLNG_Class.GetCaption("frmRefChords.Label2.Text", "Intervals:", "", "", "", "")
        ToolTip1.SetToolTip(Button1, MultiLNG_Class.GetCaption("frmRefChords.ToolTip1.Me.Button1", "Save chord type (type the name inside the box on the left)", "", "", "", ""))
        BtnPlay.Text = MultiLNG_Class.GetCaption("frmRefChords.BtnPlay.Text", "Play", "", "", "", "")
        ToolTip1.SetToolTip(BtnPlay, MultiLNG_Class.GetCaption("frmRefChords.ToolTip1.Me.BtnPlay", "Play chord, using piano notes", "", "", "", ""))
        Button2.Text = MultiLNG_Class.GetCaption("frmRefChords.Button2.Text", "?", "", "", "", "")
        ToolTip1.SetToolTip(Button2, MultiLNG_Class.GetCaption("frmRefChords.ToolTip1.Me.Button2", "Help", "", "", "", ""))
        BtnAccidental.Text = MultiLNG_Class.GetCaption("frmRefChords.BtnAccidental.Text", "b/#", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmRefChords.Text", "Chord generator", "", "", "", "")
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Global_frmHelp.ShowTopic("Chord builder")
    End Sub

#End Region

#Region "Dynamic chords"
    'Priv essential vars
    Private Midi As New Instrument_midi_Class
    Private WithEvents MsgHandler As MessageClasses.MsgHandler = MessageClasses.MsgManager.CreateNewHandler()
    Private SelectedChordOBJ As ChordClass = Nothing
    ''' <summary>
    ''' Root note as an index from 0 to 11, in the order of ComboBox1.
    ''' </summary>
    Private SelectedNote As Integer
    ''' <summary>
    ''' Tag of the chosen chord type as "Name (Suffix)", used to find the chord and to restore the
    ''' selection after the list is rebuilt.
    ''' </summary>
    Private SelectedChord As String
    ''' <summary>
    ''' Set by an interval edit and cleared on chord-type selection or save; while it is set,
    ''' choosing a chord type first asks whether to save.
    ''' </summary>
    Private ChordChanged As Boolean = False
    ''' <summary>
    ''' Never reset, so fretboard item IDs stay unique across redraws.
    ''' </summary>
    Private IDCounter As Integer = 0

    Private PlayNotesCollection As New Collection
    Private Intervals_ToolTipVisible As Boolean
    Private SelectedAccidental As AccidentalsEnum = AccidentalsEnum.Both
    Private Sub ComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        ' Enter (character 13) commits typed text: it is compared without case against the note
        ' names. The handler is called directly because selecting from code does not raise
        ' SelectionChangeCommitted.
        If e.KeyChar = Chr(13) Then
            With Me.ComboBox1
                Dim wstring As String = LCase(.Text)
                Dim i As Integer
                For i = 0 To .Items.Count - 1
                    If LCase(.Items.Item(i).ToString) = wstring Then
                        .SelectedIndex = i
                        ComboBox1_SelectedIndexChanged(Nothing, Nothing)
                        Exit For
                    End If
                Next i
            End With
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectionChangeCommitted
        ' Nothing is drawn until both a root note and a chord type are selected.
        If Not ComboBox1.SelectedIndex = -1 And Not ComboBox2.SelectedIndex = -1 Then
            SelectedNote = ComboBox1.SelectedIndex
            Update_SelectedChord()
        End If
    End Sub

    ''' <summary>
    ''' Draws the given chord or, when none is passed, SelectedChordOBJ; it does nothing if both are
    ''' Nothing. Every selection, instrument, tuning and accidental change ends here.
    ''' </summary>
    Private Sub Update_SelectedChord(Optional ByVal ChordObj As ChordClass = Nothing)
        Dim Ch As ChordClass

        If ChordObj Is Nothing Then
            If SelectedChordOBJ Is Nothing Then
                Exit Sub
            Else
                Ch = SelectedChordOBJ
            End If
        Else
            Ch = ChordObj
        End If

        Dim Positions As Collection
        Dim AllFrets As Collection
        ' Positions receives the chord's frets to draw and AllFrets every fret, for the current
        ' instrument and tuning.
        GetChordPositions(CtrlAutomatedFretboard1.SelectedInstrumentID, CtrlAutomatedFretboard1.SelectedTuningID, Ch, SelectedNote, Positions, AllFrets, True)

        Dim ChordAccidental As AccidentalsEnum = AccidentalsEnum.Both
        ' With "Both" chosen, note captions keep both spellings; otherwise the chord decides which
        ' accidental suits this root and chord.
        If SelectedAccidental <> AccidentalsEnum.Both Then
            'Accidental chooser on, so we won't display "select b/#.."
            'We will read the selected accidental and the chord formation and show it on screen
            ChordAccidental = GetChordRecommendedAccidental(SelectedNote, Ch, SelectedAccidental)
        End If

        Me.Text = MultiLNG_Class.GetCaption("frmRefChords.Message7", "Chord Generator [", "", "", "", "") & GetNoteCaption(SelectedNote, ChordAccidental) & Ch.Suffix + "]"
        Dim TooltipText As String = GetNoteCaption(SelectedNote, ChordAccidental) & vbTab & MultiLNG_Class.GetCaption("frmRefChords.Message9", "Root", "", "", "", "") & vbCrLf

        Dim ChordIntvColl As Collection = Ch.GetIntervalsCollection(False)
        Dim i As Integer = 0
        Dim ComboUtil As New Util_ControlArrayClass(Panel1.Controls, "ComboIntervals")
        Dim Intv As IntervalClass
        Dim wCombo As Windows.Forms.ComboBox

        Dim FretObj As FretInfo_Class
        Dim ChordNoteItem As ctrlFretboard_Item_Class

        For Each Intv In ChordIntvColl
            ' Each note is root + HSteps, for example root 0 with HSteps 4 and 7 gives notes 4 and
            ' 7.
            TooltipText &= GetNoteCaption(SelectedNote + Intv.HSteps, ChordAccidental) & vbTab & Intv.TranslatedName & " (" & Intv.TranslatedShortName & ")" + vbCrLf

            wCombo = ComboUtil.GetComboBox(i)
            Dim j As Integer
            For j = 0 To wCombo.Items.Count - 1
                ' Combo items are matched by their display text, in the same format as the items
                ' built in Load.
                If wCombo.Items.Item(j).ToString() = Intv.TranslatedName & " (" & Intv.TranslatedShortName & ")" Then
                    wCombo.SelectedIndex = j
                    Exit For
                End If
            Next

            Format_IntervalCombo_text(wCombo)

            i += 1
            ' Once every combo holds an interval the loop stops, so further intervals appear in
            ' neither the combos nor the tooltip.
            If i > ComboUtil.UBound Then Exit For
        Next

        'Clear others
        For i = i To ComboUtil.UBound
            ' Reached only when the chord has fewer intervals than there are combos; the leftover
            ' slots are reset to "--".
            wCombo = ComboUtil.GetComboBox(i)
            wCombo.SelectedItem = "--"
        Next

        ' Both lists are emptied before refilling, so nothing from the previous chord stays on the
        ' fretboard.
        CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Clear()
        CtrlAutomatedFretboard1.CtrlFretboard1.FretObjList.Clear()

        'Add visible frets
        For Each FretObj In Positions
            ChordNoteItem = New ctrlFretboard_Item_Class
            ChordNoteItem.Clickable = True

            ' Frets holding the root are coloured as the root. Other frets get a tooltip built
            ' from Par1 by GetNumberWithSuffix, using the localized numbers mode.
            If FretObj.NoteN = SelectedNote Then 'Root
                ChordNoteItem.Colors = ctrlFretboard_Item_Colors.RootItemColor
                ChordNoteItem.ToolTip = MultiLNG_Class.GetCaption("frmRefChords.Message16", "Root", "", "", "", "")
            Else
                ChordNoteItem.Colors = ctrlFretboard_Item_Colors.DefaultItemColor
                ChordNoteItem.ToolTip = GetNumberWithSuffix(FretObj.Par1, MultiLNG_Class.GetCaption("frmRefChords.NumbersMode", "", "", "", "", ""))
            End If

            ChordNoteItem.DrawMode = ctrlFretboard_DrawMode_Enum.Circle
            ChordNoteItem.ID = IDCounter
            IDCounter += 1
            ChordNoteItem.Text = FretObj.GetFixedCaption(ChordAccidental)
            ChordNoteItem.FretObj = FretObj

            Me.CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Add(ChordNoteItem)
        Next

        'Add invisible frets
        For Each FretObj In AllFrets
            CtrlAutomatedFretboard1.CtrlFretboard1.FretObjList.Add(FretObj)
        Next


        ' Clearing first keeps the previous chord's text from staying on Label2.
        ToolTip2.RemoveAll()
        ToolTip2.ToolTipTitle = GetNoteCaption(SelectedNote, ChordAccidental) & Ch.Suffix
        ToolTip2.SetToolTip(Label2, TooltipText)

        CtrlAutomatedFretboard1.Refresh()
    End Sub

    ''' <summary>
    ''' Shows only the text inside the parentheses. For "Major third (M3)", "(" is at 13 and Mid(s,
    ''' 14, 16 - 14) gives "M3", so the closing parenthesis is dropped.
    ''' </summary>
    Private Sub Format_IntervalCombo_text(ByVal wCombo As Windows.Forms.ComboBox)
        Dim Index As Integer = InStr(wCombo.SelectedItem.ToString, "(")
        If Index > 0 Then
            Dim tmp As String = Mid(wCombo.SelectedItem.ToString, Index + 1, Len(wCombo.SelectedItem.ToString) - (Index + 1))
            wCombo.Text = tmp
        End If

    End Sub

    Private Sub CtrlAutomatedFretboard1_InstrumentChanged(ByVal NewInstrumentID As String) Handles CtrlAutomatedFretboard1.InstrumentChanged
        Update_SelectedChord()
    End Sub

    Private Sub CtrlAutomatedFretboard1_ItemClicked(ByVal item As ctrlFretboard_Item_Class) Handles CtrlAutomatedFretboard1.ItemClicked
        ' Clicking a fret plays just that note at velocity 127 on the fret's string.
        Midi.NoteOn(item.FretObj.MidiNoteN, 127, item.FretObj.StringN)
    End Sub

    ''' <summary>
    ''' Rebuilds the chord from all interval combos whenever one of them is committed, and marks the
    ''' chord as changed.
    ''' </summary>
    Private Sub ComboBox_IntervalChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox8.SelectionChangeCommitted, ComboBox7.SelectionChangeCommitted, ComboBox6.SelectionChangeCommitted, ComboBox5.SelectionChangeCommitted, ComboBox4.SelectionChangeCommitted, ComboBox4.SelectionChangeCommitted, ComboBox3.SelectionChangeCommitted
        ' Indexed by semitone count, from 0 to 25. Two combos with the same HSteps fill one slot,
        ' and the later combo wins.
        Dim AllIntervalsByHSteps(25) As IntervalClass
        ChordChanged = True

        Dim ComboUtil As New Util_ControlArrayClass(Panel1.Controls, "ComboIntervals")
        Dim i As Integer
        Dim wCombo As ComboBox, ComboText As String, IntevName As String, Intv As IntervalClass

        For i = 0 To ComboUtil.UBound
            wCombo = ComboUtil.GetComboBox(i)
            ComboText = wCombo.SelectedItem.ToString

            If ComboText <> "--" Then
                ComboText = CType(wCombo.SelectedItem, StringObjClass).Tag
                ' The tag "Name (Short)" loses " (Short)": InStr finds "(" and two characters are
                ' removed, leaving the key for IntervalsCollection.
                IntevName = Strings.Left(ComboText, InStr(ComboText, "(") - 2)

                If IntervalsCollection.Contains(IntevName) = True Then
                    Intv = CType(IntervalsCollection.Item(IntevName), IntervalClass)
                    AllIntervalsByHSteps(Intv.HSteps) = Intv

                    ' The text is written by Tmr_ComboText after this event ends, rather than here
                    ' while the combo is still committing its selection.
                    Tmr_ComboText_wCombo = wCombo
                    Tmr_ComboText_NewText = Intv.TranslatedShortName
                    Tmr_ComboText.Enabled = True

                End If
            End If
        Next

        Dim TempChordObj As New ChordClass
        TempChordObj.Name = "Temp Chord"
        TempChordObj.Suffix = ""
        Dim j As Integer
        ' Walking the slots in order writes the intervals sorted by semitones, for example "M3
        ' P5", with a trailing space that Trim removes.
        For j = 0 To 25
            If AllIntervalsByHSteps(j) IsNot Nothing Then
                TempChordObj.Intervals &= AllIntervalsByHSteps(j).ShortName & " "
            End If
        Next j
        TempChordObj.Intervals = Trim(TempChordObj.Intervals)

        ' The unnamed chord becomes the current one, so Play, Save and redraws use it.
        SelectedChordOBJ = TempChordObj
        Update_SelectedChord()
    End Sub
#End Region

#Region "Save dynamic chord"
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectionChangeCommitted
        If ComboBox2.SelectedIndex = -1 Then Exit Sub
        ' The tag is read before any save prompt, so the chord the user just picked is the one
        ' loaded afterwards.
        SelectedChord = CType(ComboBox2.SelectedItem, StringObjClass).Tag

        If ChordChanged = True Then
            If MsgBox(MultiLNG_Class.GetCaption("frmRefChords.Message22", "Chord formation changed. Save changes ?", "", "", "", ""), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.Yes Then
                ' The name box starts with the combo's current text.
                Dim NewR As String = InputBox(MultiLNG_Class.GetCaption("frmRefChords.Message23", "Chord name:", "", "", "", ""), MultiLNG_Class.GetCaption("frmRefChords.Message24", "Save chord", "", "", "", ""), Me.ComboBox2.Text)
                If NewR <> "" Then
                    SaveChord(NewR)
                End If
            End If
        End If

        ChordChanged = False

        Dim ChordName As String
        Try
            ' "Name (Suffix)" is cut before " (". With no " (" found, Left gets a negative length
            ' and throws, and the Catch leaves the current chord unchanged.
            ChordName = Strings.Left(SelectedChord, InStr(SelectedChord, " (") - 1)
            If ChordName = "" Then Exit Sub
            If ChordsCollection.Contains(ChordName) = False Then Exit Sub
        Catch
            Exit Sub
        End Try
        SelectedChordOBJ = CType(ChordsCollection.Item(ChordName), ChordClass)

        Update_SelectedChord()
    End Sub

    Private Sub CtrlAutomatedFretboard1_TuningChanged(ByVal NewTuningID As String) Handles CtrlAutomatedFretboard1.TuningChanged
        Update_SelectedChord()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Saves under the text typed into the chord-type box.
        SaveChord(ComboBox2.Text)
    End Sub

    Private Sub SaveChord(ByVal wName As String)
        Dim ChordName As String = Trim(wName)
        ' Element 0 holds the name and element 1 the suffix. Without "(" the suffix stays Nothing.
        Dim OKName(1) As String
        Dim StartFound As Integer = InStr(ChordName, "(")

        If StartFound > 0 Then
            OKName(0) = Trim(Strings.Left(ChordName, StartFound - 1))
            ' For "My chord (x9)", "(" is at 10, giving the name "My chord" and Mid(s, 11, 13 -
            ' 11) = "x9".
            OKName(1) = Trim(Mid(ChordName, StartFound + 1, Len(ChordName) - (StartFound + 1)))
        Else
            OKName(0) = ChordName
        End If

        If OKName(0) = "" Then Exit Sub

        Dim ChordOBJ As ChordClass
        For Each ChordOBJ In ChordsCollection
            ' A match on either the stored or the translated name counts, compared without case.
            If StrComp(ChordOBJ.Name, OKName(0), CompareMethod.Text) = 0 OrElse StrComp(ChordOBJ.TranslatedName, OKName(0), CompareMethod.Text) = 0 Then
                ' Chords flagged IsSafe are never overwritten.
                If ChordOBJ.IsSafe = True Then
                    MsgBox(MultiLNG_Class.GetCaption("frmRefChords.Message27", "This is a standard chord.", "", "", "", "") & vbCrLf & MultiLNG_Class.GetCaption("frmRefChords.Message28", "Please save using a different name", "", "", "", ""), MsgBoxStyle.Exclamation)
                    Exit Sub
                Else
                    If MsgBox(MultiLNG_Class.GetCaption("frmRefChords.Message29", "Overwrite: ", "", "", "", "") & ChordOBJ.Name & " ?", MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ' Removing during the For Each is followed at once by Exit For, so
                        ' iteration does not continue over the changed collection.
                        ChordsCollection.Remove(ChordOBJ.Name)
                        Exit For
                    Else
                        Exit Sub
                    End If
                End If
            End If
        Next

        Dim TempOBJ As New ChordClass
        TempOBJ.Name = OKName(0)
        TempOBJ.Suffix = OKName(1)
        TempOBJ.Intervals = SelectedChordOBJ.Intervals
        ' The name is also the collection key, which ChordName lookups in
        ' ComboBox2_SelectedIndexChanged depend on.
        ChordsCollection.Add(TempOBJ, TempOBJ.Name)
        ChordChanged = False
        ' The list rebuilt below then shows the saved chord as the selected one.
        SelectedChord = TempOBJ.Name & " (" & TempOBJ.Suffix & ")"

        ' Broadcast so that every handler, this form's included, rebuilds its chord list.
        MessageClasses.MsgManager.SendMessage(MessageClasses.Messages.ChordList_Changed)
    End Sub

    ''' <summary>
    ''' The list is rebuilt and the previous selection restored by tag, and Sorted orders it by display text.
    ''' </summary>
    Private Sub MsgHandler_MessageReceived(ByVal Msg As MessageClasses.Messages) Handles MsgHandler.MessageReceived
        Select Case Msg
            Case MessageClasses.Messages.ChordList_Changed
                ' The selection is set from code and so does not raise SelectionChangeCommitted:
                ' the fretboard is not redrawn and SelectedChordOBJ keeps its current chord.
                ComboBox2.Items.Clear()
                Dim Ch As ChordClass
                For Each Ch In ChordsCollection
                    ComboBox2.Items.Add(New StringObjClass(Ch.TranslatedName & " (" & Ch.Suffix & ")", Ch.Name & " (" & Ch.Suffix & ")"))
                Next
                Dim k As Integer
                For k = 0 To ComboBox2.Items.Count - 1
                    If CType(ComboBox2.Items.Item(k), StringObjClass).Tag = SelectedChord Then
                        ComboBox2.SelectedIndex = k
                        Exit For
                    End If
                Next k
        End Select
    End Sub
#End Region

#Region "Resize"

    Private Sub frmRefChords_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Layout is adjusted only in the Normal state. The fretboard fills the width less 10
        ' pixels and the height above Panel1, which stays at the bottom.
        If Me.WindowState = FormWindowState.Normal Then
            CtrlAutomatedFretboard1.Width = Me.ClientRectangle.Width - 10
            CtrlAutomatedFretboard1.Height = Me.ClientRectangle.Height - (CtrlAutomatedFretboard1.Top + Panel1.Height)
            Panel1.Top = Me.ClientRectangle.Height - Panel1.Height
        End If
    End Sub

    Private Sub frmRefChords_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ' Fretboard painting is switched to resize mode while the user drags.
        CtrlAutomatedFretboard1.CtrlFretboard1.Paint_ResizeMode = True
    End Sub

    Private Sub frmRefChords_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        CtrlAutomatedFretboard1.CtrlFretboard1.Paint_ResizeMode = False
        CtrlAutomatedFretboard1.Refresh()
        ' The final size is stored under the form name so that SetSavedWindowsSize restores it in
        ' Load.
        AppSettings.WindowsSize.SetWindowsSize(Me.Name, Me.Width, Me.Height)
    End Sub
#End Region

#Region "Additional features"

    Private Sub BtnAccidental_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAccidental.Click
        ' The current accidental is read back from the button caption, stepped to the next enum
        ' value, and wrapped to Sharp once the value passes 2.
        Dim CurrentAccidental As AccidentalsEnum = GetAccidentalFromName(BtnAccidental.Text)
        CurrentAccidental += 1
        If CurrentAccidental > 2 Then CurrentAccidental = AccidentalsEnum.Sharp

        SelectedAccidental = CurrentAccidental
        BtnAccidental.Text = AccidentalsTitle(SelectedAccidental)

        Update_SelectedChord()
    End Sub

    Private Sub BtnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPlay.Click
        If SelectedChordOBJ Is Nothing Then Exit Sub
        ' MIDI note 60 plus the root index, moved by the tuning's AddNote. For example, root 4
        ' gives 64, and intervals of 4 and 7 semitones add 68 and 71.
        Dim RootNode As Integer = SelectedNote + 60
        Dim ChordIntvColl As Collection = SelectedChordOBJ.GetIntervalsCollection(False)
        Dim TmpTun As Instrument_Tuning_Class = GetInstrumentTuning_ByID(CtrlAutomatedFretboard1.SelectedTuningID, CtrlAutomatedFretboard1.SelectedInstrumentID, False, False)
        If TmpTun IsNot Nothing Then
            RootNode += TmpTun.AddNote
        End If
        ' The root sounds first, then one note per interval, all at velocity 100 with string -1.
        Midi.NoteOn(RootNode, 100, -1)

        Dim Intv As IntervalClass
        For Each Intv In ChordIntvColl
            Midi.NoteOn(RootNode + Intv.HSteps, 100, -1)
        Next

    End Sub

    Private Sub frm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Away from 96 DPI, widening by one pixel raises Resize, so the layout is worked out again
        ' at the scaled size.
        If MainModule.DPI.GetDpiX() <> 96 Then
            Me.Width += 1
        End If
        Global_frmHelp.AutoShowTopic("Chord builder")
    End Sub
#End Region

    Private Sub CtrlAutomatedFretboard1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtrlAutomatedFretboard1.Load

    End Sub

    Private Sub CtrlAutomatedFretboard1_RequestPrintTitle(ByRef Title As String) Handles CtrlAutomatedFretboard1.RequestPrintTitle
        ' Printed fretboards get the form title, which Update_SelectedChord sets to the root and
        ' chord suffix.
        Title = Me.Text
    End Sub

    ''' <summary>
    ''' Combo and text queued by ComboBox_IntervalChange for Tmr_ComboText to apply.
    ''' </summary>
    Private Tmr_ComboText_wCombo As System.Windows.Forms.ComboBox
    Private Tmr_ComboText_NewText As String
    Private Sub Tmr_ComboText_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tmr_ComboText.Tick
        ' The text is applied once and the timer turns itself off.
        If Tmr_ComboText_wCombo IsNot Nothing Then
            Tmr_ComboText_wCombo.Text = Tmr_ComboText_NewText
            Me.Tmr_ComboText.Enabled = False
        End If
    End Sub
End Class
