Imports System.IO
Imports System.Runtime.InteropServices

'riff file
'RIFF	        'LIST      'INFO       'INAM
'	            'Song names
'	            'ICMT      'Artist names
'	            'ICOP      'Album names
'	            'IDIT      'DateTime
'	            'ISFT      'MME Maker name

'     <1U>   Struct 1 
'  Broker     <2U
'  la data  2>   <3U>   Struct 3

'      3>

Public Class RiffParserClass

    ''' <summary>
    ''' One parsed chunk. Data_FilePos is the offset in FileData just after the 8-byte ID and size
    ''' header; for RIFF and LIST the 4-byte type read into ExtraData sits at that offset.
    ''' </summary>
    Private Structure ChunkStruct
        'header
        Dim ID As String          '4 bytes
        Dim ExtraData As String   '4 bytes 
        Dim DataSize As Integer
        ''' <summary>
        ''' DataSize rounded up to even, as RIFF pads odd data with one byte: 25 gives 26.
        ''' </summary>
        Dim AlignedDataSize As Integer
        Dim Data_FilePos As Integer
        ''' <summary>
        ''' Nesting depth, the OrderI value when the chunk was read; -1 for the top-level RIFF.
        ''' </summary>
        Dim order As Integer
        Dim OwnerChunkI As Integer   ' index of owning chunk within chunk list
    End Structure
    Public Class ChunkInfoCLASS
        Public ID As String
        Public ExtraId As String
        Public OwnerChunkIndex As Integer
        Public DataSize As Integer
        Public OrderN As Integer
        Public DataOffset As Integer
    End Class
    ''' <summary>
    ''' Stack entry for an open RIFF or LIST; EndPos is the first offset past its padded data.
    ''' </summary>
    Private Structure OrderStruct
        Dim ChunkI As Integer
        Dim EndPos As Integer
    End Structure

    Private ff As Integer = -1
    ''' <summary>
    ''' Separate cursor for the ReadData_ functions, independent of FilePos.
    ''' </summary>
    Private ReadDataPostion As Long = 1      'first value in file
    Private FileData() As Byte
    Private FileOpened As Boolean = False
    Private DataPtr As IntPtr          'pointer to FileData
    Private gh As GCHandle          ' used at file load
    Private FilePos As Long = 0
    ''' <summary>
    ''' Set to the byte count of FileData and used as the limit for header reads.
    ''' </summary>
    Private FileLength As Integer = 0
    Private ChunkList() As ChunkStruct
    Private ChunkC As Integer    'current chunk. -1 = no chunk
    Private OrderList() As OrderStruct
    Private OrderI As Integer    'current order_list item. -1 = no item

    ''' <summary>
    ''' Returns a copy of the chunk fields, or Nothing when Index is out of range.
    ''' </summary>
    Default Public ReadOnly Property Chunk(ByVal Index As Integer) As ChunkInfoCLASS    'chunk info. index is the chunk index value
        Get
            Try
                If Not ValidChunk(Index) Then Return Nothing
                Dim ret As New ChunkInfoCLASS
                ret.ID = ChunkList(Index).ID
                ret.ExtraId = ChunkList(Index).ExtraData
                ret.OwnerChunkIndex = ChunkList(Index).OwnerChunkI
                ret.DataSize = ChunkList(Index).DataSize
                ret.OrderN = ChunkList(Index).order
                ret.DataOffset = ChunkList(Index).Data_FilePos
                Return ret
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Index of the last chunk, not a count: -1 when nothing was parsed, 0 for one chunk.
    ''' </summary>
    Public ReadOnly Property TotalChunks() As Integer
        Get
            Return ChunkC
        End Get
    End Property

    Private Sub InitData()
        'redim and init values
        ReDim ChunkList(100)
        ReDim OrderList(100)
        ChunkC = -1
        OrderI = -1
    End Sub
    ''' <summary>
    ''' Loads the whole file into memory. Returns False if this instance already opened a file, the
    ''' read fails or the file has fewer than 9 bytes.
    ''' </summary>
    Public Function OpenFile(ByVal Filename As String) As Boolean
        'read file data into DataBuffer
        If FileOpened Then Return False
        Try
            FileData = My.Computer.FileSystem.ReadAllBytes(Filename)
            If UBound(FileData) < 8 Then Return False
            ' Pinned so the address from AddrOfPinnedObject stays valid; every read and write here
            ' goes through DataPtr plus an offset.
            gh = GCHandle.Alloc(FileData, GCHandleType.Pinned)
            DataPtr = gh.AddrOfPinnedObject
            FileLength = FileData.Length
            FileOpened = True

        Catch ex As Exception
            Return False
        End Try
        InitData()
        Return True
    End Function
    Public Sub CloseFile()
        If (ff <> -1) Then FileClose(ff)
        If gh.IsAllocated Then gh.Free()
        DataPtr = IntPtr.Zero
        FileData = Nothing
        FileLength = 0
        FileOpened = False
    End Sub
    ''' <summary>
    ''' Builds ChunkList in file order. Containers are pushed on OrderList and popped once FilePos
    ''' reaches their EndPos, so each chunk's owner is the innermost container still open. Stops at
    ''' the first unreadable header or at a first chunk that is not RIFF.
    ''' </summary>
    Public Sub ParseFile()
        'parse file
        FilePos = 0
        Dim checkP = FileLength

        While FilePos < FileLength

            'remove all obsoulte orders
            Dim JCF = FilePos
            ' Pops every container that ended at or before FilePos. JCF never advances, so the
            ' loop stops when the top entry is still open or the stack is empty.
            While JCF < checkP
                If OrderI <> -1 Then
                    If JCF >= OrderList(OrderI).EndPos Then
                        OrderI = OrderI - 1
                    Else
                        Exit While
                    End If
                Else
                    Exit While
                End If
            End While

            Dim NewI = ReadNextChunk()
            If NewI = -1 Then Exit While
            ' The first chunk must be RIFF; it stays in ChunkList even when parsing stops here.
            If NewI = 0 And ChunkList(NewI).ID <> "RIFF" Then Exit While

            'set order  and save bytes to data
            If OrderI <> -1 Then
                ChunkList(NewI).OwnerChunkI = OrderList(OrderI).ChunkI
            Else
                ChunkList(NewI).OwnerChunkI = -1
            End If

            Select Case ChunkList(NewI).ID
                Case "RIFF"

                    ' The placeholder sets the length read, since util_ReadFile_ToString reads
                    ' Len(wString) bytes; here the 4-byte form type.
                    ChunkList(NewI).ExtraData = "1234"
                    util_ReadFile_ToString(ChunkList(NewI).ExtraData)
                    ' FilePos stays just after the form type, so the next pass reads the first
                    ' child instead of skipping the body. EndPos counts from before the form type
                    ' because the size includes it: data at 20 with size 25 gives EndPos 20 + 26 =
                    ' 46.
                    If CLng(ChunkList(NewI).Data_FilePos) + ChunkList(NewI).AlignedDataSize > Integer.MaxValue Then Exit While
                    INC_OrderI()
                    OrderList(OrderI).ChunkI = NewI
                    OrderList(OrderI).EndPos = ChunkList(NewI).Data_FilePos + ChunkList(NewI).AlignedDataSize
                Case "LIST"         ' a riff system chunk. 

                    ChunkList(NewI).ExtraData = "1234"
                    util_ReadFile_ToString(ChunkList(NewI).ExtraData)
                    If CLng(ChunkList(NewI).Data_FilePos) + ChunkList(NewI).AlignedDataSize > Integer.MaxValue Then Exit While
                    INC_OrderI()
                    OrderList(OrderI).ChunkI = NewI
                    OrderList(OrderI).EndPos = ChunkList(NewI).Data_FilePos + ChunkList(NewI).AlignedDataSize

                Case Else
                    FilePos = CLng(ChunkList(NewI).Data_FilePos) + ChunkList(NewI).AlignedDataSize
            End Select
        End While
    End Sub
    Public Sub Print_ParsedData(ByVal OutFileName As String, ByVal OrderPrintMode As Integer)
        ' OrderPrintMode = 0. parent ID and child ID with several spaces
        ' OrderPrintMode = 1. parent orderN and child orderN
        Dim cf As Integer = FreeFile()
        FileOpen(cf, OutFileName, OpenMode.Output)

        Dim PrintStr As String

        For i As Integer = 0 To ChunkC
            Dim OrderN As Integer
            ' Depth plus one: RIFF prints at 0, its children at 1, indented 4 spaces in mode 0.
            OrderN = ChunkList(i).order + 1

            If OrderPrintMode = 0 Then
                PrintStr = Space(OrderN * 4)
            Else
                PrintStr = OrderN & " "
            End If

            Select Case ChunkList(i).ID
                Case "RIFF", "LIST"
                    PrintLine(cf, PrintStr & ChunkList(i).ID & "   '" & ChunkList(i).ExtraData & "' ")
                Case Else
                    PrintLine(cf, PrintStr & "<" & ChunkList(i).ID & ">")
            End Select
        Next

        ' With no argument this closes every file opened through FileOpen, not only cf.
        FileClose()
    End Sub

    Private Function ReadNextChunk() As Integer
        Dim NewID As String = "1234"
        Dim NewDataSize As Integer
        On Error GoTo skip

        'get header
        util_ReadFile_ToString(NewID)

        If Not util_ReadFile_ToInt(NewDataSize) Then GoTo skip
        ' A size of 2^31 or more reads back negative and stops the parse without adding a chunk.
        If NewDataSize < 0 Then GoTo skip

        Dim NewI As Integer = AddNewChunk()

        ChunkList(NewI).ID = NewID
        ChunkList(NewI).DataSize = NewDataSize
        ChunkList(NewI).AlignedDataSize = NewDataSize

        If NewDataSize Mod 2 <> 0 Then          ' stupid way of arranging data
            ChunkList(NewI).AlignedDataSize = NewDataSize + 1            ' should be divisibile by 2
        End If

        ChunkList(NewI).order = OrderI

        ChunkList(NewI).Data_FilePos = FilePos        'update the cursor
        Return NewI

