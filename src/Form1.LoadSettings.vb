' Restores the main form's state from a line-based settings file and reads the companion modes
' table and prohibited-command list from the working folder. It also handles form startup and
' shutdown around that state. Form1_Load builds the working and data folders, creates the
' instrument connection and applies autorange defaults before calling LoadSettings, so loaded
' values override those defaults. LoadSettings reads fields strictly in file order, and newer
' sections are guarded by EOF checks so that shorter files still load. The modes table is read
' only after a valid settings header, and the closing handler writes settings back before
' releasing the instrument connection.
Imports System.IO
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Threading
Imports System.Globalization
Imports System.Environment

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the settings file one line per value with Val, so a non-numeric line yields 0 and
    ''' never stops parsing by itself. Each field is consumed at a fixed position, so adding,
    ''' removing or reordering a read here shifts every later field. The order must match the writer
    ''' exactly. Any exception, such as reading past the end of a truncated file or an Integer
    ''' conversion overflow, jumps to the Catch. Controls already set keep their new values, and the
    ''' rest keep their defaults.
    ''' </summary>
    Private Sub LoadSettings()
        Dim SettingsFileName As String = WorkingFolder & "settings.sup", i As Integer
        Dim tString As String, Count As Integer, tDateTime As Date, tDouble As Double, tInteger As Integer, x As Exception
        Dim tDouble2 As Double, tDouble3 As Double, tDouble4 As Double, tInt1 As Integer, tInt2 As Integer, tInt3 As Integer, tDouble5 As Double
        ' Interpolation maps a stored index 0..3 to a type string. IntPoint, int and the other
        ' spare temporaries are declared here but take no part in parsing.
        Dim int() As Integer, IntPoint As Integer(), Interpolation() As String = New String() {"PAR", "NON", "LVAL", "LINEAR"}
        Try
            If IO.File.Exists(SettingsFileName) Then
                ' File number 1 is used for every read below, and the Catch closes all open file
                ' numbers.
                FileOpen(1, SettingsFileName, OpenMode.Input)
                tString = LineInput(1)
                ' Only a file whose first line starts with the expected tag is parsed. Any other
                ' header shows a warning, leaves all controls untouched and skips the modes table.
                If tString.StartsWith("RS_1GP122_SETUP") Then
                    'Read main tab
                    tString = LineInput(1)
                    Count = Val(tString)
                    ' A stored tab index at or beyond TabCount is ignored, so the current tab
                    ' stays selected.
                    If (Count < Me.TabControl1.TabCount) Then
                        Me.TabControl1.SelectedIndex = Count
                    End If
                    'Read TORNETRA resource strings
                    tString = LineInput(1)
                    Count = Val(tString)
                    ' A count of 0 reads no lines; each following line is appended without a
                    ' duplicate check.
                    For i = 0 To Count - 1
                        tString = LineInput(1)
                        TORNETRA_Resources.Add(tString)
                    Next
                    UpdateTORNETRAResourceItems()
                    'Select TORNETRA resource string
                    tString = LineInput(1)
                    TORNETRAResourceComboBox.Text = tString
                    'Read channel log checkboxes
                    tString = LineInput(1)
                    LoggingCh1CheckBox.Checked = (Val(tString) = 1)
                    tString = LineInput(1)
                    LoggingCh2CheckBox.Checked = (Val(tString) = 1)
                    'Read logging mode
                    tString = LineInput(1)
                    ' Mode 1 and mode 0 show the logging controls. Any other value selects data
                    ' collection, and the visibility of the two group boxes is then decided later
                    ' by the common/separate file setting.
                    If Val(tString) = 1 Then
                        FastSpeedRadioButton.Checked = True
                        LoggingControlGroupBox.Visible = True
                        ChannelControlGroupBox.Visible = False
                    ElseIf Val(tString) = 0 Then
                        StandardSpeedRadioButton.Checked = True
                        LoggingControlGroupBox.Visible = True
                        ChannelControlGroupBox.Visible = False
                    Else
                        DataCollectionRadioButton.Checked = True
                    End If
                    'Read logging stop condition
                    tString = LineInput(1)
                    tDouble = Val(tString)
                    ' Codes 0..3 select the stop condition; any other value leaves the current
                    ' radio selection unchanged.
                    If tDouble = 0 Then
                        UnlimitedModeRadioButton.Checked = True
                    ElseIf tDouble = 1 Then
                        CountModeRadioButton.Checked = True
                    ElseIf tDouble = 2 Then
                        DurationModeRadioButton.Checked = True
                    ElseIf tDouble = 3 Then
                        SpanModeRadioButton.Checked = True
                    End If
                    'Read logging count
                    tString = LineInput(1)
                    tInteger = Val(tString)
                    ' Values outside the control's Minimum..Maximum are skipped rather than
                    ' clamped, because assigning them would throw.
                    If (tInteger >= LoggingCountNumericUpDown.Minimum) And (tInteger <= LoggingCountNumericUpDown.Maximum) Then
                        LoggingCountNumericUpDown.Value = tInteger
                    End If
                    'Read logging duration
                    tString = LineInput(1)
                    tDouble = Val(tString)
                    If (tDouble >= LoggingDurationNumericUpDown.Minimum) And (tDouble <= LoggingDurationNumericUpDown.Maximum) Then
                        LoggingDurationNumericUpDown.Value = tDouble
                    End If
                    'Read logging start date
                    tString = LineInput(1)
                    tDouble = Val(tString)
                    ' The date is stored as an OLE Automation date, a Double counting days since
                    ' 30 December 1899. A value that FromOADate rejects throws and ends loading
                    ' through the Catch.
                    tDateTime = Date.FromOADate(tDouble)
                    If (tDateTime >= LoggingDatePicker.MinDate) And (tDateTime <= LoggingDatePicker.MaxDate) Then
                        LoggingDatePicker.Value = tDateTime
                    End If
                    'Read logging start time
                    tString = LineInput(1)
                    tDouble = Val(tString)
                    tDateTime = Date.FromOADate(tDouble)
                    If (tDateTime >= LoggingTimePicker.MinDate) And (tDateTime <= LoggingTimePicker.MaxDate) Then
                        LoggingTimePicker.Value = tDateTime
                    End If
                    'Read logging measurement interval
                    tString = LineInput(1)
                    tDouble = Val(tString)
                    If (tDouble >= LoggingIntervalNumericUpDown.Minimum) And (tDouble <= LoggingIntervalNumericUpDown.Maximum) Then
                        LoggingIntervalNumericUpDown.Value = tDouble
                    End If
                    'Read triggered logging setting
                    tString = LineInput(1)
                    TriggeredLoggingCheckBox.Checked = (Val(tString) = 1)
                    'Read rflog settings
                    tString = LineInput(1)
                    ' The first rflog line is read and discarded only to keep the file position
                    ' aligned.
                    tString = LineInput(1)
                    ' tInteger holds the sample rate index until it is applied after the sample
                    ' rate table is chosen further down. No read in between may reuse tInteger.
                    tInteger = Val(tString)         'samplerate index
                    tString = LineInput(1)
                    tDouble = Val(tString)          'rflog logging duration
                    If (tDouble >= FLogDurationNumericUpDown.Minimum) And (tDouble <= FLogDurationNumericUpDown.Maximum) Then
                        FLogDurationNumericUpDown.Value = tDouble
                    End If
                    tString = LineInput(1)
                    TriggeredFLogCheckBox.Checked = (Val(tString) = 1)
                    'Read current range
                    tString = LineInput(1)
                    tDouble2 = Val(tString)
                    ' Code 6 has no branch, so 6, like any other unlisted value, leaves the
                    ' current range selection as it is.
                    If tDouble2 = 0 Then
                        Current10ARangeRadioButton.Checked = True
                    ElseIf (tDouble2 = 1) Then
                        Current1ARangeRadioButton.Checked = True
                    ElseIf (tDouble2 = 2) Then
                        Current100mARangeRadioButton.Checked = True
                    ElseIf (tDouble2 = 3) Then
                        Current10mARangeRadioButton.Checked = True
                    ElseIf (tDouble2 = 4) Then
                        CurrentAutoRangeRadioButton.Checked = True
                    ElseIf (tDouble2 = 5) Then
                        Current1mARangeRadioButton.Checked = True
                    ElseIf (tDouble2 = 7) Then
                        Current10uARangeRadioButton.Checked = True
                    End If
                    'Read voltage data checkbox
                    tString = LineInput(1)
                    VoltageDataCheckBox.Checked = (Val(tString) = 1)
                    'Read current data checkbox
                    tString = LineInput(1)
                    CurrentDataCheckBox.Checked = (Val(tString) = 1)
                    'Read power data checkbox
                    tString = LineInput(1)
                    PowerDataCheckBox.Checked = (Val(tString) = 1)
                    'Read ch1 data checkbox
                    tString = LineInput(1)
                    Ch1DataCheckBox.Checked = (Val(tString) = 1)
                    'Read ch2 data checkbox
                    tString = LineInput(1)
                    Ch2DataCheckBox.Checked = (Val(tString) = 1)
                    'Read auto rescan checkbox
                    tString = LineInput(1)
                    AutoRescanCheckBox.Checked = (Val(tString) = 1)
                    'read file limit selection
                    tString = LineInput(1)
                    tDouble3 = Val(tString)
                    If (tDouble3 = 0) Then
                        AllFilesRadioButton.Checked = True
                    ElseIf (tDouble3 = 1) Then
                        SingleFileRadioButton.Checked = True
                    End If
                    ' Each EOF guard marks a later addition to the format. An older file ends
                    ' before the guard, and those controls keep their defaults. The guards are
                    ' nested, so a section is read only when every earlier section is present.
                    If Not EOF(1) Then
                        tString = LineInput(1)
                        LoggingCh3CheckBox.Checked = (Val(tString) = 1)
                        tString = LineInput(1)
                        LoggingCh4CheckBox.Checked = (Val(tString) = 1)
                        tString = LineInput(1)
                        Ch3DataCheckBox.Checked = (Val(tString) = 1)
                        tString = LineInput(1)
                        Ch4DataCheckBox.Checked = (Val(tString) = 1)
                    End If
                    If Not EOF(1) Then
                        'Read data locations
                        tString = LineInput(1)
                        Count = Val(tString)
                        For i = 0 To Count - 1
                            tString = LineInput(1)
                            ' Data locations are de-duplicated against what is already in the
                            ' list, whereas SCPI commands below are appended as-is.
                            If Not DataLocations.Contains(tString) Then
                                DataLocations.Add(tString)
                            End If
                        Next
                        UpdateDataLocationItems()
                        'Read Data Folder
                        tString = LineInput(1)
                        DataFolderComboBox.Text = tString
                        DataFolder = tString
                        'Read SCPI Commands
                        tString = LineInput(1)
                        Count = Val(tString)
                        For i = 0 To Count - 1
                            tString = LineInput(1)
                            SCPICommands.Add(tString)
                        Next
                        UpdateSCPICommands()
                        'Update sample rate
                        tString = LineInput(1)
                        SRateVersion = Val(tString)
                        ' Version 0 selects the old sample rate tables; any other value selects
                        ' the new ones. The combo box is rebuilt from the chosen strings before
                        ' the saved index is applied.
                        If SRateVersion = 0 Then
                            SRate = OldSRate
                            SRateString = OldSRateString
                        Else
                            SRate = NewSRate
                            SRateString = NewSRateString
                        End If
                        SampleRateComboBox.Items.Clear()
                        For i = 0 To SRateString.Length - 1
                            ' Each label drops its first character and then up to two leading
                            ' zeros. For example, an entry "x005" becomes "005", then "05", then
                            ' "5".
                            tString = SRateString(i).Substring(1)
                            If tString.StartsWith("0") Then tString = tString.Substring(1)
                            If tString.StartsWith("0") Then tString = tString.Substring(1)
                            SampleRateComboBox.Items.Add(tString)
                        Next
                        ' The index read earlier is applied only if it fits the rebuilt list. With
                        ' fewer items, the combo box keeps no selection from the file.
                        If tInteger < SampleRateComboBox.Items.Count Then
                            SampleRateComboBox.SelectedIndex = tInteger
                        End If
                        'Read chart sample length
                        tString = LineInput(1)
                        tDouble = Val(tString)
                        If (tDouble >= ChartLengthNumericUpDown.Minimum) And (tDouble <= ChartLengthNumericUpDown.Maximum) Then
                            ChartLengthNumericUpDown.Value = tDouble
                        End If
                        If Not EOF(1) Then
                            'Read dc logging settings
                            tString = LineInput(1)
                            DCCh1CheckBox.Checked = (Val(tString) = 1)
                            tString = LineInput(1)
                            DCCh2CheckBox.Checked = (Val(tString) = 1)
                            tString = LineInput(1)
                            DCCh3CheckBox.Checked = (Val(tString) = 1)
                            tString = LineInput(1)
                            DCCh4CheckBox.Checked = (Val(tString) = 1)
                            tString = LineInput(1)
                            tInt1 = Val(tString)
                            ' 0 selects a common file, and in data collection mode it shows the
                            ' shared logging controls and hides live statistics. Any nonzero value
                            ' selects separate files and, in data collection mode, shows the
                            ' per-channel controls instead.
                            If tInt1 = 0 Then
                                CommonFileRadioButton.Checked = True
                                If DataCollectionRadioButton.Checked Then
                                    LoggingControlGroupBox.Visible = True
                                    ChannelControlGroupBox.Visible = False
                                    LiveStatisticsCheckBox.Visible = False
                                End If
                            Else
                                SeparateFileRadioButton.Checked = True
                                If DataCollectionRadioButton.Checked Then
                                    LoggingControlGroupBox.Visible = False
                                    ChannelControlGroupBox.Visible = True
                                End If
                            End If
                            tString = LineInput(1)
                            tInt1 = Val(tString)
                            ' Codes 0..3 pick the DC stop condition; other values change nothing.
                            Select Case tInt1
                                Case 0
                                    DCUnlimitedModeRadioButton.Checked = True
                                Case 1
                                    DCCountModeRadioButton.Checked = True
                                Case 2
                                    DCDurationModeRadioButton.Checked = True
                                Case 3
                                    DCSpanModeRadioButton.Checked = True
                            End Select
                            'Read logging count
                            tString = LineInput(1)
                            tInteger = Val(tString)
                            If (tInteger >= DCCountNumericUpDown.Minimum) And (tInteger <= DCCountNumericUpDown.Maximum) Then
                                DCCountNumericUpDown.Value = tInteger
                            End If
                            'Read logging duration
                            tString = LineInput(1)
                            tDouble = Val(tString)
                            If (tDouble >= DCDurationNumericUpDown.Minimum) And (tDouble <= DCDurationNumericUpDown.Maximum) Then
                                DCDurationNumericUpDown.Value = tDouble
                            End If
                            'Read logging start date
                            tString = LineInput(1)
                            tDouble = Val(tString)
                            tDateTime = Date.FromOADate(tDouble)
                            If (tDateTime >= DCDatePicker.MinDate) And (tDateTime <= DCDatePicker.MaxDate) Then
                                DCDatePicker.Value = tDateTime
                            End If
                            'Read logging start time
                            tString = LineInput(1)
                            tDouble = Val(tString)
                            tDateTime = Date.FromOADate(tDouble)
                            If (tDateTime >= DCTimePicker.MinDate) And (tDateTime <= DCTimePicker.MaxDate) Then
                                DCTimePicker.Value = tDateTime
                            End If
                            'Read logging measurement interval
                            tString = LineInput(1)
                            tDouble = Val(tString)
                            If (tDouble >= DCIntervalNumericUpDown.Minimum) And (tDouble <= DCIntervalNumericUpDown.Maximum) Then
                                DCIntervalNumericUpDown.Value = tDouble
                            End If
                            'Read reconnect setting
                            tString = LineInput(1)
                            ReconnectCheckBox.Checked = (Val(tString) = 1)
                            If Not EOF(1) Then
                                'Read Histogram settings
                                tString = LineInput(1)
                                ' The histogram flags are stored in fields rather than controls,
                                ' so they take effect wherever those fields are read.
                                _ShowCurrentHistogram = (Val(tString) = 1)
                                tString = LineInput(1)
                                _ShowVoltageHistogram = (Val(tString) = 1)
                                tString = LineInput(1)
                                _ShowPowerHistogram = (Val(tString) = 1)
                                tString = LineInput(1)
                                _ShowPDF = (Val(tString) = 1)
                                tString = LineInput(1)
                                _ShowCDF = (Val(tString) = 1)
                                tString = LineInput(1)
                                _ShowCCDF = (Val(tString) = 1)
                            End If
                            ' Outside data collection mode the logging controls are forced visible
                            ' whatever the file mode set above.
                            If Not DataCollectionRadioButton.Checked Then
                                LoggingControlGroupBox.Visible = True
                                ChannelControlGroupBox.Visible = False
                            End If
                            If Not EOF(1) Then
                                'Read Version 17 settings
                                tString = LineInput(1)
                                ' 1 selects stepwise upshifting; every other value, including 0 or
                                ' a non-numeric line, selects Top.
                                If Val(tString) = 1 Then
                                    AutorangeSettings.UpshiftApproach = NGUUpshiftApproach.Stepwise
                                Else
                                    AutorangeSettings.UpshiftApproach = NGUUpshiftApproach.Top
                                End If
                                tString = LineInput(1)
                                tDouble2 = Val(tString)
                                ' An upshift threshold outside 0.000002..0.13 or a downshift threshold
                                ' outside 0.000002..0.03 is ignored. The values set by
                                ' DefaultAutorangeSettings before loading then stay in force.
                                If tDouble2 >= 0.000002 And tDouble2 <= 0.13 Then
                                    AutorangeSettings.UpshiftThreshold = tDouble2
                                End If
                                tString = LineInput(1)
                                tDouble3 = Val(tString)
                                If tDouble3 >= 0.000002 And tDouble3 <= 0.03 Then
                                    AutorangeSettings.DownshiftThreshold = tDouble3
                                End If
                                tString = LineInput(1)
                                tDouble4 = Val(tString)
                                ' Codes 0, 1 and 2 map to 10 µA, 1 mA and 10 mA; any other value,
                                ' including a negative one, falls back to 100 mA.
                                If tDouble4 = 0 Then
                                    AutorangeSettings.SmallestRange = NGUSmallestRange.uA10
                                ElseIf (tDouble4 = 1) Then
                                    AutorangeSettings.SmallestRange = NGUSmallestRange.mA1
                                ElseIf (tDouble4 = 2) Then
                                    AutorangeSettings.SmallestRange = NGUSmallestRange.mA10
                                Else
                                    AutorangeSettings.SmallestRange = NGUSmallestRange.mA100
                                End If
                                If Not EOF(1) Then
                                    'Read version 22 settings
                                    tString = LineInput(1)
                                    ' Val would turn the text "NaN" into 0, so it is mapped to
                                    ' Double.NaN explicitly. Because comparisons with NaN are
                                    ' false, such a value then fails the 0..1 check and leaves
                                    ' DeadTime unchanged.
                                    tDouble5 = If(tString.Contains("NaN"), Double.NaN, Val(tString))
                                    If tDouble5 >= 0 And tDouble5 <= 1 Then
                                        AutorangeSettings.DeadTime = tDouble5
                                    End If
                                    tString = LineInput(1)
                                    tInt2 = Val(tString)
                                    ' Indices 0..3 pick from Interpolation. Any other value stores
                                    ' an empty string, so the previous type is not kept.
                                    If (tInt2 > -1) And (tInt2 < 4) Then
                                        AutorangeSettings.InterpolationType = Interpolation(tInt2)
                                    Else
                                        AutorangeSettings.InterpolationType = ""
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' The modes table is loaded only after a valid header, whether or not the
                    ' optional sections were present.
                    ReadModesTable(WorkingFolder & "modes.xml")
                Else
                    MessageBox.Show("Invalid settings file '" & SettingsFileName & "'.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                FileClose(1)
            Else
                MessageBox.Show("Settings file '" & SettingsFileName & "' not found.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch x
            ' FileClose with no arguments closes every open file number, not just file 1.
            FileClose()
            ProgramLogging(x.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Fills Prohibited from a text file whose first line must start, case-insensitively, with the
    ''' expected tag. It runs only when Form1_Load has found the file.
    ''' </summary>
    Private Sub ReadProhibitedCommands()
        Dim tString As String, x As Exception
        Try
            If IO.File.Exists(WorkingFolder & "prohibit.txt") Then
                FileOpen(33, WorkingFolder & "prohibit.txt", OpenMode.Input)
                ' An empty file is closed without adding anything.
                If Not EOF(33) Then
                    tString = LineInput(33)
                    If tString.ToLower.StartsWith("tornetra_prohibit") Then
                        Do While Not EOF(33)
                            tString = LineInput(33)
                            ' Blank lines are skipped; other lines are added in file order with no
                            ' duplicate check.
                            If tString <> "" Then
                                Prohibited.Add(tString)
                            End If
                        Loop
                    End If
                End If
                FileClose(33)
            End If
        Catch x
            FileClose(33)
            ProgramLogging(x.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the modes table with its schema, so that ReadModesTable can rebuild column types when
    ''' it reads the file back. An existing file is deleted first, and any I/O error is logged
    ''' instead of raised.
    ''' </summary>
    Private Sub SaveModesTable(ByVal FileName As String)
        Dim x As Exception, row As DataRow = _ModesTable.NewRow
        Try
            If File.Exists(FileName) Then File.Delete(FileName)
            _ModesTable.WriteXml(FileName, XmlWriteMode.WriteSchema)
        Catch x
            ProgramLogging(x.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the existing rows before ReadXml so that loading replaces the table rather than
    ''' appending to it. A missing file shows a message and leaves the current rows in place.
    ''' </summary>
    Private Sub ReadModesTable(ByVal FileName As String)
        Dim x As Exception
        Try
            If File.Exists(FileName) Then
                _ModesTable.Clear()
                _ModesTable.ReadXml(FileName)
            Else
                MessageBox.Show("File not found: " & FileName)
            End If
        Catch x
            ProgramLogging(x.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the files in SourceDir that match the Extension search pattern, for example "*.xml",
    ''' into DestDir. Subdirectories are not searched. Exceptions propagate to the caller.
    ''' </summary>
    Private Sub CopyDir(ByVal SourceDir As String, ByVal DestDir As String, ByVal Extension As String, ByVal Overwrite As Boolean)
        Dim FileName As String, DestFile As String, FileNames As String(), sName As String()
        FileNames = Directory.GetFiles(SourceDir, Extension)
        For Each FileName In FileNames
            ' The file name is the text after the last backslash in the full path returned by
            ' GetFiles.
            sName = FileName.Split(New Char() {"\"c})
            DestFile = DestDir & "\" & sName(sName.Length - 1)
            ' An existing destination is replaced only when Overwrite is True and is otherwise
            ' left untouched. Deleting first lets File.Copy, which does not overwrite, succeed.
            If IO.File.Exists(DestFile) Then
                If Overwrite Then
                    File.Delete(DestFile)
                    File.Copy(FileName, DestFile)
                End If
            Else
                File.Copy(FileName, DestFile)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Settings are saved before the instrument connection is closed. An exception is logged and
    ''' does not cancel the close, so the form still shuts down.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim x As Exception
        Try
            SaveSettings()
            If NGx.IsOpen Then VISAClose(NGx)
        Catch x
            ProgramLogging(x.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Startup order matters. Culture and folders come first, then the instrument connection and
    ''' autorange defaults, then LoadSettings, and finally UI fix-ups that depend on the loaded
    ''' values. StartUp stays True for the whole sequence and is reset after the Try, so an
    ''' exception still clears it.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Args As String() = Environment.GetCommandLineArgs, i As Integer
        Dim ResourceSet As Boolean = False, Reset As Boolean = False, ResourceString As String = "", x As Exception

        Try
            ' An empty culture name gives the invariant culture for number and date formatting on
            ' this thread.
            Thread.CurrentThread.CurrentCulture = New CultureInfo("") 'Use invariant culture
            StartUp = True

            ' A "-res" switch takes the next argument as the resource string. The loop stops one
            ' before the last argument so that Args(i + 1) always exists, and a switch given last
            ' is ignored.
            If Args.Length > 2 Then
                For i = 1 To Args.Length - 2
                    If Args(i).StartsWith("-res") Then
                        ResourceString = Args(i + 1)
                        ' Surrounding double quotes are removed from the resource string.
                        ResourceString = ResourceString.Trim(New Char() {""""c})
                        ResourceSet = True
                    End If
                Next

            End If

            ProgramFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFilesX86) & "\VelreFen\1GP122"
            WorkingFolder = System.Environment.GetFolderPath(SpecialFolder.ApplicationData) & "\VelreFen"
            If Not IO.Directory.Exists(WorkingFolder) Then IO.Directory.CreateDirectory(WorkingFolder)
            WorkingFolder &= "\1GP122"
            DataFolder = WorkingFolder
            ' A newly created working folder marks a first run. Reset is then set so that
            ' LoadSettings is skipped and the defaults are kept.
            If Not Directory.Exists(WorkingFolder) Then
                Directory.CreateDirectory(WorkingFolder)
                Reset = True
            End If
            WorkingFolderTextBox.Text = WorkingFolder
            DataFolderComboBox.Text = DataFolder

            WorkingFolder &= "\"
            ProgramFolder &= "\"
            LogFileName = WorkingFolder & "\1GP122.log"
            Dim logfi As New System.IO.FileInfo(LogFileName)
            ' A log file larger than 2,000,000 bytes is deleted at startup, so logging starts a
            ' new file.
            If logfi.Exists AndAlso logfi.Length > 2000000 Then
                File.Delete(LogFileName)
            End If

            ' Fast speed is the default mode; LoadSettings may replace it.
            FastSpeedRadioButton.Checked = True

            NGx = New InstrumentConnection("TORNETRA", ToolStripTORNETRAStatusLabel)
            ' Defaults are applied before loading, so an out-of-range autorange value in the file
            ' leaves these defaults in force.
            DefaultAutorangeSettings()

            If Not Reset Then LoadSettings()

            ' If the saved data folder no longer exists, the working folder is used instead. Its
            ' trailing backslash, added above, is removed here and re-added two lines below.
            If Not Directory.Exists(DataFolder) Then DataFolder = WorkingFolder.Substring(0, WorkingFolder.Length - 1)
            DataFolderComboBox.Text = DataFolder
            If Not DataFolder.EndsWith("\") Then DataFolder &= "\"

            _ScreenshotFolder = DataFolder
            FileSourceFolder = DataFolder

            If StandardSpeedRadioButton.Checked Then
                FLogSetButton.BackColor = Color.Transparent
                LogFileComboBox.Text = "Browse ..."
            Else
                LoggingSetButton.BackColor = Color.Transparent
            End If

            ' AllCommands is cleared whenever the prohibit file exists, even if its header does
            ' not match and no commands were added.
            If System.IO.File.Exists(WorkingFolder & "prohibit.txt") Then
                ReadProhibitedCommands()
                AllCommands = False
            End If

            If DataCollectionRadioButton.Checked Then
                LoggingStartButton.Enabled = True
            End If

            ' The per-channel arrays index DC channels 0..3 in the same order as channels 1..4.
            DCChCheckBox(0) = DCCh1CheckBox
            DCChCheckBox(1) = DCCh2CheckBox
            DCChCheckBox(2) = DCCh3CheckBox
            DCChCheckBox(3) = DCCh4CheckBox

            DCChannelButton(0) = DCCh1Button
            DCChannelButton(1) = DCCh2Button
            DCChannelButton(2) = DCCh3Button
            DCChannelButton(3) = DCCh4Button

            If ResourceSet Then TORNETRAResourceComboBox.Text = ResourceString
            ' A command-line resource or the reconnect option triggers a connection test. An
            ' already open connection is only closed, and a failed open shows a warning. In every
            ' case the connection is left closed after the test.
            If ResourceSet Or ReconnectCheckBox.Checked Then
                If NGx.IsOpen Then
                    VISAClose(NGx)
                ElseIf OpenVISA(NGx, TORNETRAResourceComboBox.Text, 1000) Then
                    VISAClose(NGx)
                Else
                    MessageBox.Show("Could not open connection to the " & NGx.Description & "." & vbCrLf & "Check connection and resource string!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        Catch x
            ProgramLogging(x.ToString)
        End Try

        StartUp = False

    End Sub

End Class
