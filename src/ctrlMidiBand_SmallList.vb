' Draws a horizontal strip of chord events from a shared event list, each as a block whose width
' follows its length in beats, with a bar:beat caption, an optional beat ruler and the event's
' drum-pattern hits laid over it. Every normal paint rebuilds EventAreaCol, the list of on-screen
' block rectangles. The mouse handlers, scrolling and playback code all hit-test against that
' list, so they always see the last painted layout. MouseDown, MouseMove and MouseUp form a small
' state machine for single selection, drag-and-drop moves and rubber-band selection. Edits are not
' applied here; they are raised as SpecialMessage, ListChanged, DrumPattern_DoMod and PlayProject
' events for the host to carry out. Option Compare Text makes string comparisons such as the menu
' Tag checks case-insensitive.
Option Compare Text

Public Class ctrlMidiBand_SmallList

    ''' <summary>
    ''' Raised with Me as sender after selection changes. Process_ListChange ignores notifications
    ''' whose sender is this control, so a host that echoes the event back does not cause a second
    ''' refresh.
    ''' </summary>
    Public Event ListChanged(ByVal Sender As Object, ByVal ChangeType As MidiBand.ChangeType_ENUM, ByVal wEvent As MidiBand.Event_Class)
    Public Event SpecialMessage(ByVal Msg As MidiBand.SpecialMessages_ENUM, ByVal ClickedEvent As MidiBand.Event_Class, ByVal ExtraPars As MidiBand.Extra_Pars)
    Public Event DoUndo(ByVal Caption As String, ByVal UndoByID As Boolean, ByVal ID As UInteger)
    Public Event DrumPattern_DoMod(ByVal EventID As UInteger, ByVal ModInfo As DPatternEditorControl.DrumPattern_ModInfo)
    Public Event PlayEvent(ByVal eventID As UInteger)
    Public Event PlayProject(ByVal Start_eventID As UInteger)

    ''' <summary>
    ''' The pixel constants below are base values; they are always passed through DPI.ScaleX or
    ''' DPI.ScaleY before use.
    ''' </summary>
    Private DPI As New CDPI_Class
    ''' <summary>
    ''' An event's block width is Length * PixelsPerBeat * CurZoom minus the gap. For example, 4
    ''' beats at 20 px and zoom 1 gives 80 - 2 = 78 px.
    ''' </summary>
    Private Const wPixelsPerBeat As Integer = 20
    ''' <summary>
    ''' The gap is subtracted from each block's width and added back when advancing to the next
    ''' block, so every event still takes Length * PixelsPerBeat * CurZoom of horizontal space.
    ''' </summary>
    Private Const wEventsDistancePixels As Integer = 2
    ''' <summary>
    ''' A single handler instance is attached to every chord submenu item that UpdateChordMenu
    ''' builds.
    ''' </summary>
    Private mnuChordEventHandler As New EventHandler(AddressOf MenuChordSelection_Click)


    ''' <summary>
    ''' Drum hit row n is drawn at ScaleY(StartY) + n * ScaleY(EventHeight). MouseMove shows the
    ''' edit cursor only below this Y, and the playback cursor line starts here.
    ''' </summary>
    Private Const DrumEditor_StartY As Integer = 42
    Private Const DrumEditor_EventHeight As Integer = 10
    Private Const DrumEditor_EventWidth As Integer = 10


    ''' <summary>
    ''' Created in Load from the images folder and shown over drum rows in edit mode.
    ''' </summary>
    Dim EditCursor As System.Windows.Forms.Cursor
    ''' <summary>
    ''' Owned by the host and shared with it; this control reads it and sets the Selected flags of
    ''' its events. UpdateView and the ruler take the last item's BeatPos + Length as the end of the
    ''' song, so the list is expected in time order.
    ''' </summary>
    Public EventList As List(Of MidiBand.Event_Class)
    ''' <summary>
    ''' Drives the bar:beat captions and the ruler's bar lines. For example, BeatPos 9 with 4 beats
    ''' per bar gives the caption "3:2".
    ''' </summary>
    Public BeatsPerBar As Double = 4
    Public ShowRuler As Boolean = True
    Public ChordFont As New Font("Arial", 9, FontStyle.Bold)
    ''' <summary>
    ''' Used as the ruler step only when it lies between 0 and 1.5 exclusive; otherwise the ruler
    ''' ticks every beat.
    ''' </summary>
    Public GridSize As Double
    ''' <summary>
    ''' When False, a drag never starts, so a left press and release on an event acts as a plain
    ''' selection click.
    ''' </summary>
    Public AllowDragAndDropMOVE As Boolean = True

    ''' <summary>
    ''' Used only to look up the standard drum pattern of events that have no custom pattern.
    ''' </summary>
    Public wProject As MidiBand.Project_Class

    ''' <summary>
    ''' The event under the last right-click, or Nothing when the background menu was opened. The
    ''' menu handlers pass it on in their SpecialMessage events.
    ''' </summary>
    Dim Msg_ClickedObj As MidiBand.Event_Class

    ''' <summary>
    ''' Mouse-up position, used by the DoubleClick hit test.
    ''' </summary>
    Dim lmouseUP_X As Integer
    Dim lmouseUP_Y As Integer

    ''' <summary>
    ''' Press position and button, read later by the Click handler.
    ''' </summary>
    Dim lmouseDOWN_X As Integer
    Dim lmouseDOWN_Y As Integer
    Dim lmouseDOWN_Button As MouseButtons
    ''' <summary>
    ''' Set when a press was consumed by drum-hit handling or a release ended a drag. MouseUp checks
    ''' it so the same gesture is not handled a second time as a drum click.
    ''' </summary>
    Dim lmouseDown_HandledDrumsPattern As Boolean

    ''' <summary>
    ''' Drum row pens, rebuilt by CreatePens during Load and read through drumPatternPen.
    ''' </summary>
    Private wPens(8) As Pen

#Region " EditMode Variables "
    ''' <summary>
    ''' Enables drum-hit click editing and the edit cursor.
    ''' </summary>
    Private wEditMode As Boolean

    ''' <summary>
    ''' Set by Playback_UpdateCurEvent and cleared at the start of the next paint, so the cursor
    ''' line is drawn for one paint only.
    ''' </summary>
    Private Paint_DrawPlaybackCursorLine_FLAG As Boolean
    ''' <summary>
    ''' Playback position in beats, compared against each event's BeatPos and Length.
    ''' </summary>
    Private Playback_TimePos As Double


#Region " MouseMove variables "
    ''' <summary>
    ''' Armed by a plain left press on an event. moveEvent_MoveStarted turns True only after the
    ''' mouse has travelled more than 8 px, and only then does Paint switch to drag-preview drawing.
    ''' </summary>
    Private moveEvent_Active As Boolean
    Private moveEvent_MoveStarted As Boolean
    ''' <summary>
    ''' The area that was pressed; its Left and Top, together with the start mouse position, give
    ''' the grab offset of the floating block.
    ''' </summary>
    Private moveEvent_areaObj As EventArea_Class
    ''' <summary>
    ''' The event under the floating block, recomputed on every drag-preview paint; Nothing if the
    ''' block is over no event.
    ''' </summary>
    Private moveEvent_destOBJ As MidiBand.Event_Class
    Private moveEvent_startMouseX As Integer
    Private moveEvent_startMouseY As Integer
    Private moveEvent_curMouseX As Integer
    Private moveEvent_curMouseY As Integer


    ''' <summary>
    ''' Rubber-band selection, started by a left press on empty space; the start and current points
    ''' define the band.
    ''' </summary>
    Private selectEvent_Active As Boolean
    Private selectEvent_startMouseX As Integer
    Private selectEvent_startMouseY As Integer
    Private selectEvent_curMouseX As Integer
    Private selectEvent_curMouseY As Integer
#End Region

    ''' <summary>
    ''' Kept between 0.5 and 1.5 by the Zoom setter.
    ''' </summary>
    Private CurZoom As Double = 1
    ''' <summary>
    ''' The event ID from the previous Playback_UpdateCurEvent call, used to tell a new current
    ''' event from a repeated one.
    ''' </summary>
    Private Playback_PrevID As UInt32

