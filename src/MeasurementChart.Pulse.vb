' Computes pulse statistics for the span between two X positions, reading the selected channel's
' stored measurements from a CSV log or from binary .raw pages. Each source is read twice over the
' same span. The first pass finds the voltage and current minimum and maximum. The second pass
' sorts each value into one of 16 equal classes between those extremes. The low level is the mean
' of the fullest class among the lower eight, and the high level comes from the upper eight; the
' minimum or maximum is used instead when that class holds too few values.
Imports System.IO

Partial Public Class MeasurementChart
    Inherits System.Windows.Forms.Form

#Region "Subroutines"

    'Calculate Pulse for the left and right X values
    'Result in Pulse Class
    Private Function CalculatePulse(ByVal LeftXValue As Double, ByVal RightXValue As Double, ByRef Pulse As PulseResults) As Boolean

        ' FS and BR are used only for .raw pages. FS stays Nothing on the CSV path, and the
        ' cleanup after the main Try block relies on that.
        Dim FS As FileStream = Nothing
        Dim BR As BinaryReader
        'in which file is what we are looking for
        'page number of fifo buffer file
        Dim FileIndex As Integer

        'This version works only for existing file (with at least one complete and correct page), the following variables get values from there
        Dim PulseStart As DateTime 'First DateTime value in the file = Pulse Start of datatsave datatable 
        ' Timestamp of the line being read. Its distance from PulseStart, in seconds, is compared
        ' with LeftXValue.
        Dim PulseStartValue As Date

        ' Starts at 0, so a LeftXValue of 0 or less makes the first time search read no further
        ' lines.
        Dim CurrentDateValue As Double 'Seconds from the pulse start to the current value

        'variables to store measured values 
        Dim CurrentValue As Single     'Temporary value for current
        Dim VoltageValue As Single     'Temporary value for voltage
        Dim Counter As Integer 'Counted number of measurements
        Dim LogLine As String 'Line read from the file
        Dim CurrentValueCount As Integer 'Number of current values (not NAN)
        Dim VoltageValueCount As Integer 'Number of voltages values (not NAN)
        ' Four entries, one per channel index 0 to 3, selected by _ChannelNumber.
        Dim ChannelColumn = New Integer(3) {}
        Dim LineParts As String() 'Fields of the line read

        'Variables for filling the value distribution array
        Dim CurrentClass As Integer
        Dim VoltageClass As Integer
        Dim VoltageStep As Double
        Dim CurrentStep As Double
        ' Sixteen classes each. The distribution arrays count the values in each class. The sum
        ' arrays first add the values up and later hold each class mean.
        Dim VoltageValueDistribution() As Integer = New Integer(15) {}
        Dim CurrentValueDistribution() As Integer = New Integer(15) {}
        Dim VoltageSum() As Double = New Double(15) {}
        Dim CurrentSum() As Double = New Double(15) {}
        Dim VoltageClassBounds() As Double = New Double(15) {}
        Dim CurrentClassBounds() As Double = New Double(15) {}
        ' Becomes True only when the Try block finishes without an exception; it is the return
        ' value.
        Dim IsNormal As Boolean 'everything has been OK

        Counter = 0
        FileIndex = 0

        LogLine = ""

        CurrentValueCount = 0
        VoltageValueCount = 0

        ChannelColumn(0) = -1
        ChannelColumn(1) = -1
        ChannelColumn(2) = -1
        ChannelColumn(3) = -1

        CurrentValue = 0
        VoltageValue = 0

        IsNormal = False

        Try
            ' When _Rescanning is set, Pulse is neither reset nor filled, yet IsNormal still
            ' becomes True and the call returns True.
            If Not (_Rescanning) Then 'Otherwise scanned by another part of the program
                With Pulse
                    Dim SamplesPerFile As Integer
                    'Prepare some variables before opening the connection
                    Dim FileName As String
                    Dim PositionInFile As Integer
                    Dim i As Integer

                    Dim leftIndex As Integer
                    ' CInt rounds to the nearest sample index, with halves going to even. With
                    ' Period 0.01, LeftXValue 1.0 and RightXValue 2.0, leftIndex is 100,
                    ' RightIndex is 200 and MeasurementCount is 101, so both ends are included.
                    leftIndex = CInt(LeftXValue / Period)
                    Dim RightIndex As Integer
                    RightIndex = CInt(RightXValue / Period)
                    Dim MeasurementCount As Integer
                    MeasurementCount = RightIndex - leftIndex + 1

                    'Progress window

                    ProgressWindow.Location = New Point(Location.X + ((Width - ProgressWindow.Width) / 2), Location.Y + ((Height - ProgressWindow.Height) / 2))
                    ProgressWindow.Location = Form1.CenterWindow(Me, ProgressWindow)
                    ' Each pass moves the bar half a step per measurement, so MeasurementCount
                    ' covers both passes: the first pass reaches about half, and the second runs
                    ' from there to the end.
                    ProgressWindow.MaxProgress = MeasurementCount
                    ProgressWindow.ProgressValue = 0
                    ProgressWindow.Title = "Calculating ..."
                    ProgressWindow.Show()

                    ' Pulse is reset here, before either pass updates its extremes.
                    .Reset()

                    'Reading from csv file
                    '---------------------
                    If FileType.ToLower = "csv" Then
                        ' A missing log hides the progress window and returns False at once, with
                        ' Pulse already reset.
                        If Not (File.Exists(CoreFileName)) Then
                            ProgressWindow.Hide()
                            Return False
                        Else
                            ' The log is read through VB file number 12, which the Catch block
                            ' also closes.
                            FileOpen(12, CoreFileName, OpenMode.Input)
                            '---------First read the channel header and the start time ----------------
                            Do
                                ' Skips leading lines that start with #. The loop stops on the
                                ' first other line, which is treated as the column header.
                                LogLine = LineInput(12)
                            Loop While LogLine.StartsWith("#") And Not (EOF(12))
                            If Not (LogLine = "") Then
                                LineParts = LogLine.Split(_ValueSeparator)
                                If LineParts.Length > 1 Then
                                    ' The second character of the header field tells which channel
                                    ' a column belongs to. For each channel, ChannelColumn keeps
                                    ' the column of its voltage, or -1 when the channel is absent;
                                    ' the current is in the next column. A field shorter than two
                                    ' characters throws here.
                                    If LineParts(1).Substring(1, 1) = "1" Then ChannelColumn(0) = 1
                                    If LineParts(1).Substring(1, 1) = "2" Then ChannelColumn(1) = 1
                                    If LineParts(1).Substring(1, 1) = "3" Then ChannelColumn(2) = 1
                                    If LineParts(1).Substring(1, 1) = "4" Then ChannelColumn(3) = 1
                                    If LineParts.Length > 4 Then
                                        If LineParts(4).Substring(1, 1) = "2" Then ChannelColumn(1) = 4
                                    End If
                                    If LineParts.Length > 7 Then
                                        If LineParts(7).Substring(1, 1) = "3" Then ChannelColumn(2) = 7
                                    End If
                                    If LineParts.Length > 10 Then
                                        If LineParts(10).Substring(1, 1) = "4" Then ChannelColumn(3) = 10
                                    End If
                                End If
                            End If
                            ' The line after the header is the first data line. Its timestamp
                            ' becomes PulseStart, the zero point of every CurrentDateValue.
                            If Not (EOF(12)) Then LogLine = LineInput(12)
                            If Not (LogLine = "") Then
                                LineParts = LogLine.Split(_ValueSeparator)
                                PulseStart = Convert.ToDateTime(LineParts(0))
                            End If

                            '----------Finally read the data themselves--------------------------------------
                            For i = 0 To leftIndex - 1000
                                ' The enclosing loop skips leftIndex - 999 lines when leftIndex is
                                ' at least 1000 and none otherwise, so the time search starts
                                ' about a thousand lines early. With leftIndex 5000, 4001 lines
                                ' are skipped.
                                If Not (EOF(12)) Then
                                    LogLine = LineInput(12)
                                End If
                            Next

                            ' Stops on the first line at or after LeftXValue. That line is still
                            ' in LogLine and is the first one the loop below handles, which is
                            ' why that loop reads the next line only at its end.
                            If Not (EOF(12)) Then
                                Do While CurrentDateValue < LeftXValue And Not (EOF(12))
                                    LogLine = LineInput(12)
                                    LineParts = LogLine.Split(_ValueSeparator)
                                    PulseStartValue = Convert.ToDateTime(LineParts(0))
                                    CurrentDateValue = (PulseStartValue.Subtract(PulseStart)).TotalSeconds
                                Loop
                            End If

                            ' Handles one measurement per non-empty line, starting with the line
                            ' the time search stopped on. It ends when MeasurementCount lines have
                            ' been counted or the file ends.
                            If Not (EOF(12)) Then
                                Do
                                    If Not (LogLine = "") Then
                                        LineParts = LogLine.Split(_ValueSeparator)
                                        Counter += 1
                                        PulseStartValue = Convert.ToDateTime(LineParts(0))
                                        CurrentDateValue = (PulseStartValue.Subtract(PulseStart)).TotalSeconds

                                        ' Fields starting with nan, in any case, are not counted
                                        ' and leave the extremes untouched. If the chosen channel
                                        ' was missing from the header, its column is -1 and the
                                        ' index throws, so the call returns False through the
                                        ' Catch block.
                                        If Not (LineParts(ChannelColumn(_ChannelNumber)).ToLower.StartsWith("nan")) Then
                                            ' Val reads the number with a period as the decimal
                                            ' separator, whatever the culture.
                                            VoltageValue = CSng(Val(LineParts(ChannelColumn(_ChannelNumber))))
                                            VoltageValueCount += 1
                                            If VoltageValue > .VMax Then .VMax = VoltageValue
                                            If VoltageValue < .VMin Then .VMin = VoltageValue
                                        End If
                                        If Not (LineParts(ChannelColumn(_ChannelNumber) + 1).ToLower.StartsWith("nan")) Then
                                            CurrentValue = CSng(Val(LineParts(ChannelColumn(_ChannelNumber) + 1)))
                                            CurrentValueCount += 1
                                            If CurrentValue > .IMax Then .IMax = CurrentValue
                                            If CurrentValue < .IMin Then .IMin = CurrentValue
                                        End If
                                    End If
                                    ' Checked after the line is handled, so the file's last line
                                    ' is still processed before the loop stops.
                                    If EOF(12) Then Exit Do
                                    LogLine = LineInput(12)
                                    ProgressWindow.ProgressValue = CInt(Counter / 2)
                                Loop While (Counter < MeasurementCount)
                                FileClose(12)
                            End If


                            'Filling the uninitialized part of the distribution arrays
                            CurrentStep = (.IMax - .IMin) / 16 + 0.0000000001
                            ' Class width is one sixteenth of the range plus 1e-10. The extra
                            ' amount keeps the maximum in class 15 rather than 16, and it avoids a
                            ' zero width when all values are equal.
                            VoltageStep = (.VMax - .VMin) / 16 + 0.0000000001

                            ' Each ClassBounds entry is the lower edge of its class.
                            For i = 0 To 15
                                CurrentClassBounds(i) = .IMin + i * CurrentStep
                                VoltageClassBounds(i) = .VMin + i * VoltageStep
                                CurrentSum(i) = 0
                                VoltageSum(i) = 0
                            Next

                            ' Second pass: the file is reopened and the comment skip, first-line
                            ' read, line skip and time search are repeated, so binning starts on
                            ' the same line as the first pass.
                            FileOpen(12, CoreFileName, OpenMode.Input)
                            Do
                                LogLine = LineInput(12)
                            Loop While LogLine.StartsWith("#") And Not (EOF(12))
                            If Not (EOF(12)) Then
                                LogLine = LineInput(12) 'Skip the header line
                                ' The header was the line that ended the loop above, so the read
                                ' just before this consumed the first data line, as in the first
                                ' pass. CurrentDateValue still holds the last time from the first
                                ' pass and is reset so the time search runs again.
                                CurrentDateValue = 0
                            End If
                            For i = 0 To leftIndex - 1000
                                If Not (EOF(12)) Then
                                    LogLine = LineInput(12)
                                End If
                            Next

                            If Not (EOF(12)) Then
                                Do While CurrentDateValue < LeftXValue And Not (EOF(12))
                                    LogLine = LineInput(12)
                                    LineParts = LogLine.Split(_ValueSeparator)
                                    PulseStartValue = Convert.ToDateTime(LineParts(0))
                                    CurrentDateValue = (PulseStartValue.Subtract(PulseStart)).TotalSeconds
                                Loop
                            End If

                            ' Counter restarts so this pass stops after the same MeasurementCount
                            ' lines.
                            Counter = 0
                            If Not (EOF(12)) Then
                                Do
                                    If Not (LogLine = "") Then
                                        LineParts = LogLine.Split(_ValueSeparator)
                                        Counter += 1
                                        PulseStartValue = Convert.ToDateTime(LineParts(0))
                                        CurrentDateValue = (PulseStartValue.Subtract(PulseStart)).TotalSeconds

                                        If Not (LineParts(ChannelColumn(_ChannelNumber)).ToLower.StartsWith("nan")) Then
                                            VoltageValue = CSng(Val(LineParts(ChannelColumn(_ChannelNumber))))
                                            ' The class is (value - VMin) / VoltageStep minus 0.5,
                                            ' rounded, which acts as a floor except at exact class
                                            ' edges, where Math.Round rounds halves to even. With
                                            ' VMin 0 and VMax 16 (step just above 1), 3.7 gives
                                            ' 3.2, so class 3. VMax gives just under 15.5, so
                                            ' class 15, and VMin gives -0.5, so class 0.
                                            VoltageClass = CInt(Math.Round((VoltageValue - .VMin) / VoltageStep - 0.5))
                                            VoltageValueDistribution(VoltageClass) += 1
                                            VoltageSum(VoltageClass) += VoltageValue
                                        End If
                                        If Not (LineParts(ChannelColumn(_ChannelNumber) + 1).ToLower.StartsWith("nan")) Then
                                            CurrentValue = CSng(Val(LineParts(ChannelColumn(_ChannelNumber) + 1)))
                                            CurrentClass = CInt(Math.Round((CurrentValue - .IMin) / CurrentStep - 0.5))
                                            CurrentValueDistribution(CurrentClass) += 1
                                            CurrentSum(CurrentClass) += CurrentValue
                                        End If
                                    End If
                                    If EOF(12) Then Exit Do
                                    LogLine = LineInput(12)
                                    ProgressWindow.ProgressValue = CInt((MeasurementCount + Counter) / 2)
                                Loop While (Counter < MeasurementCount)
                                FileClose(12)
                            End If

                        End If
                    Else
                        '' Reading from Binary file
                        '---------------------------------------------------------------------------
                        'bug in SamplesPerFile valid only when all data is measured
                        SamplesPerFile = CInt(_ValueCount / _FileCount)

                        ' Pages are numbered from 1 and hold SamplesPerFile measurements each. The
                        ' amount above 0.5 stops Convert.ToInt32 from rounding x.5 to even, so
                        ' this gives floor(leftIndex / SamplesPerFile) + 1. With SamplesPerFile 1000,
                        ' leftIndex 2000 and 2500 both give page 3.
                        FileIndex = Convert.ToInt32(leftIndex / SamplesPerFile + 0.50000000000001)
                        ' Offset of leftIndex inside its page, counted in measurements. With
                        ' SamplesPerFile 1000 and leftIndex 2500, the page is 3 and the offset is
                        ' 500.
                        PositionInFile = leftIndex - (FileIndex - 1) * SamplesPerFile
                        ' Page files carry the page number in their name only when the data is
                        ' split over more than one file.
                        If _FileCount > 1 Then
                            FileName = CoreFileName + FileIndex.ToString + ".raw"
                        Else
                            FileName = CoreFileName + ".raw"
                        End If

                        If Not (File.Exists(FileName)) Then
                            ProgressWindow.Hide()
                            Return False
                        End If
                        FS = New FileStream(FileName, FileMode.Open)
                        BR = New BinaryReader(FS)

                        ' Each measurement takes 8 bytes: a 4-byte voltage Single followed by a
                        ' 4-byte current Single. Offset 500 therefore starts at byte 4000.
                        FS.Position = CLng((PositionInFile) * 8)

                        Do
                            ' Counter counts measurement slots, including values rejected by the
                            ' limits below and values not read because the page ended.
                            Counter += 1
                            If FS.Position + 4 <= FS.Length Then
                                VoltageValue = BR.ReadSingle
                                ' Voltages of 30 or more are not counted, and neither is NaN,
                                ' since it fails every comparison. Currents use a limit of 10
                                ' below.
                                If VoltageValue < 30 Then
                                    VoltageValueCount += 1
                                    If VoltageValue > .VMax Then .VMax = VoltageValue
                                    If VoltageValue < .VMin Then .VMin = VoltageValue
                                End If
                            End If
                            If FS.Position + 4 <= FS.Length Then
                                CurrentValue = BR.ReadSingle
                                If CurrentValue < 10 Then
                                    CurrentValueCount += 1
                                    If CurrentValue > .IMax Then .IMax = CurrentValue
                                    If CurrentValue < .IMin Then .IMin = CurrentValue
                                End If
                            End If


                            ' Once fewer than 8 bytes remain and more measurements are wanted,
                            ' reading continues at the start of the next numbered page. A missing
                            ' next page returns False at once.
                            If FS.Position > FS.Length - 8 And Counter < MeasurementCount Then 'Go to the next file
                                BR = Nothing
                                FS.Close()
                                FileIndex += 1
                                FileName = CoreFileName + FileIndex.ToString + ".raw"
                                If Not (File.Exists(FileName)) Then
                                    Return False
                                End If
                                FS = New FileStream(FileName, FileMode.Open)
                                BR = New BinaryReader(FS)
                                FS.Position = 0 'P
                            End If
                            ProgressWindow.ProgressValue = CInt(Counter / 2)
                        Loop While Counter < MeasurementCount

                        ' The first pass's stream is closed before the histogram pass opens the
                        ' starting page again.
                        BR = Nothing
                        FS.Close()

                        'Filling the uninitialized part of the distribution arrays
                        CurrentStep = (.IMax - .IMin) / 16 + 0.0000000001
                        ' Same class width rule as on the CSV path, using the extremes found in
                        ' the first binary pass.
                        VoltageStep = (.VMax - .VMin) / 16 + 0.0000000001

                        For i = 0 To 15
                            CurrentClassBounds(i) = .IMin + i * CurrentStep
                            VoltageClassBounds(i) = .VMin + i * VoltageStep
                            CurrentSum(i) = 0
                            VoltageSum(i) = 0
                        Next

                        ' The histogram pass starts at the same page and offset as the first pass;
                        ' PositionInFile is reused.
                        FileIndex = Convert.ToInt32(leftIndex / SamplesPerFile + 0.50000000000001)
                        If _FileCount > 1 Then
                            FileName = CoreFileName + FileIndex.ToString + ".raw"
                        Else
                            FileName = CoreFileName + ".raw"
                        End If
                        FS = New FileStream(FileName, FileMode.Open)
                        BR = New BinaryReader(FS)

                        FS.Position = CLng((PositionInFile) * 8)
                        Counter = 0
                        Do
                            Counter += 1
                            If FS.Position + 4 <= FS.Length Then
                                VoltageValue = BR.ReadSingle
                                If VoltageValue < 30 Then
                                    ' Same class rule as on the CSV path. Only voltages below 30
                                    ' are binned, matching the values counted in the first pass.
                                    VoltageClass = CInt(Math.Round((VoltageValue - .VMin) / VoltageStep - 0.5))
                                    VoltageValueDistribution(VoltageClass) += 1
                                    VoltageSum(VoltageClass) += VoltageValue
                                End If
                            End If

                            If FS.Position + 4 <= FS.Length Then
                                CurrentValue = BR.ReadSingle
                                If CurrentValue < 10 Then
                                    CurrentClass = CInt(Math.Round((CurrentValue - .IMin) / CurrentStep - 0.5))
                                    CurrentValueDistribution(CurrentClass) += 1
                                    CurrentSum(CurrentClass) += CurrentValue
                                End If
                            End If

                            ' The page change works as in the first pass. The stream left open at
                            ' the end of this loop is closed by the cleanup after the Try block.
                            If FS.Position > FS.Length - 8 And Counter < MeasurementCount Then 'Go to the next file
                                BR = Nothing
                                FS.Close()
                                FileIndex += 1
                                FileName = CoreFileName + FileIndex.ToString + ".raw"
                                If Not (File.Exists(FileName)) Then
                                    Return False
                                End If
                                FS = New FileStream(FileName, FileMode.Open)
                                BR = New BinaryReader(FS)
                                FS.Position = 0 'P
                            End If
                            ProgressWindow.ProgressValue = CInt((MeasurementCount + Counter) / 2)
                        Loop While Counter < MeasurementCount

                    End If

                    ' Turns each sum into its class mean. An empty class gives 0 / 0, which is NaN
                    ' for Double, but such a class is never used below, because its count of 0
                    ' cannot exceed the threshold.
                    For i = 0 To 15
                        VoltageSum(i) = VoltageSum(i) / VoltageValueDistribution(i)
                        CurrentSum(i) = CurrentSum(i) / CurrentValueDistribution(i)
                    Next

                    ' Low level: find the fullest of classes 0 to 7, starting from class 0. On
                    ' equal counts the lower class stays chosen, because the test is strictly
                    ' greater.
                    VoltageClass = 0
                    CurrentClass = 0
                    For i = 1 To 7
                        If VoltageValueDistribution(i) > VoltageValueDistribution(VoltageClass) Then
                            VoltageClass = i
                        End If
                    Next
                    For i = 1 To 7
                        If CurrentValueDistribution(i) > CurrentValueDistribution(CurrentClass) Then
                            CurrentClass = i
                        End If
                    Next

                    ' The chosen class is used only if it holds more than 1.25 % of that
                    ' quantity's valid values; with 2000 valid voltages it needs at least 26.
                    ' Otherwise the minimum stands in for the low level.
                    If VoltageValueDistribution(VoltageClass) > 0.0125 * VoltageValueCount Then
                        .VLow = VoltageSum(VoltageClass)
                    Else
                        .VLow = .VMin
                    End If

                    If CurrentValueDistribution(CurrentClass) > 0.0125 * CurrentValueCount Then
                        .ILow = CurrentSum(CurrentClass)
                    Else
                        .ILow = .IMin
                    End If

                    '2. calculate high values
                    VoltageClass = 8
                    ' High level: the same search over classes 8 to 15, starting from class 8.
                    CurrentClass = 8
                    For i = 9 To 15
                        If VoltageValueDistribution(i) > VoltageValueDistribution(VoltageClass) Then
                            VoltageClass = i
                        End If
                    Next
                    For i = 9 To 15
                        If CurrentValueDistribution(i) > CurrentValueDistribution(CurrentClass) Then
                            CurrentClass = i
                        End If
                    Next

                    ' Same 1.25 % rule. The maximum is used when the fullest upper class is too
                    ' sparse.
                    If VoltageValueDistribution(VoltageClass) > 0.0125 * VoltageValueCount Then
                        .VHigh = VoltageSum(VoltageClass)
                    Else
                        .VHigh = .VMax
                    End If

                    If CurrentValueDistribution(CurrentClass) > 0.0125 * CurrentValueCount Then
                        .IHigh = CurrentSum(CurrentClass)
                    Else
                        .IHigh = .IMax
                    End If

                    ' Marks Pulse as filled. This line is not reached on the rescanning path,
                    ' after an exception, or after an early return.
                    .Valid = True

                End With
            End If

            ' Reached on both the computing path and the rescanning path.
            IsNormal = True

        Catch ex As Exception
            ' The text log is closed if the error came while it was open. IsNormal stays False, so
            ' the call returns False.
            FileClose(12)
            Form1.ProgramLogging(ex.ToString)
            _Rescanning = False
        End Try

        Try
            ' Closes a .raw stream that is still open: the last page of the histogram pass, or one
            ' open when an exception was caught. On the CSV path FS is Nothing.
            If Not (FS Is Nothing) Then
                BR = Nothing
                FS.Close()
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        ' Hides the progress window whether the calculation succeeded or failed.
        ProgressWindow.Hide()

        ' False here means an exception was caught; the missing-file cases have already returned
        ' False above.
        Return IsNormal

    End Function

#End Region

End Class
