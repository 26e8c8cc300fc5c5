''' <summary>
''' Writes PCM wave files. Set Header, then call StartFile to create the file and write the RIFF,
''' fmt and data-chunk headers. Append samples with the Put methods, then call CloseFile. The data
''' size is computed up front from the header, so Header must be complete before StartFile, and bw
''' only exists once StartFile has run.
''' </summary>
Public Class WaveFileWriter
    Private _FileToWrite As String
    Private fs As IO.FileStream
    Private bw As IO.BinaryWriter
    Private _ExtraData As WaveFile.ExtraInfo
    Private ChunkEnd As Long
    Private SampleCount As Long
    Private Fs16 As Double = 2 ^ 15
    Private Fs32 As Double = 2 ^ 31
    Private _Header As WaveFile.HeaderData
    Private Position As Long


    ''' <summary>
    ''' Writes a 36-byte header from position 0: the RIFF tag, FileSizeNoHeader, WAVE, the fmt tag,
    ''' a fmt size of 16, a two-byte format tag of 1, channels, rate, byte rate, block alignment and
    ''' bits per sample.
    ''' </summary>
    Private Sub WriteHeader(ByVal WavHeader As WaveFile.HeaderData)
        bw = New IO.BinaryWriter(fs)
        fs.Position = 0

        Dim temp8 As Byte = 0
        Dim temp16 As Int16 = 0
        Dim temp32 As Integer = 0
        Dim tmpstr As String
        Dim bytearray(13) As Byte
        Dim tmpc As Char

        bytearray(0) = 0
        bytearray(1) = 0
        bytearray(2) = 0
        bytearray(3) = 0
        bytearray(4) = 16
        bytearray(5) = 0
        bytearray(6) = 128
        bytearray(7) = 0
        bytearray(8) = 0
        bytearray(9) = 170
        bytearray(10) = 0
        bytearray(11) = 56
        bytearray(12) = 155
        bytearray(13) = 113

        tmpstr = "RIFF"
        ' BinaryWriter.Write(Char) uses UTF-8 by default, so each ASCII letter takes one byte.
        For x As Byte = 0 To 3
            tmpc = tmpstr.Substring(x, 1)
            bw.Write(tmpc)
        Next

        temp32 = WavHeader.FileSizeNoHeader
        bw.Write(temp32)

        tmpstr = "WAVE"
        For x As Byte = 0 To 3
            tmpc = tmpstr.Substring(x, 1)
            bw.Write(tmpc)
        Next

        tmpstr = "fmt "
        For x As Byte = 0 To 3
            tmpc = tmpstr.Substring(x, 1)
            bw.Write(tmpc)
        Next

        temp32 = 16
        bw.Write(temp32)

        temp8 = 1
        bw.Write(temp8)
        temp8 = 0
        bw.Write(temp8)

        temp16 = WavHeader.Channels
        bw.Write(temp16)

        temp32 = WavHeader.SamplesPerSecond
        bw.Write(temp32)

        temp32 = WavHeader.BytesPerSecond
        bw.Write(temp32)

        temp16 = WavHeader.BlockAlignment
        bw.Write(temp16)

        temp16 = WavHeader.BitsPerSample
        bw.Write(temp16)

        temp8 = 0
        temp32 = 0 : temp16 = 0
        tmpstr = Nothing
    End Sub

    Public Sub StartFile(ByVal FileName As String)
        Dim temp32 As Integer = 0
        Dim temp16 As Int16 = 0

        ' FileMode.CreateNew throws if the file exists, so any old file is deleted first.
        If (IO.File.Exists(FileName)) Then IO.File.Delete(FileName)
        fs = New IO.FileStream(FileName, IO.FileMode.CreateNew)

        WriteHeader(_Header)

        ' The header ends at byte 36, where the data tag goes; its size goes at 40 and samples
        ' begin at 44.
        fs.Position = 36

        Dim tmpstr As String = "data"
        Dim tmpc As Char
        For x As Integer = 0 To 3
            tmpc = tmpstr.Substring(x, 1)
            bw.Write(tmpc)
        Next

        ' For example, 2 seconds at 176400 bytes per second gives a data size of 352800.
        temp32 = _Header.DurationInSeconds * _Header.BytesPerSecond

        fs.Position = 40
        bw.Write(temp32)
        Position = 44
    End Sub


    Public Sub CloseFile()
        fs.Close()
        fs = Nothing
    End Sub

    Public Property Header() As WaveFile.HeaderData
        Get
            Return _Header
        End Get
        Set(ByVal value As WaveFile.HeaderData)
            _Header = value
        End Set
    End Property

    Public ReadOnly Property ExtraData() As WaveFile.ExtraInfo
        Get
            Return _ExtraData
        End Get
    End Property
    Public ReadOnly Property IsStereo() As Boolean
        Get
            Return _Header.Channels = 2
        End Get
    End Property

    Public ReadOnly Property IsMono() As Boolean
        Get
            Return _Header.Channels = 1
        End Get
    End Property

    Public Sub Put16BitMonoSample(ByVal SampleData As Int16)
        Dim ConvertedSample As Integer
        Select Case _Header.BitsPerSample
            Case 32
                ' Scales a 16-bit value by 2^15 into 32-bit range; for example, 1 becomes 32768.
                ConvertedSample = SampleData * Fs16
                bw.Write(ConvertedSample)
            Case 16
                bw.Write(SampleData)
        End Select
    End Sub
    Public Function PutStereoSample() As WaveFile.StereoSample

    End Function


    Public Sub Put16BitStereoSample(ByVal Channel1Sample As Int16, ByVal Channel2Sample As Int16)
        bw.Write(Channel1Sample)
        bw.Write(Channel2Sample)
    End Sub

    Public Sub Put16BitStereoSamplesBlock(ByVal Channel1Sample() As Int16, ByVal Channel2Sample() As Int16)
        ' Interleaves one left and one right sample per index, so Channel2Sample must be at least
        ' as long as Channel1Sample.
        For SampleCount As Integer = 0 To Channel1Sample.Length - 1
            bw.Write(Channel1Sample(SampleCount))
            bw.Write(Channel2Sample(SampleCount))
        Next

    End Sub

End Class