skip:
        Return -1

    End Function

    Private Sub INC_OrderI()
        OrderI = OrderI + 1
        If OrderI > UBound(OrderList) Then
            ReDim Preserve OrderList(OrderI + 100)
        End If
    End Sub
    Private Function AddNewChunk() As Integer
        ChunkC = ChunkC + 1
        If ChunkC > UBound(ChunkList) Then ReDim Preserve ChunkList(ChunkC + 100)
        AddNewChunk = ChunkC
    End Function
    ''' <summary>
    ''' Returns the first index from StartI on whose ID matches the first four characters of ID, or
    ''' -1. An empty ExtraId matches any type. ParentChunkI -10 turns off the parent test; any other
    ''' value goes through IsParent, so the parent itself matches and -1 matches nothing.
    ''' </summary>
    Public Function FindChunk(ByVal StartI As Integer, ByVal ID As String, Optional ByVal ExtraId As String = "", Optional ByVal ParentChunkI As Integer = -10) As Integer
        'start searching the chunk list for a chunk indicated by ID. the chunk must have data. if found, return the chunk index
        'if parentchunkI  > -2, then make sure that the chunk is child of ParentChunkI
        Dim cid As String = Left(ID, 4)
        FindChunk = -1
        For i = StartI To ChunkC
            If (ChunkList(i).ID = cid) And ((ExtraId = "") Or (ChunkList(i).ExtraData = ExtraId)) Then
                If ParentChunkI <> -10 Then
                    If IsParent(i, ParentChunkI) Then
                        Return i
                    End If
                Else
                    Return i
                End If
            End If
        Next
        Return FindChunk
    End Function
    ''' <summary>
    ''' True when ParentI is ChunkI itself or any owner up the chain, not only the direct owner.
    ''' </summary>
    Public Function IsParent(ByVal ChunkI As Integer, ByVal ParentI As Integer) As Boolean
        If ChunkI = ParentI Then Return True
        'else search
        While ChunkList(ChunkI).OwnerChunkI <> -1
            ' owner chunk may not be the parent chunk
            If ChunkList(ChunkI).OwnerChunkI = ParentI Then Return True
            ' proceed to next owner chunk
            ChunkI = ChunkList(ChunkI).OwnerChunkI
        End While
        Return False
    End Function
    Public Function ValidChunk(ByVal Index As Integer) As Boolean
        If Index <= ChunkC And Index >= 0 Then Return True Else Return False

    End Function

    Public Function GetChunkInfo(ByVal index As Integer, ByRef ID As String, ByRef ExtraId As String, ByRef OwnerChunkI As Integer, ByRef DataSize As Integer) As Boolean
        'given the chunk index, get its info
        Try
            ID = ChunkList(index).ID
            ExtraId = ChunkList(index).ExtraData
            OwnerChunkI = ChunkList(index).OwnerChunkI
            DataSize = ChunkList(index).DataSize
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Index must satisfy ValidChunk; there is no range check here.
    ''' </summary>
    Public Function GetChunkDataPos(ByVal index As Integer) As Integer
        'given the chunk index, get data offset value
        GetChunkDataPos = ChunkList(index).Data_FilePos
    End Function
    ''' <summary>
    ''' -10000 means the chunk's full DataSize. Bytes are decoded as ANSI; WString is left unchanged
    ''' when nothing is read.
    ''' </summary>
    Public Sub ReadAllChunkData_ToString(ByVal ChunkI As Integer, ByRef WString As String, Optional ByVal DataSize As Integer = -10000)
        'DataSize = number of bytes to read. <=0 nothing is read
        If DataSize = -10000 Then DataSize = ChunkList(ChunkI).DataSize        'read everything
        If DataSize <= 0 Then Exit Sub
        If Not InFileData(ChunkList(ChunkI).Data_FilePos, DataSize) Then Exit Sub

        Dim cPTR As New IntPtr(DataPtr.ToInt64 + ChunkList(ChunkI).Data_FilePos)

        WString = Marshal.PtrToStringAnsi(cPTR, DataSize)

    End Sub
    Public Sub ReadAllChunkData_ToInt16Array(ByVal ChunkI As Integer, ByRef wArray() As Short, Optional ByVal DataSizeBytes As Integer = -10000)
        'wArray() first element must already be defined. It is not  redimed.
        'DataSize = number of bytes to read. <=0 nothing is read
        If DataSizeBytes = -10000 Then DataSizeBytes = ChunkList(ChunkI).DataSize        'read everything
        If DataSizeBytes <= 0 Then Exit Sub

        If Not InFileData(ChunkList(ChunkI).Data_FilePos, DataSizeBytes) Then Exit Sub

        Dim cPTR As New IntPtr(DataPtr.ToInt64 + ChunkList(ChunkI).Data_FilePos)

        ' An odd byte count drops the last byte: 7 bytes copy 3 shorts. wArray must hold at least
        ' that many.
        Marshal.Copy(cPTR, wArray, 0, DataSizeBytes \ 2)
        'array is UNICODE. if we have the ANSI string length  then divide by 2 to get int16 array size. this give the real length

    End Sub
    ''' <summary>
    ''' Overwrites chunk data inside FileData in place; nothing reaches disk until SaveFile. Only
    ''' the whole buffer is range-checked, so DataSizeBytes must stay within the chunk's DataSize to
    ''' leave following chunks untouched.
    ''' </summary>
    Public Sub Write_Int16ArrayToChunk(ByVal ChunkI As Integer, ByRef wArray() As Short, Optional ByVal DataSizeBytes As Integer = -10000)
        'wArray() first element must already be defined. It is not  redimed.
        'DataSize = number of bytes to read. <=0 nothing is read
        If DataSizeBytes = -10000 Then DataSizeBytes = ChunkList(ChunkI).DataSize        'read everything
        If DataSizeBytes <= 0 Then Exit Sub

        If Not InFileData(ChunkList(ChunkI).Data_FilePos, DataSizeBytes) Then Exit Sub

        Dim cPTR As New IntPtr(DataPtr.ToInt64 + ChunkList(ChunkI).Data_FilePos)

        Marshal.Copy(wArray, 0, cPTR, DataSizeBytes \ 2)
    End Sub
    Private Function InFileData(ByVal Offset As Long, ByVal ByteCount As Long) As Boolean
        If FileData Is Nothing Then Return False
        ' Checks against the real buffer length, not FileLength.
        Return Offset >= 0 AndAlso ByteCount >= 0 AndAlso Offset + ByteCount <= FileData.LongLength
    End Function
    Public Sub SaveFile(ByVal Filename As String)
        'we will save FileData into the FileName. changed made to memory will be saved
        My.Computer.FileSystem.WriteAllBytes(Filename, FileData, False)
    End Sub
