' Sets up the tab editor form and declares the small nested types its other code relies on. The
' constructor first gives the form's playback, file and editing state its starting values, then
' builds the controls, then replaces the control captions with localized ones, and last clears
' FileChanged. The nested classes record where tab lines sit in the text, keep a bounded history
' that drops its oldest entry, and count how often integer values occur; the enums name playback
' outcomes and key handling modes.
Imports System.IO
Imports System.Threading.Thread
Partial Public Class frmTabViewer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The state fields are assigned before InitializeComponent, so they already hold these values
    ''' while the designer code creates the controls and sets their properties.
    ''' </summary>
    Public Sub New()
        MsgHandler = MessageClasses.MsgManager.CreateNewHandler()
        AllowTextFormat = True
        AllowFretboardUpdate = True
        BaseTabDelayMS = 500
        CommonPatches = New Integer() {1, 2, 3, 4, 25, 26, 2074, 27, 28, 29, 30, 33, 34, 35, 36, 37, 38, 39, 40, 106, 4122, 49, 50}
        CurFilePath = ""
        FileChanged = False
        LoadingFormFLAG = True
        Midi = New Instrument_midi_Class()
        PlayingTab = False
        FretBoard_TextParser = New TextParser_Class()
        CurrentTabLines = New List(Of TabLineInfoClass)()
        KeyDownType = KeyDownType_ENUM.Normal

        InitializeComponent()

        ' Captions are set only after InitializeComponent has created the controls; each key is
        ' the form name, control name and property, and the second argument holds the English
        ' caption.
        RichTextBox1.Text = MultiLNG_Class.GetCaption("frmTabViewer.RichTextBox1.Text", "", "", "", "", "")
        ToolStrip1.Text = MultiLNG_Class.GetCaption("frmTabViewer.ToolStrip1.Text", "ToolStrip1", "", "", "", "")
        btnNew.Text = MultiLNG_Class.GetCaption("frmTabViewer.btnNew.Text", "New", "", "", "", "")
        btnOpen.Text = MultiLNG_Class.GetCaption("frmTabViewer.btnOpen.Text", "Open...", "", "", "", "")
        btnSave.Text = MultiLNG_Class.GetCaption("frmTabViewer.btnSave.Text", "Save", "", "", "", "")
        btnCut.Text = MultiLNG_Class.GetCaption("frmTabViewer.btnCut.Text", "Cut", "", "", "", "")
        btnCopy.Text = MultiLNG_Class.GetCaption("frmTabViewer.btnCopy.Text", "Copy", "", "", "", "")
        btnPaste.Text = MultiLNG_Class.GetCaption("frmTabViewer.btnPaste.Text", "Paste", "", "", "", "")
        btnInsertTabBlock.Text = MultiLNG_Class.GetCaption("frmTabViewer.btnInsertTabBlock.Text", "Insert Tab Block", "", "", "", "")
        btnUndo.Text = MultiLNG_Class.GetCaption("frmTabViewer.btnUndo.Text", "Undo", "", "", "", "")
        btnRedo.Text = MultiLNG_Class.GetCaption("frmTabViewer.btnRedo.Text", "Redo", "", "", "", "")
        PlayButton.Text = MultiLNG_Class.GetCaption("frmTabViewer.PlayButton.Text", "Play", "", "", "", "")
        StopButton.Text = MultiLNG_Class.GetCaption("frmTabViewer.StopButton.Text", "Stop", "", "", "", "")
        JumpBackButton.Text = MultiLNG_Class.GetCaption("frmTabViewer.JumpBackButton.Text", "Jump to previous block", "", "", "", "")
        JumpAheadButton.Text = MultiLNG_Class.GetCaption("frmTabViewer.JumpAheadButton.Text", "Jump to next block", "", "", "", "")
        btnZoom.Text = MultiLNG_Class.GetCaption("frmTabViewer.btnZoom.Text", "Zoom", "", "", "", "")
        ZoomMnuItem1.Text = MultiLNG_Class.GetCaption("frmTabViewer.ZoomMnuItem1.Text", "75%", "", "", "", "")
        ZoomMnuItem2.Text = MultiLNG_Class.GetCaption("frmTabViewer.ZoomMnuItem2.Text", "100%", "", "", "", "")
        ZoomMnuItem3.Text = MultiLNG_Class.GetCaption("frmTabViewer.ZoomMnuItem3.Text", "125%", "", "", "", "")
        ZoomMnuItem4.Text = MultiLNG_Class.GetCaption("frmTabViewer.ZoomMnuItem4.Text", "150%", "", "", "", "")
        ZoomMnuItem5.Text = MultiLNG_Class.GetCaption("frmTabViewer.ZoomMnuItem5.Text", "200%", "", "", "", "")
        ToolStripLabel1.Text = MultiLNG_Class.GetCaption("frmTabViewer.ToolStripLabel1.Text", "Instrument:", "", "", "", "")
        btnInstrument.Text = MultiLNG_Class.GetCaption("frmTabViewer.btnInstrument.Text", "Guitar", "", "", "", "")
        ToolStripLabel2.Text = MultiLNG_Class.GetCaption("frmTabViewer.ToolStripLabel2.Text", "Tuning:", "", "", "", "")
        btnTuning.Text = MultiLNG_Class.GetCaption("frmTabViewer.btnTuning.Text", "Standard", "", "", "", "")
        Label2.Text = MultiLNG_Class.GetCaption("frmTabViewer.Label2.Text", "200 %", "", "", "", "")
        Label1.Text = MultiLNG_Class.GetCaption("frmTabViewer.Label1.Text", "Speed:", "", "", "", "")
        CheckBox1.Text = MultiLNG_Class.GetCaption("frmTabViewer.CheckBox1.Text", "View Fretboard", "", "", "", "")
        MenuStrip1.Text = MultiLNG_Class.GetCaption("frmTabViewer.MenuStrip1.Text", "MenuStrip1", "", "", "", "")
        FileToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.FileToolStripMenuItem.Text", "File", "", "", "", "")
        NewToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.NewToolStripMenuItem.Text", "New", "", "", "", "")
        OpenToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.OpenToolStripMenuItem.Text", "Open", "", "", "", "")
        SaveToolStripMenuItem1.Text = MultiLNG_Class.GetCaption("frmTabViewer.SaveToolStripMenuItem1.Text", "Save", "", "", "", "")
        SaveAsToolStripMenuItem1.Text = MultiLNG_Class.GetCaption("frmTabViewer.SaveAsToolStripMenuItem1.Text", "Save as...", "", "", "", "")
        ToolStripMenuItem8.Text = MultiLNG_Class.GetCaption("frmTabViewer.ToolStripMenuItem8.Text", "Print", "", "", "", "")
        ExitToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.ExitToolStripMenuItem.Text", "Exit", "", "", "", "")
        EditToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.EditToolStripMenuItem.Text", "Edit", "", "", "", "")
        UndoToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.UndoToolStripMenuItem.Text", "Undo", "", "", "", "")
        RedoToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.RedoToolStripMenuItem.Text", "Redo", "", "", "", "")
        CutToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.CutToolStripMenuItem.Text", "Cut", "", "", "", "")
        CopyToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.CopyToolStripMenuItem.Text", "Copy", "", "", "", "")
        PasteToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.PasteToolStripMenuItem.Text", "Paste", "", "", "", "")
        DeleteToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.DeleteToolStripMenuItem.Text", "Delete", "", "", "", "")
        SelectAllToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.SelectAllToolStripMenuItem.Text", "Select all", "", "", "", "")
        InsertTabBlockToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.InsertTabBlockToolStripMenuItem.Text", "Insert Tab block", "", "", "", "")
        FindReplaceToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.FindReplaceToolStripMenuItem.Text", "Find/Replace...", "", "", "", "")
        ViewToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.ViewToolStripMenuItem.Text", "View", "", "", "", "")
        ViewFretboardToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.ViewFretboardToolStripMenuItem.Text", "View fretboard", "", "", "", "")
        ZoomToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.ZoomToolStripMenuItem.Text", "Zoom", "", "", "", "")
        ' The View menu's zoom items reuse the toolbar zoom labels under their own keys.
        ZoomMnuItem21.Text = MultiLNG_Class.GetCaption("frmTabViewer.ZoomMnuItem21.Text", "75%", "", "", "", "")
        ZoomMnuItem22.Text = MultiLNG_Class.GetCaption("frmTabViewer.ZoomMnuItem22.Text", "100%", "", "", "", "")
        ZoomMnuItem23.Text = MultiLNG_Class.GetCaption("frmTabViewer.ZoomMnuItem23.Text", "125%", "", "", "", "")
        ZoomMnuItem24.Text = MultiLNG_Class.GetCaption("frmTabViewer.ZoomMnuItem24.Text", "150%", "", "", "", "")
        ZoomMnuItem25.Text = MultiLNG_Class.GetCaption("frmTabViewer.ZoomMnuItem25.Text", "200%", "", "", "", "")
        SettingsToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.SettingsToolStripMenuItem.Text", "Settings", "", "", "", "")
        InstrumentSoundToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.InstrumentSoundToolStripMenuItem.Text", "Instrument sound", "", "", "", "")
        InstrumentToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.InstrumentToolStripMenuItem.Text", "Instrument", "", "", "", "")
        TuningToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.TuningToolStripMenuItem.Text", "Tuning", "", "", "", "")
        HelpToolStripMenuItem.Text = MultiLNG_Class.GetCaption("frmTabViewer.HelpToolStripMenuItem.Text", "Help", "", "", "", "")
        Text = MultiLNG_Class.GetCaption("frmTabViewer.Text", "Tab Editor", "", "", "", "")
        ' Mono raises TextChanged for the empty caption of RichTextBox1, so the new text starts
        ' unchanged here.
        FileChanged = False
    End Sub

    ''' <summary>
    ''' Locates one tab line in two coordinate systems, RTFStartChar in the RTF text and StartChar
    ''' in the plain text, sharing one Length, so RTFEndChar and EndChar are both exclusive ends;
    ''' wString keeps the line's text.
    ''' </summary>
    Private Class TabLineInfoClass
        Public RTFStartChar As Integer
        Public StartChar As Integer
        Public Length As Integer

        Public Sub New()
        End Sub
        Public Sub New(ByVal wLine As String, ByVal RTFStartCharN As Integer, ByVal RTFEndCharN As Integer)
            Me.wString = wLine
            Me.RTFStartChar = RTFStartCharN
            ' The end position is exclusive: RTF positions 10 and 16 give Length 6 and RTFEndChar
            ' 16, while StartChar starts at 0 and EndChar at 6 until the caller sets StartChar.
            Me.Length = RTFEndCharN - RTFStartCharN
            Me.StartChar = 0
        End Sub
        Public wString As String
        Public ReadOnly Property RTFEndChar() As Integer
            Get
                Return Me.RTFStartChar + Me.Length
            End Get
        End Property
        Public ReadOnly Property EndChar() As Integer
            Get
                Return Me.StartChar + Me.Length
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A fixed-size history that keeps the newest Limit entries: after a push, slot Limit holds the
    ''' latest object and slot LowerBound the oldest one kept; slots below LowerBound are never
    ''' written by Push.
    ''' </summary>
    Private Class StackArrayClass
        Private StackLimit As Integer
        Public LowerBound As Integer = 1
        Private Stack() As Object

        Public Sub Push(ByVal obj As Object)
            Dim i As Integer
            ' Shifts every entry one slot toward LowerBound, dropping the one there, before
            ' storing obj in the top slot; with Limit 3, pushing a, b, c, d leaves slots 1 to 3
            ' holding b, c, d.
            For i = LowerBound To StackLimit - 1
                Stack(i) = Stack(i + 1)
            Next
            Stack(StackLimit) = obj
        End Sub
        Public Function Item(ByVal Index As Object) As Object
            ' Index is converted with CInt, and positions run from 0 to Limit; anything outside
            ' that range throws IndexOutOfRangeException.
            Return Stack(CInt(Index))
        End Function
        Public Property Limit() As Integer
            Get
                Return StackLimit
            End Get
            Set(ByVal value As Integer)
                StackLimit = value
                ' ReDim Preserve keeps existing entries up to the new upper bound, so shrinking
                ' drops the newest ones at the top.
                ReDim Preserve Stack(StackLimit)
            End Set
        End Property
        Public Sub New()
            Me.Limit = 10
        End Sub
        Public Sub New(ByVal StackLimit As Integer)
            Me.Limit = StackLimit
        End Sub

    End Class

    ''' <summary>
    ''' Counts occurrences of integer values in a table indexed 0 to 1000 and tracks the most
    ''' frequent one as values arrive; minValue and maxValue start at 1001 and 0, so the first value
    ''' added replaces at least one of them.
    ''' </summary>
    Private Class util_ValueCounter
        Public minValue As Integer = 1001
        Public maxValue As Integer = 0
        Private ValueArray(1000) As Int16
        Private MostUsedValue As Integer = 0

        Public Sub AddValue(ByVal value As Integer)
            If value < minValue Then minValue = value
            If value > maxValue Then maxValue = value
            ' Values above 1000 still update minValue and maxValue but are not counted.
            If value > UBound(ValueArray) Then Exit Sub 'overflow to large value

            ValueArray(value) += 1
            ' The comparison is strict, so on a tie the value that reached the count first stays
            ' the most used: adding 4, 7, 7, 4 keeps 7.
            If ValueArray(value) > ValueArray(MostUsedValue) Then MostUsedValue = value
        End Sub
        ''' <summary>
        ''' Returns ReturnValueIF1 when no value has been added twice, since the top count is then
        ''' at most 1; after adding 3, 5, 3 it returns 3, after 3, 5 it returns the argument.
        ''' </summary>
        Public Function ReturnMostUsedValue(ByVal ReturnValueIF1 As Integer)
            If ValueArray(MostUsedValue) <= 1 Then
                ReturnMostUsedValue = ReturnValueIF1
            Else
                ReturnMostUsedValue = MostUsedValue
            End If
        End Function


    End Class

    ''' <summary>
    ''' PlayBackStatusENUM, EndResultEnum1 and EndResultEnum2 share member names, but
    ''' StoppedJumpBack is 3 in EndResultEnum1 and 2 in the other two, so converting between them by
    ''' number rather than by name changes or loses that member.
    ''' </summary>
    Private Enum PlayBackStatusENUM
        Normal = 0
        Stopped = 1
        StoppedJumpBack = 2
        JumpNextTab = 4
        JumpPreviousTab = 5
    End Enum
    Private Enum EndResultEnum1
        Ended = 20
        Stopped = 1
        StoppedJumpBack = 3
        JumpNextTab = 4
        JumpPreviousTab = 5
    End Enum
    ''' <summary>
    ''' Adds NotFound, a value the other two enums do not define.
    ''' </summary>
    Private Enum EndResultEnum2
        Ended = 20
        Stopped = 1
        StoppedJumpBack = 2
        JumpNextTab = 4
        JumpPreviousTab = 5
        NotFound = 10

    End Enum
    Private Structure HighlightedChar_Struct
        Public CharN As Integer
        Public Length As Integer
    End Structure

    ''' <summary>
    ''' The constructor starts the form in Normal.
    ''' </summary>
    Private Enum KeyDownType_ENUM
        Normal = 0
        Delete = 1
        Enter = 2
    End Enum
End Class
