' Shows a seven-note scale over one octave and lets the user measure intervals between its notes.
' The root combo and the scale combo feed ComboBox_SelectedIndexChanged, which stores the choice
' and calls Update_SelectedScale. Update_SelectedScale loads the scale's notes and the accidental
' used to spell them, then invalidates Panel1. Buffer_Paint redraws the panel from those fields
' and also refills NotesRect and Notes. The mouse handlers hit-test against those arrays, so they
' only work after at least one paint. The scale list is rebuilt whenever a ScaleList_Changed
' message arrives.
Imports System.Drawing.Drawing2D

Public Class frmScaleAnalyzer

    Private BoxHeight As Integer = 50
    Private WithEvents MsgHandler As MessageClasses.MsgHandler = MessageClasses.MsgManager.CreateNewHandler

    Public Sub New()
        InitializeComponent()
        ' Each caption is looked up by key; the second argument is the default text, and the four
        ' empty strings fill unused substitution slots.
        lblInvalidAccidental.Text = MultiLNG_Class.GetCaption("frmScaleAnalyzer.lblInvalidAccidental.Text", "      This scale can't be represented using flats", "", "", "", "")
        Label1.Text = MultiLNG_Class.GetCaption("frmScaleAnalyzer.Label1.Text", "Scale:", "", "", "", "")
        Button1.Text = MultiLNG_Class.GetCaption("frmScaleAnalyzer.Button1.Text", "?", "", "", "", "")
        BtnAccidental.Text = MultiLNG_Class.GetCaption("frmScaleAnalyzer.BtnAccidental.Text", "b/#", "", "", "", "")
        Label2.Text = MultiLNG_Class.GetCaption("frmScaleAnalyzer.Label2.Text", "Distance:", "", "", "", "")
        Label3.Text = MultiLNG_Class.GetCaption("frmScaleAnalyzer.Label3.Text", "Ascending:", "", "", "", "")
        Label4.Text = MultiLNG_Class.GetCaption("frmScaleAnalyzer.Label4.Text", "Descending:", "", "", "", "")
        LabelAscendingDist.Text = MultiLNG_Class.GetCaption("frmScaleAnalyzer.LabelAscendingDist.Text", "-", "", "", "", "")
        LabelDescendingDist.Text = MultiLNG_Class.GetCaption("frmScaleAnalyzer.LabelDescendingDist.Text", "-", "", "", "", "")
        Text = MultiLNG_Class.GetCaption("frmScaleAnalyzer.Text", "Scale Analyzer", "", "", "", "")
    End Sub

    Private Sub MsgHandler_MessageReceived(ByVal Msg As MessageClasses.Messages) Handles MsgHandler.MessageReceived
        ' Only ScaleList_Changed is handled; any other message is ignored.
        Select Case Msg
            Case MessageClasses.Messages.ScaleList_Changed
                ' The displayed text is saved and put back after the rebuild so the box keeps
                ' showing the current scale name. SelectedIndex is not restored.
                Dim old As String = ComboBox2.Text
                ComboBox2.Items.Clear()
                For Each sc As ScaleClass In ScalesCollection
                    ' Only scales with exactly 7 notes are listed, matching the Load filter.
                    If sc.TotalNotes = 7 Then ComboBox2.Items.Add(New StringObjClass(sc.TranslatedName, sc.Name))
                Next
                ComboBox2.Text = old
        End Select
    End Sub

