' Handles the tab editor's commands: zoom, inserting an empty tab block, clipboard and undo,
' layout, playback, new/open/save, per-file settings, fretboard input and the instrument sound
' menu. File commands do not run in their click handlers. Each handler sets Timer1.Tag to a
' command word and enables the timer, and Timer1_Tick disables it, stores the current file's
' settings and then dispatches on that word. Per-file settings live in
' AppSettings.TabFileSettings, keyed by the lower-cased path; SaveCurFileSettings writes them and
' LoadCurFileSettings reads them back. PlayingTab blocks block insertion and the file commands
' while playback runs.
Imports selviZo.Settings
Partial Public Class frmTabViewer
    Inherits System.Windows.Forms.Form

#Region "Zoom"

    ''' <summary>
    ''' Checks the zoom entries whose Tag, read with Val, equals the editor's ZoomFactor, in both
    ''' the toolbar drop-down and the Zoom menu, so the two lists stay in step. Example: a Tag of
    ''' "1.5" gives 1.5, which equals a ZoomFactor of 1.5, so that entry is checked and every other
    ''' entry is cleared.
    ''' </summary>
    Private Sub CheckCurrentZoom()
        Dim mnuitem As System.Windows.Forms.ToolStripMenuItem
        For Each mnuitem In btnZoom.DropDownItems
            If Val(mnuitem.Tag) = RichTextBox1.ZoomFactor Then
                mnuitem.Checked = True
            Else
                mnuitem.Checked = False
            End If
        Next mnuitem
        For Each mnuitem In ZoomToolStripMenuItem.DropDownItems
            If Val(mnuitem.Tag) = RichTextBox1.ZoomFactor Then
                mnuitem.Checked = True
            Else
                mnuitem.Checked = False
            End If
        Next mnuitem
    End Sub

    ''' <summary>
    ''' One handler serves all ten zoom entries. The factor comes from the clicked entry's Tag, so a
    ''' new level only needs an item with a numeric Tag added to this Handles list.
    ''' </summary>
    Private Sub ZoomMnuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomMnuItem5.Click, ZoomMnuItem4.Click, ZoomMnuItem3.Click, ZoomMnuItem22.Click, ZoomMnuItem21.Click, ZoomMnuItem25.Click, ZoomMnuItem24.Click, ZoomMnuItem23.Click, ZoomMnuItem2.Click, ZoomMnuItem1.Click
        Dim mnuitem As System.Windows.Forms.ToolStripMenuItem = CType(sender, System.Windows.Forms.ToolStripMenuItem)
        Dim NewZoomFactor As Single = Val(mnuitem.Tag)
        RichTextBox1.ZoomFactor = NewZoomFactor
        ' Str always writes a period as the decimal point and a leading space for positive values,
        ' so 1.5 is stored as " 1.5". Val reads it back the same way in any culture.
        AppSettings.FormsSettings.SetValue(Me, "TabZoom", Str(NewZoomFactor))
        CheckCurrentZoom()
    End Sub

