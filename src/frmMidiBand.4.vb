' Connects the Jam band window's controls to the active project and the player. Mixer, patch and
' pick-mode controls write into ActiveProject's instrument settings, ask Player to reapply them,
' and mark the project changed. Player callbacks only set TimerTask flags under ThreadLock, and
' Timer_Playback's tick later reads those flags to enable buttons and highlight the event under
' the playback clock. Save, Save As/export, Open and New all go through util_StopIfPlaying and
' util_ConfirmChanges before replacing or writing ActiveProject. Tempo comes either from typed
' text or from tap timing, and both paths end in UpdateTempo.
Imports selviZo.MidiBand.Project_Class
Imports selviZo.Render

Partial Public Class frmMidiBand
    Inherits System.Windows.Forms.Form

#Region "SubForm implementation"

    ''' <summary>
    ''' Maps a combo caption to a bass pick mode by comparing the trimmed, lowercased title with
    ''' both the localized caption and the English text of each mode, so items in either language
    ''' resolve. For example, " Half Note " becomes "half note" and returns HalfNote. Select Case
    ''' takes the first matching case.
    ''' </summary>
    Private Function util_GetBassPickValue(PickTitle As String) As MidiBand.BassPick_Enum
        Dim str As String = Trim(LCase(PickTitle))

        Select Case str

            Case LCase(MultiLNG_Class.GetCaption("frmMidiBand.Message40", "Kick drum", "", "", "", "")), LCase("Kick drum")
                Return MidiBand.BassPick_Enum.KickDrum

            Case LCase(MultiLNG_Class.GetCaption("frmMidiBand.Message41", "Whole Note", "", "", "", "")), LCase("Whole Note")
                Return MidiBand.BassPick_Enum.WholeNote

            Case LCase(MultiLNG_Class.GetCaption("frmMidiBand.Message42", "Half note", "", "", "", "")), LCase("Half note")
                Return MidiBand.BassPick_Enum.HalfNote

            Case LCase(MultiLNG_Class.GetCaption("frmMidiBand.Message43", "Quarter note", "", "", "", "")), LCase("Quarter note")
                Return MidiBand.BassPick_Enum.QuarterNote

            Case LCase(MultiLNG_Class.GetCaption("frmMidiBand.Message44", "Eighth note", "", "", "", "")), LCase("Eighth note")
                Return MidiBand.BassPick_Enum.EigthNote

            Case LCase(MultiLNG_Class.GetCaption("frmMidiBand.Message45", "Sixteenth note", "", "", "", "")), LCase("Sixteenth note")
                Return MidiBand.BassPick_Enum.SixteenthNote

            Case LCase(MultiLNG_Class.GetCaption("frmMidiBand.Message46", "Half note (triplet)", "", "", "", "")), LCase("Half note (triplet)")
                Return MidiBand.BassPick_Enum.HalfNote_TRIPLET

            Case LCase(MultiLNG_Class.GetCaption("frmMidiBand.Message47", "Quarter note (triplet)", "", "", "", "")), LCase("Quarter note (triplet)")
                Return MidiBand.BassPick_Enum.QuarterNote_TRIPLET

            Case LCase(MultiLNG_Class.GetCaption("frmMidiBand.Message48", "Eighth note (triplet)", "", "", "", "")), LCase("Eighth note (triplet)")
                Return MidiBand.BassPick_Enum.EigthNote_TRIPLET

        End Select

        ' Any caption that matches no case, including an empty one, falls back to WholeNote.
        Return MidiBand.BassPick_Enum.WholeNote
    End Function

    Private Sub ComboGtrHit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboGtrHit.SelectedIndexChanged
        ' The displayed caption is mapped, not the list index, so this depends on the combo
        ' holding the same texts that the mapping function compares against.
        ActiveProject.GuitarSettings.PickMode = util_GetGuitarPickValue(CStr(ComboGtrHit.SelectedItem))
        ActiveProject.ProjectChanged = True

    End Sub

    Private Sub ComboBassHit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBassHit.SelectedIndexChanged
        ActiveProject.BassSettings.PickMode = util_GetBassPickValue(CStr(ComboBassHit.SelectedItem))
        ActiveProject.ProjectChanged = True

    End Sub

    Private Sub TrkBar_BassVOL_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrkBar_BassVOL.Scroll
        ' The new level is stored in the project settings before Player.SetChannelsVolume is
        ' called. The volume, reverb, compression and real-samples handlers below all follow the
        ' same store, apply, mark-changed order.
        ActiveProject.BassSettings.Volume = TrkBar_BassVOL.Value
        Player.SetChannelsVolume()
        ActiveProject.ProjectChanged = True
    End Sub

    Private Sub TrkBar_GuitarVOL_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrkBar_GuitarVOL.Scroll
        ActiveProject.GuitarSettings.Volume = TrkBar_GuitarVOL.Value
        Player.SetChannelsVolume()
        ActiveProject.ProjectChanged = True
    End Sub

    Private Sub TrkBar_DrumsVOL_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrkBar_DrumsVOL.Scroll
        ActiveProject.DrumsSettings.Volume = TrkBar_DrumsVOL.Value
        Player.SetChannelsVolume()
        ActiveProject.ProjectChanged = True
    End Sub

    Private Sub TrkBar_DrumsReverb_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrkBar_DrumsReverb.Scroll
        ActiveProject.DrumsSettings.ReverbLevel = TrkBar_DrumsReverb.Value
        ' Reverb goes through SetChannelsReverb, separate from the volume call, so each slider
        ' reapplies only its own kind of setting.
        Player.SetChannelsReverb()
        ActiveProject.ProjectChanged = True
    End Sub

    Private Sub TrkBar_GuitarReverb_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrkBar_GuitarReverb.Scroll
        ActiveProject.GuitarSettings.ReverbLevel = TrkBar_GuitarReverb.Value
        Player.SetChannelsReverb()
        ActiveProject.ProjectChanged = True
    End Sub

    Private Sub chk_DrumsCompress_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_DrumsCompress.CheckedChanged
        ActiveProject.DrumsSettings.CompressSound = chk_DrumsCompress.Checked
        ' Compression applies to the drums only and has its own player call.
        Player.SetDrumsCompression()
        ActiveProject.ProjectChanged = True
    End Sub

    Private Sub chk_DrumsRealSamples_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_DrumsRealSamples.CheckedChanged
        ' Real samples use drum kit 70 when the sound set has it.
        ActiveProject.DrumsSettings.UseRealSamples = chk_DrumsRealSamples.Checked
        ' Switching samples changes the patch, so the channel patches are reapplied rather than
        ' volume or reverb.
        Player.SetChannelsPatch()
        ActiveProject.ProjectChanged = True
    End Sub

    ''' <summary>
    ''' The list index is used directly into DefaultGuitarPatches, so the list items must be in the
    ''' same order as that array. A cleared selection (-1) changes no settings but still marks the
    ''' project changed.
    ''' </summary>
    Private Sub ListBox4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox4.SelectedIndexChanged
        Dim I As Integer
        I = ListBox4.SelectedIndex
        If I >= 0 Then
            With ActiveProject.GuitarSettings
                .PatchBank = DefaultGuitarPatches(I).PatchBank
                .PatchN = DefaultGuitarPatches(I).PatchN
                .DLSFile = DefaultGuitarPatches(I).DLSFile
                ' Text comparison ignores case, so an item such as "Crunch Powerchord" sets
                ' SingleNoteOnly to True and any item without that word sets it to False.
                .SingleNoteOnly = IIf(InStr(ListBox4.SelectedItem.ToString, "powerchord", CompareMethod.Text) > 0, True, False)
            End With
            Player.SetChannelsPatch()
            ' Unlike the bass list, a guitar patch change also calls
            ' util_UpdatePlayerProject(True) after the patches are reapplied.
            util_UpdatePlayerProject(True)
        End If
        ActiveProject.ProjectChanged = True
    End Sub

    ''' <summary>
    ''' Same index-to-array lookup as the guitar list, using DefaultBassPatches, with no single-note
    ''' flag and no project refresh.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim I As Integer
        I = ListBox1.SelectedIndex
        If I >= 0 Then
            With ActiveProject.BassSettings
                .PatchBank = DefaultBassPatches(I).PatchBank
                .PatchN = DefaultBassPatches(I).PatchN
                .DLSFile = DefaultBassPatches(I).DLSFile
            End With
            Player.SetChannelsPatch()
        End If

        ActiveProject.ProjectChanged = True
    End Sub

    ''' <summary>
    ''' Renders the chosen event's drum pattern with the project's drum settings and only passes the
    ''' result to dbg_Print_MidiRenderList. Nothing is sent to Player here.
    ''' </summary>
    Private Sub EventListView_PlayDrumsPattern(ByVal eventID As UInteger) Handles EventListView.PlayDrumsPattern
        Dim mEvent As MidiBand.Event_Class = util_GetEventFromID(eventID)
        Dim Renderer As MidiBand.MB_DrumsRenderer
        Dim MidiBuffer As Render.MidiEventsCollection

        Renderer = New MidiBand.MB_DrumsRenderer
        Renderer.Event = mEvent
        Renderer.Settings = ActiveProject.DrumsSettings

        MidiBuffer = Renderer.Render(9, -1, Nothing, -1)

        dbg_Print_MidiRenderList(MidiBuffer, "")
    End Sub

    ''' <summary>
    ''' Linear search that returns the first event with a matching ID, or Nothing when no event has
    ''' it.
    ''' </summary>
    Private Function util_GetEventFromID(ByVal ID As UInteger) As MidiBand.Event_Class
        For I As Integer = 0 To EventList.Count - 1
            If EventList(I).ID = ID Then Return EventList(I)
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' Plays a single event, with the count-in forced off, from its start to its end. An event at
    ''' BeatPos 8 with Length 4 is seeked to 8 and played up to 12. Both event views raise this.
    ''' </summary>
    Private Sub EventListView_PlayEvent(ByVal eventID As UInteger) Handles EventListView.PlayEvent, EventListSmallView.PlayEvent
        Dim mEvent As MidiBand.Event_Class = util_GetEventFromID(eventID)

        Player.DoCount = False
        Player.Init()
        Player.Seek(mEvent.BeatPos)
        Player.Play(mEvent.Length + mEvent.BeatPos)
    End Sub

    Private Sub BtnPlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPlay.Click
        ' The static flag keeps a second click from starting playback while the first start
        ' sequence is still running.
        Static isStarting As Boolean

        If isStarting = False Then
            isStarting = True
            Player.Init()
            Player.Seek(0)
            ' The count-in setting comes from CheckCount only for whole-project play. Single-event
            ' play turns it off.
            Player.DoCount = CheckCount.Checked
            ' An end of -1 is passed here, unlike the explicit end position used for single
            ' events.
            Player.Play(-1)
            isStarting = False
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        ' Only the project setting is stored. This handler neither calls Player nor sets
        ' ProjectChanged.
        ActiveProject.BassSettings.UseLowB = CheckBox2.Checked
    End Sub

    Private Sub BtnStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnStop.Click
        Player.Stop()
    End Sub

    Private Sub BtnRepeat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRepeat.Click
        ' The project flag is toggled first, then the button look is updated from it, and then the
        ' flag is copied to Player, so all three always agree.
        ActiveProject.Repeat = Not ActiveProject.Repeat
        pvUpdateRepeatButton()
        Player.Repeat = ActiveProject.Repeat
    End Sub

    ''' <summary>
    ''' Shows the repeat state through the button colour and a localized tooltip.
    ''' </summary>
    Private Sub pvUpdateRepeatButton()
        If ActiveProject.Repeat Then
            BtnRepeat.BackColor = RepeatButton_Color
            ToolTip1.SetToolTip(BtnRepeat, MultiLNG_Class.GetCaption("frmMidiBand.Message50", "Repeat (on)", "", "", "", ""))
        Else
            BtnRepeat.BackColor = Color.Transparent
            ToolTip1.SetToolTip(BtnRepeat, MultiLNG_Class.GetCaption("frmMidiBand.Message51", "Repeat (off)", "", "", "", ""))
        End If
    End Sub

#Region "Playback event handlers"

    Private Sub Player_Playback_Ended() Handles Player.Playback_Ended
        ' Player notifications only set flags under ThreadLock. The control updates happen later
        ' in Timer_Playback_Tick.
        SyncLock ThreadLock
            ' Highlighting of the playing event stops, and a one-time button refresh is requested.
            TimerTask_UpdatePlaybackPos = False
            TimerTask_UpdatePlaybackButtons = True
        End SyncLock
    End Sub

    Private Sub Player_Playback_Started() Handles Player.Playback_Started
        SyncLock ThreadLock
            TimerTask_UpdatePlaybackButtons = True
            TimerTask_UpdatePlaybackPos = True
        End SyncLock
    End Sub

#End Region

    ''' <summary>
    ''' Applies the flags set by the Player callbacks. The button flag is one-shot and is cleared
    ''' after use. The position flag stays set until playback ends, so the current event is
    ''' re-evaluated on every tick while playing.
    ''' </summary>
    Private Sub Timer_Playback_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_Playback.Tick
        Dim CurTime As Double

        SyncLock ThreadLock
            If TimerTask_UpdatePlaybackButtons = True Then
                If Player IsNot Nothing Then
                    If Player.IsPlaying Then
                        'útmutató szerint így kell "STOP" gombbal megállítani játszást WMA
                        'export esetén
                        BtnPlay.Enabled = False
                        BtnStop.Enabled = True
                        BtnStop.Focus()
                        EventListSmallView.AllowDragAndDropMOVE = False
                        ToolStripDropDownButton1.Enabled = False
                    Else
                        BtnPlay.Enabled = True
                        BtnStop.Enabled = False
                        EventListSmallView.AllowDragAndDropMOVE = True
                        ToolStripDropDownButton1.Enabled = True
                        ' Passing -1 clears the highlight for events at non-negative beat
                        ' positions, because no such event covers that time.
                        util_UpdatePlayingEvents(-1)
                        BtnPlay.Focus()
                    End If
                End If
                TimerTask_UpdatePlaybackButtons = False
            End If

            If TimerTask_UpdatePlaybackPos = True Then
                If Player IsNot Nothing Then
                    If Player.IsPlaying Then
                        ' The clock value is compared directly against event BeatPos and Length in
                        ' util_UpdatePlayingEvents.
                        CurTime = Player.Clock.CurTime
                        util_UpdatePlayingEvents(CurTime)
                    End If
                End If
            End If
        End SyncLock
    End Sub

