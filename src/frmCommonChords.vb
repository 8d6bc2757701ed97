#Region "references"
Imports System.Drawing.Drawing2D
Imports selviZo.FixedChords
Imports selviZo.Settings
Imports selviZo.PrivateClasses
Imports selviZo.PrivateTypes

#End Region

Public Class frmCommonChords
#Region "Fields"
    Private ItemsList As New List(Of String)
    Private FilteredItemsList As New List(Of String)
    Private Midi As New Instrument_midi_Class
    Private Const Panel1_MaxItems As Integer = 12
    Private Const Panel1_DistanceBetweenItems As Integer = 4
    Private Panel1_AllowPaintEVENT As Boolean
    Private Debug_Counter1 As Integer

    Private VarRadioButtonsList As Util_ControlArrayClass 'radiobuttons in the chords variations panel
    'variables of current chord selected
    Private Tuning_AddNote As Integer 'used to shift notes, whenever tuning is made with something different than E4 as first string
    Private FixedChordsCol As FixedChords.ChordCollection_CLASS
    Private SelectedChordVariations As New List(Of FixedChord_Class)
    Private SelectedChordItem As String
    Private SelectedAccidental As AccidentalsEnum = AccidentalsEnum.Both
    Private ChordStringsNotes() As Integer

    'double buffering
    Private context As BufferedGraphicsContext
    Private grafx As BufferedGraphics

    Private WithEvents LinkLabels As util_LinkLabel

    Private WithEvents MsgHandler As MessageClasses.MsgHandler = MessageClasses.MsgManager.CreateNewHandler
