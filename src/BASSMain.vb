Namespace Global
    Module BASSMain
#Region "Structures"
        ''' <summary>
        ''' Filled by BASS_GetDeviceInfo and BASS_RecordGetDeviceInfo. name and driver are native
        ''' string pointers, so they must be converted with Marshal before use as text. flags holds
        ''' the device's state bits.
        ''' </summary>
        Structure BASS_DEVICEINFO
            Dim name As IntPtr ' description
            Dim driver As IntPtr ' driver
            Dim flags As Integer
        End Structure

        ''' <summary>
        ''' Parameter blocks for BASS_FXSetParameters. Field order and Single types must match the
        ''' native structures, so fields cannot be reordered or retyped.
        ''' </summary>
        Structure BASS_DX8_REVERB
            Dim fInGain As Single
            Dim fReverbMix As Single
            Dim fReverbTime As Single
            Dim fHighFreqRTRatio As Single
        End Structure

        Structure BASS_DX8_COMPRESSOR
            Dim fGain As Single
            Dim fAttack As Single
            Dim fRelease As Single
            Dim fThreshold As Single
            Dim fRatio As Single
            Dim fPredelay As Single
        End Structure

        Structure BASS_DX8_PARAMEQ
            Dim fCenter As Single
            Dim fBandwidth As Single
            Dim fGain As Single
        End Structure
#End Region

#Region "Enums"
        ''' <summary>
        ''' The values must equal BASS's own constants, since they go straight into the flags
        ''' arguments of the native calls.
        ''' </summary>
        Enum BassFlags As Integer
            BASS_SAMPLE_LOOP = 4
            BASS_STREAM_DECODE = &H200000
        End Enum

        ''' <summary>
        ''' Passed as the type argument of BASS_ChannelSetFX. Each type takes its matching parameter
        ''' structure in BASS_FXSetParameters, e.g. BASS_FX_DX8_REVERB with BASS_DX8_REVERB.
        ''' </summary>
        Enum BASSFXType As Integer
            BASS_FX_DX8_COMPRESSOR = 1
            BASS_FX_DX8_PARAMEQ = 7
            BASS_FX_DX8_REVERB = 8
        End Enum

        ''' <summary>
        ''' Length values for BASS_ChannelGetData. BASS_DATA_AVAILABLE asks for a byte count and is
        ''' used with the IntPtr overload and a zero buffer. BASS_DATA_FFT4096 asks for FFT values,
        ''' which fit the Single overload.
        ''' </summary>
        Enum BASS_DATA_FLAGS As Integer
            BASS_DATA_AVAILABLE = 0
            BASS_DATA_FFT4096 = &H80000004
        End Enum

        ''' <summary>
        ''' Same value as BassFlags.BASS_STREAM_DECODE, as a plain Integer, so DLS_Synth can pass it
        ''' to BASS_StreamCreate unqualified.
        ''' </summary>
        Public Const BASS_STREAM_DECODE As Integer = &H200000
#End Region

