' For a chosen root note and seven-note scale, the form shows the chord on each scale degree with
' its Roman numeral, and plays a chord over MIDI when its label is clicked. Changes from either
' combo box, the accidental button or SelectKey all go through ComboBox_SelectedIndexChanged to
' Update_SelectedKey, which rewrites the labels and refills the CurrentChords table. A click on a
' chord label reads that table, silences notes still sounding, starts the new notes and records
' them in NoteOffCol so that Timer1 can switch them off. Midi is set only in the Load handler, so
' playback depends on Load having run.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel

Public Class frmKeySignatures
    Inherits System.Windows.Forms.Form

    Private WithEvents MsgHandler As MessageClasses.MsgHandler = MessageClasses.MsgManager.CreateNewHandler
    Private LinksLabel As New util_LinkLabel

    ''' <summary>
    ''' Only ScaleList_Changed is handled; the list is rebuilt with the same seven-note filter as
    ''' Load, and the old text is put back. SelectedScaleName and the chord labels are not
    ''' recomputed here.
    ''' </summary>
    Private Sub MsgHandler_MessageReceived(ByVal Msg As MessageClasses.Messages) Handles MsgHandler.MessageReceived

        Select Case Msg
            Case MessageClasses.Messages.ScaleList_Changed

                '#### We'll beed to repopulate the list of scales and try
                '#### to keep the current selection
                Dim LastName As String = ComboBox2.Text
                ComboBox2.Items.Clear()

                For Each Scale As ScaleClass In ScalesCollection
                    If Scale.TotalNotes = 7 Then
                        ComboBox2.Items.Add(New StringObjClass(Scale.TranslatedName, Scale.Name))
                    End If
                Next

                ComboBox2.Text = LastName

            Case Else
                Return
        End Select

    End Sub

    ''' <summary>
    ''' SelectedNote is ComboBox1's index, which equals the NotesEnum value because Load adds the
    ''' twelve notes in enum order. SelectedScaleName holds the scale's Name taken from the item
    ''' Tag, not its translated caption.
    ''' </summary>
    Private SelectedNote As Integer
    Private SelectedScaleName As String

    Private SelectedAccidental As AccidentalsEnum = AccidentalsEnum.Both

    ''' <summary>
    ''' Row 0 holds triads (TotalIntervals = 2) and row 1 holds four-note chords (TotalIntervals =
    ''' 3), indexed by Chord.Number. Update_SelectedKey clears the array each time, so a slot with
    ''' no chord stays Nothing.
    ''' </summary>
    Private CurrentChords(1, 12) As ChordClass_WithNote

    Private Sub frmKeySignatures_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Midi = Global_MidiObj


        For I As Integer = 0 To 11
            ComboBox1.Items.Add(GetNoteCaption(CType(I, NotesEnum), AccidentalsEnum.Both))
        Next

        For Each Scale As ScaleClass In ScalesCollection
            If Scale.TotalNotes = 7 Then

                Dim Idx As Integer = ComboBox2.Items.Add(New StringObjClass(Scale.TranslatedName, Scale.Name))

                ' The default scale is matched case-insensitively; if nothing matches, ComboBox2
                ' stays at -1 and the selection handler draws nothing.
                If LCase(Scale.Name) = LCase(DefaultScaleName) Then
                    ComboBox2.SelectedIndex = Idx
                End If

            End If
        Next

        'Crea gli handles delle labels
        For Each Ctl As System.Windows.Forms.Control In Panel1.Controls
            ' Only labels whose Tag contains "Chord" get the link treatment, and these are the
            ' labels LabelChords_Click reads.
            If TypeOf Ctl Is System.Windows.Forms.Label _
                        AndAlso Not Ctl.Tag Is Nothing _
                        AndAlso Ctl.Tag.ToString.Contains("Chord") Then

                LinksLabel.AddLabel(DirectCast(Ctl, System.Windows.Forms.Label), False, False)

            End If
        Next

        ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, which is why the
        ' handler is called explicitly below.
        ComboBox1.SelectedIndex = 0

        SelectedAccidental = Settings.AppSettings.Global.DefaultAccidental
        BtnAccidental.Text = AccidentalsTitle(SelectedAccidental)
        ComboBox_SelectedIndexChanged(Nothing, Nothing)


        'adjust size
        ComboBox1.Left = Label1.Right + DPI.ScaleX(4)
        ComboBox2.Left = ComboBox1.Right + DPI.ScaleX(4)
        ComboBox2.Width = Me.ClientRectangle.Width - DPI.ScaleX(2) - ComboBox2.Left

       
    End Sub


    Private Sub ComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress

        ' Only Enter triggers a lookup. The typed text must match a note caption exactly, ignoring
        ' case; with no match the selection stays as it was.
        If e.KeyChar <> ChrW(13) Then Exit Sub

        With ComboBox1
            Dim TextStr As String = LCase(.Text)
            For I As Integer = 0 To .Items.Count - 1
                If LCase(.Items.Item(I).ToString) = TextStr Then

                    .SelectedIndex = I
                    ComboBox_SelectedIndexChanged(Nothing, Nothing)

                    Exit For
                End If
            Next
        End With

    End Sub


    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectionChangeCommitted, ComboBox2.SelectionChangeCommitted

        ' Both a note and a scale must be selected; otherwise nothing is redrawn.
        If (ComboBox1.SelectedIndex <> -1) And (ComboBox2.SelectedIndex <> -1) Then

            SelectedNote = ComboBox1.SelectedIndex
            SelectedScaleName = DirectCast(ComboBox2.SelectedItem, StringObjClass).Tag

            ComboBox2.Text = ComboBox2.SelectedItem.ToString()

            Update_SelectedKey()
        End If

    End Sub


    Private Sub Update_SelectedKey()


        ' The parentheses pass SelectedAccidental by value, so GetKeyChords cannot change the
        ' field.
        Dim Chords As Collection = GetKeyChords(SelectedNote, SelectedScaleName, True, (Me.SelectedAccidental))

        Dim NumeralLabel As New Util_ControlArrayClass(Me.Panel1.Controls, "NumeralLabel")
        Dim ChordLabel As New Util_ControlArrayClass(Me.Panel1.Controls, "ChordLabel")
        Dim Chord7Label As New Util_ControlArrayClass(Me.Panel1.Controls, "Chord7Label")

        Dim Numerals() As String = {"I", "II", "III", "IV", "V", "VI", "VII", "VIII"}

        ' Chord7Label's bound is used for all three label arrays; numerals are reset to upper case
        ' before the chords are applied.
        For I As Integer = 0 To Chord7Label.UBound
            Chord7Label.GetLabel(I).Text = ""
            ChordLabel.GetLabel(I).Text = ""
            NumeralLabel.GetLabel(I).Text = Numerals(I)
        Next

        Array.Clear(CurrentChords, 0, CurrentChords.Length)

        ' Ln records the highest degree filled, so the loop after this one blanks numerals past
        ' the scale's last degree. For example, if the highest Number is 6, labels 7 up to UBound
        ' are cleared.
        Dim Ln As Integer = 0
        For Each Chord As ChordClass_WithNote In Chords

            If Chord.Number <= NumeralLabel.UBound Then

                Dim Accidental As AccidentalsEnum = Chord.recommendedAccidental

                ' A triad sets the numeral and the chord name, and a four-note chord sets only the
                ' seventh-chord label. Any other interval count is ignored but still counts toward
                ' Ln.
                If Chord.TotalIntervals = 2 Then

                    'Numerals

                    If Chord.Suffix = "" Then
                    ElseIf Chord.Suffix = "m" Then
                        ' An empty suffix keeps the upper-case numeral and "m" lowers it. Other
                        ' suffixes append ShortSuffix, lowered only when IsMinor; for example, a
                        ' minor triad on Number 1 shows "ii".
                        NumeralLabel.GetLabel(Chord.Number).Text = LCase(Numerals(Chord.Number))
                    Else

                        If Chord.IsMinor Then
                            NumeralLabel.GetLabel(Chord.Number).Text = LCase(Numerals(Chord.Number)) & Chord.ShortSuffix
                        Else
                            NumeralLabel.GetLabel(Chord.Number).Text = Numerals(Chord.Number) & Chord.ShortSuffix
                        End If
                    End If

                    '### Chord Name ###'
                    With ChordLabel.GetLabel(Chord.Number)
                        .Text = GetNoteCaption(Chord.Note, Accidental) & Chord.suffix
                        CurrentChords(0, Chord.Number) = Chord
                    End With

                ElseIf Chord.TotalIntervals = 3 Then

                    With Chord7Label.GetLabel(Chord.Number)
                        .Text = GetNoteCaption(Chord.Note, Accidental) & Chord.suffix
                        CurrentChords(1, Chord.Number) = Chord
                    End With

                End If

                If Chord.Number > Ln Then
                    Ln = Chord.Number
                End If
            End If

        Next

        For I As Integer = Ln + 1 To NumeralLabel.UBound
            NumeralLabel.GetLabel(I).Text = ""
        Next

        Text = MultiLNG_Class.GetCaption("frmKeySignatures.Message14", "Key of %1 %2", GetNoteCaption(SelectedNote, SelectedAccidental), ComboBox2.SelectedItem.ToString, "", "")

    End Sub

    ''' <summary>
    ''' The current accidental is read back from the button text, advanced by one, and wrapped to
    ''' Sharp once it goes above 2.
    ''' </summary>
    Private Sub BtnAccidental_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAccidental.Click

        '###Cycle Alterazione###'

        Dim ALT As AccidentalsEnum = GetAccidentalFromName(BtnAccidental.Text)
        ALT += 1
        If ALT > 2 Then
            ALT = AccidentalsEnum.Sharp
        End If

        Me.SelectedAccidental = ALT

        BtnAccidental.Text = AccidentalsTitle(SelectedAccidental)

        ' Redraws the chords and title with the new accidental.
        ComboBox_SelectedIndexChanged(Nothing, Nothing)


    End Sub

    Private Sub LabelChords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelChords6.Click, LabelChords2.Click, LabelChords4.Click, LabelChords5.Click, LabelChords1.Click, LabelChords3.Click, LabelChords14.Click, LabelChords10.Click, LabelChords12.Click, LabelChords8.Click, LabelChords13.Click, LabelChords9.Click, LabelChords11.Click, LabelChords7.Click, LabelChords16.Click, LabelChords15.Click

        'Play The Chord
        Dim Lbl As Label = DirectCast(sender, Label)
        ' The Tag splits on ":" into an array name and an index. "ChordLabel" selects row 0 of
        ' CurrentChords and anything else selects row 1.
        Dim TSplit As New Util_TagSplitter(CStr(Lbl.Tag), ":", -1)

        Dim Chord As ChordClass_WithNote = CurrentChords(CInt(IIf(TSplit.Par1 = "ChordLabel", 0, 1)), CInt(TSplit.Par2))

        If Not Chord Is Nothing Then

            ' Calling the tick handler first releases any chord still sounding, so notes never
            ' stack up.
            Timer1_Tick(Nothing, Nothing)

            Dim L As Collection = Chord.GetIntervalsCollection(True)

            ' The notes are built up from middle C (60). For example, Note 2 gives 62, and an
            ' interval of 4 half steps then plays 66.
            Dim MidiBase As Integer = 60 + CInt(Chord.Note)

            For Each Interval As IntervalClass In L
                Dim MidiVal As Integer = MidiBase + Interval.HSteps
                Midi.msgNoteOn(0, MidiVal, 100)
                ' Each started pitch is recorded so the timer can send its note-off on the same
                ' channel 0.
                Me.NoteOffCol.Add(MidiVal)
            Next

            Timer1.Enabled = True

        End If


    End Sub


    Dim NoteOffCol As New Collection
    Dim Midi As Midi_Class


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Sends note-off for every recorded pitch, then empties the list. Disabling the timer
        ' makes each play a single-shot release.
        If NoteOffCol.Count > 0 Then
            For Each MidiPitch As Integer In NoteOffCol
                Midi.msgNoteOff(0, MidiPitch)
            Next
            NoteOffCol.Clear()
        End If
        Timer1.Enabled = False

    End Sub

    ''' <summary>
    ''' Note is used directly as ComboBox1's index. Scale is compared case-insensitively to each
    ''' item's display text; if there is no match, the previous scale stays selected.
    ''' </summary>
    Public Sub SelectKey(ByVal Note As NotesEnum, ByVal Scale As String)

        ComboBox1.SelectedIndex = Note

        For I As Integer = 0 To ComboBox2.Items.Count - 1
            If StrComp(ComboBox2.Items(I).ToString, Scale, CompareMethod.Text) = 0 Then
                ComboBox2.SelectedIndex = I
                Exit For
            End If
        Next

        ComboBox_SelectedIndexChanged(Nothing, Nothing)

    End Sub


    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If DPI.GetDpiX <> 96 Then
            Width = Width + 1
        End If

        Global_frmHelp.AutoShowTopic("keys")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Global_frmHelp.ShowTopic("keys")
    End Sub


    ''' <summary>
    ''' The captions are set after InitializeComponent because the labels exist only from then on.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'MULTILANG
        Me.Label1.Text = MultiLNG_Class.GetCaption("frmKeySignatures.Label1.Text", "Key:", "", "", "", "")
        Me.Label29.Text = MultiLNG_Class.GetCaption("frmKeySignatures.Label29.Text", "Click on a chord to play it", "", "", "", "")

        Me.Text = MultiLNG_Class.GetCaption("frmKeySignatures.Text", "Keys", "", "", "", "")

    End Sub

End Class
