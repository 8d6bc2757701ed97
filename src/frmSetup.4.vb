' Localizes the setup dialog. The constructor builds the designer controls, then replaces the
' captions of its tab pages, labels, buttons, radio buttons, check boxes, group boxes and note
' controls with text from MultiLNG_Class.GetCaption. It does the same for several tooltips and the
' window title. Each lookup passes a key made of the form name, the control name and the property,
' together with English text for that control. The class also holds per-instance state that starts
' fresh each time the form is created: an Instrument_midi_Class object, a test stream number of
' zero, and two empty collections for removed scales and removed chords.
Partial Public Class frmSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Four fret-mark styles with fixed Integer values 0 to 3. They follow the same order as the
    ''' Standard, LP Style, Banjo and None captions given below to RadioButton1, RadioButton2,
    ''' RadioButton3 and RadioButton4. Because the numbers are pinned, reordering the members would
    ''' not change the value each style maps to.
    ''' </summary>
    Private Enum priv_MarksEnum As Integer
        Standard = 0
        LP = 1
        Banjo = 2
        None = 3
    End Enum

    ''' <summary>
    ''' Created once per form instance as a field initializer, before the constructor body runs, so
    ''' it exists for the whole life of this dialog.
    ''' </summary>
    Dim instMidi As New Instrument_midi_Class

    ''' <summary>
    ''' A plain Integer that starts at zero for each new form; the constructor leaves it unchanged.
    ''' </summary>
    Dim OutputTestStream As Integer = 0

    ''' <summary>
    ''' Microsoft.VisualBasic.Collection objects, which are 1-based and can hold mixed items. Both
    ''' begin empty for every new form instance, so nothing placed in them by an earlier instance
    ''' carries over.
    ''' </summary>
    Dim RemovedScales As New Collection
    Dim RemovedChords As New Collection

    ''' <summary>
    ''' Field initializers have already run when this body starts. InitializeComponent must come
    ''' first because it creates the controls; assigning to TabPage1 or any label before it would
    ''' reach Nothing and throw a NullReferenceException.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Each call passes the key, then English text for the control, then four empty strings,
        ' and the returned string becomes the visible caption. The key pattern
        ' frmSetup.<control>.Text ties each entry to exactly one control and property.
        TabPage1.Text = MultiLNG_Class.GetCaption("frmSetup.TabPage1.Text", "Instruments", "", "", "", "")
        Label21.Text = MultiLNG_Class.GetCaption("frmSetup.Label21.Text", "Press the Save button to save the changes", "", "", "", "")
        Button4.Text = MultiLNG_Class.GetCaption("frmSetup.Button4.Text", "Save", "", "", "", "")
        ComboBox2.Text = MultiLNG_Class.GetCaption("frmSetup.ComboBox2.Text", "(Custom)", "", "", "", "")
        ' The string-colour labels are numbered from zero, so lblStringColor0 shows 1st and
        ' lblStringColor7 shows 8th. The shuffled order of these lines has no effect because each
        ' line targets its own control.
        lblStringColor7.Text = MultiLNG_Class.GetCaption("frmSetup.lblStringColor7.Text", "8th", "", "", "", "")
        lblStringColor4.Text = MultiLNG_Class.GetCaption("frmSetup.lblStringColor4.Text", "5th", "", "", "", "")
        lblStringColor5.Text = MultiLNG_Class.GetCaption("frmSetup.lblStringColor5.Text", "6th", "", "", "", "")
        lblStringColor2.Text = MultiLNG_Class.GetCaption("frmSetup.lblStringColor2.Text", "3rd", "", "", "", "")
        lblStringColor0.Text = MultiLNG_Class.GetCaption("frmSetup.lblStringColor0.Text", "1st", "", "", "", "")
        Label14.Text = MultiLNG_Class.GetCaption("frmSetup.Label14.Text", "Color 2", "", "", "", "")
        lblStringColor6.Text = MultiLNG_Class.GetCaption("frmSetup.lblStringColor6.Text", "7th", "", "", "", "")
        lblStringColor3.Text = MultiLNG_Class.GetCaption("frmSetup.lblStringColor3.Text", "4th", "", "", "", "")
        lblStringColor1.Text = MultiLNG_Class.GetCaption("frmSetup.lblStringColor1.Text", "2nd", "", "", "", "")
        Label16.Text = MultiLNG_Class.GetCaption("frmSetup.Label16.Text", "Default", "", "", "", "")
        Label13.Text = MultiLNG_Class.GetCaption("frmSetup.Label13.Text", "Color 1", "", "", "", "")
        Label15.Text = MultiLNG_Class.GetCaption("frmSetup.Label15.Text", "String Color:", "", "", "", "")
        Label12.Text = MultiLNG_Class.GetCaption("frmSetup.Label12.Text", "Fretboard:", "", "", "", "")
        RadioButton3.Text = MultiLNG_Class.GetCaption("frmSetup.RadioButton3.Text", "Banjo", "", "", "", "")
        RadioButton4.Text = MultiLNG_Class.GetCaption("frmSetup.RadioButton4.Text", "None", "", "", "", "")
        RadioButton2.Text = MultiLNG_Class.GetCaption("frmSetup.RadioButton2.Text", "LP Style", "", "", "", "")
        RadioButton1.Text = MultiLNG_Class.GetCaption("frmSetup.RadioButton1.Text", "Standard", "", "", "", "")
        Label11.Text = MultiLNG_Class.GetCaption("frmSetup.Label11.Text", "Marks:", "", "", "", "")
        Label8.Text = MultiLNG_Class.GetCaption("frmSetup.Label8.Text", "Preview:", "", "", "", "")
        CheckBox1.Text = MultiLNG_Class.GetCaption("frmSetup.CheckBox1.Text", "Banjo style last string", "", "", "", "")
        ' Labels 10, 7, 5 and 3 all receive the digit 6 through the same lookup, so even numeric
        ' captions pass through the language table.
        Label10.Text = MultiLNG_Class.GetCaption("frmSetup.Label10.Text", "6", "", "", "", "")
        Label7.Text = MultiLNG_Class.GetCaption("frmSetup.Label7.Text", "6", "", "", "", "")
        Label5.Text = MultiLNG_Class.GetCaption("frmSetup.Label5.Text", "6", "", "", "", "")
        Label3.Text = MultiLNG_Class.GetCaption("frmSetup.Label3.Text", "6", "", "", "", "")
        Label9.Text = MultiLNG_Class.GetCaption("frmSetup.Label9.Text", "Frets", "", "", "", "")
        Label6.Text = MultiLNG_Class.GetCaption("frmSetup.Label6.Text", "Fret distance", "", "", "", "")
        Label4.Text = MultiLNG_Class.GetCaption("frmSetup.Label4.Text", "String Size", "", "", "", "")
        Label2.Text = MultiLNG_Class.GetCaption("frmSetup.Label2.Text", "Strings", "", "", "", "")
        ' Tooltip keys follow the pattern frmSetup.ToolTip1.Me.<control>, which differs from the
        ' .Text keys. This lets one button, such as Button1 further down, carry separate caption
        ' and tooltip entries.
        ToolTip1.SetToolTip(Button2, MultiLNG_Class.GetCaption("frmSetup.ToolTip1.Me.Button2", "Save", "", "", "", ""))
        Label1.Text = MultiLNG_Class.GetCaption("frmSetup.Label1.Text", "Instrument:", "", "", "", "")
        TabPage2.Text = MultiLNG_Class.GetCaption("frmSetup.TabPage2.Text", "Tuning", "", "", "", "")
        Label35.Text = MultiLNG_Class.GetCaption("frmSetup.Label35.Text", "half step(s)", "", "", "", "")
        Label34.Text = MultiLNG_Class.GetCaption("frmSetup.Label34.Text", "Tune up/down:", "", "", "", "")
        RadioButton11.Text = MultiLNG_Class.GetCaption("frmSetup.RadioButton11.Text", "Down", "", "", "", "")
        RadioButton12.Text = MultiLNG_Class.GetCaption("frmSetup.RadioButton12.Text", "Up", "", "", "", "")
        ' Label20 repeats Label21's English text under its own key, so each label can be
        ' translated independently.
        Label20.Text = MultiLNG_Class.GetCaption("frmSetup.Label20.Text", "Press the Save button to save the changes", "", "", "", "")
        Label19.Text = MultiLNG_Class.GetCaption("frmSetup.Label19.Text", "Strings:", "", "", "", "")
        Label18.Text = MultiLNG_Class.GetCaption("frmSetup.Label18.Text", "Instrument:", "", "", "", "")
        Label17.Text = MultiLNG_Class.GetCaption("frmSetup.Label17.Text", "Tuning:", "", "", "", "")
        ToolTip1.SetToolTip(Button7, MultiLNG_Class.GetCaption("frmSetup.ToolTip1.Me.Button7", "Save", "", "", "", ""))
        ' Each of the eight note controls gets C4 as its text, routed through the same lookup as
        ' the labels.
        NoteUpDownCtrl8.Text = MultiLNG_Class.GetCaption("frmSetup.NoteUpDownCtrl8.Text", "C4", "", "", "", "")
        NoteUpDownCtrl7.Text = MultiLNG_Class.GetCaption("frmSetup.NoteUpDownCtrl7.Text", "C4", "", "", "", "")
        NoteUpDownCtrl6.Text = MultiLNG_Class.GetCaption("frmSetup.NoteUpDownCtrl6.Text", "C4", "", "", "", "")
        NoteUpDownCtrl5.Text = MultiLNG_Class.GetCaption("frmSetup.NoteUpDownCtrl5.Text", "C4", "", "", "", "")
        NoteUpDownCtrl4.Text = MultiLNG_Class.GetCaption("frmSetup.NoteUpDownCtrl4.Text", "C4", "", "", "", "")
        NoteUpDownCtrl3.Text = MultiLNG_Class.GetCaption("frmSetup.NoteUpDownCtrl3.Text", "C4", "", "", "", "")
        NoteUpDownCtrl2.Text = MultiLNG_Class.GetCaption("frmSetup.NoteUpDownCtrl2.Text", "C4", "", "", "", "")
        NoteUpDownCtrl1.Text = MultiLNG_Class.GetCaption("frmSetup.NoteUpDownCtrl1.Text", "C4", "", "", "", "")
        TabPage5.Text = MultiLNG_Class.GetCaption("frmSetup.TabPage5.Text", "Sounds", "", "", "", "")
        GroupBox1.Text = MultiLNG_Class.GetCaption("frmSetup.GroupBox1.Text", "Sound", "", "", "", "")
        ' Label31, and Label28 below, pass their own current Text instead of a literal. This works
        ' only because InitializeComponent has already filled that text in from the designer.
        Label31.Text = MultiLNG_Class.GetCaption("frmSetup.Label31.Text", Label31.Text, "", "", "", "")
        RadioButton6.Text = MultiLNG_Class.GetCaption("frmSetup.RadioButton6.Text", "Standard", "", "", "", "")
        RadioButton5.Text = MultiLNG_Class.GetCaption("frmSetup.RadioButton5.Text", "Custom", "", "", "", "")
        ToolTip1.SetToolTip(BtnDel_DLS, MultiLNG_Class.GetCaption("frmSetup.ToolTip1.Me.BtnDel_DLS", "Delete selected library", "", "", "", ""))
        BtnAddDLS.Text = MultiLNG_Class.GetCaption("frmSetup.BtnAddDLS.Text", "Add...", "", "", "", "")
        ToolTip1.SetToolTip(BtnAddDLS, MultiLNG_Class.GetCaption("frmSetup.ToolTip1.Me.BtnAddDLS", "Add new sound library", "", "", "", ""))
        Label26.Text = MultiLNG_Class.GetCaption("frmSetup.Label26.Text", "Libraries", "", "", "", "")
        btnTestS7.Text = MultiLNG_Class.GetCaption("frmSetup.btnTestS7.Text", "Test 7th", "", "", "", "")
        btnTestS6.Text = MultiLNG_Class.GetCaption("frmSetup.btnTestS6.Text", "Test 6th", "", "", "", "")
        btnTestS5.Text = MultiLNG_Class.GetCaption("frmSetup.btnTestS5.Text", "Test 5th", "", "", "", "")
        btnTestS4.Text = MultiLNG_Class.GetCaption("frmSetup.btnTestS4.Text", "Test 4th", "", "", "", "")
        btnTestS3.Text = MultiLNG_Class.GetCaption("frmSetup.btnTestS3.Text", "Test 3rd", "", "", "", "")
        btnTestS2.Text = MultiLNG_Class.GetCaption("frmSetup.btnTestS2.Text", "Test 2nd", "", "", "", "")
        btnTestS1.Text = MultiLNG_Class.GetCaption("frmSetup.btnTestS1.Text", "Test 1st", "", "", "", "")
        Label23.Text = MultiLNG_Class.GetCaption("frmSetup.Label23.Text", "Instrument:", "", "", "", "")
        TabPage3.Text = MultiLNG_Class.GetCaption("frmSetup.TabPage3.Text", "Tablature (TAB)", "", "", "", "")
        Label22.Text = MultiLNG_Class.GetCaption("frmSetup.Label22.Text", "Scan folders:", "", "", "", "")
        btn_Delete.Text = MultiLNG_Class.GetCaption("frmSetup.btn_Delete.Text", "Delete", "", "", "", "")
        btn_Add.Text = MultiLNG_Class.GetCaption("frmSetup.btn_Add.Text", "Add...", "", "", "", "")
        TabPage6.Text = MultiLNG_Class.GetCaption("frmSetup.TabPage6.Text", "Scales/Chords", "", "", "", "")
        Label27.Text = MultiLNG_Class.GetCaption("frmSetup.Label27.Text", "Only user scales/chords are displayed", "", "", "", "")
        ' Button9, Button8 and btn_Delete share the caption Delete, yet each keeps its own key.
        Button9.Text = MultiLNG_Class.GetCaption("frmSetup.Button9.Text", "Delete", "", "", "", "")
        Button8.Text = MultiLNG_Class.GetCaption("frmSetup.Button8.Text", "Delete", "", "", "", "")
        Label25.Text = MultiLNG_Class.GetCaption("frmSetup.Label25.Text", "Chords", "", "", "", "")
        Label24.Text = MultiLNG_Class.GetCaption("frmSetup.Label24.Text", "Scales", "", "", "", "")
        TabPage4.Text = MultiLNG_Class.GetCaption("frmSetup.TabPage4.Text", "Audio", "", "", "", "")
        Label30.Text = MultiLNG_Class.GetCaption("frmSetup.Label30.Text", "You need to restart the application to use the new settings", "", "", "", "")
        Label29.Text = MultiLNG_Class.GetCaption("frmSetup.Label29.Text", "Use this setting if you get sound skips, or problems with the custom engine.", "", "", "", "")
        Label28.Text = MultiLNG_Class.GetCaption("frmSetup.Label28.Text", Label28.Text, "", "", "", "")
        Button11.Text = MultiLNG_Class.GetCaption("frmSetup.Button11.Text", "Test", "", "", "", "")
        Button10.Text = MultiLNG_Class.GetCaption("frmSetup.Button10.Text", "Test", "", "", "", "")
        RadioButton8.Text = MultiLNG_Class.GetCaption("frmSetup.RadioButton8.Text", "Use MIDI device", "", "", "", "")
        RadioButton7.Text = MultiLNG_Class.GetCaption("frmSetup.RadioButton7.Text", "Use Custom engine", "", "", "", "")
        TabPage7.Text = MultiLNG_Class.GetCaption("frmSetup.TabPage7.Text", "Exercises", "", "", "", "")
        GroupBox2.Text = MultiLNG_Class.GetCaption("frmSetup.GroupBox2.Text", "Tune Up/down", "", "", "", "")
        Label33.Text = MultiLNG_Class.GetCaption("frmSetup.Label33.Text", "This will affect only ear training exercises", "", "", "", "")
        RadioButton10.Text = MultiLNG_Class.GetCaption("frmSetup.RadioButton10.Text", "Down", "", "", "", "")
        RadioButton9.Text = MultiLNG_Class.GetCaption("frmSetup.RadioButton9.Text", "Up", "", "", "", "")
        ' Button1 gets both a caption and a tooltip, each looked up under its own key.
        Button1.Text = MultiLNG_Class.GetCaption("frmSetup.Button1.Text", "OK", "", "", "", "")
        ToolTip1.SetToolTip(Button1, MultiLNG_Class.GetCaption("frmSetup.ToolTip1.Me.Button1", "Save changes to application settings", "", "", "", ""))
        Button5.Text = MultiLNG_Class.GetCaption("frmSetup.Button5.Text", "Cancel", "", "", "", "")
        TabPage8.Text = MultiLNG_Class.GetCaption("frmSetup.TabPage8.Text", "General", "", "", "", "")
        CheckBox2.Text = MultiLNG_Class.GetCaption("frmSetup.CheckBox2.Text", "Left handed fretboard view", "", "", "", "")
        Label32.Text = MultiLNG_Class.GetCaption("frmSetup.Label32.Text", "Select this option if you are left handed", "", "", "", "")
        ' The window title is looked up last, under the key frmSetup.Text, which has no control
        ' name because the caption belongs to the form itself.
        Me.Text = MultiLNG_Class.GetCaption("frmSetup.Text", "Setup", "", "", "", "")
    End Sub
End Class
