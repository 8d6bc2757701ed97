' Writes Standard MIDI Files. A writer holds a collection of track builders. Each track's
' w-methods append timestamped events and grow a size estimate, and SaveToFile writes the header
' chunk and then asks each track to sort and serialize itself. Timestamps are in quarter notes and
' become ticks through PPQN, which each track copies from the writer when AddNewTrack creates it,
' so PPQN must be set before tracks are added. Alongside sit a display-text/tag pair for list
' controls with a helper that selects a combo box entry, and two shared routines that accept or
' reject registration key strings by fixed format and arithmetic checks.
Option Strict On

Public Class MidiFileWritterClass

    ''' <summary>
    ''' Holds every TrackWriterClass in creation order; SaveToFile writes them in that order and
    ''' puts their count in the header.
    ''' </summary>
    Private TrackCol As New Collection
    ''' <summary>
    ''' Track that callers reach through CurrentTrack; it is Nothing until AddNewTrack runs, and the
    ''' tempo constructor sets it back to Nothing.
    ''' </summary>
    Private wCurrentTrack As TrackWriterClass

    Public Filename As String
    ''' <summary>
    ''' Ticks per quarter note, written to the header division field and copied into each new track;
    ''' at 192 an eighth note is 96 ticks.
    ''' </summary>
    Public PPQN As Integer = 192

    ''' <summary>
    ''' Collects one track's events in any order; GetTrackArray then sorts them and builds a
    ''' complete MTrk chunk.
    ''' </summary>
    Public class TrackWriterClass
        Public PPQN As Integer
        Private EventList As New ArrayList(1000)
        ''' <summary>
        ''' Upper bound on the chunk's event bytes: each add reserves four bytes for the delta-time
        ''' plus its data bytes, so a note-on counts 7.
        ''' </summary>
        Private SizeCounter As Integer

        ''' <summary>
        ''' An event waiting to be written: its time in quarter notes, a tie-break flag, and its
        ''' status and data bytes without the delta-time.
        ''' </summary>
        Public Class TrackEventClass
            Implements IComparable

            Public Stime As Double
            Public HighPriority As Boolean
            Public DataBytes As Byte()

            ''' <summary>
            ''' DataBytesN is the byte count, and VB ReDim takes the upper bound, hence the minus
            ''' one.
            ''' </summary>
            Public Sub New(ByVal DataBytesN As Integer)
                ReDim DataBytes(DataBytesN - 1)
            End Sub

            ' dont count the event delay
            Public ReadOnly Property DataBytesLength As Integer
                Get
                    ' Returns the last index, not the count, so GetTrackArray's loop up to this
                    ' value copies every byte.
                    Return DataBytes.GetUpperBound(0)
                End Get
            End Property

            ''' <summary>
            ''' Orders by time ascending, and at equal times a HighPriority event goes first: a
            ''' patch change flagged high priority at 2.0 precedes a plain note-on at 2.0.
            ''' ArrayList.Sort is not stable, so equal events with the same flag can come out in any
            ''' order.
            ''' </summary>
            Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
                Dim [cObj] As TrackEventClass = CType(obj, TrackEventClass)
                If [cObj].Stime > Stime Then Return -1
                If [cObj].Stime < Stime Then Return +1
                If HighPriority And (Not [cObj].HighPriority) Then Return -1
                If (Not HighPriority) And [cObj].HighPriority Then Return +1
                Return 0
            End Function
        End Class

        ''' <summary>
        ''' Status 0x90 plus the channel, so ChannelN is expected in 0–15 to stay a note-on for that
        ''' channel; note and velocity must fit a byte or CByte throws.
        ''' </summary>
        Public Sub wNoteOn(ByVal Stime As Double, ByVal ChannelN As Integer, ByVal NoteN As Integer, ByVal Velocity As Integer, Optional ByVal HighPriority As Boolean = False)
            Dim wEvent As New TrackEventClass(3)
            wEvent.Stime = Stime : wEvent.HighPriority = HighPriority
            wEvent.DataBytes(0) = CByte(&H90 + ChannelN)
            wEvent.DataBytes(1) = CByte(NoteN)
            wEvent.DataBytes(2) = CByte(Velocity)
            EventList.Add(wEvent)
            SizeCounter += 7
        End Sub

        ''' <summary>
        ''' Same layout as wNoteOn with status 0x80.
        ''' </summary>
        Public Sub wNoteOff(ByVal Stime As Double, ByVal ChannelN As Integer, ByVal NoteN As Integer, ByVal Velocity As Integer, Optional ByVal HighPriority As Boolean = False)
            Dim wEvent As New TrackEventClass(3)
            wEvent.Stime = Stime : wEvent.HighPriority = HighPriority
            wEvent.DataBytes(0) = CByte(&H80 + ChannelN)
            wEvent.DataBytes(1) = CByte(NoteN)
            wEvent.DataBytes(2) = CByte(Velocity)
            EventList.Add(wEvent)
            SizeCounter += 7
        End Sub

        ''' <summary>
        ''' A program change carries a single data byte, so it reserves 2 bytes plus 4 for the
        ''' delay.
        ''' </summary>
        Public Sub wPatchChange(ByVal Stime As Double, ByVal ChannelN As Integer, ByVal PatchN As Integer, Optional ByVal HighPriority As Boolean = False)
            Dim wEvent As New TrackEventClass(2)
            wEvent.Stime = Stime : wEvent.HighPriority = HighPriority
            wEvent.DataBytes(0) = CByte(&HC0 + ChannelN)
            wEvent.DataBytes(1) = CByte(PatchN)
            EventList.Add(wEvent)
            SizeCounter += 6
        End Sub

        ''' <summary>
        ''' Control change 0xB0 with controller 7, channel volume.
        ''' </summary>
        Public Sub wVolume(ByVal Stime As Double, ByVal ChannelN As Integer, ByVal Volume As Integer, Optional ByVal HighPriority As Boolean = False)
            Dim wEvent As New TrackEventClass(3)
            wEvent.Stime = Stime : wEvent.HighPriority = HighPriority
            wEvent.DataBytes(0) = CByte(&HB0 + ChannelN)
            wEvent.DataBytes(1) = &H7
            wEvent.DataBytes(2) = CByte(Volume)
            EventList.Add(wEvent)
            SizeCounter += 7
        End Sub

        ''' <summary>
        ''' Control change with controller 0, bank select.
        ''' </summary>
        Public Sub wBankChange(ByVal Stime As Double, ByVal ChannelN As Integer, ByVal Bank As Integer, Optional ByVal HighPriority As Boolean = False)
            Dim wEvent As New TrackEventClass(3)
            wEvent.Stime = Stime : wEvent.HighPriority = HighPriority
            wEvent.DataBytes(0) = CByte(&HB0 + ChannelN)
            wEvent.DataBytes(1) = &H0
            ' Only the low 7 bits are kept, so 300 becomes 44.
            wEvent.DataBytes(2) = CByte(Bank And CInt(&H7F))
            EventList.Add(wEvent)
            SizeCounter += 7
        End Sub

        ''' <summary>
        ''' Control change with controller 10, pan.
        ''' </summary>
        Public Sub wPan(ByVal Stime As Double, ByVal ChannelN As Integer, ByVal Pan As Integer, Optional ByVal HighPriority As Boolean = False)
            Dim wEvent As New TrackEventClass(3)
            wEvent.Stime = Stime : wEvent.HighPriority = HighPriority
            wEvent.DataBytes(0) = CByte(&HB0 + ChannelN)
            wEvent.DataBytes(1) = &HA
            wEvent.DataBytes(2) = CByte(Pan)
            EventList.Add(wEvent)
            SizeCounter += 7
        End Sub

        Public Sub wText(ByVal Stime As Double, ByVal Text As String, Optional ByVal HighPriority As Boolean = False)
            ' The length goes in one byte at index 2, and as a variable-length value that byte
            ' only holds up to 127; longer text is refused with a message and no event is added.
            If Len(Text) > 127 Then MsgBox("Midi file writer: Text must be smaller than 128 bytes") : Exit Sub
            ' Three header bytes (FF, type 1, length) then the text; SizeCounter adds 7 plus the
            ' length to cover the header and the delay.
            Dim wEvent As New TrackEventClass(3 + Len(Text))
            wEvent.Stime = Stime : wEvent.HighPriority = HighPriority
            wEvent.DataBytes(0) = &HFF
            wEvent.DataBytes(1) = &H1
            wEvent.DataBytes(2) = CByte(Len(Text))
            Try
                ' Each character becomes one byte through Asc; if a code does not fit a byte,
                ' CByte throws and the catch beeps and drops the whole event, leaving SizeCounter
                ' unchanged.
                For i As Integer = 1 To Len(Text)
                    wEvent.DataBytes(2 + i) = CByte(Asc(Mid(Text, i, 1)))
                Next
                EventList.Add(wEvent)
                SizeCounter += 7 + Len(Text)
            Catch ex As Exception
                Beep()
            End Try
        End Sub

        Public Sub wCopyright(ByVal Stime As Double, ByVal Text As String, Optional ByVal HighPriority As Boolean = False)
            If Len(Text) > 127 Then MsgBox("Midi file writer: Copyright text must be smaller than 128 bytes") : Exit Sub
            Dim wEvent As New TrackEventClass(3 + Len(Text))
            wEvent.Stime = Stime : wEvent.HighPriority = HighPriority
            wEvent.DataBytes(0) = &HFF
            wEvent.DataBytes(1) = &H2
            wEvent.DataBytes(2) = CByte(Len(Text))
            Try
                For i As Integer = 1 To Len(Text)
                    wEvent.DataBytes(2 + i) = CByte(Asc(Mid(Text, i, 1)))
                Next
                EventList.Add(wEvent)
                SizeCounter += 7 + Len(Text)
            Catch ex As Exception
                Beep()
            End Try
        End Sub

        Public Sub wTempo(ByVal Stime As Double, ByVal TempoBPM As Single, Optional ByVal HighPriority As Boolean = False)
            Dim wEvent As New TrackEventClass(6)
            ' The tempo meta event stores microseconds per quarter note; 120 BPM gives 60000000 /
            ' 120 = 500000, which is 0x07A120.
            Dim MicorSecForQuarter As Integer = CInt(60000000 / TempoBPM)
            wEvent.Stime = Stime : wEvent.HighPriority = HighPriority
            wEvent.DataBytes(0) = &HFF
            wEvent.DataBytes(1) = &H51
            wEvent.DataBytes(2) = &H3
            ' Most significant byte first, so 500000 becomes 07, A1, 20.
            wEvent.DataBytes(3) = util_Getbyte_from_Int(MicorSecForQuarter, 3)
            wEvent.DataBytes(4) = util_Getbyte_from_Int(MicorSecForQuarter, 2)
            wEvent.DataBytes(5) = util_Getbyte_from_Int(MicorSecForQuarter, 1)
            EventList.Add(wEvent)
            SizeCounter += 10
        End Sub

        ''' <summary>
        ''' Fills wArray with the full track chunk. It sorts EventList in place, so later calls also
        ''' see the sorted order.
        ''' </summary>
        Public Sub GetTrackArray(ByRef wArray As Byte())
            Dim wIndex As Integer
            Dim wDelayTicks As Integer
            Dim TickCounter As Double
            Dim wEvent As TrackEventClass
            EventList.Sort()
            ' SizeCounter covers events and delays; the extra 100 covers the 8-byte chunk header
            ' and the 4-byte end-of-track, and the array is trimmed at the end.
            ReDim wArray(SizeCounter + 100)
            ' Chunk ID "MTrk"; bytes 4–7 are left for the length and filled in once the size is
            ' known.
            wArray(0) = &H4D
            wArray(1) = &H54
            wArray(2) = &H72
            wArray(3) = &H6B
            wIndex = 8
            TickCounter = 0
            For i = 0 To EventList.Count - 1
                wEvent = CType(EventList.Item(i), TrackEventClass)
                ' Negative times are clamped to zero so no delay is negative; such events already
                ' sorted first.
                If wEvent.Stime < 0 Then wEvent.Stime = 0
                ' Delays come from rounded absolute ticks, so rounding never accumulates: with
                ' PPQN 192, times 0.3 then 0.6 give CInt(57.6)=58 then CInt(115.2)=115, a delay of
                ' 57.
                wDelayTicks = CInt(wEvent.Stime * PPQN) - CInt(TickCounter * PPQN)
                wIndex += WriteVLengthValue(wDelayTicks, wArray, wIndex)
                For j = 0 To wEvent.DataBytesLength
                    wArray(wIndex) = wEvent.DataBytes(j)
                    wIndex += 1
                Next
                ' Keeps the previous event time in quarter notes, not in ticks.
                TickCounter = wEvent.Stime
            Next
            ' End-of-track meta event (FF 2F 00) with a zero delay.
            wArray(wIndex + 0) = &H0
            wArray(wIndex + 1) = &HFF
            wArray(wIndex + 2) = &H2F
            wArray(wIndex + 3) = &H0
            ' wIndex now points at the last byte written, so the chunk holds wIndex + 1 bytes;
            ' without the 8 header bytes the length is wIndex - 7.
            wIndex += 3
            ' The length is written big-endian, with byte 4 the most significant.
            wArray(4) = util_Getbyte_from_Int(wIndex - 7, 4)
            wArray(5) = util_Getbyte_from_Int(wIndex - 7, 3)
            wArray(6) = util_Getbyte_from_Int(wIndex - 7, 2)
            wArray(7) = util_Getbyte_from_Int(wIndex - 7, 1)
            ' Trims the array to exactly wIndex + 1 bytes.
            ReDim Preserve wArray(wIndex)
        End Sub

        ''' <summary>
        ''' Writes Value as a MIDI variable-length quantity at wIndex and returns how many bytes it
        ''' took. The first loop packs 7-bit groups into wValueLow in reverse: the lowest group sits
        ''' in the top byte without the continuation bit, and each higher group is shifted in below
        ''' it with 0x80 set. The second loop emits from the bottom byte up and stops after the byte
        ''' without 0x80. For 200 the groups are 72 and 1, wValueLow is 0x4881, and the output is
        ''' 0x81 0x48. Zero writes a single 0 byte.
        ''' </summary>
        Private Function WriteVLengthValue(ByVal Value As Integer, ByRef wArray As Byte(), Optional ByVal wIndex As Integer = 0) As Integer
            Dim wValueLow As Integer : Dim count As Integer = 0
            wValueLow = Value And CInt(&H7F) : Value \= 128
            Do While Value > 0
                wValueLow *= 256 : wValueLow = wValueLow Or (Value And CInt(&H7F)) Or CInt(&H80)
                Value \= 128
            Loop
            Do
                Dim wByte As Byte = CByte(wValueLow And CInt(&HFF))
                wArray(wIndex + count) = wByte : count += 1
                If (wValueLow And CInt(&H80)) <> 0 Then wValueLow \= 256 Else Exit Do
            Loop
            Return count
        End Function
    End Class

    ''' <summary>
    ''' Returns Nothing before the first AddNewTrack and after the tempo constructor, so callers
    ''' must add a track before writing events.
    ''' </summary>
    Public ReadOnly Property CurrentTrack() As TrackWriterClass
        Get
            Return wCurrentTrack
        End Get
    End Property

    ''' <summary>
    ''' Makes the new track current and copies PPQN into it now, so PPQN must be set before tracks
    ''' are added.
    ''' </summary>
    Public Sub AddNewTrack()
        wCurrentTrack = New TrackWriterClass
        wCurrentTrack.PPQN = PPQN
        TrackCol.Add(wCurrentTrack)
    End Sub

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Puts a tempo event at time 0 on a first track of its own, then clears the current track so
    ''' the next AddNewTrack starts a separate music track.
    ''' </summary>
    Public Sub New(ByVal TempoBPM As Single)
        AddNewTrack()
        wCurrentTrack.wTempo(0, TempoBPM)
        wCurrentTrack = Nothing
    End Sub

    ''' <summary>
    ''' Returns False with a message when Filename is empty or the file cannot be created; otherwise
    ''' writes the header chunk and every track chunk and returns True.
    ''' </summary>
    Public Function SaveToFile() As Boolean
        Dim NewFreeFile As Integer
        Dim TrackArray As Byte()
        If Filename = "" Then MsgBox("SaveToFile: Invalid filename") : Return False

        'the Header
        Dim wHeader(13) As Byte
        ' "MThd" with length 6, then format 1 (simultaneous tracks); bytes 10–13 then get the
        ' track count and the division.
        wHeader(0) = &H4D : wHeader(1) = &H54 : wHeader(2) = &H68 : wHeader(3) = &H64 : wHeader(4) = &H0 : wHeader(5) = &H0 : wHeader(6) = &H0 : wHeader(7) = &H6
        wHeader(8) = &H0 : wHeader(9) = &H1 : wHeader(10) = &H0 : wHeader(11) = &H0 : wHeader(12) = &H0 : wHeader(13) = &H0
        Dim NumberOfTracks As Integer = TrackCol.Count
        wHeader(10) = util_Getbyte_from_Int(NumberOfTracks, 2)
        wHeader(11) = util_Getbyte_from_Int(NumberOfTracks, 1)
        wHeader(12) = util_Getbyte_from_Int(PPQN, 2)
        wHeader(13) = util_Getbyte_from_Int(PPQN, 1)

        'open the file
        NewFreeFile = FreeFile()
        Try
            ' Opening for Output and closing again empties any existing file, because Binary mode
            ' overwrites bytes without truncating and a shorter new file would keep stale trailing
            ' data.
            FileOpen(NewFreeFile, Filename, OpenMode.Output, OpenAccess.Write)
            FileClose(NewFreeFile)
            FileOpen(NewFreeFile, Filename, OpenMode.Binary, OpenAccess.Write)
        Catch ex As Exception
            MsgBox("Error creating file: " & vbCrLf & Filename)
            Return False
        End Try
        FilePut(NewFreeFile, wHeader)

        'now write the tracks
        For Each SingleTrack As TrackWriterClass In TrackCol
            ' Each track is sorted and serialized here at save time, in the order the tracks were
            ' added.
            SingleTrack.GetTrackArray(TrackArray)
            FilePut(NewFreeFile, TrackArray)
        Next

        'close file
        FileClose(NewFreeFile)

        Return True
    End Function

    ''' <summary>
    ''' Returns one byte of an Integer, numbered 1 for the least significant up to 4 for the most
    ''' significant; any other number returns 0, the Byte default.
    ''' </summary>
    Public Shared Function util_Getbyte_from_Int(ByVal longValue As Integer, ByVal Bytenum As Integer) As Byte
        Select Case Bytenum
            Case 1 : Return CByte(longValue And CInt(&HFF))
            Case 2 : Return CByte((longValue And CInt(&HFF00)) \ 256)
            Case 3 : Return CByte((longValue And CInt(&HFF0000)) \ 65536)
            Case 4 : Return CByte((longValue And CInt(&HFF000000)) \ 16777216)
        End Select
    End Function
