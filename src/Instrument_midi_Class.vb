' Plays notes for one instrument and tuning on a MIDI channel taken from MidiOBJ, and switches
' each note off once it has sounded longer than NotesDurationMS. Every instance registers an
' EventClass in the shared objList. One shared thread, started by the first constructor, raises
' wEvent on each registered object every 100 ms under ThreadLock, and the owning instance's
' handler silences expired notes. Notes are tracked per string in ActiveStrings, with start ticks
' in ActiveStrings_STime, and by note number in ActiveNotes; 0 means empty. TuningID only takes
' effect after InstrumentID is set, and Free unregisters the instance and releases its channel.
Option Strict Off
Option Explicit On

Public Class Instrument_midi_Class

    Public MidiOBJ As Midi_Class = Global_MidiObj

    Private wChannelID As Integer

    Private ActiveStrings(10) As Integer
    Private ActiveStrings_STime(10) As Integer

    Private ActiveNotes(128) As Integer

    Public NotesDurationMS As Integer = 4000
    Private wVolume As Integer
    Private wInstrument As Instrument_Class
    Private wTuning As Instrument_Tuning_Class


    Private wThreadID As Integer

    ''' <summary>
    ''' All note bookkeeping and the timer pass lock this object. SyncLock is re-entrant on the same
    ''' thread, so NoteOn, MuteActiveNotes and the timer handler can call NoteOff while already
    ''' holding it.
    ''' </summary>
    Private Shared ThreadLock As New Object
    Private Shared objList As New System.Collections.Generic.List(Of EventClass)
    Private Shared wThread As System.Threading.Thread
    Private Shared wEndThread As Boolean = False
    Private Shared IDCounter As Integer = -10000000


    Private curPatchID As Integer
    Public ReadOnly Property PatchID() As Integer
        Get
            Return curPatchID
        End Get
    End Property

    Public Sub New()
        'SE IL THREAD NON è ATTIVO RICREALO
        If wThread Is Nothing Then
            wThread = New System.Threading.Thread(AddressOf ThreadSUB)
            wThread.Start()
        End If

        wThreadID = IDCounter
        IDCounter += 1

        SyncLock ThreadLock
            EventObj = New EventClass
            objList.Add(EventObj)
        End SyncLock
    End Sub
    Public Shared Sub EndThread()
        wEndThread = True

        If wThread Is Nothing = False Then
            ' Waits at most 2 seconds for the current pass to end. wThread stays assigned
            ' afterwards, so later constructors never start the thread again.
            wThread.Join(2000)
        End If
    End Sub

    Public Property Volume() As Integer
        Get
            Volume = wVolume
        End Get
        Set(ByVal Value As Integer)
            'MUST BE USED FOR PLAYALONG WITHG MUSIC
            wVolume = Value
        End Set
    End Property


    Public Sub RequestPatch(ByVal PatchID As Integer)
        ' A patch the synth does not know (0: the instrument has none) gets the fallback patch.
        Dim wInstINFO As DLS.DLS_Synth.InstrumentList_Struct
        If Not MidiOBJ.SynthOBJ.GetInstrument_INFO(PatchID, wInstINFO) Then PatchID = MidiOBJ.SynthOBJ.GetInstrument_ID_byPatchN(0, 26, False, "", False)
        ' Notes are silenced before the channel is freed, so their NoteOff messages still go to
        ' the channel they were started on.
        MuteActiveNotes()
        MidiOBJ.FreeChannel(wChannelID)
        MidiOBJ.RequestChannelByPatch(PatchID, wChannelID)
        curPatchID = PatchID
    End Sub
    Public Sub RequestPatchLOCK(ByVal PatchID As Integer)
        MuteActiveNotes()
        MidiOBJ.FreeChannel(wChannelID)
        MidiOBJ.LockChannel(wChannelID, PatchID)
        curPatchID = PatchID
    End Sub
    Public Sub NoteOn(ByVal NoteN As Integer, Optional ByVal Volume As Integer = 127, Optional ByVal StringN As Integer = -1)
        SyncLock ThreadLock
            ' A StringN in 0..10 records the note in that string's slot, first switching off
            ' whatever the slot still holds. Any other StringN, including the default -1, records
            ' the start tick in ActiveNotes under the note number instead.
            If StringN <= ActiveStrings.GetUpperBound(0) And StringN >= 0 Then
                If ActiveStrings(StringN) Then
                    NoteOff(ActiveStrings(StringN))
                End If

                ActiveStrings(StringN) = NoteN
                ActiveStrings_STime(StringN) = Environment.TickCount
            Else
                ActiveNotes(NoteN) = Environment.TickCount
            End If

            MidiOBJ.msgNoteOn(wChannelID, NoteN, Volume)
        End SyncLock
    End Sub
    Public Sub NoteOff(ByVal NoteN As Integer)
        SyncLock ThreadLock
            MidiOBJ.msgNoteOff(wChannelID, NoteN)
            ActiveNotes(NoteN) = 0
        End SyncLock
    End Sub
    Public Sub MuteActiveNotes()
        SyncLock ThreadLock
            ' NoteOff clears only ActiveNotes, so the string slots are zeroed here by hand.
            For J As Integer = 0 To ActiveStrings.GetUpperBound(0)
                NoteOff(ActiveStrings(J))
                ActiveStrings(J) = 0
            Next
            For J As Integer = 0 To 127
                If ActiveNotes(J) Then NoteOff(J)
            Next
        End SyncLock
    End Sub


    Public Sub PlayFret(ByVal StringN As Integer, ByVal FretN As Integer, Optional ByVal Volume As Integer = 100)
        If wTuning Is Nothing Then Exit Sub
        If StringN > wTuning.StringTuning.GetUpperBound(0) Then Exit Sub

        SyncLock ThreadLock
            If ActiveStrings(StringN) <> 0 Then NoteOff(ActiveStrings(StringN))

            ' This is the same sum as GetMidiNoteAtFret. For example, base 40 at fret 3 with
            ' AddNote 12 gives note 55.
            Dim NoteN As Integer = wTuning.StringTuning(StringN) + FretN + wTuning.AddNote

            ' NoteOn gets no string index here, so the note is also timed in ActiveNotes, and the
            ' string slot is filled directly below.
            NoteOn(NoteN, Volume)
            ActiveStrings(StringN) = NoteN
            ActiveStrings_STime(StringN) = Environment.TickCount
        End SyncLock
    End Sub


    Public Property InstrumentID() As String
        Get
            If wInstrument Is Nothing Then Return ""
            InstrumentID = wInstrument.ID
        End Get
        Set(ByVal Value As String)
            ' If the synth does not know the instrument's patch, the setter asks for bank 0,
            ' instrument 26; RequestPatch then repeats the same check.
            wInstrument = GetInstrument_ByID(Value, False)

            Dim wInstINFO As DLS.DLS_Synth.InstrumentList_Struct
            If MidiOBJ.SynthOBJ.GetInstrument_INFO(wInstrument.PatchID, wInstINFO) Then
                RequestPatch(wInstrument.PatchID)
            Else
                RequestPatch(MidiOBJ.SynthOBJ.GetInstrument_ID_byPatchN(0, 26, False, "", False))
            End If
        End Set
    End Property

    Public Property TuningID() As String
        Get
            If wTuning Is Nothing Then Return ""
            TuningID = wTuning.ID
        End Get
        Set(ByVal Value As String)
            If wInstrument Is Nothing = False Then wTuning = GetInstrumentTuning_ByID(Value, wInstrument.ID, True, False)
        End Set
    End Property


    Private Shared Sub ThreadSUB()
        Do Until wEndThread
            SyncLock ThreadLock
                For Each wEv As EventClass In objList
                    wEv.wRaiseEvent()
                Next

                'CERCA GLI STALE OBJECTS (object references, but not objects!)
                For Cont As Integer = 0 To objList.Count - 1
                    If objList(Cont).Valid = False Then
                        objList.RemoveAt(Cont)
                        Exit For
                    End If
                Next
            End SyncLock

            System.Threading.Thread.Sleep(100)
        Loop
    End Sub


    Public Sub Free()
        ' Flagging the EventClass invalid lets the shared thread drop it from objList. Clearing
        ' the WithEvents field detaches this instance's handler.
        EventObj.Valid = False
        EventObj = Nothing
        If wChannelID Then
            MuteActiveNotes()
            MidiOBJ?.FreeChannel(wChannelID)
            wChannelID = 0
        End If
    End Sub


    Private WithEvents EventObj As EventClass

    Private Class EventClass
        Public Valid As Boolean = True

        Public Event wEvent()
        Public Sub wRaiseEvent()
            RaiseEvent wEvent()
        End Sub
    End Class

    ''' <summary>
    ''' Runs on the shared thread inside its SyncLock. A note started at tick 10000 with the default
    ''' 4000 ms is switched off on the first pass after tick 14000, so it can end up to about 100 ms
    ''' late.
    ''' </summary>
    Private Sub EventObj_wEvent() Handles EventObj.wEvent
        For Cont As Integer = 0 To ActiveStrings.GetUpperBound(0)
            If ActiveStrings(Cont) <> 0 Then
                If Environment.TickCount - ActiveStrings_STime(Cont) > NotesDurationMS Then
                    NoteOff(ActiveStrings(Cont))
                    ActiveStrings(Cont) = 0
                End If
            End If
        Next


        For Cont As Integer = 0 To 127
            If ActiveNotes(Cont) Then
                If Environment.TickCount - ActiveNotes(Cont) > NotesDurationMS Then
                    NoteOff(Cont)
                End If
            End If
        Next
    End Sub

End Class
