' Runs a setup dialog that edits instruments, tunings, sound sets, scales, chords, tab folders and
' audio options against working copies. On load, the shared instrument and tuning collections are
' swapped for clones, and the originals are kept along with a clone of the DLS list, so that
' closing without FLAG_SetClicked can call CancelChanges. Load and close bracket the session with
' the EnterSetup and LeaveSetup messages. LoadInstrument clones one instrument into
' TestObjs.InstrumentOBJ; the track bars, mark radios and colour buttons then edit that copy, and
' each change is pushed to CtrlFretboard1 as a live preview. Colours are read and written by
' button name, where the trailing digit selects which fret or string colour is meant.
Imports selviZo.DLS
Imports selviZo.Settings
Imports selviZo.PrivateClasses

Partial Public Class frmSetup
    Inherits System.Windows.Forms.Form

    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents ListBox8 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox7 As System.Windows.Forms.ListBox
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label36 As System.Windows.Forms.Label

    ''' <summary>
    ''' TrackBar1 is the string count. Changing it also decides how many string colour buttons are
    ''' visible, so the buttons are refreshed after the preview.
    ''' </summary>
    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As EventArgs) Handles TrackBar1.Scroll
        Label3.Text = CStr(TrackBar1.Value)
        UpdateTestInstrument()
        UpdateInstrument_StringButtons()
        CheckBox1_CheckedChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' TrackBar2 to TrackBar4 follow the same pattern: show the value, flag the instrument as
    ''' changed, then rebuild the preview from all four bars.
    ''' </summary>
    Private Sub TrackBar2_Scroll(ByVal sender As System.Object, ByVal e As EventArgs) Handles TrackBar2.Scroll
        Label5.Text = CStr(TrackBar2.Value)
        util_SET_InstrumentChanged()
        UpdateTestInstrument()
    End Sub

    Private Sub TrackBar3_Scroll(ByVal sender As System.Object, ByVal e As EventArgs) Handles TrackBar3.Scroll
        Label7.Text = CStr(TrackBar3.Value)
        util_SET_InstrumentChanged()
        UpdateTestInstrument()
    End Sub

    Private Sub TrackBar4_Scroll(ByVal sender As System.Object, ByVal e As EventArgs) Handles TrackBar4.Scroll
        Label10.Text = CStr(TrackBar4.Value)
        util_SET_InstrumentChanged()
        UpdateTestInstrument()
    End Sub

    ''' <summary>
    ''' Cancels the edits unless FLAG_SetClicked is set, then drops the test instrument and frees
    ''' the MIDI objects used by the dialog.
    ''' </summary>
    Private Sub frmSetup_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If FLAG_SetClicked = False Then
            CancelChanges()
        End If
        TestObjs = New TestObjects_Class
        instMidi.Free()
        ' Pairs with the EnterSetup message sent at the start of frmSetup_Load.
        MessageClasses.MsgManager.SendMessage(MessageClasses.Messages.LeaveSetup)

        ' The global DirectX MIDI object is released only when the audio settings say it is not in
        ' use.
        If AppSettings.Audio.UseDxMidi = False Then Global_DxMidi.Free()
    End Sub

    ''' <summary>
    ''' The order matters. The originals must be parked before any list is filled from the working
    ''' collections, and ComboBox1 and ComboBox3 are given a selection only after
    ''' UpdateInstrumentsComboBox has refilled them.
    ''' </summary>
    Private Sub frmSetup_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MessageClasses.MsgManager.SendMessage(MessageClasses.Messages.EnterSetup)

        'Save changes for later restore
        Safe_InstrumentCOL = InstrumentsCollection
        ' From here on, edits made in the dialog land on clones; the objects in Safe_InstrumentCOL
        ' are not touched.
        InstrumentsCollection = New Collection
        For Each inst As Instrument_Class In Safe_InstrumentCOL
            ' Added with no key, so the clones are reached only by enumeration or position.
            InstrumentsCollection.Add(util_Class.CloneOBJ(inst), Nothing, Nothing, Nothing)
        Next

        Safe_TuningCOL = TuningCollection
        TuningCollection = New Collection
        For Each tun As Instrument_Tuning_Class In Safe_TuningCOL
            TuningCollection.Add(util_Class.CloneOBJ(tun), Nothing, Nothing, Nothing)
        Next

        ' The DLS list is only snapshotted here, not replaced, because the synth keeps serving it
        ' through GetDLSList.
        Safe_DLSCol = util_Class.CloneCollection(Global_Synth.GetDLSList)

        UpdateInstrumentsComboBox(False)
        ComboBox1.SelectedIndex = 0
        ComboBox3.SelectedIndex = 0
        util_Update_Combobox2()
        UpdateDLSList()
        ComboBox5_SelectedIndexChanged(Nothing, Nothing)
        ' Without Bass the melodic instrument list is disabled, and Label31 is shown in its place.
        If AppSettings.Audio.UseBass = False Then
            ListBox2.Enabled = False
            Label31.Visible = True
        End If

        ' The note offset is shown as a sign and a magnitude. For example, -3 checks RadioButton10
        ' and puts 3 in NumericUpDown1, and 0 also selects RadioButton10. The value must fit
        ' NumericUpDown1's Minimum and Maximum, or the assignment throws.
        If Exercises.ExModule.ExercisesAddNote > 0 Then
            RadioButton9.Checked = True
        Else
            RadioButton10.Checked = True
        End If
        NumericUpDown1.Value = Math.Abs(Exercises.ExModule.ExercisesAddNote)

        UpdateScales()
        UpdateChords()

        ListBox1.Items.Clear()
        For Each sFolder As String In AppSettings.TabFileFoldersCOL
            ListBox1.Items.Add(sFolder)
        Next

        UpdateOutputDevices()
        ' Audio edits go to a clone of the next-run settings, so the live AppSettings.Audio stays
        ' as it is while the dialog is open.
        newAudioSettings = CType(util_Class.CloneOBJ(AppSettings.NextRun_Audio), AudioSettings_Class)
        ' Set only after the device list and the settings copy exist.
        AllowAudioChanges = True

        CheckBox2.Checked = AppSettings.Global.LeftHandedFretboard
        ' The check box is the inverse of the stored flag: checked means JamBand is not inside the
        ' MDI.
        CheckBox3.Checked = Not AppSettings.Global.JamBandinsideMDI
    End Sub

    ''' <summary>
    ''' Lists only scales whose isSafe is False. UpdateChords applies the same filter to
    ''' ChordsCollection.
    ''' </summary>
    Private Sub UpdateScales()
        ListBox5.Items.Clear()

        For Each s As ScaleClass In ScalesCollection
            If s.isSafe = False Then ListBox5.Items.Add(s)
        Next
    End Sub

    Private Sub UpdateChords()
        ListBox6.Items.Clear()

        For Each c As ChordClass In ChordsCollection
            If c.IsSafe = False Then ListBox6.Items.Add(c)
        Next
    End Sub

    ''' <summary>
    ''' Fills ListBox4 with the sound set names. It then sorts every non-drum instrument into
    ''' ListBox3 if it comes from the set named "GS sound set (16 bit)", and into ListBox2
    ''' otherwise.
    ''' </summary>
    Private Sub UpdateDLSList()
        ListBox4.Items.Clear()
        Dim DLSList As Collection = Global_Synth.GetDLSList
        For Each Sound As DLS_Collection_Class In DLSList
            ListBox4.Items.Add(Sound.Name)
        Next

        ListBox2.Items.Clear()
        ListBox3.Items.Clear()
        Dim objList As ListBox
        For Each Sound As DLS_Collection_Class In DLSList
            objList = ListBox2
            If Sound.Name = "GS sound set (16 bit)" Then objList = ListBox3

            ' Instruments in a sound set are indexed from 1 up to TotalInstruments inclusive.
            For i As Integer = 1 To Sound.TotalInstruments
                Dim Inst As DLS_Instrument = Sound.GetInstrument(i)
                If Inst.isDrums = False Then objList.Items.Add(Inst)
            Next

        Next
    End Sub

    ''' <summary>
    ''' Works on a clone, so slider and colour edits do not reach the collection entry until
    ''' something copies them back. An unknown ID only shows a message, and the current test
    ''' instrument stays as it was.
    ''' </summary>
    Private Sub LoadInstrument(ByVal ID As String)
        Dim inst As Instrument_Class = GetInstrument_ByID(ID, False)

        If inst Is Nothing = False Then
            TestObjs.InstrumentOBJ = CType(util_Class.CloneOBJ(inst), Instrument_Class)
            ' Assigning Checked raises CheckedChanged synchronously, so Tag reads "skip" during
            ' exactly that event and is cleared right after.
            CheckBox1.Tag = "skip"
            CheckBox1.Checked = TestObjs.InstrumentOBJ.BanjoStyleFretboard
            CheckBox1.Tag = ""
            ' Bars are set first. The preview is then rebuilt from the bar values, which now match
            ' the loaded instrument.
            UpdateInstrument_TrackBars()
            UpdateTestInstrument()
            UpdateInstrument_StringButtons()
            UpdateInstrumentMarks()
            TabPage1.Refresh()
        Else
            MsgBox(MultiLNG_Class.GetCaption("frmSetup.Message2", "Invalid instrument", "", "", "", ""))
        End If
    End Sub

    ''' <summary>
    ''' Copies the four track bar values into the test instrument and hands it to the fretboard
    ''' control. This is the only preview refresh used by the scroll handlers.
    ''' </summary>
    Private Sub UpdateTestInstrument()
        TestObjs.InstrumentOBJ.FirstFretSize = TrackBar3.Value
        TestObjs.InstrumentOBJ.FirstStringHeight = TrackBar2.Value
        TestObjs.InstrumentOBJ.TotalStringsN = TrackBar1.Value
        TestObjs.InstrumentOBJ.TotalFretsN = TrackBar4.Value
        CtrlFretboard1.SetInstrument(TestObjs.InstrumentOBJ)
    End Sub

    Private Sub UpdateInstrument_TrackBars()
        ' Setting Value in code does not raise Scroll, which is why callers refresh the preview
        ' themselves. A stored value outside a bar's Minimum to Maximum range makes this throw.
        TrackBar3.Value = TestObjs.InstrumentOBJ.FirstFretSize
        TrackBar2.Value = TestObjs.InstrumentOBJ.FirstStringHeight
        TrackBar1.Value = TestObjs.InstrumentOBJ.TotalStringsN
        TrackBar4.Value = TestObjs.InstrumentOBJ.TotalFretsN
        Label3.Text = CStr(TrackBar1.Value)
        Label5.Text = CStr(TrackBar2.Value)
        Label7.Text = CStr(TrackBar3.Value)
        Label10.Text = CStr(TrackBar4.Value)
    End Sub

    ''' <summary>
    ''' Looks up eight button and label pairs by name among TabPage1's direct children. Pair i is
    ''' visible only when i is below the string count, so with 6 strings, pairs 0 to 5 show and
    ''' pairs 6 and 7 hide.
    ''' </summary>
    Private Sub UpdateInstrument_StringButtons()
        Dim btn As Button
        Dim lbl As Label
        For i As Integer = 0 To 7
            btn = CType(TabPage1.Controls("btnstringcolor" & i), Button)
            lbl = CType(TabPage1.Controls("lblstringcolor" & i), Label)
            If i >= TrackBar1.Value Then
                btn.Visible = False
                lbl.Visible = False
            Else
                btn.Visible = True
                lbl.Visible = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds ComboBox1, ComboBox3 and ComboBox5 from InstrumentsCollection, using new
    ''' StringObjClass items of translated name and ID. Clearing the items drops the selections, and
    ''' only ComboBox3 can have its selection restored.
    ''' </summary>
    Private Sub UpdateInstrumentsComboBox(ByVal PreserveCombo3Selection As Boolean)
        Dim old As Object = Nothing
        If PreserveCombo3Selection Then old = ComboBox3.SelectedItem

        ComboBox1.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox5.Items.Clear()

        For Each I As Instrument_Class In InstrumentsCollection
            ComboBox1.Items.Add(New StringObjClass(I.TranslatedName, I.ID))
            ComboBox3.Items.Add(New StringObjClass(I.TranslatedName, I.ID))
            ComboBox5.Items.Add(New StringObjClass(I.TranslatedName, I.ID))
        Next

        If PreserveCombo3Selection Then
            ' Contains compares the old item against the new items with Equals, so this matches
            ' only if StringObjClass equality holds across separate instances.
            If ComboBox3.Items.Contains(old) Then
                ComboBox3.SelectedItem = old
            Else
                ' If the preserved item is gone, the selection falls back to the first instrument.
                ComboBox3.SelectedIndex = 0
            End If
        End If

        ' Always runs, which raises ComboBox5's SelectedIndexChanged. An empty
        ' InstrumentsCollection makes this throw.
        ComboBox5.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Maps the stored fret marks to a radio button. The first LesPaulMark found selects
    ''' RadioButton2. The first single or double mark selects RadioButton3 if fret 10 holds
    ''' SingleMark, and RadioButton1 otherwise. Having no marks array selects RadioButton4.
    ''' </summary>
    Private Sub UpdateInstrumentMarks()
        Dim v As PrivateClasses.Instrument_VisualSetup_Class = TestObjs.InstrumentOBJ.VisualSetup
        If v.Marks Is Nothing = False Then
            ' Index 0 is never inspected. If no element matches any of the three kinds, no radio
            ' button is changed.
            For i As Integer = 1 To v.Marks.GetUpperBound(0)
                If v.Marks(i) = PrivateClasses.FretboardMarks_Enum.LesPaulMark Then
                    RadioButton2.Checked = True
                    Exit Sub

                ElseIf v.Marks(i) = PrivateClasses.FretboardMarks_Enum.SingleMark Or v.Marks(i) = PrivateClasses.FretboardMarks_Enum.DoubleMark Then
                    ' Fret 10 is read whatever i is, so a first match at fret 3 still decides the
                    ' style by fret 10.
                    If v.Marks(10) = PrivateClasses.FretboardMarks_Enum.SingleMark Then
                        RadioButton3.Checked = True
                    Else
                        RadioButton1.Checked = True
                    End If
                    Exit Sub
                End If
            Next
        Else
            RadioButton4.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' One handler for every colour button. The button name, minus its last character and
    ''' lowercased, picks the colour kind, and the last digit picks which one. For example,
    ''' "BtnStringColor3" gives "btnstringcolor" and string slot 4.
    ''' </summary>
    Private Sub btnColor1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFretColor2.Click, btnFretColor1.Click, BtnStringColor7.Click, BtnStringColor4.Click, BtnStringColor5.Click, BtnStringColor2.Click, BtnStringColor0.Click, BtnStringColor6.Click, BtnStringColor3.Click, BtnStringColor1.Click, btnStringColorDef0.Click
        Dim btn As Button = CType(sender, Button)
        Dim oldColor As Color = Util_GetColor(btn.Name)
        Dim btnName As String = btn.Name
        ' Relies on a single trailing digit. A name such as "btnStringColorDef0" yields
        ' "btnstringcolordef".
        Dim evName As String = LCase(Strings.Left(btnName, Len(btnName) - 1))

        Dim cd As New GFColorDialog(Me)
        cd.AllowFullOpen = True
        cd.FullOpen = True
        cd.CustomColors = AppSettings.CustomColorsArray
        cd.Color = oldColor

        Dim FLAG_FirstStringResetsTheIstance As Boolean = False
        If evName = "btnstringcolor" Then
            ' Alpha 0 is the sentinel from Util_GetColor for "no per-string colour yet". The
            ' dialog then starts from the default colour, and on OK every string without a stored
            ' colour is filled with it before this one is set.
            If oldColor.A = 0 Then
                cd.Color = TestObjs.InstrumentOBJ.VisualSetup.DefaultStringColor
                FLAG_FirstStringResetsTheIstance = True
            End If
        End If

        If cd.ShowDialog(Me) = DialogResult.OK Then
            If FLAG_FirstStringResetsTheIstance Then
                Dim oldArr() As Color = TestObjs.InstrumentOBJ.VisualSetup.StringColorArray
                ' The new array has TrackBar1.Value + 1 elements, because indices run from 0 to
                ' the string count and string buttons use index digit + 1. For example, with 6
                ' strings and no old array, indices 0 to 6 are filled with the default colour, and
                ' button 5 then writes index 6.
                TestObjs.InstrumentOBJ.VisualSetup.StringColorArray = New Color(TrackBar1.Value) {}
                For i As Integer = 0 To TrackBar1.Value
                    If oldArr IsNot Nothing AndAlso i <= oldArr.GetUpperBound(0) Then
                        TestObjs.InstrumentOBJ.VisualSetup.StringColorArray(i) = oldArr(i)
                    Else
                        TestObjs.InstrumentOBJ.VisualSetup.StringColorArray(i) = TestObjs.InstrumentOBJ.VisualSetup.DefaultStringColor
                    End If
                Next
            Else
                ' OK on the default string colour button drops all per-string colours.
                ' Util_GetColor then returns the alpha 0 sentinel for every string button.
                If evName = "btnstringcolordef" Then TestObjs.InstrumentOBJ.VisualSetup.StringColorArray = Nothing
            End If

            Util_SetColor(btnName, cd.Color)
            CtrlFretboard1.SetInstrument(TestObjs.InstrumentOBJ)
            TabPage1.Refresh()
            util_SET_InstrumentChanged()
        End If

        ' Runs after both OK and Cancel, so custom colours defined in the dialog are kept either
        ' way.
        AppSettings.CustomColorsArray = cd.CustomColors
    End Sub

    ''' <summary>
    ''' Reads a colour from the test instrument by button name. A string button with no stored
    ''' array, or with an index outside the array's bounds, falls through to the transparent result.
    ''' </summary>
    Private Function Util_GetColor(ByVal buttonName As String) As Color
        Dim evName As String = LCase(Strings.Left(buttonName, Len(buttonName) - 1))
        If evName = "btnfretcolor" Then
            If Strings.Right(buttonName, 1) = "1" Then
                Return TestObjs.InstrumentOBJ.VisualSetup.BackgroundColor1
            Else
                Return TestObjs.InstrumentOBJ.VisualSetup.BackgroundColor2
            End If

        ElseIf evName = "btnstringcolordef" Then
            Return TestObjs.InstrumentOBJ.VisualSetup.DefaultStringColor

        ElseIf evName = "btnstringcolor" Then
            If TestObjs.InstrumentOBJ.VisualSetup.StringColorArray Is Nothing = False Then
                ' Button digit d maps to array index d + 1. For example, BtnStringColor0 reads
                ' StringColorArray(1).
                Dim ns As Integer = CInt(Strings.Right(buttonName, 1)) + 1

                If ns >= TestObjs.InstrumentOBJ.VisualSetup.StringColorArray.GetLowerBound(0) AndAlso ns <= TestObjs.InstrumentOBJ.VisualSetup.StringColorArray.GetUpperBound(0) Then
                    Return TestObjs.InstrumentOBJ.VisualSetup.StringColorArray(ns)
                End If
            End If
        End If

        ' Alpha 0 is the marker for no stored string colour, and btnColor1_Click tests for it.
        Return Color.FromArgb(0, 0, 0, 0)
    End Function

End Class
