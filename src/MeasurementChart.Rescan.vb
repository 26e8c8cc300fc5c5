' Re-reads the recorded samples between two X positions from the data files on disk, compresses
' them into a bounded number of plotted points, and hands the new curves to the chart. Rescan
' turns the X range into sample indices and a compression factor, then takes one of two paths. The
' CSV path finds each channel's columns from a header line and seeks the start by timestamps. The
' binary .raw path seeks by byte offset across numbered files. Both group CompressionCount samples
' per point by averaging, negative peak or largest value, as Form1.DataCompression selects, then
' trim, set axes and call UpdateTrace.
Imports System.IO

Partial Public Class MeasurementChart
    Inherits Form

#Region "Rescan"
    'Takes data values from two datapoints, rescans data values between these data points and displays them
    Private Sub Rescan(ByVal LeftXValue As Double, ByVal RightXValue As Double)

        ' Only the .raw path assigns these. The cleanup Try after the main block closes RawFile
        ' only when it is not Nothing, so on the CSV path that cleanup does nothing.
        Dim RawFile As FileStream
        Dim TraceReader As BinaryReader
        ' Built from CoreFileName, an optional one-based file number and ".raw"; it is rebuilt
        ' each time the .raw path rolls over to the next file.
        Dim CurrentFileName As String
        ' CurrentData and VoltageData are Single because the .raw path fills them with
        ' BinaryReader.ReadSingle, while PowerData is only filled on the CSV path through Val,
        ' which returns a Double.
        Dim CurrentData As Single = 0
        Dim VoltageData As Single = 0
        Dim PowerData As Double = 0

        ' Counts the samples in the group being built, from 1 up to CompressionCount; it is reset
        ' to 0 each time a group is turned into a plotted point.
        Dim CompressionIndex As Integer = 0
        ' Four entries per array, one per channel 0 to 3; channel i's current, voltage and power
        ' traces all sit at index i, and ReadAhead and chanArray use the same indexing.
        Dim CurrentTrace(3) As Diagram.Curve
        Dim VoltageTrace(3) As Diagram.Curve
        Dim PowerTrace(3) As Diagram.Curve
        ' Number of compressed points emitted so far, which is also the slot the next point is
        ' written to; every scan loop stops once it reaches PointCount.
        Dim CurrentCount As Integer = 0

        ' The extremes start beyond any stored value so the first stored Y replaces both. Each
        ' pair is shared by all four channels, giving one range per quantity rather than per
        ' channel; if no point is ever stored, the maximum stays -10000000000.0 and the minimum
        ' 10000000000.0 when the axes are set.
        Dim CurrentCurveMaximum As Double = -10000000000.0
        Dim CurrentCurveMinimum As Double = 10000000000.0
        Dim VoltageCurveMaximum As Double = -10000000000.0
        Dim VoltageCurveMinimum As Double = 10000000000.0
        Dim PowerCurveMaximum As Double = -10000000000.0
        Dim PowerCurveMinimum As Double = 10000000000.0

        ' Per-channel accumulators for the group in progress. Each compression case resets them to
        ' its own starting value: 0 for averaging, 10000000000.0 for negative peak and
        ' -10000000000.0 for the largest-value case.
        Dim CurrentArray As Double() = {-10000000000.0, -10000000000.0, -10000000000.0, -10000000000.0}
        Dim VoltageArray As Double() = {-10000000000.0, -10000000000.0, -10000000000.0, -10000000000.0}
        Dim PowerArray As Double() = {-10000000000.0, -10000000000.0, -10000000000.0, -10000000000.0}

        Dim LeftIndex As Integer 'zero-based location of LeftXValue in data
        Dim RightIndex As Integer 'zero-based location of RightXValue in data
        Dim InstantDataValue As String = "" 'Represents a raw unsplit line of data from CSV
        ' chanArray(i) becomes the CSV column holding channel i's voltage, with current and power
        ' in the next two columns; -1 means the channel was not found in the header, and such a
        ' channel is never read.
        Dim chanArray As Integer() = {-1, -1, -1, -1}
        ' Marks the channels whose traces are built and later passed to UpdateTrace. The CSV path
        ' sets it from the channel lists of the visible traces; the .raw path sets only channel 0.
        Dim ReadAhead As Boolean() = {False, False, False, False}
        ' Next index passed to UpdateTrace, so the traces handed over are numbered consecutively
        ' from 0.
        Dim TraceIndex As Integer = 0
        Dim CompressionCount As Integer
        Try
            ' Application.DoEvents runs inside every scan loop, so a UI event can call Rescan
            ' again while a scan is running; the flag makes such a call return at once.
            If Not _Rescanning Then
                _Rescanning = True
                ' Stays False for the whole scan, including the SetYAxes call near the end, and is
                ' set back to True only after the main Try.
                _AutoYAxesEnabled = False
                ' CInt rounds to the nearest integer, halves to even. With Period 0.001,
                ' LeftXValue 2.0 and RightXValue 2.5 give indices 2000 and 2500, so BoundaryPoints
                ' is 501. A Period of 0 makes the quotient infinite or undefined, CInt throws, and
                ' the Catch logs it.
                LeftIndex = CInt(LeftXValue / Period)
                RightIndex = CInt(RightXValue / Period)
                Dim BoundaryPoints As Integer = RightIndex - LeftIndex + 1

                If _Live Then
                    ' For 250,001 points, 2.50001 - 0.5 = 2.00001 rounds to 2; for 50,000 points
                    ' the result is 0 and is raised to 1 below. Because of the -0.5 shift the
                    ' factor stays 1 up to about 200,000 points, so large spans yield roughly
                    ' 100,000 to 200,000 points per trace. Both branches compute the same value.
                    CompressionCount = CInt(BoundaryPoints / 100000 - 0.5)
                Else
                    CompressionCount = CInt(BoundaryPoints / 100000 - 0.5)
                End If
                If CompressionCount < 1 Then CompressionCount = 1
                ' With 250,001 points and a factor of 2, 125,000.5 rounds half to even to 125,000.
                ' Every trace array is sized to this count, and all scan loops stop when
                ' CurrentCount reaches it.
                Dim PointCount As Integer = CInt(BoundaryPoints / CompressionCount)
                ProgressWindow.Title = "Rescanning ..."
                ' Centres the progress window over this form using the form's screen position and
                ' both widths and heights.
                ProgressWindow.Location = New Point(Location.X + (Me.Width - ProgressWindow.Width) / 2, Location.Y + (Me.Height - ProgressWindow.Height) / 2)
                ' Progress is measured in emitted points: each scan loop sets ProgressValue to
                ' CurrentCount after every group, so the bar is full exactly when PointCount
                ' points exist.
                ProgressWindow.MaxProgress = PointCount
                ProgressWindow.ProgressValue = 0
                ProgressWindow.Show()

