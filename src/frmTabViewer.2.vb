' Lets the form's rich text box be edited as tablature and played back note by note through MIDI,
' while a fretboard control shows the notes. Playback starts at the caret:
' FindAndPlay_NextTabBlock scans lines for runs of tab lines, one line per instrument string, and
' hands each complete block to PlayTabBlock. PlayTabBlock steps through the block column by
' column, colours and sounds each fret number, and waits between columns according to the speed
' scrollbar. During that wait it polls PlaybackStatus, which the stop and jump buttons change
' through DoEvents. AllowTextFormat and AllowFretboardUpdate are shared guards: they are cleared
' while the code itself changes the text or selection, so TextChanged and SelectionChanged do not
' recolour the text or redraw the fretboard. Instrument and tuning menus are rebuilt in pairs, one
' on the toolbar and one in the main menu, whenever the selection changes.
Imports selviZo.TabUtils
Imports selviZo.MainModule
Imports selviZo.PrivateTypes
Imports selviZo.Settings
Imports selviZo.Settings.AppSettings

Partial Public Class frmTabViewer
    Inherits System.Windows.Forms.Form

    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents btnInstrument As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnTuning As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    ''' <summary>
    ''' Timer1 runs queued actions named by its Tag, "play" from the play button and "close" from
    ''' FormClosing, so they run outside the event that asked for them.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents CtrlFretboard1 As ctrlFretboard
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Set by KeyDown for each key and read by TextChanged, which recolours text only after Enter.
    ''' </summary>
    Private KeyDownType As KeyDownType_ENUM

    ''' <summary>
    ''' Win32 message sent with wParam 0 to stop the rich text box repainting during a batch of
    ''' selections and colour changes, and with 1 to allow repainting again; each 0 sent in this
    ''' file is followed by a matching 1.
    ''' </summary>
    Private Const WM_SETREDRAW As Integer = 11
    ''' <summary>
    ''' Called after each played column, once the selection has been collapsed.
    ''' </summary>
    Private Declare Function HideCaret Lib "user32" (ByVal hWnd As IntPtr) As Integer
    ''' <summary>
    ''' AllowTextFormat is cleared while PlayTabBlock recolours text, so TextChanged returns early;
    ''' AllowFretboardUpdate is cleared during search and playback, so SelectionChanged leaves the
    ''' fretboard to PlayTabBlock.
    ''' </summary>
    Private AllowTextFormat, AllowFretboardUpdate As Boolean
    ''' <summary>
    ''' Base delay; it is divided by 10 and by the scrollbar value to give each column's wait in
    ''' seconds.
    ''' </summary>
    Private BaseTabDelayMS
    Private FileChanged As Boolean
    Private CurFilePath As String
    Private CurrentTabLines As List(Of TabLineInfoClass)
    Private CommonPatches() As Integer
    Private LoadingFormFLAG As Boolean   'Prevents control events from firing event when they are being initialized

    Private Midi As Instrument_midi_Class
    Private wInstrument As Instrument_Class
    Private wTuning As Instrument_Tuning_Class
    Private wSelectedInstrumentID As String
    Private wSelectedTuningID As String

    ''' <summary>
    ''' While True, editing shortcuts are ignored, closing the form is deferred, and a further play
    ''' click does nothing.
    ''' </summary>
    Private PlayingTab As Boolean
    ''' <summary>
    ''' Kept in step with the box's text on every TextChanged, including internal changes.
    ''' </summary>
    Private FretBoard_TextParser As TextParser_Class

    ''' <summary>
    ''' Reset to Normal at the start of each block; the stop and jump buttons change it, and
    ''' PlayTabBlock's wait loop ends the block when it sees the change and returns the status cast
    ''' to EndResultEnum1.
    ''' </summary>
    Private PlaybackStatus As PlayBackStatusENUM

    ''' <summary>
    ''' Plays every complete tab block from the current line to the end of the text. Returns Ended
    ''' if at least one block played, NotFound if none did, or the result of a block that stopped
    ''' early. A block is TotalStringsN consecutive tab lines. With SearchUp set and the parser
    ''' inside a block, it first climbs to the block's top line, then calls itself with SearchUp
    ''' False and the same parser.
    ''' </summary>
    Private Function FindAndPlay_NextTabBlock(ByVal RTB As RichTextBox, ByVal SearchUp As Boolean, Optional ByVal TextParser As TextParser_Class = Nothing) As EndResultEnum2
        AllowFretboardUpdate = False

        Dim HighestCharN, LowestCharN As Integer
        Dim TabLine As TabLineInfoClass
        Dim Block As StackArrayClass

        Dim curCharPos As Integer

        Dim tmpLine As String
        Dim GotPrevLine As Boolean
        Dim PrevHighCharN, PrevLowCharN As Object

        'make sure texparser is valid and curent
        If TextParser Is Nothing Then
            If RTB.SelectionStart = 0 Then
                Try
                    RTB.SelectionStart = 1
                Catch ex As Exception

                End Try
            End If

            TextParser = New TextParser_Class
            TextParser.curCharPos = RTB.SelectionStart + 1
            TextParser.wText = RichTextBox1.Text
        End If

        ' With no line at the parser position, nothing is searched.
        If TextParser.GetCurLine(tmpLine) = False Then
            AllowFretboardUpdate = True
            Return EndResultEnum2.NotFound
        End If

        ' Climbs at most TotalStringsN - 1 lines and stops at the first line above that is not a
        ' tab line, or when there is no previous line. For example, with the caret on the fourth
        ' line of a six-string block, three steps reach the top line and the fourth lands on the
        ' line above, ending the climb. The recursive call then reads that line as a non-tab line
        ' and moves on to the block.
        If IsTabLine(tmpLine, HighestCharN, LowestCharN) And SearchUp = True Then

            'Skip to 1st line onf tabline
            For i As Integer = 1 To wInstrument.TotalStringsN - 1
                curCharPos = TextParser.curCharPos
                GotPrevLine = TextParser.GetPreviousLine(tmpLine)
                If (IsTabLine(tmpLine, HighestCharN, LowestCharN) And GotPrevLine) = False Then
                    Exit For
                End If
            Next i
            AllowFretboardUpdate = True
            'Try to play     
            Return FindAndPlay_NextTabBlock(RTB, False, TextParser)
        End If

        Dim TabBlockAtLeast1Played As Boolean = False

        Dim BlockLineCounter As Integer = 0    'Creeping, goes to tabtotal lines)
        ' Holds the lines of the current run, which are read back 1-based through Item.
        Block = New StackArrayClass(wInstrument.TotalStringsN)  'stores the total string lines

        'gets a tab
        Do While TextParser.GetCurLine(tmpLine) = True

            ' Each tab line found adds to the run, and any other line resets the count, so only
            ' TotalStringsN adjacent tab lines make a block.
            If IsTabLine(tmpLine, HighestCharN, LowestCharN) = True Then
                BlockLineCounter += 1
                'It's a channel line, add to stack
                TabLine = New TabLineInfoClass
                ' StartChar and Length come from the two bounds IsTabLine returns; for example, 3
                ' and 40 give Length 38. RTFStartChar is where the line begins in the whole text
                ' and turns a column into a text offset.
                TabLine.StartChar = HighestCharN
                TabLine.RTFStartChar = TextParser.CurLine_StartCharN
                TabLine.Length = LowestCharN - HighestCharN + 1
                TabLine.wString = tmpLine
                Block.Push(TabLine)
                'Found a tabline


                'when block is read, playit
                If BlockLineCounter = wInstrument.TotalStringsN Then
                    'block has been read, play
                    Dim dc As New util_ValueCounter
                    Dim StartC As New util_ValueCounter

                    ' Going by the comparisons below, these four track the largest StartChar, the
                    ' largest EndChar, the smallest StartChar and the smallest EndChar across the
                    ' block's lines. They start at 1073741824 or 0, so the first line always
                    ' replaces them.
                    Dim LowestStartChar As Integer = 1073741824
                    Dim LowestEndChar As Integer = 0
                    Dim HighestStartChar As Integer = 0
                    Dim HighestEndChar As Integer = 1073741824

                    ' dc collects each line's StartChar and StartC each line's EndChar, so the
                    ' most used start and end values across the strings become the block's column
                    ' range.
                    For i As Integer = 1 To wInstrument.TotalStringsN
                        TabLine = CType(Block.Item(i), TabLineInfoClass)
                        dc.AddValue(TabLine.StartChar)
                        StartC.AddValue(TabLine.EndChar)

                        If TabLine.StartChar > HighestStartChar Then HighestStartChar = TabLine.StartChar
                        If TabLine.EndChar > LowestEndChar Then LowestEndChar = TabLine.EndChar
                        If TabLine.StartChar < HighestEndChar Then HighestEndChar = TabLine.StartChar
                        If TabLine.EndChar < LowestStartChar Then LowestStartChar = TabLine.EndChar
                    Next i

                    ' The block plays only if the largest start is below the smallest end, so
                    ' every line's range shares at least one column. For example, starts 3, 3, 4
                    ' and ends 40, 41, 40 pass because 4 < 40.
                    If HighestStartChar < LowestStartChar Then
                        Dim BlockStartN As Integer = CType(dc.ReturnMostUsedValue(dc.minValue), Integer)
                        Dim BlockEndN As Integer = CType(StartC.ReturnMostUsedValue(StartC.maxValue), Integer)
                        Dim res As Integer
                        ' PlayTabBlock returns Ended when it ran through to EndChar; any other
                        ' result is passed straight back, which stops the scan.
                        res = PlayTabBlock(RTB, TextParser, Block, BlockStartN, BlockEndN)
                        If res <> EndResultEnum1.Ended Then
                            ' For a jump back, the caret is placed on the nearest tab line above
                            ' the block's top line. The 1-based parser position minus 1 gives the
                            ' 0-based SelectionStart, so a later search with SearchUp from there
                            ' climbs to the start of the previous block.
                            If res = EndResultEnum2.JumpPreviousTab Then
                                'Make highest tabline 1st text line of tabline
                                TabLine = CType(Block.Item(1), TabLineInfoClass)
                                TextParser.curCharPos = TabLine.RTFStartChar
                                Do While TextParser.GetPreviousLine(tmpLine) = True
                                    If IsTabLine(tmpLine, PrevHighCharN, PrevLowCharN) = True Then
                                        RichTextBox1.SelectionStart = TextParser.curCharPos - 1
                                        Exit Do
                                    End If
                                Loop
                            End If
                            AllowFretboardUpdate = True
                            Return CType(res, EndResultEnum2)
                        End If
                        TabBlockAtLeast1Played = True
                    End If
                End If
            Else
                BlockLineCounter = 0
            End If  'Tabline
            ' Called for every line, tab or not, so the loop advances until GetCurLine fails at
            ' the end of the text.
            TextParser.MoveToNextLine()
        Loop    'do until

        AllowFretboardUpdate = True
        If TabBlockAtLeast1Played = True Then
            Return EndResultEnum2.Ended
        Else
            Return EndResultEnum2.NotFound
        End If

    End Function   'FindNextTabBlock

    ''' <summary>
    ''' Steps through columns StartChar to EndChar of the block, sounding and colouring the fret
    ''' numbers found in each column across all strings, and waits between columns. Returns Ended,
    ''' or the PlaybackStatus that stopped it. The arrays are sized TotalStringsN + 1 and indexed
    ''' from 1 to TotalStringsN, like Block.
    ''' </summary>
    Private Function PlayTabBlock(ByVal RTB As RichTextBox, ByVal TextParser As TextParser_Class, ByVal Block As StackArrayClass, ByVal StartChar As Integer, ByVal EndChar As Integer) As EndResultEnum1
        ' PushedFret marks a string whose note was taken from the next column, and StringIsPlaying
        ' marks one whose two-digit fret started in this column; either flag makes the next column
        ' skip that string once.
        Dim PushedFret() As Boolean = New Boolean(wInstrument.TotalStringsN) {}
        Dim StringIsPlaying() As Boolean = New Boolean(wInstrument.TotalStringsN) {}
        Dim FoundFret() As Integer = New Integer(wInstrument.TotalStringsN) {}
        Dim NextFret() As Integer = New Integer(wInstrument.TotalStringsN) {}

        'if a note is too go down with next line, underline it on the tabtext
        Dim HandleObjects() As HighlightedChar_Struct = New HighlightedChar_Struct(wInstrument.TotalStringsN) {}

        ' For each string, HandleObjects holds the text range coloured red; a CharN of 0 means
        ' there is nothing to restore.
        Dim EndResult As EndResultEnum1

        EndResult = EndResultEnum1.Ended

        AllowFretboardUpdate = False

        ' Reset so that a status left from an earlier block does not end this one at once.
        PlaybackStatus = PlayBackStatusENUM.Normal

        Dim usesFretBoard As Boolean

        Dim TabLine As TabLineInfoClass

        TabLine = CType(Block.Item(1), TabLineInfoClass)

        RTB.Focus()
        RTB.ScrollToCaret()

        For n As Integer = StartChar To EndChar

            Dim UpdatedFretboard As Boolean = False

            'determine attached fret
            usesFretBoard = False
            ' The first pass reads up to three characters from column n of each string's line. Mid
            ' returns an empty string past the end of the line, which IsNumeric rejects, so it
            ' counts as no digit.
            For StringN As Integer = 1 To wInstrument.TotalStringsN
                FoundFret(StringN) = -1
                NextFret(StringN) = -1
                TabLine = CType(Block.Item(StringN), TabLineInfoClass)
                Dim char1 As String
                Dim char2 As String
                Dim char3 As String
                char1 = Mid(TabLine.wString, n, 1)
                char2 = Mid(TabLine.wString, n + 1, 1)
                char3 = Mid(TabLine.wString, n + 2, 1)

                ' A string flagged by the previous column is skipped here and its flag cleared.
                ' For example, after "12" at column 5, column 6 holds the 2, which must not play
                ' as fret 2.
                If (PushedFret(StringN) Or StringIsPlaying(StringN)) = False Then
                    Dim c As Integer = StringToFretN(char1, char2, wInstrument.TotalFretsN, StringIsPlaying(StringN))
                    If c <> -1 Then
                        ' usesFretBoard becomes True when any string has a two-digit fret starting
                        ' at this column.
                        usesFretBoard = usesFretBoard Or StringIsPlaying(StringN)
                        FoundFret(StringN) = c
                    Else
                        ' With no number at n, look one column ahead, so a single digit written
                        ' under the second digit of another string's two-digit fret can sound
                        ' together with it.
                        NextFret(StringN) = StringToFretN(char2, char3, wInstrument.TotalFretsN, False)
                    End If
                Else
                    StringIsPlaying(StringN) = False
                End If
            Next StringN

            SendMessage(RichTextBox1.Handle, WM_SETREDRAW, 0, 0)

            Dim darkGrey As Color = Color.FromArgb(0, 240, 240, 243)

            ' Stops TextChanged reacting to the formatting below.
            AllowTextFormat = False

            For StringN As Integer = 1 To wInstrument.TotalStringsN
                PushedFret(StringN) = False
                TabLine = CType(Block.Item(StringN), TabLineInfoClass)

                'unhighlight segment
                If n <= (TabLine.Length + 1) Then
                    RTB.Select(n + TabLine.RTFStartChar - 2, 1)
                    RTB.SelectionBackColor = darkGrey
                    ' The fretboard is refreshed once per column, from the first string that gets
                    ' the marker, with SkipIfEmpty set so a column without notes keeps the
                    ' previous display.
                    If UpdatedFretboard = False Then
                        util_UpdatePressedFrets(True)
                        UpdatedFretboard = True
                    End If
                End If

                'Last note, unhighlight it
                If HandleObjects(StringN).CharN <> 0 Then
                    RTB.Select(HandleObjects(StringN).CharN, HandleObjects(StringN).Length)
                    RTB.SelectionColor = TabColors.Number
                End If
                HandleObjects(StringN).CharN = 0

                'highlight
                If FoundFret(StringN) <> -1 Then
                    ' Selects one or two characters, matching the number of digits in the fret;
                    ' for example, fret 12 selects two.
                    RTB.Select(n + TabLine.RTFStartChar - 2, Len(CStr(FoundFret(StringN))))
                    RTB.SelectionColor = Color.Red

                    HandleObjects(StringN).CharN = RTB.SelectionStart
                    HandleObjects(StringN).Length = RTB.SelectionLength

                    util_PlayNote(StringN, FoundFret(StringN))
                ElseIf usesFretBoard = True AndAlso NextFret(StringN) < 10 And NextFret(StringN) > -1 Then
                    RTB.Select(n + TabLine.RTFStartChar - 1, 1)

                    RTB.SelectionColor = Color.Red

                    HandleObjects(StringN).CharN = RTB.SelectionStart
                    HandleObjects(StringN).Length = RTB.SelectionLength

                    util_PlayNote(StringN, NextFret(StringN))

                    PushedFret(StringN) = True
                End If
            Next StringN

            AllowTextFormat = True

            SendMessage(RichTextBox1.Handle, WM_SETREDRAW, 1, 0)
            RichTextBox1.Refresh()
            ' Collapses the selection left by the colouring; the selection start stays where it
            ' was.
            RTB.SelectionLength = 0
            HideCaret(RichTextBox1.Handle)
            'wait for time
            Dim WaitTime As Single
            ' The wait is in seconds, on a clock that does not restart at midnight. For example,
            ' BaseTabDelayMS 50 with the scrollbar at 20 gives 0.25 s. A higher scrollbar value
            ' means faster playback.
            WaitTime = CSng(BaseTabDelayMS / 10 / HScrollBar1.Value)
            ' Waits with DoEvents and 10 ms sleeps rather than one long sleep, so button clicks
            ' can change PlaybackStatus during the wait.
            Dim WaitWatch As Stopwatch = Stopwatch.StartNew()
            Do Until WaitWatch.Elapsed.TotalSeconds >= WaitTime
                'prevent lock up
                Application.DoEvents()
                Threading.Thread.Sleep(10)
                ' On any status change, the result is taken from the status and n is set past
                ' EndChar, so the For loop ends after this column's clean-up.
                If PlaybackStatus <> PlayBackStatusENUM.Normal Then
                    EndResult = CType(PlaybackStatus, EndResultEnum1)
                    n = EndChar + 1
                    Exit Do
                End If
            Loop

            Dim update As Boolean
            update = False

            SendMessage(RichTextBox1.Handle, WM_SETREDRAW, 0, 0)

            ' Restores every red note after the wait. CharN is not cleared, so the next column
            ' restores it again, which only reapplies the same colour.
            For StringN As Integer = 1 To wInstrument.TotalStringsN
                If HandleObjects(StringN).CharN <> 0 Then
                    RTB.Select(HandleObjects(StringN).CharN, HandleObjects(StringN).Length)
                    RTB.SelectionColor = TabColors.Number
                    update = True
                End If
            Next StringN

            SendMessage(RichTextBox1.Handle, WM_SETREDRAW, 1, 0)

            If update = True Then RichTextBox1.Refresh()

        Next n

        'remove format from tabline
        For StringN As Integer = 1 To wInstrument.TotalStringsN
            TabLine = CType(Block.Item(StringN), TabLineInfoClass)
            RTB.Select(TabLine.RTFStartChar - 1, TabLine.Length + 1)
            RTB.SelectionBackColor = Color.White
            RTB.SelectionLength = 0
        Next StringN

        AllowFretboardUpdate = True

        Return EndResult

    End Function

    Private Sub util_PlayNote(ByVal StringN As Integer, ByVal FretN As Integer)
        Midi.PlayFret(StringN, FretN, 100)
    End Sub

    ''' <summary>
    ''' Reads a fret from one or two digit characters. Two digits are joined only when the result is
    ''' at most MaxFretN; otherwise only the first digit counts. For example, "1","2" with 24 frets
    ''' gives 12 and sets BothCharsUsed; "2","5" with 22 frets gives 2.
    ''' </summary>
    Private Function StringToFretN(ByVal char1 As String, ByVal char2 As String, ByVal MaxFretN As Integer, ByRef BothCharsUsed As Boolean) As Integer
        'Returns -1 if it is not a fret
        'if char1 is a numberand char 2 is a number, - use both
        BothCharsUsed = False
        Dim tmpres As Integer = -1
        If IsNumeric(char1) = True Then
            If IsNumeric(char2) = True Then
                tmpres = CInt(char1 + char2)
                If tmpres <= MaxFretN Then
                    'its 2 chars, add 1 to it
                    BothCharsUsed = True
                    Return tmpres
                End If
            End If
            Return CInt(char1)
        Else
            Return -1
        End If
    End Function

    Private Sub RichTextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RichTextBox1.KeyDown
        ' Compares key names as strings: Back and Delete count as Delete, Return counts as Enter,
        ' and anything else counts as Normal, which TextChanged then reads.
        If e.KeyCode.ToString = "Back" Or e.KeyCode.ToString = "Delete" Then
            'Delete/Backspace
            Me.KeyDownType = KeyDownType_ENUM.Delete
        ElseIf e.KeyCode.ToString = "Return" Then
            'Enter
            Me.KeyDownType = KeyDownType_ENUM.Enter
        Else
            Me.KeyDownType = KeyDownType_ENUM.Normal
        End If
    End Sub

    ''' <summary>
    ''' Runs before the typed character is inserted, so setting SelectionColor at the caret gives
    ''' the new character the colour of its class. If the collection holds several items, the last
    ''' one decides the colour.
    ''' </summary>
    Private Sub RichTextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RichTextBox1.KeyPress
        Dim tmpCol As Collection = TabFormatting.GetSpecialChars_From_Line(e.KeyChar)
        Dim RTBSpecChars As Special_CharList_Class
        For Each RTBSpecChars In tmpCol
            Select Case RTBSpecChars.CharType
                Case Special_Chars_Enum.Dash
                    RichTextBox1.SelectionColor = TabColors.Dash
                Case Special_Chars_Enum.Chord
                    RichTextBox1.SelectionColor = TabColors.Chord
                Case Special_Chars_Enum.Bar
                    RichTextBox1.SelectionColor = TabColors.Bar
                Case Special_Chars_Enum.Default
                    RichTextBox1.SelectionColor = TabColors.Default
                Case Special_Chars_Enum.Number
                    RichTextBox1.SelectionColor = TabColors.Number
                Case Special_Chars_Enum.Slash
                    RichTextBox1.SelectionColor = TabColors.Slash
            End Select
        Next RTBSpecChars
    End Sub

    Private Sub RichTextBox1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles RichTextBox1.PreviewKeyDown
        ' Ctrl+C, V, X and Z typed in the text also fire the Edit menu's shortcut keys, whose
        ' handlers call this with no sender, so from the text only Ctrl+Y is done here.
        If sender IsNot Nothing AndAlso e.KeyCode <> Keys.Y Then Exit Sub
        'if playingtab = false   
        If Me.PlayingTab = False Then
            If e.Control = True Then
                Select Case (e.KeyCode)
                    Case Keys.C
                        RichTextBox1.Copy()
                    Case Keys.V
                        Dim tmpr As String = ""

                        ' Plain text is preferred, then Unicode text; anything else leaves tmpr
                        ' empty, and nothing is pasted.
                        If Clipboard.ContainsText(TextDataFormat.Text) = True Then
                            tmpr = Clipboard.GetText(TextDataFormat.Text)
                        ElseIf Clipboard.ContainsText(TextDataFormat.UnicodeText) = True Then
                            tmpr = Clipboard.GetText(TextDataFormat.UnicodeText)
                        End If


                        If tmpr = "" Then Exit Select
                        ' Pasted text is inserted already coloured.
                        util_InsertText(tmpr)
                    Case Keys.X
                        RichTextBox1.Cut()                          'Removing contents from my TextBox and putting them into clipboard.
                    Case Keys.Z
                        RichTextBox1.Undo()
                    Case Keys.Y
                        RichTextBox1.Redo()
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inserts plain text at the caret and colours it as PaintText_RTF does. Under Mono,
    ''' SelectedRtf puts each line after the first at the start of the next line, so it is not used.
    ''' </summary>
    Private Sub util_InsertText(ByVal Text As String)
        ' Line breaks are fixed before insertion, and the same fixed text is used both for the
        ' colouring and for placing the final caret.
        Text = TextParser_Class.Util_FixLineBreaks(Text)
        Dim InsertStart As Integer = RichTextBox1.SelectionStart
        RichTextBox1.SelectedText = Text
        For Each Spch As Special_CharList_Class In TabFormatting.GetSpecialChars_From_Line(Text)
            ' CharN is 1-based within Text, hence the -1 against the 0-based InsertStart; for
            ' example, a special character at CharN 3 inserted at 10 is coloured from offset 12.
            RichTextBox1.Select(InsertStart + Spch.CharN - 1, Spch.Length)
            RichTextBox1.SelectionColor = Spch.Color
        Next
        ' Leaves the caret after the inserted text, with nothing selected.
        RichTextBox1.Select(InsertStart + Len(Text), 0)
    End Sub

    Private Sub RichTextBox1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.SelectionChanged
        ' Skipped during search and playback, whose own selection changes would otherwise redraw
        ' the fretboard.
        If AllowFretboardUpdate = False Then Exit Sub
        util_UpdatePressedFrets(False)
    End Sub

    ''' <summary>
    ''' Fills the fretboard with one circle for each string that ReturnCurrentNotes gives a fret
    ''' for, where -1 means no note. With SkipIfEmpty, a result where every string is -1 leaves the
    ''' fretboard untouched; without it, a failed lookup clears the fretboard.
    ''' </summary>
    Private Sub util_UpdatePressedFrets(ByVal SkipIfEmpty As Boolean)
        ' Indexed 0 to 20, but read only from 1 to TotalStringsN.
        Dim curFrets(20) As Integer
        If ReturnCurrentNotes(curFrets) = True Then
            Dim i As Integer
            Dim itemObj As ctrlFretboard_Item_Class

            ' Starts as SkipIfEmpty, so without skipping the fretboard is always rebuilt; with
            ' skipping, any fret found clears the flag.
            Dim AllFrets_EmptyFLAG As Boolean = SkipIfEmpty

            If SkipIfEmpty = True Then
                For i = 1 To wInstrument.TotalStringsN
                    'do strings that have a . find highest tabchar
                    If curFrets(i) <> -1 Then
                        AllFrets_EmptyFLAG = False
                    End If
                Next
            End If

            If AllFrets_EmptyFLAG = False Then
                CtrlFretboard1.ItemList.Clear()

                For i = 1 To wInstrument.TotalStringsN
                    'do strings that have a . find highest tabchar
                    If curFrets(i) <> -1 Then
                        itemObj = New ctrlFretboard_Item_Class
                        itemObj.DrawMode = ctrlFretboard_DrawMode_Enum.Circle
                        itemObj.Clickable = True
                        itemObj.ID = CUInt(i)
                        itemObj.Colors = ctrlFretboard_Item_Colors.DefaultItemColor
                        itemObj.FretObj = New FretInfo_Class
                        itemObj.FretObj.FretN = curFrets(i)
                        itemObj.FretObj.StringN = CInt(i)
                        ' The label is the note name at that string and fret in the current
                        ' tuning.
                        itemObj.Text = GetNoteCaption(wTuning.GetNoteAtFret(i, curFrets(i)), AccidentalsEnum.Both)

                        CtrlFretboard1.ItemList.Add(itemObj)
                    End If
                Next

                CtrlFretboard1.CenterView(True)
            End If
        Else
            If SkipIfEmpty = False Then
                CtrlFretboard1.ItemList.Clear()
                CtrlFretboard1.Refresh()
            End If
        End If
    End Sub

    Private Sub RichTextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.TextChanged
        ' Updated before the guard below, so the fretboard parser also sees internal changes.
        FretBoard_TextParser.wText = RichTextBox1.Text
        If AllowTextFormat = False Then Exit Sub    'dont redo events when texts are changed internally
        Me.FileChanged = True
        If RichTextBox1.Text = "" Then Exit Sub

        ' Only Enter leads to recolouring here; Delete and Normal keys do nothing more, and typed
        ' characters get their colour from KeyPress.
        Select Case KeyDownType
            Case KeyDownType_ENUM.Delete, KeyDownType_ENUM.Normal
                'allow normal setfoucs, no extra stuff
            Case Else
                Dim OldSel As Integer = RichTextBox1.SelectionStart
                Dim OldLen As Integer = RichTextBox1.SelectionLength

                Dim SpecCharColl As Collection
                Dim RTBSpecChars As Special_CharList_Class
                Dim bstart, bend As Integer

                Dim charstart As Integer = RichTextBox1.SelectionStart
                If charstart = 0 Then
                    charstart = 1
                End If

                Dim str1 As String

                If Me.KeyDownType = KeyDownType_ENUM.Normal Then
                    bstart = OldSel
                    bend = OldSel
                    str1 = Mid(RichTextBox1.Text, bstart, 1)
                ElseIf Me.KeyDownType = KeyDownType_ENUM.Enter Then
                    If charstart > 1 Then
                        charstart -= 1
                    End If

                    ' Finds the line just ended by Enter. The caret is at the start of the new
                    ' line, so stepping back one passes the new line break, and InStrRev finds the
                    ' previous break. For example, "ab", LF, "cd", LF with the caret at 6 gives
                    ' charstart 5, the LF at 3, bstart 4 and str1 "cd" plus its break. No earlier
                    ' break gives 0 and bstart 1.
                    bstart = InStrRev(RichTextBox1.Text, vbLf, charstart)
                    bstart += 1

                    bend = OldSel
                    ' A caret at 0 takes the line to the end of the text.
                    If bend = 0 Then
                        'textlen
                        bend = Len(RichTextBox1.Text) + 1
                    End If

                    str1 = Mid(RichTextBox1.Text, bstart, bend - bstart + 1)

                    SendMessage(RichTextBox1.Handle, WM_SETREDRAW, 0, 0)
                Else


                End If

                SpecCharColl = TabFormatting.GetSpecialChars_From_Line(str1)

                For Each RTBSpecChars In SpecCharColl
                    ' CharN is 1-based in str1 and bstart is 1-based in the text, so CharN +
                    ' bstart - 2 is the 0-based offset; for example, CharN 1 with bstart 4 is
                    ' offset 3.
                    RichTextBox1.Select(RTBSpecChars.CharN + (bstart - 2), RTBSpecChars.Length)
                    Select Case RTBSpecChars.CharType
                        Case Special_Chars_Enum.Dash
                            RichTextBox1.SelectionColor = TabColors.Dash
                        Case Special_Chars_Enum.Chord
                            RichTextBox1.SelectionColor = TabColors.Chord
                        Case Special_Chars_Enum.Bar
                            RichTextBox1.SelectionColor = TabColors.Bar
                        Case Special_Chars_Enum.Default
                            RichTextBox1.SelectionColor = TabColors.Default
                        Case Special_Chars_Enum.Number
                            RichTextBox1.SelectionColor = TabColors.Number
                        Case Special_Chars_Enum.Slash
                            RichTextBox1.SelectionColor = TabColors.Slash
                    End Select
                Next RTBSpecChars

                ' Painting was suspended only for Enter, so it is resumed only in that case.
                If KeyDownType = KeyDownType_ENUM.Enter Then
                    SendMessage(RichTextBox1.Handle, WM_SETREDRAW, 1, 0)
                    RichTextBox1.Refresh()
                End If

                ' Puts back the selection that the recolouring moved.
                RichTextBox1.SelectionStart = OldSel
                RichTextBox1.SelectionLength = OldLen
        End Select

        'always right always format lines
    End Sub

    Private Sub frmTabViewer_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        ' Editing is re-enabled on entering the form, unless a tab is playing.
        If Me.PlayingTab = False Then
            RichTextBox1.ReadOnly = False
        End If
    End Sub

    Private Sub frmTabViewer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A playing tab is stopped first; the close is queued and runs once Play() has returned.
        If PlayingTab Then
            PlaybackStatus = PlayBackStatusENUM.Stopped
            e.Cancel = True
            Timer1.Tag = "close"
            Timer1.Enabled = True
            Exit Sub
        End If
        ' Settings are saved before the unsaved-changes check, so they are stored even if the
        ' close is then cancelled.
        If Not wfrmFindReplace Is Nothing Then wfrmFindReplace.Close()
        SaveCurFileSettings()
        ' The close proceeds only if util_ConfirmChanges returns True, and MIDI is freed only in
        ' that case.
        e.Cancel = (util_ConfirmChanges() = False)
        If e.Cancel = False Then
            Midi.Free()
        End If
    End Sub

    Private Sub frmTabViewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Zoom comes from saved settings, default 1.0; Val reads the leading number of the stored
        ' text.
        RichTextBox1.ZoomFactor = CSng(Val(AppSettings.FormsSettings.GetValue(Me, "TabZoom", "1.0")))

        ' The instrument comes from the default ID and the tuning from that instrument's last
        ' tuning, in the same order InstrumentButton_Click uses.
        wSelectedInstrumentID = DefaultInstrumentID
        wInstrument = GetInstrument_ByID(wSelectedInstrumentID, False)
        wSelectedTuningID = wInstrument.LastTuningID
        wTuning = GetInstrumentTuning_ByID(wSelectedTuningID, wSelectedInstrumentID, True, False)

        btnInstrument.Text = wInstrument.TranslatedName
        btnTuning.Text = wTuning.TranslatedName

        Midi.InstrumentID = wSelectedInstrumentID
        Midi.TuningID = wSelectedTuningID

        CtrlFretboard1.SetInstrument(GetInstrument_ByID(wSelectedInstrumentID, False))
        CtrlFretboard1.MakeAllFretsClickable()

        UpdateInstrumentDropDown()
        UpdateTuningDropDown()

        CheckCurrentZoom()
        UpdateFormTitle()
        ' Runs the scrollbar's Scroll handler once, with no sender or event arguments.
        HScrollBar1_Scroll(Nothing, Nothing)

        ' Cleared before CheckBox1 is set, so a change handler that checks LoadingFormFLAG acts on
        ' the stored value.
        LoadingFormFLAG = False

        ' The box is checked whenever the stored value is non-empty and not false.
        Dim ViewFretboardValue As String = AppSettings.FormsSettings.GetValue(Me, "ViewFretboard", "true")
        CheckBox1.Checked = (ViewFretboardValue <> "" AndAlso LCase(ViewFretboardValue) <> "false")

        UpdateDLSList()
    End Sub

    'lookups
    Private Sub UpdateInstrumentDropDown()
        ' Both instrument menus are cleared and rebuilt from the same sorted list, so index i
        ' refers to the same instrument in each and the selected one can be checked by index. IDs
        ' are compared case-insensitively.
        btnInstrument.DropDownItems.Clear()
        InstrumentToolStripMenuItem.DropDownItems.Clear()

        'NOTE: uses alphabetical order
        Dim SortList() As StringObjClass = New StringObjClass(InstrumentsCollection.Count - 1) {}
        Dim i As Integer = 0
        Dim tmpObj As Instrument_Class
        For Each tmpObj In InstrumentsCollection
            SortList(i) = New StringObjClass(tmpObj.TranslatedName, tmpObj.ID)
            i += 1
        Next
        Array.Sort(SortList)
        Dim newitem As System.Windows.Forms.ToolStripMenuItem
        Dim newitem2 As System.Windows.Forms.ToolStripMenuItem
        For i = 0 To InstrumentsCollection.Count - 1
            ' Each item carries the instrument ID in Tag for InstrumentButton_Click to read.
            newitem = New ToolStripMenuItem(SortList(i).Name, Nothing, AddressOf InstrumentButton_Click)
            newitem.Tag = SortList(i).Tag
            btnInstrument.DropDownItems.Add(newitem)

            newitem2 = New ToolStripMenuItem(SortList(i).Name, Nothing, AddressOf InstrumentButton_Click)
            newitem2.Tag = SortList(i).Tag
            InstrumentToolStripMenuItem.DropDownItems.Add(newitem2)

            If LCase(SortList(i).Tag) = LCase(wSelectedInstrumentID) Then
                CType(btnInstrument.DropDownItems(i), System.Windows.Forms.ToolStripMenuItem).Checked = True
                CType(InstrumentToolStripMenuItem.DropDownItems(i), System.Windows.Forms.ToolStripMenuItem).Checked = True
            End If
        Next
    End Sub

    Private Sub UpdateTuningDropDown()
        btnTuning.DropDownItems.Clear()
        TuningToolStripMenuItem.DropDownItems.Clear()

        ' Lists only the tunings of the selected instrument. The array is sized for all tunings,
        ' filled with the matches, then shrunk to the count i; with no match, ReDim to -1 leaves
        ' an empty array and empty menus.
        Dim SortList() As StringObjClass = New StringObjClass(TuningCollection.Count - 1) {}
        Dim i As Integer = 0

        Dim tmpObj As Instrument_Tuning_Class
        For Each tmpObj In TuningCollection
            If LCase(tmpObj.InstrumentID) = LCase(wSelectedInstrumentID) Then
                SortList(i) = New StringObjClass(tmpObj.TranslatedName, tmpObj.ID)
                i += 1
            End If
        Next

        ReDim Preserve SortList(i - 1)
        Array.Sort(SortList)

        Dim newitem As System.Windows.Forms.ToolStripMenuItem
        Dim newitem2 As System.Windows.Forms.ToolStripMenuItem

        For i = 0 To SortList.GetUpperBound(0)
            newitem = New ToolStripMenuItem(SortList(i).Name, Nothing, AddressOf TuningButton_Click)
            newitem.Tag = SortList(i).Tag
            btnTuning.DropDownItems.Add(newitem)

            newitem2 = New ToolStripMenuItem(SortList(i).Name, Nothing, AddressOf TuningButton_Click)
            newitem2.Tag = SortList(i).Tag
            TuningToolStripMenuItem.DropDownItems.Add(newitem2)

            If LCase(SortList(i).Tag) = LCase(wSelectedTuningID) Then
                CType(btnTuning.DropDownItems(i), System.Windows.Forms.ToolStripMenuItem).Checked = True
                CType(TuningToolStripMenuItem.DropDownItems(i), System.Windows.Forms.ToolStripMenuItem).Checked = True
            End If
        Next
    End Sub

    Private Sub InstrumentButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Mutes any sounding notes first, switches to the clicked instrument and its last tuning,
        ' then rebuilds both menus, since the tuning list depends on the instrument.
        Me.Midi.MuteActiveNotes()
        Dim SelItem As System.Windows.Forms.ToolStripItem = CType(sender, System.Windows.Forms.ToolStripItem)
        Me.wSelectedInstrumentID = CStr(SelItem.Tag)
        Me.wInstrument = GetInstrument_ByID(wSelectedInstrumentID, False)

        Me.wSelectedTuningID = Me.wInstrument.LastTuningID
        Me.wTuning = GetInstrumentTuning_ByID(wSelectedTuningID, wSelectedInstrumentID, True, False)

        btnInstrument.Text = wInstrument.TranslatedName
        btnTuning.Text = wTuning.TranslatedName

        Midi.InstrumentID = wSelectedInstrumentID
        Midi.TuningID = wSelectedTuningID

        'Set Fretboard
        CtrlFretboard1.SetInstrument(GetInstrument_ByID(wSelectedInstrumentID, False))
        CtrlFretboard1.MakeAllFretsClickable()

        UpdateInstrumentDropDown()
        UpdateTuningDropDown()
    End Sub

    Private Sub TuningButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim SelItem As System.Windows.Forms.ToolStripItem = CType(sender, System.Windows.Forms.ToolStripItem)
        Me.wTuning = GetInstrumentTuning_ByID(CStr(SelItem.Tag), Me.wSelectedInstrumentID, True, False)
        ' The ID is read back from the loaded tuning rather than from the Tag, so it names the
        ' tuning actually in use.
        Me.wSelectedTuningID = Me.wTuning.ID
        Midi.TuningID = wSelectedTuningID
        btnTuning.Text = wTuning.TranslatedName

        ' Only the tuning menus need rebuilding, because the instrument is unchanged.
        UpdateTuningDropDown()

    End Sub

    'playing tab
    Private Sub PlayButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayButton.Click
        ' Playback is queued through Timer1 rather than run here, with the Tag naming the action,
        ' as FormClosing does with close. A click while a tab is playing is ignored.
        If PlayingTab = False Then
            Timer1.Enabled = True
            Timer1.Tag = "play"
        End If
    End Sub

    Private Sub StopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopButton.Click
        ' PlayTabBlock's wait loop reads this at its next poll, ends the block and returns
        ' Stopped.
        PlaybackStatus = PlayBackStatusENUM.Stopped
    End Sub

    Private Sub JumpBackButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JumpBackButton.Click
        ' Makes the current block end with JumpPreviousTab, which FindAndPlay_NextTabBlock turns
        ' into a caret move to the tab line above the block.
        PlaybackStatus = PlayBackStatusENUM.JumpPreviousTab
    End Sub

    Private Sub JumpAheadButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JumpAheadButton.Click
        ' Ends the current block with JumpNextTab, which FindAndPlay_NextTabBlock returns
        ' unchanged to its caller.
        PlaybackStatus = PlayBackStatusENUM.JumpNextTab
    End Sub

End Class
