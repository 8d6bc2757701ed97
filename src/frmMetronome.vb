' Runs a MIDI percussion metronome on this form. The play button validates the text boxes, copies
' them into CurSettings and then calls Play, which loops on the UI thread and sends a note each
' time a beat interval elapses. Play calls DoEvents on every pass, so a second click on the same
' button, or closing the form, can clear isPlaying and end the loop. With variable speed on, the
' tempo rises one step after each wait period up to a ceiling, and can then fall back and repeat.
' CurSettings is the shared state: the preset bar replaces and reads it, checkbox and list
' handlers write it at once, and text boxes reach it only through ValidateValues and SaveSettings.
' Tap tempo averages recent tap intervals into the BPM box.
Imports VB = Microsoft.VisualBasic
Imports System.Threading
Public Class frmMetronome
    ''' <summary>
    ''' The BPM range used by the +/- buttons, the key-up check, ValidateValues and tap tempo.
    ''' </summary>
    Private Const MinBPM As Integer = 28
    Private Const MaxBPM As Integer = 250

    ''' <summary>
    ''' Assigned from the global MIDI object in Load, so it is Nothing until the form has loaded.
    ''' </summary>
    Private Midi As Midi_Class
    ''' <summary>
    ''' Replaced as a whole object when the preset bar loads a preset, not updated field by field.
    ''' </summary>
    Private CurSettings As New frmSettings_Class
    ''' <summary>
    ''' Play's loop condition; only the Stop click and FormClosing set it False while the loop runs.
    ''' </summary>
    Private isPlaying As Boolean

    ''' <summary>
    ''' Each caption comes from GetCaption with a key and an English default. The +/- click handler
    ''' picks its direction by comparing button Text to "+", so it depends on the caption set for
    ''' BtnIncTEMPO.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        BtnDecTEMPO.Text = MultiLNG_Class.GetCaption("frmMetronome.BtnDecTEMPO.Text", "-", "", "", "", "")
        Me.ToolTip1.SetToolTip(Me.BtnDecTEMPO, MultiLNG_Class.GetCaption("frmMetronome.ToolTip1.Me.BtnDecTEMPO", "Decrease BPM", "", "", "", ""))
        BtnIncTEMPO.Text = MultiLNG_Class.GetCaption("frmMetronome.BtnIncTEMPO.Text", "+", "", "", "", "")
        Me.ToolTip1.SetToolTip(Me.BtnIncTEMPO, MultiLNG_Class.GetCaption("frmMetronome.ToolTip1.Me.BtnIncTEMPO", "Increase BPM", "", "", "", ""))
        Label1.Text = MultiLNG_Class.GetCaption("frmMetronome.Label1.Text", "Tempo (bpm):", "", "", "", "")
        TextBox1.Text = MultiLNG_Class.GetCaption("frmMetronome.TextBox1.Text", "100", "", "", "", "")
        TabPage1.Text = MultiLNG_Class.GetCaption("frmMetronome.TabPage1.Text", "BPM variation", "", "", "", "")
        CheckBox2.Text = MultiLNG_Class.GetCaption("frmMetronome.CheckBox2.Text", "Decrement speed when maximum is reached", "", "", "", "")
        Label3.Text = MultiLNG_Class.GetCaption("frmMetronome.Label3.Text", "beats", "", "", "", "")
        Label4.Text = MultiLNG_Class.GetCaption("frmMetronome.Label4.Text", "Maximum BPM", "", "", "", "")
        Label2.Text = MultiLNG_Class.GetCaption("frmMetronome.Label2.Text", "beats every", "", "", "", "")
        TextBox4.Text = MultiLNG_Class.GetCaption("frmMetronome.TextBox4.Text", "32", "", "", "", "")
        TextBox3.Text = MultiLNG_Class.GetCaption("frmMetronome.TextBox3.Text", "32", "", "", "", "")
        TextBox2.Text = MultiLNG_Class.GetCaption("frmMetronome.TextBox2.Text", "2", "", "", "", "")
        CheckBox1.Text = MultiLNG_Class.GetCaption("frmMetronome.CheckBox1.Text", "Increment speed", "", "", "", "")
        TabPage2.Text = MultiLNG_Class.GetCaption("frmMetronome.TabPage2.Text", "Sound", "", "", "", "")
        BtnPlay.Text = MultiLNG_Class.GetCaption("frmMetronome.BtnPlay.Text", "Start", "", "", "", "")
        btnTap.Text = MultiLNG_Class.GetCaption("frmMetronome.btnTap.Text", "Tap", "", "", "", "")
        Me.ToolTip1.SetToolTip(Me.btnTap, MultiLNG_Class.GetCaption("frmMetronome.ToolTip1.Me.btnTap", "Click to tap the tempo", "", "", "", ""))
        Button1.Text = MultiLNG_Class.GetCaption("frmMetronome.Button1.Text", "?", "", "", "", "")
        Me.ToolTip1.SetToolTip(Me.Button1, MultiLNG_Class.GetCaption("frmMetronome.ToolTip1.Me.Button1", "Help", "", "", "", ""))
        Label5.Text = MultiLNG_Class.GetCaption("frmMetronome.Label5.Text", "99", "", "", "", "")
        Label6.Text = MultiLNG_Class.GetCaption("frmMetronome.Label6.Text", "Cur BPM: 100", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmMetronome.Text", "Metronome", "", "", "", "")
    End Sub
    ''' <summary>
    ''' Play is still on the call stack when this runs from its DoEvents, so clearing the flag lets
    ''' the loop end once this handler returns.
    ''' </summary>
    Private Sub frmMetronome_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Me.isPlaying = False
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' The preset bar gets a fresh settings object as its sample type, and a folder built from the
    ''' settings path plus the form name. Selecting tab index 1 opens the second tab before the
    ''' defaults are shown.
    ''' </summary>
    Private Sub frmMetronome_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Midi = Global_MidiObj
        CtrlPresetBar1.SampleTypeObject = New frmSettings_Class
        CtrlPresetBar1.Path = My.Settings.SettingsPath & "\" & Me.Name
        Me.TabControl1.SelectTab(1)
        LoadPreset()
        Global_frmHelp.AutoShowTopic("metronome")
    End Sub
    ''' <summary>
    ''' Pushes every CurSettings field into the controls; the reverse direction is SaveSettings plus
    ''' the checkbox and list handlers.
    ''' </summary>
    Private Sub LoadPreset()
        Me.CheckBox1.Checked = CurSettings.VariableSpeed
        Me.TextBox1.Text = CurSettings.BPM

        Me.TextBox2.Text = CurSettings.IncrementValue
        Me.TextBox3.Text = CurSettings.IncrementWaitBeats
        Me.TextBox4.Text = CurSettings.IncrementMaximumBPM

        Me.CheckBox2.Checked = CurSettings.DecrementAtEnd

        Dim i As Integer
        Dim ts() As String
        ' Each list item is a "label:number" string. Index 0 is the fallback, and the first item
        ' whose number part equals SoundN wins, so every item must have an integer after its
        ' colon.
        Dim tN As Integer = CurSettings.SoundN
        Me.ListBox1.SelectedIndex = 0
        For i = 0 To Me.ListBox1.Items.Count - 1
            ts = Split(Me.ListBox1.Items.Item(i).ToString, ":")
            If CInt(ts(1)) = tN Then
                Me.ListBox1.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Uses CInt on raw text, so callers run ValidateValues first to make sure each box holds a
    ''' number. SoundN is not copied here because the list handler writes it directly.
    ''' </summary>
    Private Sub SaveSettings()
        CurSettings.BPM = CInt(Me.TextBox1.Text)
        CurSettings.VariableSpeed = Me.CheckBox1.Checked

        CurSettings.IncrementValue = CInt(Me.TextBox2.Text)
        CurSettings.IncrementWaitBeats = CInt(Me.TextBox3.Text)
        CurSettings.IncrementMaximumBPM = CInt(Me.TextBox4.Text)
        CurSettings.DecrementAtEnd = Me.CheckBox2.Checked
    End Sub

    ''' <summary>
    ''' The incoming object becomes CurSettings itself, and the controls are then refreshed from it.
    ''' </summary>
    Private Sub CtrlPresetBar1_LoadPreset(ByVal wObj As Object) Handles CtrlPresetBar1.LoadPreset
        CurSettings = wObj
        LoadPreset()
    End Sub
    ''' <summary>
    ''' Validates and copies the boxes first, so the object handed back by reference holds in-range
    ''' values.
    ''' </summary>
    Private Sub CtrlPresetBar1_SavePreset(ByRef wObj As Object) Handles CtrlPresetBar1.SavePreset
        ValidateValues()
        SaveSettings()
        wObj = CurSettings
    End Sub

    ''' <summary>
    ''' A shared handler for both buttons that moves the tempo by 4 and clamps it. For example, 248
    ''' plus 4 gives 252, which is clamped to 250.
    ''' </summary>
    Private Sub BtnIncTEMPO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnIncTEMPO.Click, BtnDecTEMPO.Click
        Dim t As Button = sender
        If Not IsNumeric(Trim(Me.TextBox1.Text)) Then Exit Sub
        Dim v As Double = Trim(Me.TextBox1.Text)
        If t.Text = "+" Then
            v += 4
        Else
            v -= 4
        End If

        v = util_Class.FixBound(v, MinBPM, MaxBPM)
        Me.TextBox1.Text = v
        ' Play reads .BPM on every pass, so saving here changes the tempo of a running loop from
        ' the next beat.
        If Me.isPlaying Then
            ValidateValues()
            SaveSettings()
        End If
    End Sub
    ''' <summary>
    ''' Keeps the ceiling above a typed tempo. Typing 150 while the maximum is 110 sets the maximum
    ''' to 160; out-of-range or non-numeric text is ignored.
    ''' </summary>
    Private Sub TextBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyUp
        Dim t As String = Trim(Me.TextBox1.Text)
        If IsNumeric(t) Then
            Dim v As Integer = t
            If v >= MinBPM And v <= MaxBPM Then
                If IsNumeric(Me.TextBox4.Text) AndAlso CInt(Me.TextBox4.Text) < v Then
                    Me.TextBox4.Text = v + 10
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows only the label before the colon; the item stays the full string, so other handlers can
    ''' still read the number.
    ''' </summary>
    Private Sub ListBox1_Format(ByVal sender As Object, ByVal e As System.Windows.Forms.ListControlConvertEventArgs) Handles ListBox1.Format
        If e.DesiredType Is GetType(System.String) Then
            Dim str As String
            Dim ts() As String
            str = e.ListItem
            ts = Split(str, ":")
            e.Value = ts(0)
        End If
    End Sub
    ''' <summary>
    ''' Previews the clicked sound on the percussion channel at velocity 120, using the number after
    ''' the colon as the note.
    ''' </summary>
    Private Sub ListBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBox1.MouseUp
        If Me.ListBox1.SelectedIndex >= 0 Then
            Dim str As String
            Dim ts() As String
            str = Me.ListBox1.SelectedItem
            ts = Split(str, ":")
            Midi.msgNoteOn(Midi_Class.PercussionChannelID, ts(1), 120)
        End If
    End Sub

    Private Sub ValidateValues()
        ' The order matters: TextBox1 and TextBox2 must be clamped first because TextBox4's lower
        ' bound is their sum. The upper bound of 270 equals 250 + 20, so it is never below that
        ' lower bound. A box without numeric text first falls back to its current setting.
        If Not IsNumeric(Me.TextBox1.Text) Then Me.TextBox1.Text = CurSettings.BPM
        Me.TextBox1.Text = util_Class.FixBound(CInt(Me.TextBox1.Text), MinBPM, MaxBPM)
        If Not IsNumeric(Me.TextBox2.Text) Then Me.TextBox2.Text = CurSettings.IncrementValue
        Me.TextBox2.Text = util_Class.FixBound(CInt(Me.TextBox2.Text), 1, 20)
        If Not IsNumeric(Me.TextBox3.Text) Then Me.TextBox3.Text = CurSettings.IncrementWaitBeats
        Me.TextBox3.Text = util_Class.FixBound(CInt(Me.TextBox3.Text), 4, 999)
        If Not IsNumeric(Me.TextBox4.Text) Then Me.TextBox4.Text = CurSettings.IncrementMaximumBPM
        ' For example, BPM 100, step 2 and maximum 90 raises the maximum to 102.
        Me.TextBox4.Text = util_Class.FixBound(CInt(Me.TextBox4.Text), CInt(Me.TextBox1.Text) + CInt(Me.TextBox2.Text), 270)
    End Sub

    Private Sub BtnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPlay.Click
        If isPlaying = False Then
            ValidateValues()
            SaveSettings()
            ' Sets the percussion channel to full volume before the first note.
            Midi.SetChannelVol(Midi_Class.PercussionChannelID, 127)

            isPlaying = True
            Playback_SetControlStatus(False)
            Me.BtnPlay.Image = My.Resources.mbStopBIG
            Me.BtnPlay.Text = MultiLNG_Class.GetCaption("frmMetronome.Message7", "Stop", "", "", "", "")
            ' Blocks until the loop ends; the Else branch below runs only when a later click is
            ' dispatched from inside Play's DoEvents.
            Me.Play()
            Me.BtnPlay.Text = MultiLNG_Class.GetCaption("frmMetronome.Message8", "Play", "", "", "", "")
            Me.BtnPlay.Image = My.Resources.mbPlayBIG
            Playback_SetControlStatus(True)
            ' Assigning Nothing to a Boolean stores False.
            isPlaying = Nothing
        Else
            ' Il tasto servirà a fermare la riproduzione
            isPlaying = False
        End If
    End Sub
    ''' <summary>
    ''' Locks the variation tab, tap and BPM box during playback and shows the beat counter. The BPM
    ''' label and progress bar change only when variable speed is checked.
    ''' </summary>
    Private Sub Playback_SetControlStatus(ByVal Enabled As Boolean)
        Dim c As Control
        For Each c In Me.TabPage1.Controls
            c.Enabled = Enabled
        Next
        Me.btnTap.Enabled = Enabled
        Me.TextBox1.Enabled = Enabled
        Me.Label5.Visible = Not (Enabled)
        If Me.CheckBox1.Checked Then
            Me.Label6.Visible = Not (Enabled)
            Me.ProgressBar1.Visible = Not (Enabled)
        End If
    End Sub
    ''' <summary>
    ''' DiffValue is the offset from the base BPM, and isLinearIncrement marks the rising or falling
    ''' phase. The loop polls the tick count instead of using a timer.
    ''' </summary>
    Private Sub Play()
        Dim DiffValue As Integer = 0
        Dim BeatsCounter As Integer = 0
        Dim IncrementMaximumBPM As Integer = CurSettings.IncrementMaximumBPM
        Dim LastTick2 As Integer = 0
        Dim isLinearIncrement As Boolean = True
        Dim cT As Integer
        With CurSettings
            ProgressBar1.Maximum = .IncrementWaitBeats

            While Me.isPlaying
                cT = Environment.TickCount
                ' The first beat fires at once because BeatsCounter is 0. After that the interval
                ' in milliseconds is 60000 divided by the current tempo, so 120 BPM gives 500 ms.
                If BeatsCounter = 0 OrElse cT - LastTick2 >= (60000 / (.BPM + DiffValue)) Then

                    BeatsCounter += 1
                    Midi.msgNoteOn(Midi_Class.PercussionChannelID, .SoundN, 127)
                    If .VariableSpeed Then
                        ' Controllo se devo fare uno scatto
                        If BeatsCounter > .IncrementWaitBeats Then
                            ' Incrementazione
                            If isLinearIncrement Then
                                ' Però possibile solo se non siamo arrivati al tetto massimo
                                If .BPM + DiffValue >= .IncrementMaximumBPM Then
                                    ' At the ceiling the tempo either turns to the falling phase
                                    ' or, without DecrementAtEnd, stays there.
                                    If .DecrementAtEnd Then
                                        isLinearIncrement = False
                                        DiffValue -= .IncrementValue
                                    End If
                                Else
                                    DiffValue += .IncrementValue
                                    If .BPM + DiffValue >= .IncrementMaximumBPM Then
                                        ' Clamps to the ceiling. With base 100, step 3 and maximum
                                        ' 110, DiffValue goes 9 to 12 and is cut back to 10.
                                        DiffValue = .IncrementMaximumBPM - .BPM
                                    End If
                                End If


                                'Decrementazione
                            Else
                                ' In the falling phase, once the tempo is back at the base
                                ' (DiffValue at or below 0), the phase turns to rising and steps
                                ' up again.
                                If .BPM + DiffValue <= .BPM Then
                                    'Ovviamente vale questa prima opzione solo
                                    ' nel caso si voglia rinnovare il ciclo
                                    isLinearIncrement = True
                                    DiffValue += .IncrementValue
                                Else
                                    DiffValue -= .IncrementValue
                                    If .BPM + DiffValue < .BPM Then
                                        DiffValue = 0
                                    End If
                                End If
                            End If
                            ' Resets to 1 rather than 0, so the beat that triggered the step
                            ' counts as the first of the next period.
                            BeatsCounter = 1
                        End If
                        Me.ProgressBar1.Value = BeatsCounter
                        Me.Label6.Text = "BPM:  " & (.BPM + DiffValue)
                    Else
                        ' Without variable speed the counter only feeds the display, so it wraps
                        ' after 999.
                        If BeatsCounter > 999 Then
                            BeatsCounter = 1
                        End If
                    End If
                    Me.Label5.Text = BeatsCounter
                    LastTick2 = cT
                End If
                ' DoEvents keeps the form responsive and lets the Stop click run. The short sleep
                ' limits CPU use, and beat timing can be late by a few milliseconds.
                Application.DoEvents()
                Thread.Sleep(5)
            End While
        End With
    End Sub

    ''' <summary>
    ''' Writes straight to CurSettings, so a running Play sees the change on its next beat.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Me.CurSettings.VariableSpeed = Me.CheckBox1.Checked
    End Sub
    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        Me.CurSettings.DecrementAtEnd = Me.CheckBox2.Checked
    End Sub
    ''' <summary>
    ''' Writes SoundN at once; Play reads it on every beat, so the sound can change during playback.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If Me.ListBox1.SelectedIndex >= 0 Then
            Dim str As String
            Dim ts() As String
            str = Me.ListBox1.SelectedItem
            ts = Split(str, ":")
            Me.CurSettings.SoundN = CInt(ts(1))
        End If
    End Sub

    ''' <summary>
    ''' The static state keeps the last four tap intervals, newest first, across clicks until a
    ''' pause longer than one beat at MinBPM starts a new session. The
    ''' first tap only records its time. Empty (zero) slots are left out of the average. For
    ''' example, intervals of 500, 500, 520 and 480 ms average 500 ms, which gives 120 BPM. Results
    ''' outside MinBPM..MaxBPM are ignored.
    ''' </summary>
    Private Sub btnTap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTap.Click
        Static LastTicks(3) As Integer
        Static LastTapTicks As Integer
        Dim CurTicks As Integer = Environment.TickCount
        Dim tC As Integer
        Dim tMed As Integer
        Dim NTicks As Integer
        Dim tV As Integer
        ' The gap limit is 60000 / 28, about 2142 ms. A nonzero LastTapTicks is treated as True.
        If LastTapTicks AndAlso CurTicks - LastTapTicks > 60000 / MinBPM Then
            Array.Clear(LastTicks, 0, LastTicks.Length)
            LastTapTicks = 0
        End If
        If LastTapTicks Then
            ' Shifts older intervals down one slot, dropping the oldest.
            For tC = LastTicks.GetUpperBound(0) To 1 Step -1
                LastTicks(tC) = LastTicks(tC - 1)
            Next
            LastTicks(0) = CurTicks - LastTapTicks
            For tC = 0 To LastTicks.GetUpperBound(0)
                If LastTicks(tC) Then
                    NTicks += 1
                    tMed += LastTicks(tC)
                End If
            Next
            ' Two taps 600 ms apart leave one nonzero interval, giving 60000 / 600 = 100 BPM.
            tV = 60000 / (tMed / NTicks)
            If tV >= MinBPM And tV <= MaxBPM Then
                Me.TextBox1.Text = tV
            End If
        End If
        ' Stored on every tap, including the first and those whose result was out of range.
        LastTapTicks = CurTicks
    End Sub

    ''' <summary>
    ''' Holds plain public fields; its defaults apply on first load and to any new instance the
    ''' preset bar creates.
    ''' </summary>
    Public Class frmSettings_Class
        Public BPM As Integer = 100
        Public SoundN As Integer = 77
        Public VariableSpeed As Boolean = False

        Public IncrementValue As Integer = 2
        Public IncrementWaitBeats As Integer = 32
        Public IncrementMaximumBPM As Integer = 110
        Public DecrementAtEnd As Boolean = False
    End Class
    ''' <summary>
    ''' Widens the form by one pixel when the horizontal DPI is not 96.
    ''' </summary>
    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If DPI.GetDpiX <> 96 Then Me.Width += 1
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Global_frmHelp.ShowTopic("metronome")
    End Sub
End Class