#Region "Functions"
        ''' <summary>
        ''' BASS results that are handles, or that report success, are 0 on failure;
        ''' BASS_ErrorGetCode then gives the reason for the last failed call.
        ''' </summary>
        Declare Function BASS_GetVersion Lib "bass.dll" () As Integer
        Declare Function BASS_GetDeviceInfo Lib "bass.dll" (ByVal device As Integer, ByRef info As BASS_DEVICEINFO) As Integer
        Declare Function BASS_RecordGetDeviceInfo Lib "bass.dll" (ByVal device As Integer, ByRef info As BASS_DEVICEINFO) As Integer
        Declare Function BASS_Init Lib "bass.dll" (ByVal device As Integer, ByVal freq As Integer, ByVal flags As Integer, ByVal win As IntPtr, ByVal clsid As IntPtr) As Integer
        Declare Function BASS_Free Lib "bass.dll" () As Integer
        Declare Function BASS_GetDevice Lib "bass.dll" () As Integer
        Declare Function BASS_SetDevice Lib "bass.dll" (ByVal device As Integer) As Integer
        Declare Function BASS_Start Lib "bass.dll" () As Integer
        Declare Function BASS_ChannelSetDevice Lib "bass.dll" (ByVal handle As Integer, ByVal device As Integer) As Integer
        ''' <summary>
        ''' With proc = New IntPtr(-1) the stream is a push stream whose samples come only from
        ''' BASS_StreamPutData.
        ''' </summary>
        Declare Function BASS_StreamCreate Lib "bass.dll" (ByVal freq As Integer, ByVal chans As Integer, ByVal flags As Integer, ByVal proc As IntPtr, ByVal user As IntPtr) As Integer
        ''' <summary>
        ''' length is in bytes, so n Short samples are 2 × n bytes.
        ''' </summary>
        Declare Function BASS_StreamPutData Lib "bass.dll" (ByVal handle As Integer, ByVal buffer() As Short, ByVal length As Integer) As Integer
        Declare Function BASS_StreamCreateFile Lib "bass.dll" (ByVal mem As Boolean, ByVal file As String, ByVal offset As Long, ByVal length As Long, ByVal flags As Integer) As Integer
        Declare Function BASS_StreamFree Lib "bass.dll" (ByVal handle As Integer) As Integer
        Declare Function BASS_ChannelPlay Lib "bass.dll" (ByVal handle As Integer, ByVal restart As Boolean) As Integer
        Declare Function BASS_ChannelStop Lib "bass.dll" (ByVal handle As Integer) As Integer
        ''' <summary>
        ''' Three overloads. IntPtr serves queries that pass IntPtr.Zero with a BASS_DATA_FLAGS
        ''' value, Short takes 16-bit samples and Single takes FFT or float data. length is a byte
        ''' count or a flag value.
        ''' </summary>
        Declare Function BASS_ChannelGetData Lib "bass.dll" (ByVal handle As Integer, ByVal buffer As IntPtr, ByVal length As Integer) As Integer
        Declare Function BASS_ChannelGetData Lib "bass.dll" (ByVal handle As Integer, ByVal buffer() As Short, ByVal length As Integer) As Integer
        Declare Function BASS_ChannelGetData Lib "bass.dll" (ByVal handle As Integer, ByVal buffer() As Single, ByVal length As Integer) As Integer
        ''' <summary>
        ''' Positions are 64-bit, hence Long.
        ''' </summary>
        Declare Function BASS_ChannelGetPosition Lib "bass.dll" (ByVal handle As Integer, ByVal mode As Integer) As Long
        Declare Function BASS_ChannelSetPosition Lib "bass.dll" (ByVal handle As Integer, ByVal pos As Long, ByVal mode As Integer) As Integer
        Declare Function BASS_ErrorGetCode Lib "bass.dll" () As Integer
        Declare Function BASS_RecordInit Lib "bass.dll" (ByVal device As Integer) As Integer
        Declare Function BASS_RecordStart Lib "bass.dll" (ByVal freq As Integer, ByVal chans As Integer, ByVal flags As Integer, ByVal proc As IntPtr, ByVal user As IntPtr) As Integer
        Declare Function BASS_RecordFree Lib "bass.dll" () As Integer
        Declare Function BASS_ChannelSetFX Lib "bass.dll" (ByVal handle As Integer, ByVal type As Integer, ByVal priority As Integer) As Integer
        Declare Function BASS_ChannelRemoveFX Lib "bass.dll" (ByVal handle As Integer, ByVal fx As Integer) As Integer
        ''' <summary>
        ''' Overloaded per parameter structure; the structure passed must match the type given to
        ''' BASS_ChannelSetFX for that FX handle.
        ''' </summary>
        Declare Function BASS_FXSetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef par As BASS_DX8_REVERB) As Integer
        Declare Function BASS_FXSetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef par As BASS_DX8_COMPRESSOR) As Integer
        Declare Function BASS_FXSetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef par As BASS_DX8_PARAMEQ) As Integer
#End Region

        ''' <summary>
        ''' Upper 16 bits as 0 to 65535, e.g. &amp;H12345678 gives &amp;H1234. The mask also clears
        ''' the sign bits the arithmetic shift copies in, so -1 gives 65535.
        ''' </summary>
        Function HiWord(ByVal v As Integer) As Integer
            Return (v >> 16) And &HFFFF
        End Function

        ''' <summary>
        ''' Integer-typed front for BASS_StreamCreateFile: any nonzero mem counts as True, and
        ''' offset and length widen to Long.
        ''' </summary>
        Function BASS_StreamCreateFileEX(ByVal mem As Integer, ByVal file As String, ByVal offset As Integer, ByVal length As Integer, ByVal flags As Integer) As Integer
            Return BASS_StreamCreateFile(mem <> 0, file, offset, length, flags)
        End Function

        ''' <summary>
        ''' Fills Data with up to bytes bytes of 16-bit samples, calling BASS_ChannelGetData until
        ''' the request is met or a call returns 0 or an error. Data must hold at least bytes \ 2
        ''' elements and keeps its old content past the samples read. Example: bytes 8820 with a
        ''' first read of 4000 copies 2000 samples to Data(0..1999), then asks for the remaining
        ''' 4820 bytes and copies them from index 2000.
        ''' </summary>
        Sub BASS_util_GetChannelData(ByVal Data() As Short, ByVal handle As Integer, ByVal bytes As Integer)
            ' Each read lands at buf's start and never asks for more than bytes - done, so buf
            ' never needs to exceed the whole request.
            Dim buf(bytes \ 2 - 1) As Short
            Dim done As Integer = 0
            Do While done < bytes
                Dim n As Integer = BASS_ChannelGetData(handle, buf, bytes - done)
                If n <= 0 Then Exit Do
                Array.Copy(buf, 0, Data, done \ 2, n \ 2)
                done += n
            Loop
        End Sub
    End Module

    Module BASSWMA
        ''' <summary>
        ''' Encoding runs open, then any number of writes, then close on the same handle;
        ''' EncodeWrite's length is in bytes of 16-bit samples.
        ''' </summary>
        Declare Function BASS_WMA_EncodeOpenFile Lib "basswma.dll" (ByVal freq As Integer, ByVal chans As Integer, ByVal flags As Integer, ByVal bitrate As Integer, ByVal file As String) As Integer
        Declare Function BASS_WMA_EncodeWrite Lib "basswma.dll" (ByVal handle As Integer, ByVal buffer() As Short, ByVal length As Integer) As Integer
        Declare Function BASS_WMA_EncodeClose Lib "basswma.dll" (ByVal handle As Integer) As Integer
    End Module
End Namespace
