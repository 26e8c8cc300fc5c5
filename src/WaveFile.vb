Public Class WaveFile

    Public Structure ExtraInfo
        Dim FileSize As Integer
        Dim TagLocation As Integer
        Dim IsTagPresent As Boolean
    End Structure

    ''' <summary>
    ''' These are standard WAVE format codes. Only the numeric values matter, so keep them when
    ''' reordering. The writer always emits 1 (PCM).
    ''' </summary>
    Enum formatTagString
        Unknown = 0
        PCM = 1
        ADPCM = 2
        IEEEfloat = 3
        VSELP = 4
        IbmCVSD = 5
        aLaw = 6
        uLaw = 7
        DTS = 8
        DRM = 9
        OkiADPCM = 10
        ImaADPCM = 11
        MediaspaceADPCM = 12
        SierraADPCM = 13
        G723ADPcm = 14
        DIGISTD = 15
        DIGIFIX = 16
        DolbyAC2 = 30
        GSM610 = 31
        RockwellADPCM = 59
        RockwellDIGITALK = 60
        G721ADPCM = 40
        G728CELP = 41
        MPEG = 50
        RT24 = 52
        PAC = 53
        MP3 = 55
        G726ADPCM = 64
        G722ADPCM = 65
        IBMuLaw = 101
        IBMaLaw = 102
        IbmADPCM = 103
        Development = 65535
    End Enum

    ''' <summary>
    ''' The writer reads only Channels, SamplesPerSecond, BytesPerSecond, BlockAlignment,
    ''' BitsPerSample, FileSizeNoHeader and DurationInSeconds.
    ''' </summary>
    Public Structure HeaderData
        Public FormatStructure As String
        Public FileSize As Integer
        Public FileSizeNoHeader As Integer
        Public RiffType As String
        Public FmtChunk As String
        Public FmtChunkSize As Integer
        Public FormatTag As Integer
        Public FormatTagString As String
        Public Channels As Int16
        Public SamplesPerSecond As Integer
        ''' <summary>
        ''' This must equal SamplesPerSecond * BlockAlignment, e.g. 48000 * 4 = 192000.
        ''' </summary>
        Public BytesPerSecond As Integer
        ''' <summary>
        ''' This is Channels * BitsPerSample / 8, e.g. 2 * 16 / 8 = 4. It is written as Int16, so it
        ''' must fit in 16 bits.
        ''' </summary>
        Public BlockAlignment As Integer
        Public BitsPerSample As Integer
        Public DurationInSeconds As Double
        Public DurationInSecondsOK As Double
        Public ExtensionSize As Int16
        Public ValidBits As Int16
        Public ChannelMask As Integer
    End Structure


    Public Structure StereoSample
        Public LeftChannel As Double
        Public RightChannel As Double
    End Structure

End Class
