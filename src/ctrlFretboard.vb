Imports selviZo.PrivateClasses
Imports selviZo.PrivateTypes

''' <summary>
''' The drawn neck of a fretted instrument: head with the open strings (fret 0), nut, frets 1 to
''' TotalFretsN, strings with string 1 on top. Callers fill ItemList, FretObjList, BarreList and
''' Boxes and repaint; a click raises ItemClicked or FretClicked with the caller's own object.
''' </summary>
Public Class ctrlFretboard

#Region "Declarations"

    ''' <summary>
    ''' WhiteBackground draws the neck in black on white, ignoring all configured colors.
    ''' </summary>
    Public Enum SaveToBitmap_Options_Enum
        [Default]
        WhiteBackground
    End Enum

    ''' <summary>
    ''' A region given by fret and string numbers, in either order.
    ''' </summary>
    Public Class Box_Class
        ''' <summary>
        ''' DrawFretboard sorts these with Min/Max and clamps them to the instrument, and both the
        ''' fret range and the string range are inclusive.
        ''' </summary>
        Public Fret1 As Integer
        Public Fret2 As Integer
        Public String1 As Integer
        Public String2 As Integer
    End Class

    ''' <summary>
    ''' Raised only for a cell that has an entry in FretObjList; the entry itself is passed back to
    ''' the caller.
    ''' </summary>
    Public Event FretClicked(ByVal fret As FretInfo_Class)
    Public Event ItemClicked(ByVal item As ctrlFretboard_Item_Class)

    ''' <summary>
    ''' These lists are read at every paint. The screen paint writes each item's and barre's Rect,
    ''' and the mouse handlers test against those rects, so hit testing follows the last screen
    ''' paint.
    ''' </summary>
    Public ReadOnly ItemList As New List(Of ctrlFretboard_Item_Class)
    Public ReadOnly FretObjList As New List(Of FretInfo_Class)
    Public ReadOnly BarreList As New List(Of ctrlFretboard_Barre_Class)
    Public ReadOnly Boxes As New List(Of Box_Class)

    'When True a right click on a clickable item raises ItemClicked too (read ClickInfo.Button)
    Public AllowItemRCLICK As Boolean = False
    'Set by the forms while they are resized: painting skips gradients and antialiasing
    Public Paint_ResizeMode As Boolean = False

    ''' <summary>
    ''' Receives the program's broadcast messages; only FretboardHandMode_Changed is handled.
    ''' </summary>
    Private WithEvents MsgHandler As MessageClasses.MsgHandler = MessageClasses.MsgManager.CreateNewHandler()

    Private wInstrument As Instrument_Class
    Private wAllFretsClickable As Boolean

    ''' <summary>
    ''' Color.Empty in any of these means the instrument's VisualSetup color is used, and failing
    ''' that a built-in default (see PickColor).
    ''' </summary>
    Private wBackgroundColor1 As Color = Color.Empty
    Private wBackgroundColor2 As Color = Color.Empty
    Private wHeadBackgroundColor1 As Color = Color.Empty
    Private wHeadBackgroundColor2 As Color = Color.Empty
    Private wDefaultStringColor As Color = Color.Empty
    Private wLeftHanded As Boolean
    Private wShowFretNumber As Boolean
    Private wTooltipsFont As Font
    Private wZoomFactor As Single = 1

    'Horizontal scroll, in pixels of the neck (0 = nut side visible)
    Private wScrollX As Integer

    ''' <summary>
    ''' Holds the arguments of the last MouseDown and, for a click, of the MouseUp, which is what
    ''' ClickInfo returns during ItemClicked or FretClicked.
    ''' </summary>
    Private wClickInfo As MouseEventArgs
    Private wMouseDown As Boolean
    ''' <summary>
    ''' Set once the left button has moved more than DragThreshold pixels; from then on the mouse
    ''' scrolls the neck and no click is raised on release.
    ''' </summary>
    Private wDragging As Boolean
    Private wDragStartX As Integer
    Private wDragStartScroll As Integer

    'Item or barre under the mouse
    Private wHoverObj As Object

    'View used by the drawing routines (control or bitmap)
    Private wDrawWidth As Integer
    ''' <summary>
    ''' Set at the start of each DrawFretboard, so ViewX maps onto the control with wScrollX or onto
    ''' the saved bitmap with scroll 0.
    ''' </summary>
    Private wDrawScrollX As Integer

    ''' <summary>
    ''' NutWidth is the width of the nut in pixels, cut from the right end of the head. EndMargin is
    ''' the space after the last fret wire.
    ''' </summary>
    Private Const NutWidth As Integer = 6
    Private Const EndMargin As Integer = 8
    ''' <summary>
    ''' Pixels the left button must move before a press counts as a drag rather than a click.
    ''' </summary>
    Private Const DragThreshold As Integer = 4
    'Each fret is narrower than the previous one by this factor: 2^(-1/12)
    Private Shared ReadOnly FretRatio As Double = Math.Pow(2, -1 / 12)

#End Region

