' Displays a tab file in a rich text box and reads the fret numbers under the caret. LoadFile
' reads a file, turns it into RTF through TabFormatting, hands the plain text to the shared
' FretBoard_TextParser, and restores the per-file settings and saved zoom. ReturnCurrentNotes uses
' that same parser to walk up and down from the caret line, collecting one tab line per instrument
' string. It then fills the caller's fret array and CurrentTabLines. Messages from MsgHandler
' switch editing on and off with main-form focus, refresh the DLS list and stop playback before
' setup.
Imports selviZo.MessageClasses
Imports selviZo.Settings

Partial Public Class frmTabViewer
    Inherits System.Windows.Forms.Form

    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FindReplaceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InsertTabBlockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewFretboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ZoomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InstrumentSoundToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InstrumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TuningToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomMnuItem21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomMnuItem22 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomMnuItem23 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomMnuItem24 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomMnuItem25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' Source of the MessageReceived events handled by MsgHandler_MessageReceived; WithEvents lets
    ''' the Handles clause bind to it.
    ''' </summary>
    Private WithEvents MsgHandler As MsgHandler
    Private WithEvents wfrmFindReplace As frmFindReplace

    ''' <summary>
    ''' Instrument and tuning changes are matched but do nothing here. The editor is read-only while
    ''' the main form has focus. It becomes editable again when the main form loses focus, unless a
    ''' tab is playing, in which case it stays read-only.
    ''' </summary>
    Private Sub MsgHandler_MessageReceived(ByVal Msg As Messages) Handles MsgHandler.MessageReceived
        Select Case Msg
            Case Messages.Instrument_Changed, Messages.Tunning_Changed

            Case Messages.MainForm_Focus
                RichTextBox1.ReadOnly = True

            Case Messages.MainForm_LostFocus
                If PlayingTab Then
                Else
                    RichTextBox1.ReadOnly = False
                End If

            Case Messages.DLSList_Changed
                UpdateDLSList()

            Case Messages.EnterSetup
                'if the tab is being played, then stop it
                If PlayingTab Then
                    ' Passing Nothing for sender and event args calls the stop handler directly,
                    ' as if the button had been clicked.
                    StopButton_Click(Nothing, Nothing)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Returns False without touching the editor if the file cannot be read; otherwise it replaces
    ''' the content, marks it unchanged and returns True.
    ''' </summary>
    Public Function LoadFile(ByVal FileName As String) As Boolean
        Dim FileContent As String
        Dim TextFormatted As String

        'open the file
        Try
            FileContent = System.IO.File.ReadAllText(FileName)
        Catch ex As Exception
            MsgBox(MultiLNG_Class.GetCaption("frmTabViewer.Message5", "Error opening file", "", "", "", ""), MsgBoxStyle.Exclamation)
            Return False
        End Try
        ' AllowTextFormat stays False from here until the RTF is assigned and the caret is placed
        ' at the start; a read failure above leaves the flag as it was.
        AllowTextFormat = False

        'format the text
        TextFormatted = TabFormatting.PaintText_RTF(FileContent, True, True, AppSettings.Global.TabFontSize)

        'load it into the form
        SendMessage(RichTextBox1.Handle, WM_SETREDRAW, 0, 0)
        ' Zoom is reset to 1.0 before the RTF goes in, while redraw is off, and the saved zoom is
        ' applied only after redraw is turned back on.
        RichTextBox1.ZoomFactor = 1.0F
        RichTextBox1.Rtf = TextFormatted
        ' Mono raises no TextChanged for Rtf, so the fretboard parser gets the text here.
        FretBoard_TextParser.wText = RichTextBox1.Text
        RichTextBox1.Select(0, 0)
        AllowTextFormat = True

        CurFilePath = FileName
        ' Cleared after the content has been replaced, so the freshly loaded file counts as
        ' unchanged.
        FileChanged = False
        LoadCurFileSettings()

        SendMessage(RichTextBox1.Handle, WM_SETREDRAW, 1, 0)
        ' Val turns the stored zoom string into a number; the default "1.0" applies when no
        ' TabZoom value is saved for this form.
        RichTextBox1.ZoomFactor = Val(AppSettings.FormsSettings.GetValue(Me, "TabZoom", "1.0"))
        RichTextBox1.Invalidate()
        UpdateFormTitle()
        Return True
    End Function
    ' get the notes that the cursor is on.
    ' if the cursor selects more than 1 character the function returns false,
    ' and the PressedFrets matrix will be unmodified
    ' if the cursos is not on a position of a fret number it will also return false, 
    ' and the pressedfrets matrix will be as defined by the application
    Private Function ReturnCurrentNotes(ByVal PressedFrets() As Integer) As Boolean
        With RichTextBox1
            Dim XMin As Integer         'X min position of selection in char units

            Dim CurLine As String
            Dim CurLine2 As String      'to calc with lines relative to the cursor
            Dim TL_Start As Integer     'position on the richtextbox most left char of current top tabline
            Dim TL_End As Integer       'position on the richtextbox most right char of current bottomtabline
            Dim CurTabLine As Integer

            Dim PreviousChar As String
            Dim CurChar As String
            Dim NextChar As String
            Dim Counter As Integer
            Dim CharN As Integer

            Dim TP As TextParser_Class
            Dim CurrentList As List(Of TabLineInfoClass)

            'allow just one fret selection
            If .SelectionLength > 1 Then Return False

            TP = FretBoard_TextParser

            ' XMin is the caret's 1-based column in its line, taken before the caret may be moved
            ' below; e.g. a caret 4 characters after the line start gives 5.
            XMin = .SelectionStart - .GetFirstCharIndexOfCurrentLine + 1
            ' At position 0 the caret is moved to 1; any failure of that assignment is ignored.
            If .SelectionStart = 0 Then
                Try
                    .SelectionStart = 1
                Catch ex As Exception

                End Try
            End If
            'reset the CurrentTabLines
            CurrentList = New List(Of TabLineInfoClass)
            ' From here on, every False return leaves CurrentTabLines empty; it is refilled only
            ' on success.
            CurrentTabLines.Clear()

            'get the text around the cursor
            TP.curCharPos = .SelectionStart + 1
            If TP.GetCurLine(CurLine) = False Then Return False
            ' Only a tab line whose tab span covers column XMin is read.
            If TabUtils.IsTabLine(CurLine, TL_Start, TL_End) AndAlso (XMin >= TL_Start And XMin <= TL_End) Then
                Dim CurLine_i As Integer
                Dim LinesCount As Integer
                ' TLine keeps the caret line at index 20, lines above it at 19, 18, ... and lines
                ' below it at 21, 22, ....
                Dim TLine(40) As String
                Dim IsGoodTL As Boolean

                CurLine_i = TP.curCharPos
                'go up until get the 1st tabline
                LinesCount = 20
                TLine(LinesCount) = CurLine
                CurrentList.Add(New TabLineInfoClass(CurLine, TP.CurLine_StartCharN, TP.CurLine_EndCharN))
                ' Walks up at most TotalStringsN - 1 lines. A non-tab line above simply ends the
                ' walk, but a tab line that does not reach XMin rejects the whole request.
                For Counter = 1 To wInstrument.TotalStringsN - 1
                    IsGoodTL = TP.GetPreviousLine(CurLine)
                    If Not (TabUtils.IsTabLine(CurLine, TL_Start, TL_End) And IsGoodTL) Then Exit For
                    If TL_Start > XMin Or TL_End < XMin Then Return False
                    'get the tab line
                    LinesCount -= 1
                    TLine(LinesCount) = CurLine
                    CurrentList.Insert(0, New TabLineInfoClass(CurLine, TP.CurLine_StartCharN, TP.CurLine_EndCharN))
                Next Counter

                'calculate how many times is required to go down to get to the last tabline
                CurTabLine = 20 - LinesCount
                If CurTabLine <> wInstrument.TotalStringsN - 1 Then
                    ' Restarts at the caret line so the downward walk begins just below it. Every
                    ' line below must be a tab line covering XMin, or False is returned with
                    ' PressedFrets untouched.
                    TP.curCharPos = CurLine_i
                    For Counter = 1 To wInstrument.TotalStringsN - 1 - CurTabLine
                        IsGoodTL = TP.GetNextLine(CurLine)
                        If Not (TabUtils.IsTabLine(CurLine, TL_Start, TL_End) And IsGoodTL) Then Return False
                        If TL_Start > XMin Or TL_End < XMin Then Return False
                        'get the tab line
                        TLine(20 + Counter) = CurLine
                        CurrentList.Add(New TabLineInfoClass(CurLine, TP.CurLine_StartCharN, TP.CurLine_EndCharN))
                    Next Counter
                End If

                ' Reads column XMin from each of the TotalStringsN lines, top first; CharN numbers
                ' them from 1, so PressedFrets(1) comes from the top line.
                For CurTabLine = LinesCount To LinesCount + wInstrument.TotalStringsN - 1
                    CharN = CurTabLine - LinesCount + 1
                    CurLine2 = TLine(CurTabLine)
                    PreviousChar = util_GetChar(CurLine2, XMin - 1)
                    CurChar = util_GetChar(CurLine2, XMin)
                    NextChar = util_GetChar(CurLine2, XMin + 1)
                    ' A two-digit number is read whether the caret is on its first or second
                    ' digit, with the left neighbour taking priority; e.g. on '2' in "-12-" the
                    ' fret is 12. If that exceeds TotalFretsN, only the digit under the caret is
                    ' kept, so with 10 frets 12 becomes 2. A non-digit at the caret gives -1.
                    If IsNumeric(CurChar) Then
                        If IsNumeric(PreviousChar) Then
                            PressedFrets(CharN) = CInt(PreviousChar & CurChar)
                        ElseIf IsNumeric(NextChar) Then
                            PressedFrets(CharN) = CInt(CurChar & NextChar)
                        Else
                            PressedFrets(CharN) = CInt(CurChar)
                        End If
                        If PressedFrets(CharN) > wInstrument.TotalFretsN Then PressedFrets(CharN) = CInt(CurChar)
                    Else
                        PressedFrets(CharN) = -1
                    End If
                Next CurTabLine

                ' CurrentList replaces the cleared list only once all strings have been read.
                CurrentTabLines = CurrentList

                Return True

            End If
        End With
        Return False
    End Function
    ''' <summary>
    ''' Returns the 1-based character at CharIndex, or "" when out of range, so neighbours past
    ''' either end of a line count as non-numeric.
    ''' </summary>
    Private Function util_GetChar(ByVal Text As String, ByVal CharIndex As Integer) As String
        If CharIndex < 1 Or CharIndex > Len(Text) Then Return ""
        Return Mid$(Text, CharIndex, 1)
    End Function
End Class