#End Region

    Private Sub frmCommonChords_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'free resources
        Midi.Free()
    End Sub

    Private Sub frmCommonChords_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CtrlAutomatedFretboard1.Midi = Me.Midi
        ' The designer leaves HandleMidiOBJ False, so it is switched on here, after the fretboard
        ' is given this form's Midi object.
        CtrlAutomatedFretboard1.HandleMidiOBJ = True

        Me.VarRadioButtonsList = New Util_ControlArrayClass(Me.Panel3.Controls, "VarRadio")

        'set different view
        If AppSettings.FormsSettings.GetValue(Me, "ViewNotes", "") <> "" Then : Me.RB_Notes.Checked = True
        Else : Me.RB_Fingers.Checked = True : End If

        Me.SelectedAccidental = AppSettings.Global.DefaultAccidental
        Me.BtnAccidental.Text = NotesStuffModule.AccidentalsTitle(Me.SelectedAccidental)

        ' Called directly to fill the chord list for the instrument already selected.
        Me.CtrlAutomatedFretboard1_InstrumentChanged(CtrlAutomatedFretboard1.SelectedInstrumentID)

        util_Class.SetSavedWindowsSize(Me)

        'select first chord
        If ComboBox1.Items.Count > 0 Then ComboBox1.SelectedIndex = 0
    End Sub

    Private Sub CtrlAutomatedFretboard1_FretClicked(ByVal fret As FretInfo_Class) Handles CtrlAutomatedFretboard1.FretClicked
        'play the note
        Midi.NoteOn(fret.MidiNoteN, 100, -1)
    End Sub

    Private Sub CtrlAutomatedFretboard1_InstrumentChanged(ByVal NewInstrumentID As String) Handles CtrlAutomatedFretboard1.InstrumentChanged
        CtrlAutomatedFretboard1.CtrlFretboard1.BarreList.Clear()
        CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Clear()
        CtrlAutomatedFretboard1.CtrlFretboard1.FretObjList.Clear()
        ' Cleared so the play buttons do nothing until a new chord is drawn.
        ChordStringsNotes = Nothing

        Me.FillComboBox()
        ' Items.Clear left no selection, so setting index 0 raises SelectedIndexChanged and draws
        ' the first chord.
        If Me.ComboBox1.Items.Count > 0 Then ComboBox1.SelectedIndex = 0
    End Sub

    Private Sub CtrlAutomatedFretboard1_TuningChanged(ByVal NewTuningID As String) Handles CtrlAutomatedFretboard1.TuningChanged
        ' The handler ignores its ID argument and reads instrument and tuning from the control, so
        ' a tuning change rebuilds the list the same way.
        Me.CtrlAutomatedFretboard1_InstrumentChanged("")
    End Sub

    Private Sub FillComboBox()
        'fill the combobox choosing the tuning: Instruments could have different common chords for standard, drop-d tuning
        Dim AddNote As Integer
        Dim ChordsCol As FixedChords.ChordCollection_CLASS = Nothing
        Dim ColumnIndentation As Integer = 15

        'search a collection for the current instrument
        For Each c As FixedChords.ChordCollection_CLASS In NotesStuffModule.CommonChordsCollection
            ' The first collection that matches both instrument and tuning is used. AddNote as
            ' left by that call becomes Tuning_AddNote.
            If c.MatchesInstrument(CtrlAutomatedFretboard1.SelectedInstrumentID, CtrlAutomatedFretboard1.SelectedTuningID, AddNote) = True Then
                ChordsCol = c
                Exit For
            End If
        Next

        'save vars
        Me.Tuning_AddNote = AddNote
        Me.FixedChordsCol = ChordsCol

        ComboBox1.Items.Clear()
        ItemsList.Clear()

        If ChordsCol Is Nothing Then
            ComboBox1.Enabled = False
            ComboBox1.Text = MultiLNG_Class.GetCaption("frmCommonChords.Message3", "No chords found")
            Return
        End If

        ComboBox1.Enabled = True

        'add each closed chord only once (just the minimum formation, to use only one finger per beat row)
        'to cover overall chords, after add the open chords (assuming that such chords will start from C)
        Dim colKnownFormations As New Collection 'used to keep track of the chords added
        For Each c As FixedChord_Class In ChordsCol.ChordsList
            If c.OpenChord = False Then
                Dim ch As ChordClass = NotesStuffModule.GetChordObj_FromType(c.ChordType)
                ' Collection.Add throws on a duplicate key, so each chord name is added only once,
                ' however many barre forms it has.
                If colKnownFormations.Contains(ch.Name) = False Then colKnownFormations.Add(ch, ch.Name)
            End If
        Next

        'fill items with all chords
        For Each ch As ChordClass In NotesStuffModule.ChordsCollection
            ' Chord types with a barre form get all 12 roots, because the barre shape can be moved
            ' to any root.
            If colKnownFormations.Contains(ch.Name) Then 'could be first we add note items
                For x As Integer = 0 To 11
                    ' Only the first root of each chord type carries the "(name)" text. DrawItem
                    ' uses that "(" to give the row a yellow background and the bold right-aligned
                    ' name.
                    If x = 0 Then ComboBox1.Items.Add(NotesStuffModule.GetNoteCaption(CType(x, NotesEnum), AccidentalsEnum.Both) & ch.Suffix & Space(ColumnIndentation) & "(" & ch.TranslatedName & ")") Else ComboBox1.Items.Add(NotesStuffModule.GetNoteCaption(CType(x, NotesEnum), AccidentalsEnum.Both) & ch.Suffix)
                    ' Each ItemsList entry is "flatRoot;suffix;translatedName" followed by the
                    ' five names from Util_GetChordNames, so fields 3 to 7 hold the chord name for
                    ' accidental values 0 to 4. ItemsList must get exactly one entry for every
                    ' ComboBox1 item, in the same order, because SelectedIndexChanged and
                    ' ChordLabel_Click look one up by the other's index.
                    ItemsList.Add(NotesStuffModule.GetNoteCaption(CType(x, NotesEnum), AccidentalsEnum.Flat) & ";" & ch.Suffix & ";" & ch.TranslatedName & Util_GetChordNames(CType(x, NotesEnum), ch.Suffix))
                Next
            Else  'else chord forms has been added to array, but query to find the endless variations
                Dim OpenChordAdded As Boolean = True
                Dim colOpenChords As New List(Of FixedChord_Class) 'collection to keep current chord's open forms
                For Each c As FixedChord_Class In ChordsCol.ChordsList
                    If c.OpenChord = True AndAlso c.ChordType = ch.Suffix Then colOpenChords.Add(c)
                Next

                'add all notes to arrays and controls
                For x As Integer = 0 To 11
                    For Each c As FixedChord_Class In colOpenChords
                        Dim x2 As NotesEnum = NotesStuffModule.CNote(CInt(c.Note) + AddNote)
                        If CInt(x2) = x Then
                            ' OpenChordAdded marks the first listed item of this chord type, which
                            ' gets the "(name)" header.
                            If OpenChordAdded = True Then ComboBox1.Items.Add(NotesStuffModule.GetNoteCaption(x2, AccidentalsEnum.Both) & c.ChordType & Space(ColumnIndentation) & "(" & ch.TranslatedName & ")")
                            If OpenChordAdded = False Then ComboBox1.Items.Add(NotesStuffModule.GetNoteCaption(x2, AccidentalsEnum.Both) & c.ChordType)
                            ItemsList.Add(NotesStuffModule.GetNoteCaption(x2, AccidentalsEnum.Flat) & ";" & ch.Suffix & ";" & ch.TranslatedName & Util_GetChordNames(x2, ch.Suffix))

                            OpenChordAdded = False
                            Exit For
                        End If
                    Next
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns five ";name" fields, one per accidental value 0 to 4. Each field is the root written
    ''' with that accidental, followed by Suffix.
    ''' </summary>
    Private Function Util_GetChordNames(ByVal Note As NotesEnum, ByVal Suffix As String) As String
        Dim rv As String = ""
        For x As Integer = 0 To 4
            rv &= ";" & NotesStuffModule.GetNoteCaption(Note, CType(x, AccidentalsEnum)) & Suffix
        Next

        Return rv
    End Function

