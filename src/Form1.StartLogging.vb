' Starts a logging run on the instrument behind the NGx VISA session and sets up everything that
' follows it, in one of three modes chosen by radio buttons. Fast mode configures status
' registers, then turns on FLOG per channel and optionally waits for a hardware trigger. It opens
' rolling charts and statistics boxes, starts FLogTimer and WatchdogTimer, and writes .inf and
' per-channel .meta files beside the raw data. Data collection mode builds a channel list such as
' "(@1,3)", opens a CSV log via StartLogFile, and drives sampling from LogTimer (or one
' per-channel timer in the single-channel overload). The remaining mode switches on
' instrument-side logging and starts LogTimer at 200 ms to poll for the end. Any abort or error
' ends in a message box, closing file number 31 and re-enabling the controls.
Imports System.IO
Imports System.Math
Imports System.Xml.Serialization
Imports NationalInstruments.UI
Imports NationalInstruments
Imports NationalInstruments.UI.WindowsForms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ch1 to Ch4 say which channels take part; channels 3 and 4 default to off. Nothing runs
    ''' unless the session is already open or OpenVISA succeeds, and the status label is refreshed
    ''' either way. AbortException and all other failures are caught at the end of this method, so
    ''' callers never see an exception from it.
    ''' </summary>
    Private Sub StartLogging(ByVal Ch1 As Boolean, ByVal Ch2 As Boolean, Optional ByVal Ch3 As Boolean = False, Optional ByVal Ch4 As Boolean = False)
        ' Index 0 is channel 1. The loops below run i from 1 to 4 and read ActiveChannels(i - 1),
        ' while the instrument commands use the one-based i.
        Dim ActiveChannels() As Boolean = {Ch1, Ch2, Ch3, Ch4}
        Dim i As Integer

        Dim response As String = ""
        Dim LogName As String
        Dim folder As String
        Dim IdnFields() As String
        Dim StartWaitDialog As WaitingForStart
        Dim TriggerWin As WaitingForTrigger
        Dim ScpiError As String = ""

        TriggerWin = New WaitingForTrigger
        IdnFields = Nothing
        LogName = ""
        StartWaitDialog = New WaitingForStart
        Try
            ' When neither test passes, the whole block is skipped and only
            ' UpdateNGMVISAStatusLabel runs.
            If NGx.IsOpen Or OpenVISA(NGx, TORNETRAResourceComboBox.Text, 1000) Then
                ChangeProgBarColor(LoggingProgressBar, ProgressBarColor.Green)
                If FastSpeedRadioButton.Checked Then
                    'Fast speed logging...
                    LoggingControlGroupBox.BackColor = Color.Transparent

                    SetVISATimeout(NGx, 1000)

                    ' Date.Now.ToString is made path-friendly: spaces and slashes become
                    ' underscores, and colons, backslashes and dots become hyphens. The selected
                    ' sample-rate text is appended so the folder name shows the rate.
                    folder = DataFolder & "Log" & Date.Now.ToString.Replace(" ", "_").Replace(":", "-").Replace("/", "_").Replace("\", "-").Replace(".", "-") & "_" & SampleRateComboBox.SelectedItem
                    Directory.CreateDirectory(folder)
                    ' The file base name repeats the folder's stamp inside it. Every output below
                    ' adds a suffix to it: ".inf", "_<channel>.meta" and the chart core name
                    ' "_<channel>_".
                    FLogFileName = folder & "\Log" & Date.Now.ToString.Replace(" ", "_").Replace(":", "-").Replace("/", "_").Replace("\", "-").Replace(".", "-") & "_" & SampleRateComboBox.SelectedItem
                    ' Only .inf and .meta are removed up front, because these two are later
                    ' written in Output mode under fixed names.
                    If File.Exists(FLogFileName & ".inf") Then File.Delete(FLogFileName & ".inf")
                    If File.Exists(FLogFileName & ".meta") Then File.Delete(FLogFileName & ".meta")

                    FLogCounter(0) = 0
                    FLogCounter(1) = 0

                    ' clear OUR errors
                    SCPIWriteNC(NGx, "*CLS")
                    ' Before anything is armed, each selected channel is switched to with INST and
                    ' its FLOG state is turned off. Its instrument-level and per-channel operation
                    ' event registers are then read, and reading an event register clears it under
                    ' SCPI rules. The replies are discarded.
                    For i = 1 To 4
                        'Check for channel selection
                        If ActiveChannels(i - 1) Then
                            'Change logging channel
                            SCPIWriteNC(NGx, "INST " & i.ToString)
                            SCPIWriteNC(NGx, "FLOG:STATE 0")

                            ' clear errors
                            response = SCPIQueryNC(NGx, "STATus:OPERation:INST:EVENt?")
                            response = SCPIQueryNC(NGx, "STATus:OPERation:INST:ISUM" & i.ToString & ":EVENt?")
                        End If
                    Next i

                    'enable operational bits
                    SCPIWriteNC(NGx, "STATus:OPERation:ENABle 8192")
                    ' The enable and transition masks are set on both the operation register and
                    ' its INST sub-register before logging starts. The two event reads that follow
                    ' then drop anything latched while the masks were being changed.
                    SCPIWriteNC(NGx, "STATus:OPERation:PTRansition 8192")
                    SCPIWriteNC(NGx, "STATus:OPERation:NTRansition 0")
                    SCPIWriteNC(NGx, "STATus:OPERation:INST:ENABle 7")
                    SCPIWriteNC(NGx, "STATus:OPERation:INST:PTRansition 7")
                    SCPIWriteNC(NGx, "STATus:OPERation:INST:NTRansition 0")

                    response = SCPIQueryNC(NGx, ":STATus:OPERation:EVENt?")
                    response = SCPIQueryNC(NGx, ":STATus:OPERation:INST:EVENt?")

                    If LiveChartCheckBox.Checked Then
                        LiveChartLength = CDbl(ChartLengthNumericUpDown.Value)
                        ' The compression factor is the number of samples the chart merges per
                        ' displayed point. For example, a 60 s chart at a sample rate of 50000
                        ' gives 60 * 50000 / 100000 = 30. A 1 s chart at a rate of 500 gives
                        ' 0.005, which CInt turns into 0 and the next line raises to 1.
                        LiveChartCompressionFactor = CInt(LiveChartLength * SRate(SampleRateComboBox.SelectedIndex) / 100000)
                        If LiveChartCompressionFactor < 1 Then LiveChartCompressionFactor = 1

                        ' The shared container window exists only when both channel 1 and channel
                        ' 2 are active. Otherwise each chart is shown as its own window.
                        If ActiveChannels(0) And ActiveChannels(1) Then
                            LiveChartContainer = New ChartContainer
                            LiveChartContainer.ChartCount = 2
                            IdnFields = NGx.IDString.Split(","c)
                            ' The title uses the second comma-separated field of IDString and the
                            ' third field from just after its first "/". If the third field has no
                            ' "/", IndexOf returns -1, so Substring(0) keeps the whole field. An
                            ' IDString with fewer than three fields throws, and the general Catch
                            ' below handles it.
                            LiveChartContainer.WindowTitle = IdnFields(1) + " " + IdnFields(2).Substring(IdnFields(2).IndexOf("/") + 1) + "  " + Date.Now.ToString
                            LiveChartContainer.Show()
                        End If

                        ' Only channels 1 and 2 get live charts, carry-over lists and statistics
                        ' in fast mode. Active channels 3 and 4 are logged but not displayed here.
                        For i = 1 To 2
                            If ActiveChannels(i - 1) Then
                                RollingChart(i - 1) = New MeasurementChart
                                With RollingChart(i - 1)
                                    .XAxisMin = 0
                                    .XAxisMax = LiveChartLength
                                    .MaxLength = LiveChartLength
                                    .HideControls()
                                    .Live = True
                                    IdnFields = NGx.IDString.Split(","c)
                                    .XAxisTitle = "Time / s"
                                    .ClearTraces()
                                    .SectionVisible = True
                                    .DefaultXRange = LiveChartLength
                                    .XAxisMax = 10
                                    .FileType = "raw"
                                    .AutoRescan = AutoRescanCheckBox.Checked
                                    ' The chart is given the per-channel raw file prefix, and
                                    ' AutoRescan lets it pick up new data as those files grow.
                                    .CoreFileName = FLogFileName & "_" & i.ToString & "_"
                                End With
                                If ActiveChannels(0) And ActiveChannels(1) Then
                                    LiveChartContainer.AddElement(RollingChart(i - 1))
                                    RollingChart(i - 1).IsContained = True
                                End If
                                RollingChart(i - 1).Show()

                                ' Each displayed channel starts with empty voltage and current
                                ' carry-over lists, so nothing from an earlier run is carried into
                                ' this one.
                                VoltageCarryOver(i - 1) = New List(Of Double)
                                CurrentCarryOver(i - 1) = New List(Of Double)

                                If LiveStatisticsCheckBox.Checked Then
                                    LiveStatistics(i - 1) = New ChannelStatistics()
                                    ' The statistics interval is the sample period in seconds. For
                                    ' example, a rate of 50000 gives 1 / 50000 = 0.00002 s.
                                    LiveStatistics(i - 1).Interval = 1 / SRate(SampleRateComboBox.SelectedIndex)
                                    LiveValueBox(i - 1) = New ValueBox
                                    LiveValueBox(i - 1).ShowCursors = False
                                    LiveValueBox(i - 1).StartPosition = FormStartPosition.Manual
                                    If RollingChart(i - 1).IsContained Then
                                        ' The value box is placed just right of its chart. A chart
                                        ' inside the container has a location relative to the
                                        ' container, so the container's position is added first.
                                        LiveValueBox(i - 1).Location = New Point(LiveChartContainer.Location.X + RollingChart(i - 1).Location.X + RollingChart(i - 1).Width, LiveChartContainer.Location.Y + RollingChart(i - 1).Location.Y)
                                    Else
                                        LiveValueBox(i - 1).Location = New Point(RollingChart(i - 1).Location.X + RollingChart(i - 1).Width, RollingChart(i - 1).Location.Y)
                                    End If
                                    LiveValueBox(i - 1).Show()
                                End If
                            End If
                        Next
                    End If

                    For i = 1 To 4
                        'Check for channel selection
                        If ActiveChannels(i - 1) Then
                            'Change logging channel
                            SCPIWriteNC(NGx, "INST " & i.ToString)
                            ' FLOG:TRIGgered is sent only when the checkbox is ticked and the
                            ' instrument reports option K103. In every other case the channel gets
                            ' an untriggered FLOG 1.
                            If TriggeredFLogCheckBox.Checked AndAlso NGx.HasOptionInstalled("K103") Then
                                Try
                                    SCPIWriteNC(NGx, "FLOG:TRIGgered 1")
                                Catch ex As Exception
                                    MessageBox.Show("Triggered fast logging not available.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    ' Unticking here makes the trigger wait and the start-time
                                    ' offset below behave as untriggered. This channel and those
                                    ' still left in this loop get plain FLOG 1.
                                    TriggeredFLogCheckBox.Checked = False
                                    SCPIWriteNC(NGx, "FLOG 1")
                                End Try
                            Else
                                SCPIWriteNC(NGx, "FLOG 1")
                            End If
                        End If
                    Next

                    ' The same test is made again after the arming loop. If arming failed above
                    ' and unticked the checkbox, the trigger wait is skipped.
                    If TriggeredFLogCheckBox.Checked AndAlso NGx.HasOptionInstalled("K103") Then
                        Dim TriggerDetected As Boolean
                        Dim State As String
                        'Triggered logging has been started; do nothing more at this point.
                        'Display window telling user to press button to force trigger.
                        TriggerWin.StartPosition = FormStartPosition.Manual
                        TriggerWin.Location = CenterWindow(Me, TriggerWin)
                        Application.DoEvents()
                        TriggerWin.Show()
                        ' Every 50 ms each active channel is selected and its questionable
                        ' condition register is read. Val followed by CLng turns the reply into a
                        ' number, and masking with &H1800 tests two bits. TriggerDetected is
                        ' Or-ed, so one hit on any channel ends the loop, as does the Cancel
                        ' button in TriggerWin.
                        Do
                            Delay(50) 'Check trigger status every 50 ms.
                            For i = 1 To 4
                                If ActiveChannels(i - 1) Then
                                    SCPIWriteNC(NGx, "INST " & i.ToString)
                                    State = SCPIQueryNC(NGx, "STAT:QUES:INST:ISUM" & i.ToString & ":COND?")
                                    TriggerDetected = TriggerDetected Or ((CLng(Val(State)) And &H1800L) > 0)
                                End If
                            Next
                        Loop Until TriggerWin.Cancelled Or TriggerDetected
                        TriggerWin.Close()
                        ' When the user cancels, triggered recording is switched off. A failure to
                        ' do so is only logged, so that the AbortException below is still raised.
                        If Not TriggerDetected Then
                            'No trigger, must have been canceled.
                            'Cancel triggered logging if TORNETRA is still recording.
                            Try
                                SCPIWriteNC(NGx, "FLOG:TRIGgered 0")
                            Catch ex As Exception
                                ProgramLogging(ex.ToString)
                            End Try
                            ' The AbortException is caught at the end of this method, which shows
                            ' the message and re-enables the controls. No timers have been started
                            ' at this point.
                            Throw New AbortException("Triggered fast logging cancelled by user.")
                        End If
                    End If

                    ' A triggered run stamps its start half a second before this moment. An
                    ' untriggered run uses the current time. This value goes into the .inf and
                    ' .meta files written below.
                    If TriggeredFLogCheckBox.Checked Then
                        FLogStartTime = Date.Now.AddSeconds(-0.5)
                    Else
                        FLogStartTime = Date.Now
                    End If

                    ' The progress bar counts whole seconds. CInt rounds the duration from the
                    ' up-down control, so 10.5 s gives a maximum of 10 because CInt rounds to
                    ' even.
                    FLogDuration = CDbl(FLogDurationNumericUpDown.Value)
                    LoggingProgressBar.Value = 0
                    LoggingProgressBar.Maximum = CInt(FLogDuration)
                    LoggingProgressBar.Show()
                    WatchdogTimer.Interval = 1000
                    FLogTimer.Start()
                    WatchdogTimer.Start()
                    ' The timers are started and LookForFLogData is called before the .inf and
                    ' .meta files exist.
                    LookForFLogData()

                    ' File number 31 is also closed in both Catch blocks, so a failure while this
                    ' file is open does not leave it held.
                    FileOpen(31, FLogFileName & ".inf", OpenMode.Output)
                    PrintLine(31, "RS_FLOG")
                    PrintLine(31, SRate(SampleRateComboBox.SelectedIndex).ToString)
                    PrintLine(31, FLogStartTime.ToString("G"))
                    FileClose(31)

                    ' One tab-separated .meta file is written for each active channel. It is named
                    ' with the one-based channel suffix and uses the FLogStartTime set above for
                    ' its Date and Time entries.
                    For i = 1 To 4
                        If ActiveChannels(i - 1) Then
                            FileOpen(31, FLogFileName & "_" & i.ToString & ".meta", OpenMode.Output)
                            PrintLine(31, "CalibrationType" + vbTab + "factory")
                            ' ChannelIndex is zero based while the "_" suffix in the file name
                            ' is one based.
                            PrintLine(31, "ChannelIndex" + vbTab + (i - 1).ToString)
                            PrintLine(31, "Date" + vbTab + FLogStartTime.ToString("yyyy-MM-dd"))
                            PrintLine(31, "DeviceName" + vbTab + "rs-instrument.local")
                            PrintLine(31, "DeviceType" + vbTab + NGx.Type)
                            PrintLine(31, "Samplerate" + vbTab + SRate(SampleRateComboBox.SelectedIndex).ToString)
                            PrintLine(31, "Serialnumber" + vbTab + NGx.Serial)
                            PrintLine(31, "Time" + vbTab + FLogStartTime.ToString("HH:mm:ss"))
                            PrintLine(31, "Version" + vbTab + NGx.VersionString)
                            FileClose(31)
                        End If
                    Next i
                ElseIf DataCollectionRadioButton.Checked Then
                    ' Data collection writes a single CSV for all channels. Its name holds a
                    ' timestamp to the millisecond, such as "log-" followed by date, "T", time and
                    ' ".fff" digits.
                    LogName = "log-" & Date.Now.ToString("yyyyMMddTHHmmss.fff") & ".csv"

                    'First iteration of code adapted from triggered logging
                        LiveChartLength = CDbl(ChartLengthNumericUpDown.Value)

                        ActiveChannelCount = 0 'Containers are only used if more than one channel is active
                        For i = 0 To ActiveChannels.Length - 1
                            If ActiveChannels(i) = True Then
                                ActiveChannelCount = ActiveChannelCount + 1
                            End If
                        Next
                        ' A container is created only when the live chart is enabled and two or
                        ' more channels are active. The same count of more than one later decides
                        ' whether each chart is added to it.
                        If LiveChartCheckBox.Checked And ActiveChannelCount > 1 Then
                            LiveChartContainer = New ChartContainer
                            LiveChartContainer.Show()
                            LiveChartContainer.WindowState = FormWindowState.Maximized
                            LiveChartContainer.ChartCount = ActiveChannelCount
                        End If

                        ' The channel list is built in SCPI "(@...)" form. A comma is added only
                        ' once the text is longer than the two-character "(@" prefix. For example,
                        ' channels 1 and 3 give "(@1,3)" and ActiveChannelNumber becomes {1, 3}.
                        ChannelList = "(@"
                        ReDim ActiveChannelNumber(-1)
                        For i = 1 To 4
                            If ActiveChannels(i - 1) Then
                                'Ch. Index is now zero based.  Any preexisting code was for one-based.  Hence, added references to i-1 instead of i, etc.
                                ReDim Preserve ActiveChannelNumber(ActiveChannelNumber.Length)
                                ActiveChannelNumber(ActiveChannelNumber.Length - 1) = i

                                If ChannelList.Length > 2 Then
                                    ChannelList = ChannelList & "," & i.ToString
                                Else
                                    ChannelList = ChannelList & i.ToString
                                End If
                                ' ChannelCollectionCount is reset for active channels only. The
                                ' counters of inactive channels keep their earlier values.
                                ChannelCollectionCount(i - 1) = 0

                                If LiveChartCheckBox.Checked Then
                                ' Each chart reads the shared CSV named by DataFolder & LogName as
                                ' its data source. One trace is prepared per ticked quantity,
                                ' current and/or voltage, with the zero-based channel index.
                                RollingChart(i - 1) = New MeasurementChart
                                With RollingChart(i - 1)
                                    .CoreFileName = DataFolder & LogName
                                    .FileType = "csv"
                                    .XAxisTitle = "Time / s"
                                    .ChannelNumber = i - 1
                                    .XAxisMin = 0
                                    .XAxisMax = 10
                                    .ControlBox = False
                                    .ChartTitle = ""
                                    If ActiveChannelCount > 1 Then
                                        LiveChartContainer.AddElement(RollingChart(i - 1))
                                    End If
                                    .LegendVisible = False
                                    .Live = True
                                    .ValueSeparator = Separator
                                    .XAxisTitle = "Time / s"
                                    .ClearTraces()
                                    .SectionVisible = True
                                    .DefaultXRange = LiveChartLength
                                    .XAxisMax = LiveChartLength
                                    .MaxLength = LiveChartLength
                                    .FileCount = 1
                                    .CompressionFactor = 1
                                    .ValueCount = 1
                                    .Period = CDbl(DCIntervalNumericUpDown.Value)
                                    .AutoRescan = AutoRescanCheckBox.Checked

                                    If CurrentDataCheckBox.Checked Then
                                        .PrepareTrace(CDbl(DCIntervalNumericUpDown.Value), "Current Ch" & i.ToString, MeasurementChart.TraceType.Current, i - 1)
                                    End If
                                    If VoltageDataCheckBox.Checked Then
                                        .PrepareTrace(CDbl(DCIntervalNumericUpDown.Value), "Voltage Ch" & i.ToString, MeasurementChart.TraceType.Voltage, i - 1)
                                    End If
                                End With
                                End If
                            End If
                        Next
                        ChannelList = ChannelList & ")"

                    ' Only the first CollectionOngoing flag and the overall CollectionCount are
                    ' reset before the LogTimer-driven run.
                    CollectionOngoing(0) = False
                    CollectionCount = 0
                    ' The timer interval is the collection interval converted to milliseconds. For
                    ' example, 0.5 s gives 500 ms.
                    LogTimer.Interval = CInt(1000 * DCIntervalNumericUpDown.Value)

                    If DCSpanModeRadioButton.Checked Then
                        StartWaitDialog.StartPosition = FormStartPosition.Manual
                        StartWaitDialog.Location = CenterWindow(Me, StartWaitDialog)
                        ' The start moment combines the date from one picker with the time of day
                        ' from the other. Cancelling the wait dialog aborts before StartLogFile
                        ' runs, so no CSV is created.
                        StartWaitDialog.StartDateTime = DCDatePicker.Value.Date.AddSeconds(DCTimePicker.Value.TimeOfDay.TotalSeconds)
                        If StartWaitDialog.ShowDialog <> Windows.Forms.DialogResult.OK Then
                            Throw New AbortException("Cancelled by user.")
                        End If
                    End If

                    ' StartLogFile is called with 97 and -1 here. The single-channel overload
                    ' passes 97 + Channel and the one-based channel instead.
                    StartLogFile(DataFolder & LogName, 97, NGx, -1)

                    CollectionCount = 0
                    ' Time zero is taken after any start-time wait and after StartLogFile, so all
                    ' active channels and their charts share this same start time.
                    LogStartTime = Date.Now
                    For i = 1 To 4
                        If ActiveChannels(i - 1) Then
                            ChannelStartTime(i - 1) = LogStartTime
                            If LiveChartCheckBox.Checked Then
                                RollingChart(i - 1).StartTime = ChannelStartTime(i - 1)
                                IdnFields = NGx.IDString.Split(","c)
                                ' With one channel, the chart's own title shows the instrument,
                                ' the channel and the start time. With several channels, the
                                ' charts are left untitled and the container title is set, the
                                ' same text each pass.
                                If ActiveChannelCount = 1 Then
                                    RollingChart(i - 1).WindowTitle = IdnFields(1) + " " + IdnFields(2).Substring(IdnFields(2).IndexOf("/") + 1) + "  Ch" + i.ToString + "  " + ChannelStartTime(i - 1).ToString
                                Else
                                    RollingChart(i - 1).WindowTitle = ""
                                    LiveChartContainer.WindowTitle = IdnFields(1) + " " + IdnFields(2).Substring(IdnFields(2).IndexOf("/") + 1) + "  " + ChannelStartTime(i - 1).ToString
                                End If
                            End If
                        End If
                    Next
                    LogTimer.Start()

                Else
                    If CountModeRadioButton.Checked Then
                        ' In count mode, the planned length is interval times count. For example,
                        ' 0.5 s times 120 samples is 60 s, so the progress bar maximum is 60.
                        LogDuration = CDbl(LoggingIntervalNumericUpDown.Value * LoggingCountNumericUpDown.Value)
                        LoggingProgressBar.Maximum = CInt(LogDuration)
                        LoggingProgressBar.Value = 0
                        LoggingProgressBar.Show()
                    End If
                    If DurationModeRadioButton.Checked Or SpanModeRadioButton.Checked Then
                        LogDuration = CDbl(LoggingDurationNumericUpDown.Value)
                        LoggingProgressBar.Maximum = CInt(LogDuration)
                        LoggingProgressBar.Value = 0
                        LoggingProgressBar.Show()
                    End If

                    Try
                        ' ScpiError is filled only if the SYST:ERR? query runs. If the write
                        ' throws first, ScpiError stays empty, fails the "0" test below, and the
                        ' start is aborted after StopLogging.
                        If TriggeredLoggingCheckBox.Checked Then
                            SCPIWrite(NGx, "LOG:TRIG ON")
                            SCPIQuery(NGx, "SYST:ERR?", ScpiError)
                        Else
                            SCPIWriteNC(NGx, "LOG ON")
                            SCPIQuery(NGx, "SYST:ERR?", ScpiError)
                        End If
                    Catch ex As Exception
                        If TriggeredLoggingCheckBox.Checked Then
                            MessageBox.Show("Triggered logging not available.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            TriggeredLoggingCheckBox.Checked = False
                        End If
                    End Try

                    ' An error reply whose code does not start with "0" stops whatever logging
                    ' began. It then aborts through the common AbortException handler.
                    If Not ScpiError.StartsWith("0") Then
                        StopLogging()
                        Throw New AbortException("SCPI Error " + ScpiError)
                    End If

                    ' The trigger wait happens before LogStartTime is taken, so in triggered mode
                    ' the time base starts when the wait returns.
                    If TriggeredLoggingCheckBox.Checked Then
                        WaitForLogTrigger()
                    End If

                    LogStartTime = Date.Now
                    ' A Span run with a later start time also waits until that start.
                    If SpanModeRadioButton.Checked Then LogDuration += Math.Max(0, (LoggingDatePicker.Value.Date + LoggingTimePicker.Value.TimeOfDay - Date.Now).TotalSeconds)
                    ' The watchdog fires one second after the planned end. For example, a 60 s
                    ' duration gives 61000 ms, and a span that starts 30 s later gives 91000 ms.
                    WatchdogTimer.Interval = CInt(1000 * (LogDuration + 1))
                    ' An unlimited run has no planned end to watch.
                    If Not UnlimitedModeRadioButton.Checked Then WatchdogTimer.Start()
                    ' The end check polls at the designer's 200 ms, whatever interval a data collection left.
                    LogTimer.Interval = 200
                    LogTimer.Start()
                End If
            End If
            UpdateNGMVISAStatusLabel()
        Catch ab As AbortException
            ' File number 31 is closed and the controls are re-enabled on every abort path,
            ' including cancelled triggers and waits.
            MessageBox.Show(ab.Message + vbNewLine + "Start of logging aborted.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            FileClose(31)
            EnableControls(True)
        Catch ex As Exception
            ' The full exception text goes to the program log, and the user sees only a generic
            ' message.
            ProgramLogging(ex.ToString)
            MessageBox.Show("Error during start of logging.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            FileClose(31)
            EnableControls(True)
        End Try
    End Sub

    ''' <summary>Starts logging a single channel in DC logging mode, called from the Channel Start/Stop buttons.</summary>
    ''' <param name="Channel">Selects which channel to start; zero based (so, channel 1 = Index 0).</param>
    Private Sub StartLogging(ByVal Channel As Byte)
        ' The array maps the zero-based Channel to its own timer, so each channel collects at its
        ' own pace and can start and stop on its own.
        Dim ChTimer() As Timer = {Ch1Timer, Ch2Timer, Ch3Timer, Ch4Timer}
        Dim IdnFields() As String
        Dim LogName As String = ""
        Dim response As String = ""
        Dim folder As String = ""
        Dim StartWaitDialog As New WaitingForStart

        Try
            ' The single-channel start uses the same session test as the multi-channel one. When
            ' it fails, only the status label is refreshed.
            If NGx.IsOpen Or OpenVISA(NGx, TORNETRAResourceComboBox.Text, 1000) Then
                ' The file name holds the one-based channel number, so channels started separately
                ' each write their own CSV.
                LogName = "log-" & (Channel + 1).ToString & "_" & Date.Now.ToString("yyyyMMddTHHmmss.fff") & ".csv"
                DCChannelButton(Channel).BackColor = Color.Cyan
                ' The button turns cyan and LogRunning is set before any wait or file creation, so
                ' both are already set if a later step aborts.
                LogRunning(Channel) = True

                If LiveChartCheckBox.Checked Then
                    LiveChartLength = CDbl(ChartLengthNumericUpDown.Value)
                    ' The chart setup matches the data collection branch of the other overload,
                    ' but without a container. The chart is shown at once as its own window, with
                    ' traces tied to this channel's index.
                    RollingChart(Channel) = New MeasurementChart
                    With RollingChart(Channel)
                        .CoreFileName = DataFolder & LogName
                        .FileType = "csv"
                        .XAxisTitle = "Time / s"
                        .ChannelNumber = Channel
                        .XAxisMin = 0
                        .XAxisMax = 10
                        .LegendVisible = False
                        .Live = True
                        .ValueSeparator = Separator
                        .XAxisTitle = "Time / s"
                        .ClearTraces()
                        .SectionVisible = True
                        .DefaultXRange = LiveChartLength
                        .XAxisMax = LiveChartLength
                        .MaxLength = LiveChartLength
                        .FileCount = 1
                        .CompressionFactor = 1
                        .ValueCount = 1
                        .Period = CDbl(DCIntervalNumericUpDown.Value)
                        .AutoRescan = AutoRescanCheckBox.Checked
                        If CurrentDataCheckBox.Checked Then .PrepareTrace(CDbl(DCIntervalNumericUpDown.Value), "Current Ch" & (Channel + 1).ToString, MeasurementChart.TraceType.Current, .ChannelNumber)
                        If VoltageDataCheckBox.Checked Then .PrepareTrace(CDbl(DCIntervalNumericUpDown.Value), "Voltage Ch" & (Channel + 1).ToString, MeasurementChart.TraceType.Voltage, .ChannelNumber)
                        RollingChart(Channel).Show()
                    End With
                End If

                CollectionOngoing(Channel) = False
                ChannelCollectionCount(Channel) = 0
                ' The per-channel timer interval is the DC interval in milliseconds. For example,
                ' 2 s gives 2000 ms.
                ChTimer(Channel).Interval = CInt(1000 * DCIntervalNumericUpDown.Value)
                If DCSpanModeRadioButton.Checked Then
                    StartWaitDialog.StartPosition = FormStartPosition.Manual
                    StartWaitDialog.Location = CenterWindow(Me, StartWaitDialog)
                    StartWaitDialog.StartDateTime = DCDatePicker.Value.Date.AddSeconds(DCTimePicker.Value.TimeOfDay.TotalSeconds)
                    If StartWaitDialog.ShowDialog <> Windows.Forms.DialogResult.OK Then
                        Throw New AbortException("Cancelled by user.")
                    End If
                End If

                ' 97 + Channel gives each channel a different number passed to StartLogFile, 97 to
                ' 100 for channels 1 to 4. The last argument is the one-based channel.
                StartLogFile(DataFolder & LogName, 97 + Channel, NGx, Channel + 1)

                ' The start time is set after any wait and after the log file is created. The
                ' timer is started straight away, before the chart title is set.
                ChannelStartTime(Channel) = Date.Now
                ChTimer(Channel).Start()
                If LiveChartCheckBox.Checked Then
                    RollingChart(Channel).StartTime = ChannelStartTime(Channel)
                    IdnFields = NGx.IDString.Split(","c)
                    ' The window title follows the same IDString parsing as the multi-channel
                    ' start, plus the one-based channel number and its start time.
                    RollingChart(Channel).WindowTitle = IdnFields(1) & " " & IdnFields(2).Substring(IdnFields(2).IndexOf("/") + 1) & "  Ch" & (Channel + 1).ToString & "  " & ChannelStartTime(Channel).ToString
                End If

            End If
            UpdateNGMVISAStatusLabel()
        Catch ab As AbortException
            ' The abort and error handling matches the multi-channel overload: a message box,
            ' closing file number 31 and re-enabling the controls.
            MessageBox.Show(ab.Message + vbNewLine + "Start of logging aborted.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            FileClose(31)
            EnableControls(True)
        Catch ex As Exception
            ProgramLogging(ex.ToString)
            MessageBox.Show("Error during start of logging.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            FileClose(31)
            EnableControls(True)
        End Try
    End Sub

End Class
