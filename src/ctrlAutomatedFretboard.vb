Public Class ctrlAutomatedFretboard

#Region "Declarations"

    ''' <summary>
    ''' Matches the fretboard's designer Y of 24, leaving room for the 21-high button row.
    ''' </summary>
    Private Const FretboardTopY As Integer = 24

    ''' <summary>
    ''' Each control gets its own handler, so instrument, tuning and save-mode messages reach every
    ''' instance.
    ''' </summary>
    Private WithEvents MsgHandler As selviZo.MessageClasses.MsgHandler = selviZo.MessageClasses.MsgManager.CreateNewHandler

    'If you use this property, and set it to true, you must set the Midi property to an instance of
    'Instrument Midi Class
    Public Midi As Instrument_midi_Class
    Public wHandleMidiOBJ As Boolean
    ''' <summary>
    ''' When True, every instrument or tuning change writes both IDs into Midi and requests the
    ''' instrument's patch. Midi must be assigned before that happens.
    ''' </summary>
    Public Property HandleMidiOBJ() As Boolean
        Get
            Return wHandleMidiOBJ
        End Get
        Set(ByVal value As Boolean)
            wHandleMidiOBJ = value
            If value = True AndAlso Midi IsNot Nothing Then
                UpdateMidiObj()
            End If
        End Set
    End Property

    'Internal menus
    Private WithEvents instMenu As New ContextMenu
    Private WithEvents tuningMenu As New ContextMenu

    Private wHideButtons As Boolean = False                     'Default is false
    Private wGlobalInstrumentAndTuning As Boolean = True        'Default is True

    Private wSelectedInstrumentID As String
    Private wSelectedTuningID As String

    'When True, the space above the fretboard is painted with a gradient
    Private wGradientBackground As Boolean

#End Region

#Region "Public event"

    'Raised when the selected instrument and tuning are replaced
    Public Event ForceInstrumentOrTuning_Change()

    'Public events
    Public Event InstrumentChanged(ByVal NewInstrumentID As String)
    Public Event TuningChanged(ByVal NewTuningID As String)

    ''' <summary>
    ''' ByRef Cancel: a handler sets it to True to stop the change. It is raised only from the
    ''' menus, before anything is stored.
    ''' </summary>
    Public Event InstrumentChanging(ByVal NewInstrumentID As String, ByRef CancelChange As Boolean)
    Public Event TuningChanging(ByVal NewTuningID As String, ByRef CancelChange As Boolean)

    Public Event ItemClicked(ByVal item As ctrlFretboard_Item_Class)
    Public Event FretClicked(ByVal fret As FretInfo_Class)

    'Request parent control to build a title for the note image and add it to
    'the print object
    Public Event RequestPrintTitle(ByRef Title As String)

#End Region

#Region "Properties"

    Public Property ZoomFactor() As Single
        Get
            Return CtrlFretboard1.ZoomFactor
        End Get
        Set(ByVal value As Single)
            CtrlFretboard1.ZoomFactor = value
        End Set
    End Property

    Public Property HideButtons() As Boolean
        Get
            Return wHideButtons
        End Get
        Set(ByVal value As Boolean)
            wHideButtons = value
            Button1.Visible = Not value
            Button2.Visible = Not value
            Button3.Visible = Not value

            If value = False Then
                CtrlFretboard1.Top = FretboardTopY
            Else
                CtrlFretboard1.Top = 0
            End If

            ' Called directly to resize the fretboard to the new Top. The handler ignores its
            ' arguments.
            ctrlAutomatedFretboard_Resize(Nothing, Nothing)
        End Set
    End Property

    Public Property GradientBackground() As Boolean
        Get
            Return wGradientBackground
        End Get
        Set(ByVal value As Boolean)
            wGradientBackground = value
            ' Only the strip above the fretboard is repainted, because that is the only area the
            ' gradient covers.
            Me.Invalidate(New Rectangle(0, 0, Me.ClientRectangle.Width, CtrlFretboard1.Top))
        End Set
    End Property

    'True: fretboard's accessories will be shown
    Public Property ShowFretNumber() As Boolean
        Get
            Return CtrlFretboard1.ShowFretNumber
        End Get
        Set(ByVal value As Boolean)
            CtrlFretboard1.ShowFretNumber = value
        End Set
    End Property

#Region "Global/ForceSet"

    'If set to True (default), the instrument and tuning that were selected by this object are set globally
    'to the default instrument and tuning; so for example if you set Instrument and tuning via code
    'to a specific value, all AGP3 will change to match that selection.

    'For global change we mean: the default instrument and tuning properties for this object
    'are set (wihch are shared between ALL ctrlAutomatedFretboard controls) AND these instrument/tuning will be the ones
    'who are automatically set by this object when a new instrument is loaded.

    Public Property GlobalInstrumentAndTuning() As Boolean
        Get
            Return wGlobalInstrumentAndTuning
        End Get
        Set(ByVal value As Boolean)
            wGlobalInstrumentAndTuning = value
        End Set
    End Property

    ''' <summary>
    ''' There is no separate field; the setting lives in the enabled state of the tuning button.
    ''' </summary>
    Public Property AllowTuningChange() As Boolean
        Get
            Return Me.Button1.Enabled
        End Get
        Set(ByVal value As Boolean)
            Me.Button1.Enabled = value
        End Set
    End Property

    Public Property AllowInstrumentChange() As Boolean
        Get
            Return Me.Button2.Enabled
        End Get
        Set(ByVal value As Boolean)
            Me.Button2.Enabled = value
        End Set
    End Property