#End Region

#Region " Event Area Class "
    ''' <summary>
    ''' Screen rectangle of one painted event, plus the drum hits drawn inside it. A new instance is
    ''' made on each full paint.
    ''' </summary>
    Private Class EventArea_Class
        Public Left As Integer
        Public Top As Integer
        Public Width As Integer
        Public Height As Integer
        Public wEvent As MidiBand.Event_Class

        ''' <summary>
        ''' Filled by DrawEvent_DrumPattern during the paint that created this area, so it holds
        ''' only the hits that are currently drawn.
        ''' </summary>
        Public DPattern_Hits As New List(Of EventArea_DPatternHit_Class)
        Public DPattern_SubBeatN As Double
        ''' <summary>
        ''' Beats per bar of the loaded pattern; HandleDrumPattern_MouseClick uses it to turn a
        ''' click X into a position within a bar.
        ''' </summary>
        Public DPattern_BeatsPerBar As Integer

        ''' <summary>
        ''' The test is half-open, so the right and bottom edges are excluded, unlike the inclusive
        ''' X2/Y2 tests in the mouse handlers. With Left 10 and Width 20, x = 30 is outside here but
        ''' inside for MouseDown.
        ''' </summary>
        Public Function PointIsInsideArea(ByVal x As Integer, ByVal y As Integer)
            Return (x >= Me.Left) AndAlso (x < Me.Left + Me.Width) AndAlso (y >= Me.Top) AndAlso (y < Me.Top + Me.Height)
        End Function

        Public ReadOnly Property X2() As Integer
            Get
                Return Me.Left + Me.Width
            End Get
        End Property

        Public ReadOnly Property Y2() As Integer
            Get
                Return Me.Top + Me.Height
            End Get
        End Property

    End Class


    ''' <summary>
    ''' One drawn drum hit: its rectangle, its beat within the bar and its sound number, as sent
    ''' back in DrumPattern_DoMod.
    ''' </summary>
    Private Class EventArea_DPatternHit_Class
        Public wRect As Rectangle
        Public HitTime As Double
        Public HitSound As Integer

        Public Sub New()

        End Sub

        Public Sub New(ByVal wRect As Rectangle, ByVal HitTime As Double, ByVal HitSound As Integer)
            Me.wRect = wRect
            Me.HitTime = HitTime
            Me.HitSound = HitSound
        End Sub
    End Class
#End Region

#Region " Zoom / PixelsPerBeat "
    ''' <summary>
    ''' The setter does not repaint; the cursor changes on the next mouse move.
    ''' </summary>
    Public Property EditMode() As Boolean
        Get
            Return wEditMode
        End Get
        Set(ByVal value As Boolean)
            wEditMode = value
        End Set
    End Property

    ''' <summary>
    ''' The value is clamped before use, so 2 becomes 1.5. Setting it recomputes the scrollbar and
    ''' scrolls back to the first event.
    ''' </summary>
    Public Property Zoom() As Double
        Get
            Return CurZoom
        End Get
        Set(ByVal value As Double)
            value = util_Class.FixBound(value, 0.5, 1.5)
            CurZoom = value
            If EventList IsNot Nothing Then UpdateView(True, False)
        End Set
    End Property

    ''' <summary>
    ''' Scaled for DPI but not for zoom; every caller multiplies by CurZoom itself.
    ''' </summary>
    Private ReadOnly Property PixelsPerBeat() As Integer
        Get
            Return DPI.ScaleX(wPixelsPerBeat)
        End Get
    End Property

    Private ReadOnly Property EventsDistancePixels() As Integer
        Get
            Return DPI.ScaleX(wEventsDistancePixels)
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Rebuilt by each full paint. Drag-preview paints leave it untouched, so drag hit tests use
    ''' the layout from before the drag.
    ''' </summary>
    Private EventAreaCol As New List(Of EventArea_Class)


    ''' <summary>
    ''' Index into EventList of the leftmost painted event.
    ''' </summary>
    Private CurPos As Integer

    ''' <summary>
    ''' Recomputes the scrollbar range and requests a repaint. It also cancels any armed drag, so a
    ''' list change during a press cannot leave a stale drag.
    ''' </summary>
    Private Sub UpdateView(ByVal ResetPosition As Boolean, Optional ByVal UpdateScrollBar As Boolean = True)
        Dim tmpTotPixelsLen As Integer
        Dim tmpMax As Integer

        moveEvent_Active = False
        If ResetPosition Then CurPos = 0

        If EventList.Count <> 0 Then
            ' Estimates the full strip width: the song end in beats times pixels per beat, plus
            ' one gap per event. Example: last event at BeatPos 28 with Length 4, 20 px per beat,
            ' zoom 1 and 8 events gives 32 * 20 + 8 * 2 = 656 px.
            tmpTotPixelsLen = CInt((EventList(EventList.Count - 1).Length + EventList(EventList.Count - 1).BeatPos) * PixelsPerBeat * CurZoom + EventList.Count * EventsDistancePixels)

            If ResetPosition Or UpdateScrollBar Then
                If tmpTotPixelsLen > Me.ClientRectangle.Width Then
                    tmpTotPixelsLen = 0
                    tmpMax = EventList.Count - 1
                    ' Sums block widths backwards from the last event until they overflow the
                    ' width. tmpMax ends as the lowest first index whose tail still fits, so
                    ' scrolling stops once the last event reaches the right edge. With a 300 px
                    ' width and blocks of 82 px, the sums are 82, 164, 246 and then 328, so the
                    ' maximum is the third event from the end.
                    For n As Integer = EventList.Count - 1 To 0 Step -1
                        tmpTotPixelsLen += EventList(n).Length * PixelsPerBeat * CurZoom + EventsDistancePixels
                        If tmpTotPixelsLen > Me.ClientRectangle.Width Then Exit For
                        tmpMax = n
                    Next
                    HScrollBar1.Enabled = True
                    HScrollBar1.Maximum = tmpMax


                    ' Setting Value outside Minimum..Maximum throws, for example when CurPos is
                    ' beyond the new maximum; in that case the view falls back to the first event.
                    Try
                        HScrollBar1.Value = CurPos
                    Catch ex As Exception
                        HScrollBar1.Value = 0
                    End Try

                Else
                    ' The whole list fits, so the view snaps to the first event and scrolling is
                    ' disabled.
                    CurPos = 0
                    HScrollBar1.Enabled = False
                End If
            End If
        End If


        ' Only the area above the scrollbar is invalidated; the scrollbar paints itself.
        Me.Invalidate(New Rectangle(0, 0, Me.ClientRectangle.Width, HScrollBar1.Top - 1))
    End Sub


    Public Sub Process_ListChange(ByVal Sender As Object)
        '---------------- refresh form
        If Sender IsNot Me Then
            UpdateView(False, True)
        End If
    End Sub

