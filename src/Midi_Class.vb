' Maps logical channel IDs onto a limited set of physical MIDI channels and sends notes, patches,
' volume and pan to one of two output back ends: a DLS synth or a DxMidiApiClass device. Callers
' get IDs from RequestChannelByPatch or LockChannel, then pass them to the msg and Set methods,
' which turn them into a physical channel through GetChannelN. Every allocation and release scans
' the shared RequestedChannelCol to work out which channels are in use, and overflow requests
' share the default channel. The two Use flags pick the back end, and the matching output object
' must be assigned before notes are sent.
Option Strict On
Option Explicit On

Public Class Midi_Class
#Region "Constants"
    Public Const PercussionChannelID As Integer = 9
    Public Const DefaultChannelID As Integer = 0
    Public Const PianoChannelID As Integer = 0
    Public Const StringChannelID As Integer = 1
    ''' <summary>
    ''' The default channel and the percussion channel are never handed out by the allocators, so
    ''' requests that find no free channel fall back to the default channel.
    ''' </summary>
    Private Const PercussionChannelN As Integer = 9
    Private Const DefaultChannelVol As Integer = 100
#End Region

#Region "Variables"
    Private wSynthOBJ As DLS.DLS_Synth
    Private wDxMidiOBJ As DxMidiApiClass
    ''' <summary>
    ''' Holds one ChannelInfo_Class per allocated ID, keyed by CStr(ID). It is the only record of
    ''' which physical channels are taken.
    ''' </summary>
    Private RequestedChannelCol As New Collection
    ''' <summary>
    ''' The in-use arrays are sized TotalChannels, giving indexes 0 to 16, and the allocators scan 1
    ''' to TotalChannels.
    ''' </summary>
    Private TotalChannels As Integer = 16
    Private DefaultChannelN As Integer = 0
    ''' <summary>
    ''' Allocated IDs start at 1000, so they never collide with the fixed IDs 0, 1 and 9 that
    ''' callers use directly.
    ''' </summary>
    Private IDCounter As Integer = 1000
    Private wUseDxMidi As Boolean
    Private wUseCustomSynth As Boolean
#End Region

    ''' <summary>
    ''' One logical channel. LockedChannel entries own their physical channel outright, while
    ''' unlocked ones may share it or be moved back to the default channel.
    ''' </summary>
    Private Class ChannelInfo_Class
        Public PatchID As Integer
        Public MapToChannelN As Integer
        Public ID As Integer
        ''' <summary>
        ''' Set from DateTime ticks at creation and refreshed by GetChannelN, so LockChannel can
        ''' pick the least recently used unlocked entry.
        ''' </summary>
        Public LastMsgTime As Long
        Public LockedChannel As Boolean
        Public Overrides Function ToString() As String
            ToString = "ID: " & CStr(Me.ID) & vbCrLf & _
                "MapToChannelN: " & CStr(Me.MapToChannelN) & vbCrLf & _
                "LockedChannel: " & CStr(Me.LockedChannel)
        End Function
    End Class