#Region "Properties"

    Public Property BackgroundColor1() As Color
        Get
            Return wBackgroundColor1
        End Get
        Set(ByVal value As Color)
            wBackgroundColor1 = value
            ' Each color setter repaints at once; the color takes effect at the next
            ' DrawFretboard.
            Invalidate()
        End Set
    End Property

    Public Property BackgroundColor2() As Color
        Get
            Return wBackgroundColor2
        End Get
        Set(ByVal value As Color)
            wBackgroundColor2 = value
            Invalidate()
        End Set
    End Property

    Public Property HeadBackgroundColor1() As Color
        Get
            Return wHeadBackgroundColor1
        End Get
        Set(ByVal value As Color)
            wHeadBackgroundColor1 = value
            Invalidate()
        End Set
    End Property

    Public Property HeadBackgroundColor2() As Color
        Get
            Return wHeadBackgroundColor2
        End Get
        Set(ByVal value As Color)
            wHeadBackgroundColor2 = value
            Invalidate()
        End Set
    End Property

    Public Property DefaultStringColor() As Color
        Get
            Return wDefaultStringColor
        End Get
        Set(ByVal value As Color)
            wDefaultStringColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Mirrors the neck horizontally (head on the right). Text is not mirrored.
    ''' </summary>
    Public Property LeftHanded() As Boolean
        Get
            Return wLeftHanded
        End Get
        Set(ByVal value As Boolean)
            wLeftHanded = value
            Invalidate()
        End Set
    End Property

    Public Property ShowFretNumber() As Boolean
        Get
            Return wShowFretNumber
        End Get
        Set(ByVal value As Boolean)
            wShowFretNumber = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Font of the item and barre tooltips; Nothing uses the control's font.
    ''' </summary>
    Public Property TooltipsFont() As Font
        Get
            Return wTooltipsFont
        End Get
        Set(ByVal value As Font)
            wTooltipsFont = value
        End Set
    End Property

    ''' <summary>
    ''' Horizontal scale: the first fret is FirstFretSize * ZoomFactor pixels wide.
    ''' </summary>
    Public Property ZoomFactor() As Single
        Get
            Return wZoomFactor
        End Get
        Set(ByVal value As Single)
            ' A value of zero or less is ignored. The scroll is clamped again anyway, because the
            ' neck width changes with the zoom.
            If value > 0 Then wZoomFactor = value
            SetScroll(wScrollX)
        End Set
    End Property

    ''' <summary>
    ''' The mouse arguments of the click being reported by ItemClicked or FretClicked.
    ''' </summary>
    Public ReadOnly Property ClickInfo() As MouseEventArgs
        Get
            Return wClickInfo
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' The instrument is read again at every paint, so callers may change it and call this again
    ''' with the same object. Nothing draws an empty frame.
    ''' </summary>
    Public Sub SetInstrument(ByVal Instrument As Instrument_Class)
        wInstrument = Instrument
        ' Rebuilds FretObjList for the new instrument and discards any entries the caller added.
        If wAllFretsClickable Then FillAllFrets()
        ' Clamps the old scroll to the new neck width and repaints.
        SetScroll(wScrollX)
    End Sub

    ''' <summary>
    ''' Every valid string/fret of the instrument raises FretClicked, now and after each
    ''' SetInstrument.
    ''' </summary>
    Public Sub MakeAllFretsClickable()
        wAllFretsClickable = True
        FillAllFrets()
    End Sub

    ''' <summary>
    ''' Scrolls so that the frets used by the items and barres are in the middle of the view.
    ''' </summary>
    Public Sub CenterView(ByVal Redraw As Boolean)
        Dim MinF As Integer = Integer.MaxValue
        Dim MaxF As Integer = -1
        For Each Item As ctrlFretboard_Item_Class In ItemList
            ' Items with no fret are skipped, and a barre counts only by its fret.
            If Item.FretObj Is Nothing Then Continue For
            MinF = Math.Min(MinF, Item.FretObj.FretN)
            MaxF = Math.Max(MaxF, Item.FretObj.FretN)
        Next
        For Each Barre As ctrlFretboard_Barre_Class In BarreList
            MinF = Math.Min(MinF, Barre.FretN)
            MaxF = Math.Max(MaxF, Barre.FretN)
        Next

        ' When nothing is placed (MaxF stays -1) or there is no instrument, the scroll is left as
        ' it is but still clamped.
        If MaxF >= 0 AndAlso wInstrument IsNot Nothing Then
            MinF = util_Class.FixBound(MinF, 0, Math.Max(0, wInstrument.TotalFretsN))
            MaxF = util_Class.FixBound(MaxF, 0, Math.Max(0, wInstrument.TotalFretsN))
            Dim Center As Single = (CellLeft(MinF) + CellRight(MaxF)) / 2
            ' Centers the span from the left edge of the lowest cell to the right edge of the
            ' highest, in neck coordinates; SetScroll then clamps the result to the neck.
            wScrollX = CInt(Center - Me.ClientSize.Width / 2)
        End If
        SetScroll(wScrollX)
        If Redraw Then Refresh()
    End Sub

    ''' <summary>
    ''' Saves the whole neck, with items, barres and boxes, as a PNG file; Width and Height return
    ''' its size in pixels.
    ''' </summary>
    Public Function SaveToBitmap(ByVal FilePath As String, ByVal Mode As SaveToBitmap_Options_Enum, ByRef Width As Integer, ByRef Height As Integer) As Boolean
        ' The bitmap is as wide as the whole neck, not the control, so all frets fit; with no
        ' instrument the control width is used.
        Width = Math.Max(1, If(wInstrument Is Nothing, Me.ClientSize.Width, NeckWidth()))
        Height = Math.Max(1, Me.ClientSize.Height)
        Try
            Using Bmp As New Bitmap(Width, Height)
                Using G As Graphics = Graphics.FromImage(Bmp)
                    ' Drawn with scroll 0 and StoreRects False, so the on-screen hit boxes keep
                    ' their values.
                    DrawFretboard(G, Width, Height, 0, Mode = SaveToBitmap_Options_Enum.WhiteBackground, False)
                End Using
                ' Through a stream, so that the path is opened as every other file of the program.
                Using File As New IO.FileStream(FilePath, IO.FileMode.Create)
                    Bmp.Save(File, Imaging.ImageFormat.Png)
                End Using
            End Using
        Catch ex As Exception
            ' Any failure, whether creating the bitmap or writing the file, returns False; Width
            ' and Height have already been set by then.
            Return False
        End Try
        Return True
    End Function

    Private Sub FillAllFrets()
        FretObjList.Clear()
        If wInstrument Is Nothing Then Exit Sub
        For StringN As Integer = 1 To wInstrument.TotalStringsN
            ' Starts at fret 0 so the open strings are clickable too; IsValidFret decides which
            ' cells exist.
            For FretN As Integer = 0 To wInstrument.TotalFretsN
                If wInstrument.IsValidFret(StringN, FretN) Then
                    Dim Fret As New FretInfo_Class
                    Fret.StringN = StringN
                    Fret.FretN = FretN
                    FretObjList.Add(Fret)
                End If
            Next
        Next
    End Sub

    Private Sub SetScroll(ByVal NewScrollX As Integer)
        Dim MaxScroll As Integer = 0
        ' The scroll range is 0 to the part of the neck that does not fit. A 1200 pixel neck in a
        ' 500 pixel control scrolls from 0 to 700; a neck narrower than the control cannot scroll.
        If wInstrument IsNot Nothing Then MaxScroll = Math.Max(0, NeckWidth() - Me.ClientSize.Width)
        wScrollX = util_Class.FixBound(NewScrollX, 0, MaxScroll)
        Invalidate()
    End Sub

#End Region

#Region "Geometry"

    Private Function FretSize() As Single
        ' Falls back to 80 pixels when there is no instrument or its FirstFretSize is not
        ' positive.
        Dim Size As Integer = 80
        If wInstrument IsNot Nothing AndAlso wInstrument.FirstFretSize > 0 Then Size = wInstrument.FirstFretSize
        Return Size * wZoomFactor
    End Function

    Private Function HeadWidth() As Single
        Return FretSize() * 0.5F
    End Function

    ''' <summary>
    ''' Neck X of fret wire FretN; wire 0 is the nut.
    ''' </summary>
    Private Function FretLineX(ByVal FretN As Integer) As Single
        ' Sum of the geometric series FretSize * r^k for k = 0 to FretN - 1. With FretSize 80,
        ' wire 1 is at Head + 80, and wire 12 (r^12 = 0.5) is at Head + 40 / 0.0561, about Head +
        ' 712.7.
        Return HeadWidth() + CSng(FretSize() * (1 - Math.Pow(FretRatio, FretN)) / (1 - FretRatio))
    End Function

    Private Function CellLeft(ByVal FretN As Integer) As Single
        ' Cell 0, the open strings, is the head from the neck edge to the left edge of the nut.
        If FretN <= 0 Then Return 0
        Return FretLineX(FretN - 1)
    End Function

    Private Function CellRight(ByVal FretN As Integer) As Single
        If FretN <= 0 Then Return HeadWidth() - NutWidth
        Return FretLineX(FretN)
    End Function

    Private Function NeckWidth() As Integer
        ' Needs wInstrument set; every caller checks for Nothing first.
        Return CInt(FretLineX(Math.Max(0, wInstrument.TotalFretsN))) + EndMargin
    End Function

    Private Function NumbersHeight() As Integer
        ' Height of the strip under the board that holds the fret numbers, or 0 when the numbers
        ' are hidden.
        If wShowFretNumber Then Return Me.Font.Height + 2
        Return 0
    End Function

    Private Function StringSpacing(ByVal BoardHeight As Integer) As Single
        ' Max(1) avoids a division by zero for an instrument with no strings.
        Return CSng(BoardHeight / Math.Max(1, wInstrument.TotalStringsN))
    End Function

    ''' <summary>
    ''' Y of a string, on a whole pixel so that thin strings stay sharp.
    ''' </summary>
    Private Function StringY(ByVal StringN As Integer, ByVal Spacing As Single) As Single
        ' Each string sits in the middle of its band. With Spacing 20, string 1 is at Y 10 and
        ' string 3 at Y 50.
        Return CInt((StringN - 0.5F) * Spacing)
    End Function

    ''' <summary>
    ''' Screen X of a neck X in the view being drawn, mirrored when left handed.
    ''' </summary>
    Private Function ViewX(ByVal NeckX As Single) As Single
        Dim X As Single = NeckX - wDrawScrollX
        ' Mirrors within the width of the view being drawn, so a left-handed neck has its head at
        ' the right edge.
        If wLeftHanded Then X = wDrawWidth - X
        Return X
    End Function

    Private Function ViewRect(ByVal NeckLeft As Single, ByVal Top As Single, ByVal Width As Single, ByVal Height As Single) As RectangleF
        Dim X1 As Single = ViewX(NeckLeft)
        Dim X2 As Single = ViewX(NeckLeft + Width)
        ' Min and Abs keep the width positive when mirroring puts X2 to the left of X1.
        Return New RectangleF(Math.Min(X1, X2), Top, Math.Abs(X2 - X1), Height)
    End Function

    ''' <summary>
    ''' Diameter of an item drawn in the cell of FretN.
    ''' </summary>
    Private Function ItemSize(ByVal FretN As Integer, ByVal Spacing As Single) As Single
        ' 85 percent of the smaller of the string spacing and the cell width, but never under 8
        ' pixels, so items in the narrow high frets stay visible.
        Return Math.Max(8, Math.Min(Spacing, CellRight(FretN) - CellLeft(FretN)) * 0.85F)
    End Function

    ''' <summary>
    ''' The string and fret under a point of the control. False outside the neck or on a cell the
    ''' instrument does not have.
    ''' </summary>
    Private Function GetCellAt(ByVal X As Integer, ByVal Y As Integer, ByRef StringN As Integer, ByRef FretN As Integer) As Boolean
        If wInstrument Is Nothing OrElse wInstrument.TotalStringsN < 1 Then Return False
        ' Reverses ViewX for the control: mirrors with the client width and then adds the current
        ' scroll.
        If wLeftHanded Then X = Me.ClientSize.Width - X
        Dim NeckX As Single = X + wScrollX

        Dim BoardHeight As Integer = Me.ClientSize.Height - NumbersHeight()
        If NeckX < 0 OrElse Y < 0 OrElse Y >= BoardHeight Then Return False

        FretN = -1
        ' Takes the first wire to the right of the point. Since wire 0 is the nut, a point in the
        ' head gives fret 0, and a point past the last wire gives no fret.
        For F As Integer = 0 To wInstrument.TotalFretsN
            If NeckX < FretLineX(F) Then
                FretN = F
                Exit For
            End If
        Next
        If FretN = -1 Then Return False

        ' Bands of Spacing pixels from the top: with Spacing 20, Y values 0 to 19 are string 1.
        StringN = CInt(Math.Floor(Y / StringSpacing(BoardHeight))) + 1
        Return wInstrument.IsValidFret(StringN, FretN)
    End Function

    Private Function GetItemAt(ByVal X As Integer, ByVal Y As Integer) As ctrlFretboard_Item_Class
        'Topmost (last drawn) first
        For I As Integer = ItemList.Count - 1 To 0 Step -1
            If ItemList(I).Clickable AndAlso ItemList(I).Rect.Contains(X, Y) Then Return ItemList(I)
        Next
        Return Nothing
    End Function

    Private Function GetToolTipObjAt(ByVal X As Integer, ByVal Y As Integer) As Object
        For I As Integer = ItemList.Count - 1 To 0 Step -1
            ' A non-clickable item still counts when it has a tooltip. Items are checked before
            ' barres because they are drawn on top of them.
            If ItemList(I).Rect.Contains(X, Y) AndAlso (ItemList(I).Clickable OrElse ItemList(I).ToolTip <> "") Then Return ItemList(I)
        Next
        For I As Integer = BarreList.Count - 1 To 0 Step -1
            If BarreList(I).Rect.Contains(X, Y) Then Return BarreList(I)
        Next
        Return Nothing
    End Function

#End Region

#Region "Painting"

    Private Sub ctrlFretboard_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        DrawFretboard(e.Graphics, Me.ClientSize.Width, Me.ClientSize.Height, wScrollX, False, True)
    End Sub

    Private Shared Function PickColor(ByVal Override As Color, ByVal SetupColor As Color, ByVal DefaultColor As Color) As Color
        ' A property set on the control wins, then the instrument's setup, then the built-in
        ' default.
        If Not Override.IsEmpty Then Return Override
        If Not SetupColor.IsEmpty Then Return SetupColor
        Return DefaultColor
    End Function

    Private Sub FillGradient(ByVal G As Graphics, ByVal R As RectangleF, ByVal Color1 As Color, ByVal Color2 As Color)
        If R.Width <= 0 OrElse R.Height <= 0 Then Exit Sub
        ' During a resize the gradient is replaced by a solid fill of Color1, so redrawing stays
        ' quick.
        If Paint_ResizeMode Then
            Using B As New SolidBrush(Color1)
                G.FillRectangle(B, R)
            End Using
        Else
            Using B As New Drawing2D.LinearGradientBrush(R, Color1, Color2, Drawing2D.LinearGradientMode.Vertical)
                G.FillRectangle(B, R)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Draws the neck in a view Width x Height scrolled by ScrollX. StoreRects keeps the hit boxes
    ''' of items and barres (only for the screen).
    ''' </summary>
    Private Sub DrawFretboard(ByVal G As Graphics, ByVal Width As Integer, ByVal Height As Integer, ByVal ScrollX As Integer, ByVal WhiteMode As Boolean, ByVal StoreRects As Boolean)
        ' Must be set before any ViewX or ViewRect call, because those read this view state.
        wDrawWidth = Width
        wDrawScrollX = ScrollX
        G.Clear(If(WhiteMode, Color.White, Me.BackColor))

        ' With no instrument or no strings only a frame is drawn, and the item and barre rects are
        ' not updated.
        If wInstrument Is Nothing OrElse wInstrument.TotalStringsN < 1 Then
            G.DrawRectangle(Pens.Black, 0, 0, Width - 1, Height - 1)
            Exit Sub
        End If

        If Not Paint_ResizeMode Then
            G.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            G.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        End If

        ' The instrument's own setup comes first, then the program default, then a new default
        ' object, so Setup is never Nothing below.
        Dim Setup As Instrument_VisualSetup_Class = wInstrument.VisualSetup
        If Setup Is Nothing Then Setup = MainModule.DefaultVisualSetupOBJ
        If Setup Is Nothing Then Setup = New Instrument_VisualSetup_Class

        Dim Board1 As Color = PickColor(wBackgroundColor1, Setup.BackgroundColor1, Color.SaddleBrown)
        Dim Board2 As Color = PickColor(wBackgroundColor2, Setup.BackgroundColor2, Color.Tan)
        Dim Head1 As Color = PickColor(wHeadBackgroundColor1, Setup.HeadBackgroundColor1, Color.BurlyWood)
        Dim Head2 As Color = PickColor(wHeadBackgroundColor2, Setup.HeadBackgroundColor2, Color.Bisque)
        Dim StringColor As Color = PickColor(wDefaultStringColor, Setup.DefaultStringColor, Color.Silver)
        Dim MarkBorder As Color = PickColor(Color.Empty, Setup.MarkBorder, Color.Gray)
        Dim MarkBack As Color = PickColor(Color.Empty, Setup.MarkBackground, Color.LightGray)
        Dim FretColor As Color = Color.Silver
        Dim NutColor As Color = Color.Ivory
        ' White mode overrides the control's own color properties too.
        If WhiteMode Then
            Board1 = Color.White : Board2 = Color.White
            Head1 = Color.White : Head2 = Color.White
            StringColor = Color.Black
            MarkBorder = Color.Black : MarkBack = Color.White
            FretColor = Color.DimGray : NutColor = Color.Black
        End If

        Dim StringsN As Integer = wInstrument.TotalStringsN
        Dim FretsN As Integer = Math.Max(0, wInstrument.TotalFretsN)
        ' The board leaves the bottom NumbersHeight pixels for the fret numbers; Max(1) keeps the
        ' spacing positive in a tiny control.
        Dim BoardHeight As Integer = Math.Max(1, Height - NumbersHeight())
        Dim Spacing As Single = StringSpacing(BoardHeight)
        Dim Head As Single = HeadWidth()

        '(1) head and board
        FillGradient(G, ViewRect(0, 0, Head, BoardHeight), Head1, Head2)
        FillGradient(G, ViewRect(Head, 0, FretLineX(FretsN) - Head, BoardHeight), Board1, Board2)

        '(2) inlays
        If Setup.Marks IsNot Nothing Then
            Using MarkPen As New Pen(MarkBorder), MarkBrush As New SolidBrush(MarkBack)
                ' Marks is indexed by fret number, with entry 0 unused. Frets past its upper bound
                ' get no inlay.
                For F As Integer = 1 To Math.Min(FretsN, Setup.Marks.GetUpperBound(0))
                    Dim CellW As Single = CellRight(F) - CellLeft(F)
                    Dim CX As Single = (CellLeft(F) + CellRight(F)) / 2
                    Dim D As Single = Math.Min(Spacing * 0.6F, CellW * 0.4F)
                    Dim Dots As New List(Of RectangleF)
                    Select Case Setup.Marks(F)
                        Case FretboardMarks_Enum.SingleMark
                            Dots.Add(ViewRect(CX - D / 2, BoardHeight / 2 - D / 2, D, D))
                        Case FretboardMarks_Enum.DoubleMark
                            Dots.Add(ViewRect(CX - D / 2, BoardHeight / 3 - D / 2, D, D))
                            Dots.Add(ViewRect(CX - D / 2, BoardHeight * 2 / 3 - D / 2, D, D))
                        Case FretboardMarks_Enum.LesPaulMark
                            ' The block inlay is drawn here directly; Dots stays empty, so the
                            ' loop below draws nothing for it.
                            Dim R As RectangleF = ViewRect(CX - CellW * 0.3F, BoardHeight * 0.15F, CellW * 0.6F, BoardHeight * 0.7F)
                            G.FillRectangle(MarkBrush, R)
                            G.DrawRectangle(MarkPen, R.X, R.Y, R.Width, R.Height)
                    End Select
                    For Each R As RectangleF In Dots
                        G.FillEllipse(MarkBrush, R)
                        G.DrawEllipse(MarkPen, R)
                    Next
                Next
            End Using
        End If

        '(3) nut and frets
        Using NutBrush As New SolidBrush(NutColor)
            ' The nut fills the last NutWidth pixels of the head, which is why cell 0 ends at
            ' HeadWidth - NutWidth.
            G.FillRectangle(NutBrush, ViewRect(Head - NutWidth, 0, NutWidth, BoardHeight))
        End Using
        Using FretPen As New Pen(FretColor, If(WhiteMode, 1, 2))
            For F As Integer = 1 To FretsN
                Dim X As Single = ViewX(FretLineX(F))
                G.DrawLine(FretPen, X, 0, X, BoardHeight)
            Next
        End Using

        '(4) strings, the last (lowest) string is the thickest
        Dim Thickest As Integer = Math.Max(1, wInstrument.FirstStringHeight)
        For S As Integer = 1 To StringsN
            Dim C As Color = StringColor
            ' StringColorArray is indexed by string number; an entry with alpha 0 keeps the
            ' default string color.
            If Not WhiteMode AndAlso Setup.StringColorArray IsNot Nothing AndAlso S <= Setup.StringColorArray.GetUpperBound(0) Then
                If Setup.StringColorArray(S).A <> 0 Then C = Setup.StringColorArray(S)
            End If
            Dim Y As Single = StringY(S, Spacing)
            Dim StartFret As Integer = 0
            ' On a banjo-style neck a string may start at a later fret with a small nut of its
            ' own; Get_StringsStartFretN takes a zero-based string index.
            If wInstrument.BanjoStyleFretboard Then StartFret = wInstrument.Get_StringsStartFretN(S - 1)
            Dim X1 As Single = 0
            If StartFret > 0 Then
                X1 = CellLeft(StartFret)
                Using NutBrush As New SolidBrush(NutColor)
                    G.FillRectangle(NutBrush, ViewRect(X1 - NutWidth / 2, Y - Spacing / 3, NutWidth / 2, Spacing * 2 / 3))
                End Using
            End If
            Using StringPen As New Pen(C, Math.Max(1.0F, CSng(Thickest * S / StringsN)))
                G.DrawLine(StringPen, ViewX(X1), Y, ViewX(FretLineX(FretsN)), Y)
            End Using
        Next

        '(5) fret numbers
        If wShowFretNumber Then
            Using SF As New StringFormat
                SF.Alignment = StringAlignment.Center
                SF.LineAlignment = StringAlignment.Center
                Using NumBrush As New SolidBrush(If(WhiteMode, Color.Black, Me.ForeColor))
                    For F As Integer = 1 To FretsN
                        ' Each number is centered under its cell in the strip below the board.
                        G.DrawString(CStr(F), Me.Font, NumBrush, ViewRect(CellLeft(F), BoardHeight, CellRight(F) - CellLeft(F), Height - BoardHeight), SF)
                    Next
                End Using
            End Using
        End If

        '(6) boxes
        Using BoxPen As New Pen(Color.Red, 2)
            For Each Box As Box_Class In Boxes
                Dim F1 As Integer = util_Class.FixBound(Math.Min(Box.Fret1, Box.Fret2), 0, FretsN)
                Dim F2 As Integer = util_Class.FixBound(Math.Max(Box.Fret1, Box.Fret2), 0, FretsN)
                Dim S1 As Integer = util_Class.FixBound(Math.Min(Box.String1, Box.String2), 1, StringsN)
                Dim S2 As Integer = util_Class.FixBound(Math.Max(Box.String1, Box.String2), 1, StringsN)
                ' Covers the cells from F1 to F2 and the string bands from S1 to S2, inset by 1
                ' pixel so the 2 pixel pen stays inside.
                Dim R As RectangleF = ViewRect(CellLeft(F1) + 1, (S1 - 1) * Spacing + 1, CellRight(F2) - CellLeft(F1) - 2, (S2 - S1 + 1) * Spacing - 2)
                G.DrawRectangle(BoxPen, R.X, R.Y, R.Width, R.Height)
            Next
        End Using

        '(7) barres and (8) items
        For Each Barre As ctrlFretboard_Barre_Class In BarreList
            ' Barres are drawn before items so items appear on top of them, which matches the
            ' hit-test order.
            DrawBarre(G, Barre, Spacing, StoreRects)
        Next
        For Each Item As ctrlFretboard_Item_Class In ItemList
            DrawItem(G, Item, Spacing, StoreRects)
        Next
    End Sub

    Private Function GetColors(ByVal Colors As ctrlFretboard_Item_Color_Class) As ctrlFretboard_Item_Color_Class
        ' The item's colors are used only when at least one of background, border and foreground
        ' is set; otherwise the shared default, created on first use, applies.
        If Colors IsNot Nothing AndAlso Not (Colors.Backround.IsEmpty AndAlso Colors.Border.IsEmpty AndAlso Colors.Foreground.IsEmpty) Then Return Colors
        If ctrlFretboard_Item_Colors.DefaultItemColor Is Nothing Then ctrlFretboard_Item_Colors.Initialize()
        Return ctrlFretboard_Item_Colors.DefaultItemColor
    End Function

    Private Sub DrawBarre(ByVal G As Graphics, ByVal Barre As ctrlFretboard_Barre_Class, ByVal Spacing As Single, ByVal StoreRects As Boolean)
        Dim S1 As Integer = Math.Min(Barre.StartString, Barre.EndString)
        Dim S2 As Integer = Math.Max(Barre.StartString, Barre.EndString)
        ' A barre that does not fit on the instrument is not drawn, and its rect is cleared so it
        ' can no longer be hovered.
        If Not (wInstrument.IsValidFret(S1, Barre.FretN) AndAlso wInstrument.IsValidFret(S2, Barre.FretN)) Then
            If StoreRects Then Barre.Rect = Rectangle.Empty
            Exit Sub
        End If

        Dim D As Single = ItemSize(Barre.FretN, Spacing)
        Dim CX As Single = (CellLeft(Barre.FretN) + CellRight(Barre.FretN)) / 2
        Dim W As Single = D * 0.7F
        Dim Top As Single = StringY(S1, Spacing) - D / 2
        ' A vertical capsule from half an item above the first string to half an item below the
        ' last.
        Dim R As RectangleF = ViewRect(CX - W / 2, Top, W, (S2 - S1) * Spacing + D)
        If StoreRects Then Barre.Rect = Rectangle.Round(R)

        Dim Colors As ctrlFretboard_Item_Color_Class = GetColors(Barre.Colors)
        Dim Highlight As Boolean = Barre.Clickable AndAlso wHoverObj Is Barre
        Using Path As New Drawing2D.GraphicsPath
            Dim Arc As Single = W
            ' Arcs as wide as the barre round off its top and bottom ends.
            Path.AddArc(R.X, R.Y, Arc, Arc, 180, 180)
            Path.AddArc(R.X, R.Bottom - Arc, Arc, Arc, 0, 180)
            Path.CloseFigure()
            Using B As New SolidBrush(If(Highlight, Colors.HighlightBackground, Colors.Backround))
                G.FillPath(B, Path)
            End Using
            Using P As New Pen(If(Highlight, Colors.HighlightBorder, Colors.Border), 2)
                G.DrawPath(P, Path)
            End Using
        End Using
        DrawCenteredText(G, Barre.Text, R, Colors.Foreground, D * 0.55F, True)
    End Sub

    Private Sub DrawItem(ByVal G As Graphics, ByVal Item As ctrlFretboard_Item_Class, ByVal Spacing As Single, ByVal StoreRects As Boolean)
        ' A hidden item gets an empty rect, so it cannot be clicked or hovered until it is drawn
        ' again.
        If Item.FretObj Is Nothing OrElse Not wInstrument.IsValidFret(Item.FretObj.StringN, Item.FretObj.FretN) Then
            If StoreRects Then Item.Rect = Rectangle.Empty
            Exit Sub
        End If

        Dim F As Integer = Item.FretObj.FretN
        Dim D As Single = ItemSize(F, Spacing)
        Dim CX As Single = (CellLeft(F) + CellRight(F)) / 2
        Dim CY As Single = StringY(Item.FretObj.StringN, Spacing)
        Dim R As RectangleF = ViewRect(CX - D / 2, CY - D / 2, D, D)
        If StoreRects Then Item.Rect = Rectangle.Round(R)

        Dim Colors As ctrlFretboard_Item_Color_Class = GetColors(Item.Colors)
        Dim Highlight As Boolean = Item.Clickable AndAlso wHoverObj Is Item
        Dim BackColor As Color = If(Highlight, Colors.HighlightBackground, Colors.Backround)
        Dim BorderColor As Color = If(Highlight, Colors.HighlightBorder, Colors.Border)

        ' Any DrawMode other than Circle or TextOnly is drawn as a square.
        Select Case Item.DrawMode
            Case ctrlFretboard_DrawMode_Enum.Circle
                Using B As New SolidBrush(BackColor), P As New Pen(BorderColor, 2)
                    G.FillEllipse(B, R)
                    G.DrawEllipse(P, R)
                End Using
                DrawCenteredText(G, Item.Text, R, Colors.Foreground, D * 0.45F, Item.FontBold)
            Case ctrlFretboard_DrawMode_Enum.TextOnly
                DrawCenteredText(G, Item.Text, R, Colors.Foreground, D * 0.8F, Item.FontBold)
            Case Else
                Using B As New SolidBrush(BackColor), P As New Pen(BorderColor, 2)
                    G.FillRectangle(B, R)
                    G.DrawRectangle(P, R.X, R.Y, R.Width, R.Height)
                End Using
                DrawCenteredText(G, Item.Text, R, Colors.Foreground, D * 0.45F, Item.FontBold)
        End Select
    End Sub

    Private Sub DrawCenteredText(ByVal G As Graphics, ByVal Text As String, ByVal R As RectangleF, ByVal TextColor As Color, ByVal PixelSize As Single, ByVal Bold As Boolean)
        ' An empty text, or one too small to render, is skipped.
        If Text = "" OrElse PixelSize < 1 Then Exit Sub
        Using F As New Font(Me.Font.FontFamily, PixelSize, If(Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel), _
              B As New SolidBrush(TextColor), SF As New StringFormat
            SF.Alignment = StringAlignment.Center
            SF.LineAlignment = StringAlignment.Center
            SF.FormatFlags = StringFormatFlags.NoWrap
            ' The layout box is three times the item width and centered on it, so text wider than
            ' the item stays centered on one line.
            Dim Wide As New RectangleF(R.X - R.Width, R.Y, R.Width * 3, R.Height)
            G.DrawString(Text, F, B, Wide, SF)
        End Using
    End Sub

#End Region

#Region "Mouse"

    Private Sub ctrlFretboard_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        wClickInfo = e
        wDragging = False
        ' Only the left button can start a drag; the start X and scroll are kept so the drag can
        ' be measured from them.
        wMouseDown = (e.Button = Windows.Forms.MouseButtons.Left)
        wDragStartX = e.X
        wDragStartScroll = wScrollX
    End Sub

    Private Sub ctrlFretboard_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If wMouseDown Then
            ' The threshold keeps a slightly shaky click from turning into a scroll; the tooltip
            ' is hidden once a drag begins.
            If Not wDragging AndAlso Math.Abs(e.X - wDragStartX) > DragThreshold Then
                wDragging = True
                ToolTip1.Hide(Me)
            End If
            If wDragging Then
                ' The neck follows the pointer; mirrored when left handed.
                Dim Moved As Integer = e.X - wDragStartX
                If wLeftHanded Then Moved = -Moved
                ' Scrolling by the negative of the movement keeps the neck under the pointer. A 50
                ' pixel drag to the right lowers the scroll by 50, and the sign is reversed when
                ' left-handed.
                SetScroll(wDragStartScroll - Moved)
                Exit Sub
            End If
        End If

        Dim Obj As Object = GetToolTipObjAt(e.X, e.Y)
        Dim StringN, FretN As Integer
        ' The hand cursor shows over anything with a tooltip or click, or over a cell that has a
        ' FretObjList entry.
        If Obj IsNot Nothing OrElse (GetCellAt(e.X, e.Y, StringN, FretN) AndAlso FindFretObj(StringN, FretN) IsNot Nothing) Then
            Me.Cursor = Cursors.Hand
        Else
            Me.Cursor = Cursors.Default
        End If

        ' The tooltip and highlight change only when the object under the mouse changes; the
        ' repaint shows the new highlight.
        If Obj IsNot wHoverObj Then
            wHoverObj = Obj
            Dim Text As String = ""
            If TypeOf Obj Is ctrlFretboard_Item_Class Then Text = CType(Obj, ctrlFretboard_Item_Class).ToolTip
            If TypeOf Obj Is ctrlFretboard_Barre_Class Then Text = CType(Obj, ctrlFretboard_Barre_Class).ToolTip
            If Text <> "" Then
                ToolTip1.Show(Text, Me, e.X + 12, e.Y + 18)
            Else
                ToolTip1.Hide(Me)
            End If
            Invalidate()
        End If
    End Sub

    Private Sub ctrlFretboard_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        ToolTip1.Hide(Me)
        ' Clears the hover highlight when the pointer leaves, repainting only if something was
        ' highlighted.
        If wHoverObj IsNot Nothing Then
            wHoverObj = Nothing
            Invalidate()
        End If
    End Sub

    Private Sub ctrlFretboard_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Dim WasDragging As Boolean = wDragging
        wMouseDown = False
        wDragging = False
        ' Releasing after a drag ends the scroll and raises no click.
        If WasDragging Then Exit Sub

        wClickInfo = e
        Dim Item As ctrlFretboard_Item_Class = GetItemAt(e.X, e.Y)
        ' An item takes precedence over the cell beneath it. A right click reaches ItemClicked
        ' only when AllowItemRCLICK is set.
        If Item IsNot Nothing AndAlso (e.Button = Windows.Forms.MouseButtons.Left OrElse AllowItemRCLICK) Then
            RaiseEvent ItemClicked(Item)
            Exit Sub
        End If

        ' Fret clicks are left button only, and only for cells that have a FretObjList entry.
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        Dim StringN, FretN As Integer
        If GetCellAt(e.X, e.Y, StringN, FretN) Then
            Dim Fret As FretInfo_Class = FindFretObj(StringN, FretN)
            If Fret IsNot Nothing Then RaiseEvent FretClicked(Fret)
        End If
    End Sub

    Private Function FindFretObj(ByVal StringN As Integer, ByVal FretN As Integer) As FretInfo_Class
        For Each Fret As FretInfo_Class In FretObjList
            ' Linear search that returns the first matching entry, so a duplicated cell always
            ' reports its earlier entry.
            If Fret.StringN = StringN AndAlso Fret.FretN = FretN Then Return Fret
        Next
        Return Nothing
    End Function

    Private Sub ToolTip1_Popup(ByVal sender As Object, ByVal e As System.Windows.Forms.PopupEventArgs) Handles ToolTip1.Popup
        ' The size is measured with the same font the Draw handler uses, with 4 + 4 and 3 + 3
        ' pixels of padding around the text.
        Dim TipFont As Font = If(wTooltipsFont, Me.Font)
        Dim Text As String = ToolTip1.GetToolTip(e.AssociatedControl)
        ' The hover object's text takes precedence over the text registered on the control.
        If TypeOf wHoverObj Is ctrlFretboard_Item_Class Then Text = CType(wHoverObj, ctrlFretboard_Item_Class).ToolTip
        If TypeOf wHoverObj Is ctrlFretboard_Barre_Class Then Text = CType(wHoverObj, ctrlFretboard_Barre_Class).ToolTip
        Dim Size As Size = TextRenderer.MeasureText(Text, TipFont)
        e.ToolTipSize = New Size(Size.Width + 8, Size.Height + 6)
    End Sub

    Private Sub ToolTip1_Draw(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawToolTipEventArgs) Handles ToolTip1.Draw
        e.DrawBackground()
        e.DrawBorder()
        ' The text is offset by 4 and 3 pixels, matching the padding added in the Popup handler.
        TextRenderer.DrawText(e.Graphics, e.ToolTipText, If(wTooltipsFont, Me.Font), New Point(e.Bounds.X + 4, e.Bounds.Y + 3), SystemColors.InfoText)
    End Sub

#End Region

#Region "Load, resize and messages"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Repaints on every resize, since the string spacing depends on the control height.
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

    Private Sub ctrlFretboard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Takes the initial hand from the global settings when they exist. The field is set
        ' directly because the control has not been painted yet.
        If Settings.AppSettings.Global IsNot Nothing Then
            wLeftHanded = Settings.AppSettings.Global.LeftHandedFretboard
        End If
    End Sub

    Private Sub ctrlFretboard_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' A wider control can show more of the neck, so the scroll is clamped again.
        SetScroll(wScrollX)
    End Sub

    Private Sub MsgHandler_MessageReceived(ByVal Msg As MessageClasses.Messages) Handles MsgHandler.MessageReceived
        Select Case Msg
            Case MessageClasses.Messages.FretboardHandMode_Changed
                ' Goes through the property, so the neck repaints with the new hand.
                Me.LeftHanded = Settings.AppSettings.Global.LeftHandedFretboard
        End Select
    End Sub

#End Region

End Class