#End Region

    ''' <summary>
    ''' Builds an empty tab block with one line per instrument string: the string's tuning note
    ''' (flat spelling), a bar, and TabLineDefaultLength dashes. Example: six strings and a length
    ''' of 12 give a leading line feed, then six lines of note caption, "|" and twelve dashes.
    ''' During playback the handler only beeps.
    ''' </summary>
    Private Sub btnInsertTabBlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertTabBlock.Click, InsertTabBlockToolStripMenuItem.Click
        If PlayingTab Then
            Beep()
            Exit Sub
        End If

        Dim TextToParse As String = vbLf
        Dim i As Integer
        ' Strings are numbered from 1, which matches the index of wTuning.StringTuning.
        For i = 1 To wInstrument.TotalStringsN
            TextToParse = TextToParse & GetNoteCaption(wTuning.StringTuning(i), AccidentalsEnum.Flat) & "|" & StrDup(AppSettings.Global.TabLineDefaultLength, "-") & vbLf
        Next

        ' Fretboard updates are held off while the block is inserted. The caret then returns to the
        ' start of the new block.
        AllowFretboardUpdate = False
        ' When a block is under the caret, the insertion point moves just past its last line.
        ' FixBound clamps that point to 0..TextLength, so a block at the very end of the text
        ' cannot push it out of range.
        If CurrentTabLines.Count > 0 Then
            RichTextBox1.SelectionStart = FixBound(CurrentTabLines.Item(CurrentTabLines.Count - 1).RTFEndChar + 1, 0, RichTextBox1.TextLength)
        End If
        ' Taken before the insert because it marks the leading line feed, which is where the caret
        ' is put back afterwards.
        Dim NewOffSet As Integer = RichTextBox1.SelectionStart
        util_InsertText(TextToParse)
        AllowFretboardUpdate = True
        RichTextBox1.Select(NewOffSet, 0)
    End Sub

    ''' <summary>
    ''' Undo, redo and the clipboard commands each build the matching Ctrl key combination and pass
    ''' it to RichTextBox1_PreviewKeyDown. Toolbar and menu therefore take the same path as the
    ''' keyboard shortcuts; sender is Nothing.
    ''' </summary>
    Private Sub BtnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndo.Click, UndoToolStripMenuItem.Click
        RichTextBox1_PreviewKeyDown(Nothing, New System.Windows.Forms.PreviewKeyDownEventArgs(Keys.Z Or Keys.Control))
    End Sub

    Private Sub btnRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRedo.Click, RedoToolStripMenuItem.Click
        RichTextBox1_PreviewKeyDown(Nothing, New System.Windows.Forms.PreviewKeyDownEventArgs(Keys.Y Or Keys.Control))
    End Sub

    Private Sub btnCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCut.Click, CutToolStripMenuItem.Click
        RichTextBox1_PreviewKeyDown(Nothing, New System.Windows.Forms.PreviewKeyDownEventArgs(Keys.X Or Keys.Control))
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click, CopyToolStripMenuItem.Click
        RichTextBox1_PreviewKeyDown(Nothing, New System.Windows.Forms.PreviewKeyDownEventArgs(Keys.C Or Keys.Control))
    End Sub

    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click, PasteToolStripMenuItem.Click
        RichTextBox1_PreviewKeyDown(Nothing, New System.Windows.Forms.PreviewKeyDownEventArgs(Keys.V Or Keys.Control))
    End Sub

    ''' <summary>
    ''' Open is deferred: the tag names the command, and Timer1_Tick runs it after this click has
    ''' returned. It is ignored during playback.
    ''' </summary>
    Public Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click, OpenToolStripMenuItem.Click
        If PlayingTab Then Exit Sub
        Timer1.Enabled = True
        Timer1.Tag = "open"
    End Sub

    ''' <summary>
    ''' Lays out the form by hand. The editor spans the client width less 4 pixels, Panel1 sits on
    ''' the bottom edge, and the editor fills the height above it. The layout is skipped while
    ''' minimized, when the client area has no size.
    ''' </summary>
    Private Sub frmTabViewer_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Me.WindowState <> FormWindowState.Minimized Then
            RichTextBox1.Width = Me.ClientRectangle.Width - 4
            Panel1.Top = Me.ClientRectangle.Height - Panel1.Height
            RichTextBox1.Height = Panel1.Top - RichTextBox1.Top
        End If
    End Sub

    Private Sub HScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        ' Shows the playback speed value as a percentage.
        Label2.Text = HScrollBar1.Value & " %"
    End Sub

    Private Sub HScrollBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
        ' Routed through the Scroll handler so that values set in code, such as by
        ' LoadCurFileSettings, also refresh the label.
        HScrollBar1_Scroll(Nothing, Nothing)
    End Sub

