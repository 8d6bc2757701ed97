''' <summary>
''' Declares the bassmix.dll mixer functions for VB, along with the envelope node structure and the
''' mixer flag constants. Native 64-bit positions are passed as a low and a high 32-bit Integer. The
''' declarations that take both halves carry a 64 suffix and alias the real export names. Same-named
''' wrapper functions take a single Integer and pass 0 as the high half, which limits them to
''' positions that fit in one Integer.
''' </summary>
Module BASSmix
#Region "Structures"
    ''' <summary>
    ''' One envelope node. BASS_Mixer_ChannelSetEnvelope receives the first node by reference plus a
    ''' count. pos and poshi are the low and high halves of the node's position.
    ''' </summary>
    Structure BASS_MIXER_NODE
        Dim pos As Integer '  position
        Dim poshi As Integer
        Dim value As Single ' value (0-1)
    End Structure


#End Region

    '"Version"
    Declare Function BASS_Mixer_GetVersion Lib "bassmix.dll" () As Integer


#Region "Functions"

    ' "Mixer stream creation"
    Declare Function BASS_Mixer_StreamCreate Lib "bassmix.dll" (ByVal freq As Integer, ByVal chans As Integer, ByVal flags As Integer) As Integer
    Declare Function BASS_Mixer_StreamAddChannel Lib "bassmix.dll" (ByVal handle As Integer, ByVal channel As Integer, ByVal flags As Integer) As Integer
    Declare Function BASS_Mixer_StreamAddChannelEx64 Lib "bassmix.dll" Alias "BASS_Mixer_StreamAddChannelEx" (ByVal handle As Integer, ByVal channel As Integer, ByVal flags As Integer, ByVal start As Integer, ByVal starthi As Integer, ByVal length As Integer, ByVal lengthhi As Integer) As Integer



    '    "Mixer control"
    Declare Function BASS_Mixer_ChannelGetMixer Lib "bassmix.dll" (ByVal handle As Integer) As Integer
    Declare Function BASS_Mixer_ChannelFlags Lib "bassmix.dll" (ByVal handle As Integer, ByVal flags As Integer, ByVal mask As Integer) As Integer
    Declare Function BASS_Mixer_ChannelRemove Lib "bassmix.dll" (ByVal handle As Integer) As Integer
    Declare Function BASS_Mixer_ChannelSetPosition64 Lib "bassmix.dll" Alias "BASS_Mixer_ChannelSetPosition" (ByVal handle As Integer, ByVal pos As Integer, ByVal poshi As Integer, ByVal mode As Integer) As Integer
    Declare Function BASS_Mixer_ChannelGetPosition Lib "bassmix.dll" (ByVal handle As Integer, ByVal mode As Integer) As Integer

    Declare Function BASS_Mixer_ChannelGetLevel Lib "bassmix.dll" (ByVal handle As Integer) As Integer

    Declare Function BASS_Mixer_ChannelGetData Lib "bassmix.dll" (ByVal handle As Integer, ByVal buffer As Integer, ByVal length As Integer) As Integer
    ''' <summary>
    ''' Two overloads: the first passes the buffer as a raw address held in an Integer, and the
    ''' second marshals a Short array.
    ''' </summary>
    Declare Function BASS_Mixer_ChannelGetData Lib "bassmix.dll" (ByVal handle As Integer, ByVal buffer() As Short, ByVal length As Integer) As Integer

    Declare Function BASS_Mixer_ChannelSetSync64 Lib "bassmix.dll" Alias "BASS_Mixer_ChannelSetSync" (ByVal handle As Integer, ByVal type_ As Integer, ByVal param As Integer, ByVal paramhi As Integer, ByVal proc As Integer, ByVal user As Integer) As Integer
    Declare Function BASS_Mixer_ChannelRemoveSync Lib "bassmix.dll" (ByVal handle As Integer, ByVal sync As Integer) As Integer

    Declare Function BASS_Mixer_ChannelSetMatrix Lib "bassmix.dll" (ByVal handle As Integer, ByRef matrix As Single) As Integer
    Declare Function BASS_Mixer_ChannelGetMatrix Lib "bassmix.dll" (ByVal handle As Integer, ByRef matrix As Single) As Integer

    '    "Mixer envelopes"
    Declare Function BASS_Mixer_ChannelSetEnvelope Lib "bassmix.dll" (ByVal handle As Integer, ByVal type_ As Integer, ByRef nodes As BASS_MIXER_NODE, ByVal count As Integer) As Integer
    Declare Function BASS_Mixer_ChannelSetEnvelopePos64 Lib "bassmix.dll" Alias "BASS_Mixer_ChannelSetEnvelopePos" (ByVal handle As Integer, ByVal type_ As Integer, ByVal pos As Integer, ByVal poshi As Integer) As Integer
    Declare Function BASS_Mixer_ChannelGetEnvelopePos Lib "bassmix.dll" (ByVal handle As Integer, ByVal type_ As Integer, ByRef value As Single) As Integer


#End Region


#Region "Use-based functions"
    ''' <summary>
    ''' Passes 0 as both high halves. For example, start 1000 and length 5000 go out as 1000/0 and
    ''' 5000/0.
    ''' </summary>
    Function BASS_Mixer_StreamAddChannelEx(ByVal handle As Integer, ByVal channel As Integer, ByVal flags As Integer, ByVal start As Integer, ByVal length As Integer) As Integer
        Dim b As Integer = BASS_Mixer_StreamAddChannelEx64(handle, channel, flags, start, 0, length, 0)
        Return b
    End Function
    ''' <summary>
    ''' pos is sent as the low half with 0 above it, so only positions from 0 to Integer.MaxValue
    ''' can be reached here.
    ''' </summary>
    Function BASS_Mixer_ChannelSetPosition(ByVal handle As Integer, ByVal pos As Integer, ByVal mode As Integer) As Integer
        Dim b As Integer = BASS_Mixer_ChannelSetPosition64(handle, pos, 0, mode)
        Return b
    End Function
    ''' <summary>
    ''' param goes out as the low half, with a high half of 0.
    ''' </summary>
    Function BASS_Mixer_ChannelSetSync(ByVal handle As Integer, ByVal type_ As Integer, ByVal param As Integer, ByVal proc As Integer, ByVal user As Integer) As Integer
        Dim b As Integer = BASS_Mixer_ChannelSetSync64(handle, type_, param, 0, proc, user)
        Return b
    End Function
    ''' <summary>
    ''' pos goes out with a high half of 0, as in the other wrappers.
    ''' </summary>
    Function BASS_Mixer_ChannelSetEnvelopePos(ByVal handle As Integer, ByVal type_ As Integer, ByVal pos As Integer) As Integer
        Dim b As Integer = BASS_Mixer_ChannelSetEnvelopePos64(handle, type_, pos, 0)
        Return b
    End Function

#End Region


#Region "CONSTANTS"
    ''' <summary>
    ''' Option IDs for BASS configuration calls, not channel flags.
    ''' </summary>
    Public Const BASS_CONFIG_MIXER_FILTER As Integer = &H10600
    Public Const BASS_CONFIG_MIXER_BUFFER As Integer = &H10601

    ''' <summary>
    ''' Several flag values repeat: END and MATRIX share &amp;H10000, NONSTOP and PAUSE share
    ''' &amp;H20000, and RESUME and FILTER share &amp;H1000. A flag's meaning therefore depends on
    ''' the call it is passed to, as the trailing comments indicate.
    ''' </summary>
    Public Const BASS_MIXER_END As Integer = &H10000 'streams: end was reached
    Public Const BASS_MIXER_NONSTOP As Integer = &H20000 ' streams: don't stall when no sources
    Public Const BASS_MIXER_RESUME As Integer = &H1000 ' channel: resume a stalled mixer channel
    Public Const BASS_MIXER_FILTER As Integer = &H1000
    Public Const BASS_MIXER_BUFFER As Integer = &H2000 ' source: buffer data for BASS_Mixer_ChannelGetData/Level
    Public Const BASS_MIXER_MATRIX As Integer = &H10000 ' source: matrix mixing
    Public Const BASS_MIXER_PAUSE As Integer = &H20000 ' channel: don't process the source
    Public Const BASS_MIXER_DOWNMIX As Integer = &H400000 'source: downmix to stereo/mono
    Public Const BASS_MIXER_NORAMPIN As Integer = &H800000 'source: don't ramp-in

    ''' <summary>
    ''' Envelope types for the type_ argument of the envelope functions.
    ''' </summary>
    Public Const BASS_MIXER_ENV_FREQ As Short = 1
    Public Const BASS_MIXER_ENV_VOL As Short = 2
    Public Const BASS_MIXER_ENV_PAN As Short = 3
    ''' <summary>
    ''' Combined with an envelope type to make that envelope loop.
    ''' </summary>
    Public Const BASS_MIXER_ENV_LOOP As Integer = &H10000

    Public Const BASS_SYNC_MIXER_ENVELOPE As Integer = &H10200

    Public Const BASS_CTYPE_STREAM_MIXER As Integer = &H10800
#End Region

End Module