#Region "Events"

    Private Sub frmScaleAnalyzer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Midi is only assigned here; no other code in this form reads it.
        Midi = Global_MidiObj

        'Populate Root Note
        Dim n As Integer
        ' The twelve entries are added in note order, so a SelectedIndex later doubles as the root
        ' note value.
        For n = 0 To 11
            ComboBox1.Items.Add(GetNoteCaption(CType(n, NotesEnum), AccidentalsEnum.Both))
        Next
        'Populate Scales
        Dim i As Integer
        For Each Scale As ScaleClass In ScalesCollection
            If Scale.TotalNotes = 7 Then
                i = ComboBox2.Items.Add(New StringObjClass(Scale.TranslatedName, Scale.Name))
                ' The default scale is matched case-insensitively by its internal name, not its
                ' translated caption. If nothing matches, no scale is selected and the first
                ' refresh exits early.
                If LCase(Scale.Name) = LCase(DefaultScaleName) Then ComboBox2.SelectedIndex = i
            End If
        Next

        'Select Default Note
        ComboBox1.SelectedIndex = 0

        'Initialize Variables
        SelectedAccidental = Settings.AppSettings.Global.DefaultAccidental
        BtnAccidental.Text = AccidentalsTitle(SelectedAccidental)
        ' Passing Nothing runs the same refresh a user selection would trigger, so the panel is
        ' populated when the form first appears.
        ComboBox_SelectedIndexChanged(Nothing, Nothing)
        util_Class.SetSavedWindowsSize(Me)
    End Sub

    Private Sub frmScaleAnalyzer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The panel fills the client area, minus a DPI-scaled margin and a strip at the bottom for
        ' the controls.
        Panel1.Width = Me.ClientRectangle.Width - DPI.ScaleX(8)
        Panel1.Height = Me.ClientRectangle.Height - DPI.ScaleY(60)
        Panel1.Invalidate(New Rectangle(1, 1, Panel1.ClientRectangle.Width, Panel1.ClientRectangle.Height))
    End Sub
    Private Sub frmScaleAnalyzer_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' Saves the final size only once the drag ends, not on every Resize event.
        Settings.AppSettings.WindowsSize.SetWindowsSize(Me.Name, Me.Width, Me.Height)
    End Sub


    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If DPI.GetDpiX() <> 96 Then Me.Width = Me.Width + 1 'enforce autoscaling
        'Auto open "how to use" the first time the tool is used.
        Global_frmHelp.AutoShowTopic("scale analyzer")
    End Sub

    Private Sub BtnAccidental_Click(sender As System.Object, e As System.EventArgs) Handles BtnAccidental.Click
        ' The current mode is read back from the button caption, so the caption must stay in step
        ' with SelectedAccidental.
        Dim wAccidental As AccidentalsEnum = GetAccidentalFromName(BtnAccidental.Text)
        wAccidental += 1
        ' The values advance by one and wrap back to Sharp once they pass 2, giving a repeating
        ' cycle.
        If wAccidental > 2 Then wAccidental = AccidentalsEnum.Sharp
        SelectedAccidental = wAccidental
        BtnAccidental.Text = AccidentalsTitle(SelectedAccidental)
        ComboBox_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectionChangeCommitted, ComboBox1.SelectionChangeCommitted
        ' Both combos need a selection; until then nothing is stored or drawn.
        If ComboBox1.SelectedIndex = -1 Or ComboBox2.SelectedIndex = -1 Then Exit Sub
        SelectedNote = ComboBox1.SelectedIndex
        ' The Tag carries the scale's internal Name, which GetScaleNotes is given in place of the
        ' translated caption.
        SelectedScaleName = CType(ComboBox2.SelectedItem, StringObjClass).Tag
        ComboBox2.Text = ComboBox2.SelectedItem.ToString
        Update_SelectedScale()
    End Sub

    Private Sub Update_SelectedScale()
        'Get scale notes
        SelectedScaleNoteI = -1
        MouseOverScaleNoteI = -1
        ValidNotes = GetScaleNotes(SelectedScaleName, CType(SelectedNote, NotesEnum))

        'Get Recommended Accidental
        wAccidental = SelectedAccidental
        ' The recommended accidental is computed even in Both mode. MouseMove and the interval
        ' labels always spell intervals with it.
        safeAccidental = GetScaleRecommendedAccidental(SelectedScaleName, SelectedNote, SelectedAccidental, True)

        'Show Information When User ask for a unvalid Accidental for this scale
        lblInvalidAccidental.Visible = False
        ' In Both mode, note captions use Both. Otherwise they use the recommended accidental, and
        ' a warning appears when its type differs from the one the user asked for.
        If SelectedAccidental <> AccidentalsEnum.Both Then
            wAccidental = safeAccidental
            If GetAccidentalType(wAccidental) <> SelectedAccidental Then
                ' The warning text is built from the label's Tag plus the accidental's enum name
                ' with "s" appended.
                lblInvalidAccidental.Text = Me.lblInvalidAccidental.Tag + " " + SelectedAccidental.ToString + "s"
                lblInvalidAccidental.Visible = True
            End If
        End If

        'Invalidate Scale Info
        Panel1.Invalidate(New Rectangle(1, 1, Panel1.ClientRectangle.Width - 2, Panel1.ClientRectangle.Height - 2))
        ' The title shows the root spelled with the user's chosen accidental and the translated
        ' scale name.
        Me.Text = MultiLNG_Class.GetCaption("frmScaleAnalyzer.title", "Scale Analyzer [%1 %2]", GetNoteCaption(CType(SelectedNote, NotesEnum), SelectedAccidental), ComboBox2.SelectedItem.ToString, "", "") 'Window title
    End Sub

