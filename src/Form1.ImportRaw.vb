' Reads binary recordings made of voltage and current Single pairs, from one file or from a
' numbered series of files, and reduces them to a bounded number of chart points. Each import
' opens its own MeasurementChart window. ImportMulti handles a path whose name contains an
' underscore: it finds the parts numbered from 1 and streams them in order into one pair of
' curves. Any other path goes to ImportData, which does the same for a single file. Both take the
' sample rate from a side file if one is found, or else from SampleRateComboBox, and merge each
' block of GapSize pairs into its average, minimum or maximum according to _DataCompression. Both
' report progress through ShowImportProgress, and both end by closing the stream and every
' FileOpen handle and resetting the progress bar.
Imports System.Array
Imports System.Runtime.InteropServices
Imports System.Math
Imports NationalInstruments.UI.WindowsForms
Imports NationalInstruments.UI
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Read Data - RAW & Parameter"
    ''' <summary>
    ''' Moves the import progress bar to Value and lets the window work, once per 1 % of the bar's
    ''' maximum only: each change repaints the whole tab, which costs far more than a point.
    ''' </summary>
    Private Sub ShowImportProgress(ByVal Value As Integer)
        ' The step is one hundredth of Maximum, and never less than 1 so that Mod never divides by
        ' zero. With Maximum 100,000 the bar moves at 1,000, 2,000 and so on; with Maximum below
        ' 200 every value is shown.
        If Value Mod Math.Max(1, Me.ImportProgressBar.Maximum \ 100) = 0 Then
            ' The ProgressBar throws if Value lies outside its Minimum and Maximum.
            Me.ImportProgressBar.Value = Value
            ' DoEvents handles pending window messages so the bar repaints inside the long read
            ' loops; other UI events can also run at this point.
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Imports a numbered series of raw files as one recording. The selected file's last underscore
    ''' section is replaced by 1, 2, 3 and so on, and the parts are read in that order into the same
    ''' two curves, so time runs on across file boundaries.
    ''' </summary>
    Private Sub ImportMulti(ByVal PathName As String)
        Dim CurrentSample As Single = 0.0
        Dim VoltageSample As Single = 0.0
        Dim SingleCount As Integer = 0
        ' The extremes start far outside any accepted sample, so the first finished block replaces
        ' them.
        Dim CurrentMax As Double = -10000000000.0
        Dim CurrentMin As Double = 10000000000.0
        Dim VoltageMax As Double = -10000000000.0
        Dim VoltageMin As Double = 10000000000.0
        Dim ArrayCount As Integer = 0
        Dim CurrentTemp As Double = -10000000000.0
        Dim VoltageTemp As Double = -10000000000.0
        Dim Period As Double

        ' Default sample period from the rate selected in the combo box; a rate read from a side
        ' file below replaces it.
        Period = 1 / SRate(Me.SampleRateComboBox.SelectedIndex)
        Dim n As Integer = 0
        Dim i As Integer = 0
        Dim CoreName As String
        Dim FileNameCurrent As String
        Dim LineR As String
        Dim fs As FileStream
        Dim bi As BinaryReader
        Try
            If PathName.Contains("_") Then
                ' These two steps keep everything up to and including the last underscore:
                ' "C:\d\run_01_3.raw" becomes "C:\d\run_01_3" and then "C:\d\run_01_", and part
                ' numbers are appended to that.
                CoreName = PathName.Remove(PathName.LastIndexOf("."c))
                CoreName = CoreName.Remove(CoreName.LastIndexOf("_"c) + 1)
                ' This side file name drops the last three characters of the core name, so
                ' "C:\d\run_01_" looks for "C:\d\run_.inf".
                If File.Exists(CoreName.Remove(CoreName.Length - 3) + ".inf") Then
                    ' File number 33 is a FileOpen handle; if a read below throws, the FileClose()
                    ' at the end of the method releases it.
                    FileOpen(33, CoreName.Remove(CoreName.Length - 3) + ".inf", OpenMode.Input)
                    LineR = LineInput(33)
                    ' The expected layout is a first line starting with RS_FLOG and the rate on
                    ' the next line; a rate of 2000 gives a Period of 0.0005 s.
                    If LineR.StartsWith("RS_FLOG") Then
                        LineR = LineInput(33)
                        Period = 1 / Val(LineR)
                    End If
                    FileClose(33)
                End If
                ' Counts the parts numbered from 1 with no gap. n follows i while each file
                ' exists, and the loop ends at the first missing number, so with parts 1, 2 and 4
                ' present, n is 2 and part 4 is not read.
                Do
                    i = i + 1
                    FileNameCurrent = CoreName + i.ToString + ".raw"
                    If File.Exists(FileNameCurrent) Then
                        n = i
                    End If
                Loop While n = i
                ' n stays 0 when part 1 is missing, even though the selected file itself exists.
                If n = 0 Then
                    MessageBox.Show("The selected file is not one of multiple raw files." + ControlChars.NewLine + "Try 'Single'!", Me.Text, Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                ' Strips the last two underscore sections, so "run_01_" gives "run.inf". If this
                ' file exists, its rate overrides the one read above. A name with only one
                ' underscore section has no such file.
                Dim FileNameConfig As String = CoreName.Remove(CoreName.LastIndexOf("_"c))
                If FileNameConfig.Contains("_"c) Then
                    FileNameConfig = FileNameConfig.Remove(FileNameConfig.LastIndexOf("_"c)) + ".inf"
                Else
                    FileNameConfig = String.Empty
                End If
                If File.Exists(FileNameConfig) Then
                    ' Errors while reading this file are logged, and the import continues with the
                    ' period found so far. The EOF checks let a short file end the read without an
                    ' exception.
                    Try
                        FileOpen(1, FileNameConfig, OpenMode.Input)
                        If Not EOF(1) Then
                            LineR = LineInput(1)
                            If LineR.StartsWith("RS_FLOG") Then
                                If Not EOF(1) Then
                                    LineR = LineInput(1)
                                    Period = 1 / Val(LineR)
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        ProgramLogging(ex.ToString)
                    End Try
                    ' This call comes after the Try so that handle 1 is released even when the
                    ' read failed.
                    FileClose(1)
                End If
                ' Seeds the block accumulators: a sum starts at 0, a running minimum at +1e10 and
                ' a running maximum at -1e10, so the first accepted sample of a block replaces the
                ' seed.
                Select Case _DataCompression
                    Case CompressionMode.Average
                        CurrentTemp = 0.0
                        VoltageTemp = 0.0
                    Case CompressionMode.NegPeak
                        CurrentTemp = 10000000000.0
                        VoltageTemp = 10000000000.0
                    Case Else
                        CurrentTemp = -10000000000.0
                        VoltageTemp = -10000000000.0
                End Select
                Dim CurrentFile As Diagram.Curve
                Dim VoltageFile As Diagram.Curve
                Dim GapSize As Integer
                Dim HighX As Integer
                Dim TotalCount As Integer
                ' ArrayCount, SingleCount and the accumulators are not reset between parts, so a
                ' block can begin in one file and be finished in the next.
                For i = 1 To n
                    FileNameCurrent = CoreName + i.ToString + ".raw"
                    ' FileMode.Open throws if a part has disappeared since it was counted; the
                    ' outer Catch logs that error and ends the import.
                    fs = New FileStream(FileNameCurrent, FileMode.Open)
                    bi = New BinaryReader(fs)
                    fs.Position = 0
                    ' Sizing happens once, from part 1. Each record takes 8 bytes, a Single
                    ' voltage followed by a Single current, and TotalCount treats every part as
                    ' being as long as part 1.
                    If i = 1 Then
                        TotalCount = Convert.ToInt32((n * fs.Length) / 8)
                        ' GapSize is the number of pairs merged into one point, aiming at about
                        ' 100,000 points. For example, 1,000,000 pairs give 10 - 0.5 = 9.5, which
                        ' Convert.ToInt32 rounds to the even 10, so HighX is 100,000. Small totals
                        ' give 0 or less and are raised to 1.
                        GapSize = Convert.ToInt32(Round(TotalCount / 100000) - 0.5)
                        If GapSize < 1 Then
                            GapSize = 1
                        End If
                        HighX = Convert.ToInt32(TotalCount / GapSize)
                        Me.ImportProgressBar.Maximum = HighX
                        ' The arrays are not grown later. Blocks beyond HighX still advance
                        ' ArrayCount, but the ArrayCount < HighX checks drop them.
                        ReDim CurrentFile.XArray(0 To (HighX - 1))
                        ReDim CurrentFile.YArray(0 To (HighX - 1))
                        ReDim VoltageFile.XArray(0 To (HighX - 1))
                        ReDim VoltageFile.YArray(0 To (HighX - 1))
                    End If
                    ' A part shorter than one full 8-byte record is skipped. The Do loops below
                    ' run their body at least once, so they rely on this test.
                    If fs.Length > 7 Then
                        Select Case _DataCompression
                            Case CompressionMode.Average
                                ' Average mode sums the accepted samples of a block and divides by
                                ' GapSize. Voltages of 30 or more and currents of 10000 or more
                                ' are left out of the sum, but they still count toward SingleCount
                                ' and the divisor.
                                Do
                                    SingleCount = SingleCount + 1
                                    ' Each read is checked against the remaining length, so a
                                    ' trailing partial value is never read past the end of the
                                    ' stream.
                                    If fs.Position + 4 <= fs.Length Then
                                        VoltageSample = bi.ReadSingle
                                        If VoltageSample < 30 Then
                                            VoltageTemp += VoltageSample
                                        End If
                                    End If
                                    If fs.Position + 4 <= fs.Length Then
                                        CurrentSample = bi.ReadSingle
                                        If CurrentSample < 10000 Then
                                            CurrentTemp += CurrentSample
                                        End If
                                    End If
                                    If SingleCount = GapSize Then
                                        CurrentTemp = CurrentTemp / GapSize
                                        VoltageTemp = VoltageTemp / GapSize
                                        If CurrentTemp > CurrentMax Then CurrentMax = CurrentTemp
                                        If CurrentTemp < CurrentMin Then CurrentMin = CurrentTemp
                                        If VoltageTemp > VoltageMax Then VoltageMax = VoltageTemp
                                        If VoltageTemp < VoltageMin Then VoltageMin = VoltageTemp
                                        If ArrayCount < HighX Then
                                            ' X is the block's start time. With Period 0.001 s and
                                            ' GapSize 10, point 5 lies at 0.001 × 10 × 5 = 0.05 s.
                                            CurrentFile.XArray(ArrayCount) = Period * GapSize * ArrayCount
                                            CurrentFile.YArray(ArrayCount) = CurrentTemp
                                            VoltageFile.XArray(ArrayCount) = Period * GapSize * ArrayCount
                                            VoltageFile.YArray(ArrayCount) = VoltageTemp
                                        End If
                                        ArrayCount = ArrayCount + 1
                                        ShowImportProgress(ArrayCount)
                                        SingleCount = 0
                                        CurrentTemp = 0.0
                                        VoltageTemp = 0.0
                                    End If
                                Loop Until fs.Position >= fs.Length - 7
                            Case CompressionMode.NegPeak
                                ' NegPeak keeps the smallest accepted value of each block, and the
                                ' +1e10 seed is restored after each point.
                                Do
                                    SingleCount = SingleCount + 1
                                    If fs.Position + 4 <= fs.Length Then
                                        VoltageSample = bi.ReadSingle
                                        If VoltageSample < 30 Then
                                            If VoltageSample < VoltageTemp Then VoltageTemp = VoltageSample
                                        End If
                                    End If
                                    If fs.Position + 4 <= fs.Length Then
                                        CurrentSample = bi.ReadSingle
                                        If CurrentSample < 10000 Then
                                            If CurrentSample < CurrentTemp Then CurrentTemp = CurrentSample
                                        End If
                                    End If


                                    If SingleCount = GapSize Then
                                        If CurrentTemp > CurrentMax Then CurrentMax = CurrentTemp
                                        If CurrentTemp < CurrentMin Then CurrentMin = CurrentTemp
                                        If VoltageTemp > VoltageMax Then VoltageMax = VoltageTemp
                                        If VoltageTemp < VoltageMin Then VoltageMin = VoltageTemp
                                        If ArrayCount < HighX Then
                                            CurrentFile.XArray(ArrayCount) = Period * GapSize * ArrayCount
                                            CurrentFile.YArray(ArrayCount) = CurrentTemp
                                            VoltageFile.XArray(ArrayCount) = Period * GapSize * ArrayCount
                                            VoltageFile.YArray(ArrayCount) = VoltageTemp
                                        End If
                                        ArrayCount = ArrayCount + 1
                                        ShowImportProgress(ArrayCount)
                                        SingleCount = 0
                                        CurrentTemp = 10000000000.0
                                        VoltageTemp = 10000000000.0
                                    End If
                                Loop Until fs.Position >= fs.Length - 7
                            Case Else
                                ' Every mode other than Average and NegPeak keeps the largest
                                ' accepted value of each block, starting again from the -1e10
                                ' seed.
                                Do
                                    SingleCount = SingleCount + 1
                                    If fs.Position + 4 <= fs.Length Then
                                        VoltageSample = bi.ReadSingle
                                        If VoltageSample < 30 Then
                                            If VoltageSample > VoltageTemp Then VoltageTemp = VoltageSample
                                        End If
                                    End If
                                    If fs.Position + 4 <= fs.Length Then
                                        CurrentSample = bi.ReadSingle
                                        If CurrentSample < 10000 Then
                                            If CurrentSample > CurrentTemp Then CurrentTemp = CurrentSample
                                        End If
                                    End If
                                    If SingleCount = GapSize Then
                                        If CurrentTemp > CurrentMax Then CurrentMax = CurrentTemp
                                        If CurrentTemp < CurrentMin Then CurrentMin = CurrentTemp
                                        If VoltageTemp > VoltageMax Then VoltageMax = VoltageTemp
                                        If VoltageTemp < VoltageMin Then VoltageMin = VoltageTemp
                                        If ArrayCount < HighX Then
                                            CurrentFile.XArray(ArrayCount) = Period * GapSize * ArrayCount
                                            CurrentFile.YArray(ArrayCount) = CurrentTemp
                                            VoltageFile.XArray(ArrayCount) = Period * GapSize * ArrayCount
                                            VoltageFile.YArray(ArrayCount) = VoltageTemp
                                        End If
                                        ArrayCount = ArrayCount + 1
                                        ShowImportProgress(ArrayCount)
                                        SingleCount = 0
                                        CurrentTemp = -10000000000.0
                                        VoltageTemp = -10000000000.0
                                    End If
                                Loop Until fs.Position >= fs.Length - 7
                        End Select
                    End If
                    ' Closing the stream here releases each part before the next one is opened.
                    bi = Nothing
                    fs.Close()
                Next
                ' Slots that were never written keep an X of 0, so trailing zeros are trimmed to
                ' make the last element the last real time. The first point also has X = 0,
                ' which is why only the tail is tested.
                Do While CurrentFile.XArray(CurrentFile.XArray.Length - 1) = 0
                    ReDim Preserve CurrentFile.XArray(0 To (CurrentFile.XArray.Length - 2))
                    ReDim Preserve CurrentFile.YArray(0 To (CurrentFile.YArray.Length - 2))
                Loop
                Do While VoltageFile.XArray(VoltageFile.XArray.Length - 1) = 0
                    ReDim Preserve VoltageFile.XArray(0 To (VoltageFile.XArray.Length - 2))
                    ReDim Preserve VoltageFile.YArray(0 To (VoltageFile.YArray.Length - 2))
                Loop
                ' Each import creates a new chart window. The extremes gathered above become the
                ' axis ranges, and the voltage curve goes on the second Y axis.
                Dim m As New MeasurementChart
                m.WindowTitle = CoreName.Substring(CoreName.LastIndexOf("\") + 1)
                m.SectionVisible = True
                m.ClearTraces()
                m.XAxisMin = 0.0
                ' The X axis ends at the last written time; the trimming above stops this from
                ' being 0.
                m.XAxisMax = CurrentFile.XArray(CurrentFile.XArray.Length - 1)
                m.XAxisTitle = "Time / s"
                If Me.CurrentDataCheckBox.Checked = True Then
                    m.YAxisMin = CurrentMin
                    m.YAxisMax = CurrentMax
                    m.AddTrace(CurrentFile, "Current", MeasurementChart.TraceType.Current, 0)
                End If
                If Me.VoltageDataCheckBox.Checked = True Then
                    m.Y2AxisMin = VoltageMin
                    m.Y2AxisIsVisible = True
                    m.Y2AxisMax = VoltageMax
                    m.AddTrace(VoltageFile, "Voltage", MeasurementChart.TraceType.Voltage, 0)
                End If
                m.SetYAxes()
                ' These values give the chart the file set, block size, record count and period
                ' that produced the curves.
                m.FileCount = n
                m.CoreFileName = CoreName
                m.FileType = "raw"
                m.CompressionFactor = GapSize
                m.ValueCount = TotalCount
                m.Period = Period
                m.AutoRescan = Me.AutoRescanCheckBox.Checked
                m.Show()
                m = Nothing
            Else
                ' A path without an underscore is read as a single file.
                ImportData(PathName)
            End If
        Catch ex As Exception
            ProgramLogging(ex.ToString)
        End Try
        Try
            ' Runs after both success and failure. On the normal path the last part has already
            ' been closed in the loop, and closing a stream again has no effect.
            If Not fs Is Nothing Then
                bi = Nothing
                fs.Close()
            End If
        Catch ex As Exception
            ProgramLogging(ex.ToString)
        End Try
        ' FileClose with no arguments closes every file opened by FileOpen, including side-file
        ' handles left open when a read threw.
        FileClose()
        Me.ImportProgressBar.Value = 0
    End Sub

    ''' <summary>
    ''' Imports one raw file in the same way as ImportMulti, but aims at about 50,000 points, takes
    ''' its sample rate from a tab-separated .meta file, and accepts only currents below 10.
    ''' </summary>
    Private Sub ImportData(ByVal PathName As String)
        Dim VoltageSample As Single = 0.0
        Dim CurrentSample As Single = 0.0
        Dim SingleCount As Integer = 0
        Dim CurrentMax As Double = -10000000000.0
        Dim CurrentMin As Double = 10000000000.0
        Dim VoltageMax As Double = -10000000000.0
        Dim VoltageMin As Double = 10000000000.0
        Dim ArrayCount As Integer = 0
        Dim CurrentTemp As Double = -10000000000.0
        Dim VoltageTemp As Double = -10000000000.0
        Dim Period As Double
        Dim CoreName As String
        Dim MetaFileName As String
        Dim LineR As String
        Dim metaLines() As String

        ' Default period from the combo box; a samplerate line in the .meta file replaces it.
        Period = 1 / SRate(Me.SampleRateComboBox.SelectedIndex)
        Dim FileLength As Integer = 0
        Dim fs As FileStream
        Dim bi As BinaryReader
        Try
            CoreName = PathName.Remove(PathName.LastIndexOf("."c))
            ' A part "run_1_3.raw" of a run has the run's "run_1.meta".
            MetaFileName = CoreName + ".meta"
            If Not File.Exists(MetaFileName) AndAlso CoreName.Contains("_") Then MetaFileName = CoreName.Remove(CoreName.LastIndexOf("_"c)) + ".meta"
            If File.Exists(MetaFileName) Then
                FileOpen(33, MetaFileName, OpenMode.Input)
                ' Reads lines until one starts with "samplerate" in any letter case, or until the
                ' file ends. If the last line read does not match, the If below leaves Period
                ' unchanged.
                Do
                    LineR = LineInput(33)
                Loop Until EOF(33) OrElse LineR.ToLower.StartsWith("samplerate")
                If LineR.ToLower.StartsWith("samplerate") Then
                    ' The rate is the second tab-separated field: "SampleRate<tab>20000" gives
                    ' Period = 1/20000 = 0.00005 s.
                    metaLines = LineR.Split(ControlChars.Tab)
                    If metaLines.Length > 1 Then
                        Period = 1 / Val(metaLines(1))
                    End If
                End If
                FileClose(33)
            End If
            Dim CurrentFile As Diagram.Curve
            Dim VoltageFile As Diagram.Curve
            Dim GapSize As Integer
            Dim HighX As Integer
            Dim TotalCount As Integer
            FileLength = 1
            fs = New FileStream(PathName, FileMode.Open)
            bi = New BinaryReader(fs)
            fs.Position = 0
            ' Each record takes 8 bytes, so TotalCount is the number of voltage and current pairs;
            ' fewer than 2 is reported as no data.
            TotalCount = Convert.ToInt32(fs.Length / 8)
            If TotalCount < 2 Then
                MessageBox.Show("The file " + ControlChars.NewLine + PathName + ControlChars.NewLine + "does not contain data.")
                ' The stream is closed here because Exit Sub leaves the Try and skips the cleanup
                ' at the end of the method.
                bi = Nothing
                fs.Close()
                Exit Sub
            End If
            ' Aims at about 50,000 points. For example, 1,000,000 pairs give Round(20) - 0.5 =
            ' 19.5, which Convert.ToInt32 rounds to 20, so HighX is 50,000. Small totals are
            ' raised to 1.
            GapSize = Convert.ToInt32(Round(TotalCount / 50000) - 0.5)
            If GapSize < 1 Then
                GapSize = 1
            End If
            HighX = Convert.ToInt32(TotalCount / GapSize)
            Me.ImportProgressBar.Maximum = HighX
            ReDim CurrentFile.XArray(0 To (HighX - 1))
            ReDim CurrentFile.YArray(0 To (HighX - 1))
            ReDim VoltageFile.XArray(0 To (HighX - 1))
            ReDim VoltageFile.YArray(0 To (HighX - 1))
            Select Case _DataCompression
                ' Currents of 10 or more and voltages of 30 or more are left out of the sum, but
                ' they still count toward SingleCount and the division by GapSize.
                Case CompressionMode.Average
                    CurrentTemp = 0.0
                    VoltageTemp = 0.0
                    Do
                        SingleCount = SingleCount + 1
                        ' The voltage is only added once the current read has also succeeded.
                        If fs.Position + 4 <= fs.Length Then
                            VoltageSample = bi.ReadSingle
                        End If
                        If fs.Position + 4 <= fs.Length Then
                            CurrentSample = bi.ReadSingle
                            If CurrentSample < 10 Then
                                CurrentTemp += CurrentSample
                            End If
                            If VoltageSample < 30 Then
                                VoltageTemp += VoltageSample
                            End If
                        End If

                        If SingleCount = GapSize Then
                            CurrentTemp = CurrentTemp / GapSize
                            VoltageTemp = VoltageTemp / GapSize
                            If CurrentTemp > CurrentMax Then CurrentMax = CurrentTemp
                            If CurrentTemp < CurrentMin Then CurrentMin = CurrentTemp
                            If VoltageTemp > VoltageMax Then VoltageMax = VoltageTemp
                            If VoltageTemp < VoltageMin Then VoltageMin = VoltageTemp
                            If ArrayCount < HighX Then
                                ' The time of point k is Period × GapSize × k, the same as in
                                ' ImportMulti.
                                CurrentFile.XArray(ArrayCount) = Period * GapSize * ArrayCount
                                CurrentFile.YArray(ArrayCount) = CurrentTemp
                                VoltageFile.XArray(ArrayCount) = Period * GapSize * ArrayCount
                                VoltageFile.YArray(ArrayCount) = VoltageTemp
                            End If
                            ArrayCount = ArrayCount + 1
                            ShowImportProgress(ArrayCount)
                            SingleCount = 0
                            CurrentTemp = 0.0
                            VoltageTemp = 0.0
                        End If
                    Loop Until fs.Position >= fs.Length - 7
                ' Keeps the smallest accepted value of each block, starting from +1e10 each time.
                Case CompressionMode.NegPeak
                    CurrentTemp = 10000000000.0
                    VoltageTemp = 10000000000.0
                    Do
                        SingleCount = SingleCount + 1
                        If fs.Position + 4 <= fs.Length Then
                            VoltageSample = bi.ReadSingle
                        End If
                        If fs.Position + 4 <= fs.Length Then
                            CurrentSample = bi.ReadSingle
                            If CurrentSample < 10 Then
                                If CurrentSample < CurrentTemp Then CurrentTemp = CurrentSample
                            End If
                            If VoltageSample < 30 Then
                                If VoltageSample < VoltageTemp Then VoltageTemp = VoltageSample
                            End If
                        End If


                        If SingleCount = GapSize Then
                            If CurrentTemp > CurrentMax Then CurrentMax = CurrentTemp
                            If CurrentTemp < CurrentMin Then CurrentMin = CurrentTemp
                            If VoltageTemp > VoltageMax Then VoltageMax = VoltageTemp
                            If VoltageTemp < VoltageMin Then VoltageMin = VoltageTemp
                            If ArrayCount < HighX Then
                                CurrentFile.XArray(ArrayCount) = Period * GapSize * ArrayCount
                                CurrentFile.YArray(ArrayCount) = CurrentTemp
                                VoltageFile.XArray(ArrayCount) = Period * GapSize * ArrayCount
                                VoltageFile.YArray(ArrayCount) = VoltageTemp
                            End If
                            ArrayCount = ArrayCount + 1
                            ShowImportProgress(ArrayCount)
                            SingleCount = 0
                            CurrentTemp = 10000000000.0
                            VoltageTemp = 10000000000.0
                        End If
                    Loop Until fs.Position >= fs.Length - 7
                ' Keeps the largest accepted value of each block for any mode other than Average
                ' and NegPeak.
                Case Else
                    CurrentTemp = -10000000000.0
                    VoltageTemp = -10000000000.0
                    Do
                        SingleCount = SingleCount + 1
                        If fs.Position + 4 <= fs.Length Then
                            VoltageSample = bi.ReadSingle
                        End If
                        If fs.Position + 4 <= fs.Length Then
                            CurrentSample = bi.ReadSingle
                            If CurrentSample < 10 Then
                                If CurrentSample > CurrentTemp Then CurrentTemp = CurrentSample
                            End If
                            If VoltageSample < 30 Then
                                If VoltageSample > VoltageTemp Then VoltageTemp = VoltageSample
                            End If
                        End If


                        If SingleCount = GapSize Then
                            ' The ±10 bounds keep a block whose currents were all skipped, and
                            ' whose value is therefore still the -1e10 seed, out of the current
                            ' axis range.
                            If CurrentTemp > CurrentMax AndAlso CurrentTemp < 10 Then CurrentMax = CurrentTemp
                            If CurrentTemp < CurrentMin AndAlso CurrentTemp > -10 Then CurrentMin = CurrentTemp
                            If VoltageTemp > VoltageMax Then VoltageMax = VoltageTemp
                            If VoltageTemp < VoltageMin Then VoltageMin = VoltageTemp
                            If ArrayCount < HighX Then
                                CurrentFile.XArray(ArrayCount) = Period * GapSize * ArrayCount
                                CurrentFile.YArray(ArrayCount) = CurrentTemp
                                VoltageFile.XArray(ArrayCount) = Period * GapSize * ArrayCount
                                VoltageFile.YArray(ArrayCount) = VoltageTemp
                            End If
                            ArrayCount = ArrayCount + 1
                            ShowImportProgress(ArrayCount)
                            SingleCount = 0
                            CurrentTemp = -10000000000.0
                            VoltageTemp = -10000000000.0
                        End If
                    Loop Until fs.Position >= fs.Length - 7
            End Select
            ' Slots that were never written keep an X of 0, so trailing zeros are trimmed to make
            ' the last element the last real time.
            Do While CurrentFile.XArray(CurrentFile.XArray.Length - 1) = 0
                ReDim Preserve CurrentFile.XArray(0 To (CurrentFile.XArray.Length - 2))
                ReDim Preserve CurrentFile.YArray(0 To (CurrentFile.YArray.Length - 2))
            Loop
            Do While VoltageFile.XArray(VoltageFile.XArray.Length - 1) = 0
                ReDim Preserve VoltageFile.XArray(0 To (VoltageFile.XArray.Length - 2))
                ReDim Preserve VoltageFile.YArray(0 To (VoltageFile.YArray.Length - 2))
            Loop
            Dim m As New MeasurementChart
            ' CoreName is PathName without its extension and shares its prefix, so cutting after
            ' its last backslash gives the file name with its extension, for example "run.raw".
            m.WindowTitle = PathName.Substring(CoreName.LastIndexOf("\") + 1)
            m.SectionVisible = True
            m.ClearTraces()
            m.CoreFileName = CoreName
            m.XAxisMin = 0.0
            m.XAxisMax = CurrentFile.XArray(CurrentFile.XArray.Length - 1)
            m.XAxisTitle = "Time / s"
            If Me.CurrentDataCheckBox.Checked = True Then
                m.YAxisMin = CurrentMin
                m.YAxisMax = CurrentMax
                m.AddTrace(CurrentFile, "Current", MeasurementChart.TraceType.Current, 0)
            End If
            If Me.VoltageDataCheckBox.Checked = True Then
                m.Y2AxisMin = VoltageMin
                m.Y2AxisIsVisible = True
                m.Y2AxisMax = VoltageMax
                m.AddTrace(VoltageFile, "Voltage", MeasurementChart.TraceType.Voltage, 0)
            End If
            m.SetYAxes()
            ' A single file, so FileCount is 1 and the core name is the path without its
            ' extension.
            m.FileCount = 1
            m.CoreFileName = CoreName
            m.FileType = "raw"
            m.CompressionFactor = GapSize
            m.ValueCount = TotalCount
            m.Period = Period
            m.AutoRescan = Me.AutoRescanCheckBox.Checked
            m.Show()
            m = Nothing
        Catch ex As Exception
            ProgramLogging(ex.ToString)
        End Try
        Try
            ' Closing a stream that is already closed has no effect, so this cleanup is harmless
            ' after a normal finish.
            If Not fs Is Nothing Then
                bi = Nothing
                fs.Close()
            End If
        Catch ex As Exception
            ProgramLogging(ex.ToString)
        End Try
        ' Releases the .meta file handle if the scan threw before its own FileClose.
        FileClose()
        Me.ImportProgressBar.Value = 0
    End Sub

#End Region

#Region "Import csv"
    Private Sub ImportCsv(ByVal PathName As String)

    End Sub

#End Region

End Class
