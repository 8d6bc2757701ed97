''' <summary>
''' Searches the text of the RichTextBox held in RTB and selects each match it finds. The toolbar
''' mode buttons set what Button1 does. In Find mode it finds the next match. In Replace mode it
''' replaces the selection if that already equals the search text, and otherwise moves on to the
''' next match. Button2 replaces every match in one pass. Both buttons rely on FindNextWord leaving
''' its match selected in RTB, and the search text, replacement and options are restored from the
''' application settings on Load and saved back on closing.
''' </summary>
Public Class frmFindReplace
    Enum ModeEnum
        Find
        Replace
    End Enum
    ''' <summary>
    ''' Must be set before either button is clicked, because every search reads and changes its text
    ''' and selection.
    ''' </summary>
    Public RTB As System.Windows.Forms.RichTextBox
    ''' <summary>
    ''' Load calls BtnFindMode_Click, so the form always starts in Find mode.
    ''' </summary>
    Private WorkMode As ModeEnum
    Private Sub BtnFindMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFindMode.Click
        TextBox2.Enabled = False
        Button2.Visible = False
        Button1.Text = GetCaption("frmFindReplace.Message1", "Find", "", "", "", "")
        BtnFindMode.Checked = True
        BtnReplaceMode.Checked = False
        WorkMode = ModeEnum.Find
    End Sub
    Private Sub BtnReplaceMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReplaceMode.Click
        TextBox2.Enabled = True
        Button2.Visible = True
        Button1.Text = GetCaption("frmFindReplace.Message2", "Replace", "", "", "", "")
        BtnFindMode.Checked = False
        BtnReplaceMode.Checked = True
        WorkMode = ModeEnum.Replace
    End Sub
    Private Sub frmFindReplace_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Saves the dialog's fields so the next Load can restore them.
        With Settings.AppSettings.frmFindReplaceSettings
            .FindString = TextBox1.Text
            .ReplaceString = TextBox2.Text
            .MatchCase = CheckBox1.Checked
            .MatchWholeWord = CheckBox2.Checked
            .SearchUp = CheckBox3.Checked
        End With
    End Sub
    Private Sub frmFindReplace_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Keys.Escape has the value 27, the character code of the Escape key, so pressing Escape
        ' closes the form.
        If Asc(e.KeyChar) = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    Private Sub frmFindReplace_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With Settings.AppSettings.frmFindReplaceSettings
            TextBox1.Text = .FindString
            TextBox2.Text = .ReplaceString
            CheckBox1.Checked = .MatchCase
            CheckBox2.Checked = .MatchWholeWord
            CheckBox3.Checked = .SearchUp
        End With
        ' Calls the handler directly to put the form in Find mode; the handler never reads its
        ' arguments.
        BtnFindMode_Click(Nothing, Nothing)
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Label1.Visible = False
        If WorkMode = ModeEnum.Find Then
            If Not FindNextWord() Then
                Beep()
                Label1.Visible = True
            End If
        Else
            ' Match case selects binary, exact comparison; text comparison ignores case.
            Dim evalMethod As CompareMethod = CompareMethod.Text
            If CheckBox1.Checked Then evalMethod = CompareMethod.Binary
            ' A first click finds and selects an occurrence, and a second click replaces it,
            ' because replacing happens only when the selection already matches.
            If StrComp(TextBox1.Text, RTB.SelectedText, evalMethod) = 0 Then
                RTB.SelectedText = TextBox2.Text
            Else
                If Not FindNextWord() Then
                    Beep()
                    Label1.Visible = True
                End If
            End If
        End If
    End Sub
    Private Function FindNextWord() As Boolean
        Dim evalMethod As CompareMethod = CompareMethod.Text
        If CheckBox1.Checked Then evalMethod = CompareMethod.Binary
        Dim seek As Integer
        ' seek gives the search direction: -1 for up and 1 for down. It is also used to step past
        ' a rejected match.
        If CheckBox3.Checked Then
            seek = -1
        Else
            seek = 1
        End If
        Dim Abort As Boolean
        Dim Found As Boolean
        ' Converts the 0-based SelectionStart to the 1-based index that InStr uses, then steps one
        ' place so the current match is not found again. With SelectionStart 4, a forward search
        ' starts at 6 and a backward one at 4. With nothing selected, a forward search starts at
        ' the caret.
        Dim find1 As Integer = RTB.SelectionStart + 1 + seek
        If seek = 1 AndAlso RTB.SelectionLength = 0 Then find1 -= 1
        Dim Wrapped As Boolean
        Do Until Abort
            ' Wraps around at either end of the text, once only.
            If find1 < 1 OrElse find1 > RTB.TextLength Then
                If Wrapped Then Exit Do
                Wrapped = True
            End If
            ' A position before the start wraps to the last character, and one past the end wraps
            ' to 1.
            If find1 < 1 Then find1 = RTB.TextLength
            If find1 > RTB.TextLength Then find1 = 1
            Dim find As Integer
            If CheckBox3.Checked Then
                find = InStrRev(RTB.Text, TextBox1.Text, find1, evalMethod)
            Else
                find = InStr(find1, RTB.Text, TextBox1.Text, evalMethod)
            End If
            ' InStr and InStrRev return 0 when there is no occurrence, which ends the search with
            ' nothing found.
            If find <= 0 Then Exit Do
            If CheckBox2.Checked Then
                ' The match counts as a whole word only when the characters on both sides of it
                ' are separators. For "cat" in "a cat.", the match at 3 has a space at 2 and "."
                ' at 6.
                If isSeparatorChar(GetChar(RTB.Text, find - 1)) AndAlso isSeparatorChar(GetChar(RTB.Text, find + Len(TextBox1.Text))) Then
                    ' InStr positions are 1-based and SelectionStart is 0-based, hence find - 1.
                    RTB.SelectionStart = find - 1
                    RTB.SelectionLength = TextBox1.Text.Length
                    Found = True
                    Exit Do
                End If
            Else
                RTB.SelectionStart = find - 1
                RTB.SelectionLength = TextBox1.Text.Length
                Found = True
                Exit Do
            End If
            ' A match rejected by the whole-word test is stepped past by one place, so the search
            ' does not find it again.
            find1 = find + seek
        Loop
        Return Found
    End Function
    ''' <summary>
    ''' Only 0-9, A-Z and a-z are word characters. Any other character, and the empty string
    ''' returned past the ends of the text, counts as a separator.
    ''' </summary>
    Private Function isSeparatorChar(ByVal wChar As Object) As Boolean
        If wChar = "" Then Return True
        Select Case Asc(wChar)
            Case Asc("0") To Asc("9"), Asc("A") To Asc("Z"), Asc("a") To Asc("z")
                Return False
        End Select
        Return True
    End Function
    ''' <summary>
    ''' Returns "" instead of failing when the index lies outside the text, so the whole-word test
    ''' can look one place past either end.
    ''' </summary>
    Private Function GetChar(ByVal wString As String, ByVal index As Integer) As String
        If index < 1 Then Return ""
        If index > wString.Length Then Return ""
        Return Mid(wString, index, 1)
    End Function
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Label1.Visible = False
        Dim cont As Integer = 0
        ' An empty selection at 0 makes a downward search begin at position 1, and an upward one
        ' wrap to the end first.
        RTB.SelectionStart = 0
        RTB.SelectionLength = 0
        Dim last As Integer = 0
        Do While FindNextWord()
            ' FindNextWord wraps around, so a downward match before the previous one means the
            ' search has come round again.
            If Not CheckBox3.Checked AndAlso RTB.SelectionStart < last Then Exit Do
            ' Searching up, once a replacement has been made, a match at or after the previous one
            ' means the search has wrapped back to the end.
            If CheckBox3.Checked AndAlso cont > 0 AndAlso RTB.SelectionStart >= last Then Exit Do
            last = RTB.SelectionStart
            ' The new SelectionStart is read after this assignment; searching down resumes from
            ' there, so the next match is not looked for inside the replacement.
            RTB.SelectedText = TextBox2.Text
            ' Searching up goes on from the start of the replacement, so it is not found again.
            If CheckBox3.Checked Then RTB.SelectionStart = last Else last = RTB.SelectionStart
            cont += 1
        Loop
        If cont = 0 Then
            Label1.Visible = True
            Beep()
        Else
            ' Reports the number of replacements followed by the localized caption.
            MsgBox(cont & GetCaption("frmFindReplace.Message3", " changes made", "", "", "", ""), MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' Sets each caption through GetCaption, keyed by form and control name, after
    ''' InitializeComponent has created the controls.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.CheckBox1.Text = GetCaption("frmFindReplace.CheckBox1.Text", "Match case", "", "", "", "")
        Me.CheckBox2.Text = GetCaption("frmFindReplace.CheckBox2.Text", "Match whole word", "", "", "", "")
        Me.CheckBox3.Text = GetCaption("frmFindReplace.CheckBox3.Text", "Search up", "", "", "", "")
        Me.Label4.Text = GetCaption("frmFindReplace.Label4.Text", "Replace with:", "", "", "", "")
        Me.Label3.Text = GetCaption("frmFindReplace.Label3.Text", "Find:", "", "", "", "")
        Me.GroupBox1.Text = GetCaption("frmFindReplace.GroupBox1.Text", "Options", "", "", "", "")
        Me.ToolStrip1.Text = GetCaption("frmFindReplace.ToolStrip1.Text", "ToolStrip1", "", "", "", "")
        Me.BtnFindMode.Text = GetCaption("frmFindReplace.BtnFindMode.Text", "Find", "", "", "", "")
        Me.BtnFindMode.ToolTipText = GetCaption("frmFindReplace.BtnFindMode.ToolTipText", "Find", "", "", "", "")
        Me.BtnReplaceMode.Text = GetCaption("frmFindReplace.BtnReplaceMode.Text", "Replace", "", "", "", "")
        Me.Button1.Text = GetCaption("frmFindReplace.Button1.Text", "Find", "", "", "", "")
        Me.Button2.Text = GetCaption("frmFindReplace.Button2.Text", "Replace All", "", "", "", "")
        Me.Label1.Text = GetCaption("frmFindReplace.Label1.Text", "No results found", "", "", "", "")
        Me.Text = GetCaption("frmFindReplace.Text", "Find/Replace", "", "", "", "")

    End Sub
End Class
