''' <summary>
''' A setup wizard form that steps the user through tab pages with Previous and Next buttons,
''' letting them pick an instrument and tuning, try a fretboard preview that plays notes, edit a
''' list of tab folders and choose left-handed display. The form owns a MIDI object: it is handed to
''' the fretboard control on load, used when a preview note is clicked, and freed when the form
''' closes. Selection changes run in a chain: filling ListBox1 on load selects an instrument, which
''' refills ListBox2 with its tunings, which selects a tuning and redraws the sample notes. No
''' choice is written to the settings until Finish on the last page, which also sets AllowClose so
''' closing skips the confirmation prompt. EnterSetup is broadcast when the form is shown and
''' LeaveSetup when it closes.
''' </summary>
Public Class frmWizard
    ''' <summary>
    ''' Created with the form and shared with the fretboard control, so the preview and the
    ''' ItemClicked handler use the same instance; each closing path frees it.
    ''' </summary>
    Private Midi As New Instrument_midi_Class
    ''' <summary>
    ''' Only btnNext sets this, on Finish. While it is False, any close, including the title-bar
    ''' button, asks for confirmation first.
    ''' </summary>
    Private AllowClose As Boolean = False

    Private Sub frmWizard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Answering No cancels the close and keeps the MIDI object alive; answering Yes runs the
        ' same cleanup as the Finish path, without saving anything.
        If AllowClose = False Then
            If MsgBox(MultiLNG_Class.GetCaption("frmWizard.Message1", "This window will help you setup the software.", "", "", "", "") & vbNewLine & _
                    MultiLNG_Class.GetCaption("frmWizard.Message2", "Are you sure you want to close it ?", "", "", "", ""), vbQuestion + vbYesNo, MultiLNG_Class.GetCaption("frmWizard.Message3", "Setup wizard", "", "", "", "")) = MsgBoxResult.No Then
                e.Cancel = True
            Else
                ' The MIDI object is freed before LeaveSetup is broadcast, and the Finish branch
                ' below keeps the same order.
                Midi.Free()
                MessageClasses.MsgManager.SendMessage(MessageClasses.Messages.LeaveSetup)
            End If
        Else
            Midi.Free()
            MessageClasses.MsgManager.SendMessage(MessageClasses.Messages.LeaveSetup)
        End If
    End Sub

    Private Sub frmWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' These are set before the list is filled, because setting SelectedIndex inside the loop
        ' already fires the selection handlers that configure this control.
        CtrlAutomatedFretboard1.HandleMidiOBJ = True
        CtrlAutomatedFretboard1.Midi = Midi
        Dim strDefaultGuitarName As String = MultiLNG_Class.GetCaption("frmWizard.Message4", "Guitar (6 string)", "", "", "", "")
        ' SelID holds the index of the item being added. If the third instrument's caption equals
        ' the default name, index 2 is selected. If several match, the last one wins.
        Dim SelID As Integer = 0
        For Each tmpInstrument As Instrument_Class In InstrumentsCollection
            ListBox1.Items.Add(New StringObjClass(tmpInstrument.TranslatedName, tmpInstrument.ID))
            If StrComp(strDefaultGuitarName, tmpInstrument.TranslatedName) = 0 Then
                ListBox1.SelectedIndex = SelID
            End If
            SelID += 1
        Next
        ' When no instrument matches the default caption, the first entry is selected instead.
        If ListBox1.SelectedIndex = -1 Then ListBox1.SelectedIndex = 0

        ' The folder list starts as a copy of the saved folders. Edits stay in this list box until
        ' Finish writes them back.
        ListBox3.Items.Clear()
        For Each tmpPath As String In Settings.AppSettings.TabFileFoldersCOL
            ListBox3.Items.Add(tmpPath)
        Next
    End Sub


    ''' <summary>
    ''' Draws up to four sample notes, placing fret N on string N-1: fret 1 on string 0 through fret
    ''' 4 on string 3. Positions that IsValidFret rejects are skipped. Each note becomes a clickable
    ''' circle labelled with its sharp-spelled name. Without both an instrument and a tuning
    ''' selected, the board is left empty.
    ''' </summary>
    Private Sub pvLoadSampleChord()
        CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Clear()
        If ListBox1.SelectedItem Is Nothing = False And ListBox2.SelectedItem Is Nothing = False Then
            ' The Tag of each list item holds the ID of the instrument or tuning, not its caption.
            Dim tmpInstr As Instrument_Class = GetInstrument_ByID(CType(ListBox1.SelectedItem, StringObjClass).Tag, False)
            Dim tuning As Instrument_Tuning_Class = GetInstrumentTuning_ByID(CType(ListBox2.SelectedItem, StringObjClass).Tag, CType(ListBox1.SelectedItem, StringObjClass).Tag, True, False)
            Dim tmpCOL As New Collection
            For N As Integer = 1 To 4
                Dim intStringN As Integer = N - 1

                If tmpInstr.IsValidFret(N, intStringN) Then
                    Dim tmpFret As New FretInfo_Class(N, intStringN, tuning.GetNoteAtFret(N, intStringN))
                    ' The MIDI note number is stored next to the note name, so the fret object
                    ' carries both its label and its pitch.
                    tmpFret.MidiNoteN = tuning.GetMidiNoteAtFret(N, intStringN)
                    tmpCOL.Add(tmpFret)
                End If
            Next
            'Display items on the top of each string
            For Each tmpItemFret As FretInfo_Class In tmpCOL
                Dim tmpFretboardItem As New ctrlFretboard_Item_Class
                tmpFretboardItem.Clickable = True
                tmpFretboardItem.Colors = ctrlFretboard_Item_Colors.DefaultItemColor
                tmpFretboardItem.DrawMode = PrivateTypes.ctrlFretboard_DrawMode_Enum.Circle
                tmpFretboardItem.Text = tmpItemFret.GetFixedCaption(AccidentalsEnum.Sharp)
                ' ItemClicked reads this fret object back to decide which string and fret to play.
                tmpFretboardItem.FretObj = tmpItemFret
                CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Add(tmpFretboardItem)
            Next
        End If
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedItem Is Nothing = False Then
            Dim tmpCurrentInstrument As StringObjClass = CType(ListBox1.SelectedItem, StringObjClass)
            ' Only tunings whose InstrumentID equals the selected instrument's ID are listed.
            ListBox2.Items.Clear()
            For Each i As Instrument_Tuning_Class In TuningCollection
                If StrComp(tmpCurrentInstrument.Tag, i.InstrumentID) = 0 Then
                    ListBox2.Items.Add(New StringObjClass(i.TranslatedName, i.ID))
                End If
            Next
            ' The instrument is set on the control before a tuning is selected, because selecting
            ' index 0 fires ListBox2's handler, which applies the tuning and redraws the sample
            ' for this instrument.
            CtrlAutomatedFretboard1.SetInstrument(tmpCurrentInstrument.Tag)
            ListBox2.SelectedIndex = 0
        End If
    End Sub

    Private Sub btn_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Add.Click
        ' Clearing the path first means a cancelled dialog leaves it empty, so nothing is added.
        FolderBrowserDialog1.SelectedPath = ""
        FolderBrowserDialog1.ShowDialog(Me)
        If FolderBrowserDialog1.SelectedPath <> "" Then
            For Each i As String In ListBox3.Items
                ' The new path is rejected when it equals an existing entry or lies inside it,
                ' compared case-insensitively. With "C:\Tabs" listed, "C:\Tabs\Rock" is refused.
                ' Adding a parent of an existing entry is not checked.
                If Len(FolderBrowserDialog1.SelectedPath) >= Len(i) And _
                    Strings.Left(LCase(i), Len(i)) = Strings.Left(LCase(FolderBrowserDialog1.SelectedPath), Len(i)) And _
                    (Len(FolderBrowserDialog1.SelectedPath) = Len(i) OrElse Strings.Right(i, 1) = IO.Path.DirectorySeparatorChar OrElse Mid(FolderBrowserDialog1.SelectedPath, Len(i) + 1, 1) = IO.Path.DirectorySeparatorChar) Then
                    MsgBox(MultiLNG_Class.GetCaption("frmWizard.Message5", "Folder already in list:", "", "", "", "") & vbNewLine & i)
                    Exit Sub
                End If
            Next
            ListBox3.Items.Add(FolderBrowserDialog1.SelectedPath)
        End If
    End Sub

    Private Sub btn_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Delete.Click
        ' With no selection, the comparison with an empty string is not unequal, so nothing is
        ' removed.
        If ListBox3.SelectedItem <> "" Then
            ListBox3.Items.RemoveAt(ListBox3.SelectedIndex)
        End If
    End Sub

    Private Sub CtrlAutomatedFretboard1_ItemClicked(ByVal item As ctrlFretboard_Item_Class) Handles CtrlAutomatedFretboard1.ItemClicked
        ' Arguments go string first, then fret, which is the reverse of the FretInfo_Class
        ' constructor order used in pvLoadSampleChord.
        Midi.PlayFret(item.FretObj.StringN, item.FretObj.FretN, 100)
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The left-handed choice is re-applied on every page change, so the preview matches the
        ' checkbox whenever the fretboard page comes into view.
        CtrlAutomatedFretboard1.CtrlFretboard1.LeftHanded = CheckBox1.Checked
        ' Previous is hidden only on the first page, so btnPrevious cannot move the index below
        ' zero. The last page relabels Next as Finish.
        If TabControl1.SelectedIndex = 0 Then
            btnPrevious.Visible = False
            btnNext.Text = MultiLNG_Class.GetCaption("frmWizard.Message6", "Next", "", "", "", "")
        ElseIf TabControl1.SelectedIndex = TabControl1.TabCount - 1 Then
            btnPrevious.Visible = True
            btnNext.Text = MultiLNG_Class.GetCaption("frmWizard.Message7", "Finish", "", "", "", "")
        Else
            btnPrevious.Visible = True
            btnNext.Text = MultiLNG_Class.GetCaption("frmWizard.Message8", "Next", "", "", "", "")
        End If
    End Sub

    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        TabControl1.SelectedIndex -= 1
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' Before the last page, Next only advances. On the last page it saves the settings and
        ' closes the form.
        If TabControl1.SelectedIndex < TabControl1.TabCount - 1 Then
            TabControl1.SelectedIndex += 1
        Else
            'Save settings
            'Set-up tab directories
            Settings.AppSettings.TabFileFoldersCOL.Clear()
            For Each sf As String In ListBox3.Items
                Settings.AppSettings.TabFileFoldersCOL.Add(sf)
            Next
            'Load tab files (because the settings changed)
            LoadTabFileList()

            MessageClasses.MsgManager.SendMessage(MessageClasses.Messages.TabFolderList_Changed)

            'Set-up default instrument and tuning
            If ListBox1.SelectedItem Is Nothing = False Then
                DefaultInstrumentID = CType(ListBox1.SelectedItem, StringObjClass).Tag
                Dim instr As Instrument_Class = GetInstrument_ByID(DefaultInstrumentID, False)
                ' The chosen tuning is stored on the instrument object itself, as its last used
                ' tuning, rather than as a separate global setting.
                instr.LastTuningID = CType(ListBox2.SelectedItem, StringObjClass).Tag
            End If

            Settings.AppSettings.Global.LeftHandedFretboard = CheckBox1.Checked

            'Finish the wizard
            AllowClose = True
            Close()
        End If
    End Sub

    Private Sub frmWizard_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Sent on Shown rather than Load, and paired with the LeaveSetup sent from FormClosing.
        MessageClasses.MsgManager.SendMessage(MessageClasses.Messages.EnterSetup)
    End Sub

    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        If ListBox2.SelectedItem Is Nothing = False Then
            ' The tuning is applied to the control first, so the redrawn sample uses the new
            ' tuning's notes and MIDI numbers.
            CtrlAutomatedFretboard1.SetInstrumentTuning(CType(ListBox2.SelectedItem, StringObjClass).Tag)
            pvLoadSampleChord()
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' The change shows on the preview at once but is saved only when Finish is pressed.
        CtrlAutomatedFretboard1.CtrlFretboard1.LeftHanded = CheckBox1.Checked
    End Sub

    Public Sub New()
        ' InitializeComponent must run first so the controls exist before their captions are set.
        ' Each caption is looked up by key, with the English text given as the fallback.
        Me.InitializeComponent()

        TabPage1.Text = MultiLNG_Class.GetCaption("frmWizard.TabPage1.Text", "Page 1", "", "", "", "")
        Label9.Text = MultiLNG_Class.GetCaption("frmWizard.Label9.Text", " (If your instrument is not in the list, you can add it later using the setup window)", "", "", "", "")
        Label8.Text = MultiLNG_Class.GetCaption("frmWizard.Label8.Text", "Please select your instrument and tuning:", "", "", "", "")
        Label2.Text = MultiLNG_Class.GetCaption("frmWizard.Label2.Text", "This software contains theory reference, exercises, and tools for fretted instruments. ", "", "", "", "")
        Label3.Text = MultiLNG_Class.GetCaption("frmWizard.Label3.Text", "Click the next button to continue.", "", "", "", "")
        Label1.Text = MultiLNG_Class.GetCaption("frmWizard.Label1.Text", "Welcome to Guitar and Bass !", "", "", "", "")
        TabPage2.Text = MultiLNG_Class.GetCaption("frmWizard.TabPage2.Text", "Page 2", "", "", "", "")
        Label7.Text = MultiLNG_Class.GetCaption("frmWizard.Label7.Text", "- You can play a note by clicking on it", "", "", "", "")
        Label6.Text = MultiLNG_Class.GetCaption("frmWizard.Label6.Text", "- You can scroll the fretboard by left clicking on a empty space a dragging the mouse cursor.", "", "", "", "")
        Label4.Text = MultiLNG_Class.GetCaption("frmWizard.Label4.Text", "Most of the software is based on the fretboard, so here are some instructions:", "", "", "", "")
        Label5.Text = MultiLNG_Class.GetCaption("frmWizard.Label5.Text", "The fretboard", "", "", "", "")
        TabPage3.Text = MultiLNG_Class.GetCaption("frmWizard.TabPage3.Text", "Page 3", "", "", "", "")
        Label12.Text = MultiLNG_Class.GetCaption("frmWizard.Label12.Text", "Note that only ASCII tabs are supported. DorraRa and Power Tab tablatures are not supported.", "", "", "", "")
        Label11.Text = MultiLNG_Class.GetCaption("frmWizard.Label11.Text", "If you use Tabs, you can set the folders where you store them. This way you can quickly browse all your tabs.", "", "", "", "")
        Label10.Text = MultiLNG_Class.GetCaption("frmWizard.Label10.Text", "Tablatures (Tabs)", "", "", "", "")
        Label22.Text = MultiLNG_Class.GetCaption("frmWizard.Label22.Text", "Scan folders:", "", "", "", "")
        btn_Delete.Text = MultiLNG_Class.GetCaption("frmWizard.btn_Delete.Text", "Delete", "", "", "", "")
        btn_Add.Text = MultiLNG_Class.GetCaption("frmWizard.btn_Add.Text", "Add...", "", "", "", "")
        TabPage4.Text = MultiLNG_Class.GetCaption("frmWizard.TabPage4.Text", "Page 4", "", "", "", "")
        Label15.Text = MultiLNG_Class.GetCaption("frmWizard.Label15.Text", "Enjoy the Guitar and Bass !", "", "", "", "")
        Label14.Text = MultiLNG_Class.GetCaption("frmWizard.Label14.Text", "You can access the features using the left bar or the Top menu. Also, you can customize the software using the setup.", "", "", "", "")
        Label13.Text = MultiLNG_Class.GetCaption("frmWizard.Label13.Text", "Now you are ready to use the software !", "", "", "", "")
        btnNext.Text = MultiLNG_Class.GetCaption("frmWizard.btnNext.Text", "Next", "", "", "", "")
        btnPrevious.Text = MultiLNG_Class.GetCaption("frmWizard.btnPrevious.Text", "Previous", "", "", "", "")
        CheckBox1.Text = MultiLNG_Class.GetCaption("frmWizard.CheckBox1.Text", "Left handed", "", "", "", "")
        Text = MultiLNG_Class.GetCaption("frmWizard.Text", "Welcome", "", "", "", "")
    End Sub
End Class