#Region "Panel1 (showing filtered items)"
    Private Sub FilterChords(ByVal Filter As String)
        Filter = Trim(LCase(Filter))
        FilteredItemsList.Clear()

        If ItemsList.Count > 0 AndAlso Filter <> "" Then
            Dim items() As String
            Dim count, ItemToSelect As Integer

            LinkLabels = New util_LinkLabel

            'prepare for filtering
            items = Split(Filter, " ") 'separate keywords
            count = 0

            'search for associated note
            Dim RequestedNote As NotesEnum = NotesEnum.None
            Dim RequestedNoteMode_ignore2nd As Boolean = False
            ' A single keyword that parses as a note switches to root matching. Items are kept
            ' only when their first field is that note, and the substring test is skipped, so "c"
            ' lists the C chords rather than every entry whose text contains c.
            If items.GetUpperBound(0) = 0 Then
                RequestedNote = NotesStuffModule.GetNote_FromString(items(0), True)
                If RequestedNote <> NotesEnum.None Then RequestedNoteMode_ignore2nd = True 'since any search for root can also contains suffix, ignore the second length
            End If

            ' Painting is blocked while the labels are rebuilt, and is re-enabled only when a list
            ' will be shown.
            Panel1_AllowPaintEVENT = False
            Panel1.Visible = False
            ' Removed from the end so the remaining indexes stay valid.
            For x As Integer = Panel1.Controls.Count - 1 To 0 Step -1
                Dim oldCtl As Control = Panel1.Controls(x)
                Panel1.Controls.RemoveAt(x)
                RemoveHandler oldCtl.Click, AddressOf Me.ChordLabel_Click
                oldCtl.Dispose()
            Next

            'seek for any possible matches
            For x As Integer = 0 To ItemsList.Count - 1
                Dim item As String = LCase(ItemsList(x)) 'should be partial match, as we don´t know the accidental first
                Dim allmatch As Boolean = True
                ' Every keyword must be found (AND), matched against the lowercased whole entry
                ' including all name variants.
                For Each key As String In items
                    If key <> "" AndAlso key <> ";" Then 'when searching for midchord, ex: "Maj 7;13", the ";" is removed, but a 2nd item is empty
                        'When user typed 3 we must search just for the first item since (7 ; 13) would match too
                        If RequestedNoteMode_ignore2nd = True Then
                            Dim i As Integer = InStr(item, ";")
                            If i > 0 AndAlso RequestedNote = NotesStuffModule.GetNote_FromString(Strings.Left(item, i - 1), False) Then
                                Continue For
                            Else
                                allmatch = False : Exit For
                            End If
                        End If

                        'search for string in any other case
                        If item.Contains(key) = False Then allmatch = False : Exit For
                    End If
                Next

                If allmatch = True Then
                    FilteredItemsList.Add(ItemsList(x))
                    ' All matches go into FilteredItemsList, but only the first Panel1_MaxItems
                    ' (12) get a label.
                    If count < Panel1_MaxItems Then
                        'create control only if there are not too many items
                        Dim c() As String = Split(ItemsList(x), ";") 'separate results to get what is required
                        Dim l As New Label
                        l.Font = LabelTemplate.Font
                        ItemToSelect = x
                        ' Each label sits one label height plus 4 pixels below the previous one,
                        ' and Panel1.Height below uses the same sum. Example: with 17-pixel labels
                        ' the third label is at 2 * 21 = 42.
                        l.Top = count * LabelTemplate.Height + count * Panel1_DistanceBetweenItems
                        ' Field 5 is the name built with accidental value 2.
                        l.Text = c(5) 'ex: SiM 7, shown in panel1
                        l.Left = 4
                        l.Tag = ItemsList(x) 'ex: SiM 7;BM7
                        l.Visible = True
                        Panel1.Controls.Add(l)
                        LinkLabels.AddLabel(l, True, True)
                        AddHandler l.Click, AddressOf Me.ChordLabel_Click

                        count += 1
                    End If
                End If
            Next

            ' count is 1 only when exactly one entry matched, because the label cap is 12, so that
            ' entry is selected straight away.
            If count = 1 Then
                Panel1.Visible = False
                Timer_ShowPanel1.Enabled = False
                ComboBox1.SelectedIndex = ItemToSelect
                Return 'if there is only a result, then automatically select it. Do not redraw anything
            ElseIf count <> 0 Then
                Panel1.Height = count * LabelTemplate.Height + count * Panel1_DistanceBetweenItems
                Panel1_AllowPaintEVENT = True
                ' Disabling then enabling restarts the 200 ms interval, so the panel appears only
                ' once typing pauses.
                Timer_ShowPanel1.Enabled = False : Timer_ShowPanel1.Enabled = True 'repaint only when needed
                Return
            End If
        End If

        Panel1.Visible = False
        Timer_ShowPanel1.Enabled = False
    End Sub