#Region " Event Is Playing Timer "

    ''' <summary>
    ''' Called by the host as playback advances. If ScrollToSelectedEvent scrolled, the scrollbar's
    ''' ValueChanged handler has already repainted. If the current event is the same as last time,
    ''' only its block is repainted, with the cursor-line flag set. A new event triggers a full
    ''' repaint to move the playing highlight. An ID of 0 scrolls to the first selected event and
    ''' repaints.
    ''' </summary>
    Public Sub Playback_UpdateCurEvent(ByVal EventID As UInt32, ByVal TimePos As Double)
        Playback_TimePos = TimePos   'for drawing the vertical line
        If EventID > 0 Then
            If Not ScrollToSelectedEvent(EventID) Then
                If Playback_PrevID = EventID Then
                    For Each wArea As EventArea_Class In EventAreaCol
                        If wArea.wEvent.ID = EventID Then
                            Paint_DrawPlaybackCursorLine_FLAG = True
                            Me.Invalidate(New Rectangle(wArea.Left, wArea.Top, wArea.Width, wArea.Height))
                            Exit For
                        End If
                    Next
                Else
                    UpdateView(False, False)
                End If
            End If
        Else
            ScrollToSelectedEvent(0)
            UpdateView(False, False)
        End If
        Playback_PrevID = EventID
    End Sub

#End Region

    ''' <summary>
    ''' Focuses the event under the press point with a left button, unless the press turned into a
    ''' drag.
    ''' </summary>
    Private Sub ctrlMidiBand_SmallList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Dim myarea As EventArea_Class

        If moveEvent_MoveStarted = False And lmouseDOWN_Button = Windows.Forms.MouseButtons.Left Then
            For Each myarea In EventAreaCol
                If lmouseDOWN_X >= myarea.Left AndAlso lmouseDOWN_X <= myarea.X2 AndAlso lmouseDOWN_Y >= myarea.Top AndAlso lmouseDOWN_Y <= myarea.Y2 Then
                    RaiseEvent SpecialMessage(MidiBand.SpecialMessages_ENUM.Focus, myarea.wEvent, Nothing)
                    Exit Sub
                End If
            Next myarea
        End If

    End Sub

    ''' <summary>
    ''' Records the press, then handles it according to where it landed and which button was used.
    ''' Left on an event selects it and may arm a drag. Right on an event goes first to drum
    ''' editing, then to the event menu. Right on empty space to the right opens the background
    ''' menu. Left on empty space starts a rubber band.
    ''' </summary>
    Private Sub ctrlMidiBand_SmallList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Dim myarea As EventArea_Class
        Dim tmpEvent As MidiBand.Event_Class
        Dim tmpR As Integer

        moveEvent_Active = False
        selectEvent_Active = False

        lmouseDOWN_X = e.X
        lmouseDOWN_Y = e.Y
        lmouseDOWN_Button = e.Button
        lmouseDown_HandledDrumsPattern = False

        tmpR = 0
        ' tmpR is overwritten on every pass, so after the loop it holds the right edge of the last
        ' painted block.
        For Each myarea In EventAreaCol
            tmpR = myarea.X2
            If e.X >= myarea.Left AndAlso e.X <= myarea.X2 AndAlso e.Y >= myarea.Top AndAlso e.Y <= myarea.Y2 Then
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    '---select superclick
                    If Control.ModifierKeys <> Keys.Control = True And Control.ModifierKeys <> Keys.Shift = True Then
                        For Each tmpEvent In EventList
                            tmpEvent.Selected = False
                        Next
                    End If

                    If Control.ModifierKeys = Keys.Control Then
                        myarea.wEvent.Selected = Not myarea.wEvent.Selected
                    Else
                        myarea.wEvent.Selected = True
                    End If
                    UpdateView(False, False)
                    RaiseEvent ListChanged(Me, MidiBand.ChangeType_ENUM.Selected, myarea.wEvent)

                    ' A drag is armed only when no modifier key is held; the drag itself starts in
                    ' MouseMove.
                    If Control.ModifierKeys = Keys.None Then
                        moveEvent_Active = True
                        moveEvent_MoveStarted = False
                        moveEvent_areaObj = myarea
                        moveEvent_startMouseX = e.X
                        moveEvent_startMouseY = e.Y
                        moveEvent_destOBJ = Nothing
                    End If

                    Exit Sub
                ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                    ' In edit mode, a right-click on a drum hit deletes it. When that happens, no
                    ' menu is shown and the selection is left as it was.
                    lmouseDown_HandledDrumsPattern = HandleDrumPattern_MouseClick(e)

                    If lmouseDown_HandledDrumsPattern = False Then
                        ' A right-click on an unselected event selects only that event. A
                        ' right-click on an already selected event keeps the current
                        ' multi-selection.
                        If myarea.wEvent.Selected = False Then
                            '---select superclick
                            For Each tmpEvent In EventList
                                tmpEvent.Selected = False
                            Next
                            myarea.wEvent.Selected = True
                            UpdateView(False, False)
                            RaiseEvent ListChanged(Me, MidiBand.ChangeType_ENUM.Selected, myarea.wEvent)
                        End If

                        Msg_ClickedObj = myarea.wEvent
                        cmnuEventRClick.Show(Me, New Point(e.X, e.Y))
                    End If
                End If
                Exit Sub
            End If
        Next myarea
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The background menu opens only to the right of the last painted block, so
            ' right-clicks in the gaps between blocks or above them do nothing. With no painted
            ' blocks tmpR is 0, so any x greater than 0 qualifies.
            If e.X > tmpR Then
                Msg_ClickedObj = Nothing
                cmnuBackRClick.Show(Me, New Point(e.X, e.Y))
            End If

        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            ' Existing selections are kept here; the band only adds to them or toggles them on
            ' release.
            selectEvent_Active = True
            selectEvent_startMouseX = e.X
            selectEvent_startMouseY = e.Y

        End If

    End Sub

    Private Sub ctrlMidiBand_SmallList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        lmouseUP_X = e.X
        lmouseUP_Y = e.Y


        If moveEvent_Active = True Then
            '---
            moveEvent_Active = False
            '---perform event moving: update BeatPos and send DoMod
            If moveEvent_MoveStarted Then
                '---
                '---destination position is defined (by MouseMove sub):
                moveEvent_MoveStarted = False
                ' Repaints so the floating block is removed and EventAreaCol is rebuilt.
                Me.Invalidate(New Rectangle(0, 0, Me.ClientRectangle.Width, HScrollBar1.Top - 1))

                '---collect move-event info and raise MOVE_Event: perform move in PARENT-FORM
                Dim tmpInfo As New MidiBand.Extra_Pars
                tmpInfo.DestObj = moveEvent_destOBJ
                ' The host performs the move; DestObj is Nothing if the block was released over no
                ' event.
                RaiseEvent SpecialMessage(MidiBand.SpecialMessages_ENUM.MoveSingleEvent_DragDrop, moveEvent_areaObj.wEvent, tmpInfo)
                ' Marks the release as handled so it is not also treated as a drum click below.
                lmouseDown_HandledDrumsPattern = True
            End If
            moveEvent_areaObj = Nothing
            moveEvent_destOBJ = Nothing

        ElseIf selectEvent_Active = True Then
            '---
            selectEvent_Active = False
            '---
            Dim area As EventArea_Class
            Dim col As New Collection
            ' Normalises the band so tmpX <= tmpEndX and tmpY <= tmpEndY whichever way it was
            ' dragged.
            Dim tmpX As Integer = selectEvent_startMouseX
            Dim tmpEndX As Integer = e.X
            Dim tmpY As Integer = selectEvent_startMouseY
            Dim tmpEndY As Integer = e.Y

            If tmpX > tmpEndX Then util_Class.Swap(tmpX, tmpEndX)
            If tmpY > tmpEndY Then util_Class.Swap(tmpY, tmpEndY)
            '---select overlapping events
            For Each area In EventAreaCol
                If tmpX >= area.Left AndAlso tmpX <= area.X2 Then
                    col.Add(area)
                ElseIf tmpEndX >= area.Left AndAlso tmpEndX <= area.X2 Then
                    col.Add(area)
                ElseIf tmpX <= area.Left AndAlso tmpEndX >= area.X2 Then
                    col.Add(area)
                End If
            Next
            For Each area In col
                If Control.ModifierKeys = Keys.Control Then
                    area.wEvent.Selected = Not area.wEvent.Selected
                Else
                    area.wEvent.Selected = True
                End If
            Next

            ' The event argument is Nothing because several events may have changed.
            RaiseEvent ListChanged(Me, MidiBand.ChangeType_ENUM.Selected, Nothing)
            Me.Invalidate()

            '---
            Exit Sub
        End If

        ' This is reached by a plain release, including a left click that armed a drag which never
        ' started. In edit mode it selects an existing drum hit or asks to add one.
        If lmouseDown_HandledDrumsPattern = False Then HandleDrumPattern_MouseClick(e)

    End Sub

    ''' <summary>
    ''' Returns True only when DrumPattern_DoMod was raised, and only does so in edit mode inside a
    ''' painted block. On a drawn hit, left selects it and right deletes it. On an empty spot, only
    ''' the left button raises an add request with the click position, so a right-click there
    ''' returns False and the caller shows the menu.
    ''' </summary>
    Public Function HandleDrumPattern_MouseClick(ByVal e As System.Windows.Forms.MouseEventArgs) As Boolean
        Dim tmpHit As EventArea_DPatternHit_Class
        Dim tmpInfo, tmpInfoADD As DPatternEditorControl.DrumPattern_ModInfo
        Dim tmpYpix As Integer

        If EditMode = True And EventAreaCol IsNot Nothing Then
            For Each myArea As EventArea_Class In EventAreaCol
                If myArea.PointIsInsideArea(e.X, e.Y) Then
                    '---check clicked hit
                    For Each h As EventArea_DPatternHit_Class In myArea.DPattern_Hits
                        ' The hit rectangles come from the latest paint, so they match what the
                        ' user sees.
                        If h.wRect.Contains(e.X, e.Y) Then
                            tmpHit = h
                            Exit For
                        End If
                    Next
                    If tmpHit IsNot Nothing Then
                        If e.Button = Windows.Forms.MouseButtons.Left Then
                            tmpInfo.ModType = DPatternEditorControl.DrumPattern_ModType.Select
                        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                            tmpInfo.ModType = DPatternEditorControl.DrumPattern_ModType.Delete
                        End If
                        tmpInfo.HitSound = tmpHit.HitSound
                        tmpInfo.HitTime = tmpHit.HitTime
                        RaiseEvent DrumPattern_DoMod(myArea.wEvent.ID, tmpInfo)
                        Return True

                    ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
                        ' Converts the click into a fraction of a bar measured from the block's
                        ' left edge. Whole bars are dropped, and the remainder is scaled by
                        ' BeatsPerBar / 4. With 4 beats, 20 px per beat and zoom 1, a bar is 80
                        ' px, so a click 100 px in gives 1.25, then 0.25, then 0.25. With 3 beats,
                        ' a bar is 60 px and a click 75 px in gives 0.25 * 0.75 = 0.1875.
                        tmpInfoADD.ClickX = (e.X - myArea.Left) / (myArea.DPattern_BeatsPerBar * Me.PixelsPerBeat * CurZoom)
                        tmpInfoADD.ClickX -= Int(tmpInfoADD.ClickX)
                        tmpInfoADD.ClickX *= (myArea.DPattern_BeatsPerBar / 4)
                        tmpYpix = DPI.ScaleY(DrumEditor_EventHeight)
                        ' Only containment in the whole block is checked, so a click above the
                        ' drum rows gives a negative ClickY.
                        tmpInfoADD.ClickY = (e.Y - DPI.ScaleY(DrumEditor_StartY)) / DPI.ScaleY(70)        'per risoluzione 96-DPI
                        RaiseEvent DrumPattern_DoMod(myArea.wEvent.ID, tmpInfoADD)
                        Return True
                    End If
                End If
            Next
        End If

        Return False
    End Function

    ''' <summary>
    ''' Paints in one of two modes. During a started drag, it draws the existing areas plus a
    ''' floating block and returns without rebuilding anything. Otherwise it lays out events from
    ''' CurPos, rebuilding EventAreaCol and each area's drum hits, until the strip's width is
    ''' filled.
    ''' </summary>
    Private Sub ctrlMidiBand_SmallList_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        '---
        Dim tmpArea As EventArea_Class
        Dim tmpX As Integer
        Dim tmpBC As New SolidBrush(Me.BackColor)

        Dim SubdivideBeatsMode As Double
        Dim Ih As Integer
        Dim tmpL As Integer
        Dim nn As Integer

        Dim tmpBeat_minimum As Double
        Dim tmpBeat_maximum As Double
        Dim tmpRectF As RectangleF
        ' The flag is copied and cleared at once, so a single request draws the cursor line in one
        ' paint only.
        Dim DrawPlaybackCursorLine_NOW As Boolean = Paint_DrawPlaybackCursorLine_FLAG
        Paint_DrawPlaybackCursorLine_FLAG = False

        If Me.EventList Is Nothing Then tmpBC.Dispose() : Exit Sub    ' 2011-05-11

        ' Ih is the top of the event blocks, pushed down when the ruler is shown.
        Ih = DPI.ScaleY(16)
        If Me.ShowRuler = True Then
            Ih += DPI.ScaleY(8)
        End If
        Dim NormalEventBrush As New SolidBrush(Color.FromArgb(255, 181, 229, 181))
        Dim tmpEvenEventH As Integer = Me.HScrollBar1.Top - Ih - 4
        '---draw ruler once
        If ShowRuler = True Then
            tmpBeat_minimum = 0
            tmpBeat_maximum = 0
            If EventList.Count > 0 Then
                ' The ruler labels beats from the first visible event's beat up to the end of the
                ' song.
                tmpBeat_minimum = EventList(CurPos).BeatPos
                tmpBeat_maximum = EventList(EventList.Count - 1).BeatPos + EventList(EventList.Count - 1).Length
            End If
            SubdivideBeatsMode = 1
            If GridSize > 0 And GridSize < 1.5 Then
                SubdivideBeatsMode = GridSize
            End If

            ' Each step advances one grid unit; nn is the pixel X of the tick.
            For sj As Double = 0 To Me.ClientRectangle.Width / (PixelsPerBeat * CurZoom) Step SubdivideBeatsMode
                nn = sj * PixelsPerBeat * CurZoom
                If tmpBeat_minimum >= tmpBeat_maximum Then Exit For

                ' Snaps a beat that is within 0.01 of a whole number, so drift from repeatedly
                ' adding a fractional step does not stop whole beats from being recognised.
                If Math.Abs(tmpBeat_minimum - Math.Round(tmpBeat_minimum)) < 0.01 Then
                    tmpBeat_minimum = Math.Round(tmpBeat_minimum)
                End If
                ' Bar starts get a double tall line, whole beats a medium line and subdivisions a
                ' short grey line. With 4 beats per bar: 0, 4 and 8 are bars; 1, 2 and 3 are
                ' beats; 0.5 is a subdivision.
                If tmpBeat_minimum Mod BeatsPerBar = 0 Then
                    '---draw first beat of every bar (+1/2)
                    e.Graphics.DrawLine(Pens.Green, nn, 10, nn, Ih - 2)
                    e.Graphics.DrawLine(Pens.DarkGreen, nn + 1, 10, nn + 1, Ih - 2)
                Else
                    If (tmpBeat_minimum - Int(tmpBeat_minimum)) = 0 Then
                        '---1/1 note
                        e.Graphics.DrawLine(Pens.DarkBlue, nn, 13, nn, Ih - 2)
                    Else
                        '---draw beats between points
                        e.Graphics.DrawLine(Pens.Gray, nn, 16, nn, Ih - 2)
                    End If
                End If
                tmpBeat_minimum += SubdivideBeatsMode
            Next sj
            ' The baseline runs only to the last tick drawn.
            e.Graphics.DrawLine(Pens.LightGray, 0, Ih - 2, nn, Ih - 2)
        End If

        ''ATTENZIONE!! Il BRUSH va creato qui! Problema di Dispose al Window_MinChanged
        Dim NoteChordETHPen As New System.Drawing.Pen(Color.FromArgb(255, 91, 179, 91))
        NoteChordETHPen.Width = 2.0F
        NoteChordETHPen.LineJoin = System.Drawing.Drawing2D.LineJoin.Round

        If moveEvent_Active = True And moveEvent_MoveStarted = True Then
            '---
            Dim wColor_Active As New SolidBrush(Color.FromArgb(100, 50, 50, 200))
            Dim wPen_Active As New Pen(Color.FromArgb(100, 20, 20, 220))
            Dim tmpSingleEvent As MidiBand.Event_Class
            Dim OrgTimeCaption As String
            Dim x, y As Integer
            Dim tmpS As String
            Dim tmpMovingChord As String
            Dim tmpMovingChordSIZE As SizeF
            Dim tmpSize As SizeF

            moveEvent_destOBJ = Nothing

            ' Keeps the grab offset, so the block does not jump under the cursor. Example: block
            ' Left 100, pressed at X 110 and mouse now at 250 gives x = 240.
            x = moveEvent_curMouseX - (moveEvent_startMouseX - moveEvent_areaObj.Left)
            y = moveEvent_curMouseY - (moveEvent_startMouseY - moveEvent_areaObj.Top)

            For Each tmpArea In EventAreaCol
                tmpSingleEvent = tmpArea.wEvent
                If tmpSingleEvent.ChordNote = NotesEnum.None Then
                    tmpS = "-"
                Else
                    tmpS = NotesStuffModule.GetNoteCaption(tmpSingleEvent.ChordNote, tmpSingleEvent.wNotation) & NotesStuffModule.Util_GetChordOBJ_From_Name(tmpSingleEvent.ChordType).Suffix
                End If
                tmpL = tmpSingleEvent.Length * PixelsPerBeat * CurZoom - EventsDistancePixels
                ' Bar and beat are both 1-based. BeatPos 9 with 4 beats per bar gives 9 \ 4 + 1 =
                ' 3 and 9 Mod 4 + 1 = 2, so the caption is "3:2".
                OrgTimeCaption = (CInt(tmpSingleEvent.BeatPos) \ CInt(BeatsPerBar) + 1) & ":" & (CInt(tmpSingleEvent.BeatPos) Mod BeatsPerBar + 1)

                '---print label original position
                e.Graphics.DrawString(OrgTimeCaption, ChordFont, Brushes.Black, tmpArea.Left, 2)
                '---
                tmpSize = e.Graphics.MeasureString(tmpS, ChordFont)

                '---modify moving dest object
                If tmpArea.Left = moveEvent_areaObj.Left Then
                    tmpMovingChord = tmpS
                    tmpMovingChordSIZE = tmpSize
                End If

                ' The destination is the block whose horizontal span contains the floating block's
                ' left edge. If two spans share that X, the later one wins because the loop keeps
                ' going.
                If x >= tmpArea.Left AndAlso x <= tmpArea.Left + tmpArea.Width Then
                    'draw move destination 
                    e.Graphics.DrawRectangle(Pens.LightGray, tmpArea.Left, tmpArea.Top, tmpL, tmpArea.Height)
                    e.Graphics.DrawString(tmpS, ChordFont, Brushes.Gray, tmpArea.Left + tmpL / 2 - tmpSize.Width / 2, tmpArea.Top + tmpArea.Height / 2 - tmpSize.Height / 2)
                    moveEvent_destOBJ = tmpArea.wEvent

                Else
                    '---draw unselected event 
                    If tmpSingleEvent.Selected Then
                        e.Graphics.FillRectangle(Brushes.White, tmpArea.Left, tmpArea.Top, tmpL, tmpArea.Height)
                    Else
                        e.Graphics.FillRectangle(NormalEventBrush, tmpArea.Left, tmpArea.Top, tmpL, tmpArea.Height)
                    End If
                    e.Graphics.DrawRectangle(NoteChordETHPen, tmpArea.Left, tmpArea.Top, tmpL, tmpArea.Height)
                    e.Graphics.DrawString(tmpS, ChordFont, Brushes.Black, tmpArea.Left + tmpL / 2 - tmpSize.Width / 2, tmpArea.Top + tmpArea.Height / 2 - tmpSize.Height / 2)
                End If
            Next

            '---draw selected event in the foreground
            e.Graphics.FillRectangle(wColor_Active, x, y, moveEvent_areaObj.Width, moveEvent_areaObj.Height)
            e.Graphics.DrawRectangle(wPen_Active, x, y, moveEvent_areaObj.Width - 1, moveEvent_areaObj.Height - 1)
            e.Graphics.DrawString(tmpMovingChord, ChordFont, Brushes.Black, x + moveEvent_areaObj.Width / 2 - tmpMovingChordSIZE.Width / 2, y + moveEvent_areaObj.Height / 2 - tmpMovingChordSIZE.Height / 2)
            wColor_Active.Dispose()
            wPen_Active.Dispose()
            NormalEventBrush.Dispose()
            NoteChordETHPen.Dispose()
            tmpBC.Dispose()

            ' Returning here keeps EventAreaCol as it was when the drag began.
            Exit Sub
        End If


        ' From here the layout is rebuilt from scratch, and earlier areas and their drum hits are
        ' dropped.
        EventAreaCol.Clear()

        ' Saved so the clip can be restored after each block is drawn with its own clip.
        tmpRectF = e.Graphics.ClipBounds
        ' The loop stops once X passes the width, so a partly visible last block is still painted
        ' and gets an area.
        For sj As Integer = CurPos To EventList.Count - 1
            Dim chord As String
            Dim tmpSingleEvent As MidiBand.Event_Class
            Dim singleAreaDATA As EventArea_Class
            Dim tmpCaption As String

            tmpSingleEvent = EventList(sj)
            If tmpSingleEvent.ChordNote = NotesEnum.None Then
                chord = "-"
            Else
                chord = NotesStuffModule.GetNoteCaption(tmpSingleEvent.ChordNote, tmpSingleEvent.wNotation) & NotesStuffModule.Util_GetChordOBJ_From_Name(tmpSingleEvent.ChordType).Suffix
            End If

            tmpL = CInt(tmpSingleEvent.Length * PixelsPerBeat * CurZoom - EventsDistancePixels)
            singleAreaDATA = New EventArea_Class
            tmpCaption = (CInt(tmpSingleEvent.BeatPos) \ CInt(BeatsPerBar) + 1) & ":" & (CInt(tmpSingleEvent.BeatPos) Mod BeatsPerBar + 1)
            e.Graphics.DrawString(tmpCaption, Me.Font, Brushes.Gray, tmpX, 2)

            Dim tmpSize As SizeF = e.Graphics.MeasureString(chord, ChordFont)

            ' The playing highlight alternates between two blues as PlayingCounter changes parity.
            If tmpSingleEvent.isPlaying Then
                If tmpSingleEvent.PlayingCounter Mod 2 = 0 Then
                    e.Graphics.FillRectangle(Brushes.DodgerBlue, tmpX, Ih, tmpL, tmpEvenEventH)
                Else
                    e.Graphics.FillRectangle(Brushes.DeepSkyBlue, tmpX, Ih, tmpL, tmpEvenEventH)
                End If
            ElseIf tmpSingleEvent.Selected = True Then
                e.Graphics.FillRectangle(Brushes.White, tmpX, Ih, tmpL, tmpEvenEventH)
            Else
                e.Graphics.FillRectangle(NormalEventBrush, tmpX, Ih, tmpL, tmpEvenEventH)
            End If

            '---draw VERTICAL LINE of playing cursor
            If DrawPlaybackCursorLine_NOW = True Then
                ' The line is drawn only in the event that contains the playback time, and only
                ' once per paint.
                If tmpSingleEvent.BeatPos <= Playback_TimePos AndAlso tmpSingleEvent.BeatPos + tmpSingleEvent.Length >= Playback_TimePos Then
                    Dim tmpCursorPosX As Integer = CInt(CurZoom * Me.PixelsPerBeat * (Playback_TimePos - tmpSingleEvent.BeatPos) + tmpX)
                    Dim PlaybackCursor_Line As New Pen(Color.Black)
                    PlaybackCursor_Line.Width = 2
                    e.Graphics.DrawLine(PlaybackCursor_Line, tmpCursorPosX, DPI.ScaleY(DrumEditor_StartY), tmpCursorPosX, Ih + tmpEvenEventH)
                    PlaybackCursor_Line.Dispose()
                    DrawPlaybackCursorLine_NOW = False
                End If
            End If

            If tmpSingleEvent.CrashHit Then e.Graphics.FillRectangle(Brushes.Red, tmpX, Ih, DPI.ScaleX(DrumEditor_EventWidth), DPI.ScaleY(DrumEditor_EventHeight))

            singleAreaDATA.Left = tmpX
            singleAreaDATA.Width = tmpL
            singleAreaDATA.Top = Ih
            singleAreaDATA.Height = tmpEvenEventH
            singleAreaDATA.wEvent = tmpSingleEvent
            EventAreaCol.Add(singleAreaDATA)

            ' Clipping to the block keeps long chord names and drum hits from spilling onto
            ' neighbouring blocks.
            e.Graphics.SetClip(New Rectangle(tmpX, Ih, tmpL, tmpEvenEventH))
            e.Graphics.DrawString(chord, Me.ChordFont, Brushes.Black, tmpX + tmpL / 2 - tmpSize.Width / 2, Ih + DPI.ScaleY(2))

            ' Draws the drum hits and fills this area's DPattern_Hits for hit testing.
            DrawEvent_Patterns(e, singleAreaDATA)

            e.Graphics.DrawRectangle(NoteChordETHPen, tmpX, Ih, tmpL, DrumEditor_StartY - Ih - 1)
            e.Graphics.SetClip(tmpRectF)

            ' Advances by the block width plus the gap, which is the same as Length *
            ' PixelsPerBeat * CurZoom.
            tmpX += tmpL + EventsDistancePixels
            If tmpX > Me.ClientRectangle.Width Then Exit For
        Next
        '---draw line
        e.Graphics.DrawRectangle(Pens.Gray, 0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)
        NormalEventBrush.Dispose()
        NoteChordETHPen.Dispose()
        tmpBC.Dispose()


        ' The rubber band is drawn last so it stays visible over the blocks.
        If selectEvent_Active = True Then
            Dim selX As Integer = selectEvent_startMouseX
            Dim selEndX As Integer = selectEvent_curMouseX
            Dim selY As Integer = selectEvent_startMouseY
            Dim selEndY As Integer = selectEvent_curMouseY

            If selX > selEndX Then util_Class.Swap(selX, selEndX)
            If selY > selEndY Then util_Class.Swap(selY, selEndY)

            e.Graphics.DrawRectangle(Pens.DarkBlue, selX, selY, selEndX - selX, selEndY - selY)
        End If

    End Sub
    ''' <summary>
    ''' Drum patterns are the only layer drawn here.
    ''' </summary>
    Private Sub DrawEvent_Patterns(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal areaObj As EventArea_Class)
        DrawEvent_DrumPattern(e, areaObj)
    End Sub


    ''' <summary>
    ''' Loads either the event's own XML pattern or the project's pattern file for it. It then
    ''' repeats the pattern's hits bar after bar across the event, shifted by where the event falls
    ''' in the pattern's bar. Each drawn hit is recorded in the area so clicks can address it.
    ''' </summary>
    Private Sub DrawEvent_DrumPattern(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal areaObj As EventArea_Class)
        '---draw single drum pattern on ENTIRE event
        Dim wEvent As MidiBand.Event_Class
        Dim Pattern As String
        Dim dPattern As DPatternPlayerClass
        Dim offsetBeatPos As Double
        Dim PatternSimpleName As String

        wEvent = areaObj.wEvent

        If wEvent.UseCustom_DrumPattern = True Then
            offsetBeatPos = wEvent.BeatPos
            PatternSimpleName = wEvent.XML_CustomDrumPattern
        Else
            'SE PATTERN NORMALE -> virtualmente salta alla posizione di partenza del cambio accordo...
            PatternSimpleName = ""
            Pattern = wProject.GetEventDrumPattern(wProject.GetEventIndex(wEvent.ID), offsetBeatPos)
            '---drum pattern offset is always from LEFT dialog (ex. change from estri to strings)
        End If
        dPattern = New DPatternPlayerClass

        '---load drums pattern from file
        Dim DrumPatternLoaded As Boolean
        ' A non-empty pattern name is loaded from the drum-patterns folder with the configured
        ' extension; otherwise the custom XML string is parsed.
        If Pattern <> "" Then
            DrumPatternLoaded = dPattern.LoadPatternFromFile(util_Class.GetAbsolutePath(My.Settings.DrumsPatternsPath, False) & "\" & Pattern & My.Settings.DrumsPatternExtension, False)
        Else
            Dim xmlString As New System.IO.StringReader(PatternSimpleName)
            DrumPatternLoaded = dPattern.LoadPatternFromXML(New System.Xml.XmlTextReader(xmlString), "")
        End If


        ' If loading fails, nothing is drawn and the area has no drum hits to click.
        If DrumPatternLoaded = False Then Exit Sub

        ' SoundList holds semicolon-separated sound numbers. SoundNList maps each number, from 0
        ' to 127, to its row index. For "36;38;42;", Split gives four parts with the last one
        ' empty; the loop covers the first three, giving 36 → 0, 38 → 1 and 42 → 2.
        Dim tmpSounds() As String = Split(dPattern.SoundList, ";")
        Dim SoundNList(127) As Integer
        For SoundN As Integer = 0 To tmpSounds.GetUpperBound(0) - 1
            SoundNList(CInt(tmpSounds(SoundN))) = SoundN
        Next

        Dim BeatsLoop As Double

        Dim tmpY, tmpYpix As Integer
        tmpY = DPI.ScaleY(DrumEditor_StartY)
        tmpYpix = DPI.ScaleY(DrumEditor_EventHeight)
        Dim pEvent As HitEventClass
        Dim MidiBeatN As Double
        Dim subBeatN As Double
        Dim x2 As Integer
        Dim MyRect As Rectangle, MyBrush As Drawing2D.LinearGradientBrush
        Dim eventList_WITH_offset As ArrayList = dPattern.GetHitEventList

        ' subBeatN is how far into the pattern's bar the event starts. For example, BeatPos 10,
        ' offset 8 and 4 beats per bar give 2.
        subBeatN = (wEvent.BeatPos - offsetBeatPos) Mod dPattern.BeatsPerBar
        areaObj.DPattern_SubBeatN = subBeatN
        areaObj.DPattern_BeatsPerBar = dPattern.BeatsPerBar

        ' The bound is inclusive and includes subBeatN, so every bar the shifted block reaches
        ' is walked. Hits outside 0 to Length are dropped.
        For BeatsLoop = 0 To (wEvent.Length + subBeatN) / dPattern.BeatsPerBar
            '---draw the entire DrumPattern
            For Each pEvent In eventList_WITH_offset
                ' Example: a hit at pattern beat 3 with subBeatN 2 falls at 1 in the first bar and
                ' at 5 in the next. For an event of Length 4, only the hit at 1 is drawn.
                MidiBeatN = pEvent.MidiBeatN - subBeatN + BeatsLoop * dPattern.BeatsPerBar
                If MidiBeatN >= 0 And MidiBeatN < wEvent.Length Then
                    x2 = MidiBeatN * PixelsPerBeat * CurZoom
                    MyRect.X = x2 + areaObj.Left
                    MyRect.Width = DPI.ScaleX(DrumEditor_EventWidth) * CurZoom
                    ' Each sound keeps its own row, in SoundList order.
                    MyRect.Y = tmpY + SoundNList(pEvent.SoundN) * tmpYpix
                    MyRect.Height = tmpYpix
                    MyBrush = New System.Drawing.Drawing2D.LinearGradientBrush(MyRect, Me.drumPatternPen(SoundNList(pEvent.SoundN)).Color, Color.White, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
                    ' HitTime is the hit's beat in the bar as the pattern editor holds it, rotated
                    ' so that the block's left edge is beat 0, so DrumPattern_DoMod addresses it.
                    areaObj.DPattern_Hits.Add(New EventArea_DPatternHit_Class(MyRect, MidiBeatN Mod dPattern.BeatsPerBar, pEvent.SoundN))
                    e.Graphics.FillRectangle(MyBrush, MyRect)
                    MyBrush.Dispose()
                    e.Graphics.DrawRectangle(Me.drumPatternPen(SoundNList(pEvent.SoundN)), MyRect)
                End If
            Next pEvent
        Next
    End Sub

#Region " Drum Pens "
    ''' <summary>
    ''' Builds eight pens whose colours repeat every four, so rows n and n + 4 share a colour. Each
    ''' pen's width is scaled for DPI.
    ''' </summary>
    Private Sub CreatePens()
        ReDim wPens(7)
        wPens(0) = New Pen(Color.Blue)
        wPens(1) = New Pen(Color.Green)
        wPens(2) = New Pen(Color.Red)
        wPens(3) = New Pen(Color.DarkOliveGreen)
        wPens(4) = New Pen(Color.Blue)
        wPens(5) = New Pen(Color.Green)
        wPens(6) = New Pen(Color.Red)
        wPens(7) = New Pen(Color.DarkOliveGreen)

        For Index As Integer = 0 To wPens.GetUpperBound(0)
            wPens(Index).LineJoin = Drawing2D.LineJoin.Round
            wPens(Index).Width = DPI.ScaleX_Float(1)
        Next
    End Sub

    ''' <summary>
    ''' Row indices past the last pen fall back to pen 0; for example, row 9 is drawn blue.
    ''' </summary>
    Private ReadOnly Property drumPatternPen(ByVal Index As Integer) As Pen
        Get
            If Index <= wPens.GetUpperBound(0) Then
                Return wPens(Index)
            Else
                Return wPens(0)
            End If
        End Get
    End Property
