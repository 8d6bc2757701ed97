Imports System.Runtime.InteropServices


Namespace DLS
    Public Class WaveSampleInfo_Class
        Public WaveFormat As WaveFormatInfo_Class

        Public SampleUsageInfo As New SampleUsageInfo_Class

        Public Data() As Int16
        ''' <summary>
        ''' Stays -1 until a "data" chunk is seen. It is set even when the samples themselves are
        ''' not loaded.
        ''' </summary>
        Public DataOffset As Integer = -1   'Channel Offset
        Public Name As String

        ' Both GCHandle and Locked are necessary to be used with BASS.
        Private Handle As GCHandle
        Private Locked As Boolean = False

        'This is necessary to let the interpolation algorythm work
        Public Sub PrepareDataForInterpolation()
            ' Without loops there is nothing to wrap, so Data is left untouched.
            If SampleUsageInfo Is Nothing OrElse SampleUsageInfo.cSampleLoops = 0 Then Return
            Dim i As Integer
            With SampleUsageInfo
                ' Moves the loop start forward by the 3 padding samples placed before the audio in
                ' the constructor. Each call adds 3 again.
                .ulLoopStart += 3
                For i = 0 To 3
                    ' Copies 4 samples from the loop start to just past the loop end. An
                    ' interpolator reading beyond the end then sees the loop's start values.
                    Data(.ulLoopStart + .ulLoopLength + i) = Data(.ulLoopStart + i)
                Next
            End With
        End Sub

        ''' <summary>
        ''' wI is ByRef and ends past this wave's subtree. SkipSampleData keeps the format and
        ''' offset but leaves Data as Nothing.
        ''' </summary>
        Public Sub New(ByVal f As RiffParserClass, ByRef wI As Integer, ByVal Optional SkipSampleData As Boolean = False)
            Dim parentIndex As Integer = wI
            While f.ValidChunk(wI) AndAlso f.IsParent(wI, parentIndex)
                With f.Chunk(wI)
                    Select Case .ID
                        Case "fmt "
                            WaveFormat = New WaveFormatInfo_Class(f, wI)

                        Case "wsmp"
                            SampleUsageInfo = New SampleUsageInfo_Class(f, wI)

                        Case "data"
                            DataOffset = .DataOffset

                            ' Needs the "fmt " chunk to come before "data", since WaveFormat is
                            ' Nothing until then.
                            If WaveFormat.wFormatTag = 1 Then 'WAVE_FORMAT_PCM
                                ' Only 16-bit PCM is loaded; any other format leaves Data as
                                ' Nothing.
                                If WaveFormat.wBitsPerSample = 16 And Not SkipSampleData Then
                                    'PCM 16 bit de amplitud
                                    ReDim Data(.DataSize \ 2)

                                    ' When a BASS sample handle is set, the data comes through
                                    ' BASS; otherwise it is read from the chunk.
                                    If DLS_Collection_Class.Samples_BassHandle <> Nothing Then
                                        BASSMain.BASS_util_GetChannelData(Data, DLS_Collection_Class.Samples_BassHandle, .DataSize)
                                    Else
                                        f.ReadAllChunkData_ToInt16Array(wI, Data, -10000)
                                    End If

                                    ' Pre-Allocate Interpolation Area
                                    Dim upper As Integer = Data.GetUpperBound(0)
                                    ' Indices 0 to upper + 8. With upper = 50, samples land at 3
                                    ' to 53, with 3 zero slots before them and 5 after.
                                    Dim arr(upper + 8) As Short
                                    For i As Integer = 0 To upper
                                        arr(i + 3) = Data(i)
                                    Next i
                                    ' Replaces the array, so any handle pinned earlier refers to
                                    ' the old one.
                                    Data = arr
                                End If
                            End If
                        Case "INAM"
                            f.ReadAllChunkData_ToString(wI, Name, .DataSize - 1)
                    End Select

                    wI += 1
                End With
            End While

        End Sub

        ''' <summary>
        ''' Pins Data so its address stays fixed for BASS. The Locked flag makes later calls do
        ''' nothing.
        ''' </summary>
        Public Sub Lock()
            If Locked Then
                Return
            End If
            Handle = GCHandle.Alloc(Data, GCHandleType.Pinned)
            Locked = True
        End Sub
    End Class
End Namespace