#End Region

    Private Sub comboBox1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboBox1.DrawItem
        'format root name in bold
        Dim RootOnly As String
        Dim rtFont As Font = Me.ComboBox1.Font
        Dim rtBrush As Brush = Brushes.Black
        Dim found As Integer

        Dim s As String = ComboBox1.Items(e.Index)
        found = InStr(s, "(")

        'give alternate background to (known as) chords
        If found > 0 Then
            Using bgBrush As New SolidBrush(Color.LightYellow)
                e.Graphics.FillRectangle(bgBrush, e.Bounds)
            End Using
        Else
            Using bgBrush As New SolidBrush(Color.FromName("Window"))
                e.Graphics.FillRectangle(bgBrush, e.Bounds)
            End Using
        End If

        If (e.State And DrawItemState.Selected) <> 0 Then
            'GradientBrush
            Dim gradBrush As New LinearGradientBrush(New Point(0, 0), New Point(0, e.Bounds.Height), Color.FromName("Window"), Color.DodgerBlue)
            e.Graphics.FillRectangle(gradBrush, e.Bounds)
            gradBrush.Dispose()
        End If

        ' Text before "(" is drawn at the left in the regular font. The "(name)" part is measured
        ' in bold and drawn flush with the right edge.
        If found > 0 Then
            RootOnly = Strings.Left(s, found - 1)
            Dim BoldFont As New Font(ComboBox1.Font, FontStyle.Bold)
            Dim StrBounds As SizeF = e.Graphics.MeasureString(Strings.Right(s, Len(s) - found + 1), BoldFont)

            e.Graphics.DrawString(RootOnly, rtFont, rtBrush, e.Bounds.Left, e.Bounds.Top)
            e.Graphics.DrawString(Strings.Right(s, Len(s) - found + 1), BoldFont, rtBrush, e.Bounds.Width - StrBounds.Width, e.Bounds.Top)
            BoldFont.Dispose()
        Else
            'for chords without root note
            e.Graphics.DrawString(s, rtFont, rtBrush, e.Bounds)
        End If
    End Sub

    Private Sub ShowChord(ByVal ChordItem As String)
        'ChordItem format: Notename;suffix
        If ChordItem = "" Then Exit Sub

        Dim chord() As String = Split(ChordItem, ";")
        Dim ChSuffix As String = chord(1)
        Dim ChRootIn_Actual As NotesEnum
        Dim OpenChordsFound As Integer

        ChRootIn_Actual = NotesStuffModule.GetNote_FromString(chord(0), False)

        'now search for all variations of this chord in this instrument
        SelectedChordVariations.Clear()
        ChordStringsNotes = Nothing
        ' Field 3 + SelectedAccidental picks the chord name for the current accidental. This only
        ' holds while SelectedAccidental stays within 0 to 4, the range Util_GetChordNames fills.
        Me.Text = MultiLNG_Class.GetCaption("frmCommonChords.Message20", "%1 chord", chord(3 + Me.SelectedAccidental))

        If FixedChordsCol IsNot Nothing Then
            ' SelectedChordItem is stored only when a collection exists, and UpdateChordFormation
            ' draws nothing while it is empty.
            Me.SelectedChordItem = ChordItem

            OpenChordsFound = 0
            'search for all variations
            For Each ch As FixedChord_Class In FixedChordsCol.ChordsList
                If ch.OpenChord Then
                    If NotesStuffModule.CNote(CInt(ch.Note) + Tuning_AddNote) = ChRootIn_Actual And ch.ChordType = ChSuffix Then
                        'if open chord has the root note as already calculated, then add it at the beginning
                        SelectedChordVariations.Insert(0, ch)
                        OpenChordsFound += 1
                    End If
                Else
                    'search for barre chords
                    If ch.ChordType = ChSuffix Then
                        SelectedChordVariations.Add(ch)
                    End If
                End If
            Next

            ' Clamped to the last radio button index, so at most eight variations are offered and
            ' any extra ones get no button.
            Dim ItemsFound As Integer = util_Class.FixBound(SelectedChordVariations.Count - 1, 0, VarRadioButtonsList.UBound)
            Dim BarreChordsFound As Integer = 0
            Dim variation As FixedChord_Class

            'fill controls
            For x As Integer = 0 To ItemsFound
                Dim radio, RadioPrevious As RadioButton
                radio = VarRadioButtonsList.GetRadioButton(x)
                variation = SelectedChordVariations(x)

                If variation.OpenChord = True Then
                    If OpenChordsFound > 1 Then radio.Text = MultiLNG_Class.GetCaption("frmCommonChords.Message21", "Open Form ") & CStr(x + 1)
                    If OpenChordsFound = 1 Then radio.Text = MultiLNG_Class.GetCaption("frmCommonChords.Message22", "Open Form")
                Else
                    BarreChordsFound += 1
                    If variation.Note <> NotesEnum.None Then radio.Text = MultiLNG_Class.GetCaption("frmCommonChords.Message23", "Barre (") & NotesStuffModule.GetNoteCaption(variation.Note, AccidentalsEnum.Flat) & ")"
                    If variation.Note = NotesEnum.None Then radio.Text = MultiLNG_Class.GetCaption("frmCommonChords.Message25", "Barre")
                End If

                If x > 0 Then
                    RadioPrevious = VarRadioButtonsList.GetRadioButton(x - 1)
                    radio.Left = RadioPrevious.Left + RadioPrevious.Width + 8 'add some space
                End If

                radio.Top = RadioButton1.Top

                radio.Visible = True
            Next

            'hide not used anymore
            For x As Integer = ItemsFound + 1 To VarRadioButtonsList.UBound
                VarRadioButtonsList.GetRadioButton(x).Visible = False
            Next

            VarRadioButtonsList.GetRadioButton(0).Checked = True
            Me.RadioButton1.Checked = True
            ' Setting Checked from code does not raise Click, and Click is the only event
            ' UpdateChordFormation handles. So the first variation is drawn by calling it
            ' directly.
            Me.UpdateChordFormation(Me.RadioButton1, Nothing)
        Else
            'hide anything if no variation has been found
            For x As Integer = 0 To VarRadioButtonsList.UBound
                VarRadioButtonsList.GetButton(x).Visible = False
            Next
            CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Clear()
            CtrlAutomatedFretboard1.Invalidate()
        End If
    End Sub

