''' <summary>
''' A user control that shows a list of MidiBand events as a scrolling column of ctrlMidiBand_Event
''' child controls, with a ruler strip on the left that prints each row's bar:beat position. The
''' vertical scroll bar sets CurPos, the index of the first shown event. UpdateView sizes the scroll
''' bar, then RedrawControls reuses or creates child controls by their Top position and binds each
''' to an event. Events raised by the child controls are forwarded as this control's own events, and
''' selection clicks are applied to EventList before ListChanged is raised. Playback_UpdateCurEvent
''' scrolls to the playing row and repaints it, remembering the previous row in Playback_PrevID.
''' </summary>
Public Class ctrlMidiBand_EventList
    ''' <summary>
    ''' Used by RulerWidth to scale the ruler's design width to the display.
    ''' </summary>
    Private DPI As New CDPI_Class

    Private Const wRulerWidth As Integer = 32

    ''' <summary>
    ''' Must be assigned before UpdateView, ScrollToSelectedEvent or a selection click runs, since
    ''' those read Count or iterate it without a Nothing check; only RedrawControls returns early
    ''' when it is Nothing.
    ''' </summary>
    Public EventList As List(Of MidiBand.Event_Class)
    Public BeatsPerBar As Double = 4
    Public Event ListChanged(ByVal Sender As Object, ByVal ChangeType As MidiBand.ChangeType_ENUM, ByVal wEvent As MidiBand.Event_Class)
    Public Event SpecialMessage(ByVal Msg As selviZo.MidiBand.SpecialMessages_ENUM, ByVal ClickedEvent As selviZo.MidiBand.Event_Class, ByVal ExtraPars As selviZo.MidiBand.Extra_Pars)
    Public Event DoUndo(ByVal Caption As String, ByVal UndoByID As Boolean, ByVal ID As UInteger)
    Public Event DoubleClick2(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event PlayDrumsPattern(ByVal eventID As UInt32)
    Public Event PlayEvent(ByVal eventID As UInt32)

    ''' <summary>
    ''' ID passed on the last Playback_UpdateCurEvent call, so the row that stops playing can be
    ''' repainted.
    ''' </summary>
    Private Playback_PrevID As UInteger

    ''' <summary>
    ''' Changes raised by this control itself are skipped, since they already redrew it; others
    ''' rebuild the rows and keep the current scroll position.
    ''' </summary>
    Public Sub Process_ListChange(ByVal Sender As Object)
        If Sender IsNot Me Then UpdateView(False)
    End Sub

    Public Sub Playback_UpdateCurEvent(ByVal EventID As UInt32)
        'da quel momento in poi, fino alla prossima modifica, il background del primo evento che ha TimePos = EventID sara' marcato
        'Questo per permettere all'utente di vedere quale chord sta suonando
        '
        'Il Background dell'evento corrente verra' aggiornato, e marcato come playing
        'quello prevente, e il primo peridotto come e
        'mentre gli stsessi verranno eliminati sugli altri controlli
        Dim I As Integer

        ' An EventID of zero means no event is playing.
        If EventID > 0 Then
            ' When the playing event changes, only the new row and the previous row are
            ' invalidated, which keeps repeated calls with the same ID cheap.
            If Playback_PrevID <> EventID Then
                ScrollToSelectedEvent(EventID)
                Dim CurControl As ctrlMidiBand_Event
                For I = 0 To Me.Controls.Count - 1

                    If TypeOf Me.Controls(I) Is ctrlMidiBand_Event Then
                        CurControl = Me.Controls(I)
                        If CurControl.Visible And (CurControl.ID = EventID Or CurControl.ID = Playback_PrevID) Then
                            CurControl.Invalidate()
                        End If
                    End If
                Next I
            End If

        Else
            ' With no playing event, the selected event is brought into view and every row is
            ' invalidated so none keeps a playing look.
            ScrollToSelectedEvent()
            ' disattiva l'evento corrente
            Dim CurControl As ctrlMidiBand_Event
            For I = 0 To Me.Controls.Count - 1

                If TypeOf Me.Controls(I) Is ctrlMidiBand_Event Then
                    CurControl = Me.Controls(I)
                    CurControl.Invalidate()
                End If
            Next I
        End If

        ' The ruler is repainted in both cases, because Paint draws the playing background from
        ' each event's isPlaying flag.
        Me.Invalidate(New Drawing.Rectangle(0, 0, Me.RulerWidth, Me.ClientRectangle.Height))

        ' Stored last, so the next call can still find the row to clear.
        Playback_PrevID = EventID


    End Sub

    ''' <summary>
    ''' Index into EventList of the first shown row.
    ''' </summary>
    Private CurPos As Integer = 0


    Private Sub UpdateView(ByVal ResetPosition As Boolean, Optional ByVal UpdateScrollBar As Boolean = True)
        Dim ControlsCount As Double

        ' Rows are spaced ControlHeight plus 4 pixels. For example, a 400 pixel height with
        ' ControlHeight 36 gives 400 / 40 = 10 rows.
        ControlsCount = Me.ClientRectangle.Height / (ctrlMidiBand_Event.ControlHeight + 4)

        If ResetPosition Then
            CurPos = 0
        End If

        ' The scroll handlers pass UpdateScrollBar False, so dragging the bar doesn't reset its
        ' own range.
        If ResetPosition Or UpdateScrollBar Then
            ' ---- Aggiorna ScrollBar
            If ControlsCount < Me.EventList.Count Then
                VScrollBar1.Enabled = True
                ' With 25 events and 10 visible rows, Maximum is 25 - 10 + 1 = 16. CInt rounds the
                ' row count to the nearest integer.
                VScrollBar1.Maximum = Me.EventList.Count - CInt(ControlsCount) + 1

                ' Assigning a Value outside Minimum..Maximum throws, for example after the list
                ' shrank, so it falls back to 0. Assigning Value raises ValueChanged, which copies
                ' it into CurPos and redraws.
                Try
                    VScrollBar1.Value = CurPos
                Catch ex As Exception
                    VScrollBar1.Value = 0
                End Try


            Else
                ' All events fit, so the view starts from the first one and the bar is disabled.
                CurPos = 0
                VScrollBar1.Enabled = False


            End If
        End If

        RedrawControls()
        Me.Invalidate(New Drawing.Rectangle(0, 0, Me.RulerWidth, Me.ClientRectangle.Height))
    End Sub

    Private Sub RedrawControls()
        'aggiorna i controlli disponibili
        Dim ControlsCount As Double
        Dim ID As Integer
        Dim I, j As Integer
        Dim wTop As Integer
        Dim wLeft As Integer
        Dim NewControl As ctrlMidiBand_Event
        Dim ResetLabelPos As Boolean
        Dim IDFound As Boolean
        If Me.EventList Is Nothing Then Exit Sub


        ' This divides by ControlHeight alone while rows are spaced 4 pixels further apart, so it
        ' counts a few more slots than UpdateView. For example, 400 / 36 gives 11 slots at a 40
        ' pixel pitch.
        ControlsCount = CInt(Me.ClientRectangle.Height / ctrlMidiBand_Event.ControlHeight)
        wTop = 0
        wLeft = Me.RulerWidth

        ResetLabelPos = False

        For ID = CurPos To CurPos + ControlsCount - 1
            If ID < Me.EventList.Count Then
                ' ---- controlla se esiste gia;' un control per questa posizione
                IDFound = False
                ' Controls are matched to a slot by their Top pixel, not by event. A control stays
                ' in its slot while scrolling and only its SrcEvent changes.
                For I = 0 To Me.Controls.Count - 1
                    If TypeOf Me.Controls(I) Is ctrlMidiBand_Event Then
                        NewControl = Me.Controls(I)
                        If NewControl.Top = wTop Then
                            IDFound = True
                            Exit For
                        End If
                    End If
                Next I
                '--
                If Not IDFound Then
                    ' ---- crea un nuovo elemento
                    NewControl = New ctrlMidiBand_Event(Me.EventList(ID))
                    ' New controls are created only for slots never filled before, placed just
                    ' right of the ruler.
                    NewControl.Left = wLeft
                    NewControl.Top = wTop
                    Me.Controls.Add(NewControl)

                    ' Crea Event Handlers
                    AddHandler NewControl.EventChanged, AddressOf EventChanged_Handler
                    AddHandler NewControl.Selected, AddressOf EventSelected_Handler
                    AddHandler NewControl.DoUndo, AddressOf EventDoUNDO_Handler
                    AddHandler NewControl.PlayDrumsPattern, AddressOf EventPlayDrumsPattern_Handler
                    AddHandler NewControl.PlayEvent, AddressOf EventPlayEvent_Handler



                Else
                    ' ---- aggiorna la sorgente
                    NewControl.SrcEvent = EventList(ID)
                End If

                ' ---- Settings
                NewControl.Visible = True

                ' Focus can throw, for example before the control has a handle. The error is
                ' ignored, and a later redraw tries again.
                If NewControl.SrcEvent.Selected Then
                    Try
                        NewControl.Focus()
                    Catch ex As Exception
                        ' eccezione. ci riproviamo piu avanti
                    End Try
                End If

                NewControl.Invalidate()
            Else
                If Not ResetLabelPos Then

                    ' The hint label goes just below the first slot past the end of the list.
                    Label1.Top = wTop + 20
                    ResetLabelPos = True
                End If

                ' ---- controlla se esiste gia;' un control per questa posizione
                For j = 0 To Me.Controls.Count - 1
                    ' Any leftover control in an empty slot is hidden, not removed, so it can be
                    ' reused when the list grows.
                    If TypeOf Me.Controls(j) Is ctrlMidiBand_Event Then
                        NewControl = Me.Controls(j)
                        If NewControl.Top = wTop Then
                            NewControl.Visible = False
                            Exit For
                        End If
                    End If
                Next j
                '--
            End If

            ' Same row pitch as UpdateView and Paint, so the ruler text lines up with the rows.
            wTop += ctrlMidiBand_Event.ControlHeight + 4
        Next ID

        ' When every slot was filled, the label is placed below the last slot.
        If Not ResetLabelPos Then
            Label1.Top = wTop + 20
            ResetLabelPos = True
        End If


    End Sub

    Public Property Selected() As Boolean
        Get
            Return wSelected
        End Get
        Set(ByVal value As Boolean)
            wSelected = value
        End Set
    End Property

    Private wSelected As Boolean
    Private wPainting As Boolean

    Private Sub ctrlMidiBand_EventList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The control placed in the designer is removed, so the Top-based slot matching in
        ' RedrawControls sees only the rows it created.
        Me.Controls.Remove(Me.CtrlMidiBand_Event1)
    End Sub

    Private ReadOnly Property RulerWidth() As Integer
        Get
            Return DPI.ScaleX(wRulerWidth)
        End Get
    End Property

    Private Sub ctrlMidiBand_EventList_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim PositionBrush As New SolidBrush(Color.FromArgb(255, 255, 250, 227))

        Dim BorderPen As New Pen(Color.FromArgb(205, 200, 167))

        Dim ID As Integer
        Dim ControlsCount As Double
        Dim CurEvent As MidiBand.Event_Class
        Dim StringPos As String
        Dim wTop As Integer

        e.Graphics.FillRectangle(PositionBrush, 0, 0, Me.RulerWidth - 1, Me.ClientRectangle.Height)

        wTop = 0
        ' The loop bound is inclusive and counted without the 4 pixel spacing, so it can draw one
        ' or more labels past the last visible row.
        ControlsCount = Me.ClientRectangle.Height / ctrlMidiBand_Event.ControlHeight
        If Not EventList Is Nothing Then
            For ID = CurPos To CurPos + ControlsCount
                If ID < Me.EventList.Count Then
                    CurEvent = Me.EventList(ID)

                    ' BeatPos 9 with 4 beats per bar gives 9 \ 4 + 1 = 3 and 9 Mod 4 + 1 = 2, so
                    ' the label is "3:2".
                    StringPos = Int(CurEvent.BeatPos) \ Me.BeatsPerBar + 1
                    StringPos &= ":" & (Int(CurEvent.BeatPos) Mod Me.BeatsPerBar) + 1



                    ' A playing event gets a darker ruler background, one row high.
                    If CurEvent.isPlaying Then
                        Using PlayingBrush As New SolidBrush(Color.FromArgb(255, 238, 215, 170))
                            e.Graphics.FillRectangle(PlayingBrush, 0, wTop, Me.RulerWidth - 1, ctrlMidiBand_Event.ControlHeight + 1)
                        End Using
                    End If

                    e.Graphics.DrawString(StringPos, Me.Font, System.Drawing.Brushes.Black, 2, wTop + 2)


                End If

                wTop = wTop + ctrlMidiBand_Event.ControlHeight + 4
            Next ID
        End If


        e.Graphics.DrawRectangle(BorderPen, 0, 0, Me.RulerWidth - 1, Me.ClientRectangle.Height)
        e.Graphics.DrawRectangle(Pens.Gray, 0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)

        PositionBrush.Dispose()
        BorderPen.Dispose()
    End Sub

    Private Sub ctrlMidiBand_EventList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the bar on the right edge at full height. The rows are not rebuilt here.
        VScrollBar1.Height = Me.ClientRectangle.Height
        VScrollBar1.Left = Me.ClientRectangle.Width - VScrollBar1.Width
    End Sub
    Private Sub VScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        ' Moves the first shown row and redraws without changing the bar's range.
        CurPos = VScrollBar1.Value
        UpdateView(False, False)
    End Sub

    Private Sub VScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged
        ' Routes Value changes made in code, such as those from UpdateView or
        ' ScrollToSelectedEvent, through the same redraw path.
        VScrollBar1_Scroll(Nothing, Nothing)
    End Sub

    Private Sub EventChanged_Handler(ByVal Sender As ctrlMidiBand_Event, ByVal ChangeType As MidiBand.ChangeType_ENUM)
        ' Passes Me as the sender, so Process_ListChange on this control ignores its own change.
        RaiseEvent ListChanged(Me, ChangeType, Sender.SrcEvent)
    End Sub

    Private Sub EventDoUNDO_Handler(ByVal Caption As String, ByVal UndoByID As Boolean, ByVal ID As UInteger)
        RaiseEvent DoUndo(Caption, UndoByID, ID)
    End Sub

    Private Sub EventPlayDrumsPattern_Handler(ByVal eventID As UInt32)
        RaiseEvent PlayDrumsPattern(eventID)
    End Sub

    Private Sub EventPlayEvent_Handler(ByVal eventID As UInt32)
        RaiseEvent PlayEvent(eventID)
    End Sub
    Private Sub EventSelected_Handler(ByVal Sender As ctrlMidiBand_Event, ByVal CtrlDown As Boolean, ByVal ShiftDown As Boolean)
        Dim CurEvent As MidiBand.Event_Class

        ' A plain click clears every other selection. Ctrl toggles the clicked event, and Shift
        ' adds it to the selection without clearing the others.
        If Not (CtrlDown Or ShiftDown) Then
            For Each CurEvent In EventList
                CurEvent.Selected = False
            Next CurEvent
        End If

        If CtrlDown Then
            Sender.SrcEvent.Selected = Not Sender.SrcEvent.Selected
        Else
            Sender.SrcEvent.Selected = True
        End If

        ' Redraws the rows without moving the scroll position.
        Me.UpdateView(False, False)

        ' Sends the event only if it ended up selected; a Ctrl-click that deselects it sends
        ' Nothing.
        RaiseEvent ListChanged(Me, MidiBand.ChangeType_ENUM.Selected, IIf(Sender.SrcEvent.Selected, Sender.SrcEvent, Nothing))
    End Sub

    ''' <summary>
    ''' With EventID 0 this looks for the first selected event, otherwise for the event with that
    ''' ID. It scrolls only if that event's row isn't already visible.
    ''' </summary>
    Public Sub ScrollToSelectedEvent(Optional ByVal EventID As UInteger = 0)

        ' ---- Controll if the seletced event is visible
        Dim CurID As Integer = 0
        Dim I As Integer
        Dim J As Integer
        ' Local index of the found event in EventList. It hides the CurPos field, which is updated
        ' only through the scroll bar's ValueChanged.
        Dim CurPos As Integer
        Dim CurEvent As ctrlMidiBand_Event

        If EventID = 0 Then
            For I = 0 To Me.EventList.Count - 1
                If Me.EventList(I).Selected Then
                    CurID = Me.EventList(I).ID
                    CurPos = I
                    Exit For
                End If
            Next I
        Else
            For I = 0 To Me.EventList.Count - 1
                If Me.EventList(I).ID = EventID Then
                    CurID = Me.EventList(I).ID
                    CurPos = I
                    Exit For
                End If
            Next I
        End If


        ' A CurID of 0 means nothing was found, so an event whose own ID is 0 is treated the same
        ' way.
        If CurID = 0 Then Exit Sub

        ' check if the event is inside the current page
        For J = 0 To Me.Controls.Count - 1
            If TypeOf Me.Controls(J) Is ctrlMidiBand_Event Then
                CurEvent = CType(Me.Controls.Item(J), ctrlMidiBand_Event)
                If CurEvent.Visible AndAlso CurEvent.SrcEvent.ID = CurID Then ' iss found
                    Exit Sub
                End If
            End If
        Next J
        ' else scroll to the selected event


        If Me.VScrollBar1.Enabled Then
            ' Clamped to the bar's range. With Maximum 16, the event at index 20 sets Value to 16,
            ' which shows it in the last page. A disabled bar means every event already fits.
            If CurPos > Me.VScrollBar1.Maximum Then
                VScrollBar1.Value = Me.VScrollBar1.Maximum
            Else
                VScrollBar1.Value = CurPos
            End If
        End If


    End Sub

    Private Sub Label1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.DoubleClick, Label1.DoubleClick
        ' A double-click on the empty area or on the hint label raises DoubleClick2, with no
        ' sender or arguments.
        RaiseEvent DoubleClick2(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The hint label's text is looked up through MultiLNG_Class by key, with the English text
    ''' passed as the second argument.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Me.Label1.Text = MultiLNG_Class.GetCaption("ctrlMidiBand_EventList.Label1.Text", "Double click to add a new chord", "", "", "", "")

    End Sub

End Class
