' Sets up and drives the band editor window: the constructor creates the shared lists and
' registers a message handler, Load builds the pick and patch lists, creates the player and a new
' project, and ActivateProject then copies that project's settings into every control. InsertEvent
' adds one bar-long chord after the last selected event and refreshes timing, the player and both
' event views. Order matters: LoadDefaultPatches must fill the patch lists and Player must exist
' before ActivateProject runs, since it searches those lists and assigns Player.Project. Closing
' releases the player and handler only once changes are confirmed.
Imports selviZo.MidiBand

Partial Public Class frmMidiBand
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Registered with the message manager in the constructor and removed again in FormClosing.
    ''' </summary>
    Private WithEvents MsgHandler As MessageClasses.MsgHandler

    ''' <summary>
    ''' Created in Load and released in FormClosing; ActivateProject assigns it the active project.
    ''' </summary>
    Public WithEvents Player As MidiBand.MB_Player

    ''' <summary>
    ''' The lists, stacks and message handler are created before InitializeComponent, so they
    ''' already exist when designer code runs.
    ''' </summary>
    Public Sub New()
        ThreadLock = New Object
        DefaultGuitarPatches = New List(Of PatchListITEM)
        DefaultBassPatches = New List(Of PatchListITEM)
        Clipboard = New List(Of MidiBand.Event_Class)
        UndoList = New Stack(Of UndoClass)
        RedoList = New Stack(Of UndoClass)
        MsgHandler = MessageClasses.MsgManager.CreateNewHandler()
        RepeatButton_Color = Color.LightGreen

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Each entry holds a caption, a patch number and a bank. Titles go into ListBox1 (bass) and
    ''' ListBox4 (guitar) in list order, so a list box index equals the index in the matching patch
    ''' list, which ActivateProject relies on when it selects a patch.
    ''' </summary>
    Private Sub LoadDefaultPatches()

        DefaultBassPatches.Add(New PatchListITEM(MultiLNG_Class.GetCaption("frmMidiBand.Message1", "Acoustic Bass", "", "", "", ""), 32, 0))
        DefaultBassPatches.Add(New PatchListITEM(MultiLNG_Class.GetCaption("frmMidiBand.Message2", "Electric Bass (finger)", "", "", "", ""), 33, 0))
        DefaultBassPatches.Add(New PatchListITEM(MultiLNG_Class.GetCaption("frmMidiBand.Message3", "Electric Bass (pick)", "", "", "", ""), 34, 0))
        DefaultBassPatches.Add(New PatchListITEM(MultiLNG_Class.GetCaption("frmMidiBand.Message73", "Electric Bass (pick) (HQ)", "", "", "", ""), 0, 768))

        DefaultGuitarPatches.Add(New PatchListITEM(MultiLNG_Class.GetCaption("frmMidiBand.Message73", "Piano", "", "", "", ""), 0, 0))
        DefaultGuitarPatches.Add(New PatchListITEM(MultiLNG_Class.GetCaption("frmMidiBand.Message4", "Acoustic (nylon)", "", "", "", ""), 24, 0))
        DefaultGuitarPatches.Add(New PatchListITEM(MultiLNG_Class.GetCaption("frmMidiBand.Message5", "Acoustic (steel)", "", "", "", ""), 25, 0))
        DefaultGuitarPatches.Add(New PatchListITEM(MultiLNG_Class.GetCaption("frmMidiBand.Message6", "Electric Guitar (jazz)", "", "", "", ""), 26, 0))
        DefaultGuitarPatches.Add(New PatchListITEM(MultiLNG_Class.GetCaption("frmMidiBand.Message70", "Powerchords (HQ)", "", "", "", ""), 20, 256))
        DefaultGuitarPatches.Add(New PatchListITEM(MultiLNG_Class.GetCaption("frmMidiBand.Message71", "Clean LP (HQ)", "", "", "", ""), 0, 256))
        DefaultGuitarPatches.Add(New PatchListITEM(MultiLNG_Class.GetCaption("frmMidiBand.Message72", "Clean Strat (HQ)", "", "", "", ""), 7, 256))

        For I = 0 To DefaultBassPatches.Count - 1
            ListBox1.Items.Add(DefaultBassPatches(I).Title)
        Next
        For I = 0 To DefaultGuitarPatches.Count - 1
            ListBox4.Items.Add(DefaultGuitarPatches(I).Title)
        Next

    End Sub


    ''' <summary>
    ''' Records an undo step first, so the insertion can be reverted as one action.
    ''' </summary>
    Private Sub InsertEvent(Optional ByVal InsertAtEnd As Boolean = False)

        AddUNDO(MultiLNG_Class.GetCaption("frmMidiBand.Message8", "Insert chord", "", "", "", ""))

        Dim DefBeatsPerBar As Integer = ActiveProject.BeatsPerBar

        Dim X As Integer
        Dim Last As Event_Class

        ' Defaults to appending after the last event.
        X = EventList.Count

        ' Scanning from the end means the last selected event wins. Example: five events with
        ' indexes 1 and 3 selected gives X = 4, so the new event lands right after index 3. With
        ' InsertAtEnd the scan never matches and X stays at Count.
        For J = EventList.Count - 1 To 0 Step -1
            If EventList.Item(J).Selected = True And Not InsertAtEnd Then
                X = J + 1
                Exit For
            End If
        Next

        ' X never exceeds Count, so this branch runs whenever the list is non-empty and takes the
        ' event just before the insertion point; an empty list uses a fresh event as the starting
        ' reference.
        If X <= EventList.Count And EventList.Count > 0 Then
            Last = EventList.Item(X - 1)
        Else
            Last = New Event_Class(ActiveProject, 1UI)
        End If

        Clear_Selection()

        ' The new event starts where the reference ends and lasts one bar. Example: reference at
        ' beat 8 with length 4 in 4/4 gives a new event at beat 12, 4 beats long.
        Dim EVNT As Event_Class = New Event_Class(ActiveProject, Last.BeatPos + Last.Length, DefBeatsPerBar, 0UI)

        ' Only the first event of an empty list inherits the project's drum pattern; later inserts
        ' get an empty pattern name.
        If EventList.Count > 0 Then
            EVNT.DrumsPattern = ""
        Else
            EVNT.DrumsPattern = ActiveProject.DrumsSettings.DrumsPattern_FileName
        End If

        EVNT.Selected = True
        EventList.Insert(X, EVNT)

        ' Start times and transposition are reset across the whole list before the player project
        ' is updated, so playback and both views see the shifted layout.
        Reset_EventsStartTime()
        Reset_EventsTranspose()

        util_UpdatePlayerProject(False)

        EventListView.Process_ListChange(Me)
        EventListSmallView.Process_ListChange(Me)

        EventListView.ScrollToSelectedEvent(0UI)
        EventListSmallView.ScrollToSelectedEvent(0UI)

    End Sub

    ''' <summary>
    ''' Both drum editor and player playback stop before the save prompt. If the user cancels,
    ''' nothing is released and the form stays usable; otherwise the player frees its channels and
    ''' the handler is unregistered.
    ''' </summary>
    Private Sub frmMidiBand_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        DPatternEditorControl1.StopPlayback()

        If Player.IsPlaying Then Player.Stop()

        If Not util_ConfirmChanges() Then
            e.Cancel = True
        Else
            Player.FreeChannels()
            Player = Nothing
            MessageClasses.MsgManager.RemoveHandler(MsgHandler)
            MsgHandler = Nothing
            System.GC.Collect()
        End If

    End Sub

    ''' <summary>
    ''' Keys reach the drum pattern editor only while it has focus.
    ''' </summary>
    Private Sub frmMidiBand_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If DPatternEditorControl1.HasFocus() Then
            DPatternEditorControl1.DPatternEditorControl_KeyDown(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Space stops playback only while playing. A focused button is clicked by the space key
    ''' itself, so the handler is skipped when BtnStop has focus to avoid stopping twice.
    ''' </summary>
    Private Sub frmMidiBand_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = " " Then
            If Player.IsPlaying Then
                If Not BtnStop.Focused Then BtnStop_Click(Nothing, Nothing)
            End If
        End If
    End Sub

    Private Sub frmMidiBand_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' On screens under 768 pixels high the minimum height shrinks to 520 and the three panels
        ' move to the top.
        If Windows.Forms.Screen.PrimaryScreen.Bounds.Height < 768 Then
            SmallDisplay = True
            Me.MinimumSize = New System.Drawing.Size(Me.MinimumSize.Width, 520)

            Me.Panel1.Top = 0
            Me.Panel2.Top = 0
            Me.Panel3.Top = 0
        End If

        TabControl1.SelectedTab = TabPage2

        ' A project must be set before the player is created and before ActivateProject at the end
        ' reads it.
        util_SetActiveProject(New selviZo.MidiBand.Project_Class)

        LoadDefaultPatches()

        ' The same MIDI object is shared by the player and the drum pattern editor.
        Midi = Global_MidiObj
        Player = New MidiBand.MB_Player(True, Midi)

        DPatternEditorControl1.FileExtension = My.Settings.DrumsPatternExtension
        DPatternEditorControl1.SavePath = util_Class.GetAbsolutePath(My.Settings.DrumsPatternsPath, False)
        DPatternEditorControl1.InitControl()
        DPatternEditorControl1.Midi = Midi

        Update_DPatternsLISTBOX()

        ' BASS STUFF
        ComboBassHit.Items.Clear()
        ' These captions are turned back into pick values by util_GetBassPickValue in
        ' ActivateProject, so their order and wording must stay consistent with it.
        ComboBassHit.Items.Add(MultiLNG_Class.GetCaption("frmMidiBand.Message40", "Kick drum", "", "", "", ""))
        ComboBassHit.Items.Add(MultiLNG_Class.GetCaption("frmMidiBand.Message41", "Whole Note", "", "", "", ""))
        ComboBassHit.Items.Add(MultiLNG_Class.GetCaption("frmMidiBand.Message42", "Half note", "", "", "", ""))
        ComboBassHit.Items.Add(MultiLNG_Class.GetCaption("frmMidiBand.Message43", "Quarter note", "", "", "", ""))
        ComboBassHit.Items.Add(MultiLNG_Class.GetCaption("frmMidiBand.Message44", "Eighth note", "", "", "", ""))
        ComboBassHit.Items.Add(MultiLNG_Class.GetCaption("frmMidiBand.Message45", "Sixteenth note", "", "", "", ""))
        ComboBassHit.Items.Add(MultiLNG_Class.GetCaption("frmMidiBand.Message46", "Half note (triplet)", "", "", "", ""))
        ComboBassHit.Items.Add(MultiLNG_Class.GetCaption("frmMidiBand.Message47", "Quarter note (triplet)", "", "", "", ""))
        ComboBassHit.Items.Add(MultiLNG_Class.GetCaption("frmMidiBand.Message48", "Eighth note (triplet)", "", "", "", ""))

        ComboGtrHit.Items.Clear()
        ComboGtrHit.Items.Add(MultiLNG_Class.GetCaption("frmMidiBand.Message36", "Strums", "", "", "", ""))
        ComboGtrHit.Items.Add(MultiLNG_Class.GetCaption("frmMidiBand.Message37", "Strums (Power chord)", "", "", "", ""))
        ComboGtrHit.Items.Add(MultiLNG_Class.GetCaption("frmMidiBand.Message38", "Finger Pick (all strings)", "", "", "", ""))

        ' The new project is initialised first, then ActivateProject pushes its values into the
        ' controls.
        ActiveProject.CreateNewProject()
        ActivateProject()

        util_UpdateDialogFolders(util_Class.GetAbsolutePath(My.Settings.MidiBand_SavePath, False))

    End Sub

    Private Sub ActivateProject()

        ' The playback timer is paused while controls are rewritten and re-enabled at the end.
        Timer_Playback.Enabled = False

        Dim OldChanged As Boolean
        ' Filling controls below can run their change handlers; restoring this flag afterwards
        ' discards any change mark raised while loading.
        OldChanged = ActiveProject.ProjectChanged

        EventList = ActiveProject.EventList
        Player.Project = ActiveProject
        EventListView.EventList = EventList
        EventListSmallView.EventList = EventList
        EventListSmallView.wProject = ActiveProject

        EventListView.Process_ListChange(Me)
        EventListSmallView.Process_ListChange(Me)

        TextBox1.Text = ActiveProject.BPM

        HScrollBar1.Value = ActiveProject.TransposeVal
        CurTransposeValue = ActiveProject.TransposeVal
        lblTranspose.Text = " = " & CStr(CurTransposeValue)

        pvUpdateRepeatButton()

        CheckCount.Checked = ActiveProject.CountBeforePlayback

        ' Only 2, 3 or 4 beats per bar select a menu item; other values leave the menu as it was.
        Select Case ActiveProject.BeatsPerBar
            Case 2 : BeatsPerBar_Click(mnuTimeSig1, Nothing)
            Case 3 : BeatsPerBar_Click(mnuTimeSig2, Nothing)
            Case 4 : BeatsPerBar_Click(mnuTimeSig3, Nothing)
        End Select

        ' Items with an empty Tag are skipped; the first item whose Tag converts to the project's
        ' chord length is applied.
        For Each itm1 As ToolStripItem In ChordEditModeButton.DropDownItems
            If itm1.Tag <> "" Then
                If util_GetValueFromDivString(itm1.Tag) = ActiveProject.ChordWorkLength Then
                    mnuChordEditLength_Click(itm1, Nothing)
                    Exit For
                End If
            End If
        Next

        '############ DRUMS STUFF ##########
        Dim OP As Boolean = CheckBox1.Checked

        ' The check box stays cleared while the drum pattern is selected and is restored
        ' afterwards. If the stored file is not listed, the first pattern is chosen; an empty name
        ' leaves the selection untouched.
        CheckBox1.Checked = False

        If ActiveProject.DrumsSettings.DrumsPattern_FileName <> "" Then

            If ListBox2.Items.Contains(ActiveProject.DrumsSettings.DrumsPattern_FileName) Then
                ListBox2.SelectedItem = ActiveProject.DrumsSettings.DrumsPattern_FileName
            ElseIf ListBox2.Items.Count > 0 Then
                ListBox2.SelectedIndex = 0
            End If

        End If

        CheckBox1.Checked = OP


        TrkBar_DrumsVOL.Value = ActiveProject.DrumsSettings.Volume
        TrkBar_DrumsReverb.Value = ActiveProject.DrumsSettings.ReverbLevel

        chk_DrumsCompress.Checked = ActiveProject.DrumsSettings.CompressSound
        chk_DrumsRealSamples.Checked = ActiveProject.DrumsSettings.UseRealSamples

        '############ BASS STUFF ##########
        TrkBar_BassVOL.Value = ActiveProject.BassSettings.Volume

        ' If no caption maps to the stored pick mode, the current selection is kept.
        For I = 0 To ComboBassHit.Items.Count - 1
            If util_GetBassPickValue(ComboBassHit.Items(I)) = ActiveProject.BassSettings.PickMode Then
                ComboBassHit.SelectedIndex = I : Exit For
            End If
        Next

        '############ GUITAR STUFF ##########
        TrkBar_GuitarVOL.Value = ActiveProject.GuitarSettings.Volume
        TrkBar_GuitarReverb.Value = ActiveProject.GuitarSettings.ReverbLevel

        For J = 0 To ComboGtrHit.Items.Count - 1
            If util_GetGuitarPickValue(ComboGtrHit.Items(J)) = ActiveProject.GuitarSettings.PickMode Then
                ComboGtrHit.SelectedIndex = J : Exit For
            End If
        Next

        ' A patch matches on number and bank, and on DLS file unless the project's file is blank;
        ' without a match index 0 is used. Example: patch 7, bank 256 selects index 6.
        Dim GSet As Project_Class.GuitarSettings_Class = ActiveProject.GuitarSettings
        Dim TMP As Integer = 0
        For I = 0 To DefaultGuitarPatches.Count - 1
            If DefaultGuitarPatches(I).PatchN = GSet.PatchN AndAlso _
               DefaultGuitarPatches(I).PatchBank = GSet.PatchBank Then
                If GSet.DLSFile = "" OrElse DefaultGuitarPatches(I).DLSFile = GSet.DLSFile Then
                    TMP = I : Exit For
                End If
            End If
        Next
        ListBox4.SelectedIndex = TMP
        GSet = Nothing

        Dim BSet As Project_Class.BassSettings_Class = ActiveProject.BassSettings

        Dim TEMP As Integer = 0

        ' Same matching for bass. Example: patch 0, bank 768 selects index 3.
        For I = 0 To DefaultBassPatches.Count - 1
            If DefaultBassPatches(I).PatchN = BSet.PatchN AndAlso _
               DefaultBassPatches(I).PatchBank = BSet.PatchBank Then
                If BSet.DLSFile = "" OrElse DefaultBassPatches(I).DLSFile = BSet.DLSFile Then
                    TEMP = I : Exit For
                End If
            End If
        Next
        ListBox1.SelectedIndex = TEMP
        BSet = Nothing

        CheckBox2.Checked = ActiveProject.BassSettings.UseLowB

        ' Restores the flag saved at the start, so activating a project does not by itself mark it
        ' changed.
        ActiveProject.ProjectChanged = OldChanged

        ' Asks the timer to refresh the playback buttons on its next tick.
        TimerTask_UpdatePlaybackButtons = True
        Timer_Playback.Enabled = True

    End Sub

End Class
