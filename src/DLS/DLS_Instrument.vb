Namespace DLS
    Public Class DLS_Instrument
        ''' <summary>
        ''' The drum flag is bit 31 of the bank word. With that bit set, the Int32 read into
        ''' pMidiBank is negative.
        ''' </summary>
        Private Const F_INSTRUMENT_DRUMS As UInt32 = &H80000000UL
        ''' <summary>
        ''' Holds one DLS_Instrument_REGION for each "rgn " LIST found under this instrument, in
        ''' file order.
        ''' </summary>
        Public Regions As New Collection

        Private pName As String
        Public ReadOnly Property Name() As String
            Get
                Return pName
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return pName
        End Function


        Private pIsDrums As Boolean = False
        Public ReadOnly Property isDrums() As Boolean
            Get
                Return pIsDrums
            End Get
        End Property

        Private pMidiBank As Integer
        Public ReadOnly Property MidiBank() As Integer
            Get
                Return pMidiBank
            End Get
        End Property
        Private pMidiInstrumentN As Integer
        Public ReadOnly Property MidiInstrumentN() As Integer
            Get
                Return pMidiInstrumentN
            End Get
        End Property
        ''' <summary>
        ''' Stays Nothing unless an "art1" chunk sits directly in this instrument's chunk run.
        ''' </summary>
        Public art1 As Art1_Class

        Private pID As Integer
        Public ReadOnly Property ID() As Integer
            Get
                Return pID
            End Get
        End Property

        Private pOwnerID As Integer
        Public ReadOnly Property OwnerID() As Integer
            Get
                Return pOwnerID
            End Get
        End Property

        ''' <summary>
        ''' wI is ByRef, so on return the caller's index points past this instrument's subtree and
        ''' can carry on from there.
        ''' </summary>
        Public Sub New(ByVal f As RiffParserClass, ByRef wI As Integer, _
            ByVal wID As Integer, ByVal OwnerID As Integer)

            pID = wID
            pOwnerID = OwnerID
            Dim parentIndex As Integer = wI
            ' Walks the chunks in order while the parser still counts them under the starting
            ' chunk. The first chunk outside that subtree ends the walk.
            While f.ValidChunk(wI) AndAlso f.IsParent(wI, parentIndex)
                With f.Chunk(wI)
                    ' Reads one byte less than the chunk holds.
                    If .ID = "INAM" Then f.ReadAllChunkData_ToString(wI, pName, .DataSize - 1)

                    If .ID = "LIST" And .ExtraId = "rgn " Then
                        ' The region constructor moves wI past the whole region subtree itself.
                        ' For that reason this branch does not increment wI, or the chunk after
                        ' the region would be skipped.
                        Regions.Add(New DLS_Instrument_REGION(f, wI))


                    Else
                        If .ID = "insh" Then
                            f.ReadData_SetPosition(wI)
                            ' Skips the first 32-bit field of the header, which is not kept.
                            f.ReadData_Int32(0)
                            f.ReadData_Int32(pMidiBank)
                            f.ReadData_Int32(pMidiInstrumentN)

                            ' The And is done on the Long type that Integer and UInt32 widen to. A
                            ' negative bank keeps bit 31 there, so the drum test works.
                            If (pMidiBank And F_INSTRUMENT_DRUMS) <> 0 Then pIsDrums = True
                        End If 'ID=insh

                        If .ID = "art1" Then
                            art1 = New Art1_Class(f, wI)
                        End If

                        wI += 1
                    End If

                End With
            End While

            ' Also covers an instrument with no INAM chunk, because a Nothing string equals "" in
            ' VB.
            If pName = "" Then pName = "Unknown"
        End Sub

    End Class
End Namespace