#End Region

    ''' <summary>
    ''' Returns True only when the project was actually written. An untitled project stops playback
    ''' and goes to Save As instead. util_ConfirmChanges relies on this result.
    ''' </summary>
    Private Function btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean Handles btnSave.Click
        If ActiveProject.Filename = "" Then
            util_StopIfPlaying()
            Return btnSaveAs_Click(Nothing, Nothing)
        End If

        If Not ActiveProject.SaveProject(ActiveProject.Filename) Then
            MsgBox(MultiLNG_Class.GetCaption("frmMidiBand.Message52", "Error saving project", "", "", "", ""), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        Else
            pvUpdateWindowTitle()
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' FilterIndex 1 saves a project file, 3 exports MIDI, and any other index exports WMA. True is
    ''' returned only after a successful project save. The export paths and a cancelled dialog
    ''' return False.
    ''' </summary>
    Private Function btnSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean Handles btnSaveAs.Click

        Dim strFilename As String

        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            strFilename = SaveFileDialog1.FileName
            If SaveFileDialog1.FilterIndex = 1 Then
                'local project file
                If Not ActiveProject.SaveProject(strFilename) Then
                    MsgBox(MultiLNG_Class.GetCaption("frmMidiBand.Message53", "Error saving project", "", "", "", ""), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                Else
                    pvUpdateWindowTitle()
                    ' After a successful save, the dialogs reopen in the folder of the saved file.
                    util_UpdateDialogFolders(strFilename)
                    Return True
                End If

            Else
                'midi or WMA file selected; user wants to EXPORT current project
                If Player Is Nothing Then Exit Function

                Dim Dlg As New frmExportDialog
                ' The combo index is the repeat count minus one, so Export_RepeatN 3 selects index
                ' 2, and the value is read back with +1.
                Dlg.ComboBox1.SelectedIndex = ActiveProject.Export_RepeatN - 1
                Dlg.ComboBox2.Text = Settings.AppSettings.JamBand.ExportBitRate
                Dlg.CheckBox1.Checked = ActiveProject.CountBeforePlayback
                If SaveFileDialog1.FilterIndex = 3 Then
                    'midi selected; no parameters to edit
                    Dlg.ComboBox2.Enabled = False
                Else
                    Dlg.ComboBox2.Enabled = True
                End If
                If Dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ActiveProject.Export_RepeatN = Dlg.ComboBox1.SelectedIndex + 1
                    Settings.AppSettings.JamBand.ExportBitRate = CInt(Dlg.ComboBox2.Text)

                    ' The status form is shown modeless with Player attached, while the main form
                    ' is disabled so the user cannot interact with it during the export. It is
                    ' re-enabled after the result message.
                    Dim StatFRM As New frmExportStatus
                    StatFRM.Show(Me)
                    Me.Enabled = False
                    StatFRM.MBPlayer = Player

                    Dim Res As Boolean
                    If SaveFileDialog1.FilterIndex = 3 Then
                        'Export to midi
                        Res = Player.ExportToMidi(strFilename, Dlg.CheckBox1.Checked, ActiveProject.Export_RepeatN)
                    Else
                        'export to WMA
                        Res = Player.ExportToWMA(strFilename, Dlg.CheckBox1.Checked, ActiveProject.Export_RepeatN, Settings.AppSettings.JamBand.ExportBitRate)
                    End If

                    If Not Res Then
                        MsgBox(MultiLNG_Class.GetCaption("frmMidiBand.Message54", "Error exporting file", "", "", "", ""), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                    Else
                        MsgBox(MultiLNG_Class.GetCaption("frmMidiBand.Message55", "File exported successfully", "", "", "", ""), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, MultiLNG_Class.GetCaption("frmMidiBand.Message56", "Export to midi", "", "", "", ""))
                    End If

                    Me.Enabled = True
                    Try
                        'the main form might be already closed !!!
                        Me.Activate()
                    Catch ex As Exception
                    End Try

                    ' The status form is closed only after the success or error message has been
                    ' dismissed.
                    StatFRM.Close()

                Else
                    'cancel
                End If
                ' The export dialog is disposed whether it returned OK or was cancelled.
                Dlg.Dispose()
            End If

        Else
            'cancel; do not save
        End If
        Return False
    End Function

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click

        ' Playback is stopped before asking about unsaved changes, because a Yes answer may lead
        ' to a save or an export.
        util_StopIfPlaying()

        If util_ConfirmChanges() Then
            If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                LoadProject(OpenFileDialog1.FileName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' On success, the loaded project replaces ActiveProject, the controls are rebuilt, the dialog
    ''' folders follow the file, and the undo and redo history is dropped. On failure, the current
    ''' project stays active. The title is refreshed in both cases.
    ''' </summary>
    Public Sub LoadProject(ByVal FilePath As String)
        Dim mProject As MidiBand.Project_Class
        If MidiBand.Project_Class.LoadProject(FilePath, mProject) Then
            util_SetActiveProject(mProject)
            ActivateProject()
            util_UpdateDialogFolders(FilePath)
            UndoList.Clear()
            RedoList.Clear()
            util_UpdateUndoButtons()
        Else
            MsgBox(MultiLNG_Class.GetCaption("frmMidiBand.Message57", "Error loading project", "", "", "", ""))
        End If
        pvUpdateWindowTitle()
    End Sub

    Private Sub util_SetActiveProject(ByVal wObj As MidiBand.Project_Class)
        ActiveProject = wObj
    End Sub

    ''' <summary>
    ''' A named project shows its file name without folder or extension. For example,
    ''' "C:\Songs\blues.mbp" gives "Jam band [blues]". The untitled caption is localized, and the
    ''' named form is not.
    ''' </summary>
    Private Sub pvUpdateWindowTitle()
        Dim strFilename As String = ""

        If ActiveProject IsNot Nothing Then strFilename = ActiveProject.Filename

        If strFilename = "" Then
            Me.Text = MultiLNG_Class.GetCaption("frmMidiBand.Message58", "Jam band [Untitled]", "", "", "", "")
        Else
            Me.Text = "Jam band [" & System.IO.Path.GetFileNameWithoutExtension(strFilename) & "]"

        End If

    End Sub

    ''' <summary>
    ''' Follows the same stop-then-confirm order as Open, and then resets the undo and redo history
    ''' for the fresh project.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim mProject As MidiBand.Project_Class

        util_StopIfPlaying()

        If util_ConfirmChanges() Then

            mProject = New MidiBand.Project_Class
            util_SetActiveProject(mProject)
            ActiveProject.CreateNewProject()
            ActivateProject()
            UndoList.Clear()
            RedoList.Clear()
            util_UpdateUndoButtons()
            pvUpdateWindowTitle()
        End If
    End Sub

    ''' <summary>
    ''' Returns True when it is fine to discard the current project: there is no project, nothing
    ''' changed, the user chose No, or the user chose Yes and the save succeeded. Cancel or a failed
    ''' save returns False.
    ''' </summary>
    Private Function util_ConfirmChanges() As Boolean

        If ActiveProject Is Nothing Then Return True

        If ActiveProject.ProjectChanged Then
            Select Case MsgBox(MultiLNG_Class.GetCaption("frmMidiBand.Message61", "File was changed. Save changes ?", "", "", "", ""), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "Jam band")
                Case MsgBoxResult.Yes
                    If btnSave_Click(Nothing, Nothing) Then
                        Return True
                    Else
                        Return False
                    End If

                Case MsgBoxResult.No
                    Return True

                Case MsgBoxResult.Cancel
                    Return False
            End Select
        End If

        Return True
    End Function

    Private Sub util_UpdateDialogFolders(ByVal FilePath As String)
        'extracts the directory path and sets the default diolog folders for save && open project operations
        Dim Pos As Integer
        ' InStrRev finds the last backslash. A path without one leaves both dialog folders
        ' unchanged.
        Pos = InStrRev(FilePath, "\")
        If Pos > 0 Then

            Dim Extension As String = Microsoft.VisualBasic.Right(FilePath, Len(FilePath) - Pos)

            ' A dot in the last segment is taken to mean a file. "C:\Music\song.mbp" sets both
            ' dialogs to "C:\Music", while "C:\Music\Takes" is used as the folder itself.
            If Extension.Contains(".") Then
                'FilePath contains a filename; get only the directory
                Dim Directory As String = IO.Path.GetDirectoryName(FilePath)

                SaveFileDialog1.InitialDirectory = Directory
                OpenFileDialog1.InitialDirectory = Directory
            Else
                'FilePath contains a directory
                SaveFileDialog1.InitialDirectory = FilePath
                OpenFileDialog1.InitialDirectory = FilePath
            End If
        End If
    End Sub

#Region "Events list"

    ''' <summary>
    ''' Exactly the event with the given ID is flagged as playing. util_UpdatePlayingEvents passes
    ''' -1 when no event is current.
    ''' </summary>
    Private Sub util_SetPlayingEvent(ByVal eventID As Int32)
        'set flag "isPlaying" for just the event with ID=eventID; unmark all other events
        For I As Integer = 0 To EventList.Count - 1
            If EventList(I).ID = eventID Then
                EventList(I).isPlaying = True
            Else
                EventList(I).isPlaying = False
            End If
        Next
    End Sub

    Private Sub util_StopIfPlaying()
        If Player.IsPlaying Then Player.Stop()
    End Sub

    ''' <summary>
    ''' Finds the first event whose half-open range BeatPos to BeatPos+Length contains CurTime. An
    ''' event at 4 with Length 4 matches at 4 but not at 8. On entering a new event, its counter
    ''' restarts at 0. Each later tick on the same event increments the counter.
    ''' </summary>
    Private Sub util_UpdatePlayingEvents(ByVal CurTime As Double)
        Dim I As Integer

        'find current event being played
        For I = 0 To EventList.Count - 1
            If (EventList(I).BeatPos <= CurTime) And (EventList(I).BeatPos + EventList(I).Length > CurTime) Then

                If EventList(I).isPlaying = False Then
                    'current event CHANGED; remove isPlaying flag for ALL other events
                    util_SetPlayingEvent(EventList(I).ID)
                    EventList(I).PlayingCounter = 0
                    ' The small view also receives the clock time, while the large view gets only
                    ' the event ID.
                    EventListSmallView.Playback_UpdateCurEvent(EventList(I).ID, CurTime)
                    EventListView.Playback_UpdateCurEvent(EventList(I).ID)
                    Exit Sub
                Else
                    ' The mask keeps the counter within a byte, so 255 plus 1 wraps to 0.
                    EventList(I).PlayingCounter = (EventList(I).PlayingCounter + 1) And &HFF
                    EventListSmallView.Playback_UpdateCurEvent(EventList(I).ID, CurTime)
                    EventListView.Playback_UpdateCurEvent(EventList(I).ID)
                    Exit Sub
                End If
            End If
        Next

        'here: NO event selected;
        util_SetPlayingEvent(-1)
        ' ID 0 and time -1 tell both views that no event is current.
        EventListSmallView.Playback_UpdateCurEvent(0, -1)
        EventListView.Playback_UpdateCurEvent(0)
    End Sub

    ''' <summary>
    ''' Starts whole-project playback from the chosen event's start. An unknown ID does nothing.
    ''' DoCount keeps whatever value the last play set.
    ''' </summary>
    Private Sub EventListSmallView_PlayProject(ByVal Start_eventID As UInteger) Handles EventListSmallView.PlayProject
        Dim mEvent As MidiBand.Event_Class = util_GetEventFromID(Start_eventID)
        If mEvent IsNot Nothing Then
            Player.Init()
            Player.Seek(mEvent.BeatPos)
            Player.Play(-1)
        End If
    End Sub

#End Region

    Private Sub CheckCount_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckCount.CheckedChanged
        ' Stored in the project. The export dialog reads it as its default count-in choice.
        ActiveProject.CountBeforePlayback = CheckCount.Checked
    End Sub

    ''' <summary>
    ''' Lays out the views to fill the space above EventListSmallView, with 8-pixel gaps. The small
    ''' view stops 4 pixels left of the zoom-in button.
    ''' </summary>
    Private Sub frmMidiBand_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        EventListView.Height = EventListSmallView.Top - EventListView.Top - 8

        EventListSmallView.Width = BtnSmallZoomIN.Left - 4 - EventListSmallView.Left

        EventListView.Invalidate()
        EventListSmallView.Invalidate()

        TabControl1.Height = EventListSmallView.Top - TabControl1.Top - 8
        TabControl1.Width = Me.ClientRectangle.Width - TabControl1.Left - 8

        Dim NewWidth As Integer
        NewWidth = TabControl1.SelectedTab.ClientRectangle.Width
        ' The pattern editor width is capped at the DPI-scaled 700. At 96 dpi, a 900-pixel tab
        ' gives a 692-pixel editor.
        If NewWidth > DPI.ScaleX(700) Then NewWidth = DPI.ScaleX(700)
        DPatternEditorControl1.Width = NewWidth - 8

    End Sub

#Region "SmallZoom"

    Private Sub BtnSmallZoomIN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSmallZoomIN.Click
        ' Each click changes the zoom by a quarter step. No bounds are applied in this handler.
        EventListSmallView.Zoom += 0.25
    End Sub

    Private Sub BtnSmallZoomOUT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSmallZoomOUT.Click
        EventListSmallView.Zoom -= 0.25
    End Sub

#End Region

    Private Sub TextBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyUp
        Dim str As String
        str = Trim(TextBox1.Text)
        ' While playing, typed tempo changes are ignored.
        If Player.IsPlaying Then Exit Sub
        If IsNumeric(str) Then
            ' Tempo is applied live on every key, but only strictly between MinBPM and MaxBPM, so
            ' the two limits themselves are rejected here while tap tempo accepts them. CInt
            ' rounds, so "120.6" becomes 121.
            If CInt(str) > MinBPM And CInt(str) < MaxBPM Then UpdateTempo(CInt(str))
        End If

    End Sub

    ''' <summary>
    ''' Keeps the project, the pattern editor clock and the player clock on the same BPM, and marks
    ''' the project changed.
    ''' </summary>
    Private Sub UpdateTempo(ByVal NewBPM As Double)
        ActiveProject.ProjectChanged = True
        ActiveProject.BPM = NewBPM

        'update player
        DPatternEditorControl1.wClock.BPM = NewBPM
        Player.Clock.BPM = NewBPM
    End Sub

    Private Sub TextBox1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Leave
        ' Leaving the box restores the stored BPM, which discards any text that was rejected.
        TextBox1.Text = ActiveProject.BPM
    End Sub

    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        TextBox1.Text = ActiveProject.BPM
    End Sub

    ''' <summary>
    ''' Tap tempo. The first tap after the form starts only records a time. Each later tap shifts
    ''' the last four tap intervals along, averages the non-zero ones and converts the average to
    ''' BPM.
    ''' </summary>
    Private Sub btnTap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTap.Click
        Static arr() As Integer = {0, 0, 0, 0}
        Static wt As Integer = 0

        Dim I As Integer
        Dim ct As Integer

        Dim count As Integer
        Dim sum As Integer
        Dim bpm As Integer

        If Player.IsPlaying Then Exit Sub

        ' Environment.TickCount gives milliseconds, so the intervals are in milliseconds.
        ct = Environment.TickCount
        If wt = 0 Then
            wt = ct
            Exit Sub
        End If

        For I = arr.GetUpperBound(0) To 1 Step -1
            arr(I) = arr(I - 1)
        Next
        ' The newest interval goes in slot 0, and the oldest drops off the end.
        arr(0) = ct - wt

        'compute average value
        For I = 0 To arr.GetUpperBound(0)
            If arr(I) <> 0 Then
                count += 1
                sum += arr(I)
            End If
        Next

        ' 60000 ms per minute divided by the average interval. Intervals of 500, 520 and 480
        ' average 500, which gives 120 BPM.
        bpm = CInt(Math.Round(60000 / (sum / count)))
        ' Out-of-range results are ignored, but the interval stays in the array and still affects
        ' the next three taps.
        If bpm >= MinBPM And bpm <= MaxBPM Then
            TextBox1.Text = bpm
            UpdateTempo(bpm)
        End If

        ' The reference time moves on even when the result was rejected.
        wt = ct
    End Sub

#Region "Message handler"

    Private Sub MsgHandler_MessageReceived(ByVal Msg As MessageClasses.Messages) Handles MsgHandler.MessageReceived

        Select Case Msg
            ' Entering setup stops any playback. Other messages are ignored.
            Case MessageClasses.Messages.EnterSetup
                'stop playback
                If Player IsNot Nothing Then
                    If Player.IsPlaying Then Player.Stop()
                End If
        End Select

    End Sub
#End Region

#Region "Paint handlers"

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        ' The border is drawn one pixel inside the width and height so that its right and bottom
        ' edges stay within the client area.
        e.Graphics.DrawRectangle(Pens.Gray, 0, 0, Panel1.ClientRectangle.Width - 1, Panel1.ClientRectangle.Height - 1)

    End Sub

    Private Sub TabPage3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage3.Click

    End Sub

    Private Sub TabPage3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TabPage3.Paint
        Dim Brush As SolidBrush

        ' Painting is skipped while the form is being dragged. ResizeEnd repaints the tab pages
        ' once resizing is done.
        If ResizingForm Then Exit Sub
        Using BackImage As Bitmap = My.Resources.midiband_guitarback
            e.Graphics.DrawImage(BackImage, 0, 0, BackImage.Width, BackImage.Height)
        End Using

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' A semi-transparent gray rectangle, offset 2 pixels right and down, is drawn under Panel1
        ' so that it shows as a shadow.
        Brush = New SolidBrush(Color.FromArgb(150, Color.Gray))
        e.Graphics.FillRectangle(Brush, Panel1.Left + 2, Panel1.Top + 2, Panel1.Width, Panel1.Height)
        Brush.Dispose()

    End Sub

    Private Sub frmMidiBand_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ' Suspends the background painting of the tab pages until ResizeEnd.
        ResizingForm = True
    End Sub

    Private Sub frmMidiBand_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' The tab pages are refreshed because their paint handlers skipped drawing during the
        ' resize.
        ResizingForm = False

        TabPage1.Refresh()
        TabPage3.Refresh()
        TabPage4.Refresh()
    End Sub

    Private Sub Panel2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint
        e.Graphics.DrawRectangle(Pens.Gray, 0, 0, Panel2.ClientRectangle.Width - 1, Panel2.ClientRectangle.Height - 1)
    End Sub

    Private Sub TabPage4_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TabPage4.Paint
        Dim Brush As SolidBrush

        If ResizingForm Then Exit Sub
        ' Same background-and-shadow drawing as the guitar tab, using the bass image and Panel2.
        Using BackImage As Bitmap = My.Resources.midiband_bassback
            e.Graphics.DrawImage(BackImage, 0, 0, BackImage.Width, BackImage.Height)
        End Using

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Brush = New SolidBrush(Color.FromArgb(150, Color.Gray))
        e.Graphics.FillRectangle(Brush, Panel2.Left + 2, Panel2.Top + 2, Panel2.Width, Panel2.Height)
        Brush.Dispose()

    End Sub

    Private Sub Panel3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel3.Paint
        e.Graphics.DrawRectangle(Pens.Gray, 0, 0, Panel3.ClientRectangle.Width - 1, Panel3.ClientRectangle.Height - 1)
    End Sub

    Private Sub TabPage1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TabPage1.Paint
        Dim Brush As SolidBrush

        If ResizingForm Then Exit Sub
        Using BackImage As Bitmap = My.Resources.midiband_drumsback
            ' The drums image is drawn at offset 50,10, while the guitar and bass images start at
            ' 0,0.
            e.Graphics.DrawImage(BackImage, 50, 10, BackImage.Width, BackImage.Height)
        End Using

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Brush = New SolidBrush(Color.FromArgb(150, Color.Gray))
        e.Graphics.FillRectangle(Brush, Panel3.Left + 2, Panel3.Top + 2, Panel3.Width, Panel3.Height)
        Brush.Dispose()
    End Sub

    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If DPI.GetDpiX <> 96 Then
            'due to a bug in winforms the form must be re-sized to get a correct layout
            Me.Width = Me.Width + 1
        End If

        ' Uses the same help topic key as the toolbar help button.
        Global_frmHelp.AutoShowTopic("jam band")
    End Sub

#End Region

#Region "Help button"

    Private Sub ToolStripButton15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click
        ' Opens the "jam band" help topic on request, while the Shown handler uses AutoShowTopic
        ' with the same key.
        Global_frmHelp.ShowTopic("jam band")
    End Sub
#End Region

End Class
