' Turns polled audio input into note numbers and raises NewNoteDetected when a stable note
' appears, while a round panel fades from gray to green as the signal holds. StartInput opens the
' device and starts Timer1; every tick reads a frequency and level, rounds the frequency to a note
' and pushes repeated notes into an eight-slot LimitedStack. CurrentNote takes the note filling
' most slots, and a change in it publishes the event. PrevNote, PrevNoteCounter and PrevSTACKNote
' carry state between ticks, and wStack only exists after the Load event.
Imports System.Drawing.Drawing2D

Public Class ctrlAudioInput
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    'Indicador de estado
    Private Const StackSize As Integer = 8
    ''' <summary>
    ''' Upper bound of CurStatus; Panel1_Paint divides by it, so 7 steps reach full green.
    ''' </summary>
    Private Const MaxStatusColorUpdates As Integer = 7
    Private CurStatus As Integer = 0
    ''' <summary>
    ''' Starts at -1 so the first status update always differs and repaints the indicator.
    ''' </summary>
    Private PrevStatus As Integer = -1
    Private NoInputColor As Color = Color.Gray
    Private ValidInputColor1 As Color = Color.Green
    Private ValidInputColor2 As Color = Color.LightGreen
    'Bandera para habilitar o deshabilitar eventos
    Public RaiseEvents As Boolean = True

    'Código para detección de entradas
    Private PrevNote As Integer
    'Numero de veces que se debe detectar una nota para que se considere como valida
    Private PrevNoteCounter As Integer
    ''' <summary>
    ''' A note must be seen more than this many times, so four readings, before it leaves the ignore
    ''' state.
    ''' </summary>
    Private Const PrevNoteMAXValue As Integer = 3
    ''' <summary>
    ''' Zero means no note has been published since the last silence or invalid reading.
    ''' </summary>
    Private PrevSTACKNote As Integer 'Almacena el valor de la última nota publicada en el stack. Para evitar publicarlas constantemente
    Public Event NewNoteDetected(ByVal NoteNumber As Integer)
    Public audioInputOBJ As New AudioInputClass
    Private wStack As LimitedStack(Of Integer)


    'Stack
    Partial Private Class LimitedStack(Of DataType)
        ''' <summary>
        ''' Slots 1 to MaxElements are used and slot 0 is left alone, so MaxElements is the upper
        ''' bound minus one.
        ''' </summary>
        Private Data() As DataType
        Public Sub Clear()
            ' Refills every slot with the default value, which for Integer is 0, so a cleared
            ' stack counts eight zeros.
            ReDim Data(Me.MaxElements)
        End Sub
        Public Property MaxElements() As Integer
            Get
                If Data Is Nothing Then Return 0
                Return Data.GetLength(0) - 1
            End Get
            Set(ByVal value As Integer)
                ReDim Data(value)
            End Set
        End Property
        ''' <summary>
        ''' Shifts each value one slot down, drops the oldest in the last slot, and puts the newest
        ''' in slot 1.
        ''' </summary>
        Public Sub Push(ByVal Value As DataType)
            Dim Count As Integer
            For Count = Me.MaxElements To 2 Step -1
                Data(Count) = Data(Count - 1)
            Next
            Data(1) = Value
        End Sub
        ''' <summary>
        ''' The value that fills most slots; Count gets how many slots hold it.
        ''' </summary>
        Public Function CurValue(ByRef Count As Integer) As DataType
            ' Counts each slot against all slots; with strict greater-than a tie keeps the newer
            ' value, e.g. four 5s in slots 1-4 and four 0s gives 5 with Count 4.
            Dim I, J, N As Integer
            Count = 0
            CurValue = Nothing
            For I = 1 To Me.MaxElements
                N = 0
                For J = 1 To Me.MaxElements
                    If Data(J).Equals(Data(I)) Then N += 1
                Next
                If N > Count Then
                    Count = N
                    CurValue = Data(I)
                End If
            Next
        End Function
        Public Function DEBUG_GetData() As String
            Dim tmpA As Array
            tmpA = Data.Clone
            System.Array.Sort(tmpA)
            Dim Count As Integer
            Dim tmpS As String
            ' Lists the sorted copy one value per line.
            For Count = 1 To Me.MaxElements
                tmpS &= tmpA(Count).ToString & vbCrLf
            Next
            Return tmpS
        End Function
        Public ReadOnly Property AllElementsAreTheSame() As Boolean
            Get
                'Devuelve true si hay N valores iguales, donde N es tamaño del array
                Dim tmp As Integer
                Me.CurValue(tmp)
                ' True only when one value fills every slot, including a freshly cleared stack of
                ' zeros.
                If tmp = Me.MaxElements Then Return True
                Return False
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Indica el valor de la nota en el machine stack
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CurrentNote() As Integer
        Get
            If wStack Is Nothing Then Return 0

            Dim tmpP As Integer
            Dim tmpN As Integer

            tmpN = wStack.CurValue(tmpP)
            ' Needs at least 5 of the 8 slots to agree; a 4-4 split returns 0.
            If tmpP > 4 Then
                Return tmpN
            Else
                Return 0
            End If
        End Get
    End Property

    Public Function DEBUG_GetStackData() As String
        Return wStack.DEBUG_GetData
    End Function
    Public Sub ResetCurrentNote()
        wStack.Clear()
        ' Negating the held note makes Timer1_Tick ignore it until a different note repeats, so a
        ' sustained tone is not reported again.
        If PrevSTACKNote <> 0 Then
            PrevNote = -PrevSTACKNote
        Else
            PrevNote = -PrevNote 'Transform to negative
        End If
        PrevNoteCounter = 0
    End Sub
    Public Function StartInput() As Boolean
        Label1.Text = "-"
        If audioInputOBJ.StartInput(AudioInputClass.AudioInput_Mode.FrecDetection) Then
            'Start timer
            PrevSTACKNote = 0
            PrevNote = 0
            Me.Timer1.Enabled = True
        Else
            'There was an error
            Dim ErrEX As String = ""
            ' Only this one error number gets an extra explanation line.
            Select Case audioInputOBJ.InitErrorNumber
                Case &H25
                    ErrEX = vbCrLf & "Recording device is already being used"
            End Select
            MsgBox2("Error initializing audio" & ErrEX, MsgBoxStyle.OkOnly, Nothing)
            Return False        'Error
        End If

        Return True             'Ok
    End Function
    Public Sub CloseInput()
        Me.Timer1.Enabled = False
        Me.audioInputOBJ.CloseInput()
    End Sub
    Private Sub pvUpdateStatus(ByVal ValidSignal As Boolean)
        'Update Internal status
        If ValidSignal Then
            Me.CurStatus += 1
        Else
            Me.CurStatus -= 1
        End If
        ' Keeps the counter within 0 to MaxStatusColorUpdates, so it rises or falls one step per
        ' tick.
        Me.CurStatus = util_Class.FixBound(Me.CurStatus, 0, MaxStatusColorUpdates)

        'Update indicator
        If Me.CurStatus <> Me.PrevStatus Then
            ' Repaints only on change, not on every tick.
            Me.Panel1.Invalidate()
            Me.PrevStatus = Me.CurStatus
        End If
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Not audioInputOBJ.NewInputAvailable Then Exit Sub

        Dim tmpI As Integer
        Dim tmpF As Double
        audioInputOBJ.GetInput_FrecAndAvg(tmpF, tmpI)

        ' A level under 32 is taken as silence, which also ends any ignore state left by
        ' ResetCurrentNote.
        If tmpI < 32 Then
            Label1.Text = "No input"
            If Me.PrevNote < 0 Then Me.PrevNote = 0
            Me.PrevSTACKNote = 0
            wStack.Clear()
            pvUpdateStatus(False)
        ElseIf tmpF > 27 And tmpF < 1400 Then
            Dim tmpOct As Integer
            Dim tmpLeft As Integer

            Dim tmpNote As Integer
            tmpNote = Get_NoteCents_FromFrec(tmpF)
            ' Whole hundreds of cents give the note and the remainder rounds it, e.g. 1250 gives
            ' 12 and 1260 gives 13.
            tmpOct = tmpNote \ 100
            tmpLeft = tmpNote Mod 100
            If tmpLeft >= 50 Then tmpOct += 1
            Label1.Text = " Ok "
            'Add to stack
            If Me.PrevNote < 0 Then
                If tmpOct <> Math.Abs(Me.PrevNote) Then
                    PrevNoteCounter += 1
                    If PrevNoteCounter > PrevNoteMAXValue Then
                        wStack.Push(tmpOct)
                        Me.PrevNote = 0
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            ElseIf Me.PrevNote = tmpOct Then
                wStack.Push(tmpOct)
            End If

            'Check for changes in the maximum note
            Dim tmpSTACKNoteValue As Integer
            tmpSTACKNoteValue = Me.CurrentNote
            pvUpdateStatus(True)

            If tmpSTACKNoteValue > 0 AndAlso Me.PrevSTACKNote <> tmpSTACKNoteValue Then
                ' After a fresh publish from zero the stack is cleared, so five new pushes are
                ' needed before CurrentNote returns the same note, and no second event follows.
                If Me.PrevSTACKNote = 0 Then
                    'Clear Stack
                    wStack.Clear()
                End If
                Me.PrevSTACKNote = tmpSTACKNoteValue
                If Me.RaiseEvents Then RaiseEvent NewNoteDetected(tmpSTACKNoteValue)
            ElseIf tmpSTACKNoteValue = 0 AndAlso wStack.AllElementsAreTheSame() Then
                Me.PrevSTACKNote = 0
            End If

            Me.PrevNote = tmpOct
            PrevNoteCounter = 0

        Else
            ' Out-of-range readings count too; after more than PrevNoteMAXValue of them the stack
            ' and previous note are dropped.
            PrevNoteCounter += 1
            If PrevNoteCounter > PrevNoteMAXValue Then
                Me.PrevNote = 0
                wStack.Clear()
            End If

            Me.PrevSTACKNote = 0
            Label1.Text = " - "
            pvUpdateStatus(False)
        End If

    End Sub

    Private Sub ctrlAudioInput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label2.Text = MultiLNG_Class.GetCaption("ctrlAudioInput.label2", "Input", "", "", "", "")
        ' Created here, so CurrentNote guards against Nothing, while other members assume Load has
        ' run.
        wStack = New LimitedStack(Of Integer)
        wStack.MaxElements = StackSize
    End Sub

    Private Sub ctrlAudioInput_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Panel1.Width = Me.ClientRectangle.Width - 1
        Label1.Width = Me.ClientRectangle.Width - 1
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        Dim tmpX As Integer, tmpY As Integer, tmpH As Integer, tmpW As Integer
        Dim tmpC1 As Color, tmpC2 As Color

        ' Draws a circle with the smaller side minus one, centered along the longer side; e.g.
        ' 40x20 gives side 19 at x 11.
        If Panel1.ClientRectangle.Width > Panel1.ClientRectangle.Height Then
            'Horizontal
            tmpY = 0
            tmpH = Panel1.ClientRectangle.Height - 1
            tmpX = Panel1.ClientRectangle.Width \ 2 - tmpH \ 2
            tmpW = tmpH
        Else
            'Vertical
            tmpX = 0
            tmpW = Panel1.ClientRectangle.Width - 1
            tmpY = Panel1.ClientRectangle.Height \ 2 - tmpW \ 2
            tmpH = tmpW
        End If

        Dim ColorPerc As Double
        If Me.CurStatus = 0 Then
            ColorPerc = 0
        Else
            ' Fraction of full green, 0 to 1, used to blend each green with NoInputColor.
            ColorPerc = Me.CurStatus / MaxStatusColorUpdates
        End If
        tmpC1 = util_Class.MergeColors(Me.ValidInputColor1, Me.NoInputColor, ColorPerc)
        tmpC2 = util_Class.MergeColors(Me.ValidInputColor2, Me.NoInputColor, ColorPerc)

        Using LinearGRADBrush As New System.Drawing.Drawing2D.LinearGradientBrush(New Point(tmpX, tmpY), New Point(tmpX + tmpW, tmpY + tmpH), tmpC1, tmpC2)
            e.Graphics.FillEllipse(LinearGRADBrush, tmpX, tmpY, tmpW, tmpH)
        End Using

        ' Antialiasing is set only for the outline and restored afterwards, so the filled ellipse
        ' uses the default mode.
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Using tmpPen As New Pen(tmpC1, CSng(DPI.ScaleX(1)))
            e.Graphics.DrawEllipse(tmpPen, tmpX, tmpY, tmpW, tmpH)
        End Using
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.Default
    End Sub

End Class
