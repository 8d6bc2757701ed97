' Holds the event handlers for several tabs of the setup form: saving tunings, folder lists, DLS
' sound libraries, instrument sound patches and test buttons, chord and scale removal, and audio
' output devices. Most handlers do not apply their changes at once. They edit lists, working
' objects or newAudioSettings and raise FLAG_* variables, which other code reads later. Labels 20,
' 21 and 30 act as unsaved-change markers for tuning, instrument and audio edits. Selecting an
' instrument in ComboBox5 sets soundTab_selInst, and the sound list handlers then write the chosen
' patch into that same object.
Imports selviZo.DLS
Imports selviZo.Settings
Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Class frmSetup
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    'Tuning midi vars
    Private soundTab_selInst As Instrument_Class
    ''' <summary>
    ''' Gate for the audio handlers: while False, radio buttons and device lists only update the
    ''' controls, and nothing is written to newAudioSettings or flagged.
    ''' </summary>
    Private AllowAudioChanges As Boolean


    Private Sub TuningSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button7.Click
        ' Not used in the shown body.
        Const PROCNAME As String = "Tuningsave_Click"
        Dim tTun, existTun As Instrument_Tuning_Class
        Dim tID As String
        Dim col As New Collection
        ' The trimmed combo text is the tuning ID, so a name made only of spaces counts as empty
        ' and is refused.
        tID = Trim(ComboBox4.Text)
        If tID = "" Then
            MsgBox(MultiLNG_Class.GetCaption("frmSetup.Message32", "Invalid name", "", "", "", ""), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, MultiLNG_Class.GetCaption("frmSetup.Message33", "Save tuning", "", "", "", ""))
            Exit Sub
        End If

        'AGGIORNO L'OGGETTO DA SALVARE
        existTun = NotesStuffModule.GetInstrumentTuning_ByID(tID, CType(ComboBox3.SelectedItem, StringObjClass).Tag, False, True)
        ' The saved tuning is built from the working TestObjs.TuningOBJ, passed through
        ' util_Class.CloneOBJ, and then given the typed ID and offset.
        tTun = util_Class.CloneOBJ(TestObjs.TuningOBJ)
        tTun.ID = tID
        tTun.AddNote = NumericUpDown2.Value

        tTun.pIsSafe = False

        ' The NumericUpDown holds only the size of the offset; RadioButton11 picks the negative
        ' direction, so 3 with RadioButton11 checked is stored as -3.
        If RadioButton11.Checked Then tTun.AddNote = -tTun.AddNote
        If existTun Is Nothing Then
            ' A name that does not yet exist is appended as a new entry, and the tuning combo is
            ' rebuilt so it appears.
            NotesStuffModule.TuningCollection.Add(util_Class.CloneOBJ(tTun))
            util_Update_Combobox4()
        Else
            ' Protected tunings are never overwritten; the user must pick a new name.
            If existTun.IsSafe Then
                MsgBox(MultiLNG_Class.GetCaption("frmSetup.Message34", "This is a default tuning and can't be replaced", "", "", "", "") & vbNewLine & MultiLNG_Class.GetCaption("frmSetup.Message35", "Please save the tuning using a different name", "", "", "", ""), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                Exit Sub
            Else
                ' Keeps the stored ID exactly as found by the lookup for the replacement.
                tTun.ID = existTun.ID
            End If
            'Non posso sostituire l'oggetto originale ma devo ricostruire l'intera collezione
            For i = 1 To NotesStuffModule.TuningCollection.Count
                Dim tNote As Instrument_Tuning_Class = NotesStuffModule.TuningCollection.Item(i)
                ' Only the entry matching both the instrument and the ID is swapped for tTun;
                ' every other entry keeps its position, so the rebuilt collection has the same
                ' order and count.
                If tNote.InstrumentID = existTun.InstrumentID AndAlso tNote.ID = tTun.ID Then
                    col.Add(tTun)
                Else
                    col.Add(tNote)
                End If
            Next
            NotesStuffModule.TuningCollection = col
        End If
        ' Clears the pending-edit state and hides the tuning marker, while FLAG_TuningListChanged
        ' records that the list itself was modified.
        FLAG_TuningChanged = False
        FLAG_TuningListChanged = True
        Me.Label20.Visible = False
    End Sub

    ''' <summary>
    ''' Offers to save only when a tuning edit is pending, reusing the save handler, which ignores
    ''' its sender and event arguments.
    ''' </summary>
    Private Sub Util_Tuning_SaveChanges()
        If FLAG_TuningChanged = True Then
            If MsgBox((MultiLNG_Class.GetCaption("frmSetup.Message36", "Save changes to selected tuning ?", "", "", "", "") & vbNewLine) + ComboBox4.SelectedItem.ToString, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                TuningSave_Click(Nothing, Nothing)
            End If
        End If
    End Sub

    Private Sub Util_Instrument_SaveChanges()
        If FLAG_InstrumentChanged = True Then
            Dim _r As DialogResult
            ' If reading the selected entry fails, for example because none is selected, the
            ' exception is treated as a "No" answer and nothing is saved.
            Try
                _r = MsgBox((MultiLNG_Class.GetCaption("frmSetup.Message37", "Save changes to selected instrument ?", "", "", "", "") & vbNewLine) + ComboBox1.SelectedItem.ToString, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
            Catch ex As Exception
                _r = DialogResult.No
            End Try
            If _r = DialogResult.Yes Then
                ' Puts the selected entry's text back into the editable combo, in case it was
                ' typed over, before calling the save handler with Nothing arguments.
                ComboBox1.Text = ComboBox1.SelectedItem.ToString
                Call SaveInstrument_Click(Nothing, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks the instrument as edited and shows its unsaved-change label.
    ''' </summary>
    Private Sub util_SET_InstrumentChanged()
        FLAG_InstrumentChanged = True
        Me.Label21.Visible = True
    End Sub


    Private Sub btn_Add_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Add.Click
        Dim ff As String

        ' Paths
        FolderBrowserDialog1.SelectedPath = ""

        FolderBrowserDialog1.ShowDialog(Me)
        If FolderBrowserDialog1.SelectedPath <> "" Then
            For Each ff In ListBox1.Items
                ' Rejects a folder equal to, or inside, a listed folder, compared
                ' case-insensitively. With "C:\Music" listed, "C:\Music\Rock" is refused because
                ' the character after the prefix is a separator, while "C:\Musical" is accepted.
                If Len(FolderBrowserDialog1.SelectedPath) >= Len(ff) And Strings.Left(LCase(ff), Len(ff)) = Strings.Left(LCase(FolderBrowserDialog1.SelectedPath), Len(ff)) AndAlso (Len(FolderBrowserDialog1.SelectedPath) = Len(ff) OrElse Strings.Right(ff, 1) = IO.Path.DirectorySeparatorChar OrElse Mid(FolderBrowserDialog1.SelectedPath, Len(ff) + 1, 1) = IO.Path.DirectorySeparatorChar) Then
                    MsgBox(MultiLNG_Class.GetCaption("frmSetup.Message38", "Folder already in list:", "", "", "", "") & vbNewLine & ff)
                    Exit Sub
                End If
            Next
            ListBox1.Items.Add(FolderBrowserDialog1.SelectedPath)
            FLAG_TabFoldersListChanged = True
        End If
    End Sub

    Private Sub btn_Delete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Delete.Click
        ' With no selection, SelectedItem is Nothing, which VB compares as equal to "", so nothing
        ' is removed.
        If ListBox1.SelectedItem <> "" Then
            ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
            FLAG_TabFoldersListChanged = True
        End If
    End Sub

    Private Sub ComboBox5_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox5.SelectedIndexChanged
        ' Wraps the GroupBox1 buttons whose names start with "testbtn" so they can be reached by
        ' index.
        Dim frmUtilObj As New Util_ControlArrayClass(GroupBox1.Controls, "testbtn")

        Dim tInstrument As Instrument_Class = GetInstrument_ByID(CType(ComboBox5.SelectedItem, StringObjClass).Tag, False)

        'ABILITO I PULSANTI DI TEST
        For i As Integer = 0 To tInstrument.TotalStringsN - 1
            frmUtilObj.GetButton(i).Visible = True
        Next
        For i As Integer = tInstrument.TotalStringsN To frmUtilObj.UBound
            frmUtilObj.GetButton(i).Visible = False
        Next
        ' The MIDI test player is pointed at this instrument and its "Standard" tuning.
        instMidi.InstrumentID = tInstrument.ID
        instMidi.TuningID = GetInstrumentTuning_ByID("Standard", tInstrument.ID, True, False).ID
        ' Must be set before the list selections below, because those selections fire handlers
        ' that write the patch into soundTab_selInst.
        soundTab_selInst = tInstrument

        Dim patch As Integer = tInstrument.PatchID
        'SELEZIONO IL PATCH SELEZIONATO NELLE LISTBOX
        If patch = 0 Then
            If ListBox3.Items.Count > 0 Then ListBox3.SelectedIndex = 0
        Else
            For i As Integer = 0 To ListBox2.Items.Count - 1
                Dim tDLSi As DLS_Instrument = ListBox2.Items(i)
                If tDLSi.ID = patch Then
                    ListBox2.SelectedIndex = i
                    Exit Sub
                End If
            Next
            For j As Integer = 0 To ListBox3.Items.Count - 1
                Dim tDLSi As DLS_Instrument = ListBox3.Items(j)
                If tDLSi.ID = patch Then
                    ListBox3.SelectedIndex = j
                    Exit Sub
                End If
            Next
            ' Falls back to the first ListBox3 entry when the patch is in neither list.
            If ListBox3.Items.Count > 0 Then ListBox3.SelectedIndex = 0
        End If
    End Sub

    Private Sub BtnDel_DLS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnDel_DLS.Click
        If ListBox4.SelectedItem IsNot Nothing Then
            ' The built-in library is identified by its display name and cannot be unloaded.
            If ListBox4.SelectedItem = "GS sound set (16 bit)" Then
                MsgBox(MultiLNG_Class.GetCaption("frmSetup.Message41", "This is the default library and can't be deleted", "", "", "", ""), MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                Dim DLSCol As Collection = Global_Synth.GetDLSList
                ' Only the first loaded collection with the selected name is closed, by its ID;
                ' the list is then rebuilt from the synth.
                For Each ii As DLS_Collection_Class In DLSCol
                    If ii.Name = ListBox4.SelectedItem Then
                        Global_Synth.Close_DLSFile(ii.ID)
                        Exit For
                    End If
                Next ii
                Call UpdateDLSList()
                FLAG_DLSColChanged = True
            End If
        End If
    End Sub

    Private Sub BtnAddDLS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAddDLS.Click
        If OpenFileDialogDLS.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If OpenFileDialogDLS.FileName <> "" Then
                Dim nameOnly As String = System.IO.Path.GetFileNameWithoutExtension(OpenFileDialogDLS.FileName)
                Dim DLSCol As Collection = Global_Synth.GetDLSList
                For Each ii As DLS_Collection_Class In DLSCol
                    ' Duplicates are detected by the base file name without case, so "Piano.dls"
                    ' is refused while "piano.dls" is loaded, even from another folder.
                    If StrComp(System.IO.Path.GetFileNameWithoutExtension(ii.FilePath), nameOnly, CompareMethod.Text) = 0 Then
                        MsgBox(MultiLNG_Class.GetCaption("frmSetup.Message42", "A library with the same name is already loaded", "", "", "", "") & vbNewLine & MultiLNG_Class.GetCaption("frmSetup.Message43", "Change the name of the file to load it", "", "", "", ""), MsgBoxStyle.Critical, MultiLNG_Class.GetCaption("frmSetup.Message44", "Error", "", "", "", ""))
                        Exit Sub
                    End If
                Next ii
                ' A return value of 0 from Open_DLSFile is treated as a load failure.
                If Global_Synth.Open_DLSFile(OpenFileDialogDLS.FileName) = 0 Then
                    MsgBox(MultiLNG_Class.GetCaption("frmSetup.Message45", "Error loading file", "", "", "", ""), MsgBoxStyle.Critical)
                Else
                    Call UpdateDLSList()
                    FLAG_DLSColChanged = True
                End If
            End If
        End If
    End Sub

    Private Sub ListBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListBox3.SelectedIndexChanged
        ' The two sound lists are mutually exclusive. Clearing the other list fires its handler
        ' with index -1, which this guard ignores.
        If ListBox3.SelectedIndex >= 0 Then
            RadioButton6.Checked = True
            ListBox2.SelectedIndex = -1
            util_SelectSound(ListBox3)
        End If
    End Sub

    ''' <summary>
    ''' Locks the chosen DLS patch on the test player. Only if the synth returns instrument info are
    ''' the bank, program and DLS file name copied into the instrument selected on the sound tab.
    ''' </summary>
    Private Sub util_SelectSound(ByVal wListBox As ListBox)
        Dim tDLSinstrument As DLS.DLS_Instrument = wListBox.SelectedItem
        instMidi.RequestPatchLOCK(tDLSinstrument.ID)
        Dim tinst As DLS_Synth.InstrumentList_Struct
        If Global_Synth.GetInstrument_INFO(tDLSinstrument.ID, tinst) Then
            soundTab_selInst.Patch_BankN = tDLSinstrument.MidiBank
            soundTab_selInst.Patch_InstN = tDLSinstrument.MidiInstrumentN
            soundTab_selInst.Patch_DLSFileName = tinst.DLS_FileName
        End If
    End Sub

    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListBox2.SelectedIndexChanged
        If ListBox2.SelectedIndex >= 0 Then
            RadioButton5.Checked = True
            ListBox3.SelectedIndex = -1
            util_SelectSound(ListBox2)
        End If
    End Sub

    Private Sub btnTestS1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTestS1.Click, btnTestS2.Click, btnTestS3.Click, btnTestS4.Click, btnTestS5.Click, btnTestS6.Click, btnTestS7.Click
        Dim TestB As Button = DirectCast(sender, Button)
        ' The string number is the last character of the button's Tag, taken as a digit, plus 1; a
        ' tag ending in "2" gives 3. Only single-digit endings are supported.
        instMidi.PlayFret(CInt(Strings.Right(CStr(TestB.Tag), 1)) + 1, 0, 100)
    End Sub


    Private Sub Button8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button8.Click
        If ListBox5.SelectedItem IsNot Nothing Then
            ' Removal from the global scale collection is deferred: the item is remembered here
            ' and applied by Save_ChordScales_Changes.
            RemovedScales.Add(ListBox5.SelectedItem)
            ListBox5.Items.Remove(ListBox5.SelectedItem)
            FLAG_ScaleListChanged = True
        End If
    End Sub

    Private Sub Button9_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button9.Click
        If ListBox6.SelectedItem IsNot Nothing Then
            RemovedChords.Add(ListBox6.SelectedItem)
            ListBox6.Items.Remove(ListBox6.SelectedItem)
            FLAG_ChordListChanged = True
        End If
    End Sub

    Private Sub Save_ChordScales_Changes()
        ' Walks backward so that removing by index does not shift items not yet visited. Matching
        ' is by Name, so every chord sharing a removed name is dropped.
        For i As Integer = ChordsCollection.Count To 1 Step -1
            Dim entrovato As ChordClass = CType(ChordsCollection.Item(i), ChordClass)
            For Each ii As ChordClass In RemovedChords
                If ii.Name = entrovato.Name Then
                    ChordsCollection.Remove(i)
                    Exit For
                End If
            Next
        Next
        For j As Integer = ScalesCollection.Count To 1 Step -1
            Dim entrovato As ScaleClass = CType(ScalesCollection.Item(j), ScaleClass)
            For Each ii As ScaleClass In RemovedScales
                If ii.Name = entrovato.Name Then
                    ScalesCollection.Remove(j)
                    Exit For
                End If
            Next
        Next
    End Sub

    Private Sub UpdateOutputDevices()
        If AppSettings.Audio.BassAvailable Then
            Dim i, d As Integer
            Dim info As BASSMain.BASS_DEVICEINFO
            ' BASS device numbers map to list indexes as number minus 1, so BASS device 3 appears
            ' at index 2.
            i = 1 'Bass device enumeration starts from 1
            While BASSMain.BASS_GetDeviceInfo(i, info) <> 0
                ' The device name arrives as a pointer to an ANSI string and is converted here.
                Dim devName As String = Marshal.PtrToStringAnsi(CType(info.name, IntPtr))
                ListBox7.Items.Add(devName)
                i += 1
            End While
            If ListBox7.SelectedIndex = -1 Then
                d = BASSMain.BASS_GetDevice()
                ' Selects the current BASS device with the same minus-one mapping; a result of -1
                ' leaves nothing selected.
                ListBox7.SelectedIndex = IIf(d = -1, -1, d - 1)
            End If
            If AppSettings.Audio.UseBass Then
                RadioButton7.Checked = True
            Else
                RadioButton8.Checked = True
            End If
        Else
            ' Without BASS, only the DirectX MIDI path is offered and every BASS control is
            ' disabled.
            RadioButton8.Checked = True
            RadioButton7.Enabled = False
            ListBox7.Enabled = False
            Button10.Enabled = False

        End If

    End Sub

    Private Sub RadioButton8_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton8.CheckedChanged
        If RadioButton8.Checked Then
            ListBox8.Enabled = True
            ' The MIDI device list is filled only the first time this option is chosen; it
            ' initializes DxMidi, skips devices with empty descriptions and preselects the active
            ' one.
            If ListBox8.Items.Count = 0 Then
                Global_DxMidi.Initialize()
                ListBox8.Items.Clear()
                For Each ii As DxMidiApiClass.OutputDeviceInfo_Struct In Global_DxMidi.OutputDeviceInfo
                    If ii.Description <> "" Then
                        ListBox8.Items.Add(ii.Description)
                        If ii.Index = Global_DxMidi.ActivatedDevice Then ListBox8.SelectedItem = ii.Description
                    End If
                Next
            End If
            ListBox7.Enabled = False
            If AllowAudioChanges Then
                newAudioSettings.UseDxMidi = True
                FLAG_AudioSettingsChanged = True
                Label30.Visible = True
            End If
        End If
    End Sub

    Private Sub RadioButton7_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton7.CheckedChanged
        If RadioButton7.Checked Then
            ListBox8.Enabled = False
            ListBox7.Enabled = True
            If AllowAudioChanges Then
                newAudioSettings.UseDxMidi = False
                FLAG_AudioSettingsChanged = True
                Label30.Visible = True
            End If
        End If
    End Sub


    Private Sub Button11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button11.Click
        ' Plays a test chord on channel 0 at full volume with patch 0: notes 64, 68 and 71 are a
        ' root plus 4 and 7 semitones, a major triad.
        If ListBox8.Enabled And ListBox8.SelectedIndex <> -1 Then
            If Global_DxMidi.ActivateDevice(ListBox8.SelectedIndex) Then
                Global_DxMidi.SetChannelVolume(0, 127)
                Global_DxMidi.SetChannelPatch(0, 0)
                Global_DxMidi.NoteOn(0, 64, 110)
                Global_DxMidi.NoteOn(0, 68, 110)
                Global_DxMidi.NoteOn(0, 71, 110)
            Else
                MsgBox(MultiLNG_Class.GetCaption("frmSetup.Message46", "Error activating device", "", "", "", ""))
            End If
        End If
    End Sub

    Private Sub Button10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button10.Click
        If ListBox7.Enabled And ListBox7.SelectedIndex <> -1 Then
            ' Converts the list index back to BASS numbering.
            Dim devn As Integer = ListBox7.SelectedIndex + 1

            ' The test stream is created once from the configured test sound file; later clicks
            ' stop and reuse it.
            If OutputTestStream = 0 Then
                OutputTestStream = BASSMain.BASS_StreamCreateFileEX(0, My.Settings.TestSoundFile, 0, 0, 0)
            Else
                BASSMain.BASS_ChannelStop(OutputTestStream)
            End If
            Dim info As BASSMain.BASS_DEVICEINFO
            If BASSMain.BASS_GetDeviceInfo(devn, info) <> 0 Then
                ' Initialization at 44100 Hz is attempted only when bit 4 of the device flags is
                ' clear, and a failure aborts the test.
                If (info.flags And 4) = 0 Then
                    'Initialize the audio device if it hasn't yet been done earlier
                    If BASSMain.BASS_Init(devn, 44100, 0, 0, 0) = 0 Then
                        MsgBox(MultiLNG_Class.GetCaption("frmSetup.Message47", "Error initializing device", "", "", "", ""), MsgBoxStyle.Critical)
                        Exit Sub
                    End If
                End If
            End If
            'Assegno lo stream al device selezionato
            BASSMain.BASS_ChannelSetDevice(OutputTestStream, devn)
            ' Playback, restarting from the beginning, is requested only when BASS_SetDevice
            ' returns non-zero.
            If BASSMain.BASS_SetDevice(devn) = 0 Then
                BASSMain.BASS_Start()
            Else
                BASSMain.BASS_Start()
                BASSMain.BASS_ChannelPlay(OutputTestStream, True)
            End If
        End If
    End Sub

    Private Sub ListBox7_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListBox7.SelectedIndexChanged
        If AllowAudioChanges Then
            Me.Label30.Visible = True
            If AppSettings.Audio.BassAvailable Then
                ' The BASS device is saved by its name, not by index.
                newAudioSettings.BassDevice = ListBox7.SelectedItem.ToString
                newAudioSettings.UseDxMidi = False
                FLAG_AudioSettingsChanged = True
            End If
        End If
    End Sub

    Private Sub ListBox8_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListBox8.SelectedIndexChanged
        If AllowAudioChanges Then
            Me.Label30.Visible = True
            ' The MIDI device is saved by its description text.
            newAudioSettings.MidiDevice = ListBox8.SelectedItem.ToString
            newAudioSettings.UseDxMidi = True
            FLAG_AudioSettingsChanged = True
        End If
    End Sub



    ''' <summary>
    ''' Any change to the tuning direction or offset marks the tuning as edited until
    ''' TuningSave_Click clears the flag.
    ''' </summary>
    Private Sub RadioButton12_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton11.CheckedChanged, RadioButton12.CheckedChanged
        FLAG_TuningChanged = True
        Me.Label20.Visible = True
    End Sub

    Private Sub NumericUpDown2_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown2.ValueChanged
        FLAG_TuningChanged = True
        Me.Label20.Visible = True
    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Panel1.Paint
        ' Subtracting 1 keeps the right and bottom edges inside the panel, since DrawRectangle
        ' covers width+1 by height+1 pixels.
        e.Graphics.DrawRectangle(System.Drawing.Pens.LightGray, 0, 0, Panel1.ClientRectangle.Width - 1, Panel1.ClientRectangle.Height - 1)
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox1.CheckedChanged
        ' A Tag of "skip" lets code change the box without marking the instrument edited.
        If CheckBox1.Tag <> "skip" Then
            Call util_SET_InstrumentChanged()
            With TestObjs.InstrumentOBJ
                .BanjoStyleFretboard = CheckBox1.Checked
                If .BanjoStyleFretboard = False Then
                    .StringsStartFretN = Nothing
                Else
                    ' Banjo style allocates TotalStringsN+1 start frets and sets the entry for the
                    ' last string to 5; with 5 strings, index 4 becomes 5. Turning it off drops
                    ' the array.
                    ReDim .StringsStartFretN(.TotalStringsN)
                    .StringsStartFretN(.TotalStringsN - 1) = 5
                End If
            End With
            CtrlFretboard1.SetInstrument(TestObjs.InstrumentOBJ)

        End If
    End Sub
End Class