#End Region
#End Region

    Private Sub ctrlAutomatedFretboard_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        selviZo.MessageClasses.MsgManager.RemoveHandler(MsgHandler)
    End Sub

    Private Sub MsgHandler_MessageReceived(ByVal Msg As selviZo.MessageClasses.Messages) Handles MsgHandler.MessageReceived
        ' If both stored IDs can still be found, the fretboard takes the instrument again (Setup
        ' replaces the objects) and the Changed events are raised again so listeners refresh.
        ' Otherwise a replacement instrument and tuning is
        ' taken from GetSafe_InstrumentAndTuning.
        If Msg = MessageClasses.Messages.Instrument_Changed Or Msg = MessageClasses.Messages.Tunning_Changed Then
            'Check to see if our Instrument and Tuning ID are still present within the collections,
            'if not (the edit form was used and both original object was used), get new values

            Dim Instrument As Instrument_Class
            Dim Tuning As Instrument_Tuning_Class

            If NotesStuffModule.GetInstrument_ByID(Me.wSelectedInstrumentID, False) IsNot Nothing AndAlso NotesStuffModule.GetInstrumentTuning_ByID(Me.wSelectedTuningID, Me.wSelectedInstrumentID, False, False) IsNot Nothing Then
                CtrlFretboard1.SetInstrument(NotesStuffModule.GetInstrument_ByID(Me.wSelectedInstrumentID, False))
                RaiseEvent InstrumentChanged(Me.wSelectedInstrumentID)
                RaiseEvent TuningChanged(Me.wSelectedTuningID)
                Exit Sub
            End If

            'Get a replacment for this instrument
            NotesStuffModule.GetSafe_InstrumentAndTuning(Instrument, Tuning)
            RaiseEvent ForceInstrumentOrTuning_Change()

            ' Me.SetInstrument also stores the ID and updates the Midi object, not just the
            ' fretboard. ForceInstrumentOrTuning_Change is raised before these calls.
            Me.SetInstrument(Instrument.ID)                 'Not the same as calling directly in CtrlFretboard1
            Me.SetInstrumentTuning(Tuning.ID)               'Not the same as calling directly in CtrlFretboard1

            RaiseEvent InstrumentChanged(Me.wSelectedInstrumentID)
            RaiseEvent TuningChanged(Me.wSelectedTuningID)
        End If

        If Msg = MessageClasses.Messages.SaveFretboardToBitmapMODE_Changed Then
            Me.Update_SaveButton()
        End If
    End Sub

    Public ReadOnly Property SelectedInstrumentID() As String
        Get
            Return Me.wSelectedInstrumentID
        End Get
    End Property

    Public ReadOnly Property SelectedTuningID() As String
        Get
            Return Me.wSelectedTuningID
        End Get
    End Property

