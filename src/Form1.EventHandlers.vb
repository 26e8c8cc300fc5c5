' Event handlers for the instrument-control form: they open and close the NGx connection, set up
' standard, fast and data-collection logging, and save or chart the logged files. Nearly every
' setting control disables LoggingStartButton and turns a Set button yellow. Only LoggingSetButton
' or FLogSetButton clears that colour and enables Start again, so Start is only offered after the
' current settings have been applied. Timers drive the running logs: LogTimer, FLogTimer and the
' four per-channel timers each hand off to collection or checking routines. DataFolder is kept
' with a trailing backslash, and the folder-opening buttons depend on that.
Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting
Imports NationalInstruments.UI


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Control Panel "

    ''' <summary>
    ''' Sends a single SYST:ERR? query and shows the reply in the response box. The query text is
    ''' also copied into the command box.
    ''' </summary>
    Private Sub TORNETRAErrButton_Click(sender As Object, e As EventArgs) Handles TORNETRAErrButton.Click

        Dim Response As String = ""

        ' The Finally block closes the connection after every attempt, so each click opens a fresh
        ' session and never leaves NGx open.
        Try
            EnableControls(False)
            If NGx.IsOpen Or OpenVISA(NGx, TORNETRAResourceComboBox.Text, 1000) Then
                CommandComboBox.Text = "SYST:ERR?"
                SCPIQuery(NGx, "SYST:ERR?", Response)
                TORNETRAResponseTextBox.Text = Response
            Else
                MessageBox.Show("Could not open connection to the NGx." & vbNewLine & "Check connection and resource string!", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch exc1 As AbortException
            MessageBox.Show(exc1.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch exc As Exception
            MessageBox.Show(exc.ToString, "SYST:ERR?", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            VISAClose(NGx)
        End Try

        ' The status label is refreshed after VISAClose, so it shows the state after the
        ' connection has been closed.
        UpdateNGMVISAStatusLabel()
        EnableControls(True)
    End Sub
#End Region

#Region " Logging Controls "

    ''' <summary>
    ''' Acts only when this button becomes checked. Unlimited mode needs no count, duration or start
    ''' time, so all four inputs are disabled.
    ''' </summary>
    Private Sub UnlimitedModeRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles UnlimitedModeRadioButton.CheckedChanged
        If UnlimitedModeRadioButton.Checked Then
            LoggingCountNumericUpDown.Enabled = False
            LoggingDurationNumericUpDown.Enabled = False
            LoggingDatePicker.Enabled = False
            LoggingTimePicker.Enabled = False
            LoggingStartButton.Enabled = False
            ' Yellow on LoggingSetButton, together with a disabled Start button, means the
            ' settings have changed and must be applied with Set before logging can start.
            LoggingSetButton.BackColor = Color.Yellow
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the button being checked and the one being unchecked, so the
    ''' count input follows this button's state either way.
    ''' </summary>
    Private Sub CountModeRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CountModeRadioButton.CheckedChanged
        LoggingCountNumericUpDown.Enabled = CountModeRadioButton.Checked
        LoggingStartButton.Enabled = False
        LoggingSetButton.BackColor = Color.Yellow
    End Sub

    Private Sub DurationModeRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DurationModeRadioButton.CheckedChanged
        ' Duration and span modes both use the duration input. This handler and
        ' SpanModeRadioButton_CheckedChanged compute the same expression, so whichever fires last
        ' leaves the input enabled exactly when either mode is checked.
        LoggingDurationNumericUpDown.Enabled = DurationModeRadioButton.Checked Or SpanModeRadioButton.Checked
        LoggingStartButton.Enabled = False
        LoggingSetButton.BackColor = Color.Yellow
    End Sub

    Private Sub SpanModeRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SpanModeRadioButton.CheckedChanged
        ' Only span mode uses the start date and time pickers.
        LoggingDatePicker.Enabled = SpanModeRadioButton.Checked
        LoggingTimePicker.Enabled = SpanModeRadioButton.Checked
        LoggingDurationNumericUpDown.Enabled = DurationModeRadioButton.Checked Or SpanModeRadioButton.Checked
        LoggingStartButton.Enabled = False
        LoggingSetButton.BackColor = Color.Yellow
    End Sub

#Region " Log Control Group "

    ''' <summary>
    ''' The file list is rebuilt and sorted only when StandardSpeedRadioButton is enabled. Otherwise
    ''' the list keeps its current items.
    ''' </summary>
    Private Sub LogFileComboBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LogFileComboBox.Click
        If StandardSpeedRadioButton.Enabled Then
            PopulateLogFileComboBox()
            SortLogFiles()
        End If
    End Sub

    ''' <summary>
    ''' Applies the logging settings through SetLogging, then clears the yellow marker and enables
    ''' Start. This is the only handler in this file that re-arms Start for standard logging.
    ''' </summary>
    Private Sub LoggingSetButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LoggingSetButton.Click
        EnableControls(False)
        SetLogging()
        EnableControls(True)
        LoggingSetButton.BackColor = Color.Transparent
        LoggingStartButton.Enabled = True
    End Sub

    Private Sub LoggingStartButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LoggingStartButton.Click
        EnableControls(False)
        LoggingStopButton.Enabled = True
        ' In data-collection mode a channel is logged only if its checkbox is both visible and
        ' checked. A hidden channel counts as unchecked even if its Checked flag is still set.
        If DataCollectionRadioButton.Checked Then
            StartLogging((DCCh1CheckBox.Visible And DCCh1CheckBox.Checked), (DCCh2CheckBox.Visible And DCCh2CheckBox.Checked), (DCCh3CheckBox.Visible And DCCh3CheckBox.Checked), (DCCh4CheckBox.Visible And DCCh4CheckBox.Checked))
        Else
            StartLogging(LoggingCh1CheckBox.Checked, LoggingCh2CheckBox.Checked, LoggingCh3CheckBox.Checked, LoggingCh4CheckBox.Checked)
        End If
    End Sub

    Private Sub LoggingStopButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LoggingStopButton.Click
        ' StopLogging runs first, and the progress bar is then set to green to show the log has
        ' ended.
        StopLogging()
        ChangeProgBarColor(LoggingProgressBar, ProgressBarColor.Green)
    End Sub

    Private Sub TimeSetButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TORNETRATimeSetButton.Click
        EnableControls(False)
        SetTORNETRADateTime()
        EnableControls(True)
    End Sub

    Private Sub LoggingSaveButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LoggingSaveButton.Click

        ' Both separators are accepted so that the file name can be split off a path written with
        ' either slash.
        Dim Delimiters() As Char = {"/", "\"}
        Dim FileString As String
        Dim ImportString As String

        EnableControls(False)

        ' Standard mode saves directly through SaveLogFile. The other modes go through a raw-file
        ' import and then a save dialog, and need current or voltage data selected.
        If StandardSpeedRadioButton.Checked Then
            SaveLogFile()
        ElseIf CurrentDataCheckBox.Checked Or VoltageDataCheckBox.Checked Then
            ' A sample rate must be chosen before a raw file can be converted, so the dialogs are
            ' not shown until SelectedIndex is no longer -1.
            If SampleRateComboBox.SelectedIndex = -1 Then
                MessageBox.Show("Select sample rate first!", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                With OpenFileDialog1
                    .Filter = "Raw Data (*.raw)|*.raw"
                    ' When a fast-log file was opened before, the dialog starts on that file.
                    ' Otherwise it opens in the folder shown in the data-folder box with no name
                    ' filled in.
                    If LatestFLogFile = "" Then
                        .InitialDirectory = DataFolderComboBox.Text
                        .FileName = ""
                    Else
                        .FileName = LatestFLogFile
                    End If
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' Storing the choice in LatestFLogFile makes the next save or chart dialog
                        ' start on the same file.
                        LatestFLogFile = .FileName
                        ImportString = .FileName
                        With SaveFileDialog1
                            .Filter = "Raw Data (*.raw)|*.raw|Character-Separated Values (*.csv)|*.csv"
                            .InitialDirectory = DataFolderComboBox.Text
                            ' The suggested save name is the imported file's name without its
                            ' directory. If it contains an underscore, everything from the last
                            ' underscore onward is dropped. For example, C:\d\run_001.raw becomes
                            ' run_001.raw and then run. A name without an underscore only loses
                            ' its extension, so trace.raw becomes trace.
                            FileString = ImportString.Substring(ImportString.LastIndexOfAny(Delimiters) + 1)
                            If FileString.Contains("_") Then
                                .FileName = FileString.Remove(FileString.LastIndexOf("_"c))
                            Else
                                .FileName = FileString.Remove(FileString.LastIndexOf("."c))
                            End If
                            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                ' SaveFlog receives the source raw file, the chosen target path
                                ' and the AllFilesRadioButton state.
                                SaveFlog(ImportString, .FileName, AllFilesRadioButton.Checked)
                            End If
                        End With
                    End If
                End With
            End If
        Else
            MessageBox.Show("No data for diagram selected." & vbNewLine & _
                            "Select at least one of current and voltage!", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        EnableControls(True)

    End Sub

    ''' <summary>
    ''' Shows and enables each group box according to which of the three logging modes (standard,
    ''' fast, data collection) is checked. It is called from all three mode handlers, so the layout
    ''' is always recomputed from the full set of buttons.
    ''' </summary>
    Private Sub EnableLoggingConfig()
        StandardLoggingGroupBox.Visible = StandardSpeedRadioButton.Checked
        StandardLoggingGroupBox.Enabled = StandardSpeedRadioButton.Checked
        DataCollectionGroupBox.Visible = DataCollectionRadioButton.Checked
        DataCollectionGroupBox.Enabled = DataCollectionRadioButton.Checked

        Label6.Visible = StandardSpeedRadioButton.Checked Or DataCollectionRadioButton.Checked
        LogFileComboBox.Visible = StandardSpeedRadioButton.Checked Or DataCollectionRadioButton.Checked
        ChannelDataGroupBox.Visible = StandardSpeedRadioButton.Checked Or DataCollectionRadioButton.Checked
        PowerDataCheckBox.Visible = StandardSpeedRadioButton.Checked Or DataCollectionRadioButton.Checked
        ChannelDataGroupBox.Visible = StandardSpeedRadioButton.Checked Or DataCollectionRadioButton.Checked
        ' Standard and data-collection modes save and chart the current log directly. Fast mode
        ' has Export and Show Chart with a trailing ellipsis, because a dialog opens first to pick
        ' a raw file.
        If StandardSpeedRadioButton.Checked Or DataCollectionRadioButton.Checked Then
            LoggingSaveButton.Text = "Save as ..."
            LoggingDiagramButton.Text = "Show Chart"
        Else
            LoggingSaveButton.Text = "Export ..."
            LoggingDiagramButton.Text = "Show Chart ..."
        End If

        FastLoggingGroupBox.Visible = FastSpeedRadioButton.Checked
        FastLoggingGroupBox.Enabled = FastSpeedRadioButton.Checked
        FileDataGroupBox.Visible = FastSpeedRadioButton.Checked
        LiveChartCheckBox.Visible = FastSpeedRadioButton.Checked Or DataCollectionRadioButton.Checked
        LiveStatisticsCheckBox.Visible = FastSpeedRadioButton.Checked
        DataCompressionGroupBox.Visible = FastSpeedRadioButton.Checked
        ChartLengthNumericUpDown.Visible = FastSpeedRadioButton.Checked Or DataCollectionRadioButton.Checked
        Label8.Visible = FastSpeedRadioButton.Checked Or DataCollectionRadioButton.Checked

        ' The per-channel group is shown only for data collection into separate files. The next
        ' line reads that result, so exactly one of the two control groups is visible; the order
        ' of these two lines matters.
        ChannelControlGroupBox.Visible = DataCollectionRadioButton.Checked And SeparateFileRadioButton.Checked
        LoggingControlGroupBox.Visible = Not (ChannelControlGroupBox.Visible)

        If Not (FastSpeedRadioButton.Checked) Then
            ' Outside fast mode the log-file box shows a browse prompt instead of a stale name.
            LogFileComboBox.Text = "Browse ..."
        End If
        ' Data collection needs no Set step, so Start is enabled at once in that mode and disabled
        ' in the others until Set is pressed.
        LoggingStartButton.Enabled = DataCollectionRadioButton.Checked

    End Sub

    Private Sub StandardSpeedRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles StandardSpeedRadioButton.CheckedChanged
        EnableLoggingConfig()
        ' Entering standard mode marks its Set button as pending. Leaving the mode clears the
        ' colour so the button does not stay yellow while it is hidden.
        If StandardSpeedRadioButton.Checked Then
            LoggingSetButton.BackColor = Color.Yellow
        Else
            LoggingSetButton.BackColor = Color.Transparent
        End If
    End Sub

    Private Sub FastSpeedRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles FastSpeedRadioButton.CheckedChanged
        EnableLoggingConfig()
        ' Same as the standard-mode handler above, but for the fast-logging Set button.
        If FastSpeedRadioButton.Checked Then
            FLogSetButton.BackColor = Color.Yellow
        Else
            FLogSetButton.BackColor = Color.Transparent
        End If
    End Sub

    Private Sub DataCollectionRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles DataCollectionRadioButton.CheckedChanged
        EnableLoggingConfig()
    End Sub

    ''' <summary>
    ''' Each tick polls for new fast-log data through LookForFLogData.
    ''' </summary>
    Private Sub FLogTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles FLogTimer.Tick
        LookForFLogData()
    End Sub

    Private Sub LoggingDiagramButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LoggingDiagramButton.Click

        Dim Test As Double = 0

        EnableControls(False)
        ' Standard and data-collection logs are charted directly. Fast logs need a raw file chosen
        ' in a dialog, a sample rate, and current or voltage data selected.
        If StandardSpeedRadioButton.Checked Or DataCollectionRadioButton.Checked Then
            ShowLogFileDiagram()
        ElseIf CurrentDataCheckBox.Checked Or VoltageDataCheckBox.Checked Then
            With OpenFileDialog1
                If SampleRateComboBox.SelectedIndex = -1 Then
                    MessageBox.Show("Select sample rate first!", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    .Filter = "Raw Data (*.raw)|*.raw|Comma Separated File (*.csv)|*.csv"
                    .InitialDirectory = FileSourceFolder
                    If LatestFLogFile = "" Then
                        .FileName = ""
                    Else
                        .FileName = LatestFLogFile
                    End If
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' The compression mode is read from the radio buttons just before import,
                        ' so the chart uses the current choice even if no CheckedChanged event has
                        ' run. Average wins over NegPeak, and any other state gives PosPeak.
                        If AverageRadioButton.Checked Then
                            _DataCompression = CompressionMode.Average
                        ElseIf NegPeakRadioButton.Checked Then
                            _DataCompression = CompressionMode.NegPeak
                        Else
                            _DataCompression = CompressionMode.PosPeak
                        End If
                        LatestFLogFile = .FileName
                        ' Keeps the folder part of the chosen path without its trailing separator,
                        ' so that the next dialog opens there. For example, C:\d\x.raw gives C:\d.
                        FileSourceFolder = .FileName.Substring(0, .FileName.LastIndexOfAny({"\"c, "/"c}))
                        ' The extension test is made on the lower-cased name, so .RAW is accepted
                        ' too. Raw files go to ImportData or ImportMulti depending on the
                        ' single/multi file choice; CSV is refused with a message.
                        If .FileName.ToLower.EndsWith("raw") Then
                            If SingleFileRadioButton.Checked Then
                                ImportData(.FileName)
                            Else
                                ImportMulti(.FileName)
                            End If
                        Else
                            MessageBox.Show("csv is currently not supported", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If
                End If
            End With
        Else
            MessageBox.Show("No data for diagram selected." & vbNewLine & _
                            "Select at least one of current and voltage!", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        EnableControls(True)

    End Sub

    Private Sub OpenWorkingFolderButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenWorkingFolderButton.Click
        Dim OpenFolder As New Process
        Dim Quotes As Char
        Quotes = ControlChars.Quote
        OpenFolder.StartInfo.FileName = "explorer.exe"
        ' WorkingFolder ends with a backslash, so its last character is cut off before the path is
        ' quoted for explorer. For example, C:\Work Dir\ is passed as "C:\Work Dir". The quotes
        ' keep paths with spaces together.
        OpenFolder.StartInfo.Arguments = Quotes & WorkingFolder.Substring(0, WorkingFolder.Length - 1) & Quotes
        OpenFolder.Start()
    End Sub

    Private Sub OpenDataFolderButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenDataFolderButton.Click
        Dim OpenFolder As New Process
        Dim Quotes As Char
        Quotes = ControlChars.Quote
        OpenFolder.StartInfo.FileName = "explorer.exe"
        ' Same trimming and quoting as the working-folder button, applied to DataFolder. This
        ' relies on DataFolder always ending with a backslash.
        OpenFolder.StartInfo.Arguments = Quotes & DataFolder.Substring(0, DataFolder.Length - 1) & Quotes
        OpenFolder.Start()
    End Sub

    Private Sub BrowseWorkingFolderButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BrowseWorkingFolderButton.Click
        With FolderBrowserDialog1
            .SelectedPath = DataFolderComboBox.Text
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The box and the DataLocations list receive the path without a trailing
                ' backslash, and the backslash is added only afterwards. The list is never given a
                ' duplicate entry.
                DataFolder = .SelectedPath
                DataFolderComboBox.Text = DataFolder
                If Not (DataLocations.Contains(DataFolder)) Then
                    DataLocations.Add(DataFolder)
                    UpdateDataLocationItems()
                End If
                ' Appending the backslash keeps DataFolder in the trailing-separator form that the
                ' open-folder and browse handlers expect.
                DataFolder = DataFolder & "\"
            End If
        End With
    End Sub

    Private Sub PageSetupButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        EnableControls(False)
        RPT.PageSetup()
        EnableControls(True)
    End Sub

    Private Sub ReportPreviewButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        EnableControls(False)
        RPT.PrintPreview()
        EnableControls(True)
    End Sub

#End Region

#End Region

    Private Sub FindTORNETRAButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FindTORNETRAButton.Click
        ' Passes the list of identity strings that FindInstrument searches with for the NGx
        ' session.
        FindInstrument(NGx, {"TORNETRA", "NGL", "NGP", "NGU", "NGE", "NGA", "NGC"})
    End Sub

#Region " Fast Logging Controls "

    Private Sub LoggingCh1CheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LoggingCh1CheckBox.CheckedChanged
        ' Triggered fast logging is offered only while channels 1 and 2 are not both checked. When
        ' the option is hidden it is also unchecked, so a hidden trigger never stays active.
        TriggeredFLogCheckBox.Visible = Not (LoggingCh1CheckBox.Checked And LoggingCh2CheckBox.Checked)
        If Not (TriggeredFLogCheckBox.Visible) Then
            TriggeredFLogCheckBox.Checked = False
        End If
        ' Channel changes invalidate the applied settings only in fast mode. In standard mode
        ' these checkboxes just pick the channels passed to StartLogging.
        If FastSpeedRadioButton.Checked Then
            LoggingStartButton.Enabled = False
            FLogSetButton.BackColor = Color.Yellow
        End If
    End Sub

    Private Sub LoggingCh2CheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LoggingCh2CheckBox.CheckedChanged
        TriggeredFLogCheckBox.Visible = Not (LoggingCh1CheckBox.Checked And LoggingCh2CheckBox.Checked)
        If Not (TriggeredFLogCheckBox.Visible) Then
            TriggeredFLogCheckBox.Checked = False
        End If
        If FastSpeedRadioButton.Checked Then
            LoggingStartButton.Enabled = False
            FLogSetButton.BackColor = Color.Yellow
        End If
    End Sub

    Private Sub LogTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles LogTimer.Tick
        ' One timer serves two modes: in data-collection mode it collects data, otherwise it
        ' checks the running standard log.
        If DataCollectionRadioButton.Checked Then
            CollectData()
        Else
            CheckLogging()
        End If
    End Sub

    Private Sub FLogSetButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FLogSetButton.Click
        EnableControls(False)
        ' Fast logging is set up for channels 1 and 2 only.
        SetFLogging(LoggingCh1CheckBox.Checked, LoggingCh2CheckBox.Checked)
        EnableControls(True)
        LoggingStartButton.Enabled = True
        FLogSetButton.BackColor = Color.Transparent
        ' Above a sample-rate index that depends on SRateVersion, the live chart and statistics
        ' are switched off and locked. The limit is index 9 for version 0 and index 2 for version
        ' 1. For example, with version 1 and index 3 they are disabled, while with index 2 they
        ' are enabled again. Any other SRateVersion always takes the enabling branch.
        If (SRateVersion = 0 And SampleRateComboBox.SelectedIndex > 9) Or (SRateVersion = 1 And SampleRateComboBox.SelectedIndex > 2) Then
            LiveChartCheckBox.Checked = False
            LiveChartCheckBox.Enabled = False
            LiveStatisticsCheckBox.Checked = False
            LiveStatisticsCheckBox.Enabled = False
        Else
            LiveChartCheckBox.Enabled = True
            LiveStatisticsCheckBox.Enabled = True
        End If
    End Sub

    Private Sub SampleRateComboBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SampleRateComboBox.Click
        ' The list of sample rates is checked only after an instrument identity has been read into
        ' IDString, that is, once IDString is not empty.
        If NGx.IDString <> "" Then
            CheckSampleRates()
        End If
    End Sub

    Private Sub SampleRateComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SampleRateComboBox.SelectedIndexChanged
        ' A new sample rate invalidates the applied fast-log settings until FLogSetButton is
        ' pressed again.
        LoggingStartButton.Enabled = False
        FLogSetButton.BackColor = Color.Yellow
    End Sub

    Private Sub TriggeredFLogCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TriggeredFLogCheckBox.CheckedChanged
        LoggingStartButton.Enabled = False
        FLogSetButton.BackColor = Color.Yellow
    End Sub

    ''' <summary>
    ''' Each handler for a current-range button marks the fast-log settings as pending. Several
    ''' buttons share one handler because they do the same thing.
    ''' </summary>
    Private Sub Current10ARangeRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Current10ARangeRadioButton.CheckedChanged, Current3ARangeRadioButton.CheckedChanged, Current2ARangeRadioButton.CheckedChanged
        LoggingStartButton.Enabled = False
        FLogSetButton.BackColor = Color.Yellow
    End Sub

    Private Sub Current1ARangeRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Current1ARangeRadioButton.CheckedChanged
        LoggingStartButton.Enabled = False
        FLogSetButton.BackColor = Color.Yellow
    End Sub

    Private Sub Current100mARangeRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Current100mARangeRadioButton.CheckedChanged
        LoggingStartButton.Enabled = False
        FLogSetButton.BackColor = Color.Yellow
    End Sub

    Private Sub Current10mARangeRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Current10mARangeRadioButton.CheckedChanged, Current1mARangeRadioButton.CheckedChanged, Current10uARangeRadioButton.CheckedChanged
        LoggingStartButton.Enabled = False
        FLogSetButton.BackColor = Color.Yellow
    End Sub

    Private Sub CurrentAutoRangeRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CurrentAutoRangeRadioButton.CheckedChanged
        LoggingStartButton.Enabled = False
        FLogSetButton.BackColor = Color.Yellow
    End Sub

    Private Sub AutoRangeSettingsButton_Click(sender As Object, e As EventArgs) Handles AutoRangeSettingsButton.Click
        EditAutorangeSettings()
    End Sub

#End Region

#Region " Track LoggingTimer Updates "

    Private Sub LoggingCountNumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LoggingCountNumericUpDown.ValueChanged
        LoggingStartButton.Enabled = False
        LoggingSetButton.BackColor = Color.Yellow
    End Sub

    Private Sub LoggingDurationNumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LoggingDurationNumericUpDown.ValueChanged
        LoggingStartButton.Enabled = False
        LoggingSetButton.BackColor = Color.Yellow
    End Sub

    Private Sub LoggingDatePicker_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LoggingDatePicker.ValueChanged
        LoggingStartButton.Enabled = False
        LoggingSetButton.BackColor = Color.Yellow
    End Sub

    Private Sub LoggingTimePicker_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LoggingTimePicker.ValueChanged
        LoggingStartButton.Enabled = False
        LoggingSetButton.BackColor = Color.Yellow
    End Sub

    Private Sub LoggingIntervalNumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LoggingIntervalNumericUpDown.ValueChanged
        ' prevent recursive calls back into this method.
        If LINUD_Updating Then Return

        LoggingStartButton.Enabled = False
        LoggingSetButton.BackColor = Color.Yellow

        ' With three decimal places the value is replaced by RoundDown(value, 0.008) before it is
        ' used. The settings have already been marked as pending by that point, so the adjusted
        ' value still needs Set.
        If LoggingIntervalNumericUpDown.DecimalPlaces = 3 Then
            LINUD_Updating = True
            LoggingIntervalNumericUpDown.Value = RoundDown(LoggingIntervalNumericUpDown.Value, 0.008)
            LINUD_Updating = False
        End If

    End Sub

#End Region

#Region " Triggered Logging "

    Private Sub TriggeredLoggingCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TriggeredLoggingCheckBox.CheckedChanged
        LoggingStartButton.Enabled = False
        LoggingSetButton.BackColor = Color.Yellow
    End Sub

#End Region

#Region " Configuration Initialization "

    Private Sub IPButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles IPButton.Click

        ' connect to TORNETRA via TCPIP
        ' Creates a new instance of the form
        Dim IPConnDialog As New IPConn

        ' Now we sets up an alias for the form to ease using it
        With IPConnDialog
            ' Location is used only when StartPosition is Manual, so the position must be set to
            ' Manual before the centred Location is assigned.
            .StartPosition = FormStartPosition.Manual
            ' have the new form centered on the prior form
            .Location = CenterWindow(Me, IPConnDialog)
            ' Now we display the new form
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' On OK the resource string from the dialog is placed in the resource box, and the
                ' instrument is then identified and the status label refreshed.
                TORNETRAResourceComboBox.Text = .ResourceString
                NGMIDQuery()
                UpdateNGMVISAStatusLabel()
            End If
        End With
    End Sub

#End Region

#Region " Watchdogtimers "

    Private Sub WatchdogTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles WatchdogTimer.Tick
        ' When the watchdog fires, logging is stopped before the error is reported, so no further
        ' readings are attempted.
        StopLogging()
        ErrorMessage("No Response from Instrument", "")
    End Sub

#End Region

#Region " Menu Items "

    ' Change event procedures for selected datafolder.
    Private Sub DataFolderComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DataFolderComboBox.SelectedIndexChanged
        ' The folder is taken only if it exists, and it is stored with a trailing backslash, as in
        ' the other DataFolder assignments.
        If Directory.Exists(DataFolderComboBox.SelectedItem) Then
            DataFolder = DataFolderComboBox.SelectedItem.ToString & "\"
        End If
    End Sub

    Private Sub PosPeakRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PosPeakRadioButton.CheckedChanged
        ' This handler and NegPeakRadioButton_CheckedChanged contain the same logic. Any change
        ' into or out of either peak button recomputes _DataCompression from the full set of
        ' buttons.
        If AverageRadioButton.Checked Then
            _DataCompression = CompressionMode.Average
        ElseIf NegPeakRadioButton.Checked Then
            _DataCompression = CompressionMode.NegPeak
        Else
            _DataCompression = CompressionMode.PosPeak
        End If
    End Sub

    Private Sub NegPeakRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NegPeakRadioButton.CheckedChanged
        If AverageRadioButton.Checked Then
            _DataCompression = CompressionMode.Average
        ElseIf NegPeakRadioButton.Checked Then
            _DataCompression = CompressionMode.NegPeak
        Else
            _DataCompression = CompressionMode.PosPeak
        End If
    End Sub

    Private Sub TORNETRAResourceComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TORNETRAResourceComboBox.SelectedIndexChanged
        Try
            ' During StartUp the connection is only tested when ReconnectCheckBox is checked. Any
            ' existing session is closed first. The test opens the new resource and closes it at
            ' once, so the connection is left closed whether or not the test succeeds.
            If Not (StartUp) Or ReconnectCheckBox.Checked Then
                If NGx.IsOpen Then
                    VISAClose(NGx)
                End If
                If OpenVISA(NGx, TORNETRAResourceComboBox.Text, 1000) Then
                    VISAClose(NGx)
                Else
                    MessageBox.Show("Could not open connection to the NGx." & vbNewLine & "Check connection and resource string!", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        Catch exc As Exception
            ' Exceptions here are only logged; no message box is shown.
            ProgramLogging(exc.ToString)
        End Try
    End Sub

#End Region

#Region " Miscellaneous "

    ''' <summary>
    ''' The data-collection mode buttons mirror the standard-mode logic but do not mark any Set
    ''' button, because data collection needs no Set step.
    ''' </summary>
    Private Sub DCUnlimitedModeRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DCUnlimitedModeRadioButton.CheckedChanged
        DCCountNumericUpDown.Enabled = False
        DCDurationNumericUpDown.Enabled = False
        DCDatePicker.Enabled = False
        DCTimePicker.Enabled = False
    End Sub

    Private Sub DCCountModeRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DCCountModeRadioButton.CheckedChanged
        DCCountNumericUpDown.Enabled = DCCountModeRadioButton.Checked
    End Sub

    Private Sub DCDurationModeRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DCDurationModeRadioButton.CheckedChanged
        DCDurationNumericUpDown.Enabled = DCDurationModeRadioButton.Checked Or DCSpanModeRadioButton.Checked
    End Sub

    Private Sub DCSpanModeRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DCSpanModeRadioButton.CheckedChanged
        DCDatePicker.Enabled = DCSpanModeRadioButton.Checked
        DCTimePicker.Enabled = DCSpanModeRadioButton.Checked
        DCDurationNumericUpDown.Enabled = DCDurationModeRadioButton.Checked Or DCSpanModeRadioButton.Checked
    End Sub

    Private Sub CommonFileRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles CommonFileRadioButton.CheckedChanged
        ' Exactly one of the common-file and separate-file layouts is visible at a time.
        LoggingControlGroupBox.Visible = (CommonFileRadioButton.Checked)
        ChannelControlGroupBox.Visible = (SeparateFileRadioButton.Checked)
    End Sub

    Private Sub LiveChartCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LiveChartCheckBox.CheckedChanged
        ' The two live-chart checkboxes mirror each other. CheckBox raises CheckedChanged only
        ' when the value actually changes, so the second assignment ends the back-and-forth.
        LiveChartCheckBox2.Checked = LiveChartCheckBox.Checked
    End Sub

    Private Sub LiveChartCheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LiveChartCheckBox2.CheckedChanged
        LiveChartCheckBox.Checked = LiveChartCheckBox2.Checked
    End Sub

    Private Sub ChartLengthNumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChartLengthNumericUpDown.ValueChanged
        ' The two chart-length inputs are kept equal in the same way. NumericUpDown raises
        ' ValueChanged only on a real change, which stops the loop.
        ChartLengthNumericUpDown2.Value = ChartLengthNumericUpDown.Value
    End Sub

    Private Sub ChartLengthNumericUpDown2_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChartLengthNumericUpDown2.ValueChanged
        ChartLengthNumericUpDown.Value = ChartLengthNumericUpDown2.Value
    End Sub

    Private Sub DCCh1Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCCh1Button.Click
        ' Each channel button toggles logging for its channel index (0 to 3). EnableControls(True)
        ' is called after stopping, and EnableControls(False) before starting.
        If LogRunning(0) Then
            StopLogging(0)
            EnableControls(True)
        Else
            EnableControls(False)
            StartLogging(0)
        End If
    End Sub

    Private Sub DCCh2Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCCh2Button.Click
        If LogRunning(1) Then
            StopLogging(1)
            EnableControls(True)
        Else
            EnableControls(False)
            StartLogging(1)
        End If
    End Sub

    Private Sub DCCh3Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCCh3Button.Click
        If LogRunning(2) Then
            StopLogging(2)
            EnableControls(True)
        Else
            EnableControls(False)
            StartLogging(2)
        End If
    End Sub

    Private Sub DCCh4Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCCh4Button.Click
        If LogRunning(3) Then
            StopLogging(3)
            EnableControls(True)
        Else
            EnableControls(False)
            StartLogging(3)
        End If
    End Sub

    Private Sub Ch1Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ch1Timer.Tick
        ' Each channel timer collects data for its own index. Ch1Timer to Ch4Timer match indices 0
        ' to 3, the same indices the channel buttons use.
        CollectData(0)
    End Sub

    Private Sub Ch2Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ch2Timer.Tick
        CollectData(1)
    End Sub

    Private Sub Ch3Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ch3Timer.Tick
        CollectData(2)
    End Sub

    Private Sub Ch4Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ch4Timer.Tick
        CollectData(3)
    End Sub

    Private Sub DisconnectButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DisconnectButton.Click

        ' The session is closed only if it is open, so pressing the button twice is harmless.
        If NGx.IsOpen Then
            VISAClose(NGx)
        End If

    End Sub

    Private Sub FLogFileBrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FLogFileBrowseButton.Click
        With SaveFileDialog1
            .InitialDirectory = DataFolder
            .Filter = "binary files (*.raw)|*.raw"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' A path inside DataFolder is shown with that prefix replaced by "...\". For
                ' example, with DataFolder C:\Data\, the path C:\Data\sub\a.raw is shown as
                ' ...\sub\a.raw. Paths elsewhere are shown in full.
                If .FileName.Contains(DataFolder) Then
                    FLogFileTextBox.Text = .FileName.Replace(DataFolder, "...\")
                Else
                    FLogFileTextBox.Text = .FileName
                End If
            End If
        End With
    End Sub

    Private Sub FLogFileClearButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FLogFileClearButton.Click
        FLogFileTextBox.Clear()
    End Sub

    Private Sub VNCButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Only resources starting with TCP lead to a browser page. Splitting on single colons
            ' makes the host element 2. For example, TCPIP0::host::INSTR splits into TCPIP0, an
            ' empty string, host, an empty string and INSTR.
            If NGx.Resource.StartsWith("TCP") Then
                System.Diagnostics.Process.Start("http://" & NGx.Resource.Split(CChar(":"))(2) & "/common/novnc/vnc_lite.html?port=5900")
            End If
        Catch exc As Exception
            ProgramLogging(exc.ToString)
        End Try
    End Sub

    Private Sub LXIButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If NGx.Resource.StartsWith("TCP") Then
                ' Opens the instrument's web page at the host taken from the resource string.
                ' Failures are only logged.
                System.Diagnostics.Process.Start("http://" & NGx.Resource.Split(CChar(":"))(2))
            End If
        Catch exc As Exception
            ProgramLogging(exc.ToString)
        End Try
    End Sub

    Private Sub BrowseScriptButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BrowseScriptButton.Click
        Try
            With OpenFileDialog1
                .InitialDirectory = DataFolder
                .Filter = "SCPI scripts (*.scpi)|*.scpi|Text file (*.txt)|*.txt"
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    If .FileName.Contains(DataFolder) Then
                        ScriptFileTextBox.Text = .FileName.Replace(DataFolder, "...\")
                    Else
                        ScriptFileTextBox.Text = .FileName
                    End If
                    ' The run button becomes available only after a script file has been chosen.
                    RunScriptButton.Enabled = True
                End If
            End With
        Catch exc As Exception
            ProgramLogging(exc.ToString)
        End Try

    End Sub

    Private Sub RunScriptButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RunScriptButton.Click
        RunScript()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        NGMIDQuery()
    End Sub

    Private Sub FTPButton_Click(sender As Object, e As EventArgs) Handles FTPButton.Click
        OpenFTP()
    End Sub

    Private Sub LXIButton_Click_1(sender As Object, e As EventArgs) Handles LXIButton.Click
        Try
            If NGx.Resource.StartsWith("TCP") Then
                ' Same host extraction as the handlers above: the third element after splitting
                ' the resource on colons.
                System.Diagnostics.Process.Start("http://" & NGx.Resource.Split(":"c)(2))
            End If
        Catch exc As Exception
            ProgramLogging(exc.ToString)
        End Try
    End Sub

    Private Sub VNCButton_Click_1(sender As Object, e As EventArgs) Handles VNCButton.Click
        Try
            If NGx.Resource.StartsWith("TCP") Then
                ' Opens the browser viewer page on the host taken from the resource string. Any
                ' failure, such as a resource without a host element, is written to the program
                ' log.
                System.Diagnostics.Process.Start("http://" & NGx.Resource.Split(":"c)(2) & "/common/novnc/vnc_lite.html?port=5900")
            End If
        Catch exc As Exception
            ProgramLogging(exc.ToString)
        End Try
    End Sub

#End Region

End Class