#Region "Routines"
    ''' <summary>
    ''' The two Use properties are kept mutually exclusive: setting either one sets the other to its
    ''' opposite.
    ''' </summary>
    Public Property UseDXMidi() As Boolean
        Get
            Return wUseDxMidi
        End Get
        Set(ByVal Value As Boolean)
            wUseDxMidi = Value
            wUseCustomSynth = Not Value
        End Set
    End Property

    Public Property UseCustomSynth() As Boolean
        Get
            Return wUseCustomSynth
        End Get
        Set(ByVal Value As Boolean)
            wUseDxMidi = Not Value
            wUseCustomSynth = Value
        End Set
    End Property

    ''' <summary>
    ''' Reserves a locked channel under the fixed ID 1. When LockChannel succeeds, its entry is
    ''' re-keyed from the generated ID to "1". When it fails, a separate locked entry mapped to
    ''' channel 0 is added. Key "1" must not already be present, since Collection.Add raises an
    ''' error on a duplicate key.
    ''' </summary>
    Public Sub CreateStringChannel()
        Dim tmpMapN As Integer
        If Me.SynthOBJ Is Nothing = False Then
            Dim tmpPatchID As Integer = Me.SynthOBJ.GetInstrument_ID_byPatchN(0, 50, False)
            ' LockChannel writes the newly generated ID into tmpMapN, and that ID is the key
            ' removed on the success path.
            If LockChannel(tmpMapN, tmpPatchID) = False Then
                Dim tmpNewInfo As New ChannelInfo_Class
                tmpNewInfo.ID = Midi_Class.StringChannelID
                tmpNewInfo.LockedChannel = True
                tmpNewInfo.MapToChannelN = Midi_Class.DefaultChannelID
                tmpNewInfo.PatchID = Midi_Class.DefaultChannelID
                RequestedChannelCol.Add(tmpNewInfo, CStr(Midi_Class.StringChannelID))
            Else
                Dim tmpNewInfo As ChannelInfo_Class = CType(RequestedChannelCol.Item(CStr(tmpMapN)), ChannelInfo_Class)
                tmpNewInfo.ID = Midi_Class.StringChannelID
                RequestedChannelCol.Remove(CStr(tmpMapN))
                RequestedChannelCol.Add(tmpNewInfo, CStr(Midi_Class.StringChannelID))
            End If
        End If
    End Sub

    Public Property DxMidiOBJ() As DxMidiApiClass
        Get
            Return wDxMidiOBJ
        End Get
        Set(ByVal Value As DxMidiApiClass)
            wDxMidiOBJ = Value
            ' Gives the default channel and the percussion channel patch-list index 0 when the
            ' device is attached.
            wDxMidiOBJ.SetChannelPatch(Midi_Class.PianoChannelID, Midi_Class.PianoChannelID)
            wDxMidiOBJ.SetChannelPatch(Midi_Class.PercussionChannelID, Midi_Class.PianoChannelID)
        End Set
    End Property

    Public Property SynthOBJ() As DLS.DLS_Synth
        Get
            Return wSynthOBJ
        End Get
        Set(ByVal Value As DLS.DLS_Synth)
            wSynthOBJ = Value
            ' Installs an instrument on the default channel and a percussion instrument on channel
            ' 9 as soon as the synth is attached.
            wSynthOBJ.msgSetInstrument(Me.DefaultChannelN, wSynthOBJ.GetInstrument_ID_byPatchN(Midi_Class.PianoChannelID, Midi_Class.PianoChannelID, False))
            wSynthOBJ.msgSetInstrument(Midi_Class.PercussionChannelID, wSynthOBJ.GetInstrument_ID_byPatchN(Integer.MinValue, Midi_Class.PianoChannelID, True))
        End Set
    End Property

    Public Sub UpdateDefaultPatch()
        wSynthOBJ.msgSetInstrument(Me.DefaultChannelN, wSynthOBJ.GetInstrument_ID_byPatchN(Midi_Class.PianoChannelID, Midi_Class.PianoChannelID, False))
    End Sub

    ''' <summary>
    ''' Only locked entries and the fixed percussion ID change the patch. For unlocked requested IDs
    ''' the call is ignored, because their physical channel may be shared.
    ''' </summary>
    Public Sub SetChannelPatch(ByVal ChannelID As Integer, ByVal PatchID As Integer)
        If RequestedChannelCol.Contains(CStr(ChannelID)) = True Then
            Dim tmpExistingInfo As ChannelInfo_Class = CType(RequestedChannelCol.Item(CStr(ChannelID)), ChannelInfo_Class)
            If tmpExistingInfo.LockedChannel = True Then
                pvSetChannelPatch(tmpExistingInfo.MapToChannelN, PatchID)
                ' Storing PatchID lets UnLockChannel reapply it if the entry is later moved to
                ' another channel.
                tmpExistingInfo.PatchID = PatchID
            End If
        ElseIf ChannelID = Midi_Class.PercussionChannelID Then
            pvSetChannelPatch(Midi_Class.PercussionChannelID, PatchID)
        End If

    End Sub

    ''' <summary>
    ''' With the custom synth, the DLS instrument ID is sent directly. Otherwise the DLS instrument
    ''' and bank numbers are matched against the DxMidi patch list, and the matching list index is
    ''' sent.
    ''' </summary>
    Private Sub pvSetChannelPatch(ByVal MidiChannelN As Integer, ByVal PatchID As Integer)
        If wUseCustomSynth = True Then
            wSynthOBJ.msgSetInstrument(MidiChannelN, PatchID)
        Else
            Dim tmpInstrumentInfo As DLS.DLS_Synth.InstrumentList_Struct
            wSynthOBJ.GetInstrument_INFO(PatchID, tmpInstrumentInfo)

            Dim tmpDxPatchList() As DxMidiApiClass.Midi_PatchList_Struct
            wDxMidiOBJ.GetInstrumentList(False, tmpDxPatchList)
            ' If no entry matches, index 0 is used, so an unknown instrument plays as the first
            ' patch in the list.
            Dim tmpFoundAtN As Integer = 0
            For X As Integer = tmpDxPatchList.GetLowerBound(0) To tmpDxPatchList.GetUpperBound(0)
                With tmpDxPatchList(X)
                    If .Byte1 = tmpInstrumentInfo.DLS_MidiInstrumentN And _
                        .Byte2 * 256 = tmpInstrumentInfo.DLS_MidiBankN Then
                        tmpFoundAtN = X
                        Exit For
                    End If
                End With
            Next

            wDxMidiOBJ.SetChannelPatch(MidiChannelN, tmpFoundAtN)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same access rules as SetChannelPatch: only locked entries or the percussion ID
    ''' reach the back end.
    ''' </summary>
    Public Sub SetChannelVol(ByVal ChannelID As Integer, ByVal Volume As Integer)
        If RequestedChannelCol.Contains(CStr(ChannelID)) = True Then
            Dim tmpExistingInfo As ChannelInfo_Class = CType(RequestedChannelCol.Item(CStr(ChannelID)), ChannelInfo_Class)
            If tmpExistingInfo.LockedChannel = True Then
                If wUseCustomSynth = True Then
                    wSynthOBJ.msgSetChannelVolume(tmpExistingInfo.MapToChannelN, Volume)
                Else
                    wDxMidiOBJ.SetChannelVolume(tmpExistingInfo.MapToChannelN, Volume)
                End If
            End If
        ElseIf ChannelID = Midi_Class.PercussionChannelID Then
            If wUseCustomSynth = True Then
                wSynthOBJ.msgSetChannelVolume(Midi_Class.PercussionChannelID, Volume)
            Else
                wDxMidiOBJ.SetChannelVolume(Midi_Class.PercussionChannelID, Volume)
            End If
        End If
    End Sub

    Public Sub SetChannelPan(ByVal ChannelID As Integer, ByVal Pan As Integer)
        If RequestedChannelCol.Contains(CStr(ChannelID)) = True Then
            Dim tmpExistingInfo As ChannelInfo_Class = CType(RequestedChannelCol.Item(CStr(ChannelID)), ChannelInfo_Class)
            If tmpExistingInfo.LockedChannel = True Then
                If wUseCustomSynth = True Then
                    wSynthOBJ.msgSetChannelPan(tmpExistingInfo.MapToChannelN, Pan)
                Else
                    wDxMidiOBJ.SetChannelPan(tmpExistingInfo.MapToChannelN, Pan)
                End If
            End If
        ElseIf ChannelID = Midi_Class.PercussionChannelID Then
            If wUseCustomSynth = True Then
                wSynthOBJ.msgSetChannelPan(Midi_Class.PercussionChannelID, Pan)
            Else
                wDxMidiOBJ.SetChannelPan(Midi_Class.PercussionChannelID, Pan)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the request gets a channel other than the default one. A free channel
    ''' takes priority over sharing. For example, with channels 1 and 2 taken, a request gets
    ''' channel 3 and a patch change. With every channel except 9 taken and channel 4 unlocked on
    ''' the same patch, it shares channel 4 without a patch change. Otherwise it maps to the default
    ''' channel and returns False. ChannelID always receives a new ID.
    ''' </summary>
    Public Function RequestChannelByPatch(ByVal PatchID As Integer, ByRef ChannelID As Integer) As Boolean
        Dim tmpChannelInUse(TotalChannels) As Boolean
        Dim tmpExistingPatchChannel As Integer = -1
        For Each tmpExistingInfo As ChannelInfo_Class In Me.RequestedChannelCol
            With tmpExistingInfo
                ' Entries on the default channel are skipped, so they neither count as in use nor
                ' get chosen for sharing.
                If .MapToChannelN <> Me.DefaultChannelN Then
                    If .LockedChannel = False And .PatchID = PatchID Then
                        tmpExistingPatchChannel = .MapToChannelN
                    End If
                    tmpChannelInUse(.MapToChannelN) = True
                End If
            End With
        Next

        Dim tmpFoundUnusedChannel As Boolean
        Dim tmpFoundPatchChannel As Integer = tmpExistingPatchChannel
        For X As Integer = 1 To TotalChannels
            ' Channel 9 is kept for percussion and is never assigned here.
            If tmpChannelInUse(X) = False And X <> Midi_Class.PercussionChannelID Then
                tmpFoundUnusedChannel = True
                tmpFoundPatchChannel = X
                Exit For
            End If
        Next

        RequestChannelByPatch = (tmpFoundPatchChannel <> -1)
        Dim tmpNewInfo As New ChannelInfo_Class

        If tmpFoundPatchChannel = -1 Then
            tmpFoundPatchChannel = Me.DefaultChannelN
        End If
        tmpNewInfo.ID = Me.IDCounter
        ChannelID = Me.IDCounter
        Me.IDCounter += 1
        tmpNewInfo.LastMsgTime = Date.Now.Ticks
        tmpNewInfo.LockedChannel = False
        tmpNewInfo.PatchID = PatchID
        tmpNewInfo.MapToChannelN = tmpFoundPatchChannel

        Me.RequestedChannelCol.Add(tmpNewInfo, CStr(tmpNewInfo.ID))
        ' A patch is sent only for a freshly claimed channel. A shared channel already plays this
        ' patch, and the default channel keeps its own.
        If tmpFoundUnusedChannel = True Then
            Me.pvSetChannelPatch(tmpFoundPatchChannel, PatchID)
        End If

    End Function


    ''' <summary>
    ''' Gives the new ID exclusive use of a physical channel. It prefers a free channel. With none
    ''' free, it takes the channel of the least recently used unlocked entry and moves that entry to
    ''' the default channel. It returns False, leaving the new entry unlocked on the default
    ''' channel, only when neither is available. When PatchID is omitted, the synth's instrument for
    ''' (0, 0, False) is used.
    ''' </summary>
    Public Function LockChannel(ByRef ChannelID As Integer, Optional ByVal PatchID As Integer = -1) As Boolean
        Dim tmpChannelInUse(TotalChannels) As Boolean


        Dim tmpExistingOldestChannel As Integer = -1
        ' Starting from the current time means any existing entry, stamped earlier, can become the
        ' oldest candidate.
        Dim tmpOldestTime As Long = Now.Ticks
        Dim tmpExistingInfoToChange As ChannelInfo_Class
        For Each tmpExistingInfo As ChannelInfo_Class In Me.RequestedChannelCol
            With tmpExistingInfo
                If .MapToChannelN <> Me.DefaultChannelN Then
                    If .LockedChannel = False And .MapToChannelN <> Me.DefaultChannelN Then
                        If .LastMsgTime < tmpOldestTime Then
                            tmpOldestTime = .LastMsgTime
                            tmpExistingOldestChannel = .MapToChannelN
                            tmpExistingInfoToChange = tmpExistingInfo
                        End If
                    End If
                    tmpChannelInUse(.MapToChannelN) = True
                End If
            End With
        Next

        Dim tmpFoundUnusedChannel As Boolean
        Dim tmpFoundAssignChannel As Integer = tmpExistingOldestChannel
        For X As Integer = 1 To TotalChannels
            If tmpChannelInUse(X) = False And X <> Midi_Class.PercussionChannelID Then
                tmpFoundAssignChannel = X
                Exit For
            End If
        Next

        LockChannel = True
        Dim tmpNewChannelAllocated As Boolean = (tmpFoundAssignChannel <> -1)
        ' A free channel is always unused, so it can never equal the oldest entry's channel. This
        ' branch is therefore reached only when no free channel was found.
        If tmpFoundAssignChannel = tmpExistingOldestChannel Then
            If tmpExistingOldestChannel <> -1 Then
                tmpExistingInfoToChange.MapToChannelN = Me.DefaultChannelN
            Else
                LockChannel = False
                tmpFoundAssignChannel = Me.DefaultChannelN
                tmpNewChannelAllocated = False
            End If

        End If
        Dim tmpNewInfo As New ChannelInfo_Class
        tmpNewInfo.ID = Me.IDCounter
        ChannelID = Me.IDCounter
        Me.IDCounter += 1
        If PatchID = -1 Then
            PatchID = wSynthOBJ.GetInstrument_ID_byPatchN(0, 0, False)
        End If
        tmpNewInfo.LastMsgTime = Date.Now.Ticks
        tmpNewInfo.LockedChannel = LockChannel
        tmpNewInfo.PatchID = PatchID
        tmpNewInfo.MapToChannelN = tmpFoundAssignChannel
        Me.RequestedChannelCol.Add(tmpNewInfo, CStr(tmpNewInfo.ID))
        If LockChannel = True Then
            ' Silences and repatches the channel only after the entry has been added as locked,
            ' because both calls look the ID up in the collection.
            msgChannelAllNotesOff(ChannelID)
            SetChannelPatch(ChannelID, PatchID)
        End If
    End Function

    Public Sub FreeChannel(ByVal ChannelID As Integer)
        Me.UnLockChannel(ChannelID)
    End Sub

    ''' <summary>
    ''' Removes the ID. If it was locked, its physical channel's pan is reset to 64 and its volume
    ''' to DefaultChannelVol on the synth first. Then the most recently used entry parked on the
    ''' default channel is promoted to the first free channel, with its stored patch applied.
    ''' Unknown IDs are ignored.
    ''' </summary>
    Public Sub UnLockChannel(ByVal ChannelID As Integer)
        Dim tmpNewlyFreedChannel As ChannelInfo_Class
        If RequestedChannelCol.Contains(CStr(ChannelID)) = True Then
            Dim tmpExistingInfo As ChannelInfo_Class = CType(RequestedChannelCol.Item(CStr(ChannelID)), ChannelInfo_Class)
            If tmpExistingInfo.LockedChannel = True Then
                wSynthOBJ(tmpExistingInfo.MapToChannelN) = False
                wSynthOBJ.msgSetChannelPan(tmpExistingInfo.MapToChannelN, 64)
                wSynthOBJ.msgSetChannelVolume(tmpExistingInfo.MapToChannelN, DefaultChannelVol)
            End If

            RequestedChannelCol.Remove(CStr(ChannelID))

            Dim tmpChannelInUse(TotalChannels) As Boolean
            Dim tmpNewestTime As Long = 0
            For Each tmpExistingInfo2 As ChannelInfo_Class In RequestedChannelCol
                ' This marks the channel of every remaining entry as in use, including locked
                ' ones, so a promotion never lands on an owned channel.
                tmpChannelInUse(tmpExistingInfo2.MapToChannelN) = True
                If tmpExistingInfo2.MapToChannelN = Midi_Class.DefaultChannelID Then
                    If tmpExistingInfo2.LastMsgTime > tmpNewestTime Then
                        tmpNewestTime = tmpExistingInfo2.LastMsgTime
                        tmpNewlyFreedChannel = tmpExistingInfo2
                    End If
                End If
            Next

            For X As Integer = 1 To TotalChannels
                If tmpChannelInUse(X) = False And X <> Midi_Class.PercussionChannelID Then
                    ' With nothing on the default channel, there is nothing to promote, and the
                    ' loop ends at the first free channel.
                    If tmpNewlyFreedChannel Is Nothing = True Then
                        Exit For
                    Else
                        tmpNewlyFreedChannel.MapToChannelN = X
                        Me.pvSetChannelPatch(X, tmpNewlyFreedChannel.PatchID)
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 for an unknown ID. Otherwise it returns the synth's stream handle for the mapped
    ''' channel, whichever back end is active.
    ''' </summary>
    Public Function GetChannel_StreamHandle(ByVal ChannelID As Integer) As Integer
        Dim tmpChannelN As Integer = Me.GetChannelN(ChannelID)
        If tmpChannelN = -1 Then
            Return 0
        Else
            Return wSynthOBJ.GetChannel_StreamHandle(tmpChannelN)
        End If
    End Function

    ''' <summary>
    ''' A velocity of 0 is sent as a note-off on both back ends. The DxMidi note-off gets
    ''' DefaultChannelVol as its third argument. Nothing is sent when the active back end's object
    ''' has not been assigned.
    ''' </summary>
    Public Sub msgNoteOn(ByVal ChannelID As Integer, ByVal NoteN As Integer, ByVal Vel As Integer)
        Dim tmpChannelN As Integer = Me.GetChannelN(ChannelID)
        If tmpChannelN <> -1 Then
            If wUseCustomSynth = True And wSynthOBJ Is Nothing = False Then
                If Vel = 0 Then
                    wSynthOBJ.msgNoteOff(tmpChannelN, NoteN)
                Else
                    wSynthOBJ.msgNoteOn(tmpChannelN, NoteN, Vel)
                End If
            ElseIf wUseDxMidi = True And wDxMidiOBJ Is Nothing = False Then
                If Vel = 0 Then
                    wDxMidiOBJ.NoteOff(tmpChannelN, NoteN, Midi_Class.DefaultChannelVol)
                Else
                    wDxMidiOBJ.NoteOn(tmpChannelN, NoteN, Vel)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only the custom synth supports this call. In DxMidi mode the call has no effect.
    ''' </summary>
    Public Sub msgPrevNoteOn(ByVal ChannelID As Integer, ByVal NoteN As Integer, ByVal Vel As Integer, ByVal BufferTimeMS As Integer)
        Dim tmpChannelN As Integer = Me.GetChannelN(ChannelID)
        If tmpChannelN <> -1 Then
            If wUseCustomSynth = True And wSynthOBJ Is Nothing = False Then
                If Vel = 0 Then
                    wSynthOBJ.msgNoteOff(tmpChannelN, NoteN)
                Else
                    wSynthOBJ.msgPrevNoteOn(tmpChannelN, NoteN, Vel, BufferTimeMS)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' The custom synth receives an all-notes-off, while the DxMidi device has the channel muted
    ''' instead.
    ''' </summary>
    Public Sub msgChannelAllNotesOff(ByVal ChannelID As Integer)
        Dim tmpChannelN As Integer = Me.GetChannelN(ChannelID)
        If tmpChannelN <> -1 Then
            If wUseCustomSynth = True And wSynthOBJ Is Nothing = False Then
                Me.wSynthOBJ.msgChannelAllNotesOff(tmpChannelN)
            ElseIf wUseDxMidi = True And wDxMidiOBJ Is Nothing = False Then
                wDxMidiOBJ.MuteChannel(tmpChannelN)
            End If
        End If
    End Sub

    Public Sub msgNoteOff(ByVal ChannelID As Integer, ByVal NoteN As Integer)
        Dim tmpChannelN As Integer = GetChannelN(ChannelID)
        If tmpChannelN <> -1 Then
            If wUseCustomSynth = True And wSynthOBJ Is Nothing = False Then
                Me.wSynthOBJ.msgNoteOff(tmpChannelN, NoteN)
            ElseIf wUseDxMidi = True And wDxMidiOBJ Is Nothing = False Then
                wDxMidiOBJ.NoteOff(tmpChannelN, NoteN, Midi_Class.DefaultChannelVol)
            End If
        End If
    End Sub

    Public Sub Debug_PrintChannelList()

        For Each tmpExistingInfo As ChannelInfo_Class In RequestedChannelCol

        Next
    End Sub

    ''' <summary>
    ''' IDs 9 and 0 map straight to channels 9 and 0 without a lookup. Other IDs resolve through the
    ''' collection, and unknown IDs give -1, which every caller treats as "do nothing". By default
    ''' each lookup refreshes LastMsgTime, so channels in active use are the last ones LockChannel
    ''' takes.
    ''' </summary>
    Public Function GetChannelN(ByVal ChannelID As Integer, Optional ByVal updateTimeStatus As Boolean = True) As Integer
        If ChannelID = Midi_Class.PercussionChannelID Then
            Return Midi_Class.PercussionChannelID
        ElseIf ChannelID = Midi_Class.DefaultChannelID Then
            Return Midi_Class.DefaultChannelID
        Else
            Dim tmpKey As String = CStr(ChannelID)
            If RequestedChannelCol.Contains(tmpKey) = True Then
                Dim tmpExistingInfo As ChannelInfo_Class = CType(RequestedChannelCol.Item(tmpKey), ChannelInfo_Class)
                If updateTimeStatus = True Then
                    tmpExistingInfo.LastMsgTime = Now.Ticks
                End If
                Return tmpExistingInfo.MapToChannelN
            Else
                Return -1
            End If
        End If

    End Function

#End Region

End Class