#Region "Panel1 painting, resize"
    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

        If Panel1_AllowPaintEVENT = True Then
            If grafx Is Nothing = False Then
                DrawPanel1(grafx.Graphics)
                grafx.Render(e.Graphics)
            End If
        End If
    End Sub

    Private Sub DrawPanel1(ByVal Graphics As Graphics)
        Dim myBrush As New LinearGradientBrush(New Point(0, 0), New Point(0, Panel1.Height), Color.White, Color.LightYellow)
        Graphics.FillRectangle(myBrush, 0, 0, Panel1.Width, Panel1.Height)
        Graphics.DrawRectangle(Pens.DodgerBlue, 0, 0, Panel1.Width - 1, Panel1.Height - 1)
    End Sub

    ''' <summary>
    ''' The buffer is reallocated at Panel1's current size on every resize, so the background covers
    ''' the whole panel. Until the first resize grafx is Nothing and Paint draws nothing.
    ''' </summary>
    Private Sub util_CreateGraphicsBuffer()
        context = BufferedGraphicsManager.Current
        If grafx IsNot Nothing Then grafx.Dispose()
        Using panelGraphics As Graphics = Me.Panel1.CreateGraphics()
            grafx = context.Allocate(panelGraphics, New Rectangle(0, 0, Panel1.Width, Panel1.Height))
        End Using
    End Sub

    Private Sub Panel1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.Resize
        util_CreateGraphicsBuffer()
    End Sub

    Private Sub Timer_ShowPanel1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_ShowPanel1.Tick
        Timer_ShowPanel1.Enabled = False
        Panel1.Visible = True
    End Sub
#End Region

    Private Sub ComboBox1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectionChangeCommitted
        'when user confirm a selection, then hide the panel1 
        Panel1.Visible = False
        Timer_ShowPanel1.Enabled = False
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If ItemsList.Count > 0 And ComboBox1.SelectedIndex >= 0 Then
            ShowChord(ItemsList(ComboBox1.SelectedIndex))
        End If
    End Sub

    Private Sub ComboBox1_TextUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.TextUpdate
        'filtering can be done by searching ignoring sharp/flats, or for data saved into arrays
        'find filtering options, then launch it
        Dim SelStart As Integer = ComboBox1.SelectionStart

        FilterChords(ComboBox1.Text)

        ' FilterChords may change the text by selecting a single match. Restoring SelectionStart
        ' keeps the caret where the user was typing.
        ComboBox1.SelectionStart = SelStart
    End Sub

    Private Sub ComboBox1_Format(ByVal sender As Object, ByVal e As System.Windows.Forms.ListControlConvertEventArgs) Handles ComboBox1.Format
        'when user selects a value (after sorting) this routine ensure that the value is then exported using only the chord name value (ex:ACv form, ex: G7x form)
        Dim s As String = e.Value
        ' Only the text before the first space is shown in the edit box, so a header entry shows
        ' just its chord name without the padded "(name)".
        Dim i As Integer = InStr(s, " ")
        If i > 0 Then e.Value = Strings.Left(s, i - 1) 'format value
    End Sub

    Private Sub CtrlAutomatedFretboard1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtrlAutomatedFretboard1.Load
        'nothing to do at the moment
    End Sub