#Region "CSV"
                ' The file type comparison ignores case; any other type falls through to the
                ' binary .raw path.
                If _FileType.ToLower = "csv" Then

                    ' Marks every channel that a visible current trace uses. The channel numbers
                    ' index ReadAhead directly, so they must be -1 or 0 to 3; any other value
                    ' throws and ends in the Catch.
                    If _ShowCurrent Then
                        For i = 0 To CurrentTraceCount - 1
                            If CurrentTraceChannel(i) > -1 Then
                                ReadAhead(CurrentTraceChannel(i)) = True
                            End If
                        Next
                    End If

                    If _ShowVoltage Then
                        For i = 0 To VoltTraceCount - 1
                            If VoltTraceChannel(i) > -1 Then
                                ReadAhead(VoltTraceChannel(i)) = True
                            End If
                        Next
                    End If

                    If _ShowPower Then
                        For i = 0 To PowerTraceCount - 1
                            If PowerTraceChannel(i) > -1 Then
                                ReadAhead(PowerTraceChannel(i)) = True
                            End If
                        Next
                    End If

                    ' This early Exit Sub skips the reset after the Try blocks, so the flags and
                    ' the progress window are restored here.
                    If Not System.IO.File.Exists(CoreFileName) Then
                        ProgressWindow.Hide()
                        _Rescanning = False
                        _AutoYAxesEnabled = True
                        Exit Sub
                    End If

                    'Find the channel of the file
                    FileOpen(12, CoreFileName, OpenMode.Input)

                    ' The CSV is opened under file number 12, which every LineInput, EOF and
                    ' FileClose on this path uses. The loop stops on the first line not starting
                    ' with "#", and that line is parsed as the channel header; if every line
                    ' begins with "#", EOF ends the loop instead.
                    Do  'Channel info is contained in the 2nd line of the file, which starts with "#", which a do loop will skip
                        InstantDataValue = LineInput(12)
                    Loop Until (InstantDataValue.StartsWith("#") = False) Or (EOF(12))

                    ' The header is parsed only when it is non-empty and more lines follow.
                    ' Otherwise chanArray stays all -1, no channel values are ever read, and every
                    ' trace ends up empty after trimming.
                    If (InstantDataValue <> "") And (Not EOF(12)) Then

                        ' _ValueSeparator is the field delimiter used for the header and for every
                        ' data row on this path.
                        Dim arrSplitString As String() = InstantDataValue.Split(_ValueSeparator)

                        If arrSplitString.Length > 1 Then
                            ' The second character of field 1 says which channel owns columns 1 to
                            ' 3. If it is "3", chanArray(2) = 1, so channel 3's voltage, current
                            ' and power come from columns 1, 2 and 3. Every field tested here must
                            ' have at least two characters, because Substring(1, 1) reads the
                            ' second one.
                            If arrSplitString(1).Substring(1, 1) = "1" Then chanArray(0) = 1
                            If arrSplitString(1).Substring(1, 1) = "2" Then chanArray(1) = 1
                            If arrSplitString(1).Substring(1, 1) = "3" Then chanArray(2) = 1
                            If arrSplitString(1).Substring(1, 1) = "4" Then chanArray(3) = 1
                            ' Later blocks of three start at columns 4, 7 and 10, and each is
                            ' matched only against its own channel number. In a file whose second
                            ' block is channel 3, field 4 holds "3", matches nothing, and channel
                            ' 3 is found only if it sits in field 1 or field 7.
                            If arrSplitString.Length > 4 Then
                                If arrSplitString(4).Substring(1, 1) = "2" Then chanArray(1) = 4
                            End If
                            If arrSplitString.Length > 7 Then
                                If arrSplitString(7).Substring(1, 1) = "3" Then chanArray(2) = 7
                            End If
                            If arrSplitString.Length > 10 Then
                                If arrSplitString(10).Substring(1, 1) = "4" Then chanArray(3) = 10
                            End If
                        End If

                    End If

                    ' The line read here replaces the header line already parsed; this row is kept
                    ' as the first data row and supplies the base timestamp below.
                    If Not EOF(12) Then
                        InstantDataValue = LineInput(12) 'Skip the row of column headers
                    End If

                    'InstantDataValue now stores the first actual data line of the file

                    'Store start date
                    Dim BaseDate As Date
                    Dim InstantTime As Double
                    ' Field 0 is parsed by Convert.ToDateTime under the current culture. Every
                    ' later row's time becomes seconds since this BaseDate, so X values on the CSV
                    ' path are seconds from the first data row. If the row is empty, BaseDate
                    ' keeps Date's default value.
                    If InstantDataValue <> "" Then
                        Dim arrSplitString As String() = InstantDataValue.Split(_ValueSeparator)
                        BaseDate = Convert.ToDateTime(arrSplitString(0))
                        InstantTime = 0
                    End If

                    'Initialize arrays
                    For i = 0 To 3
                        ' All three arrays are allocated for each marked channel, whatever is
                        ' shown, so the trimming loop can read any of them. New arrays are
                        ' zero-filled, and the trailing-zero trim depends on that.
                        If ReadAhead(i) Then
                            CurrentTrace(i).XArray = (New Double(PointCount - 1) {})
                            CurrentTrace(i).YArray = (New Double(PointCount - 1) {})
                            VoltageTrace(i).XArray = (New Double(PointCount - 1) {})
                            VoltageTrace(i).YArray = (New Double(PointCount - 1) {})
                            PowerTrace(i).XArray = (New Double(PointCount - 1) {})
                            PowerTrace(i).YArray = (New Double(PointCount - 1) {})
                        End If
                    Next

                    'Proceed to starting line
                    For i = 0 To LeftIndex - 1000
                        ' This coarse skip reads LeftIndex - 999 lines without parsing them;
                        ' LeftIndex 5000 runs i from 0 to 4000, reading 4001 lines. It stops about
                        ' 1000 rows short of the start so the timestamp search below finishes the
                        ' positioning, and with LeftIndex under 1000 it reads nothing.
                        If Not EOF(12) Then InstantDataValue = LineInput(12) 'InstantDataValue is the first line within the left boundary
                    Next
                    ' InstantTime is still 0 here, so whenever LeftXValue > 0 the search reads at
                    ' least one line. It stops at the first row whose seconds since BaseDate reach
                    ' LeftXValue, and that row is the first one grouped. If the coarse skip
                    ' already passed the start, the first row read ends the search.
                    If Not EOF(12) Then
                        'Find actual starting line
                        While InstantTime < LeftXValue And Not EOF(12)
                            InstantDataValue = LineInput(12)
                            Dim arrSplitString As String() = InstantDataValue.Split(_ValueSeparator)
                            Dim DateTimeDifference As TimeSpan = Convert.ToDateTime(arrSplitString(0)).Subtract(BaseDate)
                            InstantTime = DateTimeDifference.TotalSeconds
                        End While
                    End If

                    ' The three cases share the same point-storing code and differ only in the
                    ' accumulators' starting value and in how each sample is combined: summed then
                    ' divided, smallest kept, or largest kept.
                    Select Case Form1.DataCompression
                        Case Form1.CompressionMode.Average
                            For i = 0 To 3
                                ' Only channels that are both wanted and found in the header are
                                ' reset to 0; the others keep -10000000000.0 and are never touched
                                ' in this case.
                                If ReadAhead(i) And chanArray(i) > -1 Then
                                    CurrentArray(i) = 0
                                    VoltageArray(i) = 0
                                    PowerArray(i) = 0
                                End If
                            Next

                            'Point in file is currently at first included point
                            If Not EOF(12) Then
                                Do
                                    ' Empty rows are skipped entirely: they neither count toward
                                    ' the group nor change InstantTime.
                                    If InstantDataValue <> "" Then

                                        'Render InstantDataValue to instant, current, and voltage values
                                        Dim arrSplitString As String() = InstantDataValue.Split(_ValueSeparator)
                                        ' Each non-empty row counts toward the group, even when
                                        ' the limits below reject some of its values.
                                        CompressionIndex = CompressionIndex + 1

                                        ' InstantTime is overwritten by every row, so when a group
                                        ' closes, the X stored for its point is the time of the
                                        ' last row in that group.
                                        Dim DateTimeDifference As TimeSpan = Convert.ToDateTime(arrSplitString(0)).Subtract(BaseDate)
                                        InstantTime = DateTimeDifference.TotalSeconds

                                        For i = 0 To 3
                                            If ReadAhead(i) And chanArray(i) > -1 Then
                                                ' Val reads a leading number and yields 0 for a
                                                ' field that does not start with one. A row with
                                                ' fewer fields than chanArray(i) + 3 makes the array
                                                ' index throw, which ends the scan in the Catch.
                                                VoltageData = CSng(Val(arrSplitString(chanArray(i))))
                                                CurrentData = CSng(Val(arrSplitString(chanArray(i) + 1)))
                                                PowerData = (Val(arrSplitString(chanArray(i) + 2)))

                                                ' Current at or above 10000.0, voltage at or above
                                                ' 30 and power at or above 300000 add nothing to the
                                                ' sums. With a factor of 2, accepted currents 1.0
                                                ' and 3.0 give (1.0 + 3.0) / 2 = 2.0 for that point.
                                                If CurrentData < 10000.0 Then
                                                    CurrentArray(i) = CurrentArray(i) + CurrentData
                                                End If
                                                If VoltageData < 30 Then
                                                    VoltageArray(i) = VoltageArray(i) + VoltageData
                                                End If
                                                If PowerData < 300000 Then
                                                    PowerArray(i) = PowerArray(i) + PowerData
                                                End If
                                            End If
                                        Next
                                        'Add values to averages
                                        If CompressionIndex = CompressionCount Then
                                            ' When the group is full, each active channel turns
                                            ' its accumulators into one point at the same slot,
                                            ' CurrentCount.
                                            For i = 0 To 3
                                                If ReadAhead(i) And chanArray(i) > -1 Then
                                                    CurrentArray(i) = CurrentArray(i) / CompressionCount
                                                    VoltageArray(i) = VoltageArray(i) / CompressionCount
                                                    PowerArray(i) = PowerArray(i) / CompressionCount

                                                    ' Slots left unfilled when the data ends early keep
                                                    ' X = 0, and the trim loop after the scan removes them.
                                                    If CurrentCount < PointCount Then
                                                        ' All three quantities of a channel get the same X,
                                                        ' and since CurrentCount is shared, every channel's
                                                        ' point at a slot also shares that X.
                                                        CurrentTrace(i).XArray(CurrentCount) = InstantTime
                                                        ' The test against the -10000000000.0 sentinel
                                                        ' decides whether the group produced a value. An
                                                        ' averaged value always passes, because the sums
                                                        ' start at 0; the fallbacks repeat the previous
                                                        ' point's Y, or use 0.0 for the first slot, and
                                                        ' leave the shared minimum and maximum untouched.
                                                        If CurrentArray(i) > -10000000000.0 Then
                                                            ' These extremes collect values from every channel,
                                                            ' so the axis range covers all shown traces of the
                                                            ' quantity.
                                                            If CurrentArray(i) > CurrentCurveMaximum Then
                                                                CurrentCurveMaximum = CurrentArray(i)
                                                            End If
                                                            If CurrentArray(i) < CurrentCurveMinimum Then
                                                                CurrentCurveMinimum = CurrentArray(i)
                                                            End If
                                                            CurrentTrace(i).YArray(CurrentCount) = CurrentArray(i)
                                                        ElseIf CurrentCount > 0 Then
                                                            CurrentTrace(i).YArray(CurrentCount) = CurrentTrace(i).YArray(CurrentCount - 1)
                                                        Else
                                                            CurrentTrace(i).YArray(CurrentCount) = 0.0
                                                        End If
                                                        VoltageTrace(i).XArray(CurrentCount) = InstantTime
                                                        If VoltageArray(i) > -10000000000.0 Then
                                                            If VoltageArray(i) > VoltageCurveMaximum Then
                                                                VoltageCurveMaximum = VoltageArray(i)
                                                            End If
                                                            If VoltageArray(i) < VoltageCurveMinimum Then
                                                                VoltageCurveMinimum = VoltageArray(i)
                                                            End If
                                                            VoltageTrace(i).YArray(CurrentCount) = VoltageArray(i)
                                                        ElseIf CurrentCount > 0 Then
                                                            VoltageTrace(i).YArray(CurrentCount) = VoltageTrace(i).YArray(CurrentCount - 1)
                                                        Else
                                                            VoltageTrace(i).YArray(CurrentCount) = 0.0
                                                        End If
                                                        PowerTrace(i).XArray(CurrentCount) = InstantTime
                                                        If PowerArray(i) > -10000000000.0 Then
                                                            If PowerArray(i) > PowerCurveMaximum Then
                                                                PowerCurveMaximum = PowerArray(i)
                                                            End If
                                                            If PowerArray(i) < PowerCurveMinimum Then
                                                                PowerCurveMinimum = PowerArray(i)
                                                            End If
                                                            PowerTrace(i).YArray(CurrentCount) = PowerArray(i)
                                                        ElseIf CurrentCount > 0 Then
                                                            PowerTrace(i).YArray(CurrentCount) = PowerTrace(i).YArray(CurrentCount - 1)
                                                        Else
                                                            PowerTrace(i).YArray(CurrentCount) = 0.0
                                                        End If
                                                    End If

                                                    ' The sums are cleared so the next group starts from
                                                    ' 0.
                                                    CurrentArray(i) = 0
                                                    VoltageArray(i) = 0
                                                    PowerArray(i) = 0
                                                End If
                                            Next

                                            ' CurrentCount advances once per group, after all
                                            ' channels are written, which keeps every trace's slot
                                            ' index in step.
                                            CurrentCount = CurrentCount + 1
                                            ProgressWindow.ProgressValue = CurrentCount
                                            CompressionIndex = 0
                                            ' DoEvents lets the progress window repaint and the
                                            ' form handle input mid-scan; the _Rescanning flag
                                            ' keeps a re-entrant Rescan call from starting a
                                            ' second scan.
                                            Application.DoEvents()
                                        End If
                                    End If

                                    ' The EOF check comes before reading, so after the last row is
                                    ' processed the loop ends; a final group with fewer than
                                    ' CompressionCount rows is never turned into a point.
                                    If EOF(12) Then Exit Do
                                    'Get next line
                                    InstantDataValue = LineInput(12) 'Last line of right chart boundary

                                Loop While CurrentCount < PointCount


                            End If
                        ' All four channels start at 10000000000.0, so the first accepted sample
                        ' of a group always replaces the start value.
                        Case Form1.CompressionMode.NegPeak
                            For i = 0 To 3
                                CurrentArray(i) = 10000000000.0
                                VoltageArray(i) = 10000000000.0
                                PowerArray(i) = 10000000000.0
                            Next

                            'Point in file is currently at first included point
                            If Not EOF(12) Then
                                Do
                                    If InstantDataValue <> "" Then
                                        'Render InstantDataValue to instant, current, and voltage values
                                        Dim arrSplitString As String() = InstantDataValue.Split(_ValueSeparator)
                                        CompressionIndex = CompressionIndex + 1

                                        Dim DateTimeDifference As TimeSpan = Convert.ToDateTime(arrSplitString(0)).Subtract(BaseDate)
                                        InstantTime = DateTimeDifference.TotalSeconds

                                        For i = 0 To 3
                                            If ReadAhead(i) And chanArray(i) > -1 Then
                                                VoltageData = CSng(Val(arrSplitString(chanArray(i))))
                                                CurrentData = CSng(Val(arrSplitString(chanArray(i) + 1)))
                                                PowerData = (Val(arrSplitString(chanArray(i) + 2)))

                                                If CurrentData < 10000.0 Then
                                                    ' Only accepted values below the current smallest
                                                    ' replace it, so the point becomes the group's
                                                    ' minimum for that channel.
                                                    If CurrentData < CurrentArray(i) Then
                                                        CurrentArray(i) = CurrentData
                                                    End If
                                                End If
                                                If VoltageData < 30 Then
                                                    If VoltageData < VoltageArray(i) Then
                                                        VoltageArray(i) = VoltageData
                                                    End If
                                                End If
                                                If PowerData < 300000 Then
                                                    If PowerData < PowerArray(i) Then
                                                        PowerArray(i) = PowerData
                                                    End If
                                                End If
                                            End If
                                        Next
                                        'Add values to averages
                                        If CompressionIndex = CompressionCount Then
                                            For i = 0 To 3
                                                If ReadAhead(i) And chanArray(i) > -1 Then

                                                    If CurrentCount < PointCount Then
                                                        CurrentTrace(i).XArray(CurrentCount) = InstantTime
                                                        ' The same storing steps as in the averaging case;
                                                        ' only the reset value after the group differs.
                                                        If CurrentArray(i) > -10000000000.0 Then
                                                            If CurrentArray(i) > CurrentCurveMaximum Then
                                                                CurrentCurveMaximum = CurrentArray(i)
                                                            End If
                                                            If CurrentArray(i) < CurrentCurveMinimum Then
                                                                CurrentCurveMinimum = CurrentArray(i)
                                                            End If
                                                            CurrentTrace(i).YArray(CurrentCount) = CurrentArray(i)
                                                        ElseIf CurrentCount > 0 Then
                                                            CurrentTrace(i).YArray(CurrentCount) = CurrentTrace(i).YArray(CurrentCount - 1)
                                                        Else
                                                            CurrentTrace(i).YArray(CurrentCount) = 0.0
                                                        End If
                                                        VoltageTrace(i).XArray(CurrentCount) = InstantTime
                                                        If VoltageArray(i) > -10000000000.0 Then
                                                            If VoltageArray(i) > VoltageCurveMaximum Then
                                                                VoltageCurveMaximum = VoltageArray(i)
                                                            End If
                                                            If VoltageArray(i) < VoltageCurveMinimum Then
                                                                VoltageCurveMinimum = VoltageArray(i)
                                                            End If
                                                            VoltageTrace(i).YArray(CurrentCount) = VoltageArray(i)
                                                        ElseIf CurrentCount > 0 Then
                                                            VoltageTrace(i).YArray(CurrentCount) = VoltageTrace(i).YArray(CurrentCount - 1)
                                                        Else
                                                            VoltageTrace(i).YArray(CurrentCount) = 0.0
                                                        End If
                                                        PowerTrace(i).XArray(CurrentCount) = InstantTime
                                                        If PowerArray(i) > -10000000000.0 Then
                                                            If PowerArray(i) > PowerCurveMaximum Then
                                                                PowerCurveMaximum = PowerArray(i)
                                                            End If
                                                            If PowerArray(i) < PowerCurveMinimum Then
                                                                PowerCurveMinimum = PowerArray(i)
                                                            End If
                                                            PowerTrace(i).YArray(CurrentCount) = PowerArray(i)
                                                        ElseIf CurrentCount > 0 Then
                                                            PowerTrace(i).YArray(CurrentCount) = PowerTrace(i).YArray(CurrentCount - 1)
                                                        Else
                                                            PowerTrace(i).YArray(CurrentCount) = 0.0
                                                        End If
                                                    End If
                                                    ' Each channel restarts at 10000000000.0 so the next
                                                    ' group's minimum is found from scratch.
                                                    CurrentArray(i) = 10000000000.0
                                                    VoltageArray(i) = 10000000000.0
                                                    PowerArray(i) = 10000000000.0
                                                End If
                                            Next

                                            CurrentCount = CurrentCount + 1
                                            ProgressWindow.ProgressValue = CurrentCount
                                            CompressionIndex = 0
                                            Application.DoEvents()
                                        End If
                                    End If

                                    If EOF(12) Then Exit Do
                                    'Get next line
                                    InstantDataValue = LineInput(12) 'Last line of right chart boundary

                                Loop While CurrentCount < PointCount
                            End If
                        ' This case keeps the largest accepted value of each group; accumulators
                        ' start at the sentinel -10000000000.0.
                        Case Else
                            For i = 0 To 3
                                CurrentArray(i) = -10000000000.0
                                VoltageArray(i) = -10000000000.0
                                PowerArray(i) = -10000000000.0
                            Next
                            If Not EOF(12) Then
                                'Point in file is currently at first included point
                                Do
                                    If InstantDataValue <> "" Then

                                        'Render InstantDataValue to instant, current, and voltage values
                                        Dim arrSplitString As String() = InstantDataValue.Split(_ValueSeparator)

                                        CompressionIndex = CompressionIndex + 1
                                        Dim DateTimeDifference As TimeSpan = Convert.ToDateTime(arrSplitString(0)).Subtract(BaseDate)
                                        InstantTime = DateTimeDifference.TotalSeconds

                                        For i = 0 To 3
                                            If ReadAhead(i) And chanArray(i) > -1 Then

                                                VoltageData = CSng(Val(arrSplitString(chanArray(i))))
                                                CurrentData = CSng(Val(arrSplitString(chanArray(i) + 1)))
                                                PowerData = (Val(arrSplitString(chanArray(i) + 2)))

                                                If CurrentData < 10000.0 Then
                                                    ' Only accepted values above the current largest
                                                    ' replace it. A group where the limits reject
                                                    ' everything keeps the sentinel.
                                                    If CurrentData > CurrentArray(i) Then
                                                        CurrentArray(i) = CurrentData
                                                    End If
                                                End If
                                                If VoltageData < 30 Then
                                                    If VoltageData > VoltageArray(i) Then
                                                        VoltageArray(i) = VoltageData
                                                    End If
                                                End If
                                                If PowerData < 300000 Then
                                                    If PowerData > PowerArray(i) Then
                                                        PowerArray(i) = PowerData
                                                    End If
                                                End If
                                            End If

                                        Next
                                        'Add values to averages
                                        If CompressionIndex = CompressionCount Then
                                            For i = 0 To 3
                                                If ReadAhead(i) And chanArray(i) > -1 Then
                                                    If CurrentCount < PointCount Then
                                                        CurrentTrace(i).XArray(CurrentCount) = InstantTime

                                                        ' A group left at the sentinel fails this test, so
                                                        ' its point repeats the previous Y, or 0.0 for the
                                                        ' first slot, and the shared extremes are not
                                                        ' updated.
                                                        If CurrentArray(i) > -10000000000.0 Then
                                                            If CurrentArray(i) > CurrentCurveMaximum Then
                                                                CurrentCurveMaximum = CurrentArray(i)
                                                            End If
                                                            If CurrentArray(i) < CurrentCurveMinimum Then
                                                                CurrentCurveMinimum = CurrentArray(i)
                                                            End If
                                                            CurrentTrace(i).YArray(CurrentCount) = CurrentArray(i)

                                                        ElseIf CurrentCount > 0 Then
                                                            CurrentTrace(i).YArray(CurrentCount) = CurrentTrace(i).YArray(CurrentCount - 1)
                                                        Else
                                                            CurrentTrace(i).YArray(CurrentCount) = 0.0
                                                        End If
                                                        VoltageTrace(i).XArray(CurrentCount) = InstantTime
                                                        If VoltageArray(i) > -10000000000.0 Then
                                                            If VoltageArray(i) > VoltageCurveMaximum Then
                                                                VoltageCurveMaximum = VoltageArray(i)
                                                            End If
                                                            If VoltageArray(i) < VoltageCurveMinimum Then
                                                                VoltageCurveMinimum = VoltageArray(i)
                                                            End If
                                                            VoltageTrace(i).YArray(CurrentCount) = VoltageArray(i)
                                                        ElseIf CurrentCount > 0 Then
                                                            VoltageTrace(i).YArray(CurrentCount) = VoltageTrace(i).YArray(CurrentCount - 1)
                                                        Else
                                                            VoltageTrace(i).YArray(CurrentCount) = 0.0
                                                        End If
                                                        PowerTrace(i).XArray(CurrentCount) = InstantTime
                                                        If PowerArray(i) > -10000000000.0 Then
                                                            If PowerArray(i) > PowerCurveMaximum Then
                                                                PowerCurveMaximum = PowerArray(i)
                                                            End If
                                                            If PowerArray(i) < PowerCurveMinimum Then
                                                                PowerCurveMinimum = PowerArray(i)
                                                            End If
                                                            PowerTrace(i).YArray(CurrentCount) = PowerArray(i)
                                                        ElseIf CurrentCount > 0 Then
                                                            PowerTrace(i).YArray(CurrentCount) = PowerTrace(i).YArray(CurrentCount - 1)
                                                        Else
                                                            PowerTrace(i).YArray(CurrentCount) = 0.0
                                                        End If

                                                    End If
                                                    ' Resetting to the sentinel lets the next group's
                                                    ' emptiness be detected the same way.
                                                    CurrentArray(i) = -10000000000.0
                                                    VoltageArray(i) = -10000000000.0
                                                    PowerArray(i) = -10000000000.0
                                                End If
                                            Next

                                            CurrentCount = CurrentCount + 1
                                            ProgressWindow.ProgressValue = CurrentCount
                                            CompressionIndex = 0
                                            Application.DoEvents()
                                        End If
                                    End If

                                    If EOF(12) Then Exit Do
                                    'Get next line
                                    If Not EOF(12) Then InstantDataValue = LineInput(12) 'Last line of right chart boundary

                                Loop While CurrentCount < PointCount
                            End If
                    End Select
                    ' The CSV is closed before the shared trimming and axis section; if an
                    ' exception interrupts the scan, the Catch closes file 12 instead.
                    FileClose(12)