#End Region

#Region "Draw Notes"

    Private SelectedNote As Integer
    Private SelectedScaleName As String
    Private ValidNotes As Collection
    Private SelectedAccidental As AccidentalsEnum = AccidentalsEnum.Both
    Private wAccidental As AccidentalsEnum
    Private safeAccidental As AccidentalsEnum

    ''' <summary>
    ''' NotesRect has 11 slots holding the on-screen boxes of the in-scale notes, in drawing order.
    ''' An empty rectangle marks an unused slot. Notes is the parallel array holding each slot's
    ''' note.
    ''' </summary>
    Private NotesRect(10) As Rectangle
    Private Notes(10) As NotesEnum
    ''' <summary>
    ''' Indexes into NotesRect/Notes; -1 means no note. The hover index starts at 1 but is reset to
    ''' -1 by the first Update_SelectedScale.
    ''' </summary>
    Private SelectedScaleNoteI As Integer = -1
    Private MouseOverScaleNoteI As Integer = 1
    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown
        Dim i As Integer
        For i = 0 To NotesRect.GetUpperBound(0)
            If Not NotesRect(i).IsEmpty Then
                With NotesRect(i)
                    ' The test is inclusive on all four edges, and the first matching slot wins.
                    If e.X >= .Left And e.X <= .Right AndAlso e.Y >= .Top And e.Y <= .Bottom Then
                        ' Clicking the selected note again deselects it; clicking a different note
                        ' moves the selection.
                        If SelectedScaleNoteI <> i Then 'Note Selected
                            SelectedScaleNoteI = i
                            Panel1.Invalidate(New Rectangle(1, 1, Panel1.ClientRectangle.Width - 2, Panel1.ClientRectangle.Height - 2))
                        Else 'Note Deselected
                            SelectedScaleNoteI = -1
                            Panel1.Invalidate(New Rectangle(1, 1, Panel1.ClientRectangle.Width - 2, Panel1.ClientRectangle.Height - 2))
                        End If
                        Exit For
                    End If
                End With
            End If
        Next
    End Sub
    Private Sub Panel1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseMove
        Dim i As Integer
        Dim AscDist As IntervalClass
        Dim DescDist As IntervalClass
        For i = 0 To NotesRect.GetUpperBound(0)
            If Not NotesRect(i).IsEmpty Then
                With NotesRect(i)
                    If e.X >= .Left And e.X <= .Right AndAlso e.Y >= .Top And e.Y <= .Bottom Then
                        ' Work happens only when the pointer enters a different note box. Moving
                        ' off every box leaves the last hover index and labels as they were.
                        If MouseOverScaleNoteI <> i Then 'Note Selected
                            MouseOverScaleNoteI = i
                            Panel1.Invalidate(New Rectangle(1, 1, Panel1.ClientRectangle.Width - 2, Panel1.ClientRectangle.Height - 2))
                            If SelectedScaleNoteI <> -1 Then
                                ' Both directions are measured from the selected note to the
                                ' hovered one, spelled with the recommended accidental. If either
                                ' lookup returns Nothing, both labels fall back to "-".
                                AscDist = GetInterval_FromNotes(Notes(SelectedScaleNoteI), Notes(i), safeAccidental, IntervalTypeENUM.Ascending)
                                DescDist = GetInterval_FromNotes(Notes(SelectedScaleNoteI), Notes(i), safeAccidental, IntervalTypeENUM.Descending)
                                If AscDist IsNot Nothing AndAlso DescDist IsNot Nothing Then
                                    LabelAscendingDist.Text = AscDist.ToString
                                    LabelDescendingDist.Text = DescDist.ToString
                                Else
                                    LabelAscendingDist.Text = "-"
                                    LabelDescendingDist.Text = "-"
                                End If
                            Else
                                LabelAscendingDist.Text = "-"
                                LabelDescendingDist.Text = "-"
                            End If
                            Exit For
                        End If
                    End If
                End With
            End If
        Next
    End Sub

    Private Sub Buffer_Paint(ByVal e As Graphics)
        If ValidNotes Is Nothing Then Exit Sub
        e.SmoothingMode = SmoothingMode.AntiAlias

        ' The local copy shadows the field so the whole paint uses one accidental.
        Dim wAccidental As AccidentalsEnum = Me.wAccidental
        BoxHeight = CInt(Panel1.ClientRectangle.Height / 2)

        'Draw Notes
        Dim b As Brush
        Dim CurNote As Integer
        Dim SelectedBoxLeft As Integer
        Dim SelectedBoxTop As Integer
        ' The panel is split into 13 columns, root through octave. Example: a 650-pixel-wide and
        ' 200-pixel-high panel gives boxes 50 wide, BoxHeight 100 and top 50. Box i=3 is then the
        ' rectangle (152, 52, 46, 96).
        Dim wBoxWidth As Integer = Panel1.ClientRectangle.Width \ 13
        SelectedBoxTop = CInt(Panel1.ClientRectangle.Height / 2 - BoxHeight / 2)
        Dim ArrayI As Integer = 0
        Dim r As Rectangle
        ' Every paint starts from empty rectangles so stale boxes from a previous scale can't be
        ' hit-tested. Notes is not cleared, but only slots with a non-empty rectangle are read.
        ReDim NotesRect(10)
        With Me
            Dim FirstNote As Integer = CInt(SelectedNote)
            Dim i As Integer

            For i = 0 To 12
                Dim Repeat As Boolean = False
                b = Brushes.Gray
                ' CurNote is whatever CNote returns for the root plus i.
                CurNote = CInt(CNote(i + (FirstNote)))
                Dim Caption As String = GetNoteCaption(CType(CurNote, NotesEnum), wAccidental)

                'Prepare Box
                SelectedBoxLeft = (i - 0) * wBoxWidth + 2 'margins of 2 pixels
                r = New Rectangle(SelectedBoxLeft, SelectedBoxTop + 2, wBoxWidth - 4, BoxHeight - 4)

                'Test if current note is within scale's notes
                Dim ScaleNumber As Integer
                ' Each ValidNotes entry equal to CurNote claims the next slot, so slots are
                ' numbered left to right. When the root appears in ValidNotes, it matches at both
                ' i=0 and i=12 and gets two slots. For a 7-note scale that uses 8 of the 11 slots.
                For Each ScaleNumber In ValidNotes
                    If ScaleNumber = CurNote Then
                        ' Slot order decides the style: the selected note gets a filled ellipse,
                        ' the hovered note a red outline, and the rest a blue outline.
                        If ArrayI = SelectedScaleNoteI Then
                            'Draw Active Note
                            Dim gb As New LinearGradientBrush(New Point(r.X, r.Y), New Point(r.Right, r.Bottom), Color.White, Color.LightYellow)
                            e.FillEllipse(gb, r) '-- Draw Selected Note Image
                            e.DrawEllipse(Pens.DodgerBlue, r)
                        ElseIf ArrayI = MouseOverScaleNoteI Then
                            e.DrawEllipse(Pens.Red, r)
                        Else
                            e.DrawEllipse(Pens.Blue, r)
                        End If
                        ' In-scale notes get black captions; notes outside the scale keep the gray
                        ' brush.
                        b = Brushes.Black
                        Repeat = True
                        NotesRect(ArrayI) = r
                        Notes(ArrayI) = CType(CurNote, NotesEnum)
                        ArrayI += 1
                    End If
                Next
                'Draw Note Caption
                Dim size As SizeF = e.MeasureString(Caption, Me.Font)
                e.DrawString(Caption, Me.Font, b, r.X + r.Width / 2 - size.Width / 2, r.Y + r.Height / 2 - size.Height / 2)
                'Add Distance Information for Notes that are present in the scale
                If Repeat And i <> 12 Then
                    Dim dist As String = MultiLNG_Class.GetCaption("frmScaleAnalyzer.Message5", "Root", "", "", "", "")
                    Dim dist2 As String = "Root"
                    If i <> 0 Then
                        Dim TmpDist As New IntervalClass
                        TmpDist = GetInterval_FromNotes(CType(FirstNote, NotesEnum), CType(CurNote, NotesEnum), safeAccidental, IntervalTypeENUM.Ascending)
                        If TmpDist IsNot Nothing Then
                            dist = TmpDist.ShortName
                            dist2 = TmpDist.AccidentalName
                        Else
                            dist = "?"
                            dist2 = "?"
                        End If
                    End If
                    size = e.MeasureString(dist, Panel1.Font)
                    e.DrawString(dist, Panel1.Font, Brushes.Black, r.X + r.Width / 2 - size.Width / 2, r.Y + r.Height + DPI.ScaleY(2))
                    If dist <> MultiLNG_Class.GetCaption("frmScaleAnalyzer.Message9", "Root", "", "", "", "") Then
                        e.DrawString(dist2, Panel1.Font, Brushes.Black, r.X + r.Width / 2 - size.Width / 2, r.Y + r.Height + DPI.ScaleY(20))
                    End If
                End If
            Next
            'Draw Select Ascending Interval
            If SelectedScaleNoteI <> -1 And MouseOverScaleNoteI <> -1 Then
                Dim p1 As Integer = SelectedScaleNoteI
                Dim p2 As Integer = MouseOverScaleNoteI
                ' Ordering the two slots makes the bracket always run left to right, whichever
                ' note was clicked first.
                If p1 > p2 Then util_Class.Swap(p1, p2)
                Dim area As Rectangle
                area.X = CInt(NotesRect(p1).X + NotesRect(p1).Width / 2)
                area.Y = NotesRect(p1).Top - 8
                area.Height = 8
                ' The clip strip runs from the centre of the left box to the centre of the right
                ' one, 8 pixels above the box tops.
                area.Width = NotesRect(p2).X - NotesRect(p1).X + 1
                e.Clip = New Region(area)
                ' The rectangle is 2 pixels taller than the clip, so its bottom edge falls outside
                ' and only an open bracket over the two notes is drawn. Narrowing it by 1 keeps
                ' the right edge inside the clip.
                area.Height = 10
                area.Width = area.Width - 1
                Dim p = New Pen(Color.Black, 2)
                e.DrawRectangle(p, area)
            End If
            ' A new empty-argument Region is infinite, which removes the clip before the border is
            ' drawn.
            e.Clip = New Region() 'Restore Clip region

            'Draw Panel Border
            e.DrawRectangle(Pens.Gray, 0, 0, Panel1.ClientRectangle.Width - 1, Panel1.ClientRectangle.Height - 1)
        End With
    End Sub

    Private Sub Panel1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        ' All drawing goes through Buffer_Paint, which also refreshes the hit-test arrays used by
        ' the mouse handlers.
        Buffer_Paint(e.Graphics)
    End Sub

    Private Midi As Midi_Class

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Global_frmHelp.ShowTopic("Scale Analyzer")
    End Sub

#End Region

End Class