#Region "Read Data function"
    ' the curruent file data postion correspond to the startFilePos + ReadDataPostion
    Public Function ReadData_SetPosition(ByVal ChunkI As Integer, Optional ByVal Offset As Integer = 0) As Boolean
        'set the position in the data buffer to be read
        If ValidChunk(ChunkI) Then
            ' Offset is not checked here; each ReadData_ call tests the range before reading.
            ReadDataPostion = (ChunkList(ChunkI).Data_FilePos + Offset)
            Return True
        Else
            Return False
        End If
    End Function
    Public Function ReadData_Int32(ByRef Value As Int32) As Boolean
        Try
            If Not InFileData(ReadDataPostion, 4) Then Return False
            ' position the pointer to be copied into FileData 
            Dim cPTR As New IntPtr(DataPtr.ToInt64 + ReadDataPostion)
            Value = Marshal.ReadInt32(cPTR, 0)

            ' get new datapostion
            ReadDataPostion = ReadDataPostion + Marshal.SizeOf(Value)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function ReadData_Structure(ByVal structureType As Type) As Object
        Try
            If Not InFileData(ReadDataPostion, Marshal.SizeOf(structureType)) Then Return Nothing
            ' position the pointer to be copied into FileData 
            Dim cPTR As New IntPtr(DataPtr.ToInt64 + ReadDataPostion)

            ' get new datapostion
            ReadDataPostion = ReadDataPostion + Marshal.SizeOf(structureType)

            ReadData_Structure = Marshal.PtrToStructure(cPTR, structureType)

        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Public Function ReadData_Int32Array(ByRef wArray() As Int32, Optional ByVal CopySize As Integer = -1) As Boolean
        'wArray() first element must already be defined. It is not  redimed.
        'CopySize = number of elements to copy. -1 all
        Try
            ' position the pointer to be copied into FileData 
            Dim cPTR As New IntPtr(DataPtr.ToInt64 + ReadDataPostion)

            ' NOTICE 2nd parameter of copy is an empty array  of at least (3rd parameter + 4th parameter) size. 
            '4th  parameter  is useful when the array size is greater than the ms is copying. ms will start copying to the beginning of the array
            ' array copy
            If CopySize = -1 Then CopySize = UBound(wArray) + 1
            ' -1 takes the whole array: UBound 9 reads 10 values, 40 bytes.
            If Not InFileData(ReadDataPostion, CLng(CopySize) * 4) Then Return False
            Marshal.Copy(cPTR, wArray, 0, CopySize)
            ' get new datapostion
            ReadDataPostion = ReadDataPostion + CopySize * 4
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function ReadData_Int16(ByRef Value As Int16) As Boolean
        Try
            If Not InFileData(ReadDataPostion, 2) Then Return False
            ' position the pointer to be copied into FileData 
            Dim cPTR As New IntPtr(DataPtr.ToInt64 + ReadDataPostion)
            Value = Marshal.ReadInt16(cPTR, 0)

            ' get new datapostion
            ReadDataPostion = ReadDataPostion + Marshal.SizeOf(Value)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region
    Private Function util_ReadFile_ToString(ByRef wString As String) As Boolean
        ' Reads as many bytes as wString currently has characters, so callers preset its length.
        Dim cLen As Integer = Len(wString)
        If FilePos < 0 Then Return False
        ' Truncated near the end rather than failing; returns False with wString unchanged only
        ' when no byte remains.
        If FilePos + cLen > FileLength Then cLen = FileLength - FilePos
        If cLen > 0 Then    'fix for the case with lots of chunks reaching the end of file.
            Dim cPTR As New IntPtr(DataPtr.ToInt64 + FilePos)
            wString = Marshal.PtrToStringAnsi(cPTR, cLen)
            FilePos = FilePos + cLen
            Return True
        Else
            Return False
        End If

    End Function
    Private Function util_ReadFile_ToInt(ByRef wInt As Integer) As Boolean
        ' 4 bytes
        Dim cbytes As Integer = 4
        If FilePos < 0 Then Return False
        If FilePos + cbytes > FileLength Then Return False

        ' position the pointer to be copied into FileData 
        Dim cPTR As New IntPtr(DataPtr.ToInt64 + FilePos)
        ' Native byte order, little-endian on Windows, as RIFF sizes are.
        wInt = Marshal.ReadInt32(cPTR, 0)
        FilePos = FilePos + cbytes
        Return True
    End Function
End Class
