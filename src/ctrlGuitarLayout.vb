Imports selviZo.PrivateClasses
Partial Public Class ctrlGuitarLayout

    Dim WithEvents MsgHandler As MessageClasses.MsgHandler = MessageClasses.MsgManager.CreateNewHandler()

    Dim wLeftHandedMode As Boolean

    Public Boxes As New List(Of Box_Class)

    ''' <summary>
    ''' A region given by 1-based fret and string numbers, in either order. Painting swaps the
    ''' stored endpoints into ascending order.
    ''' </summary>
    Public Class Box_Class
        Public Fret1 As Integer
        Public Fret2 As Integer
        Public String1 As Integer
        Public String2 As Integer
    End Class

    ''' <summary>
    ''' Setting the mode repaints at once through Refresh.
    ''' </summary>
    Property LeftHandedMode() As Boolean
        Get
            Return wLeftHandedMode
        End Get
        Set(ByVal value As Boolean)
            wLeftHandedMode = value
            Refresh()
        End Set
    End Property

    Public wInstrument As Instrument_Class

    ''' <summary>
    ''' An empty value is ignored and the current instrument kept. The getter returns "" when there
    ''' is no instrument.
    ''' </summary>
    Property InstrumentID() As String
        Get
            If wInstrument IsNot Nothing Then
                Return wInstrument.ID
            End If
            Return ""
        End Get
        Set(ByVal value As String)
            If value <> "" Then
                wInstrument = GetInstrument_ByID(value, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Load writes the field directly, so the stored global setting applies without a Refresh.
    ''' </summary>
    Private Sub ctrlGuitarLayout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Settings.AppSettings.Global IsNot Nothing Then
            wLeftHandedMode = Settings.AppSettings.Global.LeftHandedFretboard
        End If
    End Sub


    Private Sub crtlGuitarLayout_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If wInstrument Is Nothing Then
            e.Graphics.DrawRectangle(Pens.Black, 0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)
            Exit Sub
        End If

        Dim G As Graphics = e.Graphics
        ' The matrix maps x to Width - x. With width 361, x = 6 lands at 355. All later drawing,
        ' including boxes and border, is mirrored.
        If wLeftHandedMode = True Then
            'Mirror the output horizontally so it can be used by people with the strings on the right
            G.Transform = New Drawing2D.Matrix(-1, 0, 0, 1, Me.ClientRectangle.Width, 0)
        End If

        Dim YPos As Integer
        Dim XPos As Integer

        'Grab offsets for string size (Just measure in percents to make it resize properly)
        Dim XOffset As Integer = 6  '6 pixels on the left for the guitar "head" or on the right for the classic sytle
        Dim YOffset As Integer      'This one is calculated based on the size of the control 

        YOffset = Me.ClientRectangle.Height
        ' Integer division: height 135 with 6 strings gives 22 px per string, with the first
        ' string at 11. A zero string or fret count throws DivideByZeroException.
        Dim StringHeight As Integer = YOffset \ wInstrument.TotalStringsN  'Each string is "So many" pixels from the next one over
        Dim YStartPos As Integer = StringHeight \ 2

        'Same for each Fret, but left to right instead of up/down
        Dim FretWidth As Integer = Me.ClientRectangle.Width \ wInstrument.TotalFretsN
        XPos = XOffset

        ' Below 4 px per fret nothing more is drawn, not even the border. Example: 361 px over 22
        ' frets gives 16 px.
        If FretWidth < 4 Then
            Exit Sub
        End If
        Dim x As Integer
        Dim y As Integer
        ' An instrument without its own visual setup (as on the first run) uses the default one.
        Dim VisualSetup As Instrument_VisualSetup_Class = If(wInstrument.VisualSetup, DefaultVisualSetupOBJ)
        For x = 1 To wInstrument.TotalFretsN
            If x = 1 Then
                'Draw a thick one for the nut
                G.DrawRectangle(Pens.Gray, XPos - 1, 0, 2, YOffset)
                ' The extra pixel for the thick nut shifts every later fret and mark one pixel
                ' right.
                XPos = XPos + 1
            Else
                'Draw the fret
                G.DrawLine(Pens.LightGray, XPos, 0, XPos, YOffset)
            End If

            If VisualSetup.Marks Is Nothing = False Then
                ' Marks is indexed by fret number 1 to TotalFretsN, so it needs at least
                ' TotalFretsN + 1 entries.
                If VisualSetup.Marks(x) <> FretboardMarks_Enum.None Then
                    Select Case VisualSetup.Marks(x)
                        ' With height 135, the two dots sit at CInt(135 / 1.5) = 90 and 135 \ 3 =
                        ' 45.
                        Case FretboardMarks_Enum.DoubleMark
                            'Double dot, halfway across the fret
                            G.DrawEllipse(Pens.LightGray, (XPos + (FretWidth \ 2)) - 2, CInt(YOffset / 1.5) - 2, 4, 4)
                            G.DrawEllipse(Pens.LightGray, (XPos + (FretWidth \ 2)) - 2, (YOffset \ 3) - 2, 4, 4)
                        ' With height 135, the bar starts at CInt(67 - 47.25) = 20 and is
                        ' CInt(101.25) = 101 tall.
                        Case FretboardMarks_Enum.LesPaulMark
                            G.DrawRectangle(Pens.LightGray, (XPos + (FretWidth \ 2)) - 2, CInt((YOffset \ 2) - (YOffset * 0.35)), 4, CInt(YOffset * 0.75))
                        Case FretboardMarks_Enum.SingleMark
                            'Draw the indicator on the center vertical
                            G.DrawEllipse(Pens.LightGray, (XPos + (FretWidth \ 2)) - 2, (YOffset \ 2) - 2, 4, 4)
                        Case Else
                    End Select
                End If
            End If
            XPos += FretWidth
        Next
        ' Strings span the full width, across the nut and head area.
        For y = 1 To wInstrument.TotalStringsN
            'Draw the string
            G.DrawLine(Pens.Gray, 0, YStartPos, Me.ClientRectangle.Width, YStartPos)
            YStartPos = YStartPos + StringHeight
        Next

        Dim Box As Box_Class
        For Each Box In Boxes
            If Box.Fret1 > Box.Fret2 Then
                util_Class.Swap(Box.Fret1, Box.Fret2)
            End If
            If Box.String1 > Box.String2 Then
                util_Class.Swap(Box.String1, Box.String2)
            End If
            ' The box is widened 2 px past its frets on each side. Example: Fret1 = 3 with 16 px
            ' frets gives x1 = 36. x1 and y1 are clamped to at least 1 and y2 to the last row so
            ' the outline stays inside.
            Dim x1 As Integer = ((Box.Fret1 - 1) * FretWidth) + XOffset - 2
            If x1 < 1 Then x1 = 1
            Dim x2 As Integer = (Box.Fret2 * FretWidth) + XOffset + 2
            Dim y1 As Integer = ((Box.String1 - 1) * StringHeight)
            If y1 < 1 Then y1 = 1
            Dim y2 As Integer = (Box.String2 * StringHeight)
            If y2 > YOffset - 1 Then y2 = YOffset - 1

            G.DrawRectangle(Pens.Red, x1, y1, x2 - x1, y2 - y1)

        Next

        ' The border is drawn last so it sits on top of strings and boxes.
        G.DrawRectangle(Pens.Black, 0, 0, Me.ClientRectangle.Width - 1, YOffset - 1)
        G = Nothing
    End Sub

    ''' <summary>
    ''' This keeps the control in step with the global setting, and the property setter repaints.
    ''' </summary>
    Private Sub MsgHandler_MessageReceived(ByVal Msg As MessageClasses.Messages) Handles MsgHandler.MessageReceived
        Select Case Msg
            Case MessageClasses.Messages.FretboardHandMode_Changed
                Me.LeftHandedMode = Settings.AppSettings.Global.LeftHandedFretboard
        End Select
    End Sub
End Class
