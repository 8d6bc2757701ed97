' Holds the program-wide shared objects and the startup routines that fill them. InitAudio tries
' BASS first, falls back to DirectX MIDI, creates the synth in the matching mode, loads DLS
' instrument files and then wires synth and MIDI output into Global_MidiObj. UnloadAudio releases
' these in reverse. LoadTabFileList rebuilds TabFileList from the configured tab folders.
' InitDefaultObjs seeds the default guitar and bass instruments, their tunings, an eight-string
' fallback tuning and the default fretboard look.
Imports System.IO
Imports System.Runtime.InteropServices
Imports selviZo.PrivateClasses
Imports selviZo.DLS
Imports selviZo.Settings



Module MainModule
    Public Const AppVersionString As String = "1.2.2"


    'Objects visibles en todo el programa
    Public Global_UserName As String
    ''' <summary>
    ''' Stays Nothing until InitAudio runs, so UnloadAudio checks it before use.
    ''' </summary>
    Public Global_Synth As DLS_Synth
    Public Global_DxMidi As New DxMidiApiClass
    Public Global_MidiObj As New Midi_Class


    'Intstrument vars - (Not serialized)
    Public Structure TabFileITEM_Struct
        Public Name As String
        Public FullPath As String
        Public RelativePath As String
        Public OwnerID As Integer
    End Structure
    ''' <summary>
    ''' Cleared and refilled on every LoadTabFileList call.
    ''' </summary>
    Public TabFileList As New List(Of TabFileITEM_Struct)
    Public DefaultInstrumentID As String = "Guitar (6 string)"
    Public DefaultScaleName As String = "Major Scale"
    Public DefaultChordName As String = "Major"


    Public VisualSetupCollection As New Collection
    ''' <summary>
    ''' Assigned only by InitDefaultObjs.
    ''' </summary>
    Public DefaultVisualSetupOBJ As Instrument_VisualSetup_Class
    Public Const DefaultDLSName As String = "GS sound set (16 bit)"

    Public Global_RegVersion As Boolean = False

    Public TestObjs As New TestObjects_Class

    Public Global_MainFrmGOTFOCUS As Boolean
    Public Global_frmMain As frmMain
    Public Global_frmHelp As frmHelp

    Public PrintObj As New PrintClass
    Public DPI As New CDPI_Class

    ''' <summary>
    ''' Can be called before the main form exists, because the splash is disabled only when
    ''' Global_frmMain is set.
    ''' </summary>
    Public Function MsgBox2(ByVal Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing) As MsgBoxResult
        If Global_frmMain IsNot Nothing Then Global_frmMain.disableSplash()
        Return MsgBox(Prompt, Buttons, Title)
    End Function
    ''' <summary>
    ''' Order matters: BASS is initialised first, because its result decides whether DirectX MIDI is
    ''' used and which synth mode is built. Global_MidiObj is wired only after the synth exists.
    ''' </summary>
    Public Sub InitAudio(ByVal wHandle As Integer)
        Dim OldDir As String = util_Class.GetAbsolutePath(My.Settings.DllPath, False)
        ' The Like pattern matches only drive-letter paths, so a UNC path skips ChDrive and relies
        ' on ChDir alone.
        If OldDir Like "[A-Za-z]:*" Then ChDrive(OldDir)
        ChDir(OldDir)
        AppSettings.Audio.BassAvailable = InitBass(wHandle)

        ' DirectX MIDI is used when BASS failed or the user asked for it. UseDxMidi is then forced
        ' True, so the checks below pick the NoSound synth mode.
        If (Not AppSettings.Audio.BassAvailable) Or (AppSettings.Audio.UseDxMidi) Then
            Global_DxMidi.Initialize()
            Global_DxMidi.ActivateDeviceByName(AppSettings.Audio.MidiDevice)
            AppSettings.Audio.UseDxMidi = True
        End If

        If AppSettings.Audio.UseDxMidi Then
            Global_Synth = New DLS_Synth(16, DLS_Synth.SynthMode_ENUM.NoSound)
        Else
            Global_Synth = New DLS_Synth(16, DLS_Synth.SynthMode_ENUM.AutoSeparateStreamPerChannel)
        End If

        Dim fp As String = util_Class.GetAbsolutePath(My.Settings.DefaultDLS, False)
        Dim s2 As String = ""
        ' A missing configured DLS falls back to the gm.dls path under the {sys} drivers folder.
        If IO.File.Exists(fp) = False Then fp = util_Class.GetAbsolutePath("{sys}\drivers\gm.dls", False)
        ' Open_DLSFile returning 0 counts as a failure. Every failed path is collected in s2 so
        ' that one message lists them all.
        If Global_Synth.Open_DLSFile(fp) = 0 Then s2 &= fp & vbCrLf

        For Each v As String In AppSettings.DLS_List
            If Global_Synth.Open_DLSFile(util_Class.GetAbsolutePath(v, False)) = 0 Then s2 &= v & vbCrLf
        Next
        If s2 <> "" Then
            MsgBox2("Error loading instruments file:" & vbCrLf & s2)
        Else
            ' Channel 9's instrument is set only when every DLS file loaded.
            Dim IID As Integer = Global_Synth.GetInstrument_ID_byPatchN(Integer.MinValue, 0, True, "", False)
            Global_Synth.msgSetInstrument(9, IID)
        End If


        Global_MidiObj.DxMidiOBJ = Global_DxMidi
        Global_MidiObj.SynthOBJ = Global_Synth
        If AppSettings.Audio.UseDxMidi Then
            Global_MidiObj.UseDXMidi = True
        Else
            Global_MidiObj.UseDXMidi = False
        End If

        Global_MidiObj.CreateStringChannel()

        ' Keeps a copy of the audio settings as they actually took effect, including any forced
        ' switch to DirectX MIDI.
        AppSettings.NextRun_Audio = util_Class.CloneOBJ(AppSettings.Audio)
    End Sub
    Private Function InitBass(ByVal wHandle As Integer) As Boolean

        ' Audio is refused unless the high word of the DLL's reported version equals 516.
        If BASSMain.HiWord(BASSMain.BASS_GetVersion) <> 516 Then
            MsgBox2("An incorrect version of BASS.DLL was loaded" & vbCrLf & "Version loaded: " & Hex(BASSMain.BASS_GetVersion), MsgBoxStyle.Critical)
            Return False
        End If
        ' Stays -1, which BASS takes as its default device, unless a device name matches below.
        Dim SoundDeviceID As Integer = -1

        'Select device (User settings).
        If AppSettings.Audio.UseBass = False Then AppSettings.Audio.BassDevice = ""
        Dim DevID As Integer
        Dim INF As BASSMain.BASS_DEVICEINFO
        Dim DevName As String

        ' Enumeration starts at device 1 and stops when BASS_GetDeviceInfo returns 0. Names are
        ' compared case-insensitively, and a later match overwrites an earlier one.
        DevID = 1
        While (BASSMain.BASS_GetDeviceInfo(DevID, INF) <> 0)
            DevName = Marshal.PtrToStringAnsi(INF.name)
            If LCase(DevName) = LCase(AppSettings.Audio.BassDevice) Then SoundDeviceID = DevID
            DevID += 1
        End While

        ' Opens the chosen device at 44100 Hz. Failure makes InitAudio fall back to DirectX MIDI.
        If BASSMain.BASS_Init(SoundDeviceID, 44100, 0, wHandle, 0) = 0 Then               ' Inicializamos.
            Return False
        End If

        Return True

    End Function
    Public Sub UnloadAudio()
        If Global_Synth IsNot Nothing Then Global_Synth.StopSynth()
        If Global_DxMidi IsNot Nothing Then Global_DxMidi.Free()
        ' Called unconditionally, even if BASS_Init never succeeded.
        BASSMain.BASS_Free()
    End Sub
    Public Sub LoadTabFileList()
        Dim FILE_FILTER() As String = New String() {"*.tab" _
                                                   , "*.txt"}
        Dim FOBJ As New Util_GetFilesClass

        ' Running counter across all folders, so each added file gets a distinct OwnerID starting
        ' at 1, not one ID per folder.
        Dim cnt As Integer = 1
        TabFileList.Clear()
        For Each fld As String In AppSettings.TabFileFoldersCOL
            Dim fOwnerLen As Integer = Len(fld)
            ' FOBJ is reused across folders, so its results are cleared first. A missing folder
            ' leaves the list empty.
            FOBJ.FilesResult.Clear()
            If My.Computer.FileSystem.DirectoryExists(fld) Then FOBJ.GetFiles(fld, FILE_FILTER)

            For Each tabFile As String In FOBJ.FilesResult
                Try
                    Dim DirPath As String

                    Dim nITEMSTRUCT As New TabFileITEM_Struct
                    nITEMSTRUCT.Name = Path.GetFileNameWithoutExtension(tabFile)
                    nITEMSTRUCT.FullPath = tabFile
                    DirPath = System.IO.Path.GetDirectoryName(nITEMSTRUCT.FullPath)
                    ' Drops the root folder plus its separator. Example: root C:\Tabs (7 chars)
                    ' and directory C:\Tabs\Rock (12 chars) give 12-7-1=4, which is "Rock". A file
                    ' directly in the root gives -1, clamped to 0, which is "".
                    nITEMSTRUCT.RelativePath = Right(DirPath, Math.Max(Len(DirPath) - fOwnerLen - 1, 0))
                    nITEMSTRUCT.OwnerID = cnt
                    TabFileList.Add(nITEMSTRUCT)
                    cnt += 1
                Catch ex As Exception
                End Try
            Next
        Next
    End Sub
    ''' <summary>
    ''' Splits on spaces and tabs, collapsing runs of them. For example, "  a&lt;tab&gt;bc d" yields
    ''' {"a","bc","d"}, and an empty or blank string yields an empty array.
    ''' </summary>
    Public Function String_GetWords(ByVal wString As String) As String()
        Dim c As String, currW As String = ""
        Dim WordList As New List(Of String)

        currW = ""
        For cno As Integer = 1 To wString.Length
            ' Mid is 1-based, matching the loop from 1 to Length.
            c = Mid(wString, cno, 1)
            If c = " " Or c = vbTab Then
                If currW <> "" Then
                    WordList.Add(currW)
                    currW = ""
                End If
            Else
                currW &= c
            End If
        Next
        If currW <> "" Then WordList.Add(currW)

        Return WordList.ToArray

    End Function
    Public Sub InitDefaultObjs()

        ' Intervals, scales and chords are loaded before the instruments and tunings below are
        ' built.
        ctrlFretboard_Item_Colors.Initialize()
        LoadDefault_Intervals()
        LoadDefault_Scales()
        LoadDefault_Chords()
        Load_CommonChords()

        Dim nInstrument As New Instrument_Class(True)
        nInstrument.FirstFretSize = 80
        nInstrument.FirstStringHeight = 2
        nInstrument.TotalFretsN = 22
        nInstrument.TotalStringsN = 6
        nInstrument.LastTuningID = "Standard"
        nInstrument.ID = "Guitar (6 string)"

        Dim NewTuning As New Instrument_Tuning_Class(True)
        NewTuning.AddNote = 0
        NewTuning.ID = "Standard"
        NewTuning.InstrumentID = "Guitar (6 string)"
        ' ReDim(6) creates indexes 0 to 6. Only 1 to 6 are filled, with string 1 highest (64) down
        ' to string 6 (40).
        ReDim NewTuning.StringTuning(6)
        NewTuning.StringTuning(1) = 64
        NewTuning.StringTuning(2) = 59
        NewTuning.StringTuning(3) = 55
        NewTuning.StringTuning(4) = 50
        NewTuning.StringTuning(5) = 45
        NewTuning.StringTuning(6) = 40

        InstrumentsCollection.Add(nInstrument)
        TuningCollection.Add(NewTuning)

        'BS-----------------------
        Dim NewTuning3 As New Instrument_Tuning_Class()
        NewTuning3.AddNote = 0
        NewTuning3.ID = "Drop D (D A D G B E)"
        NewTuning3.InstrumentID = "Guitar (6 string)"
        ReDim NewTuning3.StringTuning(6)
        NewTuning3.StringTuning(1) = 64
        NewTuning3.StringTuning(2) = 59
        NewTuning3.StringTuning(3) = 55
        NewTuning3.StringTuning(4) = 50
        NewTuning3.StringTuning(5) = 45

        ' Only string 6 differs from Standard, lowered by two from 40 to 38.
        NewTuning3.StringTuning(6) = 38

        ' No instrument is added here; Drop D attaches to the guitar through its InstrumentID.
        TuningCollection.Add(NewTuning3)

        Dim nInstrument2 As New Instrument_Class()
        nInstrument2.FirstFretSize = 100
        nInstrument2.FirstStringHeight = 3
        nInstrument2.TotalFretsN = 22
        nInstrument2.TotalStringsN = 4
        nInstrument2.LastTuningID = "Standard"
        nInstrument2.ID = "Bass Guitar (4 string)"

        Dim NewTuning2 As New Instrument_Tuning_Class()
        NewTuning2.AddNote = 0
        NewTuning2.ID = "Standard"
        NewTuning2.InstrumentID = "Bass Guitar (4 string)"
        ReDim NewTuning2.StringTuning(4)
        NewTuning2.StringTuning(1) = 43 'G
        NewTuning2.StringTuning(2) = 38 'D
        NewTuning2.StringTuning(3) = 33 'A
        NewTuning2.StringTuning(4) = 28 'E

        InstrumentsCollection.Add(nInstrument2)
        TuningCollection.Add(NewTuning2)

        ' Fallback tuning with no InstrumentID. It extends the six guitar values with strings 7
        ' (35) and 8 (31).
        Global_SafeTuning = New Instrument_Tuning_Class
        Global_SafeTuning.ID = "Standard"
        Global_SafeTuning.InstrumentID = ""
        ReDim Global_SafeTuning.StringTuning(8)
        Global_SafeTuning.StringTuning(1) = 64
        Global_SafeTuning.StringTuning(2) = 59
        Global_SafeTuning.StringTuning(3) = 55
        Global_SafeTuning.StringTuning(4) = 50
        Global_SafeTuning.StringTuning(5) = 45
        Global_SafeTuning.StringTuning(6) = 40
        Global_SafeTuning.StringTuning(7) = 35
        Global_SafeTuning.StringTuning(8) = 31

        Dim nObj As New Instrument_VisualSetup_Class
        nObj.ID = "Default"
        nObj.BackgroundColor1 = Color.SaddleBrown
        nObj.BackgroundColor2 = Color.Tan
        nObj.HeadBackgroundColor1 = Color.BurlyWood
        nObj.HeadBackgroundColor2 = Color.Bisque
        nObj.DefaultStringColor = Color.Silver
        nObj.MarkBorder = Color.Gray
        nObj.MarkBackground = Color.LightGray
        ' Indexes 0 to 24 cover a 24th fret. Frets 12 and 24 get double marks, the other listed
        ' frets single marks, and the rest keep the enum's default value.
        ReDim nObj.Marks(24)
        nObj.Marks(3) = FretboardMarks_Enum.SingleMark
        nObj.Marks(5) = FretboardMarks_Enum.SingleMark
        nObj.Marks(7) = FretboardMarks_Enum.SingleMark
        nObj.Marks(9) = FretboardMarks_Enum.SingleMark
        nObj.Marks(12) = FretboardMarks_Enum.DoubleMark
        nObj.Marks(15) = FretboardMarks_Enum.SingleMark
        nObj.Marks(17) = FretboardMarks_Enum.SingleMark
        nObj.Marks(19) = FretboardMarks_Enum.SingleMark
        nObj.Marks(21) = FretboardMarks_Enum.SingleMark
        nObj.Marks(24) = FretboardMarks_Enum.DoubleMark
        DefaultVisualSetupOBJ = nObj

    End Sub

End Module