#End Region

#Region " Menu Click "
    ''' <summary>
    ''' One handler serves five menu items and dispatches on the sender's Tag text. A Tag that
    ''' matches none of the branches does nothing.
    ''' </summary>
    Private Sub mnuEventRClick_Click(ByVal sender As System.Windows.Forms.ToolStripMenuItem, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click, CopyToolStripMenuItem.Click, PasteToolStripMenuItem.Click, DeleteToolStripMenuItem.Click, InsertToolStripMenuItem.Click
        '----
        Dim Tag As Object = sender.Tag
        If Tag = "Cut" Then
            RaiseEvent SpecialMessage(MidiBand.SpecialMessages_ENUM.Cut, Msg_ClickedObj, Nothing)
        ElseIf Tag = "Copy" Then
            RaiseEvent SpecialMessage(MidiBand.SpecialMessages_ENUM.Copy, Msg_ClickedObj, Nothing)
        ElseIf Tag = "Paste" Then
            RaiseEvent SpecialMessage(MidiBand.SpecialMessages_ENUM.Paste, Msg_ClickedObj, Nothing)
        ElseIf Tag = "Delete" Then
            RaiseEvent SpecialMessage(MidiBand.SpecialMessages_ENUM.Delete, Msg_ClickedObj, Nothing)
        ElseIf Tag = "Insert" Then
            RaiseEvent SpecialMessage(MidiBand.SpecialMessages_ENUM.Insert, Msg_ClickedObj, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The background menu's Insert and Paste send no clicked event.
    ''' </summary>
    Private Sub InsertToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InsertToolStripMenuItem1.Click
        RaiseEvent SpecialMessage(MidiBand.SpecialMessages_ENUM.Insert, Nothing, Nothing)
    End Sub
    Private Sub PasteToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem1.Click
        RaiseEvent SpecialMessage(MidiBand.SpecialMessages_ENUM.Paste, Nothing, Nothing)
    End Sub

#End Region

    ''' <summary>
    ''' Moves the first visible event to the scrollbar position and repaints.
    ''' </summary>
    Private Sub HScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        CurPos = HScrollBar1.Value
        UpdateView(False, False)
    End Sub

    ''' <summary>
    ''' Routes programmatic Value changes, from UpdateView and ScrollToSelectedEvent, through the
    ''' same repaint. UpdateView(False, False) does not touch the scrollbar, so this cannot loop.
    ''' </summary>
    Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
        HScrollBar1_Scroll(Nothing, Nothing)
    End Sub


#Region " Move View (Scroll) to currently Selected Event "

    ''' <summary>
    ''' Returns True only when it changed the scrollbar Value, which repaints through ValueChanged.
    ''' It returns False when there is no target, the target is already painted, scrolling is
    ''' disabled or the view is already at that index.
    ''' </summary>
    Public Function ScrollToSelectedEvent(Optional ByVal EventID As UInt32 = 0) As Boolean
        '---Make SelectedEvent visibile in the ListBox (determine the right PosOffset)
        '---the selected event PixelWidth must be already calculated (>0)
        '----
        Dim tmpPosOffset As Integer = 0
        Dim tmpSelectedID As Integer

        If EventID = 0 Then
            '---search first selected event in the list
            For i As Integer = 0 To EventList.Count - 1
                If EventList(i).Selected Then
                    tmpSelectedID = EventList(i).ID
                    tmpPosOffset = i
                    Exit For
                End If
            Next
        Else
            For i As Integer = 0 To EventList.Count - 1
                If EventList(i).ID = EventID Then
                    tmpSelectedID = EventList(i).ID
                    tmpPosOffset = i
                    Exit For
                End If
            Next
        End If

        ' An ID of 0 is treated as having no target.
        If tmpSelectedID <> 0 Then
            For Each singleArea As EventArea_Class In EventAreaCol
                If singleArea.wEvent.ID = tmpSelectedID Then Exit Function        'se evento attuale risulta visibile, non fare nulla
            Next
            '---se evento attuale non risulta visibile, settare offset evento selezionato come primo evento visibile
            If HScrollBar1.Enabled Then
                ' Clamps to the scroll range. For example, target index 10 with Maximum 7 gives 7,
                ' so the last events fill the view.
                If tmpPosOffset > HScrollBar1.Maximum Then
                    HScrollBar1.Value = HScrollBar1.Maximum
                    Return True
                ElseIf HScrollBar1.Value <> tmpPosOffset Then
                    HScrollBar1.Value = tmpPosOffset
                    Return True
                End If
            End If
        End If

    End Function

#End Region

    ''' <summary>
    ''' Loads the edit cursor twice: as a managed Cursor, and as a native handle from
    ''' LoadCursorFromFile. The native handle is then written into the Cursor's non-public handle
    ''' field through reflection. The drum pens and the chord menu are also built here.
    ''' </summary>
    Private Sub ctrlMidiBand_SmallList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        EditCursor = New System.Windows.Forms.Cursor(util_Class.GetAbsolutePath(My.Settings.ImagesPath, False) & "\mb_editcursor.cur")
        Dim myPtr As IntPtr = LoadCursorFromFile(util_Class.GetAbsolutePath(My.Settings.ImagesPath, False) & "\mb_editcursor.cur")
        EditCursor.GetType().InvokeMember("handle", Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.SetField Or Reflection.BindingFlags.Instance, Nothing, EditCursor, New Object() {myPtr})
        '----
        CreatePens()
        '----
        '----Add chord commands in menu
        UpdateChordMenu()
    End Sub

    ''' <summary>
    ''' Depending on state, this moves the drag preview, grows the rubber band or just sets the
    ''' cursor.
    ''' </summary>
    Private Sub ctrlMidiBand_SmallList_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        If moveEvent_Active = True Then
            If Me.Cursor <> System.Windows.Forms.Cursors.Default Then Me.Cursor = System.Windows.Forms.Cursors.Default
            If moveEvent_MoveStarted = False Then
                If AllowDragAndDropMOVE Then
                    ' The 8 px threshold means a press that wobbles by 5 px and is released still
                    ' counts as a click.
                    If Math.Abs(e.X - moveEvent_startMouseX) > 8 OrElse Math.Abs(e.Y - moveEvent_startMouseY) > 8 Then
                        moveEvent_MoveStarted = True
                    End If
                End If
            End If
            If moveEvent_MoveStarted Then
                moveEvent_curMouseX = e.X
                moveEvent_curMouseY = e.Y
                Me.Invalidate(New Rectangle(0, 0, Me.ClientRectangle.Width, HScrollBar1.Top - 1))
            End If

        ElseIf selectEvent_Active = True Then
            '---select multiple events with rectangle
            selectEvent_curMouseX = e.X
            selectEvent_curMouseY = e.Y
            Me.Invalidate()

        Else        '---no other movement: display EDITING-CURSOR or NOT
            If EditMode Then
                ' In edit mode, the edit cursor is shown only over the drum rows of a painted
                ' block; everywhere else the default cursor is used.
                If e.Y > DPI.ScaleY(DrumEditor_StartY) AndAlso e.Y < HScrollBar1.Top Then
                    If EventAreaCol IsNot Nothing Then
                        For Each myArea As EventArea_Class In EventAreaCol
                            If e.X >= myArea.Left AndAlso e.X <= myArea.X2 Then
                                If Me.Cursor <> EditCursor Then Me.Cursor = EditCursor
                                Exit Sub
                            End If
                        Next
                    End If
                End If
                If Me.Cursor <> System.Windows.Forms.Cursors.Default Then Me.Cursor = System.Windows.Forms.Cursors.Default
            Else
                If Me.Cursor <> System.Windows.Forms.Cursors.Default Then Me.Cursor = System.Windows.Forms.Cursors.Default
            End If
        End If
    End Sub


#Region " Chord Selection (from Menu) "

    ''' <summary>
    ''' For each known chord, adds a submenu with twelve root notes, each tagged "&lt;note
    ''' number&gt;:&lt;chord name&gt;". A final "None" item is tagged "-". Items are appended
    ''' without clearing the menu first, so calling this again would duplicate them.
    ''' </summary>
    Private Sub UpdateChordMenu()
        Dim mnuChord As ToolStripMenuItem
        Dim tmpCaption As String
        Dim tmpStaticMenu As ToolStripMenuItem
        Dim tmpNote As Integer

        For Each singleCHORD As ChordClass In NotesStuffModule.ChordsCollection

            tmpCaption = singleCHORD.Name
            If singleCHORD.Suffix <> "" Then tmpCaption &= (" (" & singleCHORD.Suffix & ")")
            mnuChord = New ToolStripMenuItem(tmpCaption)

            For tmpNote = 0 To 11
                tmpStaticMenu = New ToolStripMenuItem(NotesStuffModule.GetNoteCaption(CType(tmpNote, NotesEnum), AccidentalsEnum.Both) & singleCHORD.Suffix, Nothing, mnuChordEventHandler)
                tmpStaticMenu.Tag = tmpNote & ":" & singleCHORD.Name
                mnuChord.DropDownItems.Add(tmpStaticMenu)
            Next

            mnuChords.DropDownItems.Add(mnuChord)

        Next

        '---Add separator in menu
        mnuChords.DropDownItems.Add(New ToolStripSeparator)
        Dim tmpMnu As New ToolStripMenuItem
        '---Add "none" command
        tmpMnu = New ToolStripMenuItem(MultiLNG_Class.GetCaption("ctrlMidiBand_SmallList.Message12", "None", "", "", "", ""), Nothing, mnuChordEventHandler)
        tmpMnu.Tag = "-"
        mnuChords.DropDownItems.Add(tmpMnu)
    End Sub

    ''' <summary>
    ''' The item's Tag is forwarded unchanged as the new chord string.
    ''' </summary>
    Private Sub MenuChordSelection_Click(ByVal sender As ToolStripMenuItem, ByVal e As System.EventArgs)
        Dim tmpInfo As New MidiBand.Extra_Pars
        tmpInfo.NewChordString = sender.Tag
        RaiseEvent SpecialMessage(MidiBand.SpecialMessages_ENUM.ChangeChord, Nothing, tmpInfo)
    End Sub

    ''' <summary>
    ''' Uses the mouse-up position and starts project playback from the event under it.
    ''' </summary>
    Private Sub ctrlMidiBand_SmallList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        Dim x, y As Integer
        Dim myarea As EventArea_Class

        For Each myarea In EventAreaCol
            x = lmouseUP_X
            y = lmouseUP_Y
            If x >= myarea.Left AndAlso x <= myarea.X2 AndAlso y >= myarea.Top AndAlso y <= myarea.Y2 Then
                RaiseEvent PlayProject(myarea.wEvent.ID)
                Exit Sub
            End If
        Next myarea
    End Sub


#End Region
    ''' <summary>
    ''' Plays from the event that was right-clicked when the event menu opened.
    ''' </summary>
    Private Sub PlayMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlayMenuItem.Click
        RaiseEvent PlayProject(Msg_ClickedObj.ID)
    End Sub

#Region "Public Sub New"

    ''' <summary>
    ''' Menu captions are replaced with localised text after InitializeComponent, falling back to
    ''' the English defaults.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        mnuChords.Text = MultiLNG_Class.GetCaption("ctrlMidiBand_SmallList.mnuChords.Text", "Set chord", "", "", "", "")
        PlayMenuItem.Text = MultiLNG_Class.GetCaption("ctrlMidiBand_SmallList.PlayMenuItem.Text", "Play from this chord", "", "", "", "")
        CutToolStripMenuItem.Text = MultiLNG_Class.GetCaption("ctrlMidiBand_SmallList.CutToolStripMenuItem.Text", "Cut", "", "", "", "")
        CopyToolStripMenuItem.Text = MultiLNG_Class.GetCaption("ctrlMidiBand_SmallList.CopyToolStripMenuItem.Text", "Copy", "", "", "", "")
        PasteToolStripMenuItem.Text = MultiLNG_Class.GetCaption("ctrlMidiBand_SmallList.PasteToolStripMenuItem.Text", "Paste", "", "", "", "")
        DeleteToolStripMenuItem.Text = MultiLNG_Class.GetCaption("ctrlMidiBand_SmallList.DeleteToolStripMenuItem.Text", "Delete", "", "", "", "")
        InsertToolStripMenuItem.Text = MultiLNG_Class.GetCaption("ctrlMidiBand_SmallList.InsertToolStripMenuItem.Text", "Insert", "", "", "", "")
        PasteToolStripMenuItem1.Text = MultiLNG_Class.GetCaption("ctrlMidiBand_SmallList.PasteToolStripMenuItem1.Text", "Paste", "", "", "", "")
        InsertToolStripMenuItem1.Text = MultiLNG_Class.GetCaption("ctrlMidiBand_SmallList.InsertToolStripMenuItem1.Text", "Insert", "", "", "", "")

    End Sub

#End Region

    ''' <summary>
    ''' Win32 call that loads a cursor file and returns its native handle; used only in Load.
    ''' </summary>
    Private Declare Function LoadCursorFromFile Lib "user32.dll" (ByVal lpFileName As [String]) As IntPtr



End Class
