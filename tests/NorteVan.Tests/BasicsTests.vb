''' <summary>
''' Checks three parts of the program with xUnit: the WAV writer's byte layout, the frequency
''' response of the IIR filter coefficient sets, and the text-entry dialog Form2. The WAV test
''' writes eight sample frames under a header built by Header, reads the file back and checks each
''' header field at its byte offset plus one sample. The filter tests run sines through a four-stage
''' FastIIRFilter via Gain and compare peak outputs at frequencies taken from the stages' own
''' coefficients. Form2 runs on the UI thread through UI.Run.
''' </summary>
Public Class WaveFileWriterTests
    Private Shared Function Header(ByVal Channels As Short) As NorteVan.WaveFile.HeaderData
        Dim H As New NorteVan.WaveFile.HeaderData
        H.Channels = Channels
        H.SamplesPerSecond = 8000
        H.BitsPerSample = 16
        ' Two bytes per 16-bit sample per channel: 2 for mono, 4 for stereo.
        H.BlockAlignment = Channels * 2
        H.BytesPerSecond = 8000 * H.BlockAlignment
        H.DurationInSeconds = 0.001
        ' 36 header bytes after the size field plus 8 frames; mono gives 36 + 16 = 52, the value
        ' checked at offset 4.
        H.FileSizeNoHeader = 36 + 8 * H.BlockAlignment
        Return H
    End Function

    <Theory>
    <InlineData(1S)>
    <InlineData(2S)>
    Public Sub WritesRiffWaveHeaderAndSamples(ByVal Channels As Short)
        Dim FileName = Path.GetTempFileName()
        Dim W As New NorteVan.WaveFileWriter With {.Header = Header(Channels)}
        W.StartFile(FileName)
        For I As Short = 0 To 7
            ' Mono writes 0, 1000 … 7000; stereo writes the pairs (I, -I).
            If Channels = 1 Then W.Put16BitMonoSample(I * 1000S) Else W.Put16BitStereoSample(I, -I)
        Next
        W.CloseFile()

        Dim B = File.ReadAllBytes(FileName)
        File.Delete(FileName)
        Assert.Equal("RIFF", Text.Encoding.ASCII.GetString(B, 0, 4))
        Assert.Equal("WAVEfmt ", Text.Encoding.ASCII.GetString(B, 8, 8))
        Assert.Equal("data", Text.Encoding.ASCII.GetString(B, 36, 4))
        Assert.Equal(36 + 8 * 2 * Channels, BitConverter.ToInt32(B, 4))
        Assert.Equal(16, BitConverter.ToInt32(B, 16))
        Assert.Equal(1S, BitConverter.ToInt16(B, 20))
        Assert.Equal(Channels, BitConverter.ToInt16(B, 22))
        Assert.Equal(8000, BitConverter.ToInt32(B, 24))
        Assert.Equal(8000 * 2 * Channels, BitConverter.ToInt32(B, 28))
        Assert.Equal(CShort(2 * Channels), BitConverter.ToInt16(B, 32))
        Assert.Equal(16S, BitConverter.ToInt16(B, 34))
        ' The data size follows from duration times byte rate: 0.001 × 8000 × 2 = 16 bytes for
        ' mono and 32 for stereo, which matches the eight frames written.
        Assert.Equal(CInt(0.001 * 8000 * 2 * Channels), BitConverter.ToInt32(B, 40))
        ' The 44-byte header plus 8 frames of 2 × Channels bytes each.
        Assert.Equal(44 + 16 * Channels, B.Length)
        If Channels = 1 Then
            ' Mono sample 7 starts 7 × 2 = 14 bytes into the data, and its value is 7 × 1000.
            Assert.Equal(7000S, BitConverter.ToInt16(B, 44 + 14))
        Else
            ' Stereo frame 3 starts 3 × 4 = 12 bytes in, with the left value first and the right
            ' value 2 bytes later.
            Assert.Equal(3S, BitConverter.ToInt16(B, 44 + 12))
            Assert.Equal(-3S, BitConverter.ToInt16(B, 44 + 14))
        End If
    End Sub
End Class

