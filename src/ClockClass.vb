''' <summary>
''' Counts musical time in beats against one Stopwatch shared by every clock. While paused, the beat
''' position is kept in lSetTime. Start works out a virtual start second, sTime, so that CurTime =
''' (elapsed seconds - sTime) * beatsPerSecond carries on from that position. The BPM setter pauses
''' a running clock, changes the rate and restarts it, so the beat position stays the same and only
''' its speed changes. For example, at beat 10 and 60 BPM, switching to 120 BPM keeps beat 10, and
''' one second later CurTime is 12. A new clock starts paused at beat 0 with 60 BPM.
''' </summary>
Public Class ClockClass
    ' A monotonic clock: Microsoft.VisualBasic.Timer restarts at midnight.
    Private Shared ReadOnly Watch As Stopwatch = Stopwatch.StartNew()
    Private Paused As Boolean = True
    Private lSetTime As Double = 0
    Private sTime As Double
    Private beatsPerSecond As Double = 1
    Private wBPM As Single = 60 '1 beat per second


    Public Property BPM() As Single
        Get
            Return wBPM
        End Get
        Set(ByVal Value As Single)
            Dim wPaused As Boolean = False

            If Paused = False Then
                wPaused = True
                Pause()
            End If

            wBPM = Value
            beatsPerSecond = wBPM / 60

            SetTime(lSetTime)
            If wPaused = True Then Start()

        End Set
    End Property
    Public Sub Start()
        If Paused = True Then
            sTime = Watch.Elapsed.TotalSeconds - lSetTime / beatsPerSecond
            Paused = False
        End If
    End Sub
    Public Sub Pause()
        lSetTime = CurTime
        Paused = True
    End Sub
    Public Sub SetTime(ByVal NewTime As Double)
        lSetTime = NewTime

        If Paused = False Then sTime = Watch.Elapsed.TotalSeconds - lSetTime / beatsPerSecond

    End Sub
    Public ReadOnly Property CurTime() As Double
        Get
            Dim cTime As Double

            If Paused = True Then Return lSetTime

            cTime = Watch.Elapsed.TotalSeconds
            Return (cTime - sTime) * beatsPerSecond

        End Get
    End Property
    Public ReadOnly Property CurTimeSECS() As Double
        Get
            Return CurTime / beatsPerSecond
        End Get
    End Property
    Public Function Util_SecsToBPM(ByVal Secs As Double) As Double
        Return Secs * beatsPerSecond
    End Function
    Public Function Util_BeatsToSecs(ByVal Beats As Double) As Double
        Return ((60 / wBPM) * Beats)
    End Function

End Class
