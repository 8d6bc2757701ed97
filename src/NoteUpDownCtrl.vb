''' <summary>
''' UpDown-Ctrl, Used in TuningSet
''' </summary>
''' <remarks></remarks>
Public Class NoteUpDownCtrl
    Inherits UpDownBase
    '

#Region "Value Handling"

    Private pValue As Integer = 60

    Delegate Sub ValueChangedEventHandler(ByVal Sender As NoteUpDownCtrl)

    Private prevValue As Integer = 0
    Public Event ValueChanged As ValueChangedEventHandler

    'MIDI value
    Public Property Value() As Integer
        Get
            Return Me.pValue
        End Get
        Set(ByVal value As Integer)
            Me.pValue = value
            UpdateEditText()
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Handle Notes Down
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub DownButton()
        ' The 17..77 range is enforced only by the buttons; the Value setter accepts any integer.
        If Me.pValue > 17 Then
            Me.pValue = Me.pValue - 1
            UpdateEditText()
        End If
    End Sub

    ''' <summary>
    ''' Handle Notes Up
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub UpButton()
        If Me.pValue < 77 Then
            Me.pValue = Me.pValue + 1
            UpdateEditText()
        End If
    End Sub

    ''' <summary>
    ''' Show the Note on the Text of the Updown Ctrl
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub UpdateEditText()

        Dim tNote As NotesEnum = Me.pValue Mod 12
        Dim tNotes As AccidentalsEnum = AccidentalsEnum.Sharp

        Dim ret As String

        ' Pitch class is value Mod 12 and the octave is value \ 12 - 1. For example, 60 gives
        ' pitch class 0 and octave 4. Accidentals are always shown as sharps.
        ret = GetNoteCaption(tNote, tNotes) & (Me.pValue \ 12 - 1)
        Me.Text = ret
        ' prevValue starts at 0, so the first text update at handle creation raises ValueChanged
        ' for the default 60.
        If Me.pValue <> prevValue Then
            prevValue = Me.pValue
            'trigger event when value changed
            RaiseEvent ValueChanged(Me)
        End If
    End Sub

    ''' <summary>
    ''' Check if the Note is Sharp
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function NoteIsSharp() As Boolean
        ' The text is refreshed first, so the "#" test reflects the current value.
        UpdateEditText()
        If InStr(Me.Text, "#") > 0 Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Calculate Note numeric Value (In A Scale)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetNoteN() As Integer
        ' A sharp shares the step of the natural below it, giving 7 steps per octave. For example,
        ' 61 gives pitch class 1, step 0, plus (61 \ 12) * 7 = 35.
        Dim wN As Integer = Me.pValue Mod 12
        Select Case wN
            Case 0, 1
                wN = 0
            Case 2, 3
                wN = 1
            Case 4
                wN = 2
            Case 5, 6
                wN = 3
            Case 7, 8
                wN = 4
            Case 9, 10
                wN = 5
            Case 11
                wN = 6
        End Select
        Return wN + ((Me.pValue \ 12) * 7)
    End Function

    ''' <summary>
    ''' Draw Note
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NoteUpDownCtrl_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        'float the text at the beginning
        UpdateEditText()
    End Sub


End Class
