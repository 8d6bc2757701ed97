Imports System.Reflection
Imports System.Drawing
Imports selviZo.PrivateTypes

''' <summary>
''' The fretboard as the windows that host it use it: what it shows and what a click on it does.
''' </summary>
Public Class FretboardTests

    Private Shared Sub ShowForm(ByVal Frm As Form)
        EnsureStarted()
        If Global_Synth Is Nothing Then InitAudio(0)
        If Global_frmHelp Is Nothing Then Global_frmHelp = New frmHelp
        Frm.Show()
        Application.DoEvents()
    End Sub

    Private Shared Sub Mouse(ByVal Board As ctrlFretboard, ByVal EventName As String, ByVal P As Point, Optional ByVal Button As MouseButtons = MouseButtons.Left)
        GetType(Control).GetMethod(EventName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Board, New Object() {New MouseEventArgs(Button, 1, P.X, P.Y, 0)})
    End Sub

    Private Shared Sub Click(ByVal Board As ctrlFretboard, ByVal P As Point, Optional ByVal Button As MouseButtons = MouseButtons.Left)
        Mouse(Board, "OnMouseDown", P, Button)
        Mouse(Board, "OnMouseUp", P, Button)
    End Sub

    ' Paints the board as the screen does, which places its items where a click finds them.
    Private Shared Function Render(ByVal Board As ctrlFretboard) As Bitmap
        Dim Bmp As New Bitmap(Board.Width, Board.Height)
        Board.DrawToBitmap(Bmp, New Rectangle(0, 0, Board.Width, Board.Height))
        Return Bmp
    End Function

    Private Shared Function Center(ByVal R As Rectangle) As Point
        Return New Point(R.X + R.Width \ 2, R.Y + R.Height \ 2)
    End Function

    ' Runs Action, answering the message box it shows.
    Private Shared Sub Answering(ByVal Answer As DialogResult, ByVal Action As Action)
        Using T As New Timer With {.Interval = 50}
            AddHandler T.Tick, Sub()
                                   Dim Box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F.Modal)
                                   If Box IsNot Nothing Then
                                       T.Stop()
                                       Box.DialogResult = Answer
                                   End If
                               End Sub
            T.Start()
            Action()
        End Using
    End Sub

    ' Starts the program's audio into a fresh WAV file, as the main window starts it.
    Private Shared Function StartAudioIntoWav() As String
        EnsureStarted()
        Dim WavPath As String = IO.Path.GetTempFileName()
        Environment.SetEnvironmentVariable("SELVIZO_AUDIO_OUT", WavPath)
        Global_MidiObj = New Midi_Class
        InitAudio(0)
        Return WavPath
    End Function

    Private Shared Function LoudestSample(ByVal WavPath As String, ByVal FromByte As Long) As Integer
        Dim Data() As Byte = IO.File.ReadAllBytes(WavPath)
        Dim Loudest As Integer = 0
        For I As Integer = CInt(Math.Max(44, FromByte)) To Data.Length - 2 Step 2
            Loudest = Math.Max(Loudest, Math.Abs(CInt(BitConverter.ToInt16(Data, I))))
        Next
        Return Loudest
    End Function

    Private Shared Function NewGuitarBoard() As ctrlFretboard
        EnsureStarted()
        Dim Board As New ctrlFretboard With {.Size = New Size(400, 150)}
        Board.SetInstrument(NotesStuffModule.GetInstrument_ByID("Guitar (6 string)", False))
        Return Board
    End Function

    <Fact>
    Public Sub ChordsWindowShowsCMajorWithTheRootMarkedAndAClickPlaysANote()
        Dim WavPath As String = StartAudioIntoWav()
        Try
            Using Frm As New frmRefChords
                ShowForm(Frm)
                Dim Board As ctrlFretboard = Frm.CtrlAutomatedFretboard1.CtrlFretboard1

                Dim Notes = Board.ItemList.Select(Function(I) I.FretObj.NoteN).Distinct.OrderBy(Function(N) N).ToArray
                Assert.Equal({NotesEnum.C, NotesEnum.E, NotesEnum.G}, Notes)
                Dim Roots = Board.ItemList.Where(Function(I) I.Colors Is ctrlFretboard_Item_Colors.RootItemColor).ToList
                Assert.NotEmpty(Roots)
                Assert.All(Roots, Sub(I) Assert.Equal(NotesEnum.C, I.FretObj.NoteN))

                Dim Played As ctrlFretboard_Item_Class = Nothing
                AddHandler Frm.CtrlAutomatedFretboard1.ItemClicked, Sub(I) Played = I
                Render(Board)
                Dim Root = Roots.First(Function(I) Board.ClientRectangle.Contains(Center(I.Rect)))
                Pump(200)
                Dim Before As Long = New IO.FileInfo(WavPath).Length
                Click(Board, Center(Root.Rect))
                Assert.Same(Root, Played)
                Pump(500)
                Assert.True(LoudestSample(WavPath, Before) > 1000)
                Frm.Close()
            End Using
        Finally
            UnloadAudio()
            Environment.SetEnvironmentVariable("SELVIZO_AUDIO_OUT", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub ScalesWindowAddsAClickedEmptyFretAndRightClickRemovesANote()
        Using Frm As New frmRefScales
            ShowForm(Frm)
            Dim Board As ctrlFretboard = Frm.CtrlAutomatedFretboard1.CtrlFretboard1
            Assert.Equal(7, Board.ItemList.Select(Function(I) I.FretObj.NoteN).Distinct.Count)
            Assert.All(Board.ItemList.Where(Function(I) I.FretObj.NoteN = NotesEnum.C), Sub(I) Assert.Same(ctrlFretboard_Item_Colors.RootItemColor, I.Colors))
            Render(Board)

            ' C major on the B string: C at fret 1, D at fret 3, so fret 2 (C#) between them is empty.
            Dim OnFret1 = Board.ItemList.First(Function(I) I.FretObj.StringN = 2 AndAlso I.FretObj.FretN = 1)
            Dim OnFret3 = Board.ItemList.First(Function(I) I.FretObj.StringN = 2 AndAlso I.FretObj.FretN = 3)
            Answering(DialogResult.Yes, Sub() Click(Board, New Point((Center(OnFret1.Rect).X + Center(OnFret3.Rect).X) \ 2, Center(OnFret1.Rect).Y)))
            Assert.Contains(Board.ItemList, Function(I) I.FretObj.NoteN = NotesEnum.Db AndAlso I.Colors Is ctrlFretboard_Item_Colors.NewItemColor)
            Assert.DoesNotContain(Board.FretObjList, Function(F) F.NoteN = NotesEnum.Db)

            Render(Board)
            Answering(DialogResult.Yes, Sub() Click(Board, Center(OnFret3.Rect), MouseButtons.Right))
            Assert.DoesNotContain(Board.ItemList, Function(I) I.FretObj.NoteN = NotesEnum.D)
            Frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SetupPreviewFollowsTheStringCountAndTheLeftHandedSetting()
        Dim WasLeftHanded As Boolean
        Using Frm As New frmSetup
            ShowForm(Frm)
            WasLeftHanded = Settings.AppSettings.Global.LeftHandedFretboard
            Try
                Dim Board As ctrlFretboard = Frm.CtrlFretboard1
                Frm.TrackBar1.Value = 4
                GetType(TrackBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Frm.TrackBar1, New Object() {EventArgs.Empty})

                ' Strings cross the head: count them down a column of it.
                Dim Bmp As Bitmap = Render(Board)
                Dim StringRuns As Integer = 0
                For Y As Integer = 1 To Bmp.Height - 1
                    If IsStringColor(Bmp.GetPixel(2, Y)) AndAlso Not IsStringColor(Bmp.GetPixel(2, Y - 1)) Then StringRuns += 1
                Next
                Assert.Equal(4, StringRuns)
                Dim Head As Color = Bmp.GetPixel(2, 0)

                Settings.AppSettings.Global.LeftHandedFretboard = True
                MessageClasses.MsgManager.SendMessage(MessageClasses.Messages.FretboardHandMode_Changed)
                Bmp = Render(Board)
                Assert.Equal(Head.ToArgb, Bmp.GetPixel(Bmp.Width - 3, 0).ToArgb)
                Assert.NotEqual(Head.ToArgb, Bmp.GetPixel(2, 0).ToArgb)
            Finally
                Frm.Close()
                Settings.AppSettings.Global.LeftHandedFretboard = WasLeftHanded
                MessageClasses.MsgManager.SendMessage(MessageClasses.Messages.FretboardHandMode_Changed)
            End Try
        End Using
    End Sub

    Private Shared Function IsStringColor(ByVal C As Color) As Boolean
        Return Math.Abs(CInt(C.R) - C.G) < 12 AndAlso Math.Abs(CInt(C.G) - C.B) < 12 AndAlso C.R > 120
    End Function

    <Fact>
    Public Sub PrintPictureIsSavedAsPngInColourAndOnWhite()
        Using Frm As New frmRefChords
            ShowForm(Frm)
            Dim Board As ctrlFretboard = Frm.CtrlAutomatedFretboard1.CtrlFretboard1
            ' The file the print button writes (a path joined with "\").
            Dim FilePath As String = MainModule.PrintObj.PictureFilePath
            For Each Mode As ctrlFretboard.SaveToBitmap_Options_Enum In {ctrlFretboard.SaveToBitmap_Options_Enum.Default, ctrlFretboard.SaveToBitmap_Options_Enum.WhiteBackground}
                Dim W, H As Integer
                Assert.True(Board.SaveToBitmap(FilePath, Mode, W, H))
                Using File As New IO.FileStream(FilePath, IO.FileMode.Open), Png As New Bitmap(File)
                    Assert.Equal(New Size(W, H), Png.Size)
                    ' The whole neck, not just the part in view.
                    Assert.True(W > Board.Width)
                    Dim HeadCorner As Color = Png.GetPixel(1, 1)
                    If Mode = ctrlFretboard.SaveToBitmap_Options_Enum.Default Then
                        Assert.NotEqual(Color.White.ToArgb, HeadCorner.ToArgb)
                    Else
                        Assert.Equal(Color.White.ToArgb, HeadCorner.ToArgb)
                    End If
                End Using
            Next
            IO.File.Delete(FilePath)
            Frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LeftHandedBoardIsHitMirrored()
        Using Board As ctrlFretboard = NewGuitarBoard()
            Board.MakeAllFretsClickable()
            Dim Clicked As FretInfo_Class = Nothing
            AddHandler Board.FretClicked, Sub(F) Clicked = F
            Render(Board)

            Click(Board, New Point(150, 40))
            Dim RightHanded As FretInfo_Class = Clicked
            Assert.True(RightHanded.FretN > 0)

            Board.LeftHanded = True
            Click(Board, New Point(Board.Width - 150, 40))
            Assert.Same(RightHanded, Clicked)
            ' The head with the open strings is on the right.
            Click(Board, New Point(Board.Width - 3, 40))
            Assert.Equal(0, Clicked.FretN)
        End Using
    End Sub

    <Fact>
    Public Sub ClickGoesToTheItemBeforeTheFretAndRightClickOnlyWhenAllowed()
        Using Board As ctrlFretboard = NewGuitarBoard()
            Dim Fret As New FretInfo_Class(3, 2, NotesEnum.A)
            Dim Item As New ctrlFretboard_Item_Class With {.FretObj = Fret, .Clickable = True, .DrawMode = ctrlFretboard_DrawMode_Enum.Circle}
            Board.ItemList.Add(Item)
            Board.FretObjList.Add(Fret)
            Dim Events As New List(Of String)
            AddHandler Board.ItemClicked, Sub(I) Events.Add("item " & Board.ClickInfo.Button.ToString)
            AddHandler Board.FretClicked, Sub(F) Events.Add("fret")
            Render(Board)

            Click(Board, Center(Item.Rect))
            Click(Board, Center(Item.Rect), MouseButtons.Right)
            Board.AllowItemRCLICK = True
            Click(Board, Center(Item.Rect), MouseButtons.Right)
            Item.Clickable = False
            Click(Board, Center(Item.Rect))
            Assert.Equal({"item Left", "item Right", "fret"}, Events.ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub DraggingScrollsTheNeckWithoutClicking()
        Using Board As ctrlFretboard = NewGuitarBoard()
            Board.MakeAllFretsClickable()
            Dim Clicked As FretInfo_Class = Nothing
            AddHandler Board.FretClicked, Sub(F) Clicked = F
            Render(Board)
            Click(Board, New Point(300, 40))
            Dim Before As Integer = Clicked.FretN

            Clicked = Nothing
            Mouse(Board, "OnMouseDown", New Point(300, 40))
            Mouse(Board, "OnMouseMove", New Point(100, 40))
            Mouse(Board, "OnMouseUp", New Point(100, 40))
            Assert.Null(Clicked)

            Click(Board, New Point(300, 40))
            Assert.True(Clicked.FretN > Before)
        End Using
    End Sub

    <Fact>
    Public Sub CenterViewBringsTheShapeIntoView()
        Using Board As ctrlFretboard = NewGuitarBoard()
            Dim Item As New ctrlFretboard_Item_Class With {.FretObj = New FretInfo_Class(1, 17, NotesEnum.A), .Clickable = True}
            Board.ItemList.Add(Item)
            Render(Board)
            Assert.False(Board.ClientRectangle.Contains(Center(Item.Rect)))
            Board.CenterView(True)
            Render(Board)
            Assert.True(Board.ClientRectangle.Contains(Center(Item.Rect)))
        End Using
    End Sub

    <Fact>
    Public Sub UnknownInstrumentShowsAnEmptyBoard()
        EnsureStarted()
        Using Host As New ctrlAutomatedFretboard
            ' After Load, which picks the default instrument.
            Host.CreateControl()
            Host.SetInstrument("No such instrument")
            Dim Board As ctrlFretboard = Host.CtrlFretboard1
            Board.MakeAllFretsClickable()
            Dim Clicked As Boolean = False
            AddHandler Board.FretClicked, Sub(F) Clicked = True
            Render(Board)
            Click(Board, New Point(50, 40))
            Assert.False(Clicked)
        End Using
    End Sub

End Class
