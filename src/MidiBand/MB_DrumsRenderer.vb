' Renders a drum event into MIDI hits by loading a drum pattern and repeating it bar after bar
' across the event's length. Render first calls LoadPattern, which fills the shared Player from
' either the event's custom XML or a pattern file. It then walks Player's hit list once per bar,
' optionally swapping hi-hat/ride sounds for the one named in the event. Settings must be assigned
' and Player stays alive between calls.
Imports selviZo.Render

Namespace MidiBand
Public Class MB_DrumsRenderer
    ''' <summary>
    ''' Holds exactly the values Util_GetDrums_ReplaceHHValue can return, so any hit using one of
    ''' these sounds is swapped for the chosen replacement.
    ''' </summary>
    Dim OverHeadLIST() As Integer = New Integer() {42, 44, 46, _
                                       51, 53}

    Dim Player As DPatternPlayerClass

    Public [Event] As Event_Class

    Public Settings As Project_Class.DrumsSettings_Class


    Public Function Render(ByVal MidiChannelN As Integer, ByVal UseBeatPos As Double, Optional ByVal PrevCol As MidiEventsCollection = Nothing, Optional ByVal EventLength As Double = -1) As MidiEventsCollection

        Dim col As MidiEventsCollection
        If PrevCol IsNot Nothing Then
            col = PrevCol
        Else
            col = New MidiEventsCollection
        End If


        ' A pattern that fails to load leaves the collection untouched, including any
        ' caller-supplied PrevCol.
        If LoadPattern() = False Then Return col

        Dim Offset As Double = 0
        If UseBeatPos < 0 Then
            Offset = [Event].BeatPos
        Else
            Offset = UseBeatPos
        End If

        If EventLength = -1 Then EventLength = [Event].Length


        ' Int truncates, and the loop below runs 0 To N_Patterns inclusive so a partial last bar
        ' is still played: EventLength 10 with 4 beats per bar gives N_Patterns 2 and bar offsets
        ' 0, 4 and 8.
        Dim N_Patterns As Integer = Int(EventLength / Player.BeatsPerBar)

        Dim ReplaceHH As Integer = Util_GetDrums_ReplaceHHValue([Event].ReplaceHHValue)

        Dim List As ArrayList = Player.GetHitEventList


        For I As Integer = 0 To N_Patterns
            Dim Offset2 As Double = I * Player.BeatsPerBar

            For Each HitEvent As HitEventClass In List
                ' Hits at or past the event end are cut, and Exit For drops every later entry in
                ' that bar's list too.
                If HitEvent.MidiBeatN + Offset2 >= EventLength Then Exit For

                Dim SoundN As Integer = HitEvent.SoundN

                If ReplaceHH <> 0 Then
                    If Array.IndexOf(OverHeadLIST, SoundN) >= 0 Then
                        SoundN = ReplaceHH
                    End If
                End If

                ' Volume is scaled by 1.27, so a Volume of 100 becomes velocity 127.
                col.AddEvent(MidiChannelN, HitEvent.MidiBeatN + Offset2 + Offset, SoundN, CInt(HitEvent.Volume * 1.27))

            Next
        Next

        Return col
    End Function

    ''' <summary>
    ''' Matching is case-insensitive substring search; "ride" is tested before "hihat", and a hihat
    ''' name without open, close or pedal falls through to 0, meaning no replacement.
    ''' </summary>
    Private Function Util_GetDrums_ReplaceHHValue(ByVal ValueString As String) As Integer
        ValueString = LCase(ValueString)

        If ValueString.Contains("ride") Then
            If ValueString.Contains("bell") Then Return 53
            Return 51
        End If

        If ValueString.Contains("hihat") Then
            If ValueString.Contains("open") Then Return 46
            If ValueString.Contains("close") Then Return 42
            If ValueString.Contains("pedal") Then Return 44
        End If

        Return 0
    End Function


    Private Function LoadPattern() As Boolean
        ' A custom pattern takes priority over a named one; with neither, loading fails.
        If [Event].DrumsPattern = "" Or [Event].UseCustom_DrumPattern Then

            If [Event].UseCustom_DrumPattern Then
                'vai col custompattern e passalo a dpatternPLayer
                If Player Is Nothing Then Player = New DPatternPlayerClass(Nothing, Nothing)

                Dim r As New System.IO.StringReader([Event].XML_CustomDrumPattern)

                Return Player.LoadPatternFromXML(New Xml.XmlTextReader(r), "")
            End If

            Return False

        Else
            Player = New DPatternPlayerClass(Nothing, Nothing)
            ' The path is the settings folder, a backslash, the pattern name and the configured
            ' extension.
            Return Player.LoadPatternFromFile(util_Class.GetAbsolutePath(My.Settings.DrumsPatternsPath, False) & "\" & [Event].DrumsPattern & My.Settings.DrumsPatternExtension, False)

        End If

    End Function
End Class

End Namespace