#Region "Methods"

    ''' <summary>
    ''' Stores the ID, sets the fretboard and updates Midi. It does not change Button2's text, raise
    ''' InstrumentChanged or touch MainModule.DefaultInstrumentID.
    ''' </summary>
    Public Sub SetInstrument(ByVal InstrumentID As String)
        Me.wSelectedInstrumentID = InstrumentID

        CtrlFretboard1.SetInstrument(NotesStuffModule.GetInstrument_ByID(Me.wSelectedInstrumentID, False))

        Me.UpdateMidiObj()
    End Sub

    ''' <summary>
    ''' Only stores the ID and updates Midi. Button1's text and the events are left unchanged.
    ''' </summary>
    Public Sub SetInstrumentTuning(ByVal TuningID As String)
        Me.wSelectedTuningID = TuningID
        Me.UpdateMidiObj()
    End Sub

#End Region


    Private Sub ctrlAutomatedFretboard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Without global mode, or with no instruments loaded, the IDs stay Nothing until
        ' SetInstrument and SetInstrumentTuning are called.
        If GlobalInstrumentAndTuning = True AndAlso NotesStuffModule.InstrumentsCollection.Count <> 0 Then
            Me.SelectDefaultInstrument()

            Me.UpdateMidiObj()
        End If

        'If DPI calibration was done, let's do our own calibration
        'We check other times to check if the value change during runtime
        If MainModule.DPI IsNot Nothing AndAlso Not MainModule.DPI.GetDpiX = 96 Then
            Button1.Width = MainModule.DPI.ScaleX(Button1.Width)
            Button1.Height = MainModule.DPI.ScaleY(Button1.Height)

            Button2.Width = MainModule.DPI.ScaleX(Button2.Width)
            Button2.Height = MainModule.DPI.ScaleY(Button2.Height)

            CtrlFretboard1.Top = MainModule.DPI.ScaleY(CtrlFretboard1.Top)
        End If

        Me.Update_SaveButton()
    End Sub

    Private Sub ctrlAutomatedFretboard_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If wGradientBackground AndAlso CtrlFretboard1.Top <> 0 Then
            ' The gradient runs from the control colour at the top to white where the fretboard
            ' begins.
            Dim brush As New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, CtrlFretboard1.Top), SystemColors.Control, Color.White)
            e.Graphics.FillRectangle(brush, 0, 0, Me.ClientRectangle.Width, CtrlFretboard1.Top)
        End If
    End Sub

    Private Sub ctrlAutomatedFretboard_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Buttons are right-aligned and laid out from right to left, with a gap of DPI.ScaleX(4).
        ' For example, if ScaleX(4) returns 4, a 499-wide control puts Button1 at 399 and Button2
        ' at 399 - (117 + 4) = 278.
        Button1.Left = Me.Width - Button1.Width
        Button2.Left = Button1.Left - (Button2.Width + DPI.ScaleX(4)) 'ScaleX is a DPI class method
        Button3.Left = Button2.Left - (Button3.Width + DPI.ScaleX(4)) 'ScaleX is a DPI class method

        CtrlFretboard1.Width = Me.Width
        ' The fretboard fills everything below Top. For example, height 244 with Top 24 gives 220.
        CtrlFretboard1.Height = Me.Height - CtrlFretboard1.Top
    End Sub

    ''' <summary>
    ''' Uses the shared default instrument and its LastTuningID. If the default is missing, or its
    ''' tuning is empty or not found for it, GetSafe_InstrumentAndTuning picks both. No Changed
    ''' events are raised, and Midi is not updated here.
    ''' </summary>
    Public Sub SelectDefaultInstrument()
        'Look if there is the default instrument, otherwise take the first one. We do GetInstrument_ById()
        'and not NotesStuffModule.GetSafe_InstrumentAndTuning() because the DefaultInstrumentId is shared between
        'all ctrlAutomatedFretboard so it will get default one for this object. But for the last used tuning,
        'if the previous ctrlAutomatedFretboard changed it without telling us, this method won't give actual tuning.
        'It may desync the two instrument.
        Dim NewTuning As Instrument_Tuning_Class
        Dim NewInst As Instrument_Class = NotesStuffModule.GetInstrument_ByID(MainModule.DefaultInstrumentID, False)
        If NewInst IsNot Nothing Then                                           'Default instrument was found
            wSelectedInstrumentID = MainModule.DefaultInstrumentID
            wSelectedTuningID = NewInst.LastTuningID
            NewTuning = NotesStuffModule.GetInstrumentTuning_ByID(wSelectedTuningID, wSelectedInstrumentID, False, False)

            If wSelectedTuningID = "" OrElse NewTuning Is Nothing Then          'Is tuning not good OR Is the tuning not corresponding to Instrument?

                ' This can replace the instrument as well as the tuning, so both IDs are read
                ' again from the returned objects.
                NotesStuffModule.GetSafe_InstrumentAndTuning(NewInst, NewTuning)
                wSelectedInstrumentID = NewInst.ID
                wSelectedTuningID = NewTuning.ID
            End If
        Else                                                                    'Default instrument was not found
            'Take the first one
            NotesStuffModule.GetSafe_InstrumentAndTuning(NewInst, NewTuning)
            wSelectedInstrumentID = NewInst.ID
            wSelectedTuningID = NewTuning.ID
        End If

        Me.Button2.Text = NewInst.TranslatedName
        Me.Button1.Text = NewTuning.TranslatedName

        CtrlFretboard1.SetInstrument(NotesStuffModule.GetInstrument_ByID(Me.SelectedInstrumentID, False))
    End Sub

    Private Sub UpdateMenuStrip()
        'Fill our menu
        Dim i As Integer
        Dim MenuItem As MenuItem

        'First we add Instruments to the menu. We get a sorted menu
        'First, get all istruments names
        instMenu.MenuItems.Clear()

        ' When the collection is empty this declares an empty array, and no items are added.
        Dim Names(NotesStuffModule.InstrumentsCollection.Count - 1) As StringObjClass
        i = 0
        For Each Inst As Instrument_Class In NotesStuffModule.InstrumentsCollection
            Names(i) = New StringObjClass(Inst.TranslatedName, Inst.ID)
            i += 1
        Next

        'Sort instrument objects by translated name
        Array.Sort(Names)

        'Create menuitem
        For i = 0 To NotesStuffModule.InstrumentsCollection.Count - 1
            MenuItem = New MenuItem(Names(i).Name, AddressOf menuInst_Click)
            MenuItem.Tag = Names(i).Tag

            instMenu.MenuItems.Add(MenuItem)

            ' IDs are compared without regard to case. Index i matches the item just added because
            ' items are added in sorted order.
            If LCase(Names(i).Tag) = LCase(Me.SelectedInstrumentID) Then
                instMenu.MenuItems.Item(i).Checked = True
            End If
        Next i

        'Now we add ONLY tuning that match the current Instrument_ID
        'First, get all Tuning names
        tuningMenu.MenuItems.Clear()

        ' The array is sized for every tuning and then trimmed to the i entries that match. If
        ' none match, ReDim to -1 leaves an empty array, and the loop below adds no items.
        Names = New StringObjClass(NotesStuffModule.TuningCollection.Count - 1) {}
        i = 0
        For Each Tun As Instrument_Tuning_Class In NotesStuffModule.TuningCollection
            If Not LCase(Tun.InstrumentID) = LCase(Me.SelectedInstrumentID) Then Continue For
            Names(i) = New StringObjClass(Tun.TranslatedName, Tun.ID)
            i += 1
        Next
        ReDim Preserve Names(i - 1)

        'Sort tuning object by translated name
        Array.Sort(Names)

        'And at the end add it to our menu
        For i = 0 To Names.GetUpperBound(0)
            MenuItem = New MenuItem(Names(i).Name, AddressOf menuTuning_Click)
            MenuItem.Tag = Names(i).Tag

            tuningMenu.MenuItems.Add(MenuItem)

            If LCase(Names(i).Tag) = LCase(Me.SelectedTuningID) Then
                tuningMenu.MenuItems.Item(i).Checked = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Raises InstrumentChanging before any state changes, so a handler that sets Cancel leaves the
    ''' selection, the default instrument and the Midi object as they were. If the change goes
    ''' ahead, the tuning is switched afterwards by calling menuTuning_Click with a new MenuItem.
    ''' That tuning switch raises its own TuningChanging and can be cancelled on its own.
    ''' </summary>
    Private Sub menuInst_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MenuItem As MenuItem = CType(sender, MenuItem)
        Dim Cancel As Boolean

        RaiseEvent InstrumentChanging(MenuItem.Tag.ToString, Cancel)
        If Cancel Then Exit Sub

        wSelectedInstrumentID = MenuItem.Tag.ToString
        Button2.Text = MenuItem.Text

        If Me.wGlobalInstrumentAndTuning Then
            MainModule.DefaultInstrumentID = Me.wSelectedInstrumentID
        End If

        RaiseEvent InstrumentChanged(Me.wSelectedInstrumentID)
        Me.UpdateMidiObj()

        Dim NewInstrument As Instrument_Class = NotesStuffModule.GetInstrument_ByID(Me.wSelectedInstrumentID, False)
        CtrlFretboard1.SetInstrument(NewInstrument)

        Dim TuningSwitch As Instrument_Tuning_Class = NotesStuffModule.GetInstrumentTuning_ByID(NewInstrument.LastTuningID, NewInstrument.ID, True, False)
        ' The MenuItem is built only to carry the tuning name and ID into menuTuning_Click. It is
        ' never added to tuningMenu.
        MenuItem = New MenuItem(TuningSwitch.TranslatedName)
        MenuItem.Tag = TuningSwitch.ID
        menuTuning_Click(MenuItem, Nothing)
    End Sub

    Private Sub menuTuning_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim menu As MenuItem = CType(sender, MenuItem)
        Dim Cancel As Boolean = False

        RaiseEvent TuningChanging(menu.Tag.ToString, Cancel)
        If Cancel = True Then Exit Sub

        wSelectedTuningID = menu.Tag.ToString
        Button1.Text = menu.Text

        ' In global mode the chosen tuning is saved as the instrument's LastTuningID.
        ' SelectDefaultInstrument and menuInst_Click read it back when that instrument is picked
        ' again.
        If wGlobalInstrumentAndTuning = True Then
            Dim CurTuning As Instrument_Class = NotesStuffModule.GetInstrument_ByID(Me.SelectedInstrumentID, False)
            If CurTuning IsNot Nothing Then
                CurTuning.LastTuningID = Me.wSelectedTuningID
            End If
        End If

        Me.UpdateMidiObj()
        RaiseEvent TuningChanged(menu.Tag.ToString)
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Both menus are rebuilt on every click, so they reflect edits to the collections and the
        ' current selection.
        UpdateMenuStrip()

        instMenu.Show(Button2, New System.Drawing.Point(0, Button2.Height))
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        UpdateMenuStrip()

        tuningMenu.Show(Button1, New System.Drawing.Point(0, Button1.Height))
    End Sub

    Private Sub CtrlFretboard1_FretClicked(ByVal fret As FretInfo_Class) Handles CtrlFretboard1.FretClicked
        RaiseEvent FretClicked(fret)
    End Sub

    Private Sub CtrlFretboard1_ItemClicked(ByVal item As ctrlFretboard_Item_Class) Handles CtrlFretboard1.ItemClicked
        RaiseEvent ItemClicked(item)
    End Sub

    ''' <summary>Return an array (bool = 12 entry) with active added notes</summary>
    Public Sub GetNotesList(ByRef Notes() As Boolean)
        ' Twelve entries, all False, one for each note index. NoteN is used directly as the index,
        ' so it must be 0 to 11. A repeated note just sets the same entry again.
        ReDim Notes(11)

        For Each OBJ As ctrlFretboard_Item_Class In CtrlFretboard1.ItemList
            Notes(OBJ.FretObj.NoteN) = True
        Next
    End Sub


    Private Sub UpdateMidiObj()
        'Update the Midi object and the TuningID if requested
        If Me.HandleMidiOBJ Then
            Midi.TuningID = Me.wSelectedTuningID
            ' Also requests the instrument's patch, or the default guitar when it has none.
            Midi.InstrumentID = Me.wSelectedInstrumentID
        End If
    End Sub

    ''' <summary>
    ''' The designer texts are replaced by translated captions, and the designer values serve as the
    ''' fallback defaults.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.

        Button1.Text = MultiLNG_Class.GetCaption("ctrlAutomatedFretboard.Button1.Text", "Standard", "", "", "", "")
        ToolTip1.SetToolTip(Me.Button1, MultiLNG_Class.GetCaption("ctrlAutomatedFretboard.ToolTip1.Me.Button1", "Tuning", "", "", "", ""))
        Button2.Text = MultiLNG_Class.GetCaption("ctrlAutomatedFretboard.Button2.Text", "Guitar (6 String)", "", "", "", "")
        ToolTip1.SetToolTip(Me.Button2, MultiLNG_Class.GetCaption("ctrlAutomatedFretboard.ToolTip1.Me.Button2", "Instrument", "", "", "", ""))
        ToolTip1.SetToolTip(Me.Button3, MultiLNG_Class.GetCaption("ctrlAutomatedFretboard.ToolTip1.Me.Button3", "Save fretboard picture for printing", "", "", "", ""))

        ColorToolStripMenuItem.Text = MultiLNG_Class.GetCaption("ctrlAutomatedFretboard.ColorToolStripMenuItem.Text", "Color background", "", "", "", "")
        WhiteBackgroundToolStripMenuItem.Text = MultiLNG_Class.GetCaption("ctrlAutomatedFretboard.WhiteBackgroundToolStripMenuItem.Text", "White background", "", "", "", "")

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim width As Integer
        Dim Title As String
        Dim height As Integer

        ' Title stays Nothing if no handler sets it. The picture is saved to PictureFilePath
        ' before it is added to the print object, and width and height are passed on from
        ' SaveToBitmap.
        RaiseEvent RequestPrintTitle(Title)
        CtrlFretboard1.SaveToBitmap(MainModule.PrintObj.PictureFilePath, Settings.AppSettings.Global.SaveFretboardToBitmapMode, width, height)

        MainModule.PrintObj.AddPicture(Title, width, height)
    End Sub

    Private Sub Update_SaveButton()
        'Update the save button

        If selviZo.Settings.AppSettings.Global.SaveFretboardToBitmapMode = ctrlFretboard.SaveToBitmap_Options_Enum.Default Then
            ToolTip1.SetToolTip(Me.Button3, MultiLNG_Class.GetCaption("ctrlAutomatedFretboard.ToolTip1.Me.Button3.Color", "Save fretboard picture for printing", "", "", "", ""))
            Button3.Image = My.Resources.print_printer_color
        Else
            ToolTip1.SetToolTip(Me.Button3, MultiLNG_Class.GetCaption("ctrlAutomatedFretboard.ToolTip1.Me.BW", "Save fretboard picture for printing", "", "", "", ""))
            Button3.Image = My.Resources.print_printer_bw
        End If
    End Sub

    Private Sub Button3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button3.MouseUp
        ' Only a right click opens the mode menu. A left click goes to Button3_Click.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            'Update our menu item
            If selviZo.Settings.AppSettings.Global.SaveFretboardToBitmapMode = ctrlFretboard.SaveToBitmap_Options_Enum.Default Then
                ' Item 0 is the colour entry and item 1 the white entry, following the AddRange
                ' order in InitializeComponent.
                CType(Me.ContextMenuStrip1.Items.Item(0), ToolStripMenuItem).Checked = True
                CType(Me.ContextMenuStrip1.Items.Item(1), ToolStripMenuItem).Checked = False
            Else
                CType(Me.ContextMenuStrip1.Items.Item(0), ToolStripMenuItem).Checked = False
                CType(Me.ContextMenuStrip1.Items.Item(1), ToolStripMenuItem).Checked = True
            End If

            ' Show takes coordinates relative to Me, so the mouse position is offset by Button3's
            ' location.
            Me.ContextMenuStrip1.Show(Me, Button3.Left + e.X, Button3.Top + e.Y)
        End If
    End Sub

    Private Sub ColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorToolStripMenuItem.Click
        ' The mode is an application-wide setting. The message lets every handler refresh,
        ' including this control's save button through MsgHandler_MessageReceived.
        selviZo.Settings.AppSettings.Global.SaveFretboardToBitmapMode = ctrlFretboard.SaveToBitmap_Options_Enum.Default
        selviZo.MessageClasses.MsgManager.SendMessage(selviZo.MessageClasses.Messages.SaveFretboardToBitmapMODE_Changed)
    End Sub

    Private Sub WhiteBackgroundToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WhiteBackgroundToolStripMenuItem.Click
        selviZo.Settings.AppSettings.Global.SaveFretboardToBitmapMode = ctrlFretboard.SaveToBitmap_Options_Enum.WhiteBackground
        selviZo.MessageClasses.MsgManager.SendMessage(selviZo.MessageClasses.Messages.SaveFretboardToBitmapMODE_Changed)
    End Sub
End Class
