Namespace DLS
    ''' <summary>
    ''' Fields in the order they are read from the "fmt " chunk.
    ''' </summary>
    Public Class WaveFormatInfo_Class
        Public wFormatTag As Int16
        Public wChannels As Int16
        Public dwSamplesPerSec As Integer
        Public dwAvgBytesPerSec As Integer
        Public wBlockAlign As Int16
        Public wBitsPerSample As Int16

        ''' <summary>
        ''' Reads 16 bytes sequentially from the start of the chunk data.
        ''' </summary>
        Public Sub New(ByVal f As RiffParserClass, ByVal wIndex As Integer)
            f.ReadData_SetPosition(wIndex)

            f.ReadData_Int16(wFormatTag)
            f.ReadData_Int16(wChannels)
            f.ReadData_Int32(dwSamplesPerSec)
            f.ReadData_Int32(dwAvgBytesPerSec)
            f.ReadData_Int16(wBlockAlign)
            f.ReadData_Int16(wBitsPerSample)
        End Sub
        ''' <summary>
        ''' Leaves every field 0, for callers that fill the format in themselves.
        ''' </summary>
        Public Sub New()

        End Sub
    End Class
End Namespace