End Class


'used to put StringObjClass objects into combo boxes and list boxes
' useful for when we want a combo box where text to be displayed
' is different than the item intrinsic text
Public Class StringObjClass
    Implements IComparable

    Public Name As String
    Public Tag As String
    ''' <summary>
    ''' Combo and list boxes display ToString, so Name is shown while Tag stays hidden.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function
    Public Sub New(ByVal Name As String, ByVal Tag As String)
        Me.Name = Name : Me.Tag = Tag
    End Sub
    ''' <summary>
    ''' Compares this Name with the other object's ToString, which for another StringObjClass is its
    ''' Name, so sorting goes by display text.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Return String.Compare(Name, obj.ToString)
    End Function
    '============================================
    '              StaticMethods
    '============================================
    Public Shared Sub SelectItem(ByVal wControl As Object, ByVal cmpName As String, ByVal cmpTag As String)
        ' Controls other than ComboBox are ignored. Every item must be a StringObjClass or the
        ' cast throws. If nothing matches, the selection stays as it was.
        If TypeOf wControl Is ComboBox Then
            Dim wCombo As ComboBox = CType(wControl, ComboBox)
            Dim wStringObj As StringObjClass
            For i = 0 To wCombo.Items.Count - 1
                wStringObj = CType(wCombo.Items(i), StringObjClass)
                ' An empty name means match by tag only and an empty tag means match by name only;
                ' otherwise both must match, and when both are empty this last branch picks the
                ' first item whose name and tag are also empty.
                If cmpName = "" AndAlso cmpTag <> "" Then
                    If cmpTag = wStringObj.Tag Then
                        wCombo.SelectedIndex = i
                        Exit For
                    End If
                ElseIf cmpName <> "" AndAlso cmpTag = "" Then
                    If cmpName = wStringObj.Name Then
                        wCombo.SelectedIndex = i
                        Exit For
                    End If
                Else
                    If cmpName = wStringObj.Name AndAlso cmpTag = wStringObj.Tag Then
                        wCombo.SelectedIndex = i
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub
End Class


''' <summary>
''' Holds shared functions that accept or reject registration key strings; no state is kept between
''' calls.
''' </summary>
Public Class user_Class
    ''' <summary>
    ''' Accepts only a 24-character key that starts with the fixed prefix, then reads its last 20
    ''' characters as hex. Three single digits set two XOR masks, and eight hex pairs must equal the
    ''' characters of OrigString XORed with those masks. A character that is not hex makes CInt
    ''' throw out of the function instead of returning False.
    ''' </summary>
    Public Shared Function ValidKey(ByVal OriginalKey As String) As Boolean
        Dim i As Integer : Dim data1 As Integer : Dim data2 As String : Dim data3 As Integer : Dim data4 As Integer : Dim data5 As Integer : Dim data6 As Integer : Dim data7 As Integer
        Dim OrigString As String = "1A-h"

        '1. Verify Prefix and header first 4 characters
        If Microsoft.VisualBasic.Left(OriginalKey, 4) <> "GAB-" Then Return False
        '2. Verify Key Length
        If Microsoft.VisualBasic.Len(OriginalKey) <> 24 Then Return False

        '3. Verify Key
        data2 = Microsoft.VisualBasic.Right(OriginalKey, 20)
        data1 = CInt("&H" & Mid(data2, 3, 1)) ' take the third character of the key and convert the main data.
        data3 = CInt("&H" & Mid(data2, 1, 1)) ' get first and second digit.
        data4 = CInt("&H" & Mid(data2, 2, 1))
        ' FOR EACH DATA CHARACTER.
        For i = 1 To 4
            'get data5 and data6 after xoring
            data5 = Asc(Mid(OrigString, i, 1))
            ' Pairs at positions 5–12 are checked against the first mask and pairs at 13–20
            ' against the second, one pair for each character of OrigString.
            data6 = CInt("&H" & Mid(data2, i * 2 + 3, 2))
            data7 = CInt("&H" & Mid(data2, i * 2 + 11, 2))
            If data6 <> (data5 Xor (data3 + 10 + data1)) Then
                Return False
            End If
            If data7 <> (data5 Xor (data4 + 10 + data1)) Then
                Return False
            End If
        Next i

        Return True
    End Function

    ''' <summary>
    ''' Splits key at its dashes into fields, then checks the prefix, two arithmetic totals, and
    ''' that the start and end of the name match characters derived from the numeric fields. On
    ''' Error sends any runtime failure, such as a field length going negative in Mid, to
    ''' Invalid_Key, so bad input returns False instead of throwing.
    ''' </summary>
    Public Shared Function ValidKey_AGP2(ByVal regname As String, ByVal key As String) As Boolean
        On Error GoTo Invalid_Key

        Dim i As Integer, l As String
        Dim key1 As String
        Dim key2 As String
        Dim key3 As String
        Dim key4 As String
        Dim key5 As String
        Dim key6 As String
        Dim k As Integer
        Dim k3 As String, k4 As String, k5 As String
        Dim get_int1 As Integer, get_int2 As Integer, get_int3 As Integer, get_int4 As Integer
        Dim get_crabs As String, get_crabs2 As String
        Dim hashitup As Integer, hashcheck As Integer, hashitup2 As Integer, hashcheck2 As Integer
        Dim reg1 As String, calc_string As String
        Dim calc_session_string As String
        Dim name_len As String, sn_len As String
        Dim session_total As Integer, session_len_check As Integer

        Dim p1 = InStr(key, "-")
        Dim p2 = InStr(p1 + 1, key, "-")
        Dim p3 = InStr(p2 + 1, key, "-")
        Dim p4 = InStr(p3 + 1, key, "-")
        Dim p5 = InStr(p4 + 1, key, "-")
        Dim p6 = InStr(p5 + 1, key, "-")

        reg1 = regname
        key1 = Mid(key, 1, 3)
        key2 = Mid(key, p1 + 1, p2 - p1 - 1)
        key3 = Mid(key, p2 + 1, p3 - p2 - 1)
        key4 = Mid(key, p3 + 1, p4 - p3 - 1)
        key5 = Mid(key, p4 + 1, p5 - p4 - 1)

        ' With a sixth dash the key also carries a name checksum after it: the sum of the name's
        ' character codes must equal the trailing number divided by the first digit of key2.
        If p6 > 0 Then   'Key includes Name:
            Dim name_total As Integer
            key6 = Mid(key, p5 + 1, p6 - p5 - 1)
            reg1 = ""
            name_total = 0
            For i = 1 To Len(regname)
                l = Mid(regname, i, 1)
                ' Characters from 0x7E up are replaced by Chr(i + 0x3F), which depends on their
                ' position, so the name that is checked, reg1, can differ from regname.
                If Asc(l) < &H7E Then
                    reg1 = reg1 & l
                Else
                    reg1 = reg1 & Chr(i + &H3F)
                End If
                name_total += Asc(Mid(reg1, i, 1))
            Next
            k = CInt(Val(Mid(key, p6 + 1, Len(key) - p6)) / Val(Left(key2, 1)))
            If k <> name_total Then
                GoTo Invalid_Key
            End If
        Else
            key6 = Mid(key, p5 + 1, Len(key) - p5)
        End If

        k3 = key4
        k4 = Mid(key2, 3, Len(key2) - 2)
        k5 = Mid(key3, 3, Len(key3) - 2)

        get_int1 = (Asc(Mid(k3, 1, 1)) + Asc(Mid(k3, 2, 1))) * 2
        get_int3 = (Asc(Mid(k3, Len(k3), 1)) + Asc(Mid(k3, Len(k3) - 1, 1))) * 3

        get_int2 = CInt(Val(k4) + get_int1)
        get_int4 = CInt(Val(k5) - get_int3)

        ' Each sum is split into a quotient and a remainder, and both become characters that must
        ' equal the first two and the last two characters of the name.
        hashitup = get_int2 \ 353
        hashcheck = get_int2 Mod 353
        hashitup2 = get_int4 \ 291
        hashcheck2 = get_int4 Mod 291

        get_crabs = Chr(hashitup) & Chr(hashcheck)
        get_crabs2 = Chr(hashitup2) & Chr(hashcheck2)

        calc_string = Mid(key5, 1, Len(key5) - 1)
        calc_session_string = Mid(key6, 2, Len(key6) - 1)

        sn_len = Mid(key2, 1, 1)
        name_len = Mid(key2, 2, 1)

        ' The first digit of key2 scales one total and its second digit the other; the results
        ' must equal key5 without its last character and key6 without its first.
        session_total = CInt((Val(k4) + Val(k5)) * Val(sn_len))
        session_len_check = CInt((Val(k4) + Val(key4)) * Val(name_len))

        If session_total <> Val(calc_string) Or session_len_check <> Val(calc_session_string) Then
            GoTo Invalid_Key
        End If

        If Mid(reg1, 1, 2) <> get_crabs Or Mid(reg1, Len(reg1) - 1, 2) <> get_crabs2 Then
            GoTo Invalid_Key
        End If

        ' The prefix is checked last; every earlier failure has already jumped to Invalid_Key.
        If key1 <> "AGP" Then
            GoTo Invalid_Key
        End If

        Return True

Invalid_Key:

        Return False
    End Function
End Class
