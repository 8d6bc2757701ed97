' Collects rendered MIDI note events in a growable array of Render_MidiEvent structures. Callers
' add events one at a time and read them back by index up to TotalEvents. dbg_Print_MidiRenderList
' walks the list in order and formats each event as text.
Namespace Render
Public Class MidiEventsCollection
    Private Events() As RenderModule.Render_MidiEvent
    ''' <summary>
    ''' The array has ArraySize + 1 slots (0 to ArraySize), so 201 at first.
    ''' </summary>
    Private ArraySize As Long = 200
    Private pvTotalEvents As Long
    Public Sub New()
        ReDim Me.Events(ArraySize)
    End Sub

    ReadOnly Property TotalEvents() As Integer
        Get
            Return pvTotalEvents
        End Get
    End Property

    Public Sub AddEvent(ByVal Channel As Integer, ByVal BeatN As Double, ByVal Note As Integer, ByVal Vol As Integer)
        ' Grows by 200 slots once all ArraySize + 1 slots are filled. For example, the 202nd event
        ' triggers a resize to 401 slots.
        If pvTotalEvents > ArraySize Then
            'Need to resize the array
            ArraySize += 200
            ReDim Preserve Events(ArraySize)
        End If

        With Events(Me.pvTotalEvents)
            .Channel = Channel
            .BeatN = BeatN
            .Note = Note
            .Vol = Vol
        End With

        Me.pvTotalEvents += 1
    End Sub

    ''' <summary>
    ''' Indexes are not checked against TotalEvents. Slots past the count hold zeroed structures.
    ''' </summary>
    Public Sub GetEvent(ByVal Index As Long, ByRef Channel As Integer, ByRef BeatN As Double, ByRef Note As Integer, ByRef Vol As Integer)
        With Events(Index)
            Channel = .Channel
            BeatN = .BeatN
            Note = .Note
            Vol = .Vol
        End With
    End Sub

    Public Function GetEventSTRUCT(ByVal Index As Long) As RenderModule.Render_MidiEvent
        Return Events(Index)
    End Function

    Public Sub AddEventStruct(ByVal [Event] As RenderModule.Render_MidiEvent)
        If pvTotalEvents > ArraySize Then
            'Need to resize the array
            ArraySize += 200
            ReDim Preserve Events(ArraySize)
        End If

        Events(Me.pvTotalEvents) = [Event]
        Me.pvTotalEvents += 1
    End Sub
End Class

Public Module RenderModule
    Public Structure Render_MidiEvent
        Public BeatN As Double
        Public Channel As Integer
        Public Note As Integer
        Public Vol As Integer
    End Structure

    Public Sub dbg_Print_MidiRenderList(ByVal MidiEvents As MidiEventsCollection, Optional ByVal Caption As String = "")
        Dim i As Long
        Dim BeatN As Double
        Dim Channel As Short
        Dim Note As Integer, Vel As Integer
        Dim strBeat As String, strCh As String, strNote As String, strVol As String
        Dim wMsg As String

        For i = 0 To MidiEvents.TotalEvents - 1
            MidiEvents.GetEvent(i, Channel, BeatN, Note, Vel)
            ' Stops at the first event whose note is 0 or below. Events after it are not
            ' formatted.
            If Note <= 0 Then Exit For
            strBeat = Format(BeatN, "000.0000")
            strCh = Format(Channel, "00")
            strVol = Format(Vel, "000")
            strNote = Format(Note, "000")

            wMsg = "BeatN: " & strBeat & "  Ch: " & strCh & " Note: " & strNote & " Vol: " & strVol
        Next
    End Sub

End Module
End Namespace
