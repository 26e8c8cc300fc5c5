Option Strict Off
Option Explicit On

Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports System.Math
Imports System.IO

Partial Public Class MeasurementChart

    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Fills Calc with min, max, average, charge and energy over the samples between LeftXValue and
    ''' RightXValue, given in seconds since the first sample. RMS and AC RMS are computed only for
    ''' raw files. Returns False when a log file is missing or an exception occurred, which is
    ''' logged.
    ''' </summary>
    Private Function CalculateIU(ByVal LeftXValue As Double, ByVal RightXValue As Double, ByRef Calc As CalculationResults) As Boolean
        Dim Voltage As Single = 0
        Dim Current As Single = 0
        Dim PowerHelper As Double = 0

        Dim IndexCounter As Integer = 0
        Dim StartSkipCounter As Integer
        Dim filename As String
        Dim dt0 As System.DateTime ' strarting date and time
        Dim LineBuffer As String = "" 'single line read from file
        Dim i As Integer
        Dim LineParts As String()
        Dim impos As Integer 'number of the measured point on which the measurement starts
        Dim nump As Integer ' number of measured point which comprise the measurement
        Dim tim As TimeSpan
        Dim VoltageCounter As Integer = 0
        Dim CurrentCounter As Integer = 0
        Dim PowerCounter As Integer = 0
        Dim SamplesPerFile As Integer
        Dim filenr As Integer
        Dim redpos As Integer  'position inside a file from which the measuremnt starts
        Dim rbr As System.IO.FileStream
        Dim sbr As System.IO.BinaryReader
        Dim MultiCounter As Integer() = {-1, -1, -1, -1}
        Dim retval As Boolean = False

        Try
            If _Rescanning = False Then


                With Calc
                    ' Sample indices come from dividing the times by Period. With Period 0.001,
                    ' Left 2.0 and Right 3.0 the range is samples 2000 to 3000, 1001 in all.
                    impos = CInt(LeftXValue / Period)
                    nump = CInt(RightXValue / Period)
                    StartSkipCounter = nump - impos + 1
                    ProgressWindow.Location = Form1.CenterWindow(Me, ProgressWindow)
                    ProgressWindow.MaxProgress = StartSkipCounter
                    ProgressWindow.ProgressValue = 0
                    ProgressWindow.Title = "Calculating ..."
                    ProgressWindow.Show()

                    .Reset()

                    If FileType.ToLower = "csv" Then
                        If File.Exists(CoreFileName) = False Then
                            ProgressWindow.Hide()
                            Return False
                        End If
                        ' File number 12 is used by both methods and by both histogram passes, so
                        ' it must be closed before it is opened again.
                        FileOpen(12, CoreFileName, OpenMode.Input)

                        'Skip initial comment lines
                        Do
                            ' The first read is unconditional, so an empty file makes LineInput
                            ' throw and the call ends with False through the catch block.
                            LineBuffer = LineInput(12)
                        Loop While LineBuffer.StartsWith("#") And Not EOF(12)

                        'decode Header Text and check on which level the channels are measured
                        If LineBuffer <> "" Then
                            LineParts = LineBuffer.Split(_ValueSeparator)
                            ' Column 0 holds the timestamp, and each channel has a block of
                            ' voltage, current and power columns. MultiCounter holds the voltage
                            ' column of channels 0 to 3: the channel of column 1's header at 1, the
                            ' others at 4, 7 and 10. The second character of a block's first header field
                            ' must match the channel's module digit. A channel not found keeps -1,
                            ' so reading its column throws and the call returns False through the
                            ' catch block. A header field shorter than two characters also throws.
                            If LineParts.Length > 1 Then
                                'depending on the ADC modul number set the index of the current voltage 
                                'inside a line of the input CSV file
                                If LineParts(1).Substring(1, 1) = "1" Then MultiCounter(0) = 1
                                If LineParts(1).Substring(1, 1) = "2" Then MultiCounter(1) = 1
                                If LineParts(1).Substring(1, 1) = "3" Then MultiCounter(2) = 1
                                If LineParts(1).Substring(1, 1) = "4" Then MultiCounter(3) = 1
                                If LineParts.Length > 4 AndAlso LineParts(4).Substring(1, 1) = "2" Then MultiCounter(1) = 4
                                If LineParts.Length > 7 AndAlso LineParts(7).Substring(1, 1) = "3" Then MultiCounter(2) = 7
                                If LineParts.Length > 10 AndAlso LineParts(10).Substring(1, 1) = "4" Then MultiCounter(3) = 10
                            End If
                        End If
                        ' Skipt next lines with description                                
                        If Not EOF(12) Then
                            ' This line is decoded below as the first sample, and its timestamp
                            ' dt0 is the zero point for every time compared with LeftXValue.
                            LineBuffer = LineInput(12)
                        End If

                        'decode line with first  measured values and their time of measurement
                        If LineBuffer <> "" Then
                            LineParts = LineBuffer.Split(_ValueSeparator)
                            dt0 = Convert.ToDateTime(LineParts(0))
                        Else
                            'if the file is empty the file length in time calculating is false
                        End If


                        ' Skips impos - 999 lines without parsing timestamps, which leaves about
                        ' 1000 lines before the expected start for the timestamp search below. For
                        ' impos 5000 this skips 4001 lines. Below impos 1000 nothing is skipped.
                        For i = 0 To (impos - 1000)
                            If EOF(12) = False Then LineBuffer = LineInput(12)
                        Next

                        'reading input until the measured value is in the seleted interval
                        If EOF(12) = False Then
                            ' Stops on the first line whose time since dt0 is at least LeftXValue.
                            ' That line stays in LineBuffer and is the first one the next loop
                            ' evaluates.
                            Do While tim.TotalSeconds < LeftXValue And Not EOF(12)
                                LineBuffer = LineInput(12)
                                LineParts = LineBuffer.Split(_ValueSeparator)
                                tim = Convert.ToDateTime(LineParts(0)).Subtract(dt0)
                            Loop
                        Else
                            'if the file is empty length in time calculating is false
                        End If

                        'reading input until the last value has been read or the time in the
                        'selected interval has been finished
                        If EOF(12) = False Then
                            Do
                                If LineBuffer <> "" Then
                                    LineParts = LineBuffer.Split(_ValueSeparator)
                                    IndexCounter = IndexCounter + 1
                                    tim = Convert.ToDateTime(LineParts(0)).Subtract(dt0)

                                    'Read currently measured voltage values and copy it to the current channel
                                    If LineParts(MultiCounter(_ChannelNumber)).ToLower.StartsWith("nan") = False Then
                                        ' Val always reads '.' as the decimal separator, whatever
                                        ' the culture. It stops at the first character it cannot
                                        ' parse and returns 0 for text with no leading number.
                                        Voltage = Val(LineParts(MultiCounter(_ChannelNumber)))
                                        VoltageCounter = VoltageCounter + 1
                                        If (Voltage > .VMax) Then .VMax = Voltage
                                        If (Voltage < .VMin) Then .VMin = Voltage
                                        .VAvg = .VAvg + Voltage
                                    End If

                                    'Read currently measured current & derived power values
                                    If LineParts(MultiCounter(_ChannelNumber) + 1).ToLower.StartsWith("nan") = False Then
                                        Current = Val(LineParts(MultiCounter(_ChannelNumber) + 1))
                                        CurrentCounter = CurrentCounter + 1
                                        If (Current > .IMax) Then .IMax = Current
                                        If (Current < .IMin) Then .IMin = Current
                                        .IAvg = .IAvg + Current
                                        ' Charge sums current times the sample period. A current
                                        ' of 0.5 over 1000 samples at Period 0.001 gives 0.5, in
                                        ' ampere-seconds if current is in amperes.
                                        .Charge = .Charge + (Current * Period)
                                    End If
                                    'Read currently measrued power value
                                    If LineParts(MultiCounter(_ChannelNumber) + 2).ToLower.StartsWith("nan") = False Then
                                        PowerHelper = Val(LineParts(MultiCounter(_ChannelNumber) + 2))
                                        PowerCounter = PowerCounter + 1
                                        If (PowerHelper > .PMax) Then .PMax = PowerHelper
                                        If (PowerHelper < .PMin) Then .PMin = PowerHelper
                                        .PAVg = .PAVg + PowerHelper
                                        ' Energy likewise sums power times Period.
                                        .Energy = .Energy + PowerHelper * Period
                                    End If
                                End If
                                If EOF(12) Then Exit Do
                                LineBuffer = LineInput(12)

                                ProgressWindow.ProgressValue = IndexCounter
                            Loop While IndexCounter < StartSkipCounter

                            'finishing calculation of average values
                            .IAvg = .IAvg / CurrentCounter
                            .VAvg = .VAvg / VoltageCounter
                            .PAVg = .PAVg / PowerCounter
                            ' The CSV branch computes no RMS values.
                            .Valid = True

                            FileClose(12)
                        End If
                    Else
                        'reading the TORNETRA binary file format
                        SamplesPerFile = CInt(_ValueCount / _FileCount)
                        'calculation of the starting file and the position inside this file
                        filenr = Convert.ToInt32(impos / SamplesPerFile + 0.50000000000001)
                        ' File k (1-based) holds samples (k-1)*SamplesPerFile up to
                        ' k*SamplesPerFile-1, and redpos is the sample offset inside it. The tiny
                        ' excess over 0.5 in the filenr formula makes a .5 quotient round up
                        ' instead of to even. With 1000 samples per file, impos 2000 gives 2.5000…
                        ' and so file 3 at redpos 0, and impos 2500 gives file 3 at redpos 500.
                        redpos = impos - (filenr - 1) * SamplesPerFile
                        'rebuilding of the file name
                        If _FileCount > 1 Then
                            filename = CoreFileName & filenr.ToString & ".raw"
                        Else
                            filename = CoreFileName & ".raw"
                        End If
                        'file-not exist-condition
                        If File.Exists(filename) = False Then
                            ProgressWindow.Hide()
                            Return False
                        End If


                        rbr = New System.IO.FileStream(filename, IO.FileMode.Open)
                        sbr = New BinaryReader(rbr)
                        ' Each sample is a 4-byte Single voltage followed by a 4-byte Single
                        ' current, 8 bytes in all, so redpos 500 starts at byte 4000.
                        rbr.Position = redpos * 8 'go to position inside the file
                        Do
                            IndexCounter = IndexCounter + 1
                            If (rbr.Position + 4) <= rbr.Length Then 'read current voltage
                                Voltage = sbr.ReadSingle
                                ' Readings of 30 or more are left out of the voltage statistics,
                                ' and so is NaN, since every comparison with NaN is False.
                                If (Voltage < 30) Then
                                    VoltageCounter = VoltageCounter + 1
                                    If (Voltage > .VMax) Then .VMax = Voltage
                                    If (Voltage < .VMin) Then .VMin = Voltage
                                    .VAvg = .VAvg + Voltage
                                    .VRms = .VRms + Voltage * Voltage
                                End If
                            End If
                            If (rbr.Position + 4) <= rbr.Length Then 'read current current
                                Current = sbr.ReadSingle
                                ' Readings of 10 or more, and NaN, are left out of the current
                                ' statistics.
                                If (Current < 10) Then
                                    CurrentCounter = CurrentCounter + 1
                                    If (Current > .IMax) Then .IMax = Current
                                    If (Current < .IMin) Then .IMin = Current
                                    .IAvg = .IAvg + Current
                                    .IRms = .IRms + Current * Current
                                    .Charge = .Charge + Current * Period

                                End If
                            End If

                            'if reading of both values current or voltage had been succesfull calculate power and energy
                            If Voltage < 30 And Current < 10 Then
                                PowerCounter = PowerCounter + 1
                                PowerHelper = Current * Voltage
                                If (PowerHelper > .PMax) Then .PMax = PowerHelper
                                If (PowerHelper < .PMin) Then .PMin = PowerHelper
                                .PAVg = .PAVg + PowerHelper
                                .Energy = .Energy + PowerHelper * Period
                            End If

                            'reading is set at the end of file : set position tothe begine of the next file
                            If rbr.Position > (rbr.Length - 8) And (IndexCounter < StartSkipCounter) Then
                                sbr = Nothing
                                rbr.Close()
                                'rebuilding of the file name of the next file

                                filenr = filenr + 1

                                filename = CoreFileName & filenr.ToString & ".raw"

                                'file-not-exist-condition

                                If File.Exists(filename) = False Then
                                    Return False
                                End If

                                rbr = New System.IO.FileStream(filename, IO.FileMode.Open)
                                sbr = New BinaryReader(rbr)
                                rbr.Position = 0
                            End If

                            ProgressWindow.ProgressValue = IndexCounter
                        Loop While IndexCounter < StartSkipCounter

                        'calculation of average values
                        .IAvg = .IAvg / CurrentCounter
                        .VAvg = .VAvg / VoltageCounter
                        .PAVg = .PAVg / PowerCounter
                        ' Order matters: IRms and VRms are replaced here by the root of the mean
                        ' square, and the two AC lines below use these results, not the sums.
                        .IRms = Math.Sqrt(.IRms / CurrentCounter)
                        .VRms = Math.Sqrt(.VRms / VoltageCounter)
                        ' AC RMS is sqrt(RMS² - mean²), the spread around the mean. For currents 1
                        ' and 3 the mean is 2, the RMS is √5 ≈ 2.236 and the AC RMS is 1. For a
                        ' nearly constant signal, rounding can make the argument slightly
                        ' negative, so it is clamped at 0.
                        .IAcRms = Math.Sqrt(Math.Max(0, .IRms * .IRms - .IAvg * .IAvg))
                        .VAcRms = Math.Sqrt(Math.Max(0, .VRms * .VRms - .VAvg * .VAvg))
                        .Valid = True
                    End If

                End With
            End If

            retval = True

        Catch ex As Exception
            ' File 12 is not left open after an error; a running log stays open.
            FileClose(12)
            Form1.ProgramLogging(ex.ToString)
            ' Clearing _Rescanning after an error keeps later calls from skipping the calculation.
            _Rescanning = False
        End Try
        Try
            ' This runs after both success and error, and closes a raw stream still open at that
            ' point.
            If rbr IsNot Nothing Then
                sbr = Nothing
                rbr.Close()
            End If

        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try

        ProgressWindow.Hide()
        Return retval
    End Function

    ''' <summary>
    ''' Makes two passes over the same samples. The first finds the min and max of voltage, current
    ''' and power and returns them through the ByRef arguments. The second sizes the histograms with
    ''' these limits and fills the bins. Returns False when a log file is missing or an exception
    ''' occurred.
    ''' </summary>
    Private Function CalculateHistogram(ByVal LeftXValue As Double, ByVal RightXValue As Double, ByRef CurrentHist As Histogram, ByRef VoltageHist As Histogram, ByRef PowerHist As Histogram, ByRef VMin As Double, ByRef VMax As Double, ByRef IMin As Double, ByRef IMax As Double, ByRef PMin As Double, ByRef PMax As Double) As Boolean

        'Calculates the Histogram over the measured data in a certain time period.
        Dim Voltage As Single = 0
        Dim Current As Single = 0
        Dim Power As Double = 0
        Dim LineBuffer As String = "" 'single line read from file
        Dim ValueCounter As Integer = 0 'current number of value pair
        Dim n As Integer 'total number of value pair
        Dim SamplesPerFile As Integer 'number of samples measured with one file
        Dim filenr As Integer 'number of the file from which measurement in a given interval starts
        Dim filename As String
        Dim LineParts As String()
        Dim redpos As Integer 'starting position inside the file
        Dim dt0 As System.DateTime ' strarting date and time

        Dim i As Integer
        Dim impos As Integer 'number of the measured point on which the measurement starts
        Dim nump As Integer ' number of measured point which comprise the measurement
        Dim tim As TimeSpan 'Time elpased since the strt od the measurement

        Dim retval As Boolean = False
        Dim Index As Integer

        Dim rbr As System.IO.FileStream ' input file for reading TORNETRA binary format
        Dim sbr As System.IO.BinaryReader 'input stream for reading all derived values

        Dim MultiCounter As Integer() = {-1, -1, -1, -1}
        Try
            If _Rescanning = False Then
                ' Start values of ±1e9 make the first accepted reading replace both limits. If no
                ' reading is accepted, they stay inverted, with min 1e9 and max -1e9.
                PMax = -1.0E+09
                PMin = 1.0E+09
                VMax = -1.0E+09
                VMin = 1.0E+09
                IMax = -1.0E+09
                IMin = 1.0E+09
                impos = CInt(LeftXValue / Period)
                nump = CInt(RightXValue / Period)
                n = nump - impos + 1

                ProgressWindow.Location = Form1.CenterWindow(Me, ProgressWindow)
                ' Progress covers both passes, and the second pass reports n + ValueCounter.
                ProgressWindow.MaxProgress = 2 * n
                ProgressWindow.ProgressValue = 0
                ProgressWindow.Title = "Calculating ..."
                ProgressWindow.Show()

                If FileType.ToLower = "csv" Then
                    If File.Exists(CoreFileName) = False Then
                        ProgressWindow.Hide()
                        Return False
                    End If
                    FileOpen(12, CoreFileName, OpenMode.Input)

                    'Skip initial comment lines
                    Do
                        LineBuffer = LineInput(12)
                    Loop While LineBuffer.StartsWith("#") And Not EOF(12)

                    If LineBuffer <> "" Then
                        LineParts = LineBuffer.Split(_ValueSeparator)
                        If LineParts.Length > 1 Then
                            'depending on the ADC modul number set the index of the current voltage 
                            'inside a line of the input CSV file
                            If LineParts(1).Substring(1, 1) = "1" Then MultiCounter(0) = 1
                            If LineParts(1).Substring(1, 1) = "2" Then MultiCounter(1) = 1
                            If LineParts(1).Substring(1, 1) = "3" Then MultiCounter(2) = 1
                            If LineParts(1).Substring(1, 1) = "4" Then MultiCounter(3) = 1
                            If LineParts.Length > 4 AndAlso LineParts(4).Substring(1, 1) = "2" Then MultiCounter(1) = 4
                            If LineParts.Length > 7 AndAlso LineParts(7).Substring(1, 1) = "3" Then MultiCounter(2) = 7
                            If LineParts.Length > 10 AndAlso LineParts(10).Substring(1, 1) = "4" Then MultiCounter(3) = 10
                        End If
                    End If

                    ' Skipt next lines with description                                
                    If Not EOF(12) Then
                        LineBuffer = LineInput(12)
                    End If

                    If LineBuffer <> "" Then
                        LineParts = LineBuffer.Split(_ValueSeparator)
                        dt0 = Convert.ToDateTime(LineParts(0))
                    Else
                        'if the file is empty the file length in time calculating is false
                    End If

                    ' the values regarding before begining of the required numbered point
                    For i = 0 To (impos - 1000)

                        If EOF(12) = False Then LineBuffer = LineInput(12)

                    Next

                    'reading input until the measured value is in the seleted interval
                    If EOF(12) = False Then

                        Do While tim.TotalSeconds < LeftXValue And Not EOF(12)
                            LineBuffer = LineInput(12)
                            LineParts = LineBuffer.Split(_ValueSeparator)
                            tim = Convert.ToDateTime(LineParts(0)).Subtract(dt0)

                        Loop
                    Else
                        'if the file is empty length in time calculating is false
                    End If

                    'reading input until the last value has been read or the time in the
                    'selected interval has been finished
                    If EOF(12) = False Then

                        Do
                            If LineBuffer <> "" Then
                                LineParts = LineBuffer.Split(_ValueSeparator)
                                ValueCounter = ValueCounter + 1
                                tim = Convert.ToDateTime(LineParts(0)).Subtract(dt0)


                                'Read currently measured voltage values and copy it to the current channel
                                If LineParts(MultiCounter(_ChannelNumber)).ToLower.StartsWith("nan") = False Then
                                    Voltage = Val(LineParts(MultiCounter(_ChannelNumber)))
                                    If Voltage > VMax Then VMax = Voltage
                                    If Voltage < VMin Then VMin = Voltage
                                End If

                                'Read currently measured current & derived power values
                                If LineParts(MultiCounter(_ChannelNumber) + 1).ToLower.StartsWith("nan") = False Then
                                    Current = Val(LineParts(MultiCounter(_ChannelNumber) + 1))
                                    If Current > IMax Then IMax = Current
                                    If Current < IMin Then IMin = Current
                                End If
                                'Read currently measrued power value
                                If LineParts(MultiCounter(_ChannelNumber) + 2).ToLower.StartsWith("nan") = False Then
                                    Power = Val(LineParts(MultiCounter(_ChannelNumber) + 2))
                                    If (Power > PMax) Then PMax = Power
                                    If (Power < PMin) Then PMin = Power
                                End If
                            End If

                            If EOF(12) Then Exit Do
                            LineBuffer = LineInput(12)

                            ProgressWindow.ProgressValue = ValueCounter

                        Loop While ValueCounter < n

                        ' Must be closed here because the second pass opens file number 12 again.
                        FileClose(12)
                    Else
                        'if the file is empty the derived values are NAN
                    End If

                Else

                    'reading the TORNETRA binary file format

                    'in the given time the range sauved are
                    SamplesPerFile = CInt(_ValueCount / _FileCount)
                    'calculation of the starting file and the position inside this file
                    filenr = Convert.ToInt32(impos / SamplesPerFile + 0.50000000000001)
                    redpos = impos - (filenr - 1) * SamplesPerFile
                    'rebuilding of the file name
                    If _FileCount > 1 Then
                        filename = (CoreFileName & filenr.ToString & ".raw")
                    Else
                        filename = (CoreFileName & ".raw")
                    End If

                    'file-not exist-condition
                    If File.Exists(filename) = False Then
                        ProgressWindow.Hide()
                        Return False
                    End If


                    rbr = New System.IO.FileStream(filename, IO.FileMode.Open)
                    sbr = New BinaryReader(rbr)
                    rbr.Position = redpos * 8 'go to position inside the file

                    Do
                        ValueCounter = ValueCounter + 1
                        If (rbr.Position + 4) <= rbr.Length Then 'read current voltage
                            Voltage = sbr.ReadSingle
                            If (Voltage < 30) Then
                                If (Voltage > VMax) Then VMax = Voltage
                                If (Voltage < VMin) Then VMin = Voltage
                            End If
                        End If
                        If (rbr.Position + 4) <= rbr.Length Then 'read current current
                            Current = sbr.ReadSingle
                            If (Current < 10) Then
                                If (Current > IMax) Then IMax = Current
                                If (Current < IMin) Then IMin = Current
                            End If
                        End If

                        If Voltage < 30 And Current < 10 Then
                            Power = Current * Voltage
                            If (Power > PMax) Then PMax = Power
                            If (Power < PMin) Then PMin = Power
                        End If

                        'reading is set at the end of file : set position tothe begine of the next file
                        If rbr.Position > (rbr.Length - 8) And (ValueCounter < n) Then
                            sbr = Nothing
                            rbr.Close()
                            'rebuilding of the file name of the next file

                            filenr = filenr + 1

                            filename = (CoreFileName & filenr.ToString & ".raw")

                            'file-not-exist-condition

                            If File.Exists(filename) = False Then
                                Return False
                            End If

                            rbr = New System.IO.FileStream(filename, IO.FileMode.Open)
                            sbr = New BinaryReader(rbr)
                            rbr.Position = 0
                        End If

                        ProgressWindow.ProgressValue = ValueCounter

                    Loop While ValueCounter < n

                    ' Closed here because the second pass reopens the first file from its computed
                    ' offset.
                    sbr = Nothing
                    rbr.Close()
                End If

                'after calculating the Band and the Intervall in function of the maximum and the minimum value
                'the difference between two boundaries of a bin is calculated and stored in interval
                'the the histogram is initialised
                CurrentHist.Reset(IMin, IMax)
                VoltageHist.Reset(VMin, VMax)
                PowerHist.Reset(PMin, PMax)

                ' Both passes must select exactly the same samples. The bins are sized from the
                ' first pass's limits, so a value outside them gives an index outside the bin
                ' range.
                ValueCounter = 0
                tim = TimeSpan.Zero

                ''Calculating Current (Dir. 2), Voltage (Dir. 1) and Power Histograms
                If FileType.ToLower = "csv" Then        'CSV File Format
                    If File.Exists(CoreFileName) = False Then
                        ProgressWindow.Hide()
                        Return False
                    End If
                    FileOpen(12, CoreFileName, OpenMode.Input)

                    'Skip initial comment lines
                    Do
                        LineBuffer = LineInput(12)
                    Loop While LineBuffer.StartsWith("#") And Not EOF(12)

                    If LineBuffer <> "" Then
                        LineParts = LineBuffer.Split(_ValueSeparator)
                        If LineParts.Length > 1 Then
                            'depending on the ADC modul number set the index of the current voltage 
                            'inside a line of the input CSV file
                            If LineParts(1).Substring(1, 1) = "1" Then MultiCounter(0) = 1
                            If LineParts(1).Substring(1, 1) = "2" Then MultiCounter(1) = 1
                            If LineParts(1).Substring(1, 1) = "3" Then MultiCounter(2) = 1
                            If LineParts(1).Substring(1, 1) = "4" Then MultiCounter(3) = 1
                            If LineParts.Length > 4 AndAlso LineParts(4).Substring(1, 1) = "2" Then MultiCounter(1) = 4
                            If LineParts.Length > 7 AndAlso LineParts(7).Substring(1, 1) = "3" Then MultiCounter(2) = 7
                            If LineParts.Length > 10 AndAlso LineParts(10).Substring(1, 1) = "4" Then MultiCounter(3) = 10
                        End If
                    End If

                    ' Skipt next lines with description                                
                    If Not EOF(12) Then
                        LineBuffer = LineInput(12)
                    End If

                    If LineBuffer <> "" Then
                        LineParts = LineBuffer.Split(_ValueSeparator)
                        dt0 = Convert.ToDateTime(LineParts(0))
                    Else
                        'if the file is empty the file length in time calculating is false
                    End If

                    ' the values regarding before begining of the required numbered point
                    For i = 0 To (impos - 1000)

                        If EOF(12) = False Then LineBuffer = LineInput(12)

                    Next

                    'reading input until the measured value is in the seleted interval
                    If EOF(12) = False Then

                        Do While tim.TotalSeconds < LeftXValue And Not EOF(12)
                            LineBuffer = LineInput(12)
                            LineParts = LineBuffer.Split(_ValueSeparator)
                            tim = Convert.ToDateTime(LineParts(0)).Subtract(dt0)

                        Loop
                    Else
                        'if the file is empty length in time calculating is false
                    End If

                    'reading input until the last value has been read or the time in the
                    'selected interval has been finished
                    If EOF(12) = False Then

                        Do
                            If LineBuffer <> "" Then


                                LineParts = LineBuffer.Split(_ValueSeparator)
                                ValueCounter = ValueCounter + 1
                                tim = Convert.ToDateTime(LineParts(0)).Subtract(dt0)

                                'Read current voltage values and copy it to the active channel
                                If LineParts(MultiCounter(_ChannelNumber)).ToLower.StartsWith("nan") = False Then
                                    Voltage = Val(LineParts(MultiCounter(_ChannelNumber)))
                                    VoltageHist.ValueCount = VoltageHist.ValueCount + 1
                                    ' Subtracting 0.5 before rounding picks the bin whose lower
                                    ' edge is at or below the value. With Lo 0 and Interval 1, the
                                    ' value 2.7 gives 2.2, so bin 2. A value on an edge gives a .5
                                    ' quotient, which Math.Round sends to the even neighbour: 3
                                    ' gives bin 2, 4 gives bin 4.
                                    Index = CInt(Math.Round(((Voltage - VoltageHist.Lo) / VoltageHist.Interval) - 0.5))
                                    VoltageHist.Increment(Index)
                                End If
                                'Read current current and power values
                                If LineParts(MultiCounter(_ChannelNumber) + 1).ToLower.StartsWith("nan") = False Then
                                    Current = Val(LineParts(MultiCounter(_ChannelNumber) + 1))
                                    CurrentHist.ValueCount = CurrentHist.ValueCount + 1
                                    Index = CInt(Math.Round(((Current - CurrentHist.Lo) / CurrentHist.Interval) - 0.5))
                                    CurrentHist.Increment(Index)
                                End If
                                'Read current power value
                                If LineParts(MultiCounter(_ChannelNumber) + 2).ToLower.StartsWith("nan") = False Then
                                    Power = Val(LineParts(MultiCounter(_ChannelNumber) + 2))
                                    PowerHist.ValueCount = PowerHist.ValueCount + 1
                                    Index = CInt(Math.Round(((Power - PowerHist.Lo) / PowerHist.Interval) - 0.5))
                                    PowerHist.Increment(Index)
                                End If
                            End If
                            If EOF(12) Then Exit Do
                            LineBuffer = LineInput(12)

                            ProgressWindow.ProgressValue = n + ValueCounter

                        Loop While ValueCounter < n

                        FileClose(12)

                    End If

                Else 'reading the TORNETRA binary file format
                    'in the given time the range sauved are
                    SamplesPerFile = CInt(_ValueCount / _FileCount)
                    'calculation of the starting file and the position inside this file
                    filenr = Convert.ToInt32(impos / SamplesPerFile + 0.50000000000001)
                    redpos = impos - (filenr - 1) * SamplesPerFile
                    'rebuilding of the file name
                    If _FileCount > 1 Then
                        filename = CoreFileName & filenr.ToString & ".raw"
                    Else
                        filename = CoreFileName & ".raw"
                    End If

                    'file-not exist-condition
                    If File.Exists(filename) = False Then
                        ProgressWindow.Hide()
                        Return False
                    End If


                    rbr = New System.IO.FileStream(filename, IO.FileMode.Open)
                    sbr = New BinaryReader(rbr)
                    rbr.Position = redpos * 8 'go to position inside the file
                    Do
                        ValueCounter = ValueCounter + 1
                        If (rbr.Position + 4) <= rbr.Length Then
                            Voltage = sbr.ReadSingle
                            If (Voltage < 30) Then 'read current voltage
                                VoltageHist.ValueCount = VoltageHist.ValueCount + 1
                                Index = CInt(Math.Round(((Voltage - VoltageHist.Lo) / VoltageHist.Interval) - 0.5))
                                VoltageHist.Increment(Index)
                            End If
                        End If
                        If (rbr.Position + 4) <= rbr.Length Then
                            Current = sbr.ReadSingle
                            If (Current < 10) Then 'read current current
                                CurrentHist.ValueCount = CurrentHist.ValueCount + 1
                                Index = CInt(Math.Round(((Current - CurrentHist.Lo) / CurrentHist.Interval) - 0.5))
                                CurrentHist.Increment(Index)
                            End If
                        End If

                        ' Power is binned only when both readings passed their limits, as in the
                        ' first pass.
                        If Voltage < 30 And Current < 10 Then
                            'read current power value
                            PowerHist.ValueCount = PowerHist.ValueCount + 1
                            Power = Current * Voltage
                            Index = CInt(Math.Round(((Power - PowerHist.Lo) / PowerHist.Interval) - 0.5))
                            PowerHist.Increment(Index)
                        End If

                        'reading is set at the end of file : set position tothe begine of the next file
                        If rbr.Position > (rbr.Length - 8) And (ValueCounter < n) Then
                            sbr = Nothing
                            rbr.Close()
                            'rebuilding of the file name of the next file

                            filenr = filenr + 1

                            filename = CoreFileName & filenr.ToString & ".raw"

                            'file-not-exist-condition

                            If File.Exists(filename) = False Then
                                Return False
                            End If

                            rbr = New System.IO.FileStream(filename, IO.FileMode.Open)
                            sbr = New BinaryReader(rbr)
                            rbr.Position = 0
                        End If

                        ProgressWindow.ProgressValue = n + ValueCounter

                    Loop While ValueCounter < n
                End If
            End If

            'Calculates the bin with the maximum number of elements for all the three historgrams.
            For i = 0 To VoltageHist.BinCount - 1
                ' This also runs when _Rescanning skipped both passes, working on the histograms
                ' as the caller passed them. MaxIncidence only grows here.
                If VoltageHist(i) > VoltageHist.MaxIncidence Then VoltageHist.MaxIncidence = VoltageHist(i)
            Next

            For i = 0 To CurrentHist.BinCount - 1
                If CurrentHist(i) > CurrentHist.MaxIncidence Then CurrentHist.MaxIncidence = CurrentHist(i)
            Next
            For i = 0 To PowerHist.BinCount - 1
                If PowerHist(i) > PowerHist.MaxIncidence Then PowerHist.MaxIncidence = PowerHist(i)
            Next

            VoltageHist.Valid = True
            CurrentHist.Valid = True
            PowerHist.Valid = True

            retval = True

        Catch ex As Exception
            FileClose(12)
            Form1.ProgramLogging(ex.ToString)
            _Rescanning = False
        End Try
        Try
            If rbr IsNot Nothing Then
                sbr = Nothing
                rbr.Close()
            End If

        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try

        ProgressWindow.Hide()

        Return retval
    End Function

End Class
