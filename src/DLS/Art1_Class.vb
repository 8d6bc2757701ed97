Namespace DLS
    Public Class Art1_Class
        ''' <summary>
        ''' Count of connection records to read; the constructor clamps it to what fits in the chunk
        ''' after the header.
        ''' </summary>
        Public cConnectionBlocks As Integer
        ''' <summary>
        ''' Filled from index 1 to cConnectionBlocks; slot 0 keeps its default value.
        ''' </summary>
        Public Connections() As Art1_ConnectionBlock_Struct

        ''' <summary>
        ''' Bytes per connection record: four 16-bit fields plus one 32-bit scale.
        ''' </summary>
        Private Const CONNECTION_BLOCK_SIZE As Integer = 12

        Public Sub New(ByVal f As RiffParserClass, ByVal wI As Integer)
            f.ReadData_SetPosition(wI)
            Dim cbCOnnectionSize As Integer
            f.ReadData_Int32(cbCOnnectionSize)
            f.ReadData_Int32(cConnectionBlocks)

            ' Bytes left for records after the header. For example, DataSize 40 with an 8-byte
            ' header leaves 32.
            Dim available As Long = CLng(f.Chunk(wI).DataSize) - Math.Max(cbCOnnectionSize, 0)
            If cConnectionBlocks < 0 OrElse available < CONNECTION_BLOCK_SIZE Then
                cConnectionBlocks = 0
            ElseIf cConnectionBlocks > available \ CONNECTION_BLOCK_SIZE Then
                cConnectionBlocks = CInt(available \ CONNECTION_BLOCK_SIZE)
            End If
            ReDim Connections(cConnectionBlocks)

            Dim v As Object
            ' Skips the header by its declared size, so the records are read from where the header
            ' ends.
            f.ReadData_SetPosition(wI, cbCOnnectionSize)
            For iConnection As Integer = 1 To cConnectionBlocks
                v = f.ReadData_Structure(GetType(Art1_ConnectionBlock_Struct))
                ' A Nothing result leaves that slot at its default, which reads as empty.
                If v IsNot Nothing Then
                    Connections(iConnection) = CType(v, Art1_ConnectionBlock_Struct)
                End If
            Next
        End Sub

    End Class
End Namespace
