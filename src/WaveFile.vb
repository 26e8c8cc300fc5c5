''' <summary>
''' Holds the data types for wave files. HeaderData carries the RIFF/WAVE header fields that
''' WaveFileWriter writes, and formatTagString names the format-tag codes. ExtraInfo records the
''' file size and tag location, and StereoSample pairs left and right channel values as Doubles.
''' </summary>
Public Class WaveFile

    Public Structure ExtraInfo
        Dim FileSize As Integer
        Dim TagLocation As Integer
        Dim IsTagPresent As Boolean
    End Structure

    ''' <summary>
    ''' Values are WAVE fmt-chunk format codes, partly given in hex (for example &amp;H55 for MP3),
    ''' and 65535 marks development use.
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
        OkiADPCM = &H10
        ImaADPCM = &H11
        MediaspaceADPCM = &H12
        SierraADPCM = &H13
        G723ADPcm = &H14
        DIGISTD = &H15
        DIGIFIX = &H16
        DolbyAC2 = &H30
        GSM610 = &H31
        RockwellADPCM = &H3B
        RockwellDIGITALK = &H3C
        G721ADPCM = &H40
        G728CELP = &H41
        MPEG = &H50
        RT24 = &H52
        PAC = &H53
        MP3 = &H55
        G726ADPCM = &H64
        G722ADPCM = &H65
        IBMuLaw = &H101
        IBMaLaw = &H102
        IbmADPCM = &H103
        Development = 65535
    End Enum

    Public Structure HeaderData
        Public FormatStructure As String
        Public FileSize As Integer
        ''' <summary>
        ''' WaveFileWriter writes FileSizeNoHeader as the RIFF chunk size straight after the RIFF
        ''' tag.
        ''' </summary>
        Public FileSizeNoHeader As Integer
        Public RiffType As String
        Public FmtChunk As String
        Public FmtChunkSize As Integer
        Public FormatTag As Integer
        Public FormatTagString As String
        Public Channels As Int16
        Public SamplesPerSecond As Integer
        Public BytesPerSecond As Integer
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
