Namespace DLS
    Public Class SampleUsageInfo_Class
        Public usUnityNote As Int16
        Public sFineTune As Int16
        Public lAttenuation As Int32

        Public fulOptions As Int32

        ''' <summary>
        ''' Zero unless the chunk says otherwise. The loop fields are filled only when this is
        ''' exactly 1.
        ''' </summary>
        Public cSampleLoops As Integer = 0
        Public ulLoopStart As Integer
        Public ulLoopLength As Integer

        Public Sub New(ByVal f As RiffParserClass, ByVal wIndex As Integer)
            f.ReadData_SetPosition(wIndex)

            Dim cbSize As Integer
            ' Header size, later used to jump to the loop record, so any extra header bytes are
            ' skipped.
            f.ReadData_Int32(cbSize)

            f.ReadData_Int16(usUnityNote)
            f.ReadData_Int16(sFineTune)
            f.ReadData_Int32(lAttenuation)
            f.ReadData_Int32(fulOptions)
            f.ReadData_Int32(cSampleLoops)

            If cSampleLoops = 1 Then
                ' Loop records start right after the header, at offset cbSize within the chunk.
                f.ReadData_SetPosition(wIndex, cbSize)
                ' The first two 32-bit fields of the loop record are discarded; only start and
                ' length are kept.
                f.ReadData_Int32(0)
                f.ReadData_Int32(0)
                f.ReadData_Int32(ulLoopStart) 'zero-indexed
                f.ReadData_Int32(ulLoopLength)
            End If


        End Sub
        ''' <summary>
        ''' Default with unity note 60 and no loops, used when a wave has no wsmp chunk.
        ''' </summary>
        Public Sub New()
            usUnityNote = 60
        End Sub

    End Class
End Namespace
