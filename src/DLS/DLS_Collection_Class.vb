Namespace DLS
Public Class DLS_Collection_Class
    Public Const FirstInstrumentID As Integer = Integer.MinValue
    Private Shared InstIDCounter As Integer = DLS_Collection_Class.FirstInstrumentID
    Private Shared IDCounter As Integer = 0
    'member variables

    Private pTotalInstruments As Integer = 0
    ''' <summary>
    ''' Keyed by instrument ID as a string. An Integer passed to Item is taken as a one-based
    ''' position, which is why the ID lookup below converts with CStr.
    ''' </summary>
    Private Instruments As New Collection

    Dim Samples As New List(Of WaveSampleInfo_Class)

    Private pName As String
    Private pDescription As String
    Private pCopyright As String
    Private pFilePath As String
    Private pID As Integer

    Public ReadOnly Property TotalInstruments() As Integer
        Get
            Return pTotalInstruments
        End Get
    End Property

    Public ReadOnly Property ID As Integer
        Get
            Return pID
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return pName
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return pDescription
        End Get
    End Property

    Public ReadOnly Property Copyright() As String
        Get
            Return pCopyright
        End Get
    End Property

    Public ReadOnly Property FilePath() As String
        Get
            Return pFilePath
        End Get
    End Property


    Public Function GetInstrument_byID(ByVal ID As Integer) As DLS_Instrument
        Try
            ' A missing ID, or any error during the lookup, gives Nothing.
            If Instruments.Contains(ID) = True Then
                GetInstrument_byID = Instruments(CStr(ID))
            Else
                GetInstrument_byID = Nothing
            End If
        Catch ex As Exception
            GetInstrument_byID = Nothing
        End Try
    End Function

    Public Function GetInstrument_byPatch(ByVal InstN As Integer, ByVal BankN As Integer, ByVal isDrums As Boolean) As DLS_Instrument
        Dim i As DLS_Instrument

        For Each i In Instruments
            ' Returns the first instrument whose bank, program number and drum flag all match, or
            ' Nothing if none does.
            If i.MidiBank = BankN And i.MidiInstrumentN = InstN And i.isDrums = isDrums Then
                Return i
            End If
        Next
        Return Nothing
    End Function

    Public Function GetInstrument(ByVal Index As Integer) As DLS_Instrument
        Try
            ' Index is a one-based position in load order. An out-of-range index raises an error
            ' inside Item, and the method returns Nothing.
            GetInstrument = Instruments.Item(Index)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Dim PoolTable() As Integer
    Dim PoolTable_ToSample() As WaveSampleInfo_Class
    ''' <summary>
    ''' Starts at Integer.MaxValue so the first wave sample replaces it. After loading it holds the
    ''' smallest DataOffset, which is the base that pool table offsets are measured from.
    ''' </summary>
    Dim WaveData_StartOffset As Integer = Integer.MaxValue
    ReadOnly Property PoolTable_Sample(ByVal Index As Integer) As WaveSampleInfo_Class
        Get
            Return PoolTable_ToSample(Index)
        End Get
    End Property

    ''' <summary>
    ''' Shared by all instances. LoadDLSFile resets it to 0, opens the optional .samples file into
    ''' it as a decode stream, and frees that stream before returning.
    ''' </summary>
    Public Shared Samples_BassHandle As Integer

    Public Function LoadDLSFile(ByVal FilePath As String, _
                                ByVal SkipSamplesData As Boolean) As Boolean
        Dim r As New RiffParserClass
        If r.OpenFile(FilePath) = False Then Return False
        r.ParseFile()

        Dim SkipIndex = r.FindChunk(0, "RIFF", "DLS ", -10)
        Dim RootIndex As Integer = SkipIndex
        If SkipIndex = -1 Then Return False

        pFilePath = FilePath

        '1. LOAD SAMPLES

        Dim wvFileForSamples As String

        wvFileForSamples = FilePath + ".samples"
        Samples_BassHandle = 0
        ' If the file exists but cannot be opened, an error box is shown and loading continues
        ' with the handle at 0.
        If IO.File.Exists(wvFileForSamples) Then

            Samples_BassHandle = BASS_StreamCreateFileEX(0, wvFileForSamples, 0, 0, BASS_STREAM_DECODE)
            If Samples_BassHandle = 0 Then
                MsgBox2("Error opening samples: " + vbNewLine + FilePath + ".samples", MsgBoxStyle.Critical, "Load Dls")
            End If
        End If

        ' Visits chunks in index order for as long as they stay inside the root DLS chunk.
        While (r.ValidChunk(SkipIndex) AndAlso r.IsParent(SkipIndex, RootIndex))

            Dim c As RiffParserClass.ChunkInfoCLASS = r.Chunk(SkipIndex)
            Select Case c.ID
                Case "colh"
                    ' UInt32 ulInstruments;    // Number of Instruments
                    r.ReadData_SetPosition(SkipIndex, 0)
                    r.ReadData_Int32(pTotalInstruments)

                Case "LIST"
                    Select Case c.ExtraId
                        Case "ins "
                            Dim d As New DLS_Instrument(r, SkipIndex, InstIDCounter, pID)
                            Instruments.Add(d, InstIDCounter)
                            InstIDCounter += 1
                            ' Continue While skips the SkipIndex increment at the end of the loop,
                            ' so here the index moves on only as far as the constructor leaves it.
                            Continue While

                        Case "wave"
                            Dim S As New WaveSampleInfo_Class(r, SkipIndex, SkipSamplesData)
                            Samples.Add(S)
                            If S.DataOffset < WaveData_StartOffset Then WaveData_StartOffset = S.DataOffset
                            Continue While

                    End Select

                Case "ptbl"
                    r.ReadData_SetPosition(SkipIndex, 0)
                    Dim ptblOffset As Integer
                    Dim totalSamples As Integer
                    r.ReadData_Int32(ptblOffset)
                    r.ReadData_Int32(totalSamples)

                    ' Rejects a table whose offset lies outside the chunk, or whose count needs
                    ' more 4-byte entries than remain. For example, DataSize 48 with offset 8
                    ' allows at most 40 \ 4 = 10 entries.
                    If ptblOffset < 0 OrElse ptblOffset > c.DataSize OrElse _
                       totalSamples < 0 OrElse totalSamples > (c.DataSize - ptblOffset) \ 4 Then
                        If Samples_BassHandle <> 0 Then BASS_StreamFree(Samples_BassHandle)
                        Return False
                    End If

                    r.ReadData_SetPosition(SkipIndex, ptblOffset)
                    ReDim PoolTable(totalSamples - 1)

                    r.ReadData_Int32Array(PoolTable, -1)

                Case "INAM"
                    r.ReadAllChunkData_ToString(SkipIndex, pName, c.DataSize - 1)
                Case "ISBJ"
                    r.ReadAllChunkData_ToString(SkipIndex, pDescription, c.DataSize - 1)
                Case "ICOP"
                    r.ReadAllChunkData_ToString(SkipIndex, pCopyright, c.DataSize - 1)

            End Select

            SkipIndex += 1
        End While

        '2. SET TO EACH REGION THE RESPECTIVE SAMPLE OBJECT

        ReDim PoolTable_ToSample(PoolTable.GetUpperBound(0))
        For index As Integer = 0 To PoolTable.GetUpperBound(0)
            Dim offsetFromStart As Integer = PoolTable(index)
            Dim PtWaveOffset_toBeFound As Integer
            Dim PtWaveOffset_toBeFound_Sample As WaveSampleInfo_Class
            Dim difference As Integer
            'Look for wave chunk start, within 32 bytes

            For Each PtWaveOffset_toBeFound_Sample In Samples
                PtWaveOffset_toBeFound = PtWaveOffset_toBeFound_Sample.DataOffset
                ' Example: base 1000, table offset 500 and a sample at 1508 give a difference of
                ' 8, which is within 32, so that sample is taken. The first sample that matches
                ' wins.
                difference = PtWaveOffset_toBeFound - WaveData_StartOffset - offsetFromStart
                If Math.Abs(difference) < 32 Then
                    PoolTable_ToSample(index) = PtWaveOffset_toBeFound_Sample
                    ' Interpolation data is prepared only when sample data was loaded.
                    If SkipSamplesData = True Then Exit For

                    PtWaveOffset_toBeFound_Sample.PrepareDataForInterpolation()
                    Exit For
                End If
            Next
        Next

        Dim dlsi As DLS_Instrument
        Dim reg As DLS_Instrument_REGION

        For Each dlsi In Instruments

            For Each reg In dlsi.Regions

                ' A region whose table index falls outside the pool table keeps its current
                ' SampleOBJ.
                If reg.Sample_ulTableIndex >= 0 AndAlso reg.Sample_ulTableIndex <= PoolTable_ToSample.GetUpperBound(0) Then
                    reg.SampleOBJ = PoolTable_ToSample(reg.Sample_ulTableIndex)
                End If

            Next
        Next

        If DLS_Collection_Class.Samples_BassHandle <> 0 Then BASS_StreamFree(Samples_BassHandle)




        Return True
    End Function

    Public Sub New()
        ' The first collection gets ID 1, and each later one gets the next number.
        IDCounter += 1
        pID = IDCounter
    End Sub
End Class
End Namespace
