' Finds musical keys that fit a list of chords typed by the user. Each word is parsed into a root
' note and chord type, and the parsed chords go to GetKey_ByChords with the current accidental
' choice. Full matches come first in the list, followed by partial matches ordered by how many
' chords they match. The owner-drawn list box sizes and paints each result with the same line
' count in MeasureItem and DrawItem. Changing the accidental reruns the search, and
' double-clicking a result opens a key signatures window on that key.
Option Compare Text
Option Strict Off

Option Explicit On
Option Infer Off
Public Class frmKeyFinder


    ''' <summary>
    ''' Starts as Both, but Load replaces it with the global default before the first real search.
    ''' </summary>
    Private SelectedAccidental As AccidentalsEnum = AccidentalsEnum.Both

    ''' <summary>
    ''' Rebuilds the whole result list on every edit, and BtnAccidental_Click also calls it with
    ''' Nothing arguments, so it must not use sender or e.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Dim Words() As String = String_GetWords(TextBox1.Text)
        Dim strError As String = ""

        Dim ChordsCollection As New List(Of ChordClass_WithNote)

        Dim ChordName As NotesEnum


        Dim ChordType As String

        For Each Word As String In Words


            ' A word fails either when the parser rejects it or when its type has no chord object,
            ' and both cases add it to the error string followed by a space.
            If GetChord_NameAndType_FromString(Word, ChordName, ChordType, False) Then

                ' =======================================
                ' Aggiunge l'accordo 

                Dim Chord1 As ChordClass = GetChordObj_FromType(ChordType)

                If Chord1 Is Nothing = False Then

                    ChordsCollection.Add(New ChordClass_WithNote(Chord1, ChordName))

                Else
                    strError &= Word & " "
                End If


            Else

                strError &= Word & " "

            End If

        Next

        ' The label is rewritten on every run, and "None" is appended only when no word failed.
        Label5.Text = GetCaption("frmKeyFinder.Message3", "Unrecognized chords: ") & strError

        If strError = "" Then Label5.Text &= GetCaption("frmKeyFinder.Message4", "None")

        ' The list is cleared before the empty check, so input with no valid chord leaves the list
        ' empty rather than stale.
        ListBox1.Items.Clear()

        If ChordsCollection.Count <= 0 Then Exit Sub

        Dim Results As New List(Of results_Class)


        Dim Keys_Full As List(Of GetKeyByChordResults_Class)
        Dim Keys_partial As List(Of GetKeyByChordResults_Class)

        ' Keys_Full and Keys_partial are filled by this call, and on False the list stays empty.
        If GetKey_ByChords(ChordsCollection, SelectedAccidental, Keys_Full, Keys_partial) = False Then Exit Sub

        ' i ends as the number of full matches, so partial matches are inserted only after them
        ' and full matches stay on top.
        Dim i As Integer = 0

        For Each Result As GetKeyByChordResults_Class In Keys_Full

            Results.Add(New results_Class(Result, True))

            i += 1 ' Per ottimizzare l'ordinamento
        Next

        For Each Result As GetKeyByChordResults_Class In Keys_partial

            Dim Added As Boolean = False

            ' Example with two full matches and partial counts arriving as 3, 1, 2: the 3 is
            ' appended at index 2 and the 1 at index 3, then the 2 scans from index 2, finds 1 < 2
            ' at index 3 and is inserted there, giving 3, 2, 1. Strict less-than places equal
            ' counts after earlier ones.
            For f As Integer = i To Results.Count - 1

                If Results(f).Key.MatchingChords.Count < Result.MatchingChords.Count Then ' Cerco dove inserirlo

                    ' =======================================
                    ' Lo inserisce nella corretta collocazione ( ordinato per corrispondenze decrescente)

                    Results.Insert(f, New results_Class(Result, False))

                    Added = True

                    Exit For

                End If

            Next

            ' No later entry had fewer matches, so this one goes last.
            If Added = False Then Results.Add(New results_Class(Result, False))

        Next

        ' =======================================
        ' Da Result alla ListBox
        For Each Result As results_Class In Results
            ListBox1.Items.Add(Result)
        Next


    End Sub

    Private Sub frmKeyFinder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Label5.Text = ""

        SelectedAccidental = Settings.AppSettings.Global.DefaultAccidental

        ' The button caption doubles as the stored accidental, because the click handler reads it
        ' back.
        BtnAccidental.Text = AccidentalsTitle(SelectedAccidental)

        ' This differs from the constructor's placeholder, so TextChanged fires and an initial
        ' search runs on load.
        TextBox1.Text = "G D Em"

        SetSavedWindowsSize(Me)

        Global_frmHelp.AutoShowTopic("key finder")

    End Sub

    Private Sub BtnAccidental_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAccidental.Click

        ' The value is rebuilt from the caption, then stepped through 0, 1, 2 and wrapped back to
        ' 0.
        SelectedAccidental = GetAccidentalFromName(BtnAccidental.Text)

        SelectedAccidental += 1

        If SelectedAccidental > 2 Then SelectedAccidental = 0

        BtnAccidental.Text = AccidentalsTitle(SelectedAccidental)

        ' Reruns the search so results follow the new accidental.
        TextBox1_TextChanged(Nothing, Nothing)

    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick

        ' =======================================
        ' Apre le relatives key signatures

        Dim aKey As results_Class = CType(ListBox1.SelectedItem, results_Class)

        ' A double-click with nothing selected does nothing.
        If aKey Is Nothing Then Exit Sub

        Dim NewfrmKeySignatures As New frmKeySignatures

        NewfrmKeySignatures.MdiParent = Global_frmMain
        NewfrmKeySignatures.Show()

        ' The key is selected only after the child window is shown.
        NewfrmKeySignatures.SelectKey(aKey.Key.Note, aKey.Key.TranslatedScaleName)

    End Sub

    Private Sub ListBox1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ListBox1.DrawItem

        ' Index is -1 when there are no items to draw.
        If e.Index < 0 Then Exit Sub

        Dim Result As results_Class = CType(ListBox1.Items(e.Index), results_Class)

        ' Text starts one line gap below the item's top edge.
        Dim y As Integer = e.Bounds.Top + ListBox_LinesDistance

        Dim r As Rectangle = e.Bounds

        If (e.State And DrawItemState.Selected) Then
            e.Graphics.FillRectangle(Brushes.Lavender, e.Bounds)
        Else
            Using BackBrush As New SolidBrush(ListBox1.BackColor)
                e.Graphics.FillRectangle(BackBrush, e.Bounds)
            End Using
        End If

        ' A light gray line across the top separates items.
        e.Graphics.DrawLine(Pens.LightGray, r.Left, r.Top, r.Left + r.Width, r.Top)

        If Result.FullMatch = True Then

            Dim Se1 As String = GetCaption("frmKeyFinder.Message1", "Match: ")
            Dim Se2 As SizeF = e.Graphics.MeasureString(Se1, ListBox1.Font)

            e.Graphics.DrawString(Se1, ListBox1.Font, Brushes.Blue, ListBox_LeftDistance, y)
            e.Graphics.DrawString(GetNoteCaption(Result.Key.Note, Result.Key.RecommendedAccidental) & " " & LCase(Result.Key.TranslatedScaleName), ListBox1.Font, Brushes.Black, ListBox_LeftDistance + Se2.Width, y)

            ' Option Compare Text makes this comparison case-insensitive. Major keys get a second
            ' line naming the note three below the key's note, passed through CNote, as a minor
            ' scale.
            If Result.Key.ScaleName = "Major Scale" Then

                y += Se2.Height + ListBox_LinesDistance
                Se1 = GetCaption("frmKeyFinder.Message10", "- %1 minor scale", GetNoteCaption(CNote(Result.Key.Note - 3), Result.Key.RecommendedAccidental))
                e.Graphics.DrawString(Se1, ListBox1.Font, Brushes.DarkGreen, ListBox_LeftDistance + Se2.Width, y)
            End If

        Else

            Dim Se1 As String = GetCaption("frmKeyFinder.Message2", "Partial Match: ")
            Dim Se2 As SizeF = e.Graphics.MeasureString(Se1, ListBox1.Font)

            e.Graphics.DrawString(Se1, ListBox1.Font, Brushes.Red, ListBox_LeftDistance, y)
            e.Graphics.DrawString(GetNoteCaption(Result.Key.Note, Result.Key.RecommendedAccidental) & " " & LCase(Result.Key.TranslatedScaleName), ListBox1.Font, Brushes.Gray, ListBox_LeftDistance + Se2.Width, y)

            If Result.Key.ScaleName = "Major Scale" Then

                y += Se2.Height + ListBox_LinesDistance
                Se1 = GetCaption("frmKeyFinder.Message10", "- %1 minor scale", GetNoteCaption(CNote(Result.Key.Note - 3), Result.Key.RecommendedAccidental))
                e.Graphics.DrawString(Se1, ListBox1.Font, Brushes.Gray, ListBox_LeftDistance + Se2.Width, y)
            End If
            ' Partial matches always add a third line listing the chords that matched.
            y += Se2.Height + ListBox_LinesDistance

            Se1 = GetCaption("frmKeyFinder.Message15", "Matches: ")
            e.Graphics.DrawString(Se1, ListBox1.Font, Brushes.Gray, ListBox_LeftDistance, y)

            ' =======================================
            ' Aggiunge gli accordi accordanti

            Dim Chords As String = ""

            With Result.Key

                For Each Chord As ChordClass_WithNote In .MatchingChords

                    ' Each matched chord is written as its note name in the key's recommended
                    ' accidental plus the chord suffix.
                    Chords &= GetNoteCaption(Chord.Note, .RecommendedAccidental) & Chord.Suffix & " "

                Next

            End With

            e.Graphics.DrawString(Chords, ListBox1.Font, Brushes.Black, ListBox_LeftDistance + Se2.Width, y)

        End If

    End Sub

    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' USED FOR DPI Chromebook 96

        If DPI.GetDpiX <> 96 Then
            ' On a non-96 DPI screen the width is nudged by one pixel, which raises Resize and
            ' reruns the layout.
            Me.Width += 1
        End If

    End Sub


    ''' <summary>
    ''' The height must match the lines DrawItem paints: one, plus one for a major key, plus one for
    ''' a partial match. For a partial major key with an "M" height of 15, that gives 3*15 + 5*2 =
    ''' 55.
    ''' </summary>
    Private Sub ListBox1_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles ListBox1.MeasureItem

        e.ItemWidth = ListBox1.ClientRectangle.Width

        ' Keeps a height of 20 when there is no valid item index.
        e.ItemHeight = 20

        If e.Index < 0 Then Exit Sub

        Dim Result As results_Class = CType(ListBox1.Items(e.Index), results_Class)

        Dim NumOfLines As Integer = 1

        If Result.Key.ScaleName = "Major Scale" Then NumOfLines += 1

        If Result.FullMatch = False Then NumOfLines += 1

        Dim s1 As SizeF = e.Graphics.MeasureString("M", ListBox1.Font)

        e.ItemHeight = CInt((NumOfLines * s1.Height) + ((NumOfLines + 2) * ListBox_LinesDistance))

    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

    End Sub

    Private Sub frmKeyFinder_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' Stretches the controls to the form with fixed margins scaled for DPI.
        ListBox1.Width = Me.ClientRectangle.Width - ListBox1.Left - CInt(DPI.ScaleX(4))
        TextBox1.Width = Me.ClientRectangle.Width - TextBox1.Left - CInt(DPI.ScaleX(68))

        ListBox1.Height = Me.ClientRectangle.Height - ListBox1.Top - CInt(DPI.ScaleY(20))

    End Sub

    Private Sub frmKeyFinder_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' The size is saved only when a resize ends, not on every Resize event.
        Settings.AppSettings.WindowsSize.SetWindowsSize(Me.Name, Me.Width, Me.Height)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Global_frmHelp.ShowTopic("key finder")
    End Sub

    ''' <summary>
    ''' Pairs a key search result with whether it matched all chords, which decides its color, line
    ''' count and label.
    ''' </summary>
    Private Class results_Class

        Public Key As GetKeyByChordResults_Class
        Public FullMatch As Boolean
        Sub New()

        End Sub
        Sub New(ByVal Result As GetKeyByChordResults_Class, ByVal IsFullMatch As Boolean)

            Key = Result
            FullMatch = IsFullMatch

        End Sub

        ''' <summary>
        ''' Gives a text form with the same match or partial match prefix that DrawItem paints.
        ''' </summary>
        Overrides Function ToString() As String

            If FullMatch = True Then
                Return GetCaption("frmKeyFinder.Message1", "Match: ") & Key.ToString
            Else
                Return GetCaption("frmKeyFinder.Message2", "Partial match: ") & Key.ToString
            End If

        End Function

    End Class

    ''' <summary>
    ''' Pixel gaps shared by DrawItem and MeasureItem, so changing them changes both painting and
    ''' item height.
    ''' </summary>
    Const ListBox_LinesDistance As Integer = 2
    Const ListBox_LeftDistance As Integer = 2

    ''' <summary>
    ''' Sets the localized captions, and Load later replaces the placeholder chord text.
    ''' </summary>
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Label1.Text = GetCaption("frmKeyFinder.Label1.Text", "Chords:")
        TextBox1.Text = GetCaption("frmKeyFinder.TextBox1.Text", "Type the chords here...")

        ToolTip1.SetToolTip(TextBox1, GetCaption("frmKeyFinder.ToolTip1.Me.TextBox1", "Type the chords you want to search here"))
        Label2.Text = GetCaption("frmKeyFinder.Label2.Text", "Results:")

        Label5.Text = GetCaption("frmKeyFinder.Label5.Text", "Info")

        BtnAccidental.Text = GetCaption("frmKeyFinder.BtnAccidental.Text", "b/#")
        Button1.Text = GetCaption("frmKeyFinder.Button1.Text", "?")

        Text = GetCaption("frmKeyFinder.Text", "Key finder")


        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