#End Region

#Region ".raw"
                Else 'File is raw or b16
                    ' The binary path builds only channel 0 and only its current and voltage
                    ' traces; its power arrays are not allocated.
                    ReadAhead(0) = True
                    CurrentTrace(0).XArray = (New Double(PointCount - 1) {})
                    CurrentTrace(0).YArray = (New Double(PointCount - 1) {})
                    VoltageTrace(0).XArray = (New Double(PointCount - 1) {})
                    VoltageTrace(0).YArray = (New Double(PointCount - 1) {})
                    'Read Data
                    Dim DataSize As Integer = CInt(_ValueCount / _FileCount)
                    ' One-based number of the file holding sample LeftIndex. With 1000 samples per
                    ' file, LeftIndex 2500 gives 2.5 + 0.50000000000001, which rounds to 3, and
                    ' LeftIndex 2000 gives 2.50000000000001, which also rounds to 3. File 3 holds
                    ' samples 2000 to 2999.
                    Dim CurrentFileIndex As Integer = CInt((LeftIndex / DataSize) + 0.50000000000001)
                    ' Continuing the example, LeftIndex 2500 in file 3 gives 2500 - 2 * 1000 =
                    ' 500, and LeftIndex 2000 gives 0.
                    Dim PositionInCurrentFile As Integer = LeftIndex - (CurrentFileIndex - 1) * DataSize 'zero-based location of X in current file
                    ' With more than one file, the names carry the file number; a single file uses
                    ' CoreFileName plus ".raw" alone.
                    If FileCount > 1 Then
                        CurrentFileName = CoreFileName & CurrentFileIndex.ToString & ".raw"
                    Else
                        CurrentFileName = CoreFileName & ".raw"
                    End If
                    ' As on the CSV path, this early exit restores the flags and progress window
                    ' itself.
                    If Not System.IO.File.Exists(CurrentFileName) Then
                        ProgressWindow.Hide()
                        _Rescanning = False
                        _AutoYAxesEnabled = True
                        Exit Sub
                    End If
                    RawFile = New FileStream(CurrentFileName, FileMode.Open)
                    TraceReader = New BinaryReader(RawFile)
                    ' Each sample is 8 bytes: a Single read first into VoltageData and a Single
                    ' read second into CurrentData. Sample 500 therefore starts at byte 4000.
                    RawFile.Position = PositionInCurrentFile * 8

                    Select Case Form1.DataCompression
                        ' Each pass of this loop consumes one sample: a voltage Single, then a
                        ' current Single.
                        Case Form1.CompressionMode.Average
                            CurrentArray(0) = 0
                            VoltageArray(0) = 0
                            Do
                                CompressionIndex = CompressionIndex + 1
                                ' Each read needs four more bytes to fit in the file; a pass
                                ' without them still counts toward the group.
                                If RawFile.Position + 4 <= RawFile.Length Then
                                    'Read voltage from current file
                                    VoltageData = TraceReader.ReadSingle
                                    If VoltageData < 30 Then
                                        VoltageArray(0) = VoltageArray(0) + VoltageData
                                    End If
                                End If
                                If RawFile.Position + 4 <= RawFile.Length Then
                                    'Read current from current file
                                    CurrentData = TraceReader.ReadSingle
                                    ' On this path current is accepted only below 10.0, a
                                    ' different limit from the CSV path's 10000.0.
                                    If CurrentData < 10.0 Then
                                        CurrentArray(0) = CurrentArray(0) + CurrentData
                                    End If
                                End If
                                If CompressionIndex = CompressionCount Then
                                    'Add data to averages
                                    CurrentArray(0) = CurrentArray(0) / CompressionCount
                                    VoltageArray(0) = VoltageArray(0) / CompressionCount
                                    If CurrentCount < PointCount Then
                                        ' X is computed, not read. With LeftXValue 2.0, Period
                                        ' 0.001 and a factor of 2, point 3 gets 2.0 + 0.001 * 2 *
                                        ' 3 = 2.006, the start of its group, whereas the CSV path
                                        ' uses the time of the group's last row.
                                        CurrentTrace(0).XArray(CurrentCount) = LeftXValue + Period * CompressionCount * CurrentCount
                                        If CurrentArray(0) > -10000000000.0 Then
                                            If CurrentArray(0) > CurrentCurveMaximum Then
                                                CurrentCurveMaximum = CurrentArray(0)
                                            End If
                                            If CurrentArray(0) < CurrentCurveMinimum Then
                                                CurrentCurveMinimum = CurrentArray(0)
                                            End If
                                            CurrentTrace(0).YArray(CurrentCount) = CurrentArray(0)
                                        ElseIf CurrentCount > 0 Then
                                            CurrentTrace(0).YArray(CurrentCount) = CurrentTrace(0).YArray(CurrentCount - 1)
                                        Else
                                            CurrentTrace(0).YArray(CurrentCount) = 0.0
                                        End If
                                        VoltageTrace(0).XArray(CurrentCount) = LeftXValue + Period * CompressionCount * CurrentCount
                                        If VoltageArray(0) > -10000000000.0 Then
                                            If VoltageArray(0) > VoltageCurveMaximum Then
                                                VoltageCurveMaximum = VoltageArray(0)
                                            End If
                                            If VoltageArray(0) < VoltageCurveMinimum Then
                                                VoltageCurveMinimum = VoltageArray(0)
                                            End If
                                            VoltageTrace(0).YArray(CurrentCount) = VoltageArray(0)
                                        ElseIf CurrentCount > 0 Then
                                            VoltageTrace(0).YArray(CurrentCount) = VoltageTrace(0).YArray(CurrentCount - 1)
                                        Else
                                            VoltageTrace(0).YArray(CurrentCount) = 0.0
                                        End If
                                    End If
                                    ' The counter, progress and accumulators are updated after
                                    ' both traces are written, ready for the next group.
                                    CurrentCount = CurrentCount + 1
                                    ProgressWindow.ProgressValue = CurrentCount
                                    CompressionIndex = 0
                                    CurrentArray(0) = 0
                                    VoltageArray(0) = 0
                                    Application.DoEvents()
                                End If

                                'Get new file if at end of current file
                                If RawFile.Position > RawFile.Length - 8 And CurrentCount < PointCount Then
                                    ' This step runs when fewer than 8 bytes remain, that is, no
                                    ' whole sample is left; in an 8000-byte file, position 8000
                                    ' exceeds 7992. The next numbered file is opened from byte 0.
                                    ' If it does not exist the loop ends, and the unwritten slots
                                    ' keep X = 0 for the trim to remove.
                                    TraceReader = Nothing
                                    RawFile.Close()
                                    CurrentFileIndex = CurrentFileIndex + 1
                                    CurrentFileName = CoreFileName & CurrentFileIndex.ToString & ".raw"
                                    If Not System.IO.File.Exists(CurrentFileName) Then
                                        Exit Do
                                    End If
                                    RawFile = New FileStream(CurrentFileName, FileMode.Open)
                                    TraceReader = New BinaryReader(RawFile)
                                    RawFile.Position = 0
                                End If

                            Loop Until CurrentCount >= PointCount

                        ' Same per-sample reading as the averaging case, but each group keeps its
                        ' smallest accepted voltage and current, starting from 10000000000.0.
                        Case Form1.CompressionMode.NegPeak
                            CurrentArray(0) = 10000000000.0
                            VoltageArray(0) = 10000000000.0
                            Do
                                CompressionIndex = CompressionIndex + 1
                                If RawFile.Position + 4 <= RawFile.Length Then
                                    'Read voltage from current file
                                    VoltageData = TraceReader.ReadSingle
                                    If VoltageData < 30 Then
                                        If VoltageData < VoltageArray(0) Then
                                            VoltageArray(0) = VoltageData
                                        End If
                                    End If
                                End If
                                If RawFile.Position + 4 <= RawFile.Length Then
                                    'Read current from current file
                                    CurrentData = TraceReader.ReadSingle
                                    If CurrentData < 10.0 Then
                                        If CurrentData < CurrentArray(0) Then
                                            CurrentArray(0) = CurrentData
                                        End If
                                    End If
                                End If
                                ' No division is needed here: the accumulators already hold the
                                ' group's minima when the group is full.
                                If CompressionIndex = CompressionCount Then
                                    'Add data to averages
                                    If CurrentCount < PointCount Then
                                        CurrentTrace(0).XArray(CurrentCount) = LeftXValue + Period * CompressionCount * CurrentCount
                                        If CurrentArray(0) > -10000000000.0 Then
                                            If CurrentArray(0) > CurrentCurveMaximum Then
                                                CurrentCurveMaximum = CurrentArray(0)
                                            End If
                                            If CurrentArray(0) < CurrentCurveMinimum Then
                                                CurrentCurveMinimum = CurrentArray(0)
                                            End If
                                            CurrentTrace(0).YArray(CurrentCount) = CurrentArray(0)
                                        ElseIf CurrentCount > 0 Then
                                            CurrentTrace(0).YArray(CurrentCount) = CurrentTrace(0).YArray(CurrentCount - 1)
                                        Else
                                            CurrentTrace(0).YArray(CurrentCount) = 0.0
                                        End If
                                        VoltageTrace(0).XArray(CurrentCount) = LeftXValue + Period * CompressionCount * CurrentCount
                                        If VoltageArray(0) > -10000000000.0 Then
                                            If VoltageArray(0) > VoltageCurveMaximum Then
                                                VoltageCurveMaximum = VoltageArray(0)
                                            End If
                                            If VoltageArray(0) < VoltageCurveMinimum Then
                                                VoltageCurveMinimum = VoltageArray(0)
                                            End If
                                            VoltageTrace(0).YArray(CurrentCount) = VoltageArray(0)
                                        ElseIf CurrentCount > 0 Then
                                            VoltageTrace(0).YArray(CurrentCount) = VoltageTrace(0).YArray(CurrentCount - 1)
                                        Else
                                            VoltageTrace(0).YArray(CurrentCount) = 0.0
                                        End If
                                    End If
                                    CurrentCount = CurrentCount + 1
                                    ProgressWindow.ProgressValue = CurrentCount
                                    CompressionIndex = 0
                                    ' Restarting at 10000000000.0 lets the next group find its
                                    ' minimum from scratch.
                                    CurrentArray(0) = 10000000000.0
                                    VoltageArray(0) = 10000000000.0
                                    Application.DoEvents()
                                End If

                                'Get new file if at end of current file
                                If RawFile.Position > RawFile.Length - 8 And CurrentCount < PointCount Then
                                    TraceReader = Nothing
                                    RawFile.Close()
                                    CurrentFileIndex = CurrentFileIndex + 1
                                    CurrentFileName = CoreFileName & CurrentFileIndex.ToString & ".raw"
                                    If Not System.IO.File.Exists(CurrentFileName) Then
                                        Exit Do
                                    End If
                                    RawFile = New FileStream(CurrentFileName, FileMode.Open)
                                    TraceReader = New BinaryReader(RawFile)
                                    RawFile.Position = 0
                                End If

                            Loop Until CurrentCount >= PointCount

                        ' Keeps the largest accepted voltage and current of each group, starting
                        ' from the sentinel -10000000000.0 so that an all-rejected group can be
                        ' detected.
                        Case Else
                            CurrentArray(0) = -10000000000.0
                            VoltageArray(0) = -10000000000.0
                            Do
                                CompressionIndex = CompressionIndex + 1
                                If RawFile.Position + 4 <= RawFile.Length Then
                                    'Read voltage from current file
                                    VoltageData = TraceReader.ReadSingle
                                    If VoltageData < 30 Then
                                        If VoltageData > VoltageArray(0) Then
                                            VoltageArray(0) = VoltageData
                                        End If
                                    End If
                                End If
                                If RawFile.Position + 4 <= RawFile.Length Then
                                    'Read current from current file
                                    CurrentData = TraceReader.ReadSingle
                                    If CurrentData < 10.0 Then
                                        If CurrentData > CurrentArray(0) Then
                                            CurrentArray(0) = CurrentData
                                        End If
                                    End If
                                End If
                                If CompressionIndex = CompressionCount Then

                                    'Add data to averages
                                    If CurrentCount < PointCount Then
                                        CurrentTrace(0).XArray(CurrentCount) = LeftXValue + Period * CompressionCount * CurrentCount
                                        ' A group whose every sample was rejected stays at the
                                        ' sentinel, so it repeats the previous Y, or 0.0 for the
                                        ' first slot.
                                        If CurrentArray(0) > -10000000000.0 Then
                                            If CurrentArray(0) > CurrentCurveMaximum Then
                                                CurrentCurveMaximum = CurrentArray(0)
                                            End If
                                            If CurrentArray(0) < CurrentCurveMinimum Then
                                                CurrentCurveMinimum = CurrentArray(0)
                                            End If
                                            CurrentTrace(0).YArray(CurrentCount) = CurrentArray(0)
                                        ElseIf CurrentCount > 0 Then
                                            CurrentTrace(0).YArray(CurrentCount) = CurrentTrace(0).YArray(CurrentCount - 1)
                                        Else
                                            CurrentTrace(0).YArray(CurrentCount) = 0.0
                                        End If
                                        VoltageTrace(0).XArray(CurrentCount) = LeftXValue + Period * CompressionCount * CurrentCount
                                        If VoltageArray(0) > -10000000000.0 Then
                                            If VoltageArray(0) > VoltageCurveMaximum Then
                                                VoltageCurveMaximum = VoltageArray(0)
                                            End If
                                            If VoltageArray(0) < VoltageCurveMinimum Then
                                                VoltageCurveMinimum = VoltageArray(0)
                                            End If
                                            VoltageTrace(0).YArray(CurrentCount) = VoltageArray(0)
                                        ElseIf CurrentCount > 0 Then
                                            VoltageTrace(0).YArray(CurrentCount) = VoltageTrace(0).YArray(CurrentCount - 1)
                                        Else
                                            VoltageTrace(0).YArray(CurrentCount) = 0.0
                                        End If
                                    End If
                                    CurrentCount = CurrentCount + 1
                                    ProgressWindow.ProgressValue = CurrentCount
                                    CompressionIndex = 0
                                    ' Resetting to the sentinel keeps the detection of empty
                                    ' groups working for the next group.
                                    CurrentArray(0) = -10000000000.0
                                    VoltageArray(0) = -10000000000.0
                                    Application.DoEvents()
                                End If

                                'Get new file if at end of current file
                                If RawFile.Position > RawFile.Length - 8 And CurrentCount < PointCount Then
                                    TraceReader = Nothing
                                    RawFile.Close()
                                    CurrentFileIndex = CurrentFileIndex + 1
                                    CurrentFileName = CoreFileName & CurrentFileIndex.ToString & ".raw"
                                    If Not System.IO.File.Exists(CurrentFileName) Then
                                        Exit Do
                                    End If
                                    RawFile = New FileStream(CurrentFileName, FileMode.Open)
                                    TraceReader = New BinaryReader(RawFile)
                                    RawFile.Position = 0
                                End If

                            Loop Until CurrentCount >= PointCount
                    End Select
                End If


