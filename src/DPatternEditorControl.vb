' Implements a drum-pattern editor as a Windows Forms user control. The grid is four beat columns,
' and each row is one MIDI percussion note listed in SoundList. Mouse clicks turn into
' HitEventClass objects in HitEventList, and Draw paints them into an off-screen buffer. Each
' paint also refills HitShapeCol, which later clicks use to find the event under the mouse. Every
' edit first pushes a full XML snapshot made by SaveToXML onto the undo stack, and undo or redo
' restores that XML through pvLoadFromXML. Playback serialises the same XML into a
' DPatternPlayerClass, which a background thread drives until wIsPlaying is cleared.
Imports System.IO
Imports System.Threading
Imports System.Xml

''' <summary>
''' Hosts the grid panel (evPanel), one button per sound row, a sound-replacement panel (sndPanel)
''' and the toolbar. State lives in the Collections and stacks below, keyed by Str() of note numbers
''' or event IDs.
''' </summary>
Public Class DPatternEditorControl
    Public Event CloseButton_CLICKED()
    ''' <summary>
    ''' Raised when playback starts; the handler fills wBPM by reference, and StartPlayback falls
    ''' back to 100 when it is left at 0.
    ''' </summary>
    Public Event GetProjectBPM(ByRef wBPM As Single)
    Public Event FileChanged_Event()
    Public Event FileSaved()
    ''' <summary>
    ''' Reports when an undo snapshot was pushed, or when an undo or redo was applied, so the host
    ''' can refresh its own undo buttons.
    ''' </summary>
    Public Event UndoModified(ByVal UndoType As UndoModified_Enum)
    Private Const PlayerMODE As PlayerMODE_Enum = PlayerMODE_Enum.UseThread


    ''' <summary>
    ''' Background thread that runs PlayThreadPROC while wIsPlaying is True; StartPlayback creates
    ''' it and STOP_Click joins it.
    ''' </summary>
    Private wThread As System.Threading.Thread
    Private ThreadLock As New Object


    ''' <summary>
    ''' Indexed by the EditModeEnum value: 0 is the add cursor, 1 the erase cursor and 2 the default
    ''' cursor, set in DPatternEditorControl_Load.
    ''' </summary>
    Private Cursors(5) As Cursor


    Public Midi As Midi_Class
    Public wClock As New ClockClass
    Private Player As DPatternPlayerClass
    Private wIsPlaying As Boolean
    ''' <summary>
    ''' X pixel of the playback position bar inside evPanel; -100 keeps it off-screen while stopped.
    ''' </summary>
    Private PosBarX As Integer = -100
    Private controlInitialized As Boolean
    ''' <summary>
    ''' Slider value from the last Scroll, kept so a right-click in Edit mode can copy that volume
    ''' onto the event it selects.
    ''' </summary>
    Private PrevTrackBar1_Volume As Integer

    ''' <summary>
    ''' The context allocates grafx, the off-screen surface that Draw paints and evPanel_Paint
    ''' copies to the screen; it is rebuilt on every resize.
    ''' </summary>
    Private context As BufferedGraphicsContext
    Private grafx As BufferedGraphics


    Private CurMode As EditModeEnum = EditModeEnum.Add

    ''' <summary>
    ''' SoundList holds MIDI note numbers in display order, top row first, keyed by Str(note);
    ''' HitEventList holds HitEventClass keyed by Str(ID); HitShapeCol holds the rectangles of the
    ''' last full paint for hit testing.
    ''' </summary>
    Private SoundList As New Collection
    Private HitEventList As New Collection
    Private SoundButtonsCol As New Collection
    Private HitShapeCol As New Collection
    ''' <summary>
    ''' When True, Draw only paints the position bar and clears the flag, skipping the full grid
    ''' redraw.
    ''' </summary>
    Private EvPanelBlitRedraw As Boolean


    ''' <summary>
    ''' ID of the highlighted event whose volume the slider edits; -1 means none.
    ''' </summary>
    Private SelectedHitEventID As Integer = -1

    ''' <summary>
    ''' Next ID to give a new event; pvLoadFromXML sets it to the number of loaded events so new IDs
    ''' follow the loaded ones.
    ''' </summary>
    Private IDCounter As Integer

    ''' <summary>
    ''' CurBeatDivision is how many grid cells split a beat (set from the division menu Tag);
    ''' BeatsPerBar is how many of the four drawn beats are playable.
    ''' </summary>
    Private CurBeatDivision As Integer = 2
    Private BeatsPerBar As Integer = 4
    ''' <summary>
    ''' Names for General MIDI percussion notes, where index 0 is note MidiSoundList_StartI (35); a
    ''' note n is shown as MidiSoundList(n - 35).
    ''' </summary>
    Private MidiSoundList() As String
    Private MidiSoundList_StartI As Integer = 35
    ''' <summary>
    ''' Maps a row of ListBox1 in the sound-change panel to the MIDI note it offers.
    ''' </summary>
    Private listbox1_sndArray(127) As Integer
    ''' <summary>
    ''' Note of the sound button whose context menu was opened last; the Move, Delete and Change
    ''' Sound items act on it.
    ''' </summary>
    Private ContextMenuwSoundN As Integer
    ''' <summary>
    ''' Indexed by MIDI note: the row's top Y inside evPanel, or -10 when that note has no row.
    ''' UpdateSoundButtons rebuilds it, and drawing and hit testing read it.
    ''' </summary>
    Private SoundMaptoY(128) As Integer

    Public wAllowSave As Boolean = True
    Public wAllowEdit As Boolean = True
    Public wAllowPlayBack As Boolean = True


#Region "File Properties"
    Public SavePath As String
    Public wDefaultName As String
    Public FileExtension As String
    Private wFileChanged As Boolean


#End Region
    ''' <summary>
    ''' Stacks of UndoClass snapshots; a new edit clears RedoCol, and undo or redo moves a snapshot
    ''' of the current state to the other stack.
    ''' </summary>
    Private UndoCol As New Stack
    Private RedoCol As New Stack

    ''' <summary>
    ''' Win32 imports; LoadCursorFromFile gives a native cursor handle that
    ''' DPatternEditorControl_Load puts into the Cursor objects.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="DestroyCursor")> _
    Private Shared Function DestroyCursor(ByVal hCursor As IntPtr) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="LoadCursorFromFile")> _
    Private Shared Function LoadCursorFromFile(ByVal lpFileName As String) As IntPtr
    End Function


    Public Enum UndoModified_Enum
        Undo
        Redo
        UndoSnapshotAdded
    End Enum

    Private Enum PlayerMODE_Enum
        Local
        UseThread
    End Enum

    Private Enum EditModeEnum
        Add
        Delete
        Edit
    End Enum


    ''' <summary>
    ''' One undo step: the whole pattern as XML taken before the change. UndoType and EventID are
    ''' only used to merge repeated volume or length changes.
    ''' </summary>
    Private Class UndoClass
        Public Enum UndoType_Enum
            AddEvent
            DeleteEvent
            ChangeEventVolume
            ChangeSoundOrder
            DeleteSound
            ChangeBeatsPerBar
            ChangeSound
        End Enum

        Public UndoType As UndoType_Enum
        Public EventID As Integer
        Public XMLString As String
    End Class


    ''' <summary>
    ''' Sets every visible caption through MultiLNG_Class.GetCaption, keyed by control and property
    ''' name. The mode items get their shortcut digit appended, matching the keys handled in
    ''' DPatternEditorControl_KeyDown.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Label1.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.Label1.Text", "Volume:", "", "", "", "")
        ToolTip1.SetToolTip(TrackBar1, MultiLNG_Class.GetCaption("DPatternEditorControl.ToolTip1.Me.TrackBar1", "Volume", "", "", "", ""))
        ToolStrip1.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.ToolStrip1.Text", "ToolStrip1", "", "", "", "")
        ToolStripSplitButton4.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.ToolStripSplitButton4.Text", "Save", "", "", "", "")
        mnuSave.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.mnuSave.Text", "Save """"", "", "", "", "")
        mnuSaveAs.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.mnuSaveAs.Text", "Save as...", "", "", "", "")
        ToolStripSplitButton1.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.ToolStripSplitButton1.Text", "Mode", "", "", "", "")
        AddToolStripMenuItem.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.AddToolStripMenuItem.Text", "Add", "", "", "", "") & " (1)"
        EditToolStripMenuItem.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.EditToolStripMenuItem.Text", "Edit", "", "", "", "") & " (2)"
        DeleteToolStripMenuItem.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.DeleteToolStripMenuItem.Text", "Delete", "", "", "", "") & " (3)"
        ToolStripSplitButton2.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.ToolStripSplitButton2.Text", "1/4", "", "", "", "")
        DivMenuItem2.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.DivMenuItem2.Text", "1/2", "", "", "", "")
        DivMenuItem3.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.DivMenuItem3.Text", "1/3", "", "", "", "")
        DivMenuItem4.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.DivMenuItem4.Text", "1/4", "", "", "", "")
        DivMenuItem5.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.DivMenuItem5.Text", "1/6", "", "", "", "")
        DivMenuItem7.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.DivMenuItem7.Text", "1/8", "", "", "", "")
        DivMenuItem8.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.DivMenuItem8.Text", "1/12", "", "", "", "")
        ToolStripUNDO.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.ToolStripUNDO.Text", "Undo", "", "", "", "")
        ToolStripREDO.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.ToolStripREDO.Text", "Redo", "", "", "", "")
        ToolStripPLAY.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.ToolStripPLAY.Text", "Play", "", "", "", "")
        ToolStripSTOP.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.ToolStripSTOP.Text", "Stop", "", "", "", "")
        ToolStripLabel1.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.ToolStripLabel1.Text", "TS:", "", "", "", "")
        ToolStripSplitButton3.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.ToolStripSplitButton3.Text", "4/4", "", "", "", "")
        MnuLength2.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.MnuLength2.Text", "2/4", "", "", "", "")
        MnuLength3.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.MnuLength3.Text", "3/4", "", "", "", "")
        MnuLength4.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.MnuLength4.Text", "4/4", "", "", "", "")
        Button1.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.Button1.Text", "Button1", "", "", "", "")
        BtnClose.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.BtnClose.Text", "X", "", "", "", "")
        ToolTip1.SetToolTip(BtnClose, MultiLNG_Class.GetCaption("DPatternEditorControl.ToolTip1.Me.BtnClose", "Close", "", "", "", ""))
        ContextMenuStrip1.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.ContextMenuStrip1.Text", "Texto", "", "", "", "")
        MnuSound5.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.MnuSound5.Text", "Title", "", "", "", "")
        MnuSound1.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.MnuSound1.Text", "Change Sound...", "", "", "", "")
        MnuSound2.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.MnuSound2.Text", "Move Up", "", "", "", "")
        MnuSound3.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.MnuSound3.Text", "Move Down", "", "", "", "")
        MnuSound4.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.MnuSound4.Text", "Delete", "", "", "", "")
        btnCancelSndChange.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.btnCancelSndChange.Text", "Cancel", "", "", "", "")
        btnSetSound.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.btnSetSound.Text", "Set", "", "", "", "")
        btnTestNewSound.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.btnTestNewSound.Text", "Test", "", "", "", "")
        btnPlayCurSound.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.btnPlayCurSound.Text", "Snare (Play)", "", "", "", "")
        Label3.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.Label3.Text", "Current sound:", "", "", "", "")
        Label2.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.Label2.Text", "New sound:", "", "", "", "")
        Label4.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.Label4.Text", "80%", "", "", "", "")
        ToolStripLabel1.ToolTipText = MultiLNG_Class.GetCaption("DPatternEditorControl.ToolStripLabel1.ToolTipText", "Time signature", "", "", "", "")
        ToolStripSplitButton2.ToolTipText = MultiLNG_Class.GetCaption("DPatternEditorControl.ToolStripSplitButton2.ToolTipText", "Division", "", "", "", "")
    End Sub


    Public ReadOnly Property UndoAvailable() As Boolean
        Get
            Return IIf(UndoCol.Count > 0, True, False)
        End Get
    End Property

    Public ReadOnly Property RedoAvailable() As Boolean
        Get
            Return IIf(RedoCol.Count > 0, True, False)
        End Get
    End Property

    Public Sub AddEvent(ByVal SoundN As Integer, ByVal HitTime As Double, ByVal UsePreviousVolume As Boolean)
        Dim wEvent As HitEventClass = GetEvent(SoundN, HitTime)


    End Sub

    Public Sub DeleteEvent(ByVal SoundN As Integer, ByVal HitTime As Double)
        Dim wEvent As HitEventClass = GetEvent(SoundN, HitTime)

    End Sub

    Public Sub SelectEvent(ByVal SoundN As Integer, ByVal HitTime As Double)
        Dim wEvent As HitEventClass = GetEvent(SoundN, HitTime)
    End Sub

    ''' <summary>
    ''' Linear search for the event with this exact SoundN and MidiBeatN; the Double is compared
    ''' with =, so HitTime must match the stored beat exactly. Returns Nothing when no event
    ''' matches.
    ''' </summary>
    Private Function GetEvent(ByVal SoundN As Integer, ByVal HitTime As Double) As HitEventClass
        For Each wEvent As HitEventClass In HitEventList
            If wEvent.SoundN = SoundN AndAlso wEvent.MidiBeatN = HitTime Then
                Return wEvent
            End If
        Next


        'event not found

        Return Nothing
    End Function

#Region "Public Methods/Props"

    ''' <summary>
    ''' Resets to an empty pattern with the default seven-row kit, clears both undo stacks and the
    ''' dirty flag, and rebuilds the sound buttons.
    ''' </summary>
    Public Sub CreateNewFile()
        SelectedHitEventID = -1
        IDCounter = 0
        HitEventList.Clear()
        SoundList.Clear()
        ' Default rows, top to bottom: Ride Cymbal 1, Pedal Hi-Hat, Closed Hi-hat, Acoustic Snare,
        ' Acoustic Kick, High Floor Tom and Low Floor Tom in the MidiSoundList names. Str() adds a
        ' leading space, so the keys are " 51", " 44" and so on.
        SoundList.Add(51, Str(51))
        SoundList.Add(44, Str(44))
        SoundList.Add(42, Str(42))
        SoundList.Add(38, Str(38))
        SoundList.Add(35, Str(35))
        SoundList.Add(43, Str(43))
        SoundList.Add(41, Str(41))
        RedoCol.Clear()
        UndoCol.Clear()
        wFileChanged = False
        ' Clearing the name also makes the next Save go through Save As, because mnuSave_Click
        ' checks for an empty DefaultName.
        DefaultName = ""
        UpdateSoundButtons()
        Refresh()

    End Sub

    Public Property BPM() As Single
        Get
            Return wClock.BPM
        End Get
        Set(ByVal value As Single)
            wClock.BPM = value
        End Set
    End Property

    Public ReadOnly Property FileChanged() As Boolean
        Get
            Return wFileChanged
        End Get
    End Property

    Public Property DefaultName() As String
        Get
            Return wDefaultName
        End Get
        Set(ByVal value As String)
            wDefaultName = value
            ' Keeps the Save menu caption in step with the current file name, for example Save
            ' "Rock1".
            mnuSave.Text = MultiLNG_Class.GetCaption("DPatternEditorControl.Message4", "Save """) & value & """"
        End Set
    End Property


    Public Property CloseButtonVisible() As Boolean
        Get
            Return BtnClose.Visible
        End Get
        Set(ByVal value As Boolean)
            BtnClose.Visible = value
        End Set
    End Property

    Public Property SliderBackcolor() As Color
        Get
            Return TrackBar1.BackColor
        End Get
        Set(ByVal value As Color)
            TrackBar1.BackColor = value
        End Set
    End Property

    Public Property AllowSave() As Boolean
        Get
            Return wAllowSave
        End Get
        Set(ByVal Value As Boolean)
            wAllowSave = Value
        End Set
    End Property

    Public Property AllowEdit() As Boolean
        Get
            Return wAllowEdit
        End Get
        Set(ByVal Value As Boolean)
            wAllowEdit = Value
        End Set
    End Property

    Public Property AllowPlayback() As Boolean
        Get
            Return wAllowPlayBack
        End Get
        Set(ByVal Value As Boolean)
            wAllowPlayBack = Value
        End Set
    End Property

    Public ReadOnly Property isPlaying() As Boolean
        Get
            Return wIsPlaying
        End Get
    End Property


#End Region

#Region "Load/Save"

    ''' <summary>
    ''' Writes the pattern's children into an element the caller has already opened (DrumPattern in
    ''' GetXMLString and SaveToFile); the caller also closes it.
    ''' </summary>
    Public Function SaveToXML(ByVal xml As XmlTextWriter) As Boolean

        ' BeatsPerBar is written before the events so pvLoadFromXML has the bar length when it
        ' filters and shifts them.
        xml.WriteElementString("BeatsPerBar", Str(BeatsPerBar))

        Dim i As Integer

        Dim SoundListStr As String = ""
        Dim wSound As Integer


        ' Builds the row order as a semicolon list. Str() keeps a leading space, so three sounds
        ' give " 51; 44; 42" after the trailing ";" is cut below.
        For Each wSound In SoundList
            SoundListStr = SoundListStr & Str(wSound) & ";"

        Next


        If Microsoft.VisualBasic.Right(SoundListStr, 1) = ";" Then
            SoundListStr = Microsoft.VisualBasic.Left(SoundListStr, Len(SoundListStr) - 1)
        End If


        xml.WriteElementString("Soundlist", SoundListStr)

        i = 0

        ' Events are written in HitEventList order, and each gets an Item attribute with its
        ' running index starting at 0.
        For Each wEvent As HitEventClass In HitEventList
            xml.WriteStartElement("HitEvent")
            xml.WriteAttributeString("Item", i)
            wEvent.SaveToXML(xml)
            xml.WriteEndElement() 'hitevent
            i += 1

        Next


        Return True

    End Function

    ''' <summary>
    ''' Loads a DrumPattern from an XML string. Undo restores call it with ClearUndo False, so the
    ''' undo stacks survive; ClearUndo True treats the string as a newly opened file. SubBeatN
    ''' rotates the events, see pvLoadFromXML.
    ''' </summary>
    Public Function LoadFromXMLString(ByVal XMLString As String, Optional ByVal ClearUndo As Boolean = False, Optional ByVal Filename As String = "", Optional ByVal SubBeatN As Double = 0) As Boolean

        Dim xmlin As New StringReader(XMLString)

        Dim xmlreader As New XmlTextReader(xmlin)
        ' No resolver is set, so the reader does not fetch external resources named in the XML.
        xmlreader.XmlResolver = Nothing


        Try
            ' Skips forward to the DrumPattern start tag; if the tag never appears, EOF ends the
            ' loop and pvLoadFromXML then finds no Soundlist and returns False.
            Do Until xmlreader.IsStartElement("DrumPattern") = True Or xmlreader.EOF = True
                xmlreader.Read()
            Loop

        Catch ex As Exception
            MsgBox("Error: DrumPattern element not found")
            Return False
        End Try

        If pvLoadFromXML(xmlreader, "DrumPattern", SubBeatN) = False Then
            MsgBox(MultiLNG_Class.GetCaption("DPatternEditorControl.Message12", "Error loading pattern"))
            Return False
        End If

        ' Only a real file load resets history, the dirty flag and the name; the reader is closed
        ' only on this path.
        If ClearUndo = True Then
            UndoCol.Clear()
            RedoCol.Clear()

            xmlreader.Close()
            wFileChanged = False
            DefaultName = Filename
        End If


        Return True

    End Function

    ''' <summary>
    ''' Reads elements until the end tag named EndElementString, building new lists, and swaps them
    ''' into the live state only once a Soundlist has been read. Events are given IDs 0, 1, 2 and so
    ''' on in read order.
    ''' </summary>
    Private Function pvLoadFromXML(ByVal xml As XmlTextReader, ByVal EndElementString As String, ByVal SubBeatN As Double) As Boolean

        Dim i As Integer = 0


        Dim wSoundCol As Collection = Nothing
        Dim wHitEventList As Collection
        ' Marks which MIDI notes (0 to 127) appear in the Soundlist, so events for sounds without
        ' a row can be dropped.
        Dim wSoundListIncludeList(127) As Boolean

        wHitEventList = New Collection
        ' Used when the XML has no BeatsPerBar element.
        BeatsPerBar = 4

        Do While xml.Read() = True

            If xml.NodeType = XmlNodeType.Element Then

                Select Case LCase(xml.Name)
                    Case LCase("BeatsPerBar")
                        BeatsPerBar = CInt(xml.ReadString)
                        ' Keeps the rotation offset inside one bar; for example, SubBeatN 5 with
                        ' BeatsPerBar 4 becomes 1.
                        SubBeatN = SubBeatN Mod BeatsPerBar
                    Case LCase("Soundlist")
                        ' A note listed twice makes Collection.Add throw, because the key
                        ' Str(note) would already exist.
                        Dim wArray() As String = Split(xml.ReadString(), ";")
                        wSoundCol = New Collection

                        For Each S As String In wArray
                            Dim wSound As Integer
                            wSound = CInt(S)
                            wSoundCol.Add(wSound, Str(wSound))
                            wSoundListIncludeList(wSound) = True

                        Next

                    Case LCase("HitEvent")
                        Dim wHitEvent As HitEventClass
                        wHitEvent = New HitEventClass(i, xml, "HitEvent")
                        ' Events at or past the bar length are discarded and do not use up an ID.
                        If wHitEvent.MidiBeatN < BeatsPerBar Then
                            Dim wBeatDelta As Double
                            If SubBeatN > 0 Then
                                wBeatDelta = wHitEvent.MidiBeatN - SubBeatN
                                ' Wraps events that fall before the offset to the end of the bar.
                                ' With BeatsPerBar 4 and SubBeatN 1, an event at beat 0.5 gives
                                ' -0.5, which becomes 3.5.
                                If wBeatDelta < 0 Then wBeatDelta = BeatsPerBar + wBeatDelta
                                wHitEvent.SetBeatN(wBeatDelta)
                            End If

                            wHitEventList.Add(wHitEvent, Str(i))
                            i += 1
                        End If

                End Select

            ElseIf xml.NodeType = XmlNodeType.EndElement Then
                If LCase(xml.Name) = LCase(EndElementString) Then
                    Exit Do
                End If
            End If
        Loop


        ' By this point BeatsPerBar may already hold the new value, but SoundList, HitEventList
        ' and the selection are left unchanged.
        If wSoundCol Is Nothing Then
            'nothing was loaded

            Return False
        End If


        SelectedHitEventID = -1


        ' The Soundlist collection is adopted as is, so its order becomes the new row order.
        SoundList = wSoundCol


        HitEventList.Clear()


        ' Only events whose sound has a row are kept; they are re-keyed by Str(ID) in the live
        ' list.
        For Each wEvent As HitEventClass In wHitEventList


            If wSoundListIncludeList(wEvent.SoundN) = True Then
                HitEventList.Add(wEvent, Str(wEvent.ID))
            End If
        Next

        IDCounter = i


        UpdateSoundButtons()

        evPanel.Refresh()

        Return True

    End Function

#End Region
#Region "Draw"

    ''' <summary>
    ''' Rebuilds the row buttons and SoundMaptoY from SoundList, unless the existing buttons already
    ''' show the same notes in the same order.
    ''' </summary>
    Private Sub UpdateSoundButtons()
        Dim DrawYlen As Integer
        Dim Refreshbuttons As Boolean = True
        Dim CurTop As Integer

        Try

            'if the current soundbuttons match the SoundList
            'then dont reload the soundlist

            If SoundList IsNot Nothing Then
                If SoundButtonsCol IsNot Nothing Then
                    Refreshbuttons = True
                    ' Button Tags hold the note numbers. The loop leaves i at Count + 1 only if
                    ' every position matched; Collection indexing starts at 1.
                    If SoundList.Count = SoundButtonsCol.Count Then
                        Dim i As Integer = 1
                        For Each Sbut As Button In SoundButtonsCol
                            If CInt(Sbut.Tag) <> DirectCast(SoundList(i), Integer) Then
                                Exit For
                            End If
                            i += 1

                        Next

                        ' A mismatch exits early with a smaller i, which forces the rebuild.
                        If i = SoundButtonsCol.Count + 1 Then
                            Refreshbuttons = False
                        End If
                    End If
                End If

            End If
        Catch ex As Exception

            Beep()
            Refreshbuttons = True

        End Try

        If Refreshbuttons = False Then Exit Sub

        ' The old buttons are removed from Controls before the new set is created; their Click
        ' handlers stay attached to the discarded buttons.
        For Each PrevBut As Button In SoundButtonsCol
            Controls.Remove(PrevBut)
        Next
        SoundButtonsCol.Clear()

        ' Rows not rebuilt below keep -10, which Draw, DrawEvent and util_GetSoundN_FromY treat as
        ' "no row".
        For i As Integer = 0 To SoundMaptoY.GetUpperBound(0)
            SoundMaptoY(i) = -10
        Next

        ' With no sounds there are no rows; this also avoids dividing by zero below.
        If SoundList.Count = 0 Then Exit Sub

        CurTop = evPanel.Top


        ' Row height is the panel height split evenly and capped at MaxSoundButtonHeight. A
        ' 200-pixel panel with 7 sounds gives 28.57, which rounds to 29; a 400-pixel panel gives
        ' 57, which is capped to 40.
        DrawYlen = evPanel.Height / SoundList.Count
        If DrawYlen > MaxSoundButtonHeight Then DrawYlen = MaxSoundButtonHeight

        For Each wSoundN As Integer In SoundList
            Dim wButton As New Button

            ' Rows are stacked from the panel's top edge, and the map stores the offset relative
            ' to evPanel, so the first row is at 0.
            SoundMaptoY(wSoundN) = CurTop - evPanel.Top
            wButton.SetBounds(0, CurTop, evPanel.Left - 4, DrawYlen - 1)
            ' The note must lie in 35 to 81 to index MidiSoundList.
            wButton.Text = MidiSoundList(wSoundN - MidiSoundList_StartI)
            wButton.Tag = wSoundN
            wButton.ContextMenuStrip = Me.ContextMenuStrip1
            Controls.Add(wButton)
            SoundButtonsCol.Add(wButton)
            ' Clicking a row button plays its note; right-clicking opens ContextMenuStrip1, whose
            ' Opening handler reads this Tag.
            AddHandler wButton.Click, AddressOf BtnSound_Click
            ToolTip1.SetToolTip(wButton, MultiLNG_Class.GetCaption("DPatternEditorControl.Message18", "Right-click for more options"))

            CurTop += DrawYlen
        Next

    End Sub


    Private Const MaxSoundButtonHeight As Integer = 40
    ''' <summary>
    ''' The grid is always drawn as four beats wide; a shorter bar only shades the unused beats.
    ''' </summary>
    Private Const TotalBeats As Integer = 4

    Private Const MinimunSounds As Integer = 2

    Private Const PosBarWidth As Integer = 4

    ''' <summary>
    ''' Paints the whole grid into the given Graphics (the off-screen buffer). It also rebuilds
    ''' HitShapeCol from the events it draws, so hit testing always uses the rectangles of the last
    ''' full paint.
    ''' </summary>
    Private Sub Draw(ByVal e As Graphics)

        ' Shortcut path that paints only the position bar over the existing image.
        If EvPanelBlitRedraw = True Then
            e.FillRectangle(Brushes.Blue, PosBarX, 0, PosBarWidth, evPanel.ClientRectangle.Height)
            EvPanelBlitRedraw = False
            Exit Sub
        End If

        Dim i As Integer
        Dim BeatSize As Double
        Dim DivSize As Double
        Dim curPosX As Single


        e.SmoothingMode = Drawing2D.SmoothingMode.None

        e.FillRectangle(Brushes.LightGray, 0, 0, evPanel.Width, evPanel.Height)

        e.DrawRectangle(Pens.Gray, 0, 0, evPanel.Width - 1, evPanel.Height - 1)

        ' One horizontal line at the top of every displayed row.
        For i = 0 To SoundMaptoY.GetUpperBound(0)
            If SoundMaptoY(i) >= 0 Then
                e.DrawLine(Pens.DarkGray, 0, SoundMaptoY(i), evPanel.Width, SoundMaptoY(i))
            End If
        Next


        ' On a 400-pixel panel with division 4, a beat is 100 pixels and a cell 25 pixels.
        BeatSize = evPanel.Width / TotalBeats
        DivSize = BeatSize / CurBeatDivision


        For i = 0 To TotalBeats

            curPosX = CInt(BeatSize * i)

            e.DrawLine(Pens.Blue, curPosX, 0, curPosX, evPanel.Height)

            ' The inner loop runs through div = CurBeatDivision, so its last line falls on the
            ' next beat line, which is drawn again in blue on the following pass.
            For div As Integer = 1 To CurBeatDivision

                e.DrawLine(Pens.DarkGray, CSng(curPosX + div * DivSize), 0, CSng(curPosX + div * DivSize), evPanel.Height)
            Next
        Next

        'draw posbar


        e.FillRectangle(Brushes.Blue, PosBarX, 0, PosBarWidth, evPanel.ClientRectangle.Height)


        'draw hit events
        HitShapeCol.Clear()
        ' Events are drawn with anti-aliasing and after the position bar, so they appear above it.
        e.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        For Each wEvent As HitEventClass In HitEventList
            DrawEvent(e, wEvent.ID, False)
        Next

        ' Shades the beats past the bar length; with a 400-pixel panel and 3 beats per bar, the
        ' area from x = 300 to 400 gets a translucent blue-grey overlay.
        If BeatsPerBar <> 4 Then
            Dim BeatsWidth As Integer = BeatSize * BeatsPerBar

            Dim wRect = New Rectangle(BeatsWidth, 0, evPanel.ClientRectangle.Width - BeatsWidth, evPanel.ClientRectangle.Height)
            Dim GrBrush As New Drawing2D.LinearGradientBrush(wRect, Color.FromArgb(130, 50, 50, 90), Color.FromArgb(130, 100, 100, 140), Drawing2D.LinearGradientMode.Vertical)
            e.FillRectangle(GrBrush, wRect)

        End If

    End Sub


    ''' <summary>
    ''' Rectangle and ID of one drawn event, used by evPanel_MouseUp to find the event under the
    ''' mouse.
    ''' </summary>
    Private Class HitEventShape
        Public rect As Rectangle
        Public ID As Integer

        Public Sub New()

        End Sub

        Public Sub New(ByVal ID As Integer, ByVal wRect As Rectangle)
            rect = wRect
            Me.ID = ID
        End Sub
    End Class


    ''' <summary>
    ''' Finds the event with EventID and either paints it (filling HitShapeCol) or, when Invalidate
    ''' is True, only marks its area for repaint; in that case e is not used and may be Nothing.
    ''' </summary>
    Private Sub DrawEvent(ByVal e As Graphics, ByVal EventID As Integer, ByVal Invalidate As Boolean)
        'Draw single event

        Dim BeatSize As Double
        BeatSize = evPanel.Width / TotalBeats

        Dim DrawYlen As Integer

        DrawYlen = evPanel.Height / SoundList.Count
        If DrawYlen > MaxSoundButtonHeight Then DrawYlen = MaxSoundButtonHeight


        Dim DrawXLen As Integer
        ' Each event is a fifth of a beat wide, so 20 pixels when a beat is 100.
        DrawXLen = BeatSize / 5

        For Each wEvent As HitEventClass In HitEventList
            If wEvent.ID = EventID Then

                ' An event whose sound has no row (for example, after the sound was deleted) is
                ' neither drawn nor made clickable.
                If SoundMaptoY(wEvent.SoundN) < 0 Then
                    Exit For
                End If

                Dim Y As Integer

                Y = SoundMaptoY(wEvent.SoundN)


                ' X = BeatN × BeatSize + (BeatSize / DivFactor) × DivN. With BeatSize 100, BeatN
                ' 1, DivFactor 4 and DivN 2, the event is drawn at 100 + 25 × 2 = 150.
                Dim PosX As Integer = wEvent.BeatN * BeatSize + (BeatSize / wEvent.DivFactor) * wEvent.DivN
                Dim wRect As New Rectangle(PosX, Y, DrawXLen, DrawYlen)



                ' Shifted one pixel so the invalidated area covers the outline that DrawEllipse
                ' draws just past the rectangle.
                If Invalidate = True Then
                    wRect.X = wRect.X + 1
                    wRect.Y = wRect.Y + 1
                    Me.evPanel.Invalidate(wRect)
                Else


                    Dim GrBrush As Brush

                    ' The selected event gets a pale yellow gradient; the others get orange-red.
                    If wEvent.ID <> SelectedHitEventID Then

                        GrBrush = New Drawing2D.LinearGradientBrush(wRect, Color.FromArgb(255, 200, 20, 0), Color.FromArgb(255, 230, 100, 0), Drawing2D.LinearGradientMode.Vertical)
                    Else
                        GrBrush = New Drawing2D.LinearGradientBrush(wRect, Color.FromArgb(255, 200, 190, 100), Color.FromArgb(255, 250, 250, 200), Drawing2D.LinearGradientMode.Vertical)

                    End If


                    e.FillEllipse(GrBrush, wRect)
                    e.DrawEllipse(Pens.Red, wRect)

                    HitShapeCol.Add(New HitEventShape(wEvent.ID, wRect))
                End If

                Exit Sub
            End If
        Next

    End Sub
    ''' <summary>
    ''' Fills the names for General MIDI percussion notes 35 to 81, 47 entries. Some are localized
    ''' through GetCaption, and the rest stay in English.
    ''' </summary>
    Private Sub Load_MidiSoundList()
        ReDim MidiSoundList(46)

        MidiSoundList(0) = MultiLNG_Class.GetCaption("DPatternEditorControl.Message19", "Acoustic Kick")
        MidiSoundList(1) = MultiLNG_Class.GetCaption("DPatternEditorControl.Message20", "Kick")
        MidiSoundList(2) = "Side Stick"
        MidiSoundList(3) = MultiLNG_Class.GetCaption("DPatternEditorControl.Message22", "Acoustic Snare")
        MidiSoundList(4) = MultiLNG_Class.GetCaption("DPatternEditorControl.Message23", "Hand Clap")
        MidiSoundList(5) = MultiLNG_Class.GetCaption("DPatternEditorControl.Message24", "Acoustic Snare")
        MidiSoundList(6) = "Low Floor Tom"
        MidiSoundList(7) = MultiLNG_Class.GetCaption("DPatternEditorControl.Message26", "Closed Hi-hat")
        MidiSoundList(8) = "High Floor Tom"
        MidiSoundList(9) = MultiLNG_Class.GetCaption("DPatternEditorControl.Message28", "Pedal Hi-Hat")
        MidiSoundList(10) = "Low Tom"
        MidiSoundList(11) = MultiLNG_Class.GetCaption("DPatternEditorControl.Message30", "Open Hi-hat")
        MidiSoundList(12) = "Low-Mid Tom"
        MidiSoundList(13) = "Hi-Mid Tom"
        MidiSoundList(14) = "Crash Cymbal 1"
        MidiSoundList(15) = "High Tom"
        MidiSoundList(16) = "Ride Cymbal 1"
        MidiSoundList(17) = "Chinese Cymbal"
        MidiSoundList(18) = "Ride Bell"
        MidiSoundList(19) = "Tambourine"
        MidiSoundList(20) = "Splash Crash"
        MidiSoundList(21) = "Cowbell"
        MidiSoundList(22) = "Crash Cymbal 2"
        MidiSoundList(23) = "Vibraslap"
        MidiSoundList(24) = "Ride Cymbal 2"
        MidiSoundList(25) = "Hi Bongo"
        MidiSoundList(26) = "Low Bongo"
        MidiSoundList(27) = "Mute Hi Conga"
        MidiSoundList(28) = "Open Hi Conga"
        MidiSoundList(29) = "Low Conga"
        MidiSoundList(30) = "High Timbale"
        MidiSoundList(31) = "Low Timabale"
        MidiSoundList(32) = "High Agogo"
        MidiSoundList(33) = "Low Agogo"
        MidiSoundList(34) = "Cabasa"
        MidiSoundList(35) = "Maracas"
        MidiSoundList(36) = "Short Whistle"
        MidiSoundList(37) = "Long Whistle"
        MidiSoundList(38) = "Short Guiro"
        MidiSoundList(39) = "Long Guiro"
        MidiSoundList(40) = "Claves"
        MidiSoundList(41) = "Hi Wood Block"
        MidiSoundList(42) = "Low Wood Block"
        MidiSoundList(43) = "Mute Cuica"
        MidiSoundList(44) = "Open Cuica"
        MidiSoundList(45) = "Mute Triangle"
        MidiSoundList(46) = "Open Triangle"
    End Sub

#End Region

#Region "Management"

    ''' <summary>
    ''' Keys 1, 2 and 3 switch to Add, Edit and Delete mode, matching the digits shown in the mode
    ''' menu captions; the shared handler then updates the cursor and checkmarks.
    ''' </summary>
    Public Sub DPatternEditorControl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode

            Case Keys.D1
                CurMode = EditModeEnum.Add

                ToolStripSplitButton1_ButtonClick(Nothing, Nothing)
            Case Keys.D2
                CurMode = EditModeEnum.Edit

                ToolStripSplitButton1_ButtonClick(Nothing, Nothing)
            Case Keys.D3
                CurMode = EditModeEnum.Delete
                ToolStripSplitButton1_ButtonClick(Nothing, Nothing)

        End Select

    End Sub

    ''' <summary>
    ''' Loads the add and erase cursors from the images folder, applies the current mode's cursor
    ''' and then runs one-time initialization.
    ''' </summary>
    Private Sub DPatternEditorControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'load a custom cursor to the cursor object using the combined path



        Cursors(0) = New Cursor(util_Class.GetAbsolutePath(My.Settings.ImagesPath, False) & "\add.cur")


        Dim hCursor As IntPtr = LoadCursorFromFile((util_Class.GetAbsolutePath(My.Settings.ImagesPath, False) & "\add.cur"))


        ' Replaces the Cursor object's internal handle field, found through reflection, with the
        ' handle returned by the Win32 loader for the same file.
        Cursors(0).GetType().InvokeMember("handle", Reflection.BindingFlags.Instance + Reflection.BindingFlags.NonPublic + Reflection.BindingFlags.Public + Reflection.BindingFlags.SetField, Nothing, Cursors(0), New Object() {hCursor})


        ' Edit mode (index 2) uses the normal arrow cursor.
        Cursors(2) = System.Windows.Forms.Cursors.Default

        Cursors(1) = New Cursor(util_Class.GetAbsolutePath(My.Settings.ImagesPath, False) & "\erase.cur")
        hCursor = LoadCursorFromFile((util_Class.GetAbsolutePath(My.Settings.ImagesPath, False) & "\erase.cur"))
        Cursors(1).GetType().InvokeMember("handle", Reflection.BindingFlags.Instance + Reflection.BindingFlags.NonPublic + Reflection.BindingFlags.Public + Reflection.BindingFlags.SetField, Nothing, Cursors(1), New Object() {hCursor})

        ToolStripSplitButton1_ButtonClick(Nothing, Nothing)

        InitControl()

    End Sub


    ''' <summary>
    ''' Runs once; controlInitialized blocks repeats. Builds the sound-name table and default rows
    ''' and sets the division. Load_MidiSoundList must run before UpdateSoundButtons, because the
    ''' buttons take their captions from MidiSoundList.
    ''' </summary>
    Public Sub InitControl()
        If controlInitialized Then Exit Sub

        Load_MidiSoundList()

        SoundList.Add(51, Str(51))
        SoundList.Add(44, Str(44))
        SoundList.Add(42, Str(42))
        SoundList.Add(38, Str(38))
        SoundList.Add(35, Str(35))
        SoundList.Add(43, Str(43))
        SoundList.Add(41, Str(41))


        UpdateSoundButtons()

        ' Calls the division handler directly with DivMenuItem2 as sender, so the division comes
        ' from that item's Tag and its caption goes onto the split button.
        DivMenuItem_Click(DivMenuItem2, Nothing)

        controlInitialized = True

    End Sub
#Region "Memory Graphics bufer"
    ''' <summary>
    ''' Allocates an off-screen buffer the size of evPanel; Draw paints into it and evPanel_Paint
    ''' copies it to the screen.
    ''' </summary>
    Private Sub util_CreateGraphicsBuffer()

        context = BufferedGraphicsManager.Current
        grafx = context.Allocate(Me.evPanel.CreateGraphics(), New Rectangle(0, 0, Me.evPanel.Width, Me.evPanel.Height))

    End Sub

#End Region

    Private Sub DPatternEditorControl_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Me.PreviewKeyDown
        Beep()


    End Sub

    ''' <summary>
    ''' Stretches evPanel to fill the space right of the buttons and below the toolbar, and keeps
    ''' the close button at the right edge.
    ''' </summary>
    Private Sub DPatternEditorControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        evPanel.Height = Me.ClientRectangle.Height - evPanel.Top
        evPanel.Width = Me.ClientRectangle.Width - evPanel.Left

        BtnClose.Left = Me.ClientRectangle.Width - BtnClose.Width
        ' The buffer is only reallocated when the control is wider than 10 pixels; until the first
        ' such resize, grafx is Nothing and evPanel_Paint draws nothing.
        If Me.ClientRectangle.Width > 10 Then
            util_CreateGraphicsBuffer()
        End If

    End Sub


    ''' <summary>
    ''' If no direct child control has focus, focusing the slider brings keyboard focus into this
    ''' control.
    ''' </summary>
    Private Sub evPanel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles evPanel.Click

        If HasFocus() = False Then
            Try
                TrackBar1.Focus()

            Catch ex As Exception

            End Try

        End If

    End Sub

    Private Sub evPanel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles evPanel.MouseEnter
    End Sub

#Region "Event Management"
    Public Enum DrumPattern_ModType
        Add
        [Select]
        Delete
    End Enum

    ''' <summary>
    ''' Request passed to DoMod. HitSound and HitTime (in beats) locate the event for Delete and
    ''' Select; ClickX and ClickY, as fractions from 0 to 1 of the panel, are only used for Add.
    ''' </summary>
    Public Structure DrumPattern_ModInfo
        Public ModType As DrumPattern_ModType
        Public HitSound As Integer
        Public HitTime As Double
        Public ClickX As Double '0-1
        Public ClickY As Double '0-1
    End Structure

    ''' <summary>
    ''' Applies a change made outside the control by building a MouseEventArgs and running it
    ''' through evPanel_MouseUp in a temporary mode. The previous mode is restored afterwards.
    ''' </summary>
    Public Sub DoMod(ByVal ModInfo As DrumPattern_ModInfo)
        Dim Y As Integer
        Dim X As Integer
        ' Beat time to pixel; HitTime 2 on a 400-pixel panel gives X = 200.
        X = (ModInfo.HitTime / TotalBeats) * evPanel.ClientRectangle.Width

        ' One pixel below the row's top edge, so the point falls inside the event's rectangle.
        Y = util_GetY_FromSoundN(ModInfo.HitSound) + 1

        Dim wOldEdit As EditModeEnum = CurMode
        ' HitShapeCol is filled by Draw; the editor may be hidden or resized since it was painted.
        If grafx IsNot Nothing Then Draw(grafx.Graphics)

        Select Case ModInfo.ModType
            Case DrumPattern_ModType.Add

                ' Add uses the fractional click position instead of HitTime; ClickX 0.375 on a
                ' 400-pixel panel gives X = 150.
                X = ModInfo.ClickX * evPanel.ClientRectangle.Width
                Y = ModInfo.ClickY * evPanel.ClientRectangle.Height
                CurMode = EditModeEnum.Add
                Dim MouseArgs As New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)
                evPanel_MouseUp(Me, MouseArgs)
            Case DrumPattern_ModType.Delete
                CurMode = EditModeEnum.Delete
                Dim MouseArgs As New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)
                evPanel_MouseUp(Me, MouseArgs)
            Case DrumPattern_ModType.Select



                CurMode = EditModeEnum.Edit
                Dim MouseArgs As New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)
                evPanel_MouseUp(Me, MouseArgs)

        End Select


        CurMode = wOldEdit
    End Sub

    Private Function util_GetY_FromSoundN(ByVal SoundN As Integer) As Integer
        Return SoundMaptoY(SoundN)
    End Function

    ''' <summary>
    ''' Returns the note whose row band [top, top + row height) contains Y, or -1 when Y is outside
    ''' every row, for example below the last button.
    ''' </summary>
    Private Function util_GetSoundN_FromY(ByVal Y As Integer) As Integer
        Dim DrawYlen As Integer


        DrawYlen = evPanel.Height / SoundList.Count
        If DrawYlen > MaxSoundButtonHeight Then DrawYlen = MaxSoundButtonHeight

        ' Scans by note number, not display order; the row bands do not overlap, so at most one
        ' can match.
        For i As Integer = 0 To SoundMaptoY.GetUpperBound(0)
            If SoundMaptoY(i) >= 0 Then
                If Y - SoundMaptoY(i) < DrawYlen And Y - SoundMaptoY(i) >= 0 Then
                    Return i
                End If
            End If

        Next

        Return -1

    End Function

    ''' <summary>
    ''' Handles all editing for left and right clicks. Delete and Edit find the clicked event in
    ''' HitShapeCol. Add works out the beat, cell and row from the position and inserts an event
    ''' unless one with the same beat, division, cell and sound exists.
    ''' </summary>
    Private Sub evPanel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles evPanel.MouseUp
        If (e.Button = Windows.Forms.MouseButtons.Left Or e.Button = Windows.Forms.MouseButtons.Right) = False Then
            Exit Sub
        End If

        Dim wEditMode As EditModeEnum
        wEditMode = CurMode

        If SoundList.Count = 0 Then

            Exit Sub
        End If


        ' A right-click in Add mode deletes, so erasing does not need a mode switch.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If wEditMode = EditModeEnum.Add Then
                wEditMode = EditModeEnum.Delete
            End If
        End If

        If wEditMode = EditModeEnum.Delete Or wEditMode = EditModeEnum.Edit Then
            Dim wHitShape As HitEventShape = Nothing


            ' Hit testing uses the rectangles from the last Draw, so it reflects what was on
            ' screen, not the current list.
            For Each HitShape As HitEventShape In HitShapeCol
                If e.Y >= HitShape.rect.Top And e.Y <= HitShape.rect.Bottom Then
                    If e.X >= HitShape.rect.Left And e.X <= HitShape.rect.Right Then
                        wHitShape = HitShape

                        Exit For
                    End If
                End If
            Next

            If wHitShape Is Nothing Then
                Exit Sub
            End If

            If wEditMode = EditModeEnum.Delete Then
                ' The snapshot is taken before the event is removed, so undo brings it back.
                util_AddUndo(UndoClass.UndoType_Enum.DeleteEvent, wHitShape.ID)

                If wAllowEdit = False Then
                    Exit Sub
                End If

                ' Removes by the Str(ID) key, which matches how events are added.
                HitEventList.Remove(Str(wHitShape.ID))
                If SelectedHitEventID = wHitShape.ID Then
                    SelectedHitEventID = -1
                End If
                Util_FileChanged()
                ' Grown by one pixel to cover the ellipse outline when the area is repainted.
                wHitShape.rect.Width = wHitShape.rect.Width + 1
                wHitShape.rect.Height = wHitShape.rect.Height + 1
                evPanel.Invalidate(wHitShape.rect)
            Else

                ' Invalidates the previously selected event so it is repainted without the
                ' highlight.
                DrawEvent(Nothing, SelectedHitEventID, True)
                wHitShape.rect.Width = wHitShape.rect.Width + 1
                wHitShape.rect.Height = wHitShape.rect.Height + 1
                SelectEvent(wHitShape.ID)


                evPanel.Invalidate(wHitShape.rect)

                ' SelectEvent has just moved the slider to the event's volume; a right-click puts
                ' back the earlier slider value and applies it to the event, copying the last used
                ' volume.
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    TrackBar1.Value = PrevTrackBar1_Volume
                    TrackBar1_Scroll(Nothing, Nothing)
                End If

            End If

            Exit Sub

        End If

        If wEditMode = EditModeEnum.Add Then

            Dim BeatSize As Double
            Dim DivSize As Double


            BeatSize = evPanel.Width / TotalBeats
            DivSize = BeatSize / CurBeatDivision

            ' With BeatSize 100 and DivSize 25, a click at X = 170 gives beat 1 and cell Int(6.8)
            ' = 6 Mod 4 = 2, so the event lands at 150.
            Dim curBeatN As Integer = Int(e.X / BeatSize)
            Dim PosWithinBeatN As Integer = CInt(Int(e.X / DivSize)) Mod CurBeatDivision

            Dim DrawYlen As Integer

            DrawYlen = evPanel.Height / SoundList.Count
            If DrawYlen > MaxSoundButtonHeight Then DrawYlen = MaxSoundButtonHeight


            Dim SoundN As Integer

            SoundN = util_GetSoundN_FromY(e.Y)

            If SoundN = -1 Then
                Exit Sub
            End If

            'now add
            If wAllowEdit = False Then
                Exit Sub
            End If

            ' Clicks in the shaded area past the bar length only beep.
            If curBeatN >= BeatsPerBar Then
                Beep()
                Exit Sub
            End If

            ' The ID is used even if the duplicate check below rejects the event.
            Dim HitEvent As New HitEventClass(IDCounter)

            IDCounter += 1

            HitEvent.BeatN = curBeatN
            HitEvent.DivFactor = CurBeatDivision
            HitEvent.DivN = PosWithinBeatN
            HitEvent.SoundN = SoundN
            HitEvent.Volume = TrackBar1.Value


            ' Duplicates are only detected within the same division; an event at cell 1 of 1/2 and
            ' one at cell 2 of 1/4 sit at the same time but are both allowed.
            For Each wEvent As HitEventClass In HitEventList
                If wEvent.BeatN = HitEvent.BeatN And HitEvent.DivFactor = wEvent.DivFactor And wEvent.DivN = HitEvent.DivN And wEvent.SoundN = HitEvent.SoundN Then
                    Beep()
                    Return
                End If
            Next
            util_AddUndo(UndoClass.UndoType_Enum.AddEvent, HitEvent.ID)
            HitEventList.Add(HitEvent, Str(HitEvent.ID))
            Util_FileChanged()


            ' Only marks the new event's area for repaint; the next Paint draws it and adds its
            ' rectangle to HitShapeCol.
            DrawEvent(Nothing, HitEvent.ID, True)
        End If


    End Sub

    ''' <summary>
    ''' Double buffering: Draw fills the off-screen buffer, and Render copies it onto the panel in
    ''' one step to avoid flicker.
    ''' </summary>
    Private Sub evPanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles evPanel.Paint
        If grafx IsNot Nothing Then

            Draw(grafx.Graphics)   ' fill C behind the scenes

            grafx.Render(e.Graphics)   ' D(C) -> A, B(C) -> B
        End If

    End Sub

    Private Sub ToolStripSplitButton1_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSplitButton1.ButtonClick
        ' CurMode's numeric value indexes the Cursors array directly.
        evPanel.Cursor = Cursors(CurMode)

        AddToolStripMenuItem.Checked = False
        EditToolStripMenuItem.Checked = False
        DeleteToolStripMenuItem.Checked = False
        Select Case CurMode

            Case EditModeEnum.Add
                AddToolStripMenuItem.Checked = True
            Case EditModeEnum.Edit
                EditToolStripMenuItem.Checked = True
            Case EditModeEnum.Delete
                DeleteToolStripMenuItem.Checked = True
        End Select


    End Sub

    Private Sub AddToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToolStripMenuItem.Click
        CurMode = EditModeEnum.Add
        ToolStripSplitButton1_ButtonClick(Nothing, Nothing)

    End Sub

    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
        CurMode = EditModeEnum.Edit
        ToolStripSplitButton1_ButtonClick(Nothing, Nothing)

    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        CurMode = EditModeEnum.Delete
        ToolStripSplitButton1_ButtonClick(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Marks the event as selected and moves the slider to its volume. Setting Value in code does
    ''' not raise Scroll, so the event's volume is not rewritten.
    ''' </summary>
    Private Sub SelectEvent(ByVal EventID As Integer)
        SelectedHitEventID = EventID
        Dim wEvent As HitEventClass
        wEvent = HitEventList(Str(EventID))


        If wEvent IsNot Nothing Then


            TrackBar1.Value = wEvent.Volume

        End If
    End Sub

    ''' <summary>
    ''' User slider moves set the selected event's volume and mark the file changed. The value is
    ''' always remembered for the right-click volume copy in evPanel_MouseUp.
    ''' </summary>
    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll

        If SelectedHitEventID <> -1 Then
            Dim wEvent As HitEventClass = HitEventList(Str(SelectedHitEventID))
            If wEvent IsNot Nothing Then
                If wAllowEdit = False Then Exit Sub
                wEvent.Volume = TrackBar1.Value
                Util_FileChanged()

            End If
        End If

        PrevTrackBar1_Volume = TrackBar1.Value

    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Shared by all division items; each item's Tag holds the number of cells per beat (for
    ''' example 4 for 1/4). The grid is redrawn at once, and the split button shows the chosen item.
    ''' </summary>
    Private Sub DivMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DivMenuItem2.Click, DivMenuItem3.Click, DivMenuItem4.Click, DivMenuItem5.Click, DivMenuItem7.Click, DivMenuItem8.Click
        Dim wMenuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

        CurBeatDivision = CInt(wMenuItem.Tag)

        evPanel.Refresh()

        ToolStripSplitButton2.Text = wMenuItem.Text
        ToolStripSplitButton2.Image = wMenuItem.Image

        Dim wMenuItem2 As ToolStripMenuItem
        For Each wMenuItem2 In ToolStripSplitButton2.DropDownItems
            ' Tags are compared by object reference, so the clicked item's own Tag always matches
            ' and gets the checkmark.
            If wMenuItem2.Tag Is wMenuItem.Tag Then
                wMenuItem2.Checked = True
            Else
                wMenuItem2.Checked = False
            End If
        Next


    End Sub


    ''' <summary>
    ''' The menu opens from a row button, whose caption becomes the menu title and whose Tag gives
    ''' the note the menu items act on.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        MnuSound5.Text = Me.ContextMenuStrip1.SourceControl.Text

        ContextMenuwSoundN = CInt(Me.ContextMenuStrip1.SourceControl.Tag)


    End Sub

    ''' <summary>
    ''' Move Up: snapshot, swap the row with the one above, then rebuild the buttons and grid. The
    ''' snapshot is pushed even when the row is already at the top.
    ''' </summary>
    Private Sub MnuSound2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSound2.Click

        util_AddUndo(UndoClass.UndoType_Enum.ChangeSoundOrder, 0)
        util_MoveSound(ContextMenuwSoundN, True)
        Util_FileChanged()
        UpdateSoundButtons()
        evPanel.Refresh()

    End Sub

    Private Sub MnuSound3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSound3.Click
        util_AddUndo(UndoClass.UndoType_Enum.ChangeSoundOrder, 0)
        util_MoveSound(ContextMenuwSoundN, False)
        Util_FileChanged()
        UpdateSoundButtons()
        evPanel.Refresh()

    End Sub

    ''' <summary>
    ''' At least two rows are kept; deletion only goes ahead when three or more exist.
    ''' </summary>
    Private Sub MnuSound4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSound4.Click

        'delete sound
        If SoundList.Count <= 2 Then Exit Sub

        util_AddUndo(UndoClass.UndoType_Enum.DeleteSound, 0)

        ' The sound's events stay in HitEventList, but DrawEvent skips them because SoundMaptoY
        ' marks the removed note -10.
        SoundList.Remove(Str(ContextMenuwSoundN))
        Util_FileChanged()
        UpdateSoundButtons()
        evPanel.Refresh()
    End Sub


    ''' <summary>
    ''' Swaps a note with its neighbour in the row order. The notes are copied to an array (sized
    ''' for 31 entries), swapped there and written back, because Collection has no in-place swap.
    ''' Moving 44 up in 51, 44, 42 gives 44, 51, 42.
    ''' </summary>
    Private Sub util_MoveSound(ByVal soundN As Integer, ByVal MoveUp As Boolean)
        Dim i As Integer = 0

        Dim wArray(30) As Integer
        Dim wIndex As Integer = -1

        For Each wSound As Integer In SoundList
            wArray(i) = wSound
            If soundN = wSound Then
                wIndex = i
            End If
            i += 1
        Next


        If wIndex = -1 Then Exit Sub

        Dim wTemp As Integer

        If MoveUp = True Then
            If wIndex = 0 Then Exit Sub
            'move up
            wTemp = wArray(wIndex)
            wArray(wIndex) = wArray(wIndex - 1)
            wArray(wIndex - 1) = wTemp
        Else
            If wIndex = i - 1 Then Exit Sub
            'move down
            wTemp = wArray(wIndex)
            wArray(wIndex) = wArray(wIndex + 1)
            wArray(wIndex + 1) = wTemp
        End If


        ' Rebuilt in array order with the same Str(note) keys.
        SoundList.Clear()


        For wIndex = 0 To i - 1
            SoundList.Add(wArray(wIndex), Str(wArray(wIndex)))
        Next


    End Sub

    Private Sub BtnSound_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim wButton As Button
        wButton = CType(sender, Button)

        ' Plays the row's note (the button Tag) at velocity 110 on MIDI channel index 9.
        Midi.msgNoteOn(9, wButton.Tag, 110)

    End Sub

    Public Sub Close()
        BtnClose_Click(Nothing, Nothing)

    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        RaiseEvent CloseButton_CLICKED()

    End Sub

    ''' <summary>
    ''' Checks only direct child controls, not controls nested inside panels.
    ''' </summary>
    Public Function HasFocus() As Boolean
        For Each wControl As Control In Me.Controls
            If wControl.Focused = True Then Return True
        Next

        Return False
    End Function

    Private Sub MnuLength2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuLength2.Click
        util_ChangeLength(2)

    End Sub

    Private Sub MnuLength3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuLength3.Click
        util_ChangeLength(3)
    End Sub

    Private Sub MnuLength4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuLength4.Click
        util_ChangeLength(4)
    End Sub

    ''' <summary>
    ''' Sets the bar length to 2, 3 or 4 beats. Events past the new length are kept in the list and
    ''' still drawn under the shaded area, but evPanel_MouseUp rejects new clicks there.
    ''' </summary>
    Private Sub util_ChangeLength(ByVal newLength As Integer)
        util_AddUndo(UndoClass.UndoType_Enum.ChangeBeatsPerBar, 0)

        BeatsPerBar = newLength
        ToolStripSplitButton3.Text = Str(BeatsPerBar) & "/4"
        evPanel.Refresh()
        Util_FileChanged()
    End Sub

    ''' <summary>
    ''' Opens the sound-replacement panel in place of the grid. Playback is stopped, the list offers
    ''' only General MIDI percussion notes not already used, and the toolbar, slider and row buttons
    ''' are disabled until Set or Cancel.
    ''' </summary>
    Private Sub MnuSound1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSound1.Click

        If wIsPlaying = True Then
            STOP_Click(Nothing, Nothing)
        End If
        ListBox1.Items.Clear()
        Dim wSound(127) As Boolean
        For Each wSoundN As Integer In SoundList
            wSound(wSoundN) = True
        Next

        Dim wI As Integer = 0

        ' MidiSoundList index i is note i + 35. If notes 35 and 38 are in use, list row 0 is note
        ' 36 and row 1 is note 37.
        For i As Integer = 0 To MidiSoundList.GetUpperBound(0)

            If wSound(i + MidiSoundList_StartI) = False Then

                ListBox1.Items.Add(MidiSoundList(i))
                listbox1_sndArray(wI) = i + MidiSoundList_StartI

                wI += 1
            End If
        Next

        util_ListBox1_EnableControls(False)

        ' The panel takes the grid's place at the same position.
        sndPanel.Top = evPanel.Top
        sndPanel.Left = evPanel.Left

        evPanel.Visible = False
        sndPanel.Visible = True


        ' The current sound's button shows its name and keeps its note in Tag, which
        ' btnSetSound_Click reads to know which row to replace.
        btnPlayCurSound.Text = MidiSoundList(ContextMenuwSoundN - MidiSoundList_StartI) & MultiLNG_Class.GetCaption("DPatternEditorControl.Message75", " (Play)")
        btnPlayCurSound.Tag = ContextMenuwSoundN

    End Sub

    ''' <summary>
    ''' Enables or disables the controls that must not be used while the sound-replacement panel is
    ''' open.
    ''' </summary>
    Private Sub util_ListBox1_EnableControls(ByVal Enable As Boolean)
        ToolStrip1.Enabled = Enable
        TrackBar1.Enabled = Enable
        For Each wBut As Button In SoundButtonsCol
            wBut.Enabled = Enable
        Next

    End Sub


    Private Sub btnPlayCurSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlayCurSound.Click
        Midi.msgNoteOn(9, btnPlayCurSound.Tag, 110)
    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        btnTestNewSound_Click(Nothing, Nothing)

    End Sub

    Private Sub btnTestNewSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestNewSound.Click
        If ListBox1.SelectedIndex >= 0 Then
            Midi.msgNoteOn(9, listbox1_sndArray(ListBox1.SelectedIndex), 110)

        End If

    End Sub

    ''' <summary>
    ''' Replaces the current row's note with the chosen one. The row keeps its position, and every
    ''' event on the old note is moved to the new one.
    ''' </summary>
    Private Sub btnSetSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetSound.Click
        If ListBox1.SelectedIndex >= 0 Then
            util_AddUndo(DPatternEditorControl.UndoClass.UndoType_Enum.ChangeSound, 0)

            'change!

            Dim CurSound As Integer = btnPlayCurSound.Tag
            Dim newSound As Integer = listbox1_sndArray(ListBox1.SelectedIndex)

            Dim wSoundList As New Collection

            ' A new Collection is built because a Collection entry's value and key cannot be
            ' changed in place.
            For Each wSound As Integer In SoundList
                If wSound = CurSound Then
                    'change sound
                    wSoundList.Add(newSound, Str(newSound))
                Else
                    wSoundList.Add(wSound, Str(wSound))
                End If
            Next

            SoundList = wSoundList

            ' Events are changed in place, so the undo snapshot taken above is the only copy with
            ' the old note.
            For Each wEvent As HitEventClass In HitEventList
                If wEvent.SoundN = CurSound Then
                    wEvent.SoundN = newSound
                End If
            Next

            Util_FileChanged()
            util_ListBox1_EnableControls(True)
            UpdateSoundButtons()
            evPanel.Visible = True
            sndPanel.Visible = False

        Else
            MsgBox(MultiLNG_Class.GetCaption("DPatternEditorControl.Message76", "Please select a sound from the list"), MsgBoxStyle.Exclamation)

        End If
    End Sub

    Private Sub btnCancelSndChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelSndChange.Click
        util_ListBox1_EnableControls(True)
        evPanel.Visible = True
        sndPanel.Visible = False
    End Sub

#Region "Undo/Redo"
    ''' <summary>
    ''' Pushes a snapshot of the current state before an edit, clears redo and tells the host.
    ''' Repeated volume changes on the same event, and repeated bar-length changes (always EventID
    ''' 0), are merged into the first snapshot.
    ''' </summary>
    Private Sub util_AddUndo(ByVal UndoType As UndoClass.UndoType_Enum, ByVal EventID As Integer)
        'volume changes and changes of length dont create undo snapshot if last action was the same
        If UndoCol.Count <> 0 AndAlso (UndoType = UndoClass.UndoType_Enum.ChangeEventVolume Or UndoType = UndoClass.UndoType_Enum.ChangeBeatsPerBar) Then
            ' Peek only looks at the newest snapshot; it is not removed.
            Dim PrevUndo As UndoClass = CType(UndoCol.Peek(), UndoClass)
            If PrevUndo.UndoType = UndoType And EventID = PrevUndo.EventID Then
                Exit Sub
            End If

        End If

        RedoCol.Clear()
        UndoCol.Push(util_GenerateUndoObj(UndoType, EventID))
        RaiseEvent UndoModified(UndoModified_Enum.UndoSnapshotAdded)
    End Sub

    ''' <summary>
    ''' The snapshot is the complete pattern XML, so restoring it replaces sounds, events and bar
    ''' length together.
    ''' </summary>
    Private Function util_GenerateUndoObj(ByVal UndoType As UndoClass.UndoType_Enum, ByVal EventID As Integer) As UndoClass
        Dim newUndo As New UndoClass
        newUndo.EventID = EventID
        newUndo.UndoType = UndoType
        newUndo.XMLString = GetXMLString()

        Return newUndo
    End Function

    ''' <summary>
    ''' Serializes the whole pattern to an indented XML string inside a DrumPattern element; returns
    ''' an empty string if SaveToXML reports failure.
    ''' </summary>
    Public Function GetXMLString() As String
        Dim success As Boolean
        Dim wString As New StringWriter


        Dim xmlOutput As New XmlTextWriter(wString)

        xmlOutput.Formatting = Formatting.Indented

        xmlOutput.WriteStartDocument()
        xmlOutput.WriteStartElement("DrumPattern")

        success = SaveToXML(xmlOutput)

        ' WriteEndDocument closes the DrumPattern element left open by WriteStartElement.
        xmlOutput.WriteEndDocument()
        xmlOutput.Close()

        If success = False Then
            Return ""
        End If

        Return wString.ToString()
    End Function

    ''' <summary>
    ''' Moves the newest undo snapshot out, saves the current state onto the redo stack under the
    ''' same type and ID, then loads the snapshot.
    ''' </summary>
    Private Sub UndoLastAction()


        If UndoCol.Count <= 0 Then Exit Sub


        Dim wLastUndo As UndoClass = CType(UndoCol.Pop(), UndoClass)

        'push current state to redo

        RedoCol.Push(util_GenerateUndoObj(wLastUndo.UndoType, wLastUndo.EventID))

        ' Loads without ClearUndo, so both stacks keep their entries.
        Util_LoadXMLfromUndo(wLastUndo)

        Util_FileChanged()

        RaiseEvent UndoModified(UndoModified_Enum.Undo)
    End Sub

    ''' <summary>
    ''' Mirror of UndoLastAction: the current state goes onto the undo stack before the redo
    ''' snapshot is loaded.
    ''' </summary>
    Private Sub RedoLastAction()


        If RedoCol.Count <= 0 Then Exit Sub


        Dim wLastRedo As UndoClass = CType(RedoCol.Pop(), UndoClass)

        'push current state to undo

        UndoCol.Push(util_GenerateUndoObj(wLastRedo.UndoType, wLastRedo.EventID))

        Util_LoadXMLfromUndo(wLastRedo)

        Util_FileChanged()

        RaiseEvent UndoModified(UndoModified_Enum.Redo)
    End Sub

    Private Sub Util_LoadXMLfromUndo(ByVal undoObj As UndoClass)
        LoadFromXMLString(undoObj.XMLString)
    End Sub

    Public Sub ToolStripUNDO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripUNDO.Click
        UndoLastAction()

    End Sub

    Public Sub ToolStripREDO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripREDO.Click
        RedoLastAction()

    End Sub

#End Region

    Private Sub PLAY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripPLAY.Click
        StartPlayback()

    End Sub

    ''' <summary>
    ''' Starts looping playback of the current pattern, optionally from CurTime in beats. A new
    ''' player is loaded from the pattern XML, the clock is set to the host's BPM, and a thread
    ''' calls PlayProc until STOP_Click clears wIsPlaying.
    ''' </summary>
    Public Sub StartPlayback(Optional ByVal CurTime As Double = 0)
        If wAllowPlayBack = False OrElse wIsPlaying = True Then Exit Sub

        ' Stops any earlier player and gives the old thread up to one second to finish before a
        ' new one is made.
        If Player IsNot Nothing Then Player.Stop()
        If wThread IsNot Nothing AndAlso wThread.IsAlive = True Then wThread.Join(1000)

        Player = New DPatternPlayerClass(Midi, wClock)

        ' Used only to get the pattern XML; the undo type and ID in the object are not used here.
        Dim xmlString As UndoClass = util_GenerateUndoObj(UndoClass.UndoType_Enum.AddEvent, 0)


        'load to player

        Dim xmlin As New System.IO.StringReader(xmlString.XMLString)
        Dim xmlreader As New Xml.XmlTextReader(xmlin)


        Try
            Do Until xmlreader.IsStartElement("DrumPattern") = True Or xmlreader.EOF = True
                xmlreader.Read()
            Loop

        Catch ex As Exception
            MsgBox("Error: DrumPattern element not found")
            Exit Sub
        End Try

        If Player.LoadPatternFromXML(xmlreader, "DrumPattern") = False Then
            MsgBox("Error loading pattern")
        End If


        Dim wBPM As Single = 0
        ' The host supplies the tempo through this ByRef event; if nobody sets it, it stays 0 and
        ' 100 is used.
        RaiseEvent GetProjectBPM(wBPM)

        If wBPM = 0 Then
            MsgBox("BPM not filled")
            wBPM = 100
        End If


        wClock.BPM = wBPM

        wClock.SetTime(CurTime)

        ' From the start, the player's StartTime is what Util_SecsToBPM gives for 0.015 seconds; a
        ' resumed start, as after an edit, uses 0.
        If CurTime = 0 Then
            Player.StartTime = wClock.Util_SecsToBPM(15 / 1000)
        Else
            Player.StartTime = 0
        End If

        wClock.Start()
        Player.Start()


        Timer_Player.Enabled = True

        wIsPlaying = True


        ' The thread reads wIsPlaying each pass, so it must be set True before the thread starts.
        wThread = New Thread(AddressOf PlayThreadPROC)

        wThread.Start()
        RaiseEvent PlaybackSTART()
    End Sub
    Public Event PlaybackSTART()
    ''' <summary>
    ''' Clears wIsPlaying first so PlayThreadPROC leaves its loop, then waits up to one second for
    ''' it. The position bar is moved off-screen and the grid repainted.
    ''' </summary>
    Private Sub STOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSTOP.Click
        If wIsPlaying = True Then

            PosBarX = -100
            Timer_Player.Enabled = False
            wIsPlaying = False
            wThread.Join(1000)
            RaiseEvent PlaybackSTOP()
            Me.evPanel.Refresh()
        End If
    End Sub

    Public Sub StopPlayback()
        STOP_Click(Nothing, Nothing)
    End Sub

    Public Event PlaybackSTOP()
    ''' <summary>
    ''' Alternative driver that runs PlayProc on the UI thread with DoEvents until playback stops.
    ''' It turns its own timer off first so ticks do not re-enter while it loops.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False

        Do While wIsPlaying = True


            Player.PlayProc()
            My.Application.DoEvents()
            Thread.Sleep(5)
        Loop


    End Sub

    ''' <summary>
    ''' Body of the playback thread: calls PlayProc about every 2 ms until wIsPlaying becomes False.
    ''' </summary>
    Private Sub PlayThreadPROC()

        Do While wIsPlaying = True


            Player.PlayProc()
            Thread.Sleep(2)
        Loop
    End Sub
    ''' <summary>
    ''' Moves the position bar to the player's current pattern time and invalidates only the strip
    ''' between the old and new positions.
    ''' </summary>
    Private Sub Timer_Player_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Player.Tick

        If Player IsNot Nothing Then

            Dim wDirtyX1, wDirtyX2 As Integer

            wDirtyX1 = PosBarX
            ' Pattern time in beats to pixels; beat 1.5 on a 400-pixel panel gives X = 150.
            PosBarX = Player.GetPatternTime() * (evPanel.Width) / TotalBeats
            wDirtyX2 = PosBarX
            ' Orders the two positions so the rectangle has a positive width when the bar wraps
            ' back to the start.
            If wDirtyX1 > wDirtyX2 Then
                wDirtyX2 = wDirtyX1
                wDirtyX1 = PosBarX
            End If


            ' Widened by the bar width so the old and new bars are both fully repainted; moving
            ' from 100 to 90 gives X 90 to 104, width 14.
            wDirtyX2 += PosBarWidth
            Dim wRect As New Rectangle(wDirtyX1, 0, wDirtyX2 - wDirtyX1, evPanel.ClientRectangle.Height)
            Me.evPanel.Invalidate(wRect)
        End If
    End Sub
    ''' <summary>
    ''' Save with no name falls through to Save As; FileSaved is raised only after a successful
    ''' write.
    ''' </summary>
    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        If DefaultName = "" Then
            mnuSaveAs_Click(Nothing, Nothing)

        Else
            If SaveToFile(DefaultName) = False Then
                MsgBox(MultiLNG_Class.GetCaption("DPatternEditorControl.Message83", "Error saving file"))
            Else
                RaiseEvent FileSaved()
            End If



        End If

    End Sub

    ''' <summary>
    ''' Marks the pattern dirty and tells the host. If playing, playback restarts at the same
    ''' pattern time, because the player holds its own copy of the XML and would not hear the edit
    ''' otherwise.
    ''' </summary>
    Private Sub Util_FileChanged()
        wFileChanged = True
        RaiseEvent FileChanged_Event()
        If wIsPlaying = True Then
            'set current play pos
            Dim wcurTime As Double
            wcurTime = Player.GetPatternTime()
            StopPlayback()
            StartPlayback(wcurTime)

        End If

    End Sub

    ''' <summary>
    ''' Writes the pattern to SavePath\FileName plus FileExtension and clears the dirty flag on
    ''' success. It returns False when either path part is empty or the write throws; the file name
    ''' is used as given.
    ''' </summary>
    Private Function SaveToFile(ByVal FileName As String) As Boolean
        Dim xmlOutput As XmlTextWriter = Nothing


        If SavePath = "" Or FileExtension = "" Then
            MsgBox("SavePath/FileExtension empty")
            Exit Function

        End If

        Try


            ' A Nothing encoding makes XmlTextWriter write UTF-8.
            xmlOutput = New XmlTextWriter(SavePath & "\" & FileName & FileExtension, Nothing)


            xmlOutput.Formatting = Formatting.Indented

            xmlOutput.WriteStartDocument()
            xmlOutput.WriteStartElement("DrumPattern")



            SaveToXML(xmlOutput)


            xmlOutput.WriteEndDocument()
            xmlOutput.Close()

            ' Cleared only after the writer closed without error.
            wFileChanged = False
            SaveToFile = True
        Catch ex As Exception
            If xmlOutput IsNot Nothing Then
                Try
                    xmlOutput.Close()
                Catch
                End Try
            End If
            SaveToFile = False
        End Try


    End Function


    ''' <summary>
    ''' Opens SavePath\Filename plus FileExtension, loads it with the optional beat rotation and, on
    ''' success, clears both undo stacks and the dirty flag and makes Filename the save name.
    ''' </summary>
    Public Function LoadFromFile(ByVal Filename As String, Optional ByVal SubBeatN As Double = 0) As Boolean

        If SavePath = "" Or FileExtension = "" Then
            MsgBox("SavePath/FileExtension empty")
            Return False
        End If
        Dim xmlreader As New XmlTextReader(SavePath & "\" & Filename & FileExtension)
        xmlreader.XmlResolver = Nothing

        Try
            Do Until xmlreader.IsStartElement("DrumPattern") = True Or xmlreader.EOF = True
                xmlreader.Read()
            Loop

        Catch ex As Exception
            MsgBox("Error: DrumPattern element not found")
            xmlreader.Close()
            Return False
        End Try

        If pvLoadFromXML(xmlreader, "DrumPattern", SubBeatN) = False Then
            MsgBox("Error")
            xmlreader.Close()
            Return False
        End If

        ' A new file starts with empty history; on failure above, the history and current pattern
        ' are left as they were.
        UndoCol.Clear()
        RedoCol.Clear()

        xmlreader.Close()
        wFileChanged = False
        DefaultName = Filename
        Return True

    End Function

    ''' <summary>
    ''' Asks for a name in frmSavePatternDialog, passing the current BPM. Only after a successful
    ''' write does it adopt the name and raise FileSaved.
    ''' </summary>
    Private Sub mnuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
        Dim SaveDLG As New frmSavePatternDialog
        SaveDLG.ConfirmOverWrite = True
        SaveDLG.wClock.BPM = BPM


        If SaveDLG.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            If SaveToFile(SaveDLG.FileName) Then
                DefaultName = SaveDLG.FileName
                RaiseEvent FileSaved()
            Else
                MsgBox(MultiLNG_Class.GetCaption("DPatternEditorControl.Message93", "Error saving file"))

            End If
        End If
    End Sub

    Private Sub ToolStripSplitButton4_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSplitButton4.ButtonClick

        mnuSave_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Shows the slider value as a percentage next to it; this also runs when code sets the value.
    ''' </summary>
    Private Sub TrackBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.ValueChanged

        Label4.Text = TrackBar1.Value & "%"

    End Sub
End Class
