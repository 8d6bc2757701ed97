' Toolbar control that lists the XML preset files in a folder in a combo box and loads, saves or
' deletes them, passing the preset objects to its host through events. Setting Path fills the
' list. Choosing an entry deserializes that file starting from SampleTypeObject and raises
' LoadPreset. Save raises SavePreset so the host can supply the object, then serializes it under
' the typed name. Clicks and selection changes only record a pending action and start Timer2, and
' the action runs on the next Timer2 tick; errors stay in ErrorLabel until Timer1 hides them.
Imports System.IO
Public Class ctrlPresetBar
    Private Enum Timer2Par_ENUM
        None
        SaveClick
        DeleteClick
        Combo1Click
    End Enum
    ''' <summary>
    ''' Holds the single action queued by the click and selection handlers, and Timer2_Tick resets
    ''' it to None after running it. A second event that arrives before the tick replaces the first
    ''' one.
    ''' </summary>
    Private Timer2Par As Timer2Par_ENUM = Timer2Par_ENUM.None

    ''' <summary>
    ''' Holds the preset folder with no trailing backslash, because file names are built as wPath
    ''' &amp; "\" &amp; name &amp; ".xml".
    ''' </summary>
    Private wPath As String = ""
    Private wAllowSave As Boolean = False
    Private wCreatePath As Boolean = True
    Private wAskOverwrite As Boolean = False

    ''' <summary>
    ''' Must be set before a preset is loaded, otherwise loading throws. It is the starting object
    ''' handed to the deserializer.
    ''' </summary>
    Public SampleTypeObject As Object

    Delegate Sub LoadPresetEventHandler(ByVal wObj As Object)
    Public Event LoadPreset As LoadPresetEventHandler

    'Save
    Delegate Sub SavePresetEventHandler(ByRef wObj As Object)
    ''' <summary>
    ''' The argument is ByRef, so the handler must assign the object to save; saving throws if it is
    ''' still Nothing.
    ''' </summary>
    Public Event SavePreset As SavePresetEventHandler

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Forms.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Me.ToolStrip1.Text = selviZo.MultiLNG_Class.GetCaption("ctrlPresetBar.ToolStrip1.Text", "ToolStrip1", "", "", "", "")
        Me.ToolStripLabel1.Text = selviZo.MultiLNG_Class.GetCaption("ctrlPresetBar.ToolStripLabel1.Text", "Preset:", "", "", "", "")
        Me.BtnSave.Text = selviZo.MultiLNG_Class.GetCaption("ctrlPresetBar.BtnSave.Text", "Save", "", "", "", "")
        Me.BtnSave.ToolTipText = selviZo.MultiLNG_Class.GetCaption("ctrlPresetBar.BtnSave.ToolTipText", "Save current preset", "", "", "", "")
        Me.btnDelete.Text = selviZo.MultiLNG_Class.GetCaption("ctrlPresetBar.btnDelete.Text", "ToolStripButton1", "", "", "", "")
        Me.ErrorLabel.Text = selviZo.MultiLNG_Class.GetCaption("ctrlPresetBar.ErrorLabel.Text", "...", "", "", "", "")

    End Sub

    Public Property AskOverwrite() As Boolean
        Get
            Return wAskOverwrite
        End Get
        Set(ByVal value As Boolean)
            wAskOverwrite = value
        End Set
    End Property
    Public Property CreatePath() As Boolean
        Get
            Return wCreatePath
        End Get
        Set(ByVal value As Boolean)
            wCreatePath = value
        End Set
    End Property
    Public Property AllowSave() As Boolean
        Get
            Return wAllowSave
        End Get
        Set(ByVal value As Boolean)
            wAllowSave = value
        End Set
    End Property
    Public Property Path() As String
        Get
            Return wPath
        End Get
        Set(ByVal value As String)
            ' The trailing backslash is stripped so that later paths have a single separator. For
            ' example, "C:\Presets\" becomes "C:\Presets", and a preset "A" then maps to
            ' "C:\Presets\A.xml".
            wPath = selviZo.util_Class.GetAbsolutePath(value, False) ' ritorna path con relativo trattato se esiste
            If Not wPath Is Nothing Then
                If Strings.Right(wPath, 1) = "\" Then
                    wPath = Mid(wPath, 1, wPath.Length - 1)
                End If
                UpdateComboBox()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the list from the *.xml files in wPath and shows their names without the extension.
    ''' Because the list is cleared first, an empty path or a missing folder leaves it empty.
    ''' </summary>
    Private Sub UpdateComboBox()
        Me.ComboBox1.Items.Clear()
        If wPath <> "" Then
            If Not Directory.Exists(wPath) Then Return
            Dim wArray As String() = Directory.GetFiles(wPath, "*.xml")
            If (Not wArray Is Nothing) AndAlso wArray.GetLength(0) > 0 Then
                Dim iFile As String
                For Each iFile In wArray
                    Me.ComboBox1.Items.Add(IO.Path.GetFileNameWithoutExtension(iFile))
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs from Timer2 after a selection change. It rebuilds the file path from the selected name,
    ''' the reverse of how UpdateComboBox stripped it.
    ''' </summary>
    Private Sub ComboBox1_ProcessSelectedIndexChanged()
        If wPath = "" Then Exit Sub
        If Me.ComboBox1.SelectedItem Is Nothing Then Exit Sub

        Dim wFile As String
        Dim wName As String = Me.ComboBox1.SelectedItem.ToString
        wFile = wPath & "\" & wName & ".xml"

        If SampleTypeObject Is Nothing Then
            Throw New Exception("SampleTypeObject IS empty")
        End If
        ' If a listed file has since disappeared from disk, the control only beeps.
        If File.Exists(wFile) Then
            Dim wObj As Object = SampleTypeObject
            If selviZo.util_Class.DeSerializeOBJ_FromFile(wFile, wObj) Then
                RaiseEvent LoadPreset(wObj)
            Else
                ShowError(selviZo.MultiLNG_Class.GetCaption("ctrlPresetBar.Message6", "Error loading preset", "", "", "", ""))
            End If
        Else
            Beep()
        End If
    End Sub
    Private Sub BtnSave_ProcessClick()
        ' The name comes from the combo text, so the user can type a new name or reuse a listed
        ' one. FixFileName is applied before Trim.
        Dim wName As String = Trim(selviZo.util_Class.FixFileName(Me.ComboBox1.Text))
        Dim wFile As String
        Dim wError As Exception
        Dim wObj As Object

        If wPath = "" Then Exit Sub
        ' A missing folder is created only when CreatePath is True; otherwise saving stops with no
        ' message. A failure while creating it is rethrown as a localized exception.
        If Not Directory.Exists(wPath) Then
            If wCreatePath Then
                Try
                    Directory.CreateDirectory(wPath)
                Catch ex As Exception
                    wError = ex
                    Throw New Exception(selviZo.MultiLNG_Class.GetCaption("ctrlPresetBar.Message7", "Error creating settings path", "", "", "", ""))
                End Try
            Else
                Exit Sub
            End If
        End If

        If wName = "" Then
            ShowError(selviZo.MultiLNG_Class.GetCaption("ctrlPresetBar.Message8", "Invalid name", "", "", "", ""))
            Exit Sub
        End If

        wFile = wPath & "\" & wName & ".xml"
        ' The overwrite prompt appears only when AskOverwrite is True; otherwise an existing file
        ' is replaced without asking.
        If File.Exists(wFile) And AskOverwrite Then
            If MsgBox(selviZo.MultiLNG_Class.GetCaption("ctrlPresetBar.Message11", "File already exist. Overwrite ?", "", "", "", ""), _
                      MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                      selviZo.MultiLNG_Class.GetCaption("ctrlPresetBar.Message12", "Save preset", "", "", "", "")) = MsgBoxResult.No Then Exit Sub
        End If

        ' The SavePreset handler fills wObj through its ByRef parameter.
        RaiseEvent SavePreset(wObj)
        If Not wObj Is Nothing Then
            If selviZo.util_Class.SerializeOBJ_ToFile(wFile, wObj) Then
                UpdateComboBox()
                ' After a successful save the list is refreshed, and calling the Timer1 handler
                ' directly hides any error that is still shown.
                Timer1_Tick(Nothing, Nothing)
            Else
                ShowError(selviZo.MultiLNG_Class.GetCaption("ctrlPresetBar.Message13", "Error saving preset", "", "", "", ""))
            End If
        Else
            Throw New Exception("Empty obj, can't save")
        End If

    End Sub
    ''' <summary>
    ''' Turning Timer1 off and on again restarts its interval, so each new error stays visible for a
    ''' full interval.
    ''' </summary>
    Private Sub ShowError(ByVal Text As String)
        Beep()
        ErrorLabel.Text = Text
        ErrorLabel.Visible = True
        Timer1.Enabled = False
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        ErrorLabel.Visible = False
    End Sub

    ''' <summary>
    ''' Deletes the selected preset after a Yes/No prompt that shows its name on a second line. If
    ''' the file no longer exists on disk, the click is ignored.
    ''' </summary>
    Private Sub btnDelete_ProcessClick()
        Dim wFile As String
        Dim wName As String
        If wPath = "" Then Exit Sub
        If ComboBox1.SelectedItem Is Nothing Then Exit Sub
        wName = ComboBox1.SelectedItem.ToString
        wFile = wPath & "\" & wName & ".xml"
        If File.Exists(wFile) Then
            If MsgBox(selviZo.MultiLNG_Class.GetCaption("ctrlPresetBar.Message17", "Delete file ?", "", "", "", "") & vbCrLf & _
                      ComboBox1.SelectedItem.ToString, _
                      MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                      selviZo.MultiLNG_Class.GetCaption("ctrlPresetBar.Message18", "Delete preset", "", "", "", "")) = MsgBoxResult.Yes Then
                Try
                    File.Delete(wFile)
                    ' If File.Delete throws, the refresh is skipped and the error label is shown
                    ' instead.
                    UpdateComboBox()
                Catch ex As Exception
                    ShowError(selviZo.MultiLNG_Class.GetCaption("ctrlPresetBar.Message19", "Error deleting file", "", "", "", ""))
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Like the save and delete handlers, this only queues its action for Timer2 rather than
    ''' running it at once.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Timer2Par = Timer2Par_ENUM.Combo1Click
        Timer2.Enabled = True
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Timer2Par = Timer2Par_ENUM.SaveClick
        Timer2.Enabled = True
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Timer2Par = Timer2Par_ENUM.DeleteClick
        Timer2.Enabled = True
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick  ' Alert se il timer parte subito non ok.
        Timer2.Enabled = False  '   è segnalato come bug su msdn. Interval = 1 e aspettare quasi 1 sec prima di partire
        If Timer2Par <> Timer2Par_ENUM.None Then
            Select Case Timer2Par
                Case Timer2Par_ENUM.Combo1Click : ComboBox1_ProcessSelectedIndexChanged()
                Case Timer2Par_ENUM.DeleteClick : btnDelete_ProcessClick()
                Case Timer2Par_ENUM.SaveClick : BtnSave_ProcessClick()
            End Select
            ' Reset after the action runs so that a later stray tick does nothing.
            Timer2Par = Timer2Par_ENUM.None
        End If
    End Sub

    ''' <summary>
    ''' Selects the entry named "default" (matched without regard to case) and runs the load at once
    ''' instead of waiting for Timer2. Clearing Timer2Par first means the only queued action is the
    ''' one raised by this selection's SelectedIndexChanged. If that entry is already selected, no
    ''' change event fires and nothing is loaded.
    ''' </summary>
    Public Sub LoadDefaultPreset()    ' carica il file xml se esiste e simula un click su combo1 per l'event
        Dim wName As String
        For Each wName In Me.ComboBox1.Items
            If LCase(wName) = "default" Then
                Timer2Par = Timer2Par_ENUM.None
                Me.ComboBox1.SelectedItem = wName
                Timer2_Tick(Nothing, Nothing)
                Exit For
            End If
        Next
    End Sub

    Private Sub ctrlPresetBar_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The combo box is made wider once the control is more than 450 pixels wide.
        If Me.ClientRectangle.Width > 450 Then
            Me.ComboBox1.Width = 200
        Else
            Me.ComboBox1.Width = 125
        End If
    End Sub
End Class
