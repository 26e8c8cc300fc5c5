Partial Public Class Form1
    Inherits Form

    '-----------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub GetFLogData(ByVal Channel As Byte)
        'This subroutine downloads all new FLOG data sets from the TORNETRA's FLOG data archive.
        Dim DataReader As IO.BinaryReader 'Binary reader to convert FLOG data chunks
        Dim DataWriter As IO.BinaryWriter 'Binary writer to convert FLOG data chunks
        Dim FLogChB As IO.MemoryStream '.NET memory stream to convert FLOG data chunks
        Dim FLogChannel() As CheckBox = {Me.LoggingCh1CheckBox, Me.LoggingCh2CheckBox} 'Array to assist with individual channel analysis
        Dim fmv As Single = 0
        Dim fc As Single = 0
        Dim StatusString As String = "" 'String for status register byte
        Dim StatusValue As Integer 'Value of status register byte
        Dim OperationStatusValue As Integer 'Value of operations status register
        Dim InstrumentStatusValue As Integer 'Value of instrument status summary register
        Dim SingleInstrumentStatusValue As Integer 'Value of a single instrument subregister
        Dim InstrumentBitValue As Integer 'Bit of the current channel in the instrument status summary register
        Dim FLogDataByteCount As UInteger 'Byte count to follow in FLOG response
        Dim FLogCharCount As UInteger 'Digit count for byte count in FLOG response
        Dim FLogDataChunk() As Byte 'FLOG response data chunk
        Dim FLogDataByteLeft As UInteger 'FLOG response bytes left to process
        Dim ChPointCount As Integer 'Current point count for one channel
        Dim ArrayPointer As Integer = 0 'Array pointer for measurement series arrays
        ' Max trackers start at -1.0E+10 and min trackers at +1.0E+10, so the first completed
        ' bundle sets both limits.
        Dim y1 As Double = -1.0E+10 'y1 data for current graph
        Dim y2 As Double = +1.0E+10 'y2 data for current graph
        Dim y3 As Double = -1.0E+10 'y1 data for voltage graph
        Dim y4 As Double = +1.0E+10 'y2 data for voltage graph
        Dim NewDataSetValueCount As Integer = 0 'Launcher for downsampled data sets
        Dim CurrentData As Double = -1.0E+10, VoltageData As Double = -1.0E+10 'Data values encapsulation
        Dim Timebase As Double 'Time spacing of data points
        Dim PointsPerDiagramPoint As Integer 'Number of knittable data points per point on diagram

        ' Time per raw point; for example, a rate of 1000 gives 0.001 s. SampleRateComboBox must
        ' have a selection whose index is valid in SRate.
        Timebase = 1.0 / SRate(SampleRateComboBox.SelectedIndex)
        Dim ReadIndex As Integer = 0
        FLogChB = New IO.MemoryStream
        DataWriter = New IO.BinaryWriter(FLogChB)
        DataReader = New IO.BinaryReader(FLogChB)

        ' Only the call that sets the busy flag clears it.
        Dim Skipped As Boolean = FLogDataOperationRunning
        Try
            ' Guard against a second call starting while a download is still running. The flag is
            ' set just below and cleared after the Try block.
            If Not FLogDataOperationRunning Then
                Dim Curve As Diagram.Curve 'Container for displaying measurement data of one channel in rolling chart
                Dim Curve2 As Diagram.Curve 'Container for displaying measurement data of one channel in rolling chart

                FLogDataOperationRunning = True

                If NGx.IsOpen OrElse OpenVISA(NGx, TORNETRAResourceComboBox.Text, 1000) Then
                    Dim FLogElapsedTime As TimeSpan = DateTime.Now.Subtract(FLogStartTime)
                    Dim ElapsedTime As Double = FLogElapsedTime.TotalSeconds 'Usable for progress bar
                    ' Setting Value above Maximum throws, so the bar is only updated within range.
                    ' The Double is converted to Integer by rounding.
                    If ElapsedTime <= LoggingProgressBar.Maximum Then LoggingProgressBar.Value = ElapsedTime 'Update progress ba if within limit
                    StatusString = SCPIQueryNC(NGx, "*STB?")
                    StatusValue = Val(StatusString)
                    If (StatusValue And 128) > 0 Then 'Instrument status summary is enabled, TORNETRA is still connected.

                        ' Reading a SCPI event register clears it, so later calls only see events
                        ' that arrived after this one. Bit 13 has the value 8192.
                        StatusString = SCPIQueryNC(NGx, "STATus:OPERation:EVENt?")
                        OperationStatusValue = Val(StatusString)
                        If (OperationStatusValue And 8192) > 0 Then ' FLogging has triggered on one or both channels

                            ' Query instrument status register
                            StatusString = SCPIQueryNC(NGx, "STATus:OPERation:INST:EVENt?")
                            InstrumentStatusValue = Val(StatusString)

                            ' Fetch and process new FLOG data sets from channels as necessary
                            For Channel = 1 To 2
                                If FLogChannel(Channel - 1).Checked Then 'Channel currently being used and set for logging

                                    ' check subregister whether FLOG has triggered for the current channel
                                    InstrumentBitValue = CInt(2 ^ Channel)
                                    If (InstrumentStatusValue And InstrumentBitValue) > 0 Then
                                        ' query FLOG event subregister for new data
                                        StatusString = SCPIQueryNC(NGx, "STATus:OPERation:INST:ISUM" & Channel.ToString & ":EVENt?")
                                        SingleInstrumentStatusValue = Val(StatusString)

                                        If (SingleInstrumentStatusValue And 4096) > 0 Then 'Bit 12 indicates FLOG data availability
                                            FLogCounter(Channel - 1) += 1
                                            ' The counter is incremented first, so the first data
                                            ' set of a channel gets suffix _1, for example
                                            ' FLogFileName_2_1.raw.
                                            LatestFLogFile = FLogFileName & "_" & Channel.ToString & "_" & FLogCounter(Channel - 1).ToString & ".raw"
                                            'Data are available in dataset 1, fetch data if the FLOG event register registers a new data set
                                            SCPIWriteNC(NGx, "INST " & Channel.ToString)
                                            SCPIWriteNC(NGx, "FLOG:DATA?")
                                            Do
                                                If Not VISARead(NGx, 2, StatusString) Then
                                                    Exit Try
                                                End If
                                            Loop Until StatusString <> String.Empty ' Look for the # char as data start indicator
                                            ' The header is a definite-length block: '#', one
                                            ' digit n, then n digits giving the byte count. For
                                            ' example, "#41600" means 1600 bytes follow, which is
                                            ' 200 points of 8 bytes each.
                                            If StatusString.Substring(0, 1) = "#" Then ' Use the # char as data start indicator
                                                FLogCharCount = Val(StatusString.Substring(1, 1))
                                                If Not VISARead(NGx, FLogCharCount, StatusString) Then
                                                    Exit Try
                                                End If
                                                FLogDataByteCount = Val(StatusString)
                                                FLogDataByteLeft = FLogDataByteCount
                                            End If

                                            'Determine pointcount for the channel measurement series
                                            ChPointCount = Convert.ToInt32(FLogDataByteCount / 8)
                                            'Prepare for possible data reduction
                                            PointsPerDiagramPoint = Convert.ToInt32(ChPointCount / LiveChartCompressionFactor)

                                            'Initialize count variable for knitted data sets
                                            If RollingChart(Channel - 1).IsNew Then _PointCount(Channel - 1) = 0

                                            'size value arrays for measurement series
                                            ReDim Curve.XArray(PointsPerDiagramPoint - 1)
                                            ReDim Curve.YArray(PointsPerDiagramPoint - 1)
                                            ReDim Curve2.XArray(PointsPerDiagramPoint - 1)
                                            ReDim Curve2.YArray(PointsPerDiagramPoint - 1)

                                            'Each data set starts with empty counters
                                            ArrayPointer = 0
                                            NewDataSetValueCount = 0

                                            Select Case _DataCompression
                                                Case CompressionMode.Average
                                                    'Determine knitting data if bundle size is greater one
                                                    'For knitted data, the average of all cycles in a bundle is taken
                                                    CurrentData = 0 : VoltageData = 0
                                                    Do
                                                        ArrayPointer += 1
                                                        VISAByteRead(NGx, 8, FLogDataChunk)
                                                        FLogDataByteLeft -= 8
                                                        FLogChB.Position = 0
                                                        ' The writer and reader share one stream that is
                                                        ' rewound each time, so it only ever holds the
                                                        ' current 8-byte chunk. BinaryReader reads
                                                        ' little-endian: the first Single goes to fmv
                                                        ' (voltage) and the second to fc (current).
                                                        DataWriter.Write(FLogDataChunk)
                                                        FLogChB.Position = 0
                                                        fmv = DataReader.ReadSingle()
                                                        fc = DataReader.ReadSingle()
                                                        ' Currents of 10 or more and voltages of 30 or more
                                                        ' are left out of the sum, but the divisor is still
                                                        ' the full factor. For example, with a factor of 4,
                                                        ' three currents of 1.0 plus one excluded value
                                                        ' average to 0.75.
                                                        If fc < 10 Then CurrentData += fc
                                                        If fmv < 30 Then VoltageData += fmv

                                                        'Update data point counters (regardless of decimation)
                                                        _PointCount(Channel - 1) += 1

                                                        ' A bundle closes after exactly
                                                        ' LiveChartCompressionFactor raw points. Fewer
                                                        ' leftover points at the end of a data set are not
                                                        ' plotted.
                                                        If ArrayPointer = LiveChartCompressionFactor Then
                                                            CurrentData /= LiveChartCompressionFactor
                                                            VoltageData /= LiveChartCompressionFactor
                                                            If CurrentData > y1 Then y1 = CurrentData
                                                            If CurrentData < y2 Then y2 = CurrentData
                                                            If VoltageData > y3 Then y3 = VoltageData
                                                            If VoltageData < y4 Then y4 = VoltageData
                                                            ' Only slots 0 to PointsPerDiagramPoint-2 are
                                                            ' filled, so the last slot always keeps X = 0 and is
                                                            ' removed by the purge below. For example, 200
                                                            ' points with a factor of 8 give 25 bundles, but
                                                            ' only 24 are plotted. Bundles past that limit still
                                                            ' widen the axis limits.
                                                            If NewDataSetValueCount < PointsPerDiagramPoint - 1 Then
                                                                Curve.XArray(NewDataSetValueCount) = Timebase * _PointCount(Channel - 1)
                                                                Curve.YArray(NewDataSetValueCount) = CurrentData
                                                                Curve2.XArray(NewDataSetValueCount) = Timebase * _PointCount(Channel - 1)
                                                                Curve2.YArray(NewDataSetValueCount) = VoltageData
                                                            End If
                                                            NewDataSetValueCount += 1 'Update counter
                                                            ArrayPointer = 0
                                                            CurrentData = 0 : VoltageData = 0
                                                        End If
                                                    Loop While FLogDataByteLeft > 7

                                                Case CompressionMode.NegPeak
                                                    ' The sentinel starts high so the first accepted
                                                    ' value becomes the minimum. If every value in a
                                                    ' bundle is excluded, 1.0E+10 is plotted.
                                                    CurrentData = 1.0E+10 : VoltageData = 1.0E+10
                                                    Do
                                                        ArrayPointer += 1
                                                        VISAByteRead(NGx, 8, FLogDataChunk)
                                                        FLogDataByteLeft -= 8
                                                        FLogChB.Position = 0
                                                        DataWriter.Write(FLogDataChunk)
                                                        FLogChB.Position = 0
                                                        fmv = DataReader.ReadSingle()
                                                        fc = DataReader.ReadSingle()
                                                        If fc < 10 AndAlso fc < CurrentData Then CurrentData = fc
                                                        If fmv < 30 AndAlso fmv < VoltageData Then VoltageData = fmv

                                                        'Update data point counters (regardless of decimation)
                                                        _PointCount(Channel - 1) += 1

                                                        If ArrayPointer = LiveChartCompressionFactor Then
                                                            If CurrentData > y1 Then y1 = CurrentData
                                                            If CurrentData < y2 Then y2 = CurrentData
                                                            If VoltageData > y3 Then y3 = VoltageData
                                                            If VoltageData < y4 Then y4 = VoltageData
                                                            If NewDataSetValueCount < PointsPerDiagramPoint - 1 Then
                                                                Curve.XArray(NewDataSetValueCount) = Timebase * _PointCount(Channel - 1)
                                                                Curve.YArray(NewDataSetValueCount) = CurrentData
                                                                Curve2.XArray(NewDataSetValueCount) = Timebase * _PointCount(Channel - 1)
                                                                Curve2.YArray(NewDataSetValueCount) = VoltageData
                                                            End If
                                                            NewDataSetValueCount += 1 'Update counter
                                                            ArrayPointer = 0
                                                            CurrentData = 1.0E+10 : VoltageData = 1.0E+10
                                                        End If
                                                    Loop While FLogDataByteLeft > 7

                                                Case Else
                                                    ' The sentinel starts low so the first accepted
                                                    ' value becomes the maximum. If every value in a
                                                    ' bundle is excluded, -1.0E+10 is plotted.
                                                    CurrentData = -1.0E+10 : VoltageData = -1.0E+10
                                                    Do
                                                        ArrayPointer += 1
                                                        VISAByteRead(NGx, 8, FLogDataChunk)
                                                        FLogDataByteLeft -= 8
                                                        FLogChB.Position = 0
                                                        DataWriter.Write(FLogDataChunk)
                                                        FLogChB.Position = 0
                                                        fmv = DataReader.ReadSingle()
                                                        fc = DataReader.ReadSingle()
                                                        If fc < 10 AndAlso fc > CurrentData Then CurrentData = fc
                                                        If fmv < 30 AndAlso fmv > VoltageData Then VoltageData = fmv

                                                        'Update data point counters (regardless of decimation)
                                                        _PointCount(Channel - 1) += 1

                                                        If ArrayPointer = LiveChartCompressionFactor Then
                                                            If CurrentData > y1 Then y1 = CurrentData
                                                            If CurrentData < y2 Then y2 = CurrentData
                                                            If VoltageData > y3 Then y3 = VoltageData
                                                            If VoltageData < y4 Then y4 = VoltageData
                                                            If NewDataSetValueCount < PointsPerDiagramPoint - 1 Then
                                                                Curve.XArray(NewDataSetValueCount) = Timebase * _PointCount(Channel - 1)
                                                                Curve.YArray(NewDataSetValueCount) = CurrentData
                                                                Curve2.XArray(NewDataSetValueCount) = Timebase * _PointCount(Channel - 1)
                                                                Curve2.YArray(NewDataSetValueCount) = VoltageData
                                                            End If
                                                            NewDataSetValueCount += 1 'Update counter
                                                            ArrayPointer = 0
                                                            CurrentData = -1.0E+10 : VoltageData = -1.0E+10
                                                        End If
                                                    Loop While FLogDataByteLeft > 7
                                            End Select
                                            'dummy read to terminate message exchange
                                            VISAByteRead(NGx, 8, FLogDataChunk)

                                            ' Purge points with 0 x value before rolling to chart
                                            Do While Curve.XArray.Length > 0 AndAlso Curve.XArray(Curve.XArray.Length - 1) = 0
                                                ReDim Preserve Curve.XArray(Curve.XArray.Length - 2)
                                                ReDim Preserve Curve.YArray(Curve.YArray.Length - 2)
                                            Loop
                                            Do While Curve2.XArray.Length > 0 AndAlso Curve2.XArray(Curve2.XArray.Length - 1) = 0
                                                ReDim Preserve Curve2.XArray(Curve2.XArray.Length - 2)
                                                ReDim Preserve Curve2.YArray(Curve2.YArray.Length - 2)
                                            Loop
                                            'Roll Curve into LiveChart
                                            If Not RollingChart(Channel - 1) Is Nothing Then
                                                With RollingChart(Channel - 1)
                                                    If .IsNew Then
                                                        .Live = True
                                                        Dim TORNETRAAddress() As String = NGx.IDString.Split(","c)
                                                        ' Uses the second and third comma fields of the ID
                                                        ' string, so at least three fields are required. The
                                                        ' third field is cut after its first '/'. With no
                                                        ' '/', IndexOf returns -1, so the whole field is
                                                        ' used.
                                                        .WindowTitle = TORNETRAAddress(1) & " " & TORNETRAAddress(2).Substring(TORNETRAAddress(2).IndexOf("/") + 1) & "  Ch" & Channel.ToString & "  " & FLogStartTime.ToString
                                                        .XAxisTitle = "Time / s"
                                                        .ClearTraces()
                                                        .SectionVisible = True
                                                        .DefaultXRange = LiveChartLength
                                                        .XAxisMax = 10 'Resets too-high default value from previous instrument
                                                        If CurrentDataCheckBox.Checked Then
                                                            .YAxisMin = y2
                                                            .YAxisMax = y1
                                                            .AddTrace(Curve, "Current Ch" & Channel.ToString, MeasurementChart.TraceType.Current, 0)
                                                        End If
                                                        If VoltageDataCheckBox.Checked Then
                                                            .Y2AxisMin = y4
                                                            .Y2AxisIsVisible = True
                                                            .Y2AxisMax = y3
                                                            .AddTrace(Curve2, "Voltage Ch" & Channel.ToString, MeasurementChart.TraceType.Voltage, 0)
                                                        End If
                                                        .FileCount = 1
                                                        .CompressionFactor = LiveChartCompressionFactor
                                                        .ValueCount = ChPointCount
                                                        .Period = Timebase
                                                        .AutoRescan = AutoRescanCheckBox.Checked
                                                        .Show()
                                                    Else
                                                        ' Trace indices follow the AddTrace order above:
                                                        ' current is trace 0 when shown, and voltage is
                                                        ' trace 1 only when current is also shown.
                                                        If CurrentDataCheckBox.Checked Then
                                                            If VoltageDataCheckBox.Checked Then
                                                                .RollTrace(Curve, 0)
                                                                .RollTrace(Curve2, 1)
                                                            Else
                                                                .RollTrace(Curve, 0)
                                                            End If
                                                            ' Axis limits only ever widen while rolling; they
                                                            ' never shrink back.
                                                            If y2 < .YAxisMin Then .YAxisMin = y2
                                                            If y1 > .YAxisMax Then .YAxisMax = y1
                                                        Else
                                                            .RollTrace(Curve2, 0)
                                                        End If
                                                        If VoltageDataCheckBox.Checked Then
                                                            If y4 < .Y2AxisMin Then .Y2AxisMin = y4
                                                            If y3 > .Y2AxisMax Then .Y2AxisMax = y3
                                                        End If
                                                        .SetYAxes()
                                                    End If
                                                End With
                                            End If
                                            ' Stop followed by Start restarts the watchdog
                                            ' interval. It can then only elapse after a full
                                            ' interval passes with no data set fetched.
                                            WatchdogTimer.Stop() ' Stop watchdog timer and restart data collection
                                            WatchdogTimer.Start() ' Stop watchdog timer and restart data collection
                                        End If 'Bit 12 in event register was set, FLOG data were fetched for the current channel
                                    End If 'Bit of instrument subregister for the analyzed channel was set
                                End If 'currently analyzed channel is setup for and currently used for FLOG

                            Next Channel
                            FLogElapsedTime = DateTime.Now.Subtract(FLogStartTime)
                            ' Allows 0.5 s beyond the set duration; for example, a 60 s duration
                            ' stops after 60.5 s. This check only runs when bit 13 was set in this
                            ' call.
                            If FLogElapsedTime.TotalSeconds > (FLogDuration + 0.5) Then
                                'Logging Duration is over, stop FLOG process
                                'Stop logging and data collection (if necessary)
                                StopLogging()
                                LoggingProgressBar.Value = 0
                                ChangeProgBarColor(Me.LoggingProgressBar, ProgressBarColor.Green)
                                LoggingProgressBar.Hide()
                            End If
                        End If 'Bit 13 in the operation status register was set, FLOG data are available on one or both channels
                    End If 'Bit 7 in status register is set, TORNETRA is still connected
                End If
            End If
        Catch ex As Exception
            ' Errors here are only logged; no message is shown.
            ProgramLogging(ex.ToString)
        End Try
        ' Reached after normal completion, a failed read or a caught exception, so the next call can run.
        If Not Skipped Then FLogDataOperationRunning = False
    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub CheckLogging()
        'This subroutine is performed in regular intervals to check whether logging is stil running
        Dim LogStatusString As String = "" 'String for status readings from TORNETRA
        Dim LoggingCurrentlyOngoing As Boolean = False 'Flag that is used to decide whether logging is performed on some channel
        Dim ElapsedTime As Double

        Try
            If NGx.IsOpen OrElse OpenVISA(NGx, TORNETRAResourceComboBox.Text, 1000) Then
                FLogTimer.Stop() 'Stop FLOG timer, it will be re-started by checking algorithm if neccessary.
                ElapsedTime = DateTime.Now.Subtract(LogStartTime).TotalSeconds 'Usable for progress bar
                If ElapsedTime <= LoggingProgressBar.Maximum Then LoggingProgressBar.Value = ElapsedTime 'Update progress ba if within limit
                LogStatusString = SCPIQueryNC(NGx, "STATus:OPERation:CONDition?")

                'the actual interpretation of the instrument's logging status register
                LoggingCurrentlyOngoing = LoggingCurrentlyOngoing Or ((Val(LogStatusString) And 1024) > 0)

                If Not LoggingCurrentlyOngoing Then 'Stop Time cannot be determined as it must be active until logging efectively did stop
                    'Logging is stopped, terminate data collection and LogToFile()
                    LogTimer.Stop()
                    WatchdogTimer.Stop()
                    'Populate Log file combo box with names of recent logfiles.
                    PopulateLogFileComboBox()
                    SortLogFiles() 'Sort logfiles
                    LoggingProgressBar.Value = 0
                    ChangeProgBarColor(Me.LoggingProgressBar, ProgressBarColor.Green)
                    LoggingProgressBar.Hide()
                    EnableControls(True) 'Re-enable parameter changes on the TORNETRA
                End If
            End If
            ' Runs whether or not the instrument could be opened.
            UpdateNGMVISAStatusLabel()
        Catch OpEx As AbortException 'Operation aborted 
            MessageBox.Show(OpEx.Message & vbNewLine & "Stop of logging aborted.", Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            ProgramLogging(ex.ToString)
            MessageBox.Show("Error during stop of logging.", Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CollectData()
        Dim v() As Single = New Single(NGx.ChannelCount - 1) {}
        Dim a() As Single = New Single(NGx.ChannelCount - 1) {}
        Dim Value As String = ""
        Dim CollectionEnded As Boolean = False
        Dim Channel As Byte
        Dim TempString As String = ""
        Dim TimeStamp As DateTime
        Dim ElapsedTime As TimeSpan
        Dim AllChannelsString() As String

        Try
            ' Slot 0 of CollectionOngoing is also used by channel 0 in the per-channel overload.
            ' The two therefore block each other, and both write to file number 97.
            If Not CollectionOngoing(0) Then
                CollectionOngoing(0) = True

                If NGx.IsOpen OrElse OpenVISA(NGx, TORNETRAResourceComboBox.Text, 1000) Then
                    'Read actual time
                    TimeStamp = DateTime.Now
                    ' The "f" gives tenths of a second.
                    Value = TimeStamp.ToString("HH:mm:ss.f")
                    If ActiveChannelCount > 1 Then
                        ' Instruments whose ID contains NGA, NGE or NGC are read channel by
                        ' channel. Others answer one query with a comma-separated value per
                        ' channel.
                        If NGx.IDString.Contains("NGA") Or NGx.IDString.Contains("NGE") Or NGx.IDString.Contains("NGC") Then
                            For Channel = 0 To ActiveChannelCount - 1
                                SCPIWrite(NGx, "INST OUT" & ActiveChannelNumber(Channel).ToString)
                                SCPIQuery(NGx, "MEAS:VOLT? ", TempString)
                                v(ActiveChannelNumber(Channel) - 1) = Val(TempString)
                                SCPIQuery(NGx, "MEAS:CURR? ", TempString)
                                a(ActiveChannelNumber(Channel) - 1) = Val(TempString)
                            Next Channel
                        Else
                            SCPIQuery(NGx, "MEAS:VOLT? " & ChannelList, TempString)
                            AllChannelsString = TempString.Split(","c)
                            ' The i-th returned value is stored under ActiveChannelNumber(i), so
                            ' the reply order must match that list. ActiveChannelNumber is
                            ' 1-based.
                            For Channel = 0 To AllChannelsString.Length - 1
                                v(ActiveChannelNumber(Channel) - 1) = Val(AllChannelsString(Channel))
                            Next Channel
                            SCPIQuery(NGx, "MEAS:CURR? " & ChannelList, TempString)
                            AllChannelsString = TempString.Split(","c)
                            For Channel = 0 To AllChannelsString.Length - 1
                                a(ActiveChannelNumber(Channel) - 1) = Val(AllChannelsString(Channel))
                            Next Channel
                        End If
                    Else
                        For Channel = 0 To NGx.ChannelCount - 1
                            If DCChCheckBox(Channel).Checked Then
                                ' INST OUT is only sent on instruments with more than one channel.
                                If NGx.ChannelCount > 1 Then _
                                SCPIWrite(NGx, "INST OUT" & (Channel + 1).ToString)
                                SCPIQuery(NGx, "MEAS:VOLT?", TempString)
                                v(Channel) = Val(TempString)
                                SCPIQuery(NGx, "MEAS:CURR?", TempString)
                                a(Channel) = Val(TempString)
                            End If
                        Next Channel
                    End If
                    'Copy measurement values into log data structure
                    For Channel = 0 To NGx.ChannelCount - 1
                        If DCChCheckBox(Channel).Checked Then
                            Value &= Separator & v(Channel).ToString(ValueFormatString)
                            Value &= Separator & a(Channel).ToString(ValueFormatString)
                            Value &= Separator & (a(Channel) * v(Channel)).ToString(ValueFormatString)
                            If LiveChartCheckBox.Checked Then
                                ' Uses the timestamp taken before the queries, so the chart time
                                ' matches the logged row.
                                ElapsedTime = TimeStamp.Subtract(LogStartTime)
                                SlowUpdateLiveChart(Channel + 1, v(Channel), a(Channel), ElapsedTime, Convert.ToDouble(DCIntervalNumericUpDown.Value))
                            End If
                        Else
                            Value &= Separator & "nan" & Separator & "nan" & Separator & "nan"
                        End If
                    Next Channel
                    CollectionCount += 1
                    PrintLine(97, Value)
                    If DCCountModeRadioButton.Checked Then
                        'Count one measurement for channel logging and check if requested count is reached.
                        CollectionEnded = CollectionCount >= DCCountNumericUpDown.Value
                    ElseIf DCDurationModeRadioButton.Checked Then
                        CollectionEnded = DateTime.Now.Subtract(LogStartTime).TotalSeconds >= Convert.ToDouble(DCDurationNumericUpDown.Value)
                    ElseIf DCSpanModeRadioButton.Checked Then
                        CollectionEnded = DateTime.Now.Subtract(LogStartTime).TotalSeconds >= Convert.ToDouble(DCDurationNumericUpDown.Value)
                    End If
                End If
                CollectionOngoing(0) = False
                If CollectionEnded Then StopLogging()
            End If
        Catch ex As Exception
            ProgramLogging(ex.ToString)
            ' The guard is released here too, so one failed read does not block every later call.
            CollectionOngoing(0) = False
        End Try
    End Sub

    ''' <summary>
    ''' Channel is 0-based here. The instrument and chart use Channel + 1, while the guard, file
    ''' number 97 + Channel, counter and start time are indexed by Channel.
    ''' </summary>
    Private Sub CollectData(ByVal Channel As Byte)
        Dim v As Single
        Dim a As Single
        Dim Value As String = ""
        Dim CollectionEnded As Boolean = False
        Dim TempString As String = ""
        Dim ElapsedTime As TimeSpan

        Try
            If Not CollectionOngoing(Channel) Then
                CollectionOngoing(Channel) = True

                If NGx.IsOpen OrElse OpenVISA(NGx, TORNETRAResourceComboBox.Text, 1000) Then
                    Value = DateTime.Now.ToString("HH:mm:ss.f")
                    If NGx.ChannelCount > 1 Then SCPIWrite(NGx, "INST OUT" & (Channel + 1).ToString)
                    SCPIQuery(NGx, "MEAS:VOLT?", TempString)
                    v = Val(TempString)
                    SCPIQuery(NGx, "MEAS:CURR?", TempString)
                    a = Val(TempString)
                    Value &= Separator & v.ToString(ValueFormatString)
                    Value &= Separator & a.ToString(ValueFormatString)
                    Value &= Separator & (a * v).ToString(ValueFormatString)
                    If LiveChartCheckBox.Checked Then
                        ElapsedTime = DateTime.Now.Subtract(LogStartTime)
                        SlowUpdateLiveChart(Channel + 1, v, a, ElapsedTime, Convert.ToDouble(DCIntervalNumericUpDown.Value))
                    End If
                Else
                    ' When the instrument cannot be opened, the row has an empty time field
                    ' followed by three "nan" fields. It still counts toward the count limit.
                    Value &= Separator & "nan" & Separator & "nan" & Separator & "nan"
                End If

                PrintLine(97 + Channel, Value)
                ChannelCollectionCount(Channel) += 1
                If DCCountModeRadioButton.Checked Then
                    'Count one measurement for channel logging and check if requested count is reached.
                    CollectionEnded = ChannelCollectionCount(Channel) >= DCCountNumericUpDown.Value
                ElseIf DCDurationModeRadioButton.Checked Then
                    CollectionEnded = DateTime.Now.Subtract(ChannelStartTime(Channel)).TotalSeconds >= Convert.ToDouble(DCDurationNumericUpDown.Value)
                ElseIf DCSpanModeRadioButton.Checked Then
                    CollectionEnded = DateTime.Now.Subtract(ChannelStartTime(Channel)).TotalSeconds >= Convert.ToDouble(DCDurationNumericUpDown.Value)
                End If
                CollectionOngoing(Channel) = False
                If CollectionEnded Then
                    StopLogging(Channel)
                End If
            End If
        Catch ex As Exception
            ProgramLogging(ex.ToString)
            CollectionOngoing(Channel) = False
        End Try
    End Sub

    Private Sub SortLogFiles()
        'This subroutine sorts the logfiles by type and chronologically
        Dim SortedFiles() As String = {} 'Empty array to receive sorted values
        Dim Newest As Integer = 0 'Index pointing to most recent file in sort

        Try
            If LogFileComboBox.Items.Count > 0 Then
                ' With a single item the loop is skipped and that item is simply re-added.
                Do Until LogFileComboBox.Items.Count = 1 'Finally one file is left
                    Newest = 0 'Reset pointer
                    For i As Integer = 1 To LogFileComboBox.Items.Count - 1
                        ' Keys are the text after the last '-' and are compared as strings, so
                        ' only equal-length keys order numerically; for example, "9" sorts above
                        ' "10". Without a '-', the whole name is the key.
                        If LogFileComboBox.Items.Item(i).ToString.Substring(LogFileComboBox.Items(i).ToString.LastIndexOf("-") + 1) > _
                        LogFileComboBox.Items.Item(Newest).ToString.Substring(LogFileComboBox.Items.Item(Newest).ToString.LastIndexOf("-") + 1) Then
                            'The file at index i is more recent than the one at index Newest
                            Newest = i
                        End If
                    Next i
                    'Write the most recent file 
                    ReDim Preserve SortedFiles(SortedFiles.Length)
                    SortedFiles(SortedFiles.Length - 1) = LogFileComboBox.Items(Newest).ToString
                    LogFileComboBox.Items.RemoveAt(Newest)
                Loop
                'The last file can be appended now, write it into SortedFiles()
                ReDim Preserve SortedFiles(SortedFiles.Length)
                SortedFiles(SortedFiles.Length - 1) = LogFileComboBox.Items(0).ToString
                'Clear combo box
                LogFileComboBox.Items.Clear()
                'Write sorted files back to combo box
                For i As Integer = 0 To SortedFiles.Length - 1
                    LogFileComboBox.Items.Add(SortedFiles(i))
                Next i
            End If
        Catch ex As Exception
            ProgramLogging(ex.ToString)
        End Try
    End Sub

    Private Sub CheckSampleRates()
        'This subroutine is used to integrate the extended sample rates for NG timer setting.
        If (NGx.SwVersion < 3000030000) Then 'Current software release is before 3.0.3.0, change sample rates
            SRate = OldSRate
            SRateString = OldSRateString
            ' Records which rate table is active: 0 for the old table and 1 for the new one.
            SRateVersion = 0
        Else 'Implement new sample rates
            SRate = NewSRate
            SRateString = NewSRateString
            SRateVersion = 1
        End If

        'Update combo box for sample rates in "Logging" tab
        Dim FormattedSampleRateString As String
        ' Items are rebuilt in SRateString order, so SelectedIndex indexes SRate directly.
        ' Clearing leaves no selection, and one must be chosen before GetFLogData reads
        ' SRate(SelectedIndex).
        SampleRateComboBox.Items.Clear() 'clear old material
        For i As Integer = 0 To SRateString.Length - 1
            ' Drops the first character, then at most two leading zeros; for example, "X0010"
            ' becomes "10" and "X0001" becomes "01".
            FormattedSampleRateString = SRateString(i).Substring(1)
            If FormattedSampleRateString.StartsWith("0") Then FormattedSampleRateString = FormattedSampleRateString.Substring(1) 'Secondary strip, remove leading zero 
            'Take out extra leading zeros and descriptor character
            If FormattedSampleRateString.StartsWith("0") Then FormattedSampleRateString = FormattedSampleRateString.Substring(1) 'Secondary strip, remove leading zero 
            SampleRateComboBox.Items.Add(FormattedSampleRateString) 'Take out time interval string and descriptor character
        Next

    End Sub
End Class
