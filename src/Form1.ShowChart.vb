' Builds chart windows from a measurement log in CSV form, taken either from a file the user picks
' or fetched from the instrument over VISA into a temporary file. A first pass (the file scan or
' the transfer itself) finds the field delimiter from the header line and counts lines. From that
' count it derives a compression factor, so large logs are reduced to roughly ten thousand plotted
' points. A second read of the file merges each block of that many lines into one point per
' channel. Each point holds the block's largest voltage, current and power, placed at the seconds
' elapsed since the first data line. The curves then go to MeasurementChart windows: one per
' selected channel for current and voltage, and separate power windows holding at most two
' channels each.
Imports System.IO
Imports System.Math
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Menu"

    ''' <summary>
    ''' Runs the whole import synchronously and returns nothing; results appear only as chart
    ''' windows and message boxes. LogFileComboBox decides the source: text starting with "browse"
    ''' in any case opens a file dialog, and any other text is taken as the name of a log on the
    ''' instrument.
    ''' </summary>
    Private Sub ShowLogFileDiagram()
        Dim i, j, k, NoOfLines As Integer
        Dim SourceFile, ErrorSource, PrevLinePart As String
        Dim TimeStamp, CurrentTimeStamp As Date
        ' One Curve per channel index 0 to 3 for each of current, voltage and power, each with
        ' parallel XArray (seconds) and YArray (block maxima) filled by the second pass.
        Dim ChDataCurve(), ChVoltageCurve(), ChPmaxData() As Diagram.Curve
        ' Running maxima of the current block per channel. They are reset to -1.0E+10 after each
        ' block so that any real reading replaces them. TimeOffset is the seconds since the first
        ' data line.
        Dim ChUBlockMax(), ChIBlockMax(), ChPBlockMax(), TimeOffset As Double
        Dim MoreChannelsChecked As Boolean

        Dim NextLineArray() As String
        Dim CurrentValue, VoltageValue, PowerValue As Double
        ' CompressionFactor is how many log lines merge into one plotted point. LinesPerDataPoint
        ' counts lines in the current block, and DataPointIndex is the next free slot in the curve
        ' arrays. ReceivedLength is the untrimmed size of the last VISA chunk.
        Dim PointsPerDiagram, CompressionFactor, LinesPerDataPoint, DataPointIndex, ReceivedLength As Integer
        ' Overall extremes of the block maxima per channel, used for axis limits. They start at 0,
        ' so each tracked range always contains zero: block maxima lying between 2 and 5 give min
        ' 0 and max 5.
        Dim ChMaxCurrent(), ChMinCurrent(), ChMaxVoltage(), ChMinVoltage(), ChMaxPower(), ChMinPower() As Double
        Dim T0 As Double
        ' Column index of each channel's voltage field in a data line, or -1 when the header maps
        ' no column to that channel. Current and power follow at +1 and +2.
        Dim ChDataNo() As Integer
        Dim SpecialCharacters() As Char
        Dim DelimiterChar, EndOfLineChar As Char
        Dim TransferBox As TransferringData
        Dim LogLine As String
        Dim TracesInWindow As Integer
        Dim MC, MC_P As MeasurementChart

        ' Instrument transfers are saved to this file inside WorkingFolder. A browsed file
        ' replaces FileData with its own path, and the second pass always reads whatever FileData
        ' holds.
        Const TempLogFile As String = "TempLog.csv"
        Dim FileData As String = WorkingFolder & "\" & TempLogFile
        Const VISATimeOut As Integer = 1000

        Dim HeaderArray() As String

        LogLine = ""
        CurrentValue = 0
        VoltageValue = 0
        PowerValue = 0
        LinesPerDataPoint = 0
        NoOfLines = 0
        PrevLinePart = ""

        ReDim ChDataCurve(3)
        ReDim ChMaxCurrent(3)
        ReDim ChMinCurrent(3)
        ReDim ChVoltageCurve(3)
        ReDim ChMaxVoltage(3)
        ReDim ChMinVoltage(3)
        ReDim ChPmaxData(3)
        ReDim ChMaxPower(3)
        ReDim ChMinPower(3)

        Dim ChDataCheckBox() As CheckBox = {Ch1DataCheckBox, Ch2DataCheckBox, Ch3DataCheckBox, Ch4DataCheckBox}
        DataPointIndex = 0

        ChIBlockMax = {-1.0E+10, -1.0E+10, -1.0E+10, -1.0E+10}
        ChUBlockMax = {-1.0E+10, -1.0E+10, -1.0E+10, -1.0E+10}
        ChPBlockMax = {-1.0E+10, -1.0E+10, -1.0E+10, -1.0E+10}

        T0 = 0
        ChDataNo = {-1, -1, -1, -1}
        TransferBox = New TransferringData
        ' "?" marks a separator not found yet. The line end is detected from the first received
        ' chunk and the field delimiter from the header line.
        EndOfLineChar = "?"c
        DelimiterChar = "?"c
        ErrorSource = "Error while preparing Log Diagram"

        MoreChannelsChecked = False
        ' Double quotes are stripped from both ends of every received chunk before it is saved and
        ' split.
        SpecialCharacters = {ControlChars.Quote}

        Try

            If LogFileComboBox.Text.ToLower.StartsWith("browse") Then
                ErrorSource = "Error while reading Log file"
                With OpenFileDialog1
                    .Filter = "Comma Separated File (*.csv)|*.csv"
                    .InitialDirectory = FileSourceFolder
                    If LatestLogFile = "" Then
                        .FileName = ""
                    Else
                        .FileName = LatestLogFile
                    End If
                    ' Cancelling the dialog leaves NoOfLines at 0, which ends in the "No Data!"
                    ' message further down.
                    If .ShowDialog = DialogResult.OK Then
                        LatestLogFile = .FileName
                        FileData = .FileName
                        SourceFile = .FileName
                        ' Keeps everything before the last slash or backslash as the starting
                        ' folder for the next dialog.
                        FileSourceFolder = .FileName.Substring(0, .FileName.LastIndexOfAny({"\"c, "/"c}))

                        If IO.File.Exists(FileData) Then
                            ' File number 12 is used again by the second pass, so it must be
                            ' closed before that pass reopens it.
                            FileOpen(12, FileData, OpenMode.Input)
                            ' Skips lines starting with "#" or a double quote; the first other
                            ' line is the header. Running off the end here raises
                            ' EndOfStreamException, handled in the Catch.
                            Do
                                LogLine = LineInput(12)
                            Loop Until Not (LogLine.StartsWith("#") Or LogLine.StartsWith(""""))
                            If LogLine <> "" Then
                                ' A header from which no delimiter can be determined closes the
                                ' file and aborts the evaluation.
                                If Not DetermineValueSeparator(LogLine, DelimiterChar) Then
                                    ErrorMessage("Invalid field delimiter.", "Evaluation aborted.")
                                    FileClose(12)
                                    Exit Sub
                                End If
                            End If

                            HeaderArray = LogLine.Split(DelimiterChar)

                            ' Counts only lines after the header, blank ones included: a header
                            ' followed by 42000 lines gives NoOfLines 42000.
                            While Not EOF(12)
                                NoOfLines += 1
                                LogLine = LineInput(12)
                            End While
                            FileClose(12)
                        End If

                    End If
                End With
            Else
                ErrorSource = "Error during log file transfer"

                ' The combo text names the log on the instrument and, cut down further below,
                ' becomes the chart title.
                SourceFile = LogFileComboBox.Text

                ' Opens the VISA session only if it is not open yet; a failed open leaves without
                ' a message from here.
                If Not NGx.IsOpen Then
                    If Not OpenVISA(NGx, TORNETRAResourceComboBox.Text, VISATimeOut) Then
                        Exit Sub
                    End If
                End If

                ' The empty-name check runs only after the session has been opened.
                If LogFileComboBox.Text = "" Then
                    MessageBox.Show("No log file selected." & vbNewLine & "Select log file first!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                Else
                    ' The transfer window is centred over this form, and DoEvents lets it paint
                    ' before the blocking reads start.
                    TransferBox.Show()
                    TransferBox.Location = New System.Drawing.Point(Me.Location.X + CInt(0.5 * (Me.Width - TransferBox.Width)),
                                                                     Me.Location.Y + CInt(0.5 * (Me.Height - TransferBox.Height)))

                    Application.DoEvents()
                    ' Requests the named log from the instrument and reads the reply back in
                    ' chunks. If the write fails, only the status label update below follows.
                    If VISAWrite(NGx, "DATA:DATA? '" & LogFileComboBox.Text & "'" & vbLf) Then
                        Try
                            ' File number 11 receives the raw transfer and is closed on every exit
                            ' from the read loop.
                            FileOpen(11, FileData, OpenMode.Output)
                        Catch ex As Exception
                            MessageBox.Show("Error opening log file '" & FileData & "'.", Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ProgramLogging(ex.ToString)
                            Exit Sub
                        End Try

                        Do
                            VISARead(NGx, 1024, LogLine)
                            ' Only the first chunk determines the line separator; later chunks
                            ' reuse it.
                            If EndOfLineChar = "?"c Then
                                If Not DetermineLineSeparator(LogLine, EndOfLineChar) Then
                                    ErrorMessage("Invalid line end marker.", "Evaluation aborted.")
                                    FileClose(11)
                                    TransferBox.Close()
                                    Exit Sub
                                End If
                            End If
                            ' The length is taken before quotes are trimmed, so stripping cannot
                            ' end the loop early. A chunk shorter than 1024 characters is treated
                            ' as the last one.
                            ReceivedLength = LogLine.Length
                            LogLine = LogLine.Trim(SpecialCharacters)
                            ' Print adds no line end, so the saved file keeps the instrument's own
                            ' line ends and the chunk boundaries disappear.
                            Print(11, LogLine)
                            ' The carried-over tail of the previous chunk is joined only for
                            ' counting; it was already written to the file.
                            LogLine = PrevLinePart & LogLine
                            ' Every piece except the last is a complete line. With ";" fields and
                            ' LF line ends, chunk "U1;I1\n1;2" gives "U1;I1" (counted) and "1;2".
                            ' The "1;2" is kept in PrevLinePart, and the next chunk "3\n"
                            ' completes it to "1;23", which is then counted.
                            NextLineArray = LogLine.Split(EndOfLineChar)
                            For i = 0 To NextLineArray.Length - 1
                                ' Pieces of one character or less, and pieces with "#" in their
                                ' first two characters, are not counted.
                                If NextLineArray(i).Length > 1 Then
                                    If Not NextLineArray(i).Substring(0, 2).Contains("#") Then
                                        If i < NextLineArray.Length - 1 Then
                                            ' The first complete line counted is the header. It
                                            ' sets DelimiterChar and HeaderArray and is itself
                                            ' included in NoOfLines.
                                            If NoOfLines = 0 Then
                                                If Not DetermineValueSeparator(NextLineArray(i), DelimiterChar) Then
                                                    ErrorMessage("Invalid field delimiter.", "Evaluation aborted.")
                                                    FileClose(11)
                                                    TransferBox.Close()
                                                    Exit Sub
                                                End If
                                                HeaderArray = NextLineArray(i).Split(DelimiterChar)
                                            End If
                                            NoOfLines += 1
                                        Else
                                            If NextLineArray(i).EndsWith(EndOfLineChar) Then
                                                PrevLinePart = ""
                                                NoOfLines += 1
                                            Else
                                                ' An unfinished last piece is carried into the next
                                                ' chunk.
                                                PrevLinePart = NextLineArray(i)
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        Loop While ReceivedLength = 1024

                        FileClose(11)
                        TransferBox.Close()
                    End If
                End If
                ' Refreshes the VISA status label once the transfer path finishes.
                UpdateNGMVISAStatusLabel()
            End If

            If NoOfLines > 0 Then
                ErrorSource = "Error while preparing chart"
                ' Math.Round and Convert.ToInt32 both round halves to even. For 42000 lines:
                ' Round(4.2) = 4, and 4 - 0.5 = 3.5 converts to 4. For 12000 lines: 1 - 0.5 = 0.5
                ' converts to 0, which is raised to 1 below.
                CompressionFactor = Convert.ToInt32(Round(NoOfLines / 10000) - 0.5)

                If CompressionFactor < 1 Then
                    CompressionFactor = 1
                End If

                ' For 42000 lines with factor 4 this gives 10500 points. That is both the progress
                ' bar maximum and the length of every selected channel's curve arrays.
                PointsPerDiagram = Convert.ToInt32(NoOfLines / CompressionFactor)
                ImportProgressBar.Maximum = PointsPerDiagram

                ' Arrays are allocated only for checked channels. Every later use also tests the
                ' checkbox together with the column mapping.
                For k = 0 To 3
                    If ChDataCheckBox(k).Checked Then
                        ReDim ChDataCurve(k).XArray(PointsPerDiagram - 1)
                        ReDim ChDataCurve(k).YArray(PointsPerDiagram - 1)
                        ReDim ChVoltageCurve(k).XArray(PointsPerDiagram - 1)
                        ReDim ChVoltageCurve(k).YArray(PointsPerDiagram - 1)
                        ReDim ChPmaxData(k).XArray(PointsPerDiagram - 1)
                        ReDim ChPmaxData(k).YArray(PointsPerDiagram - 1)
                    End If
                Next

                ' Channel columns are looked for at the fixed positions 1, 4, 7 and 10, and the
                ' second character of the header field must be the channel digit; a log whose
                ' first channel is 2, 3 or 4 has it at 1. A header field
                ' shorter than two characters throws here.
                If HeaderArray.Length > 1 Then
                    If HeaderArray(1).Substring(1, 1) = "1" Then
                        ChDataNo(0) = 1
                    End If
                    If HeaderArray(1).Substring(1, 1) = "2" Then
                        ChDataNo(1) = 1
                    End If
                    If HeaderArray(1).Substring(1, 1) = "3" Then
                        ChDataNo(2) = 1
                    End If
                    If HeaderArray(1).Substring(1, 1) = "4" Then
                        ChDataNo(3) = 1
                    End If
                    If HeaderArray.Length > 4 Then
                        If HeaderArray(4).Substring(1, 1) = "2" Then
                            ChDataNo(1) = 4
                        End If
                    End If
                    If HeaderArray.Length > 7 Then
                        If HeaderArray(7).Substring(1, 1) = "3" Then
                            ChDataNo(2) = 7
                        End If
                    End If
                    If HeaderArray.Length > 10 Then
                        If HeaderArray(10).Substring(1, 1) = "4" Then
                            ChDataNo(3) = 10
                        End If
                    End If
                End If


                ' Second pass over the saved or chosen file, again skipping to the header, which
                ' is not used here.
                FileOpen(12, FileData, OpenMode.Input)
                Do
                    LogLine = LineInput(12)
                Loop Until Not (LogLine.StartsWith("#") Or LogLine.StartsWith(""""))

                ' The first data line fixes TimeStamp, so every X value is measured in seconds
                ' from it. A line with fewer than four fields aborts the evaluation. The same line
                ' is processed again as the loop's first line, giving it offset 0.
                If Not EOF(12) Then
                    LogLine = LineInput(12)
                    If LogLine <> "" Then
                        NextLineArray = LogLine.Split(DelimiterChar)
                        If NextLineArray.Length < 4 Then
                            ErrorMessage("Invalid log file.", "Evaluation aborted.")
                            FileClose(12)
                            Exit Sub
                        End If
                        TimeStamp = Convert.ToDateTime(NextLineArray(0).Replace(","c, "."c))
                    End If

                    Do
                        If LogLine <> "" Then
                            NextLineArray = LogLine.Split(DelimiterChar)

                            LinesPerDataPoint += 1

                            CurrentTimeStamp = Convert.ToDateTime(NextLineArray(0).Replace(","c, "."c))

                            TimeOffset = CurrentTimeStamp.Subtract(TimeStamp).TotalSeconds

                            If LinesPerDataPoint = 2 Then
                                If T0 = 0 Then
                                    T0 = TimeOffset
                                End If
                            End If

                            For k = 0 To 3
                                If ChDataCheckBox(k).Checked And ChDataNo(k) > -1 Then

                                    ' Val reads only a point as the decimal separator and returns
                                    ' 0 for text it cannot read, so commas are replaced first. A
                                    ' missing column throws, which is reported as a chart
                                    ' preparation error.
                                    VoltageValue = Val(NextLineArray(ChDataNo(k)).Replace(","c, "."c))
                                    CurrentValue = Val(NextLineArray(ChDataNo(k) + 1).Replace(","c, "."c))
                                    PowerValue = Val(NextLineArray(ChDataNo(k) + 2).Replace(","c, "."c))

                                    ' Readings at or above 10000 for current, 30 for voltage and
                                    ' 300000 for power are left out of the block maximum.
                                    If CurrentValue < 10000.0 Then
                                        If CurrentValue > ChIBlockMax(k) Then
                                            ChIBlockMax(k) = CurrentValue
                                        End If
                                    End If

                                    If VoltageValue < 30 Then
                                        If VoltageValue > ChUBlockMax(k) Then
                                            ChUBlockMax(k) = VoltageValue
                                        End If
                                    End If

                                    If PowerValue < 300000.0 Then
                                        If PowerValue > ChPBlockMax(k) Then
                                            ChPBlockMax(k) = PowerValue
                                        End If
                                    End If

                                End If
                            Next

                            ' A block closes after CompressionFactor lines. Its maxima update the
                            ' overall extremes and become one point at the TimeOffset of the
                            ' block's last line. Lines left over after the last full block are
                            ' never plotted.
                            If LinesPerDataPoint = CompressionFactor Then
                                For k = 0 To 3
                                    If ChDataCheckBox(k).Checked And ChDataNo(k) > -1 Then
                                        If ChIBlockMax(k) > ChMaxCurrent(k) Then
                                            ChMaxCurrent(k) = ChIBlockMax(k)
                                        End If
                                        If ChIBlockMax(k) < ChMinCurrent(k) Then
                                            ChMinCurrent(k) = ChIBlockMax(k)
                                        End If

                                        If ChUBlockMax(k) > ChMaxVoltage(k) Then
                                            ChMaxVoltage(k) = ChUBlockMax(k)
                                        End If
                                        If ChUBlockMax(k) < ChMinVoltage(k) Then
                                            ChMinVoltage(k) = ChUBlockMax(k)
                                        End If

                                        If ChPBlockMax(k) > ChMaxPower(k) Then
                                            ChMaxPower(k) = ChPBlockMax(k)
                                        End If
                                        If ChPBlockMax(k) < ChMinPower(k) Then
                                            ChMinPower(k) = ChPBlockMax(k)
                                        End If


                                        '--------- Reserve Arrays for plot ---------
                                        If DataPointIndex < PointsPerDiagram Then

                                            ' Blocks past PointsPerDiagram are not stored,
                                            ' although the extremes above still include them.
                                            ChDataCurve(k).XArray(DataPointIndex) = TimeOffset
                                            ChDataCurve(k).YArray(DataPointIndex) = ChIBlockMax(k)

                                            ChVoltageCurve(k).XArray(DataPointIndex) = TimeOffset
                                            ChVoltageCurve(k).YArray(DataPointIndex) = ChUBlockMax(k)

                                            ChPmaxData(k).XArray(DataPointIndex) = TimeOffset
                                            ChPmaxData(k).YArray(DataPointIndex) = ChPBlockMax(k)
                                        End If

                                        ' Resetting to the sentinel makes the next block start
                                        ' empty.
                                        ChIBlockMax(k) = -1.0E+10
                                        ChUBlockMax(k) = -1.0E+10
                                        ChPBlockMax(k) = -1.0E+10
                                    End If
                                Next


                                ' DataPointIndex is shared by all channels, so every selected
                                ' channel gets its point at the same index and time.
                                DataPointIndex += 1
                                ShowImportProgress(DataPointIndex)
                                LinesPerDataPoint = 0
                            End If

                        End If
                        ' End of file is tested before each read, so LineInput never reads past
                        ' the end in this loop.
                        If EOF(12) Then Exit Do
                        LogLine = LineInput(12)
                    Loop

                    FileClose(12)

                    For k = 0 To 3
                        If ChDataCheckBox(k).Checked And ChDataNo(k) > -1 Then
                            ' A flat channel would give a zero-height axis range, so its maximum
                            ' is raised by 0.000001.
                            If ChMaxCurrent(k) = ChMinCurrent(k) Then
                                ChMaxCurrent(k) = ChMinCurrent(k) + 0.000001
                            End If
                            If ChMaxVoltage(k) = ChMinVoltage(k) Then
                                ChMaxVoltage(k) = ChMinVoltage(k) + 0.000001
                            End If
                            If ChMaxPower(k) = ChMinPower(k) Then
                                ChMaxPower(k) = ChMinPower(k) + 0.000001
                            End If

                            ' Slots never written keep X = 0. Trailing ones are removed together
                            ' with their Y entries, so the last element holds the last real time.
                            While ChDataCurve(k).XArray(ChDataCurve(k).XArray.Length - 1) = 0
                                ReDim Preserve ChDataCurve(k).XArray(ChDataCurve(k).XArray.Length - 2)
                                ReDim Preserve ChDataCurve(k).YArray(ChDataCurve(k).YArray.Length - 2)
                            End While

                            While ChVoltageCurve(k).XArray(ChVoltageCurve(k).XArray.Length - 1) = 0
                                ReDim Preserve ChVoltageCurve(k).XArray(ChVoltageCurve(k).XArray.Length - 2)
                                ReDim Preserve ChVoltageCurve(k).YArray(ChVoltageCurve(k).YArray.Length - 2)
                            End While

                            While ChPmaxData(k).XArray(ChPmaxData(k).XArray.Length - 1) = 0
                                ReDim Preserve ChPmaxData(k).XArray(ChPmaxData(k).XArray.Length - 2)
                                ReDim Preserve ChPmaxData(k).YArray(ChPmaxData(k).YArray.Length - 2)
                            End While

                        End If
                    Next

                    ' Keeps the text between the last "/" and the last "." as the chart title, so
                    ' "logs/run1.csv" gives "run1". Without any "/" it starts at the beginning, so
                    ' a Windows path keeps its folders.
                    SourceFile = SourceFile.Substring(SourceFile.LastIndexOf("/"c) + 1, SourceFile.LastIndexOf("."c) - SourceFile.LastIndexOf("/"c) - 1)

                    ' Current and voltage share one window per channel, with current on the Y axis
                    ' and voltage on Y2. A chart object is created for all four channels but shown
                    ' only for channels that are both checked and mapped.
                    If VoltageDataCheckBox.Checked Or CurrentDataCheckBox.Checked Then

                        For k = 0 To 3
                            MC = New MeasurementChart

                            With MC
                                .WindowTitle = SourceFile & " Ch" & (k + 1).ToString
                                .ClearTraces()
                                .XAxisMin = 0
                                .YAxisMin = 0
                                .Y2AxisMin = 0
                                ' Axes start from 0 up to a tiny positive maximum and only widen.
                                ' Minima may drop below 0, and maxima grow to 105 percent of the
                                ' largest block maximum, so 4.0 gives 4.2.
                                .YAxisMax = 0.000001
                                .Y2AxisMax = 0.000001

                                .XAxisTitle = "Time / s"
                                .SectionVisible = True
                                .ChannelNumber = k
                                .ValueSeparator = DelimiterChar
                                .StartTime = TimeStamp

                                If ChDataCheckBox(k).Checked And ChDataNo(k) > -1 Then
                                    ' After trimming, the last X value is the time of the final
                                    ' stored block.
                                    .XAxisMax = ChDataCurve(k).XArray(ChDataCurve(k).XArray.Length - 1)

                                    If CurrentDataCheckBox.Checked Then
                                        If ChMinCurrent(k) < .YAxisMin Then
                                            .YAxisMin = ChMinCurrent(k)
                                        End If
                                        If ChMaxCurrent(k) * 1.05 > .YAxisMax Then
                                            .YAxisMax = ChMaxCurrent(k) * 1.05
                                        End If
                                        .AddTrace(ChDataCurve(k), "Current Ch" & (k + 1).ToString, MeasurementChart.TraceType.Current, k)
                                    End If

                                    If VoltageDataCheckBox.Checked Then
                                        If ChMinVoltage(k) < .Y2AxisMin Then
                                            .Y2AxisMin = ChMinVoltage(k)
                                        End If
                                        If ChMaxVoltage(k) * 1.05 > .Y2AxisMax Then
                                            .Y2AxisMax = ChMaxVoltage(k) * 1.05
                                        End If
                                        .AddTrace(ChVoltageCurve(k), "Voltage Ch" & (k + 1).ToString, MeasurementChart.TraceType.Voltage, k)
                                    End If


                                    .SetYAxes()
                                    .FileCount = 1
                                    .CoreFileName = FileData
                                    .FileType = "csv"

                                    .CompressionFactor = CompressionFactor
                                    ' The chart receives the full line count and the factor along
                                    ' with the source file path in CoreFileName.
                                    .ValueCount = NoOfLines
                                    ' Period is the row interval: the first two plotted points'
                                    ' spacing over the rows per point, so a curve needs two here.
                                    .Period = (ChDataCurve(k).XArray(1) - ChDataCurve(k).XArray(0)) / CompressionFactor
                                    .Rescannable = False
                                    .AutoRescan = False
                                    .Show()

                                End If
                            End With
                            MC = Nothing
                        Next
                    End If


                    ' Power goes into separate windows holding at most two channels each. The
                    ' first loop fills one window, and the second starts at the next k and takes
                    ' up to two more.
                    If PowerDataCheckBox.Checked Then
                        MC_P = New MeasurementChart

                        With MC_P

                            .WindowTitle = SourceFile
                            .ClearTraces()
                            .XAxisMin = 0
                            .YAxisMin = 0
                            .YAxisMax = 0.000001
                            .XAxisTitle = "Time / s"
                            .SectionVisible = True
                            .ValueSeparator = DelimiterChar

                            ' k and TracesInWindow carry over between the loops; afterwards k is
                            ' the first channel not yet looked at.
                            k = 0
                            TracesInWindow = 0
                            Do
                                If ChDataCheckBox(k).Checked And ChDataNo(k) > -1 Then

                                    .XAxisMax = ChPmaxData(k).XArray(ChPmaxData(k).XArray.Length - 1)

                                    If ChMinPower(k) < .YAxisMin Then
                                        .YAxisMin = ChMinPower(k)
                                    End If
                                    If ChMaxPower(k) * 1.05 > .YAxisMax Then
                                        .YAxisMax = ChMaxPower(k) * 1.05
                                    End If
                                    .AddTrace(ChPmaxData(k), "Power Ch" & (k + 1).ToString, MeasurementChart.TraceType.Power, k)

                                    .FileCount = 1
                                    .CoreFileName = FileData
                                    .FileType = "csv"
                                    .CompressionFactor = CompressionFactor
                                    .ValueCount = NoOfLines
                                    ' Period is taken from the current curve's X values, which
                                    ' equal the power curve's because both receive the same
                                    ' TimeOffset.
                                    .Period = (ChDataCurve(k).XArray(1) - ChDataCurve(k).XArray(0)) / CompressionFactor
                                    .Rescannable = False
                                    .AutoRescan = False
                                    ' Show is called after each added trace, so the window already
                                    ' appears once its first power trace is in.
                                    .Show()

                                    TracesInWindow += 1

                                End If

                                k += 1
                            Loop Until k >= 4 Or TracesInWindow >= 2


                            ' SetYAxes runs after all traces are added, so the limits cover both
                            ' channels in the window.
                            .SetYAxes()

                        End With
                        MC_P = Nothing

                        ' MoreChannelsChecked tests only the checkboxes. Channels without a header
                        ' mapping are still skipped inside the second window's loop.
                        If k < 4 Then
                            For j = k To 3
                                MoreChannelsChecked = MoreChannelsChecked Or ChDataCheckBox(j).Checked
                            Next
                        End If

                        ' With all four channels checked and mapped, this yields one window for
                        ' channels 1 and 2 and another for 3 and 4.
                        If MoreChannelsChecked Then
                            MC_P = New MeasurementChart

                            With MC_P
                                .WindowTitle = SourceFile
                                .ClearTraces()
                                .XAxisMin = 0
                                .YAxisMin = 0
                                .YAxisMax = 0.000001
                                .XAxisTitle = "Time / s"
                                .SectionVisible = True
                                .ValueSeparator = DelimiterChar

                                TracesInWindow = 0
                                Do
                                    If ChDataCheckBox(k).Checked And ChDataNo(k) > -1 Then
                                        .XAxisMax = ChPmaxData(k).XArray(ChPmaxData(k).XArray.Length - 1)
                                        If ChMinPower(k) < .YAxisMin Then
                                            .YAxisMin = ChMinPower(k)
                                        End If
                                        If ChMaxPower(k) * 1.05 > .YAxisMax Then
                                            .YAxisMax = ChMaxPower(k) * 1.05
                                        End If
                                        .AddTrace(ChPmaxData(k), "Power Ch" & (k + 1).ToString, MeasurementChart.TraceType.Power, k)

                                        .FileCount = 1
                                        .CoreFileName = FileData
                                        .FileType = "csv"
                                        .CompressionFactor = CompressionFactor
                                        .ValueCount = NoOfLines
                                        .Period = (ChDataCurve(k).XArray(1) - ChDataCurve(k).XArray(0)) / CompressionFactor
                                        .Rescannable = False
                                        .AutoRescan = False
                                        .Show()
                                        TracesInWindow += 1
                                    End If
                                    k += 1
                                Loop Until k >= 4 Or TracesInWindow >= 2

                                .SetYAxes()
                            End With
                            MC_P = Nothing
                        End If
                    End If


                Else
                    MessageBox.Show("No Data!", "Show Chart", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If

        Catch ex As Exception
            ' A read past the end of a file is told apart from other errors.
            If TypeOf ex Is EndOfStreamException Then
                ' LineInput raises EndOfStreamException when a skip loop runs off the end, for
                ' example in a file holding only comment lines.
                MessageBox.Show("Unexpected end of Logfile.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                ProgramLogging(ex.ToString)
                MessageBox.Show(ErrorSource, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            ' FileClose with no arguments closes every file opened with FileOpen, so numbers 11
            ' and 12 are both released whichever stage failed.
            FileClose()
        End Try

        ' Reached after success or a caught failure; paths that leave early with Exit Sub skip
        ' this reset.
        ImportProgressBar.Value = 0

    End Sub


#End Region


End Class
