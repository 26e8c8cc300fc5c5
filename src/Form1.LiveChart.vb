' Turns fast-log data from the instrument into rolling chart traces and live statistics.
' LookForFLogData is polled: it walks the instrument's status registers, and for each enabled
' channel with a pending block it downloads that block into a numbered .raw file and hands the
' file to UpdateLiveChart. UpdateLiveChart reads the file as pairs of single-precision values,
' voltage first and then current. It reduces each run of LiveChartCompressionFactor pairs to one
' chart point by average, minimum or maximum, and then either creates the channel's traces or
' appends to them. Per-channel state persists between calls: _PointCount, which sets the X times,
' and the carry-over lists, which hold a pair left over at the end of a file. SlowUpdateLiveChart
' feeds single values to the same charts one at a time.
Imports System.IO

Partial Public Class Form1
    Inherits Form

    '----------------- program settings ---------------------

    '----------------- fast logging data -------------------

    Private Sub UpdateLiveChart(ByVal Channel As Byte, ByVal PathName As String, ByVal Statistics As Boolean)
        ' Left as Nothing until the data file is opened, so the cleanup after the main Try can
        ' tell whether there is a stream to close.
        Dim CurrentFileData As FileStream
        Dim CurrentReader As BinaryReader
        Dim SignalName As String
        ' If fewer than 4 bytes remain for a read, the sample keeps its previous value instead of
        ' being read.
        Dim VoltageSample As Single = 0
        Dim CurrentSample As Single = 0
        Dim MaxReadings As Integer = 0
        ' The ±1e10 start values lose to the first finished block; if no block finishes, they
        ' remain and the new-chart branch copies them straight into the axis limits.
        Dim CurrentMax As Double = -10000000000
        Dim CurrentMin As Double = 10000000000
        Dim VoltageMax As Double = -10000000000
        Dim VoltageMin As Double = 10000000000
        ' Counts the pairs taken for the current output point, from 1 up to
        ' LiveChartCompressionFactor, and is reset to 0 when a point is written.
        Dim CompDataCounter As Integer = 0
        Dim TempCurve As New Diagram.Curve
        Dim TempVCurve As Diagram.Curve
        Dim RS_Line As String
        Dim SCPI_Line() As String
        Dim PointCount As Integer
        Dim RemainingCount As Integer
        ' Default period of one raw pair, taken from the selected rate, so a rate of 1000 gives
        ' 0.001 s; a matching .inf file replaces it below.
        Dim ChartPeriod As Double = 1 / SRate(SampleRateComboBox.SelectedIndex)
        ' Holds the aggregate of the block in progress: a sum in Average mode, a running minimum
        ' in NegPeak and a running maximum otherwise, each with its own start value set in its
        ' case.
        Dim TypicalVoltage As Double = -10000000000
        Dim TypicalCurrent As Double = -10000000000
        Dim FileChanged As Integer = 0

        'get file name without overlap ending
        Try

            'enable rolling chart
            If RollingChart(Channel - 1) IsNot Nothing Then

                'Log Name
                SignalName = PathName.Remove(PathName.LastIndexOf("."c))      'remove extension
                ' Cuts the block counter but keeps the underscore, e.g. "run_1_12.raw" becomes
                ' "run_1_".
                SignalName = SignalName.Remove(SignalName.LastIndexOf("_"c) + 1)

                'read inf to overwrite sampling period
                If File.Exists(SignalName.Remove(SignalName.Length - 3) + ".inf") Then
                    ' The .inf name drops the channel part: "run_1_" gives "run.inf". Its
                    ' first line must be "RS_FLOG" and its second holds the sample rate, whose
                    ' reciprocal replaces the period from the combo box. File number 33 is fixed,
                    ' so no other FileOpen may use it at the same time.
                    FileOpen(33, SignalName.Remove(SignalName.Length - 3) + ".inf", OpenMode.Input)
                    RS_Line = LineInput(33)
                    If RS_Line.StartsWith("RS_FLOG") Then
                        RS_Line = LineInput(33)
                        ' Val reads the leading number of the line, so a line of "0" or one with
                        ' no number makes this division give infinity rather than an error.
                        ChartPeriod = 1 / Val(RS_Line)
                    End If
                    ' File number 33 is released before the data file is opened, so an .inf
                    ' without the RS_FLOG header is simply ignored.
                    FileClose(33)
                End If


                'open data file
                FileChanged = 1
                ' FileMode.Open throws if the .raw file is missing, and the Catch below then stops
                ' the whole logging run.
                CurrentFileData = New FileStream(PathName, FileMode.Open)
                CurrentReader = New BinaryReader(CurrentFileData)
                CurrentFileData.Position = 0        'point at the beginning

                'Calculate Point Count
                PointCount = Convert.ToInt32(CurrentFileData.Length / 8)
                ' The number of output points the file can fill. Convert.ToInt32 rounds half to
                ' even: 1000 pairs with a factor of 400 give 2.5, rounded to 2, and with a factor
                ' of 300 they give 3.33, rounded to 3.
                RemainingCount = Convert.ToInt32(PointCount / LiveChartCompressionFactor)

                'check if I should continue a file or start new tracefile
                If RollingChart(Channel - 1).IsNew Then
                    ' Restarting the count makes a fresh chart's time axis begin at 0; otherwise X
                    ' keeps running on from this channel's earlier files.
                    _PointCount(Channel - 1) = 0
                End If

                'prepare tracearrays
                ReDim TempCurve.XArray(RemainingCount - 1)
                ' All four arrays get RemainingCount slots, and unwritten slots keep X = 0; with
                ' RemainingCount 0 the upper bound of -1 gives empty arrays.
                ReDim TempCurve.YArray(RemainingCount - 1)
                ReDim TempVCurve.XArray(RemainingCount - 1)
                ReDim TempVCurve.YArray(RemainingCount - 1)

                'do this differntly for differnt modes
                Select Case _DataCompression
                    '-------------------------------- Average ---------------------
                    Case CompressionMode.Average
                        ' Average mode sums the samples that pass the limits and divides by the
                        ' full block size once the block is complete.
                        TypicalCurrent = 0
                        TypicalVoltage = 0
                        ' The body runs at least once, and the loop ends once 7 or fewer bytes
                        ' remain unread; taking a pair from the carry-over lists does not move the
                        ' file position.
                        Do
                            CompDataCounter += 1

                            'read if carry ober is empty
                            If VoltageCarryOver(Channel - 1).Count = 0 Or CurrentCarryOver(Channel - 1).Count = 0 Then
                                ' Voltage is read before current, and each read is guarded so it
                                ' cannot pass the end of the file.
                                If CurrentFileData.Position + 4 <= CurrentFileData.Length Then VoltageSample = CurrentReader.ReadSingle
                                If CurrentFileData.Position + 4 <= CurrentFileData.Length Then
                                    CurrentSample = CurrentReader.ReadSingle()

                                    'check if to put into carryover list or not
                                    If CurrentFileData.Position + 8 * (LiveChartCompressionFactor - CompDataCounter) <= CurrentFileData.Length Then
                                        ' A current of 10 or more, or a voltage of 30 or more, is
                                        ' left out of the sum, but the divisor stays the block
                                        ' size: currents 1, 2, 3 and 50 with a factor of 4 give
                                        ' (1+2+3)/4 = 1.5.
                                        If CurrentSample < 10 Then TypicalCurrent += CurrentSample
                                        If VoltageSample < 30 Then TypicalVoltage += VoltageSample
                                    Else    'put into carryover list
                                        ' Both lists are filled and emptied together, so they stay
                                        ' the same length, and they belong to the channel, so they
                                        ' outlive this call. Continue Do jumps to the Loop Until
                                        ' test, which skips statistics, the point count and the
                                        ' block check; if the file is used up, the pair waits for
                                        ' the next call.
                                        VoltageCarryOver(Channel - 1).Add(VoltageSample)
                                        CurrentCarryOver(Channel - 1).Add(CurrentSample)
                                        ' A parked sample is counted when it is read back.
                                        Continue Do
                                    End If
                                End If

                            Else        'read out of carryover list
                                ' Pairs come from the front of the lists in the order they were
                                ' parked, and while the lists hold anything no file read takes
                                ' place.
                                VoltageSample = VoltageCarryOver(Channel - 1).Item(0) : VoltageCarryOver(Channel - 1).RemoveAt(0)
                                CurrentSample = CurrentCarryOver(Channel - 1).Item(0) : CurrentCarryOver(Channel - 1).RemoveAt(0)

                                'do summation averaging
                                If CurrentSample < 10 Then TypicalCurrent += CurrentSample
                                If VoltageSample < 30 Then TypicalVoltage += VoltageSample
                            End If

                            'update statistics if enabled
                            If Statistics = True Then LiveStatistics(Channel - 1).Update(VoltageSample, CurrentSample)

                            'increment pointcount for each sample read
                            _PointCount(Channel - 1) += 1

                            'do stuff every LiveChartCompressionFactor counter steps
                            If CompDataCounter = LiveChartCompressionFactor Then

                                'calculate average
                                TypicalCurrent /= LiveChartCompressionFactor
                                TypicalVoltage /= LiveChartCompressionFactor

                                'update min-max values
                                If TypicalCurrent > CurrentMax Then CurrentMax = TypicalCurrent
                                ' These min and max values follow block results, not raw samples;
                                ' they later set or widen the chart axes.
                                If TypicalCurrent < CurrentMin Then CurrentMin = TypicalCurrent
                                If TypicalVoltage > VoltageMax Then VoltageMax = TypicalVoltage
                                If TypicalVoltage < VoltageMin Then VoltageMin = TypicalVoltage

                                'check if array is big enough
                                If MaxReadings < RemainingCount Then
                                    ' Any slot after the last block keeps X = 0. X is the time
                                    ' of the block's last sample: with a period of 0.001 s and
                                    ' 5000 samples counted so far, X = 4.999 s.
                                    TempCurve.XArray(MaxReadings) = ChartPeriod * (_PointCount(Channel - 1) - 1)
                                    TempCurve.YArray(MaxReadings) = TypicalCurrent
                                    TempVCurve.XArray(MaxReadings) = ChartPeriod * (_PointCount(Channel - 1) - 1)
                                    TempVCurve.YArray(MaxReadings) = TypicalVoltage
                                End If

                                ' MaxReadings counts every finished block, even past
                                ' RemainingCount, because the slot write above is skipped once the
                                ' arrays are full.
                                MaxReadings += 1
                                ' Resetting the counter and both sums here starts the next block
                                ' clean.
                                CompDataCounter = 0
                                TypicalCurrent = 0
                                TypicalVoltage = 0

                            End If

                        Loop Until CurrentFileData.Position >= CurrentFileData.Length - 7

                        '-------------------------------- NegPeak ---------------------
                    Case CompressionMode.NegPeak
                        ' NegPeak keeps the smallest sample of each block that passes the limits;
                        ' if none passes, the block is plotted at the 1e10 start value.
                        TypicalCurrent = 10000000000
                        TypicalVoltage = 10000000000

                        Do
                            CompDataCounter += 1

                            'read if carry ober is empty
                            If VoltageCarryOver(Channel - 1).Count = 0 Or CurrentCarryOver(Channel - 1).Count = 0 Then
                                If CurrentFileData.Position + 4 <= CurrentFileData.Length Then VoltageSample = CurrentReader.ReadSingle
                                If CurrentFileData.Position + 4 <= CurrentFileData.Length Then
                                    CurrentSample = CurrentReader.ReadSingle()

                                    'check if to put into carryover list or not
                                    If CurrentFileData.Position + 8 * (LiveChartCompressionFactor - CompDataCounter) <= CurrentFileData.Length Then
                                        ' Both conditions are tested on every sample: it must be
                                        ' under the limit and below the minimum so far to replace
                                        ' it.
                                        If CurrentSample < 10 And CurrentSample < TypicalCurrent Then TypicalCurrent = CurrentSample
                                        If VoltageSample < 30 Then
                                            If VoltageSample < TypicalVoltage Then TypicalVoltage = VoltageSample
                                        End If
                                    Else    'put into carryover list
                                        VoltageCarryOver(Channel - 1).Add(VoltageSample)
                                        CurrentCarryOver(Channel - 1).Add(CurrentSample)
                                        ' A parked sample is counted when it is read back.
                                        Continue Do
                                    End If
                                End If

                            Else        'read out of carryover list
                                VoltageSample = VoltageCarryOver(Channel - 1).Item(0) : VoltageCarryOver(Channel - 1).RemoveAt(0)
                                CurrentSample = CurrentCarryOver(Channel - 1).Item(0) : CurrentCarryOver(Channel - 1).RemoveAt(0)

                                'check for negative peaks
                                If CurrentSample < 10 And CurrentSample < TypicalCurrent Then TypicalCurrent = CurrentSample
                                If VoltageSample < 30 And VoltageSample < TypicalVoltage Then TypicalVoltage = VoltageSample
                            End If

                            'update statistics if enabled
                            If Statistics = True Then LiveStatistics(Channel - 1).Update(VoltageSample, CurrentSample)

                            'increment pointcount for each sample read
                            _PointCount(Channel - 1) += 1

                            'do stuff every LiveChartCompressionFactor counter steps
                            If CompDataCounter = LiveChartCompressionFactor Then

                                'update min-max values
                                If TypicalCurrent > CurrentMax Then CurrentMax = TypicalCurrent
                                If TypicalCurrent < CurrentMin Then CurrentMin = TypicalCurrent
                                If TypicalVoltage > VoltageMax Then VoltageMax = TypicalVoltage
                                If TypicalVoltage < VoltageMin Then VoltageMin = TypicalVoltage

                                'check if array is big enough
                                If MaxReadings < RemainingCount Then
                                    TempCurve.XArray(MaxReadings) = ChartPeriod * (_PointCount(Channel - 1) - 1)
                                    TempCurve.YArray(MaxReadings) = TypicalCurrent
                                    TempVCurve.XArray(MaxReadings) = ChartPeriod * (_PointCount(Channel - 1) - 1)
                                    TempVCurve.YArray(MaxReadings) = TypicalVoltage
                                End If

                                MaxReadings += 1
                                CompDataCounter = 0
                                ' The 1e10 start value is restored, so the next block's first
                                ' sample under the limit replaces it.
                                TypicalCurrent = 10000000000
                                TypicalVoltage = 10000000000

                            End If

                        Loop Until CurrentFileData.Position >= CurrentFileData.Length - 7

                    ' Every other mode keeps the largest sample of each block that passes the
                    ' limits. For example, currents 0.5, 12 and 0.8 give 0.8, because 12 is out of
                    ' range; a block with no valid sample is plotted at -1e10.
                    Case Else   'everything else
                        '-------------------------------- everything else ---------------------
                        TypicalCurrent = -10000000000
                        TypicalVoltage = -10000000000
                        Do
                            CompDataCounter += 1

                            'read if carry ober is empty
                            If VoltageCarryOver(Channel - 1).Count = 0 Or CurrentCarryOver(Channel - 1).Count = 0 Then
                                If CurrentFileData.Position + 4 <= CurrentFileData.Length Then VoltageSample = CurrentReader.ReadSingle
                                If CurrentFileData.Position + 4 <= CurrentFileData.Length Then
                                    CurrentSample = CurrentReader.ReadSingle()

                                    'check if to put into carryover list or not
                                    If CurrentFileData.Position + 8 * (LiveChartCompressionFactor - CompDataCounter) <= CurrentFileData.Length Then
                                        If CurrentSample < 10 And CurrentSample > TypicalCurrent Then TypicalCurrent = CurrentSample
                                        If VoltageSample < 30 Then
                                            If VoltageSample > TypicalVoltage Then TypicalVoltage = VoltageSample
                                        End If
                                    Else    'put into carryover list
                                        VoltageCarryOver(Channel - 1).Add(VoltageSample)
                                        CurrentCarryOver(Channel - 1).Add(CurrentSample)
                                        ' A parked sample is counted when it is read back.
                                        Continue Do
                                    End If
                                End If

                            Else        'read out of carryover list
                                VoltageSample = VoltageCarryOver(Channel - 1).Item(0) : VoltageCarryOver(Channel - 1).RemoveAt(0)
                                CurrentSample = CurrentCarryOver(Channel - 1).Item(0) : CurrentCarryOver(Channel - 1).RemoveAt(0)

                                'check for peaks
                                If CurrentSample < 10 And CurrentSample > TypicalCurrent Then TypicalCurrent = CurrentSample
                                If VoltageSample < 30 And VoltageSample > TypicalVoltage Then TypicalVoltage = VoltageSample
                            End If

                            'update statistics if enabled
                            If Statistics = True Then LiveStatistics(Channel - 1).Update(VoltageSample, CurrentSample)

                            'increment pointcount for each sample read
                            _PointCount(Channel - 1) += 1

                            'do stuff every LiveChartCompressionFactor counter steps
                            If CompDataCounter = LiveChartCompressionFactor Then

                                'update min-max values
                                If TypicalCurrent > CurrentMax Then CurrentMax = TypicalCurrent
                                If TypicalCurrent < CurrentMin Then CurrentMin = TypicalCurrent
                                If TypicalVoltage > VoltageMax Then VoltageMax = TypicalVoltage
                                If TypicalVoltage < VoltageMin Then VoltageMin = TypicalVoltage

                                'check if array is big enough
                                If MaxReadings < RemainingCount Then
                                    TempCurve.XArray(MaxReadings) = ChartPeriod * (_PointCount(Channel - 1) - 1)
                                    TempCurve.YArray(MaxReadings) = TypicalCurrent
                                    TempVCurve.XArray(MaxReadings) = ChartPeriod * (_PointCount(Channel - 1) - 1)
                                    TempVCurve.YArray(MaxReadings) = TypicalVoltage
                                End If

                                MaxReadings += 1

                                CompDataCounter = 0
                                ' The -1e10 start value is restored so any sample under the limit
                                ' beats it.
                                TypicalCurrent = -10000000000
                                TypicalVoltage = -10000000000
                            End If

                        Loop Until CurrentFileData.Position >= CurrentFileData.Length - 7


                End Select

                'wait until signal has at least 1 point
                Do Until TempCurve.XArray.Length = 0 OrElse TempCurve.XArray(TempCurve.XArray.Length - 1) <> 0
                    ' Drops trailing slots whose X is still 0. A written slot always has X above 0
                    ' because X is a running time. With RemainingCount 0 the arrays are empty and
                    ' nothing is added to the chart.
                    ReDim Preserve TempCurve.XArray(TempCurve.XArray.Length - 2)
                    ReDim Preserve TempCurve.YArray(TempCurve.YArray.Length - 2)
                Loop

                ' The voltage arrays are trimmed by their own X values, which match the current X
                ' slot for slot, so both curves end at the same length.
                Do Until TempVCurve.XArray.Length = 0 OrElse TempVCurve.XArray(TempVCurve.XArray.Length - 1) <> 0
                    ReDim Preserve TempVCurve.XArray(TempVCurve.XArray.Length - 2)
                    ReDim Preserve TempVCurve.YArray(TempVCurve.YArray.Length - 2)
                Loop

                'choose what to do according to context
                With RollingChart(Channel - 1)

                    ' A new chart gets its traces from AddTrace and its axes set outright;
                    ' otherwise the points are appended with RollTrace and the axes only grow.
                    If .IsNew Then

                        ' Block size and period come first: AddTrace spaces a trace of one block by them.
                        .CompressionFactor = LiveChartCompressionFactor
                        .Period = ChartPeriod

                        'make sure axes are fitting
                        If CurrentDataCheckBox.Checked Then
                            ' The range is the min and max of this file's block values; if no
                            ' block finished, these are still the ±1e10 start values.
                            .YAxisMin = CurrentMin
                            .YAxisMax = CurrentMax
                            .AddTrace(TempCurve, "Current Ch" + Channel.ToString, MeasurementChart.TraceType.Current, Channel - 1)

                        End If

                        If VoltageDataCheckBox.Checked Then
                            .Y2AxisMin = VoltageMin
                            .Y2AxisIsVisible = True
                            .Y2AxisMax = VoltageMax
                            .AddTrace(TempVCurve, "Voltage Ch" + Channel.ToString, MeasurementChart.TraceType.Voltage, Channel - 1)
                        End If

                        'finish window title
                        SCPI_Line = (NGx.IDString).Split(","c)
                        ' Uses the comma-separated fields at index 1 and 2 of NGx.IDString,
                        ' cutting the second after its first "/"; with no "/", IndexOf gives -1
                        ' and the whole field is kept. An ID string with fewer than three fields
                        ' throws, and the Catch stops logging.
                        .WindowTitle = SCPI_Line(1) + " " + SCPI_Line(2).Substring(SCPI_Line(2).IndexOf("/") + 1) + "  Ch" + Channel.ToString + "  " + FLogStartTime.ToString

                        'statistics: set initial number of files processed
                        .FileCount = 1
                        ' ValueCount starts at this file's pair count, and each later file adds
                        ' its own.
                        .ValueCount = PointCount

                        'add title for statistics
                        If LiveStatisticsCheckBox.Checked Then LiveValueBox(Channel - 1).Title = SCPI_Line(1) + " " + SCPI_Line(2).Substring(SCPI_Line(2).IndexOf("/") + 1) + "  Ch" + Channel.ToString + "  " + FLogStartTime.ToString

                    Else

                        ' Trace slot 0 holds current when current is shown and voltage otherwise;
                        ' voltage uses slot 1 only when it sits alongside current.
                        If CurrentDataCheckBox.Checked Then

                            If VoltageDataCheckBox.Checked Then
                                .RollTrace(TempCurve, 0)
                                .RollTrace(TempVCurve, 1)
                            Else
                                .RollTrace(TempCurve, 0)
                            End If

                            ' The axes only widen; the start values left by a file with no
                            ' finished block never pass these tests, so they cannot move the axes.
                            If CurrentMin < .YAxisMin Then .YAxisMin = CurrentMin
                            If CurrentMax > .YAxisMax Then .YAxisMax = CurrentMax

                        Else    'current is not activated
                            .RollTrace(TempVCurve, 0)

                        End If

                        'always update voltage stuff here
                        If VoltageDataCheckBox.Checked Then
                            If VoltageMin < .Y2AxisMin Then .Y2AxisMin = VoltageMin
                            If VoltageMax > .Y2AxisMax Then .Y2AxisMax = VoltageMax
                        End If

                        'update Statistics
                        .FileCount = FLogCounter(Channel - 1)
                        ' FileCount takes the poll's file counter for this channel instead of
                        ' counting here, while ValueCount adds this file's pairs.
                        .ValueCount += PointCount
                        .SetYAxes()

                    End If

                    'update the statistics
                    If Statistics = True Then

                        'live statistics
                        LiveValueBox(Channel - 1).MaximumPower = LiveStatistics(Channel - 1).PMax
                        ' These values come from the per-sample Update calls above, which see
                        ' every sample, including those the chart limits of 10 and 30 leave out.
                        LiveValueBox(Channel - 1).MinimumPower = LiveStatistics(Channel - 1).PMin
                        LiveValueBox(Channel - 1).AveragePower = LiveStatistics(Channel - 1).PAvg
                        LiveValueBox(Channel - 1).MaximumVoltage = LiveStatistics(Channel - 1).UMax
                        LiveValueBox(Channel - 1).MinimumVoltage = LiveStatistics(Channel - 1).UMin
                        LiveValueBox(Channel - 1).AverageVoltage = LiveStatistics(Channel - 1).UAvg
                        LiveValueBox(Channel - 1).RMSVoltage = LiveStatistics(Channel - 1).Urms
                        LiveValueBox(Channel - 1).AcRMSVoltage = LiveStatistics(Channel - 1).UAcRms
                        LiveValueBox(Channel - 1).MaximumCurrent = LiveStatistics(Channel - 1).IMax
                        LiveValueBox(Channel - 1).MinimumCurrent = LiveStatistics(Channel - 1).IMin
                        LiveValueBox(Channel - 1).AverageCurrent = LiveStatistics(Channel - 1).IAvg
                        LiveValueBox(Channel - 1).RMSCurrent = LiveStatistics(Channel - 1).Irms
                        LiveValueBox(Channel - 1).AcRMSCurrent = LiveStatistics(Channel - 1).IAcRms
                        LiveValueBox(Channel - 1).Energy = LiveStatistics(Channel - 1).Energy
                        LiveValueBox(Channel - 1).Charge = LiveStatistics(Channel - 1).Charge

                    End If


                End With
            End If
        Catch ex As Exception
            ' Any failure while reading or charting stops the whole logging run before the error
            ' is logged.
            StopLogging()
            ProgramLogging(ex.ToString)
        End Try

        Try
            ' This runs whether or not the main block failed, so the stream is released either
            ' way; a failure to close is only logged.
            If CurrentFileData IsNot Nothing Then
                CurrentReader = Nothing
                CurrentFileData.Close()
            End If
        Catch ex As Exception
            ProgramLogging(ex.ToString)
        End Try

        ' With no arguments, FileClose closes every file opened through FileOpen, including number
        ' 33 if reading the .inf was cut short.
        FileClose()
        ImportProgressBar.Value = 0
    End Sub

    'experimental new function to parallelilze acquition and chart updating
    Private Sub SlowUpdateLiveChart(ByVal Channel As Byte, ByVal Voltage As Single, ByVal Current As Single, ByVal Time As TimeSpan, ByVal SamplePeriod As Double)
        ' Takes one voltage/current pair per call instead of a file, with no compression or
        ' statistics; errors are only logged and logging keeps running.
        Try
            'enable rolling chart
            If RollingChart(Channel - 1) IsNot Nothing Then

                With RollingChart(Channel - 1)
                    'choose what to do according to context
                    If .IsNew Then
                        'make sure axes are fitting
                        If CurrentDataCheckBox.Checked Then
                            ' The first value sets the starting range: zero gives 0 to 0.01, a
                            ' positive value gives 0 to 1.2 times it, and a negative one gives 1.2
                            ' times it to 0. For example, 2.5 gives 0 to 3.
                            If Current = 0 Then
                                .YAxisMin = 0
                                .YAxisMax = 0.01
                            ElseIf Current > 0 Then
                                .YAxisMin = 0
                                .YAxisMax = 1.2 * Current
                            Else    'current is < 0
                                .YAxisMin = 1.2 * Current
                                .YAxisMax = 0
                            End If

                            ' Current starts in trace slot 0, the same layout UpdateLiveChart
                            ' uses.
                            .StartTrace(Current, SamplePeriod, 0)

                        End If

                        If VoltageDataCheckBox.Checked Then
                            .Y2AxisIsVisible = True

                            ' Voltage follows the same rule on the second axis, so -5 gives -6 to
                            ' 0.
                            If Voltage = 0 Then
                                .Y2AxisMin = 0
                                .Y2AxisMax = 0.01
                            ElseIf Voltage > 0 Then
                                .Y2AxisMin = 0
                                .Y2AxisMax = 1.2 * Voltage
                            Else    'voltage is < 0
                                .Y2AxisMin = 1.2 * Voltage
                                .Y2AxisMax = 0
                            End If

                            ' Voltage takes slot 1 only when current already holds slot 0.
                            If CurrentDataCheckBox.Checked Then
                                .StartTrace(Voltage, SamplePeriod, 1)
                            Else
                                .StartTrace(Voltage, SamplePeriod, 0)
                            End If

                            .Show()
                        End If

                        .Show()

                    Else 'its not new

                        If CurrentDataCheckBox.Checked Then
                            If VoltageDataCheckBox.Checked Then
                                ' Values are passed as Double, and the slots follow the layout
                                ' chosen by StartTrace above.
                                .RollTrace(CDbl(Current), 0)
                                .RollTrace(CDbl(Voltage), 1)
                            Else
                                .RollTrace(CDbl(Current), 0)
                            End If

                            ' The axes grow to take in the new value but never shrink.
                            If Current < .YAxisMin Then .YAxisMin = Current
                            If Current > .YAxisMax Then .YAxisMax = Current

                        Else    'current is not activated
                            .RollTrace(CDbl(Voltage), 0)

                        End If

                        'always update voltage stuff here
                        If VoltageDataCheckBox.Checked Then
                            ' The voltage axis grows in the same way, whether or not current is
                            ' shown.
                            If Voltage < .Y2AxisMin Then .Y2AxisMin = Voltage
                            If Voltage > .Y2AxisMax Then .Y2AxisMax = Voltage
                        End If

                        .SetYAxes()
                    End If

                End With
            End If
        Catch ex As Exception
            ProgramLogging(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs one poll: it reads the status registers, downloads any pending fast-log block for each
    ''' checked channel, and returns the newest .raw file name. That name is kept in a field, so it
    ''' may date from an earlier poll.
    ''' </summary>
    Private Function LookForFLogData() As String
        'this functions polls the instrument for new fast log data
        Dim IReg, ESVal, OpER, IESR As Integer
        ' Indexed by channel number 1 or 2, so channel 1 tests bit value 2 and channel 2 tests bit
        ' value 4 of the instrument summary reply.
        Dim FastLogger() As Integer = {1, 2, 4}
        Dim ChSetup() As CheckBox = {LoggingCh1CheckBox, LoggingCh2CheckBox}
        Dim TotalElapsedTime As Double

        ' The function's own name stores each query reply in turn, and the Return at the end
        ' replaces it.
        LookForFLogData = ""
        ' Only the poll that sets the busy flag clears it.
        Dim Skipped As Boolean = FLogDataOperationRunning
        Try

            ' A poll that starts while another is still running skips straight to the timeout
            ' check below.
            If FLogDataOperationRunning = False Then

                FLogDataOperationRunning = True

                ' Because of OrElse, the VISA resource is opened only when the session is closed;
                ' if opening fails, this poll leaves the instrument alone.
                If NGx.IsOpen = True OrElse OpenVISA(NGx, TORNETRAResourceComboBox.Text, 1000) = True Then

                    'update progress bars
                    TotalElapsedTime = Date.Now.Subtract(FLogStartTime).TotalSeconds
                    ' The bar shows whole seconds since the start, rounded by CInt, and stays
                    ' unchanged once the bar maximum is passed.
                    If TotalElapsedTime <= LoggingProgressBar.Maximum Then LoggingProgressBar.Value = CInt(TotalElapsedTime)

                    'checkf or various operation events
                    LookForFLogData = SCPIQueryNC(NGx, "*STB?")
                    ' Val reads the leading number of the reply, so a non-numeric reply gives 0
                    ' and no bit tests pass.
                    ESVal = CInt(Val(LookForFLogData))

                    ' The operation event register is read only when bit value 128 of the status
                    ' byte is set; under SCPI, reading an EVENt register also clears it, so each
                    ' event is reported once.
                    If ESVal And 128 Then

                        'status operation register: Fast Logger
                        LookForFLogData = SCPIQueryNC(NGx, "STATus:OPERation:EVENt?")
                        OpER = CInt(Val(LookForFLogData))

                        ' Bit value 8192 of the operation register leads on to the instrument
                        ' summary register.
                        If OpER And 8192 Then

                            'Instrument Summary Register (ISUM)
                            LookForFLogData = SCPIQueryNC(NGx, "STATus:OPERation:INST:EVENt?")
                            IESR = CInt(Val(LookForFLogData))

                            'loop through channels
                            For i As Byte = 1 To 2
                                ' Only channels checked in the form are queried further.
                                If ChSetup(i - 1).Checked = True Then
                                    If IESR And FastLogger(i) Then

                                        LookForFLogData = SCPIQueryNC(NGx, "STATus:OPERation:INST:ISUM" + i.ToString + ":EVENt?")
                                        IReg = CInt(Val(LookForFLogData))

                                        'substate register for this channel
                                        If IReg And 4096 Then

                                            LookForFLogData = SCPIQueryNC(NGx, "STATus:QUEStionable:INSTrument:ISUMmary" + i.ToString + ":EVENt?")

                                            ' Bit value 2048 in this channel's questionable
                                            ' summary turns the progress bar red, and it stays red
                                            ' until the timeout branch sets it back to green.
                                            If CLng(Val(LookForFLogData)) And 2048 Then ChangeProgBarColor(LoggingProgressBar, ProgressBarColor.Red)

                                            'increment counter for .raw files
                                            FLogCounter(i - 1) += 1


                                            'set name for current file
                                            LatestFLogFile = FLogFileName + "_" + i.ToString + "_" + FLogCounter(i - 1).ToString + ".raw"

                                            'query data to .raw file
                                            SCPIWriteNC(NGx, "INST " + i.ToString)

                                            'receive data into file
                                            SCPIWriteNC(NGx, "FLOG:DATA?")
                                            ' "INST i" is sent before "FLOG:DATA?" so the data
                                            ' query answers for that channel, and VISAReceive
                                            ' writes the reply into the file named from the
                                            ' incremented counter. Channel 1 with counter 12 gives
                                            ' a name ending in "_1_12.raw", which UpdateLiveChart
                                            ' cuts back to end in "_1_".
                                            VISAReceive(NGx, LatestFLogFile)

                                            'reset watchdog timer
                                            WatchdogTimer.Stop()
                                            ' Stopping and then starting the watchdog restarts its
                                            ' count from this block.
                                            WatchdogTimer.Start()

                                            If LiveChartCheckBox.Checked Then
                                                ' The chart is updated right after each download,
                                                ' inside the poll, so the busy flag stays set while
                                                ' the file is read and charted.
                                                UpdateLiveChart(i, LatestFLogFile, LiveStatisticsCheckBox.Checked)
                                            End If

                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' Errors are only logged; the timeout check and the flag reset below still run.
            ProgramLogging(ex.ToString)
        End Try

        'progress bar timeout check
        If Date.Now.Subtract(FLogStartTime).TotalSeconds > FLogDuration + 0.5 Then
            ' This check runs on every call, even a skipped one, and allows half a second past the
            ' set duration. For example, a duration of 60 stops logging on the first poll after
            ' 60.5 s.
            StopLogging()
            LoggingProgressBar.Value = 0
            ChangeProgBarColor(LoggingProgressBar, ProgressBarColor.Green)
            LoggingProgressBar.Hide()
        End If

        If Not Skipped Then FLogDataOperationRunning = False
        ' LatestFLogFile changes only when a block is downloaded, so several polls in a row can
        ' return the same name.
        Return LatestFLogFile

    End Function

End Class
