' Wraps the native dxmidi.dll so the program can pick a MIDI output device and send it notes,
' program changes and controller messages on 16 channels. Callers run Initialize first: it loads
' the DLL once per process, reads the device list into OutputDeviceInfo and fills the instrument
' and drum-kit tables. Activating a device by index or by name then passes that device's 16-byte
' GUID to the DLL and resets every channel's volume. Note, patch, pan and volume calls go straight
' to the DLL. Per-key note counters and remembered channel volumes are kept here, so NoteOff and
' MasterVolume depend on what was sent before them. Free releases the DLL and clears the shared
' loaded flag.
Imports System.Runtime.InteropServices

Public Class DxMidiApiClass
    ''' <summary>
    ''' Channels are zero-based, 0 to 15, and size ChannelVolume and ActiveNotes; SetChannelPatch
    ''' treats channel 9 as the percussion channel.
    ''' </summary>
    Const MAX_CHANNELS = 16

    Private Declare Sub dllInit Lib "dxmidi.dll" Alias "_Z4Initv@0" ()
    Private Declare Sub dllFree Lib "dxmidi.dll" Alias "_Z4Freev@0" ()
    Private Declare Function dllGetDeviceInfo Lib "dxmidi.dll" Alias "_Z13GetDeviceInfoP17deviceInfo_Struct@4" (ByVal ArrayAddress As Integer) As Integer
    Private Declare Function dllActivateDevice Lib "dxmidi.dll" Alias "_Z14ActivateDevicePi@4" (ByVal GUIDAddress As Integer) As Integer
    Private Declare Sub dllmsgNoteOn Lib "dxmidi.dll" Alias "_Z9msgNoteOniii@12" (ByVal channelN As Integer, ByVal noteN As Integer, ByVal Velocity As Integer)
    Private Declare Sub dllmsgSetPatch Lib "dxmidi.dll" Alias "_Z11msgSetPatchiiii@16" (ByVal channelN As Integer, ByVal InstN As Integer, ByVal BankMSB As Integer, ByVal BankLSB As Integer)
    Private Declare Sub dllmsgChannelCustom Lib "dxmidi.dll" Alias "_Z16msgChannelCustomiiii@16" (ByVal channelN As Integer, ByVal StatusByte As Integer, ByVal Byte1 As Integer, ByVal Byte2 As Integer)
    Private Declare Function dlluseStandardGMSet Lib "dxmidi.dll" Alias "_Z16useStandardGMSetv@0" () As Integer

    ''' <summary>
    ''' Filled by LoadDeviceList with numDev + 1 entries; the last entry is never filled, so its
    ''' GUID stays Nothing and ActivateDevice rejects it.
    ''' </summary>
    Public OutputDeviceInfo() As OutputDeviceInfo_Struct
    ''' <summary>
    ''' Entries 0 to 127 are the standard set, 128 to 225 the enhanced set; 226 to 255 keep an empty
    ''' name and Byte1 = -1.
    ''' </summary>
    Private Midi_Patchlist(255) As Midi_PatchList_Struct
    ''' <summary>
    ''' Entries 0 to 7 are drum kits; 8 to 16 keep Byte1 = -1.
    ''' </summary>
    Private Midi_DrumsPatchlist(16) As Midi_PatchList_Struct

    'The "UseActiveNotes_Counter" might be set to false, especially for windows95 compatibility with real drum channels
    Public UseActiveNotes_Counter As Boolean = True
    ''' <summary>
    ''' Percentage applied on top of each channel's stored volume; Initialize sets it to 100.
    ''' </summary>
    Private wMasterVolume As Integer
    ''' <summary>
    ''' Last volume given to each channel before master scaling, kept so the MasterVolume setter can
    ''' re-send it.
    ''' </summary>
    Private ChannelVolume(MAX_CHANNELS - 1) As Integer
    ''' <summary>
    ''' Per channel and key (0 to 127), the number of NoteOn calls not yet matched by NoteOff.
    ''' </summary>
    Private ActiveNotes(MAX_CHANNELS - 1, 127) As Integer

    ''' <summary>
    ''' -1 means no device is active; otherwise an index into OutputDeviceInfo.
    ''' </summary>
    Private CurActivatedDevice As Integer = -1
    ''' <summary>
    ''' Shared, so every instance sees one flag, and the DLL's Init is called at most once until
    ''' Free.
    ''' </summary>
    Private Shared dllInitialized As Boolean
    Private Initialized As Boolean

    ''' <summary>
    ''' One output device from the DLL: its position in the list, its name decoded from UTF-16 and
    ''' its 16 GUID bytes used for activation.
    ''' </summary>
    Public Structure OutputDeviceInfo_Struct
        Dim Index As Integer
        Dim Description As String
        Dim GUID() As Byte
    End Structure

    ''' <summary>
    ''' Byte1 is the program number, Byte2 the bank MSB and Byte3 the bank LSB, in the order
    ''' SetChannelPatch passes them; Byte3 is never set here, so it stays 0.
    ''' </summary>
    Public Structure Midi_PatchList_Struct
        Dim PatchName As String
        Dim Byte1 As Integer
        Dim Byte2 As Byte
        Dim Byte3 As Integer
    End Structure

    ''' <summary>
    ''' Setting the value does not change ChannelVolume; it re-sends every channel's stored volume
    ''' so the new percentage takes effect at once.
    ''' </summary>
    Public Property MasterVolume() As Integer
        Get
            Return wMasterVolume
        End Get
        Set(ByVal Value As Integer)
            wMasterVolume = Value
            Dim acounter As Integer
            ' With stored volume 127 and a new master of 50, each channel is sent CInt(127 * 0.5)
            ' = 64.
            For acounter = 0 To 15
                SetChannelVolume(acounter, ChannelVolume(acounter))
            Next
        End Set
    End Property
    ''' <summary>
    ''' -1 until a device is activated, and again after a failed activation.
    ''' </summary>
    Public ReadOnly Property ActivatedDevice() As Integer
        Get
            ActivatedDevice = CurActivatedDevice
        End Get
    End Property


    ''' <summary>
    ''' Shared, so one call serves all instances; a second call does nothing until Free resets the
    ''' flag.
    ''' </summary>
    Public Shared Sub InitDLL()
        If Not dllInitialized Then
            Call dllInit()
            dllInitialized = True
        End If
    End Sub


    ''' <summary>
    ''' Runs only once per instance until Free; the master volume starts at 100 percent so
    ''' ActivateDevice later gives each channel 127.
    ''' </summary>
    Public Sub Initialize()
        If Not Initialized Then
            wMasterVolume = 100

            ' The DLL is initialized before its device list is read, and the device list before
            ' the patch tables.
            Call InitDLL()
            Call LoadDeviceList()
            Call LoadPatchList()
            Initialized = True
        End If
    End Sub

    ''' <summary>
    ''' Clears the shared DLL flag, which affects every instance, and this instance's flag so
    ''' Initialize will run again.
    ''' </summary>
    Public Sub Free()
        If dllInitialized Then
            Call dllFree()
            dllInitialized = False
        End If
        Initialized = False
    End Sub


    ''' <summary>
    ''' Matches names ignoring case and surrounding spaces, and returns the result of the first
    ''' match's activation.
    ''' </summary>
    Public Function ActivateDeviceByName(DeviceName As String) As Boolean
        Dim wMicrosoftSynthIndex As Integer

        ' Reads the device list held by Global_DxMidi, not this instance's own list.
        For Each d As OutputDeviceInfo_Struct In Global_DxMidi.OutputDeviceInfo
            If d.Description <> "" AndAlso LCase$(Trim(DeviceName)) = LCase(Trim(d.Description)) Then
                Return ActivateDevice(d.Index)
            End If
            ' Remembers the last device named "microsoft synthesizer" as the fallback.
            If LCase$(d.Description) = "microsoft synthesizer" Then
                wMicrosoftSynthIndex = d.Index
            End If
        Next d
        ' Reached when no name matched; if the fallback name was never seen the index is still 0,
        ' so the first device is tried.
        Return ActivateDevice(wMicrosoftSynthIndex)
    End Function


    ''' <summary>
    ''' Returns False for an index outside the array or an entry with no GUID, and also when the DLL
    ''' returns 0.
    ''' </summary>
    Public Function ActivateDevice(deviceI As Integer) As Boolean
        ' Rejects the unfilled last entry of OutputDeviceInfo, since its GUID is Nothing.
        If (deviceI < OutputDeviceInfo.GetLowerBound(0)) OrElse (deviceI > OutputDeviceInfo.GetUpperBound(0)) OrElse OutputDeviceInfo(deviceI).GUID Is Nothing Then
            Return False
        End If

        ' The block is freed in Finally, so it is released even if the DLL call throws.
        Dim GUIDAddress As System.IntPtr = Marshal.AllocHGlobal(100)
        Dim activateResult As Integer
        Try
            ' Only the 16 GUID bytes are copied into the 100-byte block.
            Marshal.Copy(OutputDeviceInfo(deviceI).GUID, 0, GUIDAddress, 16)
            ' The DLL receives the unmanaged address as a 32-bit integer.
            activateResult = dllActivateDevice(GUIDAddress.ToInt32)
        Finally
            Marshal.FreeHGlobal(GUIDAddress)
        End Try

        ' A zero result is failure: any earlier active device is dropped and CurActivatedDevice
        ' becomes -1.
        If activateResult = 0 Then
            CurActivatedDevice = -1
            Return False
        Else
            Dim ChanN As Integer

            For ChanN = 0 To MAX_CHANNELS - 1
                ' Scales the 0 to 100 master value to the 0 to 127 MIDI range for storage. With
                ' master 100 the stored value is 127 and 127 is sent; with master 50 the stored
                ' value is CInt(63.5) = 64 and CInt(64 * 0.5) = 32 is sent, so the master is
                ' applied twice.
                SetChannelVolume(ChanN, CInt(wMasterVolume * 1.27))
            Next
            CurActivatedDevice = deviceI
            Return True
        End If
    End Function


    ''' <summary>
    ''' The DLL writes fixed 216-byte records into a 10000-byte block: 16 GUID bytes, then 200 bytes
    ''' of zero-terminated UTF-16 text. The block is copied to a managed array and freed before
    ''' decoding.
    ''' </summary>
    Private Sub LoadDeviceList()
        Dim MemoryAddress As System.IntPtr = Marshal.AllocHGlobal(10000)
        Dim arrBytes(10000) As Byte

        Dim numDev As Integer
        ' The DLL writes the records at the given address and returns how many it wrote.
        numDev = dllGetDeviceInfo(MemoryAddress.ToInt32)            'Returns the # of devices
        ' Upper bound numDev gives numDev + 1 entries; the loop below fills only 0 to numDev - 1.
        ReDim OutputDeviceInfo(numDev)

        Marshal.Copy(MemoryAddress, arrBytes, 0, 10000)
        Marshal.FreeHGlobal(MemoryAddress)

        Dim CurAddress As Integer
        Dim charCurCnt As Integer
        Dim CurDescription As String
        Dim charValue As Integer

        Dim numCnt As Integer
        Dim numCnt2 As Integer

        For numCnt2 = 0 To numDev - 1
            ReDim OutputDeviceInfo(numCnt2).GUID(15)
            ' Record n starts at n * 216; device 2 starts at 432 and its name at 448.
            CurAddress = numCnt2 * 216
            For numCnt = 0 To 15
                OutputDeviceInfo(numCnt2).GUID(numCnt) = arrBytes(CurAddress + numCnt)
            Next
            ' Skips past the GUID to the 200-byte name field.
            CurAddress = CurAddress + 16
            CurDescription = ""

            ' Reads at most 100 two-byte characters, so a name never runs into the next record.
            For charCurCnt = 0 To 198 Step 2
                ' Little-endian UTF-16: low byte plus high byte times 256; the bytes 0x41, 0x00
                ' give 65, "A".
                charValue = arrBytes(CurAddress + charCurCnt) + arrBytes(CurAddress + charCurCnt + 1) * 256
                ' A zero character ends the name early.
                If charValue = 0 Then Exit For
                CurDescription = CurDescription & ChrW(charValue)
            Next charCurCnt

            ' Index equals the array position, which ActivateDeviceByName passes back to
            ' ActivateDevice.
            OutputDeviceInfo(numCnt2).Index = numCnt2
            OutputDeviceInfo(numCnt2).Description = CurDescription
        Next numCnt2
    End Sub


    ''' <summary>
    ''' Each call raises the key's counter, so repeated NoteOn calls for one key stack up.
    ''' </summary>
    Public Sub NoteOn(Channel As Integer, MidiNoteN As Integer, Velocity As Integer)
        Call dllmsgNoteOn(Channel, MidiNoteN, Velocity)
        ' Channel must be 0 to 15 and the note 0 to 127, or indexing the counter array throws
        ' after the message has already been sent.
        ActiveNotes(Channel, MidiNoteN) += 1
    End Sub


    ''' <summary>
    ''' A note-on with velocity 0 stops the note, per the MIDI standard; the velocity argument is
    ''' not sent.
    ''' </summary>
    Public Sub NoteOff(Channel As Integer, MidiNoteN As Integer, Velocity As Integer)
        ActiveNotes(Channel, MidiNoteN) -= 1

        ' With counting on, a key struck twice stops only when both are released: the first
        ' NoteOff takes the count from 2 to 1 and sends nothing, the second takes it to 0 and
        ' sends.
        If UseActiveNotes_Counter Then
            ' Uses <= so a NoteOff with no matching NoteOn, which drives the count negative, still
            ' stops the note.
            If ActiveNotes(Channel, MidiNoteN) <= 0 Then
                Call dllmsgNoteOn(Channel, MidiNoteN, 0)
            End If
        Else
            Call dllmsgNoteOn(Channel, MidiNoteN, 0)
        End If
    End Sub


    ''' <summary>
    ''' PatchN indexes the drum table on channel 9 and the instrument table on every other channel;
    ''' an out-of-range index throws.
    ''' </summary>
    Public Sub SetChannelPatch(Channel As Integer, PatchN As Integer)
        ' Channel 9 zero-based is MIDI channel 10, the General MIDI percussion channel. Drum kit 1
        ' "Room" sends program 8, bank 0, 0.
        If Channel = 9 Then
            Call dllmsgSetPatch(9, Midi_DrumsPatchlist(PatchN).Byte1, Midi_DrumsPatchlist(PatchN).Byte2, Midi_DrumsPatchlist(PatchN).Byte3)
        Else
            ' Instrument 128 "12-str.Gt" sends program 25, bank MSB 8, bank LSB 0.
            Call dllmsgSetPatch(Channel, Midi_Patchlist(PatchN).Byte1, Midi_Patchlist(PatchN).Byte2, Midi_Patchlist(PatchN).Byte3)
        End If
    End Sub


    ''' <summary>
    ''' Sends controller 120, All Sound Off, on one channel, then clears the note counters of all 16
    ''' channels.
    ''' </summary>
    Public Sub MuteChannel(Channel As Integer)
        ' &HB0 is the control-change status; the DLL gets the channel separately.
        Call dllmsgChannelCustom(Channel, &HB0, 120, 0)
        ' The counters are rebuilt at full size, so later NoteOn and NoteOff calls keep working.
        ActiveNotes = Nothing
        ReDim ActiveNotes(MAX_CHANNELS - 1, 127)             '-> Reset the ActiveNotes counter
    End Sub

    ''' <summary>
    ''' Stores the unscaled volume, then sends controller 7, channel volume, scaled by the master
    ''' percentage; 100 at master 80 sends CInt(100 * 0.8) = 80.
    ''' </summary>
    Public Sub SetChannelVolume(Channel As Integer, Volume As Integer)
        ChannelVolume(Channel) = Volume
        Call dllmsgChannelCustom(Channel, &HB0, 7, CInt(Volume * (wMasterVolume / 100)))
    End Sub

    ''' <summary>
    ''' Controller 10 is pan; the value goes to the DLL as given, unscaled and unstored.
    ''' </summary>
    Public Sub SetChannelPan(Channel As Integer, Pan As Integer)
        Call dllmsgChannelCustom(Channel, &HB0, 10, Pan)
    End Sub

    ''' <summary>
    ''' Returns the name stored at PatchN in the drum or instrument table; an unfilled slot gives an
    ''' empty name.
    ''' </summary>
    Public Function GetPatchCaption(isPercussionChannel As Boolean, PatchN As Integer) As String
        Try
            If isPercussionChannel Then
                GetPatchCaption = Midi_DrumsPatchlist(PatchN).PatchName
            Else
                GetPatchCaption = Midi_Patchlist(PatchN).PatchName
            End If
        Catch ex As Exception
            ' Reached when PatchN is outside the array bounds, for example 300 for instruments or
            ' 20 for drums.
            GetPatchCaption = "Invalid patchN"
        End Try
    End Function

    ''' <summary>
    ''' Replaces instArray with copies of the entries the active set offers.
    ''' </summary>
    Public Sub GetInstrumentList(isPercussionChannel As Boolean, ByRef instArray() As Midi_PatchList_Struct)
        Dim ListMaxN As Integer, maxN As Integer

        ' The DLL's answer decides the list length: 0 means the enhanced set with instruments 0 to
        ' 225 and drum kits 0 to 7, anything else the standard set with 0 to 127 and kit 0 only.
        If dlluseStandardGMSet() = 0 Then
            'Using EnhancedGMSet
            ListMaxN = 225
            maxN = 7
        Else
            'Using StandardGMset
            ListMaxN = 127
            maxN = 0
        End If

        ' ReDim sizes the array to upper bound ListMaxN, so 226 or 128 entries, all copied from
        ' the front of the table.
        If isPercussionChannel = False Then
            ReDim instArray(ListMaxN)
            For q As Integer = 0 To ListMaxN
                instArray(q) = Midi_Patchlist(q)
            Next q
        Else
            ReDim instArray(maxN)
            For q As Integer = 0 To maxN
                instArray(q) = Midi_DrumsPatchlist(q)
            Next q
        End If
    End Sub

    ''' <summary>
    ''' Returns program and bank MSB only, not Byte3.
    ''' </summary>
    Public Sub util_GetPatchBytes(PatchN As Integer, isPercussion As Boolean, ByRef byte1 As Integer, ByRef byte2 As Integer)
        ' On an out-of-range PatchN the failing line is skipped and byte1 and byte2 keep the
        ' values the caller passed in.
        On Error Resume Next
        If isPercussion Then
            byte1 = Midi_DrumsPatchlist(PatchN).Byte1
            byte2 = Midi_DrumsPatchlist(PatchN).Byte2
        Else
            byte1 = Midi_Patchlist(PatchN).Byte1
            byte2 = Midi_Patchlist(PatchN).Byte2
        End If
    End Sub


    ''' <summary>
    ''' Fills both tables every time Initialize runs; names come first, then the numbers, because
    ''' the loops below write only the number fields.
    ''' </summary>
    Private Sub LoadPatchList()
        Dim n1 As Integer
        Midi_Patchlist(0).PatchName = "Acoustic Grand Piano"
        Midi_Patchlist(1).PatchName = "Bright Acoustic Piano"
        Midi_Patchlist(2).PatchName = "Electric Grand Piano"
        Midi_Patchlist(3).PatchName = "Honky -tonk Piano"
        Midi_Patchlist(4).PatchName = "Rhodes Piano"
        Midi_Patchlist(5).PatchName = "Chorus Piano"
        Midi_Patchlist(6).PatchName = "Harpsi -chord"
        Midi_Patchlist(7).PatchName = "Clavinet"
        Midi_Patchlist(8).PatchName = "Celesta"
        Midi_Patchlist(9).PatchName = "Glocken -spiel"
        Midi_Patchlist(10).PatchName = "Music Box"
        Midi_Patchlist(11).PatchName = "Vibra -phone"
        Midi_Patchlist(12).PatchName = "Marimba"
        Midi_Patchlist(13).PatchName = "Xylo -phone"
        Midi_Patchlist(14).PatchName = "Tubular Bells"
        Midi_Patchlist(15).PatchName = "Dulcimer"
        Midi_Patchlist(16).PatchName = "Hammond Organ"
        Midi_Patchlist(17).PatchName = "Percuss. Organ"
        Midi_Patchlist(18).PatchName = "Rock Organ"
        Midi_Patchlist(19).PatchName = "Church Organ"
        Midi_Patchlist(20).PatchName = "Reed Organ"
        Midi_Patchlist(21).PatchName = "Accordion"
        Midi_Patchlist(22).PatchName = "Harmonica"
        Midi_Patchlist(23).PatchName = "Tango Accordion"
        Midi_Patchlist(24).PatchName = "Acoustic Guitar (nylon)"
        Midi_Patchlist(25).PatchName = "Acoustic Guitar (steel)"
        Midi_Patchlist(26).PatchName = "Electric Guitar (jazz)"
        Midi_Patchlist(27).PatchName = "Electric Guitar (clean)"
        Midi_Patchlist(28).PatchName = "Electric Guitar (muted)"
        Midi_Patchlist(29).PatchName = "Overdriven Guitar"
        Midi_Patchlist(30).PatchName = "Distortion Guitar"
        Midi_Patchlist(31).PatchName = "Guitar Harmonics"
        Midi_Patchlist(32).PatchName = "Acoustic Bass"
        Midi_Patchlist(33).PatchName = "Electric Bass (finger)"
        Midi_Patchlist(34).PatchName = "Electric Bass (pick)"
        Midi_Patchlist(35).PatchName = "Fretless Bass"
        Midi_Patchlist(36).PatchName = "Slap Bass 1"
        Midi_Patchlist(37).PatchName = "Slap Bass 2"
        Midi_Patchlist(38).PatchName = "Synth Bass 1"
        Midi_Patchlist(39).PatchName = "Synth Bass 2"
        Midi_Patchlist(40).PatchName = "Violin"
        Midi_Patchlist(41).PatchName = "Viola"
        Midi_Patchlist(42).PatchName = "Cello"
        Midi_Patchlist(43).PatchName = "Contra Bass"
        Midi_Patchlist(44).PatchName = "Tremolo Strings"
        Midi_Patchlist(45).PatchName = "Pizzicato Strings"
        Midi_Patchlist(46).PatchName = "Orchestral Harp"
        Midi_Patchlist(47).PatchName = "Timpani"
        Midi_Patchlist(48).PatchName = "String Ensemble 1"
        Midi_Patchlist(49).PatchName = "String Ensemble 2"
        Midi_Patchlist(50).PatchName = "Synth Strings 1"
        Midi_Patchlist(51).PatchName = "Synth Strings 2"
        Midi_Patchlist(52).PatchName = "Choir Aahs"
        Midi_Patchlist(53).PatchName = "Voice Oohs"
        Midi_Patchlist(54).PatchName = "Synth Voice"
        Midi_Patchlist(55).PatchName = "Orchestra Hit"
        Midi_Patchlist(56).PatchName = "Trumpet"
        Midi_Patchlist(57).PatchName = "Trombone "
        Midi_Patchlist(58).PatchName = "Tuba"
        Midi_Patchlist(59).PatchName = "Muted Trumpet"
        Midi_Patchlist(60).PatchName = "French Horn "
        Midi_Patchlist(61).PatchName = "Brass Section"
        Midi_Patchlist(62).PatchName = "Synth Brass 1"
        Midi_Patchlist(63).PatchName = "Synth Brass 2"
        Midi_Patchlist(64).PatchName = "Soprano Sax"
        Midi_Patchlist(65).PatchName = "Alto Sax"
        Midi_Patchlist(66).PatchName = "Tenor Sax"
        Midi_Patchlist(67).PatchName = "Baritone Sax"
        Midi_Patchlist(68).PatchName = "Oboe"
        Midi_Patchlist(69).PatchName = "English Horn"
        Midi_Patchlist(70).PatchName = "Bassoon"
        Midi_Patchlist(71).PatchName = "Clarinet"
        Midi_Patchlist(72).PatchName = "Piccolo"
        Midi_Patchlist(73).PatchName = "Flute"
        Midi_Patchlist(74).PatchName = "Recorder"
        Midi_Patchlist(75).PatchName = "Pan Flute"
        Midi_Patchlist(76).PatchName = "Bottle Blow"
        Midi_Patchlist(77).PatchName = "Shaku"
        Midi_Patchlist(78).PatchName = "Whistle"
        Midi_Patchlist(79).PatchName = "Ocarina"
        Midi_Patchlist(80).PatchName = "Lead 1 (square)"
        Midi_Patchlist(81).PatchName = "Lead 2 (saw tooth)"
        Midi_Patchlist(82).PatchName = "Lead 3 (calliope lead)"
        Midi_Patchlist(83).PatchName = "Lead 4 (chiff lead)"
        Midi_Patchlist(84).PatchName = "Lead 5 (charang)"
        Midi_Patchlist(85).PatchName = "Lead 6 (voice)"
        Midi_Patchlist(86).PatchName = "Lead 7 (fifths)"
        Midi_Patchlist(87).PatchName = "Lead 8 (bass + lead)"
        Midi_Patchlist(88).PatchName = "Pad 1 (new age)"
        Midi_Patchlist(89).PatchName = "Pad 2 (warm)"
        Midi_Patchlist(90).PatchName = "Pad 3 (poly synth)"
        Midi_Patchlist(91).PatchName = "Pad 4 (choir)"
        Midi_Patchlist(92).PatchName = "Pad 5 (bowed)"
        Midi_Patchlist(93).PatchName = "Pad 6 (metallic)"
        Midi_Patchlist(94).PatchName = "Pad 7 (halo)"
        Midi_Patchlist(95).PatchName = "Pad 8 (sweep)"
        Midi_Patchlist(96).PatchName = "FX 1 (rain)"
        Midi_Patchlist(97).PatchName = "FX 2 (sound track)"
        Midi_Patchlist(98).PatchName = "FX 3 (crystal)"
        Midi_Patchlist(99).PatchName = "FX 4 (atmo - sphere)"
        Midi_Patchlist(100).PatchName = "FX 5 (bright)"
        Midi_Patchlist(101).PatchName = "FX 6 (goblins)"
        Midi_Patchlist(102).PatchName = "FX 7 (echoes)"
        Midi_Patchlist(103).PatchName = "FX 8 (sci-fi)"
        Midi_Patchlist(104).PatchName = "Sitar"
        Midi_Patchlist(105).PatchName = "Banjo"
        Midi_Patchlist(106).PatchName = "Shamisen"
        Midi_Patchlist(107).PatchName = "Koto"
        Midi_Patchlist(108).PatchName = "Kalimba"
        Midi_Patchlist(109).PatchName = "Bagpipe"
        Midi_Patchlist(110).PatchName = "Fiddle"
        Midi_Patchlist(111).PatchName = "Shanai"

        Midi_Patchlist(112).PatchName = "Tinkle Bell"
        Midi_Patchlist(113).PatchName = "Agogo"
        Midi_Patchlist(114).PatchName = "Steel Drums"
        Midi_Patchlist(115).PatchName = "Wood block"
        Midi_Patchlist(116).PatchName = "Taiko Drum"
        Midi_Patchlist(117).PatchName = "Melodic Tom "
        Midi_Patchlist(118).PatchName = "Synth Drum "
        Midi_Patchlist(119).PatchName = "Reverse Cymbal"

        Midi_Patchlist(120).PatchName = "Guitar Fret Noise "
        Midi_Patchlist(121).PatchName = "Breath Noise"
        Midi_Patchlist(122).PatchName = "Seashore"
        Midi_Patchlist(123).PatchName = "Bird Tweet"
        Midi_Patchlist(124).PatchName = "Telephone Ring"
        Midi_Patchlist(125).PatchName = "Helicopter"
        Midi_Patchlist(126).PatchName = "Applause"
        Midi_Patchlist(127).PatchName = "Gunshot"


        ' In the standard set the program number equals the list position and the bank MSB is 0.
        For n1 = 0 To 127
            Midi_Patchlist(n1).Byte1 = n1
            Midi_Patchlist(n1).Byte2 = 0
        Next

        ' Marks 128 to 255 as unused with -1; slots 128 to 225 are overwritten by the enhanced
        ' entries below, 226 to 255 stay -1.
        For n1 = 128 To UBound(Midi_Patchlist)          'Free memory
            Midi_Patchlist(n1).Byte1 = -1
        Next

        ' The standard set has one kit, "Standard" at program 0.
        Midi_DrumsPatchlist(0).PatchName = "Standard"
        Midi_DrumsPatchlist(0).Byte1 = 0
        Midi_DrumsPatchlist(0).Byte2 = 0

        ' Marks kits 1 to 16 unused; 1 to 7 are filled again in the enhanced block below.
        For n1 = 1 To UBound(Midi_DrumsPatchlist)      'Free memory
            Midi_DrumsPatchlist(n1).Byte1 = -1
        Next

        Rem enhanced gm

        Midi_Patchlist(128).PatchName = "12-str.Gt"
        ' Each enhanced entry reuses a standard program number in Byte1 and sets a bank MSB in
        ' Byte2 to select a variation; entry 128 is program 25 in bank 8.
        Midi_Patchlist(128).Byte1 = 25
        Midi_Patchlist(128).Byte2 = 8
        Midi_Patchlist(129).PatchName = "60's E.Piano"
        Midi_Patchlist(129).Byte1 = 4
        Midi_Patchlist(129).Byte2 = 24
        Midi_Patchlist(130).PatchName = "60's Organ 1"
        Midi_Patchlist(130).Byte1 = 16
        Midi_Patchlist(130).Byte2 = 16
        Midi_Patchlist(131).PatchName = "808 Tom"
        Midi_Patchlist(131).Byte1 = 118
        Midi_Patchlist(131).Byte2 = 8
        Midi_Patchlist(132).PatchName = "Accordion It"
        Midi_Patchlist(132).Byte1 = 21
        Midi_Patchlist(132).Byte2 = 8
        Midi_Patchlist(133).PatchName = "AnalogBrass1"
        Midi_Patchlist(133).Byte1 = 62
        Midi_Patchlist(133).Byte2 = 16
        Midi_Patchlist(134).PatchName = "AnalogBrass2"
        Midi_Patchlist(134).Byte1 = 63
        Midi_Patchlist(134).Byte2 = 16
        Midi_Patchlist(135).PatchName = "Bird 2"
        Midi_Patchlist(135).Byte1 = 123
        Midi_Patchlist(135).Byte2 = 3
        Midi_Patchlist(136).PatchName = "Brass 2"
        Midi_Patchlist(136).Byte1 = 61
        Midi_Patchlist(136).Byte2 = 8
        Midi_Patchlist(137).PatchName = "Bubble"
        Midi_Patchlist(137).Byte1 = 122
        Midi_Patchlist(137).Byte2 = 5
        Midi_Patchlist(138).PatchName = "Burst Noise"
        Midi_Patchlist(138).Byte1 = 125
        Midi_Patchlist(138).Byte2 = 9
        Midi_Patchlist(139).PatchName = "Car-Crash"
        Midi_Patchlist(139).Byte1 = 125
        Midi_Patchlist(139).Byte2 = 4
        Midi_Patchlist(140).PatchName = "Car-Engine"
        Midi_Patchlist(140).Byte1 = 125
        Midi_Patchlist(140).Byte2 = 1
        Midi_Patchlist(141).PatchName = "Carillon"
        Midi_Patchlist(141).Byte1 = 14
        Midi_Patchlist(141).Byte2 = 9
        Midi_Patchlist(142).PatchName = "Car-Pass"
        Midi_Patchlist(142).Byte1 = 125
        Midi_Patchlist(142).Byte2 = 3
        Midi_Patchlist(143).PatchName = "Car-Stop"
        Midi_Patchlist(143).Byte1 = 125
        Midi_Patchlist(143).Byte2 = 2
        Midi_Patchlist(144).PatchName = "Castanets"
        Midi_Patchlist(144).Byte1 = 115
        Midi_Patchlist(144).Byte2 = 8
        Midi_Patchlist(145).PatchName = "Choir Aahs 2"
        Midi_Patchlist(145).Byte1 = 52
        Midi_Patchlist(145).Byte2 = 32
        Midi_Patchlist(146).PatchName = "Chorus Gt."
        Midi_Patchlist(146).Byte1 = 27
        Midi_Patchlist(146).Byte2 = 8
        Midi_Patchlist(147).PatchName = "Church Bell"
        Midi_Patchlist(147).Byte1 = 14
        Midi_Patchlist(147).Byte2 = 8
        Midi_Patchlist(148).PatchName = "Church Org.2"
        Midi_Patchlist(148).Byte1 = 19
        Midi_Patchlist(148).Byte2 = 8
        Midi_Patchlist(149).PatchName = "Church Org.3"
        Midi_Patchlist(149).Byte1 = 19
        Midi_Patchlist(149).Byte2 = 16
        Midi_Patchlist(150).PatchName = "Concert BD"
        Midi_Patchlist(150).Byte1 = 116
        Midi_Patchlist(150).Byte2 = 8
        Midi_Patchlist(151).PatchName = "Coupled Hps."
        Midi_Patchlist(151).Byte1 = 6
        Midi_Patchlist(151).Byte2 = 8
        Midi_Patchlist(152).PatchName = "Detuned EP 1"
        Midi_Patchlist(152).Byte1 = 4
        Midi_Patchlist(152).Byte2 = 8
        Midi_Patchlist(153).PatchName = "Detuned EP 2"
        Midi_Patchlist(153).Byte1 = 5
        Midi_Patchlist(153).Byte2 = 8
        Midi_Patchlist(154).PatchName = "Detuned Or.1"
        Midi_Patchlist(154).Byte1 = 16
        Midi_Patchlist(154).Byte2 = 8
        Midi_Patchlist(155).PatchName = "Detuned Or.2"
        Midi_Patchlist(155).Byte1 = 17
        Midi_Patchlist(155).Byte2 = 8
        Midi_Patchlist(156).PatchName = "Doctor Solo"
        Midi_Patchlist(156).Byte1 = 81
        Midi_Patchlist(156).Byte2 = 8
        Midi_Patchlist(157).PatchName = "Dog"
        Midi_Patchlist(157).Byte1 = 123
        Midi_Patchlist(157).Byte2 = 1
        Midi_Patchlist(158).PatchName = "Door"
        Midi_Patchlist(158).Byte1 = 124
        Midi_Patchlist(158).Byte2 = 3
        Midi_Patchlist(159).PatchName = "DoorCreaking"
        Midi_Patchlist(159).Byte1 = 124
        Midi_Patchlist(159).Byte2 = 2
        Midi_Patchlist(160).PatchName = "E.Piano 1v"
        Midi_Patchlist(160).Byte1 = 4
        Midi_Patchlist(160).Byte2 = 16
        Midi_Patchlist(161).PatchName = "E.Piano 2v"
        Midi_Patchlist(161).Byte1 = 5
        Midi_Patchlist(161).Byte2 = 16
        Midi_Patchlist(162).PatchName = "Echo Bell"
        Midi_Patchlist(162).Byte1 = 102
        Midi_Patchlist(162).Byte2 = 1
        Midi_Patchlist(163).PatchName = "Echo Pan"
        Midi_Patchlist(163).Byte1 = 102
        Midi_Patchlist(163).Byte2 = 2
        Midi_Patchlist(164).PatchName = "Elec Perc."
        Midi_Patchlist(164).Byte1 = 118
        Midi_Patchlist(164).Byte2 = 9
        Midi_Patchlist(165).PatchName = "Explosion"
        Midi_Patchlist(165).Byte1 = 127
        Midi_Patchlist(165).Byte2 = 3
        Midi_Patchlist(166).PatchName = "Feedback Gt."
        Midi_Patchlist(166).Byte1 = 30
        Midi_Patchlist(166).Byte2 = 8
        Midi_Patchlist(167).PatchName = "Fl.Key Click"
        Midi_Patchlist(167).Byte1 = 121
        Midi_Patchlist(167).Byte2 = 1
        Midi_Patchlist(168).PatchName = "Footsteps"
        Midi_Patchlist(168).Byte1 = 126
        Midi_Patchlist(168).Byte2 = 5
        Midi_Patchlist(169).PatchName = "Fr.Horn 2"
        Midi_Patchlist(169).Byte1 = 60
        Midi_Patchlist(169).Byte2 = 1
        Midi_Patchlist(170).PatchName = "Funk Gt."
        Midi_Patchlist(170).Byte1 = 28
        Midi_Patchlist(170).Byte2 = 8
        Midi_Patchlist(171).PatchName = "Funk Gt.2"
        Midi_Patchlist(171).Byte1 = 28
        Midi_Patchlist(171).Byte2 = 16
        Midi_Patchlist(172).PatchName = "Gt. Feedback"
        Midi_Patchlist(172).Byte1 = 31
        Midi_Patchlist(172).Byte2 = 8
        Midi_Patchlist(173).PatchName = "Gt.Cut Noise"
        Midi_Patchlist(173).Byte1 = 120
        Midi_Patchlist(173).Byte2 = 1
        Midi_Patchlist(174).PatchName = "Harpsi.o"
        Midi_Patchlist(174).Byte1 = 6
        Midi_Patchlist(174).Byte2 = 24
        Midi_Patchlist(175).PatchName = "Harpsichord 2"
        Midi_Patchlist(175).Byte1 = 6
        Midi_Patchlist(175).Byte2 = 16
        Midi_Patchlist(176).PatchName = "Hawaiian Gt."
        Midi_Patchlist(176).Byte1 = 26
        Midi_Patchlist(176).Byte2 = 8
        Midi_Patchlist(177).PatchName = "Heart Beat"
        Midi_Patchlist(177).Byte1 = 126
        Midi_Patchlist(177).Byte2 = 4
        Midi_Patchlist(178).PatchName = "Honky-tonk 2"
        Midi_Patchlist(178).Byte1 = 3
        Midi_Patchlist(178).Byte2 = 8
        Midi_Patchlist(179).PatchName = "Horse-Gallop"
        Midi_Patchlist(179).Byte1 = 123
        Midi_Patchlist(179).Byte2 = 2
        Midi_Patchlist(180).PatchName = "Jetplane"
        Midi_Patchlist(180).Byte1 = 125
        Midi_Patchlist(180).Byte2 = 7
        Midi_Patchlist(181).PatchName = "Lasergun"
        Midi_Patchlist(181).Byte1 = 127
        Midi_Patchlist(181).Byte2 = 2
        Midi_Patchlist(182).PatchName = "Laughing"
        Midi_Patchlist(182).Byte1 = 126
        Midi_Patchlist(182).Byte2 = 1
        Midi_Patchlist(183).PatchName = "Machine Gun"
        Midi_Patchlist(183).Byte1 = 127
        Midi_Patchlist(183).Byte2 = 1
        Midi_Patchlist(184).PatchName = "Mandolin"
        Midi_Patchlist(184).Byte1 = 25
        Midi_Patchlist(184).Byte2 = 16
        Midi_Patchlist(185).PatchName = "Marimba 2"
        Midi_Patchlist(185).Byte1 = 12
        Midi_Patchlist(185).Byte2 = 8
        Midi_Patchlist(186).PatchName = "Melo. Tom 2"
        Midi_Patchlist(186).Byte1 = 117
        Midi_Patchlist(186).Byte2 = 8
        Midi_Patchlist(187).PatchName = "Nylon Gt.2"
        Midi_Patchlist(187).Byte1 = 24
        Midi_Patchlist(187).Byte2 = 32
        Midi_Patchlist(188).PatchName = "Nylon Gt.o"
        Midi_Patchlist(188).Byte1 = 24
        Midi_Patchlist(188).Byte2 = 16
        Midi_Patchlist(189).PatchName = "Orchestra"
        Midi_Patchlist(189).Byte1 = 48
        Midi_Patchlist(189).Byte2 = 8
        Midi_Patchlist(190).PatchName = "Organ 4"
        Midi_Patchlist(190).Byte1 = 16
        Midi_Patchlist(190).Byte2 = 32
        Midi_Patchlist(191).PatchName = "Organ 5"
        Midi_Patchlist(191).Byte1 = 17
        Midi_Patchlist(191).Byte2 = 32
        Midi_Patchlist(192).PatchName = "Piano 1d"
        Midi_Patchlist(192).Byte1 = 0
        Midi_Patchlist(192).Byte2 = 16
        Midi_Patchlist(193).PatchName = "Piano 2"
        Midi_Patchlist(193).Byte1 = 0
        Midi_Patchlist(193).Byte2 = 8
        Midi_Patchlist(194).PatchName = "Piano 4"
        Midi_Patchlist(194).Byte1 = 1
        Midi_Patchlist(194).Byte2 = 8
        Midi_Patchlist(195).PatchName = "Piano 6"
        Midi_Patchlist(195).Byte1 = 2
        Midi_Patchlist(195).Byte2 = 8
        Midi_Patchlist(196).PatchName = "Punch"
        Midi_Patchlist(196).Byte1 = 126
        Midi_Patchlist(196).Byte2 = 3
        Midi_Patchlist(197).PatchName = "Rain"
        Midi_Patchlist(197).Byte1 = 122
        Midi_Patchlist(197).Byte2 = 1
        Midi_Patchlist(198).PatchName = "Rubber Bass"
        Midi_Patchlist(198).Byte1 = 39
        Midi_Patchlist(198).Byte2 = 16
        Midi_Patchlist(199).PatchName = "Saw"
        Midi_Patchlist(199).Byte1 = 81
        Midi_Patchlist(199).Byte2 = 1
        Midi_Patchlist(200).PatchName = "Scratch"
        Midi_Patchlist(200).Byte1 = 124
        Midi_Patchlist(200).Byte2 = 4
        Midi_Patchlist(201).PatchName = "Screaming"
        Midi_Patchlist(201).Byte1 = 126
        Midi_Patchlist(201).Byte2 = 2
        Midi_Patchlist(202).PatchName = "Sine Wave"
        Midi_Patchlist(202).Byte1 = 80
        Midi_Patchlist(202).Byte2 = 8
        Midi_Patchlist(203).PatchName = "Siren"
        Midi_Patchlist(203).Byte1 = 125
        Midi_Patchlist(203).Byte2 = 5
        Midi_Patchlist(204).PatchName = "Sitar 2"
        Midi_Patchlist(204).Byte1 = 104
        Midi_Patchlist(204).Byte2 = 1
        Midi_Patchlist(205).PatchName = "Slow Violin"
        Midi_Patchlist(205).Byte1 = 40
        Midi_Patchlist(205).Byte2 = 8
        Midi_Patchlist(206).PatchName = "Square"
        Midi_Patchlist(206).Byte1 = 80
        Midi_Patchlist(206).Byte2 = 1
        Midi_Patchlist(207).PatchName = "Starship"
        Midi_Patchlist(207).Byte1 = 125
        Midi_Patchlist(207).Byte2 = 8
        Midi_Patchlist(208).PatchName = "Stream"
        Midi_Patchlist(208).Byte1 = 122
        Midi_Patchlist(208).Byte2 = 4
        Midi_Patchlist(209).PatchName = "String Slap"
        Midi_Patchlist(209).Byte1 = 120
        Midi_Patchlist(209).Byte2 = 2
        Midi_Patchlist(210).PatchName = "Syn Mallet"
        Midi_Patchlist(210).Byte1 = 98
        Midi_Patchlist(210).Byte2 = 1
        Midi_Patchlist(211).PatchName = "Syn.Strings3"
        Midi_Patchlist(211).Byte1 = 50
        Midi_Patchlist(211).Byte2 = 8
        Midi_Patchlist(212).PatchName = "Synth Bass 3"
        Midi_Patchlist(212).Byte1 = 38
        Midi_Patchlist(212).Byte2 = 8
        Midi_Patchlist(213).PatchName = "Synth Bass 4"
        Midi_Patchlist(213).Byte1 = 39
        Midi_Patchlist(213).Byte2 = 8
        Midi_Patchlist(214).PatchName = "Synth Brass3"
        Midi_Patchlist(214).Byte1 = 62
        Midi_Patchlist(214).Byte2 = 8
        Midi_Patchlist(215).PatchName = "Synth Brass4"
        Midi_Patchlist(215).Byte1 = 63
        Midi_Patchlist(215).Byte2 = 8
        Midi_Patchlist(216).PatchName = "SynthBass101"
        Midi_Patchlist(216).Byte1 = 38
        Midi_Patchlist(216).Byte2 = 1
        Midi_Patchlist(217).PatchName = "Taisho Koto"
        Midi_Patchlist(217).Byte1 = 107
        Midi_Patchlist(217).Byte2 = 8
        Midi_Patchlist(218).PatchName = "Telephone 2"
        Midi_Patchlist(218).Byte1 = 124
        Midi_Patchlist(218).Byte2 = 1
        Midi_Patchlist(219).PatchName = "Thunder"
        Midi_Patchlist(219).Byte1 = 122
        Midi_Patchlist(219).Byte2 = 2
        Midi_Patchlist(220).PatchName = "Train"
        Midi_Patchlist(220).Byte1 = 125
        Midi_Patchlist(220).Byte2 = 6
        Midi_Patchlist(221).PatchName = "Trombone 2"
        Midi_Patchlist(221).Byte1 = 57
        Midi_Patchlist(221).Byte2 = 1
        Midi_Patchlist(222).PatchName = "Ukulele"
        Midi_Patchlist(222).Byte1 = 24
        Midi_Patchlist(222).Byte2 = 8
        Midi_Patchlist(223).PatchName = "Vibraphone 2"
        Midi_Patchlist(223).Byte1 = 11
        Midi_Patchlist(223).Byte2 = 8
        Midi_Patchlist(224).PatchName = "Wind"
        Midi_Patchlist(224).Byte1 = 122
        Midi_Patchlist(224).Byte2 = 3
        Midi_Patchlist(225).PatchName = "Wind Chimes"
        Midi_Patchlist(225).Byte1 = 124
        Midi_Patchlist(225).Byte2 = 5

        Rem drums  EnhancedGM
        Midi_DrumsPatchlist(0).PatchName = "Standard"
        ' The drum kits rewrite entry 0 and add kits 1 to 7; each kit is chosen by program number
        ' with bank 0.
        Midi_DrumsPatchlist(0).Byte1 = 0
        Midi_DrumsPatchlist(0).Byte2 = 0
        Midi_DrumsPatchlist(1).PatchName = "Room"
        Midi_DrumsPatchlist(1).Byte1 = 8
        Midi_DrumsPatchlist(1).Byte2 = 0
        Midi_DrumsPatchlist(2).PatchName = "Power"
        Midi_DrumsPatchlist(2).Byte1 = 16
        Midi_DrumsPatchlist(2).Byte2 = 0
        Midi_DrumsPatchlist(3).PatchName = "Electronic"
        Midi_DrumsPatchlist(3).Byte1 = 24
        Midi_DrumsPatchlist(3).Byte2 = 0
        Midi_DrumsPatchlist(4).PatchName = "Jazz"
        Midi_DrumsPatchlist(4).Byte1 = 32
        Midi_DrumsPatchlist(4).Byte2 = 0
        Midi_DrumsPatchlist(5).PatchName = "Brush"
        Midi_DrumsPatchlist(5).Byte1 = 40
        Midi_DrumsPatchlist(5).Byte2 = 0
        Midi_DrumsPatchlist(6).PatchName = "SFX"
        Midi_DrumsPatchlist(6).Byte1 = 56
        Midi_DrumsPatchlist(6).Byte2 = 0
        Midi_DrumsPatchlist(7).PatchName = "TR-808"
        Midi_DrumsPatchlist(7).Byte1 = 25
        Midi_DrumsPatchlist(7).Byte2 = 0

        ' Repeats the -1 mark for kits 8 to 16, the slots the enhanced block left empty.
        For n1 = 8 To UBound(Midi_DrumsPatchlist)      'Free memory
            Midi_DrumsPatchlist(n1).Byte1 = -1
        Next

    End Sub

End Class
