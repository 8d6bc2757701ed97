Namespace DLS
    Public Class DLS_Instrument_REGION
        Public art1 As Art1_Class
        Public RangeKey As RangeStruct
        Public RangeVelocity As RangeStruct
        ''' <summary>
        ''' Read from the last field of the region header; stays 0 if there is no "rgnh" chunk.
        ''' </summary>
        Public KeyGroup As Int16
        Public SampleUsageInfo As SampleUsageInfo_Class

        Public Sample_fusOptions As Int16
        Public Sample_usPhaseGroup As Int16
        ''' <summary>
        ''' Unsigned form of the 32-bit channel field, which is read as a signed Int32.
        ''' </summary>
        Public Sample_ulChannel As UInt32
        Public Sample_ulTableIndex As Integer
        Public SampleOBJ As WaveSampleInfo_Class


        ''' <summary>
        ''' wI is ByRef, and the loop advances it past every chunk under the region. The caller
        ''' resumes at the next sibling.
        ''' </summary>
        Public Sub New(ByVal f As RiffParserClass, ByRef wI As Integer)
            Dim parentIndex As Integer = wI
            ' Each chunk under the region is visited once. IDs not listed below are passed over by
            ' the shared increment.
            While f.ValidChunk(wI) AndAlso f.IsParent(wI, parentIndex)
                With f.Chunk(wI)
                    Select Case .ID
                        Case "art1"
                            art1 = New Art1_Class(f, wI)
                        Case "wlnk"
                            Dim tmp As Integer
                            f.ReadData_SetPosition(wI)
                            f.ReadData_Int16(Sample_fusOptions)
                            f.ReadData_Int16(Sample_usPhaseGroup)
                            f.ReadData_Int32(tmp)
                            f.ReadData_Int32(Sample_ulTableIndex)
                            If tmp < 0 Then
                                ' Maps the signed read back to its unsigned value. For example,
                                ' tmp = -1 becomes 2^32 - 1 = 4294967295.
                                Sample_ulChannel = CUInt(2 ^ 32 + tmp)
                            Else
                                Sample_ulChannel = CUInt(tmp)
                            End If


                        Case "rgnh"
                            f.ReadData_SetPosition(wI)
                            f.ReadData_Int16(RangeKey.Low)
                            f.ReadData_Int16(RangeKey.High)
                            f.ReadData_Int16(RangeVelocity.Low)
                            f.ReadData_Int16(RangeVelocity.High)
                            ' Skips the 16-bit field between the velocity range and the key group.
                            f.ReadData_Int16(0)
                            f.ReadData_Int16(KeyGroup)


                        Case "wsmp"
                            ' Stored per region, separately from any wsmp kept inside the wave
                            ' sample object.
                            SampleUsageInfo = New SampleUsageInfo_Class(f, wI)
                    End Select


                    wI += 1
                End With

            End While
        End Sub
    End Class
End Namespace