#Region "file loading/saving"

    ''' <summary>
    ''' Plays tab blocks one after another while the editor is read-only and PlayingTab is set, then
    ''' restores the editor. The selection and FileChanged are saved first, so playback leaves the
    ''' modified state as it found it.
    ''' </summary>
    Private Sub Play()
        ToolStrip1.Refresh()
        RichTextBox1.ReadOnly = True
        Dim OldFileChangedFlag As Boolean = FileChanged
        RichTextBox1.HideSelection = True
        Dim OldStartChar As Integer = RichTextBox1.SelectionStart
        Dim OldLength As Integer = RichTextBox1.SelectionLength
        PlayingTab = True

        Dim Loops As Integer = 0
        Dim EndResult As frmTabViewer.EndResultEnum2
        ' The first search passes True. Later searches pass False, except after JumpPreviousTab,
        ' which repeats the True form of the call.
        EndResult = FindAndPlay_NextTabBlock(RichTextBox1, True, Nothing)
        ' Ended ends the loop. Stopped exits and leaves the caret where playback reached.
        ' StoppedJumpBack restores the selection from before playback and scrolls to it.
        Do Until EndResult = frmTabViewer.EndResultEnum2.Ended
            Select Case EndResult
                Case frmTabViewer.EndResultEnum2.Stopped
                    Exit Do
                Case frmTabViewer.EndResultEnum2.StoppedJumpBack
                    RichTextBox1.SelectionStart = OldStartChar
                    RichTextBox1.SelectionLength = OldLength
                    RichTextBox1.ScrollToCaret()
                    Exit Do
                ' The first NotFound moves the caret near the top and searches once more, so
                ' playback wraps around; a second NotFound ends it. Example: with the caret below
                ' the last block, the first search fails, Loops becomes 1, and the retry starts
                ' from the top.
                Case frmTabViewer.EndResultEnum2.NotFound
                    If Loops = 0 Then
                        RichTextBox1.SelectionStart = 1
                        RichTextBox1.SelectionLength = 0
                        Loops += 1
                    Else
                        Exit Do
                    End If
            End Select
            If EndResult = frmTabViewer.EndResultEnum2.JumpPreviousTab Then
                EndResult = FindAndPlay_NextTabBlock(RichTextBox1, True, Nothing)
            Else
                EndResult = FindAndPlay_NextTabBlock(RichTextBox1, False, Nothing)
            End If
        Loop

        ' Reached on every way out of the loop, so no note keeps sounding once playback ends.
        Midi.MuteActiveNotes()
        PlayingTab = False
        FileChanged = OldFileChangedFlag
        RichTextBox1.HideSelection = False
        RichTextBox1.ReadOnly = False
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabling first means each enable runs its command once.
        Timer1.Enabled = False

        ' Settings are stored before the command runs, so New or Open keeps the outgoing file's
        ' speed, instrument and tuning.
        SaveCurFileSettings()

        ' The tag is compared in lower case; the words match the ones set by the click handlers.
        Select Case LCase(Timer1.Tag)
            Case "play"
                Play()
            Case "new"
                ' util_ConfirmChanges returns False on Cancel or on a failed save, and the current
                ' text is then left in place.
                If util_ConfirmChanges() Then
                    CurFilePath = ""
                    RichTextBox1.Text = ""
                    UpdateFormTitle()
                    ' Reset after the text is emptied, so the new document starts unmodified.
                    FileChanged = False
                End If
            Case "open"
                If util_ConfirmChanges() Then
                    ' The dialog is set up afresh on each open. Its filter accepts .tab and .txt,
                    ' and LoadFile runs only when a file is confirmed.
                    OpenFileDialog1.FileName = ""
                    OpenFileDialog1.AddExtension = True
                    OpenFileDialog1.DefaultExt = "Tab"
                    OpenFileDialog1.Filter = "Tab files (*.tab, *.txt)|*.tab;*.txt"
                    OpenFileDialog1.RestoreDirectory = True
                    OpenFileDialog1.CheckFileExists = True
                    OpenFileDialog1.CheckPathExists = True
                    OpenFileDialog1.Multiselect = False
                    If OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        LoadFile(OpenFileDialog1.FileName)
                    End If
                End If
            Case "save"
                SaveFile()
            Case "save as"
                SaveFileAs()
            Case "close"
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Returns True when the text may be discarded. MsgBoxStyle.OkCancel (1) combined with
    ''' AbortRetryIgnore (2) gives 3, the Yes/No/Cancel button set, which is why the cases test Yes,
    ''' No and Cancel. Yes saves and passes on the save's result; No discards.
    ''' </summary>
    Private Function util_ConfirmChanges() As Boolean
        If FileChanged Then
            Select Case MsgBox(MultiLNG_Class.GetCaption("frmTabViewer.Message28", "Save changes to file ?", "", "", "", ""), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore, Me.Text)
                Case MsgBoxResult.Cancel
                    Return False
                Case MsgBoxResult.Yes
                    Return SaveFile()
                Case MsgBoxResult.No
                    Return True
            End Select
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Saves to CurFilePath, or asks for a path when there is none. A write error shows a message
    ''' and returns False with FileChanged still set, so a caller such as util_ConfirmChanges keeps
    ''' the text.
    ''' </summary>
    Private Function SaveFile() As Boolean
        If CurFilePath = "" Then
            Return SaveFileAs()
        Else
            Try
                IO.File.WriteAllText(CurFilePath, RichTextBox1.Text)
            Catch ex As Exception
                MsgBox(MultiLNG_Class.GetCaption("frmTabViewer.Message29", "Error saving file", "", "", "", ""), MsgBoxStyle.Critical)
                Return False
            End Try
            FileChanged = False
            Return True
        End If
    End Function

    ''' <summary>
    ''' If the dialog is cancelled, no Return runs, so the function yields False, the default for
    ''' Boolean. After a successful write the new path becomes current, its settings are stored
    ''' under it, and the title is updated.
    ''' </summary>
    Private Function SaveFileAs() As Boolean
        SaveFileDialog1.Title = MultiLNG_Class.GetCaption("frmTabViewer.Message30", "Save As...", "", "", "", "")
        SaveFileDialog1.AddExtension = True
        SaveFileDialog1.DefaultExt = "Tab"
        SaveFileDialog1.Filter = "Tab file (*.tab)|*.tab"
        SaveFileDialog1.RestoreDirectory = True
        If SaveFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Try
                IO.File.WriteAllText(SaveFileDialog1.FileName, RichTextBox1.Text)
            Catch ex As Exception
                MsgBox(MultiLNG_Class.GetCaption("frmTabViewer.Message33", "Error saving file", "", "", "", ""), MsgBoxStyle.Critical)
                Return False
            End Try
            CurFilePath = SaveFileDialog1.FileName
            FileChanged = False
            SaveCurFileSettings()
            UpdateFormTitle()
            Return True
        End If
    End Function

    ''' <summary>
    ''' Stores the current file's speed, instrument, tuning and text length under its lower-cased
    ''' path, so the same path in different letter case maps to one entry. An existing entry is
    ''' updated in place; only a new entry is added. Untitled text stores nothing.
    ''' </summary>
    Private Sub SaveCurFileSettings()
        If CurFilePath <> "" Then
            Dim NewFile As Boolean = True
            Dim curSetting As TabFileSettings_Class
            If AppSettings.TabFileSettings.Contains(LCase(CurFilePath)) Then
                curSetting = AppSettings.TabFileSettings.Item(LCase(CurFilePath))
                NewFile = False
            Else
                curSetting = New TabFileSettings_Class
            End If
            curSetting.FileName = CurFilePath
            curSetting.Length = RichTextBox1.TextLength
            curSetting.PlaybackSpeed = HScrollBar1.Value
            curSetting.SelectedInstrumentID = wSelectedInstrumentID
            curSetting.SelectedTuningID = wSelectedTuningID

            ' Patch fields are filled only when the playing patch differs from the instrument's
            ' own and the synth can describe it. Otherwise Patch_DLS stays empty, and
            ' LoadCurFileSettings then requests no patch.
            curSetting.Patch_DLS = ""
            Dim TempInstr As DLS.DLS_Synth.InstrumentList_Struct
            If Midi.PatchID <> wInstrument.PatchID Then
                If Global_Synth.GetInstrument_INFO(Midi.PatchID, TempInstr) Then
                    curSetting.Patch_DLS = TempInstr.DLS_FileName
                    curSetting.Patch_Number = TempInstr.DLS_MidiInstrumentN
                    curSetting.Patch_Bank = TempInstr.DLS_MidiBankN
                End If
            End If

            If NewFile Then AppSettings.TabFileSettings.Add(curSetting, LCase(CurFilePath))
        End If
    End Sub

    ''' <summary>
    ''' Restores a file's saved settings. An exact lower-cased path match is tried first. Failing
    ''' that, an entry with the same file name (case ignored) and the same text length is used, so
    ''' an unchanged file in another folder still finds its settings. Example: "a\song.tab" saved at
    ''' 2048 characters matches a loaded "b\Song.TAB" of 2048 characters. With no match, nothing
    ''' changes.
    ''' </summary>
    Private Sub LoadCurFileSettings()
        If CurFilePath <> "" Then
            Dim Success As Boolean = True
            Dim curSetting As TabFileSettings_Class
            If AppSettings.TabFileSettings.Contains(LCase(CurFilePath)) Then
                curSetting = AppSettings.TabFileSettings.Item(LCase(CurFilePath))
            Else
                Dim Match As Boolean = False
                Dim FileName As String = IO.Path.GetFileName(CurFilePath)
                For Each curSetting In AppSettings.TabFileSettings
                    If StrComp(IO.Path.GetFileName(curSetting.FileName), FileName, CompareMethod.Text) = 0 Then
                        If RichTextBox1.TextLength = curSetting.Length Then
                            Match = True
                            Exit For
                        End If
                    End If
                Next curSetting

                If Match = False Then
                    Success = False
                End If
            End If

            If Success Then
                HScrollBar1.Value = curSetting.PlaybackSpeed

                wInstrument = GetInstrument_ByID(curSetting.SelectedInstrumentID, False)
                wTuning = GetInstrumentTuning_ByID(curSetting.SelectedTuningID, curSetting.SelectedInstrumentID, True, False)
                ' An instrument ID that no longer resolves falls back to the default instrument
                ' and that instrument's last used tuning.
                If wInstrument Is Nothing Then
                    wInstrument = GetInstrument_ByID(DefaultInstrumentID, False)
                    wTuning = GetInstrumentTuning_ByID(wInstrument.LastTuningID, wInstrument.ID, True, False)
                End If
                wSelectedInstrumentID = wInstrument.ID
                wSelectedTuningID = wTuning.ID

                Midi.InstrumentID = wSelectedInstrumentID
                Midi.TuningID = wSelectedTuningID

                ' A saved sound-bank patch is requested only when the synth resolves it to a
                ' nonzero ID.
                If curSetting.Patch_DLS <> "" Then
                    Dim PatchID As Integer = Global_Synth.GetInstrument_ID_byPatchN(curSetting.Patch_Bank, curSetting.Patch_Number, False, curSetting.Patch_DLS, True)
                    If PatchID <> 0 Then
                        Midi.RequestPatch(PatchID)
                    End If
                End If

                ' Captions, drop-downs and the fretboard are brought in line with the restored
                ' instrument and tuning.
                btnInstrument.Text = wInstrument.TranslatedName
                btnTuning.Text = wTuning.TranslatedName
                UpdateInstrumentDropDown()
                UpdateTuningDropDown()
                CtrlFretboard1.SetInstrument(GetInstrument_ByID(wSelectedInstrumentID, False))
            End If
        End If
    End Sub

    ''' <summary>
    ''' New, Save and Save As follow the same deferred pattern as Open and do nothing during
    ''' playback.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnNew.Click, NewToolStripMenuItem.Click
        If PlayingTab Then Exit Sub
        Timer1.Enabled = True
        Timer1.Tag = "new"
    End Sub

    Private Sub btnSave_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem1.Click
        If PlayingTab Then Exit Sub
        Timer1.Enabled = True
        Timer1.Tag = "save"
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem1.Click
        If PlayingTab Then Exit Sub
        Timer1.Enabled = True
        Timer1.Tag = "save"
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem1.Click
        If PlayingTab Then Exit Sub
        Timer1.Enabled = True
        Timer1.Tag = "save as"
    End Sub

    Private Sub UpdateFormTitle()
        If CurFilePath <> "" Then
            ' The translated prefix is followed by the file name without its extension and a
            ' closing bracket.
            Me.Text = MultiLNG_Class.GetCaption("frmTabViewer.Message38", "Tab Editor [", "", "", "", "") & IO.Path.GetFileNameWithoutExtension(CurFilePath) & "]"
        Else
            Me.Text = MultiLNG_Class.GetCaption("frmTabViewer.Message40", "Tab Editor [untitled]", "", "", "", "")
        End If
    End Sub

#End Region

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
    End Sub

    Private Sub Panel1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.Resize
        ' The fretboard keeps the same width as the panel.
        CtrlFretboard1.Width = Panel1.ClientRectangle.Width
    End Sub

    ''' <summary>
    ''' The menu check mirrors the box even while the form loads. After loading, the handler stores
    ''' the choice ("true" or empty), shows or hides the fretboard, sizes Panel1 to include it or to
    ''' stop at its top, and re-runs the layout so the editor takes up the height freed or lost.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ViewFretboardToolStripMenuItem.Checked = CheckBox1.Checked
        If LoadingFormFLAG Then Exit Sub
        AppSettings.FormsSettings.SetValue(Me, "ViewFretboard", IIf(CheckBox1.Checked, "true", ""))
        CtrlFretboard1.Visible = CheckBox1.Checked
        If CheckBox1.Checked Then
            Panel1.Height = CtrlFretboard1.Top + CtrlFretboard1.Height
        Else
            Panel1.Height = CtrlFretboard1.Top
        End If
        frmTabViewer_Resize(Nothing, Nothing)
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        RichTextBox1.SelectAll()
    End Sub

    Private Sub ViewFretboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewFretboardToolStripMenuItem.Click
        ' Toggling the box sends the menu command through the checkbox handler.
        CheckBox1.Checked = Not CheckBox1.Checked
    End Sub

    ''' <summary>
    ''' Writes the clicked fret into that string's tab line, at the caret's column. It is ignored
    ''' when more than one character is selected or no tab block is under the caret. Formatting and
    ''' fretboard updates are off while it writes, so FileChanged is set here.
    ''' </summary>
    Private Sub CtrlFretboard1_FretClicked(ByVal fret As FretInfo_Class) Handles CtrlFretboard1.FretClicked
        If RichTextBox1.SelectionLength > 1 Then Exit Sub
        If CurrentTabLines.Count = 0 Then Exit Sub
        AllowTextFormat = False
        AllowFretboardUpdate = False
        ' This is the caret's column within its own line, reused on the string's line; the write
        ' lands one character before that column.
        Dim LineOffSet As Integer = RichTextBox1.SelectionStart - RichTextBox1.GetFirstCharIndexOfCurrentLine
        Dim Newfrett As String = fret.FretN
        ' StringN counts from 1, while CurrentTabLines is indexed from 0.
        Dim tabline As TabLineInfoClass = CurrentTabLines.Item(fret.StringN - 1)
        Dim OldStartChar As Integer = RichTextBox1.SelectionStart
        ' A two-digit fret replaces two characters. Example: RTFStartChar 100, LineOffSet 5 and
        ' fret 12 replace characters 104 and 105 with "12". When that spot is at or past the
        ' line's end, a dash is inserted first so that two characters exist to replace.
        If fret.FretN >= 10 Then
            If tabline.RTFStartChar + LineOffSet >= tabline.RTFEndChar Then
                RichTextBox1.Select(tabline.RTFStartChar + LineOffSet - 1, 0)
                RichTextBox1.SelectedText = "-"
            End If
            RichTextBox1.Select(tabline.RTFStartChar + LineOffSet - 1, 2)
            RichTextBox1.SelectedText = Newfrett
            RichTextBox1.Select(tabline.RTFStartChar + LineOffSet - 1, 2)
            RichTextBox1.SelectionColor = AppSettings.TabColors.Number
        Else
            RichTextBox1.Select(tabline.RTFStartChar + LineOffSet - 1, 1)
            RichTextBox1.SelectedText = Newfrett
            RichTextBox1.Select(tabline.RTFStartChar + LineOffSet - 1, 1)
            RichTextBox1.SelectionColor = AppSettings.TabColors.Number
            ' Errors from moving the caret are ignored; the caret is put back at its old place
            ' below in either case.
            Try
                RichTextBox1.SelectionStart += 1
            Catch ex As Exception
            End Try
        End If
        AllowFretboardUpdate = True
        AllowTextFormat = True
        FileChanged = True
        RichTextBox1.Select(OldStartChar, 0)
        RichTextBox1.Focus()
    End Sub

    Private Sub CtrlFretboard1_ItemClicked(ByVal item As ctrlFretboard_Item_Class) Handles CtrlFretboard1.ItemClicked
        ' Clicking a fretboard item sounds that string and fret.
        util_PlayNote(item.FretObj.StringN, item.FretObj.FretN)
    End Sub

    Private Sub CtrFretboard1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtrlFretboard1.Load

    End Sub

    ''' <summary>
    ''' Deletes the selection, or the one character after the caret when nothing is selected. Errors
    ''' are swallowed. The fretboard refresh and the re-enabling of formatting sit after the Try, so
    ''' they run either way.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        Try
            AllowTextFormat = False
            If RichTextBox1.SelectionLength > 0 Then
                RichTextBox1.SelectedText = ""
            Else
                RichTextBox1.Select(RichTextBox1.SelectionStart, 1)
                RichTextBox1.SelectedText = ""
            End If
            ' TextChanged skips this edit, so the change is marked here.
            FileChanged = True
        Catch ex As Exception

        End Try
        util_UpdatePressedFrets(False)
        AllowTextFormat = True
    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        Global_frmHelp.ShowTopic("Tab editor")
    End Sub

    Private Sub FindReplaceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindReplaceToolStripMenuItem.Click
        ' Keeps a single find window. The first call creates it on this editor's text box and
        ' shows it owned by this form; later calls only activate it. The field is cleared when
        ' that window closes, so the next call builds a new one.
        If wfrmFindReplace Is Nothing Then
            Dim tmp As New frmFindReplace
            tmp.RTB = RichTextBox1
            tmp.Show(Me)
            wfrmFindReplace = tmp
        Else
            Try
                wfrmFindReplace.Activate()
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If PlayingTab Then Exit Sub
        Timer1.Enabled = True
        Timer1.Tag = "save"
    End Sub

    Private Sub wfrmFindReplace_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles wfrmFindReplace.Activated
        ' Brings this editor forward whenever the find window is activated.
        Me.BringToFront()
    End Sub

    Private Sub wfrmFindReplace_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles wfrmFindReplace.FormClosed
        wfrmFindReplace = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the Instrument Sound menu. It holds a "default" entry, then a "Standard
    ''' instruments" submenu between two separators, then each non-drum instrument from every loaded
    ''' sound-bank collection. Each instrument entry is tagged with its instrument ID as text.
    ''' </summary>
    Private Sub UpdateDLSList()
        Dim m_MenuItem, m_StandardMenuItem As System.Windows.Forms.ToolStripMenuItem
        Dim m_sep As System.Windows.Forms.ToolStripSeparator
        With InstrumentSoundToolStripMenuItem
            .DropDownItems.Clear()

            m_MenuItem = New System.Windows.Forms.ToolStripMenuItem(MultiLNG_Class.GetCaption("frmTabViewer.Message46", "Default", "", "", "", ""))
            m_MenuItem.Tag = "default"
            .DropDownItems.Add(m_MenuItem)

            m_sep = New ToolStripSeparator()
            .DropDownItems.Add(m_sep)
            m_StandardMenuItem = New System.Windows.Forms.ToolStripMenuItem(MultiLNG_Class.GetCaption("frmTabViewer.Message48", "Standard instruments", "", "", "", ""))
            .DropDownItems.Add(m_StandardMenuItem)
            m_sep = New ToolStripSeparator()
            .DropDownItems.Add(m_sep)

            Dim DLSColl As Collection = Global_Synth.GetDLSList
            For Each DLS_obj As DLS.DLS_Collection_Class In DLSColl
                Dim CommonPatchesFilter As Boolean = False
                ' Only the collection with exactly this name is filtered. Its kept instruments go
                ' into the Standard submenu; every other collection's instruments go straight into
                ' the top menu.
                If DLS_obj.Name = "GS sound set (16 bit)" Then
                    CommonPatchesFilter = True
                End If
                For i = 1 To DLS_obj.TotalInstruments
                    Dim InstrumObj As DLS.DLS_Instrument = DLS_obj.GetInstrument(i)
                    If InstrumObj.isDrums Then Continue For

                    If CommonPatchesFilter Then
                        ' An instrument is kept only when MidiBank + MidiInstrumentN + 1 is listed
                        ' in CommonPatches. Example: bank 0, instrument 24 is kept only if 25 is
                        ' listed.
                        If Array.IndexOf(CommonPatches, InstrumObj.MidiBank + InstrumObj.MidiInstrumentN + 1) < 0 Then
                            Continue For
                        End If
                    End If

                    ' These items are created at run time, so each one is wired to
                    ' InstClickHandler through AddressOf.
                    m_MenuItem = New ToolStripMenuItem(InstrumObj.Name, Nothing, AddressOf Me.InstClickHandler)
                    m_MenuItem.Tag = CStr(InstrumObj.ID)
                    If CommonPatchesFilter Then
                        m_StandardMenuItem.DropDownItems.Add(m_MenuItem)
                    Else
                        .DropDownItems.Add(m_MenuItem)
                    End If

                Next i
            Next DLS_obj
        End With
    End Sub

    Private Sub InstClickHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim InstrumID As ToolStripMenuItem = sender
        ' The "default" tag requests the instrument's own patch; any other tag is an instrument
        ' ID. The check marks are refreshed afterwards.
        If InstrumID.Tag = "default" Then
            Midi.RequestPatch(wInstrument.PatchID)
        Else
            Midi.RequestPatch(InstrumID.Tag)
        End If
        SettingsToolStripMenuItem_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Checks the menu entry for the playing patch. The search tag is "default" when the patch
    ''' equals the instrument's own, and otherwise the patch ID as text. The top level and one level
    ''' of submenus are searched, which covers the Standard instruments entries. Example: patch 57
    ''' on an instrument with a different patch checks the entry tagged "57" wherever it sits.
    ''' </summary>
    Private Sub SettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsToolStripMenuItem.Click
        Dim LookFor As String
        If Midi.PatchID = wInstrument.PatchID Then
            LookFor = "default"
        Else
            LookFor = Midi.PatchID
        End If
        With InstrumentSoundToolStripMenuItem
            Dim m_MenuItem, m_SubMenuitem As System.Windows.Forms.ToolStripMenuItem
            For Each m_Item In .DropDownItems
                ' This type test skips the separators; submenu items are assumed to be menu items.
                If TypeOf (m_Item) Is ToolStripMenuItem Then
                    m_MenuItem = m_Item
                    If m_MenuItem.Tag = LookFor Then
                        m_MenuItem.Checked = True
                    Else
                        m_MenuItem.Checked = False
                    End If
                    If m_MenuItem.DropDownItems.Count > 0 Then
                        For Each m_SubItem In m_MenuItem.DropDownItems
                            m_SubMenuitem = m_SubItem
                            If m_SubMenuitem.Tag = LookFor Then
                                m_SubMenuitem.Checked = True
                            Else
                                m_SubMenuitem.Checked = False
                            End If
                        Next m_SubItem
                    End If
                End If
            Next m_Item
        End With
    End Sub

    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Away from 96 DPI the width is nudged by one pixel, which raises Resize and re-runs the
        ' manual layout.
        If DPI.GetDpiX <> 96 Then
            Me.Width = Me.Width + 1
        End If
        Global_frmHelp.AutoShowTopic("Tab editor")
    End Sub

    Private Sub ToolStripMenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem8.Click
        ' Adds the text to the print object as HTML. TabFormatting.PaintText_HTML renders it, and
        ' it is wrapped in a preformatted fixed-width block so tab columns stay aligned. The title
        ' is the file name without its extension, or the translated "Untitled".
        PrintObj.AddTabFile("<Pre><font face=""Courier New,Courier"" size=3>" & TabFormatting.PaintText_HTML(RichTextBox1.Text) & "</font></Pre>")

        If CurFilePath <> "" Then
            PrintObj.Title = IO.Path.GetFileNameWithoutExtension(CurFilePath)
        Else
            PrintObj.Title = MultiLNG_Class.GetCaption("frmTabViewer.Message56", "Untitled", "", "", "", "")
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

End Class
