' Edits the band's chord list (EventList) from the large and small list views. It keeps an
' undo/redo history of whole-list snapshots and manages the drum pattern files and the pattern
' editor linked to one chord. A chord edit such as delete, move or resize pushes a snapshot
' through AddUNDO before changing the list. It then recomputes start beats with
' Reset_EventsStartTime, refreshes both views with Process_ListChange, and calls
' util_UpdatePlayerProject so a running player picks up the change. PrevState holds the newest
' snapshot and its time, and DPatternEditorControl1_EventID names the chord whose pattern the
' editor shows, -1 when none. DrumPatternUndo entries in the two stacks mark steps kept in the
' editor's own history.
Imports System.IO
Imports selviZo.MidiBand
Imports DWORD = System.UInt32


Partial Public Class frmMidiBand
    Inherits System.Windows.Forms.Form

#Region "Ensemble editor"

    ''' <summary>
    ''' Double-click inserts with InsertEvent(True), while the Insert button and the Insert message
    ''' pass False.
    ''' </summary>
    Private Sub EventListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles EventListView.DoubleClick2

        InsertEvent(True)

    End Sub

    ''' <summary>
    ''' Raised by either view. When the request is tagged by ID and the top undo entry carries the
    ''' same ID, no new entry is pushed, so repeated edits of one chord fold into a single undo
    ''' step. Only PrevState is refreshed, with the present list and time, for
    ''' util_UpdatePlayerProject. Otherwise a new entry is pushed and tagged with the ID so the next
    ''' edit of that chord can fold into it.
    ''' </summary>
    Private Sub EventList_DoUndo(ByVal Caption As String, ByVal UndoByID As Boolean, ByVal ID As UInt32) Handles EventListView.DoUndo, EventListSmallView.DoUndo

        If UndoByID AndAlso UndoList.Count > 0 AndAlso UndoList.Peek.UseEventID AndAlso UndoList.Peek.EventID = ID Then
            Dim wUndo As New UndoClass
            For i = 0 To EventList.Count - 1
                wUndo.EventList.Add(EventList(i).Clone(False))
            Next
            wUndo.SnapshotTime = Date.Now.Ticks
            PrevState = wUndo
            ActiveProject.ProjectChanged = True
        Else
            AddUNDO(Caption)
            UndoList.Peek.UseEventID = UndoByID
            UndoList.Peek.EventID = ID
        End If

    End Sub

    ''' <summary>
    ''' Both views are refreshed whichever one raised the change, so they stay in step. A pure
    ''' selection change only shows the selected chord's pattern; any other change also updates the
    ''' player.
    ''' </summary>
    Private Sub EventList_ListChanged(ByVal Sender As Object, ByVal ChangeType As ChangeType_ENUM, ByVal wEvent As Event_Class) Handles EventListView.ListChanged, EventListSmallView.ListChanged

        EventListSmallView.Process_ListChange(Sender)
        EventListView.Process_ListChange(Sender)
        If ChangeType <> ChangeType_ENUM.Selected Then
            util_UpdatePlayerProject()
            Select Case ChangeType
                Case ChangeType_ENUM.DrumPatternChanged
                    If wEvent IsNot Nothing Then
                        ' Clearing the link makes util_ShowEventDrumPattern reload even when the
                        ' editor already shows this chord, since it returns early for the linked
                        ' ID.
                        DPatternEditorControl1_EventID = -1
                        util_ShowEventDrumPattern(wEvent)
                    End If
            End Select
        Else
            If wEvent IsNot Nothing Then
                util_ShowEventDrumPattern(wEvent)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles commands from both views and from the toolbar buttons, which pass Nothing for the
    ''' clicked chord and the extra parameters. Commands that change the list push an undo snapshot
    ''' first; Copy and Focus push none.
    ''' </summary>
    Private Sub EventList_SpecialMessage(ByVal Msg As SpecialMessages_ENUM, ByVal ClickedEvent As Event_Class, ByVal ExtraPars As Extra_Pars) Handles EventListView.SpecialMessage, EventListSmallView.SpecialMessage

        Dim j As Integer
        Select Case Msg
            Case SpecialMessages_ENUM.ChangeChord
                AddUNDO(MultiLNG_Class.GetCaption("frmMidiBand.Message9", "Change chord(s)", "", "", "", ""))
                Dim wString As String = ExtraPars.NewChordString
                Dim NewChord As NotesEnum
                Dim NewChordType As String
                ' NewChordString is "-" for no chord, otherwise "note:type" with the note as an
                ' integer of NotesEnum. For example, "5:X" gives ChordNote 5 and ChordType "X".
                ' The new chord goes to every selected chord.
                If wString = "-" Then
                    NewChordType = ""
                    NewChord = NotesEnum.None
                Else
                    Dim parts() As String = Split(wString, ":")
                    NewChordType = parts(1)
                    NewChord = CInt(parts(0))
                End If
                For j = 0 To EventList.Count - 1
                    If EventList(j).Selected Then
                        EventList(j).ChordType = NewChordType
                        EventList(j).ChordNote = NewChord
                    End If
                Next
                EventListSmallView.Process_ListChange(Me)
                EventListView.Process_ListChange(Me)
                util_UpdatePlayerProject()
            Case SpecialMessages_ENUM.Delete
                AddUNDO(MultiLNG_Class.GetCaption("frmMidiBand.Message12", "Delete chord(s)", "", "", "", ""))
                Dim DeletedFlag As Boolean
                ' RemoveAt shifts the later items, so each pass removes the first selected chord
                ' and restarts the scan, and the loop ends on a pass that removes nothing. With
                ' items 1 and 3 of 4 selected, the first pass removes index 1 and the second
                ' removes the old index 3, now at 2.
                Do
                    DeletedFlag = False
                    For j = 0 To EventList.Count - 1
                        If EventList(j).Selected Then
                            EventList.RemoveAt(j)
                            DeletedFlag = True
                            Exit For
                        End If
                    Next
                Loop While DeletedFlag = True
                ' Deleting leaves gaps in BeatPos, so start beats are recomputed from the
                ' remaining lengths.
                Reset_EventsStartTime()
                EventListSmallView.Process_ListChange(Me)
                EventListView.Process_ListChange(Me)
                util_UpdatePlayerProject()
            Case SpecialMessages_ENUM.Insert
                AddUNDO(MultiLNG_Class.GetCaption("frmMidiBand.Message13", "Insert chord", "", "", "", ""))
                ' Only the clicked chord stays selected when InsertEvent runs; with no clicked
                ' chord, nothing is selected.
                Clear_Selection()
                If ClickedEvent IsNot Nothing Then
                    ClickedEvent.Selected = True
                End If
                InsertEvent(False)
            Case SpecialMessages_ENUM.Copy
                Copy_Events()
            Case SpecialMessages_ENUM.Cut
                AddUNDO(MultiLNG_Class.GetCaption("frmMidiBand.Message14", "Cut chord(s)", "", "", "", ""))
                Copy_Events()
                EventList_SpecialMessage(SpecialMessages_ENUM.Delete, Nothing, Nothing)
                ' Delete pushed a second snapshot of the same list; one Undo must restore the cut.
                UndoList.Pop()
                ' Delete's AddUNDO set the Undo caption to its own step, so the captions are read
                ' again after the pop.
                util_UpdateUndoButtons()
            Case SpecialMessages_ENUM.Paste
                If Clipboard.Count > 0 Then
                    AddUNDO(MultiLNG_Class.GetCaption("frmMidiBand.Message15", "Paste chord(s)", "", "", "", ""))
                    ' Pasting goes after the clicked chord. Without one, Paste_Events looks for ID
                    ' 0 and appends at the end when no chord has that ID.
                    If ClickedEvent IsNot Nothing Then
                        Paste_Events(ClickedEvent.ID)
                    Else
                        Paste_Events(0)
                    End If
                    util_UpdatePlayerProject()
                    EventListSmallView.Process_ListChange(Me)
                    EventListView.Process_ListChange(Me)
                    EventListView.ScrollToSelectedEvent(0)
                    EventListSmallView.ScrollToSelectedEvent(0)
                End If
            Case SpecialMessages_ENUM.Focus
                ' Focus needs a clicked chord; both views scroll to its ID.
                EventListView.ScrollToSelectedEvent(ClickedEvent.ID)
                EventListSmallView.ScrollToSelectedEvent(ClickedEvent.ID)
            Case SpecialMessages_ENUM.MoveSingleEvent, SpecialMessages_ENUM.MoveSingleEvent_DragDrop
                AddUNDO(MultiLNG_Class.GetCaption("frmMidiBand.Message16", "Move chord", "", "", "", ""))
                ' The source's ID is kept because the clone is inserted first and the original is
                ' removed afterwards by that ID.
                Dim SourceID As Integer
                SourceID = ClickedEvent.ID
                Dim Dest_Index As Integer = -1
                Dim Source_Index As Integer = -1
                Dim i As Integer
                ' Without a destination both indexes stay -1, so the clone is appended and the
                ' chord moves to the end. btnMoveDown relies on this near the bottom of the list.
                If ExtraPars.DestObj IsNot Nothing Then
                    For i = 0 To EventList.Count - 1
                        If EventList(i).ID = ExtraPars.DestObj.ID Then Dest_Index = i
                        If EventList(i).ID = ClickedEvent.ID Then Source_Index = i
                    Next
                End If
                ' The clone goes in before the destination, so dropping a chord on the one right
                ' after it would leave the order unchanged. Shifting one place swaps them: for
                ' A,B,C,D with B dropped on C, Dest_Index becomes 3, giving A,B,C,B',D and then
                ' A,C,B',D once B is removed.
                If Msg = SpecialMessages_ENUM.MoveSingleEvent_DragDrop AndAlso Dest_Index = Source_Index + 1 Then Dest_Index += 1
                If Dest_Index <> -1 Then EventList.Insert(Dest_Index, ClickedEvent.Clone(True)) Else EventList.Add(ClickedEvent.Clone(True))
                ' Dest_Index was found on the unchanged list, so inserting before removing keeps
                ' it pointing at the intended slot.
                For i = 0 To EventList.Count - 1
                    If EventList(i).ID = SourceID Then
                        EventList.RemoveAt(i)
                        Exit For
                    End If
                Next
                Reset_EventsStartTime()
                EventListSmallView.Process_ListChange(Me)
                EventListView.Process_ListChange(Me)
                EventListView.ScrollToSelectedEvent(0)
                EventListSmallView.ScrollToSelectedEvent(0)
                util_UpdatePlayerProject()
        End Select

    End Sub

    ''' <summary>
    ''' Lays chords end to end from beat 0, so lengths 4, 2, 4 give BeatPos 0, 4, 6. Must run after
    ''' any change of order or length, since the player check in util_UpdatePlayerProject reads
    ''' BeatPos.
    ''' </summary>
    Private Sub Reset_EventsStartTime()

        Dim startTime As Double = 0
        For j = 0 To EventList.Count - 1
            EventList(j).BeatPos = startTime
            startTime += EventList(j).Length
        Next

    End Sub

    ''' <summary>
    ''' Gives every chord the form's current transpose. This is needed after paste or restore
    ''' because copies and snapshots keep the value they had.
    ''' </summary>
    Private Sub Reset_EventsTranspose()

        For j = 0 To EventList.Count - 1
            EventList(j).TransposeValue = CurTransposeValue
        Next

    End Sub

    Private Sub Clear_Selection()

        For j = 0 To EventList.Count - 1
            EventList(j).Selected = False
        Next

    End Sub

    ''' <summary>
    ''' Replaces the clipboard with copies of the selected chords in list order. With nothing
    ''' selected it ends up empty and Paste does nothing.
    ''' </summary>
    Private Sub Copy_Events()

        Clipboard.Clear()
        For j = 0 To EventList.Count - 1
            If EventList(j).Selected Then Clipboard.Add(EventList(j).Clone(False))
        Next

    End Sub

    ''' <summary>
    ''' Inserts clones of the clipboard right after the chord with PositionID, or at the end when no
    ''' chord has it. Inserting clones leaves the clipboard items untouched for later pastes. The
    ''' previous selection is cleared first.
    ''' </summary>
    Private Sub Paste_Events(ByVal PositionID As DWORD)

        Clear_Selection()

        ' For a list of 5 with the target at index 2, LastIndex becomes 3; with no match it stays
        ' 5, the end.
        Dim LastIndex As Integer = EventList.Count

        Dim i As Integer
        For i = 0 To EventList.Count - 1
            If EventList(i).ID = PositionID Then
                LastIndex = i + 1
                Exit For
            End If
        Next

        'Insert copied events
        Dim tList As New List(Of Event_Class)
        Dim j As Integer
        For j = 0 To Clipboard.Count - 1
            tList.Add(Clipboard(j).Clone(True))
        Next
        EventList.InsertRange(LastIndex, tList)

        ' Pasted chords take the current transpose and get new start beats after the insert.
        Reset_EventsTranspose()
        Reset_EventsStartTime()

    End Sub

    ''' <summary>
    ''' Every shown caller runs this before changing the list, so the snapshot is the state Undo
    ''' brings back. Snapshots are clones, so later edits of the live chords leave them alone.
    ''' </summary>
    Private Sub AddUNDO(ByVal Caption As String)

        ActiveProject.ProjectChanged = True
        Dim wUndo As New UndoClass
        For i = 0 To EventList.Count - 1
            wUndo.EventList.Add(EventList(i).Clone(False))
        Next
        wUndo.Caption = Caption
        wUndo.SnapshotTime = Date.Now.Ticks
        ' PrevState and SnapshotTime let util_UpdatePlayerProject compare the edited list with the
        ' state just before the edit.
        PrevState = wUndo
        UndoList.Push(wUndo)
        ' A new edit starts a new line of history, so older redo steps are dropped.
        RedoList.Clear()
        util_UpdateUndoButtons()

    End Sub

    ''' <summary>
    ''' Does nothing unless the player is running. It passes False to the player only when a
    ''' snapshot under 50 ms old shows that the chord at the play position kept its start, chord
    ''' type and note and still covers that position. Any other case, or ForceRender, passes True.
    ''' </summary>
    Private Sub util_UpdatePlayerProject(Optional ByVal ForceRender As Boolean = False)

        If Player.IsPlaying = False Then Exit Sub

        Dim currT As Double = Player.Clock.CurTime
        Dim tDeltaT As Integer
        If PrevState Is Nothing Then
            tDeltaT = 100
        Else
            ' DateTime ticks are 100 ns, so dividing by 10000 gives milliseconds. With no snapshot
            ' yet, the 100 ms default takes the True path.
            tDeltaT = (Date.Now.Ticks - PrevState.SnapshotTime) / 10000
        End If
        Dim ActualEventID As DWORD
        Dim ActualEvent As Event_Class
        ' PrevState is never Nothing here, since that case set tDeltaT to 100.
        If tDeltaT < 50 And ForceRender = False Then
            With PrevState
                'Find actual event
                For i = 0 To .EventList.Count - 1
                    ' Clock.CurTime is compared directly with BeatPos. A chord at beat 4 with
                    ' length 2 covers times from 4 up to, but not including, 6.
                    If .EventList(i).BeatPos <= currT And .EventList(i).BeatPos + .EventList(i).Length > currT Then
                        ActualEventID = .EventList(i).ID
                        ActualEvent = .EventList(i)
                        Exit For
                    End If
                Next
            End With
            Dim ProjPrevEvent As Event_Class = util_GetEventFromID(ActualEventID)
            ' Take a chord at beat 4, length 2, with play time 5. If the edit made it length 3 it
            ' still ends past 5 and False is passed; if it made it length 1 it ends at 5 and True
            ' is passed. With no chord found, ActualEventID stays 0 and ActualEvent is Nothing,
            ' which also passes True.
            If ProjPrevEvent IsNot Nothing And ActualEvent IsNot Nothing Then
                If ProjPrevEvent.BeatPos = ActualEvent.BeatPos Then
                    If ProjPrevEvent.ChordType = ActualEvent.ChordType Then
                        If ProjPrevEvent.ChordNote = ActualEvent.ChordNote Then
                            If ProjPrevEvent.BeatPos + ProjPrevEvent.Length > currT Then
                                Player.ProjectChanged(False)
                            Else
                                Player.ProjectChanged(True)
                            End If
                        Else
                            Player.ProjectChanged(True)
                        End If
                    Else
                        Player.ProjectChanged(True)
                    End If
                Else
                    Player.ProjectChanged(True)
                End If
            Else
                Player.ProjectChanged(True)
            End If
        Else
            Player.ProjectChanged(True)
        End If


    End Sub

    Private Sub DoUndo()

        If UndoList.Count <= 0 Then Exit Sub
        ' Playback is stopped before the list is replaced.
        util_StopIfPlaying()

        'Check for DPatternEditor undo
        If UndoList.Peek.UndoType = UndoClass.UndoType_Enum.DrumPatternUndo Then
            ' The top entry marks a step of the pattern editor's own history, so the editor
            ' performs the undo. Moving the marker is left to DPatternEditorControl1_UndoModified
            ' when the editor reports it.
            DPatternEditorControl1.ToolStripUNDO_Click(Nothing, Nothing)
            Exit Sub
        End If

        Dim wUndo As UndoClass = UndoList.Pop
        If wUndo Is Nothing Then Exit Sub

        'Copy UNDO
        Dim NewRedo As New UndoClass
        ' The present list goes on the redo stack under the same caption, so Redo can return to
        ' it.
        For i = 0 To EventList.Count - 1
            NewRedo.EventList.Add(EventList(i).Clone(False))
        Next
        NewRedo.Caption = wUndo.Caption
        RedoList.Push(NewRedo)

        RestoreState(wUndo)
        util_UpdateUndoButtons()
        util_UpdatePlayerProject()

    End Sub

    ''' <summary>
    ''' Each button names the step it would apply from the top of its stack. For example, "Undo "
    ''' &amp; "Delete chord(s)" gives "Undo Delete chord(s)" with the default captions. An empty
    ''' stack shows the bare word.
    ''' </summary>
    Private Sub util_UpdateUndoButtons()

        Dim wText As String
        If UndoList.Count > 0 Then
            wText = MultiLNG_Class.GetCaption("frmMidiBand.Message17", "Undo ", "", "", "", "") & UndoList.Peek.Caption
        Else
            wText = MultiLNG_Class.GetCaption("frmMidiBand.Message18", "Undo", "", "", "", "")
        End If
        btnUndo.Text = wText
        If RedoList.Count > 0 Then
            wText = MultiLNG_Class.GetCaption("frmMidiBand.Message19", "Redo ", "", "", "", "") & RedoList.Peek.Caption
        Else
            wText = MultiLNG_Class.GetCaption("frmMidiBand.Message20", "Redo", "", "", "", "")
        End If
        btnRedo.Text = wText

    End Sub

    ''' <summary>
    ''' Mirror of DoUndo: the present list goes to the undo stack and the top redo snapshot is
    ''' restored.
    ''' </summary>
    Private Sub DoRedo()

        If RedoList.Count <= 0 Then Exit Sub
        util_StopIfPlaying()

        'Check for DPatternEditor undo
        If RedoList.Peek.UndoType = UndoClass.UndoType_Enum.DrumPatternUndo Then
            ' A marker on top of the redo stack belongs to the pattern editor, which performs the
            ' redo itself.
            DPatternEditorControl1.ToolStripREDO_Click(Nothing, Nothing)
            Exit Sub
        End If

        Dim wUndo As UndoClass = RedoList.Pop
        If wUndo Is Nothing Then Exit Sub

        'Copy UNDO
        Dim NewUndo As New UndoClass
        For i = 0 To EventList.Count - 1
            NewUndo.EventList.Add(EventList(i).Clone(False))
        Next
        NewUndo.Caption = wUndo.Caption
        UndoList.Push(NewUndo)

        RestoreState(wUndo)
        util_UpdateUndoButtons()
        util_UpdatePlayerProject()

    End Sub

    ''' <summary>
    ''' Clones are loaded so the snapshot object is not shared with the live list. Start beats come
    ''' from the snapshot as stored; only the transpose is reset to the current value.
    ''' </summary>
    Private Sub RestoreState(ByVal undoObj As UndoClass)

        EventList.Clear()
        For i = 0 To undoObj.EventList.Count - 1
            EventList.Add(undoObj.EventList(i).Clone(False))
        Next
        Reset_EventsTranspose()
        EventListSmallView.Process_ListChange(Me)
        EventListView.Process_ListChange(Me)

    End Sub

    ''' <summary>
    ''' Transposing sets the project value, the form value and every chord's TransposeValue, without
    ''' an undo step. ForceRender makes the player take the change even inside the 50 ms window.
    ''' </summary>
    Private Sub HScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll

        ActiveProject.ProjectChanged = True
        ActiveProject.TransposeVal = HScrollBar1.Value
        CurTransposeValue = HScrollBar1.Value
        lblTranspose.Text = " = " & CStr(CurTransposeValue)
        Reset_EventsTranspose()
        EventListView.Process_ListChange(Me)
        EventListSmallView.Process_ListChange(Me)
        util_UpdatePlayerProject(True)

    End Sub

    Private Sub btnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndo.Click

        DoUndo()

    End Sub

    Private Sub btnRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRedo.Click

        DoRedo()

    End Sub

    Private Sub btnCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCut.Click

        EventList_SpecialMessage(SpecialMessages_ENUM.Cut, Nothing, Nothing)

    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click

        EventList_SpecialMessage(SpecialMessages_ENUM.Copy, Nothing, Nothing)

    End Sub

    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click

        EventList_SpecialMessage(SpecialMessages_ENUM.Paste, Nothing, Nothing)

    End Sub

    Private Sub btnInsertEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertEvent.Click

        InsertEvent(False)

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        EventList_SpecialMessage(SpecialMessages_ENUM.Delete, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Finds the first selected chord and the one just before it; the move inserts the chord before
    ''' that neighbour. Nothing happens when no chord is selected or the first selected one is
    ''' already at index 0.
    ''' </summary>
    Private Sub btnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click

        Dim i As Integer
        Dim ClickedEvent As Event_Class = Nothing
        Dim PrevEvent As Event_Class = Nothing
        For i = 0 To EventList.Count - 1
            If EventList(i).Selected Then
                ClickedEvent = EventList(i)
                Exit For
            Else
                PrevEvent = EventList(i)
            End If
        Next
        If ClickedEvent IsNot Nothing And PrevEvent IsNot Nothing Then
            Dim ExtraPar As New Extra_Pars
            ExtraPar.DestObj = PrevEvent
            EventList_SpecialMessage(SpecialMessages_ENUM.MoveSingleEvent, ClickedEvent, ExtraPar)
        End If

    End Sub

    ''' <summary>
    ''' Takes the chord two places after the first selected one as the destination, since the move
    ''' inserts before it. For A,B,C,D with B selected, the clone goes before D, giving A,C,B,D.
    ''' </summary>
    Private Sub btnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click

        Dim i As Integer
        Dim ClickedEvent As Event_Class = Nothing
        Dim NextEvent As Event_Class = Nothing
        For i = 0 To EventList.Count - 1
            If EventList(i).Selected Then
                ClickedEvent = EventList(i)
                ' In the last two places there is no such chord, so NextEvent stays Nothing and
                ' the move appends the chord at the end. For the second-to-last chord this swaps
                ' it with the last one.
                If i >= EventList.Count - 2 Then Exit For
                NextEvent = EventList(i + 2)
                Exit For
            End If
        Next
        If ClickedEvent IsNot Nothing Then
            Dim tPar As New Extra_Pars
            tPar.DestObj = NextEvent
            EventList_SpecialMessage(SpecialMessages_ENUM.MoveSingleEvent, ClickedEvent, tPar)
        End If

    End Sub

    ''' <summary>
    ''' Each selected chord grows by the work length chosen in the note-length menu, with no upper
    ''' bound, and start beats are then recomputed.
    ''' </summary>
    Private Sub btnIncSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIncSize.Click

        AddUNDO(MultiLNG_Class.GetCaption("frmMidiBand.Message22", "Change chord length", "", "", "", ""))
        For i = 0 To EventList.Count - 1
            If EventList(i).Selected Then
                EventList(i).Length += ActiveProject.ChordWorkLength
            End If
        Next
        Reset_EventsStartTime()
        EventListView.Process_ListChange(Me)
        EventListSmallView.Process_ListChange(Me)
        util_UpdatePlayerProject()

    End Sub

    Private Sub btnDecSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDecSize.Click

        AddUNDO(MultiLNG_Class.GetCaption("frmMidiBand.Message23", "Change chord length", "", "", "", ""))
        For i = 0 To EventList.Count - 1
            If EventList(i).Selected Then
                ' A chord only shrinks while longer than 1 and than the work length. With a work
                ' length of 0.5, a length of 1.5 becomes 1.0, and 1.0 stays.
                If EventList(i).Length > 1 And EventList(i).Length > ActiveProject.ChordWorkLength Then EventList(i).Length -= ActiveProject.ChordWorkLength
            End If
        Next
        Reset_EventsStartTime()
        EventListView.Process_ListChange(Me)
        EventListSmallView.Process_ListChange(Me)
        util_UpdatePlayerProject()

    End Sub

    Private Sub ToolStripDropDownButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripDropDownButton1.Click
    End Sub

    Private Sub BeatsPerBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTimeSig1.Click, mnuTimeSig2.Click, mnuTimeSig3.Click

        Dim wMenu As ToolStripMenuItem = sender
        ' Only the first character of the menu text is read and converted to a number, so a text
        ' starting with "3" sets 3 beats per bar. Both views and the project then share the value.
        EventListView.BeatsPerBar = Strings.Left(wMenu.Text, 1)
        EventListSmallView.BeatsPerBar = EventListView.BeatsPerBar
        ActiveProject.BeatsPerBar = EventListView.BeatsPerBar
        ToolStripDropDownButton1.Text = wMenu.Text
        ' The views are refreshed only once they have a list assigned.
        If EventListSmallView.EventList IsNot Nothing Then
            EventListSmallView.Process_ListChange(Me)
            EventListView.Process_ListChange(Me)
        End If

    End Sub

