''' <summary>
''' Draws one month of exercise history as a grid, with one row per exercise in ExercisesList and
''' one column per day, each filled cell coloured by that day's average result. Setting
''' SelectedMonth or SelectedYear, or calling ForceRefresh, rebuilds the Avg grid from
''' ExModule.History and repaints. Paint measures the layout once through pvInitGraphics, draws the
''' cells and records their rectangles in BlockList. Mouse movement hit-tests BlockList to raise
''' Block_MouseOver, and a left-button drag pans both scroll bars, whose values are mirrored into
''' hCurX and hCurY.
''' </summary>
Public Class ctrlExerciseHistory

    ''' <summary>
    ''' Both must be nonzero for Paint to draw more than the border.
    ''' </summary>
    Private hSelectedMonth As Integer
    Private hSelectedYear As Integer

    Private hCurY As Integer 'current top-left position
    Private hCurX As Integer

    Private hStartX As Integer
    Private hDayBlockWidth As Integer

    Private hStartY As Integer
    Private hExBlockHeight As Integer


    ''' <summary>
    ''' Indexed by exercise index and day of month, and sized to Count by MaxDays so days 1 to 31
    ''' index directly and column 0 is never drawn. Non-Nothing cells are the History entries
    ''' themselves, so listeners of Block_MouseOver receive those shared objects.
    ''' </summary>
    Private Avg(,) As Exercises.History_Class


    ''' <summary>
    ''' Colour for an average of 0; r2, g2 and b2 give the colour for 100, and Paint blends linearly
    ''' between them.
    ''' </summary>
    Const r1 As Integer = &HE6 '230          ' Modify these numbers
    Const g1 As Integer = &H0 '0            ' to change the starting
    Const b1 As Integer = &H0 '0            ' color in the gradient.

    Const r2 As Integer = 0         ' Modify these numbers
    Const g2 As Integer = &HE6 '230          ' to change the ending
    Const b2 As Integer = 0         ' color in the gradient.

    Private BlockList As New List(Of BlockClass)

    Private Const MaxDays As Integer = 31
    Private Const hDaysBar_AddWidth As Integer = 4
    Private Const hDaysBar_AddHeight As Integer = 4

    Private Const hExTitle_AddWidth As Integer = 8
    Private Const hExTitle_AddHeight As Integer = 8

    ''' <summary>
    ''' One drawn cell: its client rectangle at the last paint, and its Avg row and day.
    ''' </summary>
    Private Class BlockClass
        Public rect As Rectangle
        Public i1 As Integer
        Public i2 As Integer
    End Class

    Public Event Block_MouseOver(ByVal h As Exercises.History_Class)
    ''' <summary>
    ''' Last hovered row and day. The pair 0 and 0 means none, which no drawn cell can have because
    ''' days start at 1.
    ''' </summary>
    Dim Mouse_PrevI1
    Dim Mouse_PrevI2

    Dim MouseMove_Active As Boolean
    Dim MouseMove_StartX As Integer
    Dim MouseMove_StartY As Integer
    Dim MouseMove_HScrollbarStartVal As Integer
    Dim MouseMove_VScrollbarStartVal As Integer


    Property SelectedMonth() As Integer
        Get
            Return hSelectedMonth
        End Get
        Set(ByVal value As Integer)
            ' Each set rebuilds Avg at once, so setting the month and then the year groups twice,
            ' and the first pass may run with the other value still 0.
            hSelectedMonth = value
            GenerateAverageArray()
            Me.Invalidate()
        End Set
    End Property

    Property SelectedYear() As Integer
        Get
            Return hSelectedYear
        End Get
        Set(ByVal value As Integer)
            hSelectedYear = value
            GenerateAverageArray()

            Me.Invalidate()
        End Set
    End Property

    Public Sub ForceRefresh()
        ' Needed after ExModule.History changes, because only this method and the two setters
        ' rebuild the grid.
        GenerateAverageArray()
        Me.Invalidate()
    End Sub

    Private Sub ctrlExerciseHistory_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Dragging starts only with the left button while the horizontal bar is enabled. The press
        ' point and both bar values are stored so that MouseMove pans relative to them.
        MouseMove_Active = False
        If HScrollBar1.Enabled Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                MouseMove_Active = True
                MouseMove_StartX = e.X
                MouseMove_StartY = e.Y
                MouseMove_HScrollbarStartVal = HScrollBar1.Value
                MouseMove_VScrollbarStartVal = VScrollBar1.Value
            End If
        End If
    End Sub

    Private Sub ctrlExerciseHistory_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        RaiseEvent Block_MouseOver(Nothing)
    End Sub

    Private Sub ctrlExerciseHistory_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim i As Integer
        Dim mX As Integer
        Dim mY As Integer

        If MouseMove_Active Then
            '----------------- Horizontal Scroll
            Dim newScrollVal As Integer
            ' Moving the pointer left raises the value. Started at 100 with the press at x 200, a
            ' pointer at x 150 gives 150, which is then bounded by 0 and Maximum - LargeChange.
            newScrollVal = MouseMove_HScrollbarStartVal + (MouseMove_StartX - e.X)
            HScrollBar1.Value = util_Class.FixBound(newScrollVal, 0, HScrollBar1.Maximum - HScrollBar1.LargeChange)

            '---------------- Vertical Scroll
            newScrollVal = MouseMove_VScrollbarStartVal + (MouseMove_StartY - e.Y)
            If VScrollBar1.Enabled Then
                VScrollBar1.Value = util_Class.FixBound(newScrollVal, 0, VScrollBar1.Maximum - VScrollBar1.LargeChange)
                ' Setting Value from code does not raise Scroll, so the handlers are called
                ' directly to copy the value into hCurY and hCurX and repaint.
                VScrollBar1_Scroll(Nothing, Nothing)
            End If

            '---------------

            HScrollBar1_Scroll(Nothing, Nothing)
            Exit Sub
        End If

        mX = e.X
        mY = e.Y

        ' BlockList holds the cells from the last paint, so positions already include scrolling;
        ' edges count as inside. The event fires only when the hovered cell changes.
        For i = 0 To BlockList.Count - 1
            With BlockList(i)
                If mX >= .rect.X And mX <= .rect.Right AndAlso mY >= .rect.Y And mY <= .rect.Bottom Then
                    If .i1 <> Mouse_PrevI1 Or .i2 <> Mouse_PrevI2 Then
                        RaiseEvent Block_MouseOver(Avg(.i1, .i2))
                        Mouse_PrevI1 = .i1
                        Mouse_PrevI2 = .i2
                    End If

                    Exit Sub
                End If
            End With
        Next

        ' Leaving all cells reports Nothing once and resets the tracker.
        If 0 <> Mouse_PrevI1 Or 0 <> Mouse_PrevI2 Then
            RaiseEvent Block_MouseOver(Nothing)
            Mouse_PrevI1 = 0
            Mouse_PrevI2 = 0
        End If
    End Sub

    Private Sub ctrlExerciseHistory_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        MouseMove_Active = False
    End Sub

    Private Sub ctrlExerciseHistory_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim gr As Graphics = e.Graphics

        gr.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' The layout is measured on the first paint only. After that hStartX is at least 18, so
        ' this does not run again.
        If hStartX = 0 Then
            pvInitGraphics(e.Graphics)
        End If


        If hSelectedMonth = 0 Or hSelectedYear = 0 Or Avg Is Nothing Then
            gr.DrawRectangle(Pens.Black, 0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)
            Exit Sub
        End If

        Dim sDaysBar As SizeF = gr.MeasureString("MM", Me.Font)
        Dim DaysInMonth As Integer = Date.DaysInMonth(hSelectedYear, hSelectedMonth)

        '----------------------------------------------------Draw blocks

        BlockList.Clear()

        For i = 0 To Exercises.ExercisesList.Count - 1
            Dim y As Integer = (i * hExBlockHeight) + hStartY - hCurY + hExTitle_AddHeight / 2
            Dim yReal As Integer = (i * hExBlockHeight) + hStartY - hCurY  'real y (without adding hExTitle_AddHeight / 2)

            gr.DrawLine(Pens.LightGray, 0, yReal, Me.ClientRectangle.Width, yReal)

            For ii = 1 To DaysInMonth
                ' With hStartX 100, hDayBlockWidth 30 and no scroll, day 3 starts at 60 + 100 + 2
                ' = 162. Cells whose left edge falls outside the client width are skipped and
                ' never enter BlockList.
                Dim x As Integer = ((ii - 1) * hDayBlockWidth) + hStartX - hCurX + hDaysBar_AddWidth / 2
                If x > 0 And x < Me.ClientRectangle.Width Then

                    If Not Avg(i, ii) Is Nothing Then
                        'draw box
                        Const rf1 = r1         ' Modify these numbers
                        Const gf1 = g1             ' to change the starting
                        Const bf1 = b1         ' color in the gradient.

                        Const rf2 = r2         ' Modify these numbers
                        Const gf2 = g2          ' to change the ending
                        Const bf2 = b2

                        ' ResultSum holds the day's average here and is read as a percentage. An
                        ' average of 75 gives weights 0.75 and 0.25, so red is 230 × 0.25 = 57.5
                        ' and green 230 × 0.75 = 172.5 before FixBound with 0 and 255.
                        Dim percent1 As Single = Avg(i, ii).ResultSum / 100
                        Dim percent2 As Single = 1 - percent1


                        Dim rT As Integer = util_Class.FixBound(rf1 * percent2 + rf2 * percent1, 0, 255)
                        Dim gT As Integer = util_Class.FixBound(gf1 * percent2 + gf2 * percent1, 0, 255)
                        Dim bT As Integer = util_Class.FixBound(bf1 * percent2 + bf2 * percent1, 0, 255)

                        'COLOR SPREAD
                        Const subCol As Integer = -30

                        ' The border is the fill colour 30 lower in each channel.
                        Dim rB As Integer = util_Class.FixBound(rT + subCol, 0, 255)
                        Dim gB As Integer = util_Class.FixBound(gT + subCol, 0, 255)
                        Dim bB As Integer = util_Class.FixBound(bT + subCol, 0, 255)

                        Dim c As Color = Color.FromArgb(255, rT, gT, bT)
                        Dim cB As Color = Color.FromArgb(255, rB, gB, bB)

                        Dim b As New BlockClass
                        Dim rect As Rectangle

                        rect.X = x
                        rect.Y = y

                        rect.Width = hDayBlockWidth - hDaysBar_AddWidth
                        rect.Height = hExBlockHeight - hExTitle_AddHeight

                        Using fillBrush As New SolidBrush(c)
                            gr.FillRectangle(fillBrush, rect)
                        End Using
                        Using borderPen As New Pen(cB)
                            gr.DrawRectangle(borderPen, rect)
                        End Using

                        b.rect = rect
                        b.i1 = i
                        b.i2 = ii

                        BlockList.Add(b)

                    End If
                End If
            Next
        Next

        '----------------------------------------------------    Draw Days Bar (top)
        gr.FillRectangle(Brushes.LightBlue, 0, 0, Me.ClientRectangle.Width - 2, hStartY)
        ' The headers are drawn after the cells so that the day bar and the title column cover
        ' cells scrolled under them. Day numbers follow only hCurX, and titles follow only hCurY.
        For i = 1 To DaysInMonth
            Dim x As Integer = ((i - 1) * hDayBlockWidth) + hStartX - hCurX + hDaysBar_AddWidth / 2

            gr.DrawString(i, Me.Font, Brushes.Black, x, hDaysBar_AddHeight / 2)
        Next

        '----------------------------------------------------    Draw Ex Titles (left)
        gr.FillRectangle(Brushes.MintCream, 0, 0, hStartX, Me.ClientRectangle.Height)
        For i = 0 To Exercises.ExercisesList.Count - 1
            Dim y As Integer = (i * hExBlockHeight) + hStartY - hCurY + hExTitle_AddHeight / 2

            gr.DrawString(Exercises.ExercisesList(i).TranslatedTitle, Me.Font, Brushes.Black, hExTitle_AddWidth / 2, y)
        Next

        gr.DrawRectangle(Pens.Black, 0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)

        gr = Nothing
    End Sub

    Private Sub pvInitGraphics(ByVal wGraphics As Graphics)
        ' "MM" sets a day slot's width and, through its height, both the row height and the day
        ' bar height, each with padding added.
        Dim sDaysBar As Drawing.SizeF = wGraphics.MeasureString("MM", Me.Font)
        Dim maxExerciseNameWidth As Integer
        Dim scrollMaximum As Integer


        maxExerciseNameWidth = 10
        For Each f As Exercises.ExModule.ExerciseForms_Class In Exercises.ExercisesList
            Dim e As Drawing.SizeF
            e = wGraphics.MeasureString(f.TranslatedTitle, Me.Font)
            If e.Width > maxExerciseNameWidth Then maxExerciseNameWidth = e.Width
        Next

        ' The title column is the widest translated title, at least 10, plus 8 of padding.
        hStartX = maxExerciseNameWidth + hExTitle_AddWidth
        hStartY = sDaysBar.Height + hDaysBar_AddHeight
        hExBlockHeight = sDaysBar.Height + hExTitle_AddHeight
        hDayBlockWidth = sDaysBar.Width + hDaysBar_AddWidth

        ' The full width for 31 days, whatever the month's length. Content of 1000 in a client of
        ' 600 with LargeChange 10 gives a Maximum of 420.
        scrollMaximum = (hDayBlockWidth * MaxDays) + hStartX

        If Me.ClientRectangle.Width > scrollMaximum Then
            HScrollBar1.Enabled = False
        Else
            HScrollBar1.Maximum = scrollMaximum - Me.ClientRectangle.Width + HScrollBar1.LargeChange * 2
            HScrollBar1.Enabled = True
        End If


        '---------------------------------
        scrollMaximum = hStartY + (hExBlockHeight * Exercises.ExercisesList.Count)

        If Me.ClientRectangle.Height > scrollMaximum Then
            VScrollBar1.Enabled = False
        Else
            VScrollBar1.Maximum = scrollMaximum - Me.ClientRectangle.Height + VScrollBar1.LargeChange * 2
            VScrollBar1.Enabled = True
        End If
    End Sub

    Private Sub HScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        hCurX = HScrollBar1.Value
        Invalidate()
    End Sub


    Private Sub GenerateAverageArray()
        ' The hover tracker is reset because the old indices may not refer to the same cells in
        ' the rebuilt grid.
        Mouse_PrevI1 = 0
        Mouse_PrevI2 = 0

        ReDim Avg(Exercises.ExercisesList.Count, MaxDays)

        'GENARATE LIST
        For Each h As Exercises.History_Class In Exercises.ExModule.History
            ' Runs with unparsable dates have month 0, so they only match a selection with month
            ' 0, which Paint never draws.
            If h.RunMonth = hSelectedMonth AndAlso h.RunYear = hSelectedYear Then
                Dim i1 As Integer
                Dim i2 As Integer

                i1 = h.ExerciseIndex
                i2 = h.RunDay
                ' Runs whose Title matches no exercise in ExercisesList are dropped.
                If i1 <> -1 Then
                    ' The first entry found for a cell becomes its accumulator: its ResultSum,
                    ' ResultCount and RunTimeSum are reset here, and later entries for the same cell
                    ' are folded in through Add.
                    If Avg(i1, i2) Is Nothing Then
                        Avg(i1, i2) = h
                        h.ResultSum = h.Result
                        h.ResultCount = 1
                        h.RunTimeSum = h.RunTimeSecs
                    Else
                        Avg(i1, i2).Add(h)

                    End If
                End If
            End If
        Next

        ' For Each over a two-dimensional array visits every cell. ResultCount is at least 1 in
        ' any filled cell, and results of 60 and 80 give 140 / 2 = 70.
        For Each h As Exercises.History_Class In Avg
            If Not h Is Nothing Then
                h.ResultSum = h.ResultSum / h.ResultCount
            End If
        Next
    End Sub

    Private Sub VScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        ' hCurX and hCurY are the only scroll state that Paint reads.
        hCurY = VScrollBar1.Value
        Invalidate()
    End Sub
End Class