Public Class IIRFilterTests
    ''' <summary>Peak output of a four-stage filter over the second half of a sine of the given frequency (cycles per sample).</summary>
    Private Shared Function Gain(ByVal Coefficients As NorteVan.FastIIRFilterCoefficients, ByVal Frequency As Double, ByVal Samples As Integer) As Double
        Dim F As New NorteVan.FastIIRFilter(4, Coefficients.StageCoefficients)
        Dim Peak As Double = 0
        For N = 0 To Samples - 1
            F.Update(CSng(Math.Sin(2 * Math.PI * Frequency * N)))
            ' Only the second half counts, so the filter's start-up transient cannot set the peak.
            If N > Samples \ 2 Then Peak = Math.Max(Peak, Math.Abs(F.OutputSample))
        Next
        Return Peak
    End Function

    ''' <summary>Frequency (cycles per sample) at which a stage's numerator has its zeros.</summary>
    Private Shared Function ZeroFrequency(ByVal C As NorteVan.FastCoefficients) As Double
        ' For zeros on the unit circle at angle ω, cos ω = -A1 / (2·A0); dividing ω by 2π gives
        ' cycles per sample.
        Return Math.Acos(-C.A1 / C.A0 / 2) / (2 * Math.PI)
    End Function

    ''' <summary>Frequency (cycles per sample) of a stage's poles.</summary>
    Private Shared Function PoleFrequency(ByVal C As NorteVan.FastCoefficients) As Double
        ' Poles at radius √B2 and angle ω satisfy cos ω = -B1 / (2·√B2).
        Return Math.Acos(-C.B1 / (2 * Math.Sqrt(C.B2))) / (2 * Math.PI)
    End Function

    <Fact>
    Public Sub LowPassPassesLowAndDampsHighTones()
        Dim LP = NorteVan.FastSpecialCoefficients.LowPassFilter(8)
        ' At 0.0005 cycles per sample, 40000 samples cover 20 periods.
        Dim Passed = Gain(LP, 0.0005, 40000)
        Assert.True(Passed > 0.5)
        Assert.True(Gain(LP, 0.3, 20000) < Passed / 100)
        Assert.Throws(Of Exception)(Function() NorteVan.FastSpecialCoefficients.LowPassFilter(3))
    End Sub

    <Fact>
    Public Sub NotchRemovesItsFrequency()
        Dim Notch = NorteVan.FastSpecialCoefficients.NotchFilter(1)
        ' Stage 1's zeros mark the notch; eight times that frequency serves as the tone that
        ' should pass.
        Dim F0 = ZeroFrequency(Notch.StageCoefficients(1))
        Dim Passed = Gain(Notch, F0 * 8, 400000)
        Assert.True(Passed > 0.5)
        Assert.True(Gain(Notch, F0, 400000) < Passed / 20)
    End Sub

    <Fact>
    Public Sub ThirdOctaveBandPassesItsCentreOnly()
        Dim Bands = NorteVan.FastSpecialCoefficients.ThirdOctaveFilters()
        Assert.Equal(21, Bands.Length)
        ' Band 12's stage 2 pole frequency is taken as the centre; one eighth of it and four times
        ' it lie outside the band.
        Dim Centre = PoleFrequency(Bands(12).StageCoefficients(2))
        Dim InBand = Gain(Bands(12), Centre, 200000)
        Assert.True(InBand > 0.5)
        Assert.True(Gain(Bands(12), Centre / 8, 200000) < InBand / 100)
        Assert.True(Gain(Bands(12), Centre * 4, 200000) < InBand / 100)
    End Sub
End Class

Public Class Form2Tests
    <Fact>
    Public Sub ReturnsTypedTextOnOk()
        Dim Result = UI.Run(Function()
                                Using F As New NorteVan.Form2
                                    F.Textstring = "old"
                                    F.Show()
                                    F.TextBox1.Text = "typed"
                                    ' Textstring keeps its old value until OK copies the typed
                                    ' text into it.
                                    Assert.Equal("old", F.Textstring)
                                    F.Button1.PerformClick()
                                    ' The values are captured before the Using block disposes the
                                    ' form.
                                    Return Tuple.Create(F.DialogResult, F.Textstring)
                                End Using
                            End Function)
        Assert.Equal(DialogResult.OK, Result.Item1)
        Assert.Equal("typed", Result.Item2)
    End Sub
End Class