#End Region

#Region "Drums Pattern list"

    ''' <summary>
    ''' Lists the names, without extension, of the pattern files in the top level of the patterns
    ''' folder. The delete handler adds the folder and extension back.
    ''' </summary>
    Private Sub Update_DPatternsLISTBOX()

        Dim DPatList As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        DPatList = My.Computer.FileSystem.GetFiles(util_Class.GetAbsolutePath(My.Settings.DrumsPatternsPath, False), Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*" & My.Settings.DrumsPatternExtension)
        Dim soundFile As String
        ListBox2.Items.Clear()
        For Each soundFile In DPatList
            ListBox2.Items.Add(Path.GetFileNameWithoutExtension(soundFile))
        Next

    End Sub

    Private Sub btnDP_Play_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDP_Play.Click

        ' The button text tracks the state: the PlaybackSTART and PlaybackSTOP handlers swap it
        ' between Stop and Play, so a click starts or stops by reading it.
        If btnDP_Play.Text = MultiLNG_Class.GetCaption("frmMidiBand.Message25", "Play", "", "", "", "") Then
            DPatternEditorControl1.StartPlayback(0)
        Else
            DPatternEditorControl1.StopPlayback()
        End If

    End Sub

    Private Sub btnDP_CreateNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDP_CreateNew.Click

        DPatternEditorControl1.StopPlayback()
        DPatternEditorControl1.CreateNewFile()
        TabControl1.SelectedTab = TabPage2

    End Sub

    Private Sub btnDP_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDP_Edit.Click

        TabControl1.SelectedTab = TabPage2

    End Sub

    Private Sub btnDP_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDP_Delete.Click

        Dim sFileName As String
        sFileName = ListBox2.SelectedItem
        ' With no selection, SelectedItem is Nothing, which VB compares equal to "", so nothing
        ' happens.
        If sFileName = "" Then Exit Sub
        DPatternEditorControl1.StopPlayback()
        If MsgBox(MultiLNG_Class.GetCaption("frmMidiBand.Message26", "Delete file ?", "", "", "", "") & vbCrLf & sFileName, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, MultiLNG_Class.GetCaption("frmMidiBand.Message27", "Confirm", "", "", "", "")) = MsgBoxResult.Yes Then
            'Delete selected file
            DPatternEditorControl1.CreateNewFile() 'Unload file
            sFileName = DPatternEditorControl1.SavePath & "\" & sFileName & DPatternEditorControl1.FileExtension
            Try
                ' A failed delete only shows a message; the list and views are refreshed either
                ' way.
                My.Computer.FileSystem.DeleteFile(sFileName)
            Catch ex As Exception
                MsgBox(MultiLNG_Class.GetCaption("frmMidiBand.Message29", "Error deleting file", "", "", "", ""))
            End Try
            Update_DPatternsLISTBOX()
            EventListView.Process_ListChange(Me)
            EventListSmallView.Process_ListChange(Me)
        End If

    End Sub

    Private Sub ListBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBox2.KeyDown

        Beep()

    End Sub

    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged

        ' The guard is set while code changes the selection itself, so only user choices load a
        ' pattern.
        If ListBox2_Skip_SelectedIndexChanged Then Exit Sub
        Dim sFileName As String
        sFileName = ListBox2.SelectedItem
        If sFileName = "" Then Exit Sub
        ' Flag1 is set only by the CloseButton_CLICKED handler. When Close leads to that event,
        ' the chosen file is loaded at offset 0, unlinked from any chord and stored as the
        ' project's drums pattern file. Otherwise the earlier choice held in pVar1 is selected
        ' again under the guard.
        Flag1 = False
        DPatternEditorControl1.Close()
        If Flag1 Then
            DPatternEditorControl1.LoadFromFile(sFileName, 0)
            DPatternEditorControl1_EventID = -1
            ' The editor's history belonged to the file it had before, so its markers leave the
            ' undo stacks.
            util_RemoveDPatternEditor_Undos()
            ' The preview restarts only when the band is not playing and CheckBox1 is checked.
            If Player IsNot Nothing AndAlso Player.IsPlaying = False AndAlso CheckBox1.Checked = True Then
                DPatternEditorControl1.StopPlayback()
                DPatternEditorControl1.StartPlayback(0)
            End If
            ActiveProject.DrumsSettings.DrumsPattern_FileName = sFileName
        Else
            ListBox2_Skip_SelectedIndexChanged = True
            ListBox2.SelectedItem = pVar1
            ListBox2_Skip_SelectedIndexChanged = False
        End If
        ' pVar1 remembers the current item for the next rollback.
        pVar1 = ListBox2.SelectedItem

    End Sub

    Private Sub DPatternEditorControl1_FileSaved() Handles DPatternEditorControl1.FileSaved

        'Update the drum pattern list if needed (it's needed when the saved file is a new one)
        Try
            ' The refill and reselect run under the guard so they do not close and reload the
            ' editor; any error in them is ignored.
            ListBox2_Skip_SelectedIndexChanged = True
            Update_DPatternsLISTBOX()
            ListBox2.SelectedItem = DPatternEditorControl1.DefaultName
            ListBox2_Skip_SelectedIndexChanged = False
        Catch : End Try

        ' When the editor is linked to a chord, saving turns that chord's custom pattern into a
        ' use of the saved file, named by wDefaultName.
        If DPatternEditorControl1_EventID <> -1 Then
            Dim wIndex As Integer
            wIndex = ActiveProject.GetEventIndex(DPatternEditorControl1_EventID)
            If wIndex <> -1 Then
                With ActiveProject.EventList(wIndex)
                    .DrumsPattern = DPatternEditorControl1.wDefaultName
                    .UseCustom_DrumPattern = False
                    .XML_CustomDrumPattern = ""
                End With
            End If
        End If
        EventListView.Process_ListChange(Me)
        EventListSmallView.Process_ListChange(Me)

    End Sub

    ''' <summary>
    ''' Fills wBPM by reference with the project tempo.
    ''' </summary>
    Private Sub DPatternEditorControl1_GetProjectBPM(ByRef wBPM As Single) Handles DPatternEditorControl1.GetProjectBPM

        wBPM = ActiveProject.BPM

    End Sub

    Private Sub DPatternEditorControl1_PlaybackSTART() Handles DPatternEditorControl1.PlaybackSTART

        btnDP_Play.Image = My.Resources.stop_v2
        btnDP_Play.Text = MultiLNG_Class.GetCaption("frmMidiBand.Message32", "Stop", "", "", "", "")

    End Sub

    Private Sub DPatternEditorControl1_PlaybackSTOP() Handles DPatternEditorControl1.PlaybackSTOP

        btnDP_Play.Image = My.Resources.Play
        btnDP_Play.Text = MultiLNG_Class.GetCaption("frmMidiBand.Message33", "Play", "", "", "", "")

    End Sub

    ''' <summary>
    ''' Sets Flag1 for ListBox2_SelectedIndexChanged, which clears it before calling Close.
    ''' </summary>
    Private Sub DPatternEditorControl1_CloseButton_CLICKED() Handles DPatternEditorControl1.CloseButton_CLICKED

        Flag1 = True

    End Sub

    ''' <summary>
    ''' While the editor is linked, each change is stored as the linked chord's custom pattern XML
    ''' and marks the project changed. With no link, the change stays in the editor only.
    ''' </summary>
    Private Sub DPatternEditorControl1_FileChanged_Event() Handles DPatternEditorControl1.FileChanged_Event

        If DPatternEditorControl1_EventID <> -1 Then
            Dim wIndex As Integer
            wIndex = ActiveProject.GetEventIndex(DPatternEditorControl1_EventID)
            If wIndex <> -1 Then
                ActiveProject.EventList(wIndex).UseCustom_DrumPattern = True
                ActiveProject.EventList(wIndex).XML_CustomDrumPattern = DPatternEditorControl1.GetXMLString
                ActiveProject.ProjectChanged = True
                EventListSmallView.Process_ListChange(Me)
                EventListView.Process_ListChange(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads the chord's pattern (its custom one, or the named pattern it plays, started where the
    ''' chord falls in it) into the pattern editor and links the editor to the chord.
    ''' </summary>
    Private Sub util_ShowEventDrumPattern(ByVal wEvent As MidiBand.Event_Class)

        ' Returns at once when the chord is already linked, so callers set
        ' DPatternEditorControl1_EventID to -1 to force a reload.
        If DPatternEditorControl1_EventID = wEvent.ID Then Exit Sub

        Dim WasPlaying As Boolean = DPatternEditorControl1.isPlaying
        ' The preview is stopped during the load and restarted at the end only if it was running
        ' and the load succeeded. A failed load returns with the preview stopped and the old link
        ' kept.
        DPatternEditorControl1.StopPlayback()

        If wEvent.UseCustom_DrumPattern Then
            If Not DPatternEditorControl1.LoadFromXMLString(wEvent.XML_CustomDrumPattern, True, "", 0) Then Exit Sub
        Else
            Dim StartBeatN As Double
            ' GetEventDrumPattern returns the file and, by reference, the beat where that pattern
            ' began. For example, a chord at beat 12 in a pattern begun at beat 8 loads at offset
            ' 4.
            Dim sFileName As String = ActiveProject.GetEventDrumPattern(ActiveProject.GetEventIndex(wEvent.ID), StartBeatN)
            If sFileName = "" Then Exit Sub
            ' The list selection follows under the guard so ListBox2_SelectedIndexChanged does not
            ' close and reload the editor, and pVar1 is updated to match.
            ListBox2_Skip_SelectedIndexChanged = True
            ListBox2.SelectedItem = sFileName
            pVar1 = ListBox2.SelectedItem
            ListBox2_Skip_SelectedIndexChanged = False
            If Not DPatternEditorControl1.LoadFromFile(sFileName, wEvent.BeatPos - StartBeatN) Then Exit Sub
        End If

        DPatternEditorControl1_EventID = wEvent.ID
        util_RemoveDPatternEditor_Undos()
        If WasPlaying Then DPatternEditorControl1.StartPlayback(0)

    End Sub

    ''' <summary>
    ''' Drops the pattern editor's steps from both lists, keeping the order of the others; the
    ''' editor's own undo history went with the pattern it had loaded.
    ''' </summary>
    Private Sub util_RemoveDPatternEditor_Undos()

        For Each wList As Stack(Of UndoClass) In New Stack(Of UndoClass)() {UndoList, RedoList}
            ' Where reads a Stack from top to bottom, so Kept(0) is the old top, and pushing from
            ' the end back restores the order. For top-to-bottom A, marker, B, Kept is A, B; B is
            ' pushed first and A ends on top.
            Dim Kept() As UndoClass = wList.Where(Function(u) u.UndoType <> UndoClass.UndoType_Enum.DrumPatternUndo).ToArray()
            wList.Clear()
            For i As Integer = Kept.Length - 1 To 0 Step -1
                wList.Push(Kept(i))
            Next
        Next
        util_UpdateUndoButtons()

    End Sub

    ''' <summary>
    ''' Mirrors each step of the editor's history as a marker entry. This lets the form's single
    ''' Undo/Redo pair reach the editor in the right order among chord edits.
    ''' </summary>
    Private Sub DPatternEditorControl1_UndoModified(ByVal UndoType As DPatternEditorControl.UndoModified_Enum) Handles DPatternEditorControl1.UndoModified

        Select Case UndoType
            Case DPatternEditorControl.UndoModified_Enum.UndoSnapshotAdded
                ' A new editor step drops the redo stack, as AddUNDO does for chord edits.
                UndoList.Push(New UndoClass With {.UndoType = UndoClass.UndoType_Enum.DrumPatternUndo, .Caption = MultiLNG_Class.GetCaption("frmMidiBand.Message74", "Drum pattern", "", "", "", "")})
                RedoList.Clear()
            Case DPatternEditorControl.UndoModified_Enum.Undo
                ' A marker moves only when it is on top; otherwise the stacks stay as they are.
                If UndoList.Count > 0 AndAlso UndoList.Peek.UndoType = UndoClass.UndoType_Enum.DrumPatternUndo Then RedoList.Push(UndoList.Pop)
            Case DPatternEditorControl.UndoModified_Enum.Redo
                If RedoList.Count > 0 AndAlso RedoList.Peek.UndoType = UndoClass.UndoType_Enum.DrumPatternUndo Then UndoList.Push(RedoList.Pop)
        End Select
        util_UpdateUndoButtons()

    End Sub

    Private Sub btnDrumPattern_FirstChord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDrumPattern_FirstChord.Click

        If EventList.Count = 0 Then Exit Sub
        util_SetEventsDrumPattern(New MidiBand.Event_Class() {EventList(0)})

    End Sub

    Private Sub btnDrumPattern_SelChord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDrumPattern_SelChord.Click

        util_SetEventsDrumPattern(EventList.Where(Function(evt) evt.Selected).ToArray())

    End Sub

    ''' <summary>
    ''' Gives the chords the pattern selected in ListBox2 in place of their own or custom one.
    ''' </summary>
    Private Sub util_SetEventsDrumPattern(ByVal wEvents() As MidiBand.Event_Class)

        Dim sFileName As String = ListBox2.SelectedItem
        ' Nothing happens without a selected pattern or with no chords, so no empty undo step is
        ' pushed.
        If sFileName = "" OrElse wEvents.Length = 0 Then Exit Sub

        AddUNDO(MultiLNG_Class.GetCaption("frmMidiBand.Message75", "Set drum pattern", "", "", "", ""))
        For Each wEvent As MidiBand.Event_Class In wEvents
            wEvent.DrumsPattern = sFileName
            wEvent.UseCustom_DrumPattern = False
            wEvent.XML_CustomDrumPattern = ""
            ' Giving the first chord a pattern also stores it in
            ' DrumsSettings.DrumsPattern_FileName.
            If EventList.IndexOf(wEvent) = 0 Then ActiveProject.DrumsSettings.DrumsPattern_FileName = sFileName
        Next
        ' The editor is unlinked so the next selection reloads it, and ForceRender always passes
        ' True to the player.
        DPatternEditorControl1_EventID = -1
        EventListView.Process_ListChange(Me)
        EventListSmallView.Process_ListChange(Me)
        util_UpdatePlayerProject(True)

    End Sub

    Private Sub btnSmallView_Edit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSmallView_Edit.CheckedChanged

        EventListSmallView.EditMode = btnSmallView_Edit.Checked
        EventListSmallView.Invalidate()

    End Sub

    ''' <summary>
    ''' A hit clicked in the small view's edit mode goes to the pattern editor, linked to that
    ''' chord, which keeps the change as the chord's custom pattern.
    ''' </summary>
    Private Sub EventListSmallView_DrumPattern_DoMod(ByVal EventID As UInteger, ByVal ModInfo As DPatternEditorControl.DrumPattern_ModInfo) Handles EventListSmallView.DrumPattern_DoMod

        Dim wEvent As MidiBand.Event_Class = util_GetEventFromID(EventID)
        ' Unknown IDs are ignored.
        If wEvent Is Nothing Then Exit Sub
        util_ShowEventDrumPattern(wEvent)
        ' The hit is applied only if the chord is now linked. A failed load in
        ' util_ShowEventDrumPattern leaves the link elsewhere, and the hit is dropped.
        If DPatternEditorControl1_EventID = EventID Then DPatternEditorControl1.DoMod(ModInfo)

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        Global_frmHelp.ShowTopic("jam band")

    End Sub

#End Region

    ''' <summary>
    ''' The clicked item's Tag holds the length as text. The value becomes the step for resizing
    ''' chords and the small view's grid size.
    ''' </summary>
    Private Sub mnuChordEditLength_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWholeN.Click, mnuHalfN.Click, mnuQuarterN.Click, mnuEighthN.Click, mnuHalfNTriplet.Click, mnuQuarterNTriplet.Click, mnuEighthNTriplet.Click

        Dim wMenu As ToolStripMenuItem
        wMenu = sender
        Dim Txt As String
        Txt = wMenu.Tag
        Dim Value As Double = util_GetValueFromDivString(Txt)
        ChordEditModeButton.Image = wMenu.Image
        ActiveProject.ChordWorkLength = Value
        EventListSmallView.GridSize = Value
        EventListSmallView.Refresh()

    End Sub

    Private Function util_GetValueFromDivString(ByVal wString As String) As Double

        If InStr(wString, "/") > 0 Then
            ' Only the first and last characters are read for a fraction, so "1/4" gives 0.25 and
            ' "2/3" about 0.667. Without a slash the whole text is converted, so "2" gives 2.
            Return Strings.Left(wString, 1) / Strings.Right(wString, 1)
        Else
            Return CDbl(wString)
        End If

    End Function

    Private Sub BtnIncTEMPO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnIncTEMPO.Click, BtnDecTEMPO.Click

        Dim wButton As Button = sender
        Dim wTempo As Double
        wTempo = CDbl(Trim(TextBox1.Text))
        ' Both tempo buttons share this handler and are told apart by the localized "+" caption;
        ' each click moves the tempo by 4.
        If wButton.Text = MultiLNG_Class.GetCaption("frmMidiBand.Message35", "+", "", "", "", "") Then
            wTempo += 4
        Else
            wTempo -= 4
        End If
        ' Steps of 4 are passed through FixBound with MinBPM and MaxBPM.
        wTempo = util_Class.FixBound(wTempo, MinBPM, MaxBPM)
        TextBox1.Text = wTempo
        UpdateTempo(wTempo)

    End Sub

    Private Function util_GetGuitarPickValue(ByVal PickTitle As String) As GuitarPick_Enum

        ' Captions are matched in lower case after trimming, against both the localized and the
        ' English text.
        Dim wString = Trim(LCase(PickTitle))
        Select Case wString
            Case LCase(MultiLNG_Class.GetCaption("frmMidiBand.Message36", "Strums", "", "", "", "")), LCase("Strums")
                Return GuitarPick_Enum.Strum
            Case LCase(MultiLNG_Class.GetCaption("frmMidiBand.Message37", "Strums (Power chord)", "", "", "", "")), LCase("Strums (Power chord)")
                Return GuitarPick_Enum.PowerChord
            Case LCase(MultiLNG_Class.GetCaption("frmMidiBand.Message38", "Finger Pick (all strings)", "", "", "", "")), LCase("Finger Pick (all strings)")
                Return GuitarPick_Enum.FingerPick
            Case Else
                'DEFAULT value
                Return GuitarPick_Enum.Strum
        End Select

    End Function

End Class