#Region "Showing chord forms"
    Private Sub UpdateChordFormation(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton8.Click, RadioButton7.Click, RadioButton6.Click, RadioButton5.Click, RadioButton4.Click, RadioButton3.Click, RadioButton2.Click, RadioButton1.Click
        'start calculating positions of each note on fretboard
        Me.ChordStringsNotes = Nothing

        'if not yet selected a chord, do not show anything
        If Me.SelectedChordItem = "" Then Exit Sub

        Dim radio As RadioButton = CType(sender, RadioButton)
        Dim radioTag As Util_TagSplitter = New Util_TagSplitter(CStr(radio.Tag), ":", -1)
        ' The number after the colon in the radio Tag ("VarRadio: 3" gives 3) is the index into
        ' SelectedChordVariations. The tags must run 0 to 7 in the same order as GetRadioButton.
        Dim cvN As Integer = CInt(radioTag.Par2)

        Dim ins As Instrument_Tuning_Class = NotesStuffModule.GetInstrumentTuning_ByID(CtrlAutomatedFretboard1.SelectedTuningID, CtrlAutomatedFretboard1.SelectedInstrumentID, True, False)
        Dim InstrObj As Instrument_Class = NotesStuffModule.GetInstrument_ByID(CtrlAutomatedFretboard1.SelectedInstrumentID, False)
        If ins Is Nothing = True Or InstrObj Is Nothing = True Then Exit Sub
        Dim InstrumentStringsN As Integer = InstrObj.TotalStringsN
        Dim ch As FixedChord_Class = SelectedChordVariations(cvN)
        Dim chord As ChordClass = GetChordObj_FromType(ch.ChordType)

        'clear fretboard
        CtrlAutomatedFretboard1.CtrlFretboard1.BarreList.Clear()
        CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Clear()
        CtrlAutomatedFretboard1.CtrlFretboard1.FretObjList.Clear()
        ' ReDim with upper bound InstrumentStringsN gives InstrumentStringsN + 1 slots, 0 to
        ' InstrumentStringsN.
        ReDim ChordStringsNotes(InstrumentStringsN)
        Array.Clear(ChordStringsNotes, 0, InstrumentStringsN + 1)

        'then place position on string and fret from root note
        Dim InitialFret As Integer
        Dim StartBarActualString, EndBarActualString As Integer
        Dim FretN, StringN As Integer
        Dim ChRootInC As NotesEnum

        If ch.OpenChord = True Then
            InitialFret = 0
            ChRootInC = ch.Note
        Else
            Dim arr As Util_TagSplitter = New Util_TagSplitter(Me.SelectedChordItem, ";", -1)
            Dim ChRootIn_Actual As NotesEnum
            ChRootIn_Actual = ins.GetNoteAtFret(ch.Root_StringN, ch.Root_FretN)
            ChRootInC = NotesStuffModule.GetNote_FromString(arr.Par1, False) 'this is C based, and will be adjusted later
            ' Barre shapes are stored at one fixed position, and InitialFret is how many frets to
            ' slide the shape up. Example: if the shape's root string and fret give A and the
            ' chosen chord is C, the ascending distance is 3, so every fret of the shape moves up
            ' 3.
            InitialFret = NotesStuffModule.GetNotesDistance(ChRootIn_Actual, ChRootInC, IntervalTypeENUM.Ascending)
            If InitialFret > Panel1_MaxItems Then InitialFret -= Panel1_MaxItems

            'draw barres
again:
            StartBarActualString = -1
            ' The first numeric character sets the barre fret and starting string, and the last
            ' numeric character sets the ending string. Non-numeric characters in between do not
            ' split the barre.
            For x As Integer = 1 To InstrumentStringsN
                Dim c As String = Mid(ch.BarreStr, x, 1)
                If IsNumeric(c) Then
                    If StartBarActualString = -1 Then
                        FretN = CInt(c) + InitialFret
                        StartBarActualString = x
                    End If
                    EndBarActualString = x
                End If
            Next

            If StartBarActualString <> -1 Then
                'Add barre to be drawn
                Dim Barr As ctrlFretboard_Barre_Class = New ctrlFretboard_Barre_Class
                Barr.Clickable = True
                Barr.Colors = ctrlFretboard_Item_Colors.BarreBarColor
                ' Characters in BarreStr and FretStr run opposite to string numbers: character 1
                ' is string InstrumentStringsN. On 6 strings, character 1 maps to string 6 and
                ' character 6 to string 1.
                Barr.StartString = InstrumentStringsN + 1 - StartBarActualString
                Barr.EndString = InstrumentStringsN + 1 - EndBarActualString
                Barr.FretN = FretN
                If RB_Fingers.Checked = True Then Barr.Text = "1"
                CtrlAutomatedFretboard1.CtrlFretboard1.BarreList.Add(Barr)
            End If
        End If

        'draw just the base item ignoring fingers position
        Dim CharFactor As Integer = 2
        Dim cicles As Integer = InstrumentStringsN * 2

        ' When FretStr has one character per string, it is read one character per string.
        ' Otherwise two characters are read per string.
        If ch.FretStr.Length = InstrumentStringsN Then
            CharFactor = 1
            cicles = InstrumentStringsN
        End If

        For x As Integer = 1 To cicles Step CharFactor
            Dim DatumStr, FingerStr As String
            Dim ReadyToDraw As Boolean
            Dim ItemColor As ctrlFretboard_Item_Color_Class

            ItemColor = ctrlFretboard_Item_Colors.DefaultItemColor
            DatumStr = Mid(ch.FretStr, x, CharFactor)
            ReadyToDraw = False

            'check if a barre is required cursor
            If IsNumeric(DatumStr) = False And ch.OpenChord = False Then
                DatumStr = Mid(ch.BarreStr, (x + CharFactor - 1) \ CharFactor, 1) 'then draw a barre at current position
                ' A non-numeric fret on a barre form means the string is held by the barre, so its
                ' fret comes from BarreStr. In fingers view it is stored as a plain fret object
                ' under the barre; in notes view it is drawn as an item so its name shows.
                ItemColor = ctrlFretboard_Item_Colors.BarreItemColor
                'draw the barre just when no extra note must be precised
                If RB_Notes.Checked = False Then ReadyToDraw = True
            End If

            'based on string use fret value to calculate where to draw
            If IsNumeric(DatumStr) = True Then
                'draw item
                FretN = CInt(DatumStr) + InitialFret 'string+fret to draw
                StringN = InstrumentStringsN + 1 - (x + CharFactor - 1) \ CharFactor
                Dim Fret As New FretInfo_Class
                FingerStr = Mid(ch.FingerStr, (x + CharFactor - 1) \ CharFactor, 1) 'to save finger used

                'move up by 12 frets and start again if the fret is below zero
                If FretN < 0 Then InitialFret += Panel1_MaxItems : GoTo again

                'save fret object
                Fret.FretN = FretN
                Fret.StringN = StringN
                Fret.MidiNoteN = ins.StringTuning(StringN) + ins.AddNote + Fret.FretN 'MidiNote, tuning included
                ' NoteN is taken from the pitch without ins.AddNote, so it is compared in the same
                ' terms as ChRootInC.
                Fret.NoteN = NotesStuffModule.GetNote_FromMidiNote(Fret.MidiNoteN - ins.AddNote)
                ' Index InstrumentStringsN - x equals StringN - 1, so slot 0 holds string 1. The
                ' extra last slot and every string not played stay 0, which BtnPlay skips.
                ChordStringsNotes(InstrumentStringsN - (x + CharFactor - 1) \ CharFactor) = Fret.MidiNoteN

                'real drawing
                Dim item As New ctrlFretboard_Item_Class
                item.FretObj = Fret
                item.Clickable = True
                item.DrawMode = ctrlFretboard_DrawMode_Enum.Circle
                item.Colors = ItemColor

                ' In notes view no name is put in the tooltip, so it carries only the role
                ' appended below.
                If RB_Notes.Checked = False Then item.ToolTip = GetNoteCaption(Fret.NoteN, Me.SelectedAccidental)

                If Fret.NoteN = ChRootInC Then
                    item.ToolTip &= MultiLNG_Class.GetCaption("frmCommonChords.Message29", " (Root)")
                Else
                    'find current note name/role and add it to tooltip too
                    For Each i As IntervalClass In chord.GetIntervalsCollection(False)
                        ' A note's role is the interval whose half-step count equals the ascending
                        ' distance from the root. Example: a note 7 half steps above the root
                        ' picks the interval with HSteps 7.
                        If CInt(i.HSteps) = GetNotesDistance(ChRootInC, Fret.NoteN, IntervalTypeENUM.Ascending) Then
                            item.ToolTip &= " (" & i.Name & ")"
                            Exit For
                        End If
                    Next
                End If

                If RB_Fingers.Checked = True Then
                    ' Fingers marked "x", or any other non-number, leave the item without text.
                    If FingerStr <> "x" AndAlso IsNumeric(FingerStr) Then item.Text = FingerStr
                Else : item.Text = GetNoteCaption(Fret.NoteN, Me.SelectedAccidental) : End If

                'if barre in follow then draw an indipendent fret for each string, instead of a different item
                If ReadyToDraw = True Then CtrlAutomatedFretboard1.CtrlFretboard1.FretObjList.Add(Fret) _
                Else CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Add(item)
            End If
        Next

        CtrlAutomatedFretboard1.CtrlFretboard1.CenterView(True)
    End Sub
#End Region

    Private Sub CtrlAutomatedFretboard1_ItemClicked(ByVal item As ctrlFretboard_Item_Class) Handles CtrlAutomatedFretboard1.ItemClicked
        'play the note
        Midi.NoteOn(item.FretObj.MidiNoteN, 100, -1)
    End Sub

    Private Sub RB_Fingers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Fingers.Click, RB_Notes.Click
        'Save user perferences... and update the screen to id tooltip of names were just added
        If RB_Fingers.Checked = True Then
            AppSettings.FormsSettings.SetValue(Me, "ViewNotes", "")
        Else
            AppSettings.FormsSettings.SetValue(Me, "ViewNotes", "True")
        End If

        Me.Update_SelectedChord()
    End Sub

    Private Sub BtnAccidental_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAccidental.Click
        Dim accidental As AccidentalsEnum = GetAccidentalFromName(BtnAccidental.Text)

        accidental = accidental + 1
        ' The accidental is read back from the button caption and stepped by one. It wraps to
        ' Sharp once it passes 2.
        If CInt(accidental) > 2 Then accidental = AccidentalsEnum.Sharp

        Me.SelectedAccidental = accidental
        Me.BtnAccidental.Text = AccidentalsTitle(accidental)

        Me.Update_SelectedChord()
    End Sub

    Private Sub Update_SelectedChord()
        'update the chord currently displayed
        For x As Integer = VarRadioButtonsList.LBound To VarRadioButtonsList.UBound
            Dim radio As RadioButton = Me.VarRadioButtonsList.GetRadioButton(x)
            ' Redraws with the checked, visible variation. Nothing is redrawn if none is checked.
            If radio.Checked = True And radio.Visible = True Then Me.UpdateChordFormation(Me.VarRadioButtonsList.GetRadioButton(x), Nothing) : Exit For
        Next
    End Sub

    Private Sub frmCommonChords_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        CtrlAutomatedFretboard1.Width = Me.ClientRectangle.Width - CtrlAutomatedFretboard1.Left - 2
        ' The 21 is Panel3's height, the radio strip docked at the bottom.
        CtrlAutomatedFretboard1.Height = Me.ClientRectangle.Height - 21 - CtrlAutomatedFretboard1.Top
    End Sub

    Private Sub frmCommonChords_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ' Resize mode stays on while dragging. ResizeEnd turns it off, refreshes for a full
        ' redraw, and only then saves the size.
        CtrlAutomatedFretboard1.CtrlFretboard1.Paint_ResizeMode = True
    End Sub

    Private Sub frmCommonChords_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        CtrlAutomatedFretboard1.CtrlFretboard1.Paint_ResizeMode = False
        CtrlAutomatedFretboard1.Refresh()

        'save new size
        AppSettings.WindowsSize.SetWindowsSize(Me.Name, Me.Width, Me.Height)
    End Sub

    Private Sub ChordLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l As Label = CType(sender, Label)
        ' Tag holds the full ItemsList entry, so it is found by exact comparison, and the first
        ' equal entry wins.
        If l.Tag <> "" Then
            For x As Integer = 0 To ItemsList.Count - 1
                If ItemsList.Item(x) = l.Tag Then ComboBox1.SelectedIndex = x : Exit For
            Next

            Panel1.Visible = False
            Timer_ShowPanel1.Enabled = False
        End If
    End Sub

    Private Sub BtnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPlayDOWN.Click, BtnPlayUP.Click
        ' The static flag stops a second click from starting another playback. DoEvents inside the
        ' loop lets click handlers run while notes are still playing.
        Static Stk_Busy As Boolean

        Dim PlayUp As Boolean = True
        If CType(sender, Button).Name = "BtnPlayDOWN" Then PlayUp = False

        If Stk_Busy = True Then Exit Sub

        If ChordStringsNotes Is Nothing = False Then
            Stk_Busy = True

            Dim i As Integer
            If PlayUp = True Then
                ' Up starts at the highest index (the string InstrumentStringsN side) and walks
                ' down to index 0, string 1. Down goes the other way.
                i = ChordStringsNotes.GetUpperBound(0)
            Else : i = 0 : End If

            Dim StkScrollTimer_PlayStep As Integer = 0 'current steps speed to handle midi notes stop events

            'starts scrolling
            Do While ChordStringsNotes Is Nothing = False
                If i >= 0 Then
                    ' One note every 50 ms. StkScrollTimer_PlayStep starts at 0, so the first note
                    ' plays on the first pass.
                    If System.Environment.TickCount - StkScrollTimer_PlayStep > 50 Then
                        'play notes if higher than zero
                        If ChordStringsNotes(i) > 10 Then Midi.NoteOn(ChordStringsNotes(i), 100, -1)

                        StkScrollTimer_PlayStep = System.Environment.TickCount
                        If PlayUp = True Then
                            i -= 1 : If i < 0 Then Exit Do
                        Else
                            i += 1 : If i > ChordStringsNotes.GetUpperBound(0) Then Exit Do
                        End If
                    End If
                End If

                System.Windows.Forms.Application.DoEvents()
                ' Sleep keeps the wait loop from spinning the CPU between 50 ms steps.
                System.Threading.Thread.Sleep(10)
            Loop

            Stk_Busy = False
        End If

    End Sub

    'form position/size
    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If DPI.GetDpiX <> 96 Then Me.Width += 1 'not sure why it does not size correctly. Sometimes it need extra pixels
        Global_frmHelp.AutoShowTopic("Common chords")
    End Sub

    Public Sub New()
        InitializeComponent()
        ' The designer's minimum and maximum sizes are scaled for DPI after InitializeComponent
        ' has applied them.
        Me.MinimumSize = New Size(DPI.ScaleX(CType(Me.MinimumSize, Size).Width), DPI.ScaleY(CType(Me.MinimumSize, Size).Height))
        Me.MaximumSize = New Size(DPI.ScaleX(CType(Me.MaximumSize, Size).Width), DPI.ScaleY(CType(Me.MaximumSize, Size).Height))

        'set multilanguage values
        ComboBox1.Text = MultiLNG_Class.GetCaption("frmCommonChords.ComboBox1.Text", "Chord search... (type for fast search)")
        Me.ToolTip1.SetToolTip(Me.ComboBox1, MultiLNG_Class.GetCaption("frmCommonChords.ToolTip1.Me.ComboBox1", "Type the chord you want to view, or browse the list"))
        Me.ToolTip1.SetToolTip(Me.BtnPlayDOWN, MultiLNG_Class.GetCaption("frmCommonChords.ToolTip1.Me.BtnPlayDOWN", "Play chord"))
        Me.ToolTip1.SetToolTip(Me.BtnPlayUP, MultiLNG_Class.GetCaption("frmCommonChords.ToolTip1.Me.BtnPlayUP", "Play chord"))
        LabelTemplate.Text = MultiLNG_Class.GetCaption("frmCommonChords.LabelTemplate.Text", "Am  (minor chord)")
        RB_Notes.Text = MultiLNG_Class.GetCaption("frmCommonChords.RB_Notes.Text", "Notes")
        RB_Fingers.Text = MultiLNG_Class.GetCaption("frmCommonChords.RB_Fingers.Text", "Fingers")
        Label1.Text = MultiLNG_Class.GetCaption("frmCommonChords.Label1.Text", "View:")
        Label2.Text = MultiLNG_Class.GetCaption("frmCommonChords.Label2.Text", "Play:")
        Button1.Text = MultiLNG_Class.GetCaption("frmCommonChords.Button1.Text", "?")
        Me.Text = MultiLNG_Class.GetCaption("frmCommonChords.Text", "Common chords")

        'bring button with play attachment
        Label2.Left = BtnPlayUP.Left - Label2.Width - DPI.ScaleX(4)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Global_frmHelp.ShowTopic("Common Chords")
    End Sub

    Private Sub CtrlAutomatedFretboard1_RequestPrintTitle(ByRef Title As String) Handles CtrlAutomatedFretboard1.RequestPrintTitle
        Title = Me.Text
    End Sub
End Class