#End Region

                'Reassign chart properties
                TraceIndex = 0
                ' Traces get consecutive indices in channel order, and within a channel in the
                ' order current, voltage, power. With channels 0 and 2 and current and voltage
                ' shown, indices 0 to 3 go to channel 0 current, channel 0 voltage, channel 2
                ' current and channel 2 voltage.
                For i = 0 To 3
                    If ReadAhead(i) Then
                        If _ShowCurrent Then
                            ' Trailing slots whose X is still 0 are dropped. These are points
                            ' never written because the data ran out; a channel missing from
                            ' the file leaves an empty trace.
                            Do Until CurrentTrace(i).XArray.Length = 0 OrElse CurrentTrace(i).XArray(CurrentTrace(i).XArray.Length - 1) <> 0
                                ' Each pass drops one element from both arrays. With PointCount 5
                                ' and three points written, X is {t0, t1, t2, 0, 0}, so two passes
                                ' leave length 3.
                                ReDim Preserve CurrentTrace(i).XArray(0 To CurrentTrace(i).XArray.Length - 2)
                                ReDim Preserve CurrentTrace(i).YArray(0 To CurrentTrace(i).YArray.Length - 2)
                            Loop
                            ' Current and power both write the primary Y axis limits, and power is
                            ' handled later in each channel. When both are shown, power's range is
                            ' the one left in place; because the extremes are shared, every
                            ' channel writes the same values.
                            _YAxisMax = CurrentCurveMaximum
                            ' A flat curve would give an empty axis range, so the minimum is
                            ' lowered by one percent: a maximum of 5.0 gives 4.95. A maximum of 0
                            ' leaves both at 0.
                            If CurrentCurveMinimum = CurrentCurveMaximum Then
                                CurrentCurveMinimum = CurrentCurveMaximum - 0.01 * Math.Abs(CurrentCurveMaximum)
                            End If
                            YAxisMin = CurrentCurveMinimum

                            ' UpdateTrace receives each trimmed trace with the next consecutive
                            ' index.
                            UpdateTrace(CurrentTrace(i), TraceIndex)
                            TraceIndex += 1

                        End If

                        If _ShowVoltage Then
                            Do Until VoltageTrace(i).XArray.Length = 0 OrElse VoltageTrace(i).XArray(VoltageTrace(i).XArray.Length - 1) <> 0
                                ReDim Preserve VoltageTrace(i).XArray(0 To VoltageTrace(i).XArray.Length - 2)
                                ReDim Preserve VoltageTrace(i).YArray(0 To VoltageTrace(i).YArray.Length - 2)
                            Loop
                            ' Voltage uses the second Y axis, so its range never overrides the
                            ' current or power range.
                            _Y2AxisMax = VoltageCurveMaximum
                            If VoltageCurveMinimum = VoltageCurveMaximum Then
                                VoltageCurveMinimum = VoltageCurveMaximum - 0.01 * Math.Abs(VoltageCurveMaximum)
                            End If
                            Y2AxisMin = VoltageCurveMinimum
                            UpdateTrace(VoltageTrace(i), TraceIndex)
                            TraceIndex += 1

                        End If

                        If _ShowPower Then
                            Do Until PowerTrace(i).XArray.Length = 0 OrElse PowerTrace(i).XArray(PowerTrace(i).XArray.Length - 1) <> 0
                                ReDim Preserve PowerTrace(i).XArray(0 To PowerTrace(i).XArray.Length - 2)
                                ReDim Preserve PowerTrace(i).YArray(0 To PowerTrace(i).YArray.Length - 2)
                            Loop
                            _YAxisMax = PowerCurveMaximum
                            If PowerCurveMinimum = PowerCurveMaximum Then
                                PowerCurveMinimum = PowerCurveMaximum - 0.01 * Math.Abs(PowerCurveMaximum)
                            End If
                            YAxisMin = PowerCurveMinimum
                            UpdateTrace(PowerTrace(i), TraceIndex)
                            TraceIndex += 1

                        End If

                    End If
                Next

                ' The factor actually used is kept in CompressionFactor, and the rescan menu item
                ' and button are disabled.
                CompressionFactor = CompressionCount
                RescanToolStripMenuItem.Enabled = False
                RescanButton.Enabled = False
                ' The last entry of _Rezoomable is set False, and SetYAxes runs while
                ' _AutoYAxesEnabled is still False.
                _Rezoomable(_Rezoomable.Length - 1) = False
                SetYAxes()
                _Rescanning = False

            Else
                ' The running scan keeps its flags and progress window.
                Exit Sub
            End If

        Catch ex As Exception
            ' Closes file 12 if an exception left it open mid-scan; a running log stays open.
            FileClose(12)
            ' The full exception text is logged and the flag cleared; the progress window and
            ' _AutoYAxesEnabled are restored after the next Try.
            Form1.ProgramLogging(ex.ToString)
            _Rescanning = False
        End Try

        Try
            ' Closing the binary stream here covers a normal finish, a loop that stopped on a
            ' missing next file, and an exception. Its own Try logs a failed close so the final
            ' reset below still runs.
            If RawFile IsNot Nothing Then
                TraceReader = Nothing
                RawFile.Close()
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try

        ' This is reached after a finished or failed scan, but not after the early Exit Sub paths.
        ' Those for missing files reset these values themselves.
        _Rescanning = False
        ' Automatic Y axes are turned back on only after the scan and SetYAxes have finished, and
        ' the progress window is hidden.
        _AutoYAxesEnabled = True
        ProgressWindow.Hide()

    End Sub
#End Region

End Class
