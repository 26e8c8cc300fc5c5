Imports System.IO

Partial Public Class MeasurementChart
    Inherits System.Windows.Forms.Form

#Region "Methods"

    Private Function CalculateMode(ByVal LeftXValue As Double, ByVal RightXValue As Double, ByRef Modes As TableCollection.OperationModesDataTable, _
                                   ByRef ModeResults As TableCollection.OperationModeResultsDataTable) As Boolean
        ' Remains the result whenever an exception is caught below.
        CalculateMode = False

        Dim Fs As FileStream  'Filestream for the corefile
        Dim BinReader As BinaryReader     'BinaryReader-> an dieses Objekt werden die Eingangsdaten geschickt. Dort Fs koppeln !
        Dim Current As Single = 0 'contains the data direct from the file
        Dim Voltage As Single = 0 'contains the data direct from the file
        Dim k As Integer   'Counter for Core file
        Dim Li As Integer     'Counter for the lines in the Corefile or for the data in the raw-file
        Dim Ueb As Integer
        Dim Warte As String    'MsgBox String
        Dim StartFilePos As Integer   'Start Position in the File (nicht 0)
        Dim SetCounter As Integer   'contains the number which is added additional for the counter
        Dim RawFile As String
        Dim ValuesPerFile As Integer
        Dim j As Integer  'auxiliary variable
        Dim LogLine As String = ""
        Dim ch As Char
        Dim Z As Double         'Zeitdifferenz zwischen den einzelnen Werten in Sekunden
        Dim N As Integer 'Anzahl der Values
        Dim First_Z As Double = 0
        Dim Zusatz As Integer = 0 ' nur fuer Kapazitaetsberechnung
        Dim Delta_Z As Double               'Differenz zwischen dem aktuellen und dem bisherigen Time-Wert (Ergebnis in Sekunden)
        Dim RowCapacity As Double = 0 'Fuer die Berechnung der Kapazitaet in einer Zeile !
        Dim RowEnergy As Double = 0 'Fuer die Berechnung der Energie in einer Zeile !
        Dim RowTime As Double = 0 'Time in der bestimmten modes
        Dim TotalCapacity As Double = 0   'Gesamtkapazitaet
        Dim TotalEnergy As Double = 0 'Gesamt-Energie
        Dim TotalTime As Double = 0   'Total Time for all the modes
        Dim Temp As Double = 0
        Dim DataLine As Boolean = False
        Dim Months As String()    'Months-Array
        Dim index As Integer
        Dim Index2 As Integer = 0
        Dim NewRow As TableCollection.OperationModeResultsRow

        'Variables for the rescanning; old interval is between old xmin and old xmax
        '-> data have to be read at least from the first index outside before the old
        'xmin until the first data after the old xmax; therefore the length
        'for the file shall be the difference of the new and old xmin
        Dim RefLineMinXOld As Integer   'first line which is outside of the old interval at left
        Dim RefLineMaxXOld As Integer  'first line which is greater or equal the old xmax
        Dim LineLength As Integer

        Dim MyOperationModeResults As TableCollection.OperationModeResultsDataTable

        Dim i As Integer
        Dim CapacityArray(Modes.Rows.Count - 1) As Double
        Dim EnergyArray(Modes.Rows.Count - 1) As Double
        Dim TimeArray(Modes.Rows.Count - 1) As Double
        Dim ElapsedSeconds As Double
        Dim StartTime As Date 'first time in the file


        'index and value for the different modes
        '-> index = -1 means that the value is empty
        Dim ChannelColumn(3) As Integer
        ' -1 marks a channel whose column was not found in the header.
        ChannelColumn(0) = -1
        ChannelColumn(1) = -1
        ChannelColumn(2) = -1
        ChannelColumn(3) = -1

        'List for the minimum and maximum values of every operation mode
        Dim MinValue(Modes.Rows.Count - 1) As Double
        Dim MaxValue(Modes.Rows.Count - 1) As Double
        Dim InModes As Boolean = False


        Try
            If Not _Rescanning Then

                MyOperationModeResults = ModeResults

                ' The interval bounds in seconds become sample indexes. For example, 2.0 s and 5.0
                ' s at a Period of 0.01 s give 200 and 500, so LineLength is 301 with both ends
                ' included. CInt rounds halves to even.
                RefLineMinXOld = CInt(LeftXValue / Period)
                RefLineMaxXOld = CInt(RightXValue / Period)
                LineLength = RefLineMaxXOld - RefLineMinXOld + 1


                'Progress Window
                ProgressWindow.Location = New Point(Me.Location.X + (Me.Width - ProgressWindow.Width) / 2, Me.Location.Y + (Me.Height - ProgressWindow.Height) / 2)
                ProgressWindow.Location = Form1.CenterWindow(Me, ProgressWindow)
                ProgressWindow.MaxProgress = LineLength
                ProgressWindow.ProgressValue = 0 'Move the progressbar
                ProgressWindow.Title = "Calculating ..."
                ProgressWindow.Show()


                ' Val reads "." as the decimal separator regardless of culture and gives 0 for
                ' text that does not start with a number.
                For i = 0 To Modes.Rows.Count - 1
                    MinValue(i) = Val(Modes.Rows.Item(i).Item("MinValue"))
                    MaxValue(i) = Val(Modes.Rows.Item(i).Item("MaxValue"))

                    CapacityArray(i) = 0
                    EnergyArray(i) = 0
                    TimeArray(i) = 0
                    First_Z = 0
                Next


                If FileType.ToLower = "csv" Then

                    If Not System.IO.File.Exists(CoreFileName) Then
                        ProgressWindow.Hide()
                        Return False
                    End If

                    ' File number 12 has to match every LineInput, EOF and FileClose call below.
                    FileOpen(12, CoreFileName, OpenMode.Input)

                    ' Lines starting with "#" are skipped, and the first other line is taken as
                    ' the header.
                    Do
                        LogLine = LineInput(12)
                    Loop While LogLine.StartsWith("#") And Not EOF(12)


                    If Not LogLine = "" And Not EOF(12) Then
                        Dim strn As String() = LogLine.Split(_ValueSeparator)
                        If strn.Length > 1 Then
                            ' Channels are detected from the second character of header columns 1,
                            ' 4, 7 and 10. ChannelColumn holds the column of a channel's first
                            ' value, and the column after it holds the value that is compared with
                            ' the mode ranges. A header cell shorter than two characters makes
                            ' Substring throw, and the function then returns False.
                            If (strn(1).Substring(1, 1) = "1") Then ChannelColumn(0) = 1
                            If (strn(1).Substring(1, 1) = "2") Then ChannelColumn(1) = 1
                            If (strn(1).Substring(1, 1) = "3") Then ChannelColumn(2) = 1
                            If (strn(1).Substring(1, 1) = "4") Then ChannelColumn(3) = 1
                            If strn.Length > 4 Then
                                If (strn(4).Substring(1, 1) = "2") Then ChannelColumn(1) = 4
                            End If
                            If strn.Length > 7 Then
                                If (strn(7).Substring(1, 1) = "3") Then ChannelColumn(2) = 7
                            End If
                            If strn.Length > 10 Then
                                If (strn(10).Substring(1, 1) = "4") Then ChannelColumn(3) = 10
                            End If
                        End If
                    End If

                    ' The first data line fixes StartTime; every CSV time below is measured in
                    ' seconds since it.
                    If Not EOF(12) Then
                        LogLine = LineInput(12) 'and -> first value set
                        Dim strn As String() = LogLine.Split(_ValueSeparator) ' the first time read which is needed for the Time
                        StartTime = Convert.ToDateTime(strn(0))
                    End If

                    'go to the starting point
                    'At first go away 1000 lines from left border of the area that should be rescanned
                    For j = 0 To RefLineMinXOld - 1000
                        If Not EOF(12) Then
                            LogLine = LineInput(12)
                        End If
                    Next

                    'skips the lines so long until the border will be achieved
                    If Not EOF(12) Then
                        Do While ElapsedSeconds < LeftXValue And Not EOF(12)
                            LogLine = LineInput(12)
                            'fetches the line and splits the splits from it
                            Dim strn As String() = LogLine.Split(_ValueSeparator)
                            Dim ThisTime As Date = Convert.ToDateTime(strn(0))
                            Dim Difference As TimeSpan = ThisTime.Subtract(StartTime)
                            ElapsedSeconds = Difference.TotalSeconds
                        Loop
                        ' First_Z is the time of the first line at or after LeftXValue. That line
                        ' is still in LogLine, so its own Delta_Z is 0 and it adds no time.
                        First_Z = ElapsedSeconds
                    End If

                    If Not EOF(12) Then
                        Do
                            If LogLine <> "" Then
                                Dim strn As String() = LogLine.Split(_ValueSeparator)

                                ' Index2 counts every non-empty line, including skipped "nan"
                                ' rows, and the loop stops after LineLength of them.
                                Index2 += 1

                                ' Rows whose value column starts with "nan" are skipped without
                                ' moving First_Z. Their time is therefore added to the Delta_Z of
                                ' the next valid row.
                                If Not strn(ChannelColumn(_ChannelNumber) + 1).ToLower.StartsWith("nan") Then
                                    Dim ThisTime As Date = Convert.ToDateTime(strn(0))
                                    Dim Difference As TimeSpan = ThisTime.Subtract(StartTime)
                                    ElapsedSeconds = Difference.TotalSeconds

                                    Voltage = Val(strn(ChannelColumn(_ChannelNumber))) 'Messwerte aus String-Array auslesen
                                    Current = Val(strn(ChannelColumn(_ChannelNumber) + 1))

                                    ' Capacity adds value times seconds, and energy adds value
                                    ' times Voltage times seconds. For example, 0.5 held for
                                    ' 0.01 s adds 0.005, and with Voltage at 4 it adds 0.02 of
                                    ' energy.
                                    Delta_Z = ElapsedSeconds - First_Z
                                    First_Z = ElapsedSeconds
                                    TotalTime += Delta_Z
                                    TotalCapacity += (Current * Delta_Z)
                                    TotalEnergy += (Current * Voltage * Delta_Z)


                                    j = 0 'assign the value to the work area
                                    InModes = False
                                    Do
                                        ' Mode ranges include MinValue and exclude MaxValue, and
                                        ' the first matching mode takes the sample. A sample
                                        ' outside every range counts only in the totals, so the
                                        ' shares can add up to less than 1. The body runs before
                                        ' the count check, so Modes needs at least one row, or
                                        ' MinValue(0) throws.
                                        If (Current >= MinValue(j) And Current < MaxValue(j)) Then

                                            TimeArray(j) += Delta_Z '_ChannelNumber
                                            CapacityArray(j) += (Current * Delta_Z) '_ChannelNumber
                                            EnergyArray(j) += (Current * Voltage * Delta_Z) '_ChannelNumber
                                            InModes = True
                                        End If
                                        j += 1
                                    Loop While j < Modes.Rows.Count And Not InModes
                                End If
                            End If

                            If EOF(12) Then Exit Do
                            'Update of the progress bar
                            LogLine = LineInput(12)
                            ' The bar starts at about half and reaches MaxProgress when Index2
                            ' equals LineLength, e.g. LineLength 300 gives 150 on the first line.
                            ProgressWindow.ProgressValue = CInt((LineLength + Index2) / 2)

                        Loop While Index2 < LineLength
                        FileClose(12)
                    End If
                Else
                    'FileType.Raw
                    ValuesPerFile = _ValueCount / _FileCount

                    ' File number k starts at 1 and equals RefLineMinXOld \ ValuesPerFile + 1. The
                    ' tiny amount above 0.5 makes an exact multiple round up rather than to even.
                    ' For example, index 5000 with 2500 values per file gives file 3, and index
                    ' 3700 gives file 2.
                    k = Convert.ToInt32(Math.Round(RefLineMinXOld / ValuesPerFile + 0.50000000000001))

                    ' Offset of the first wanted sample inside file k, e.g. 3700 - (2 - 1) * 2500
                    ' = 1200.
                    SetCounter = RefLineMinXOld - (k - 1) * ValuesPerFile

                    If _FileCount > 1 Then
                        RawFile = CoreFileName & k.ToString & ".raw"
                    Else
                        RawFile = CoreFileName & ".raw"
                    End If
                    If Not System.IO.File.Exists(RawFile) Then
                        ProgressWindow.Hide()
                        Return False
                    End If

                    'Open the starting filenumber
                    k = Convert.ToInt32(Math.Round(RefLineMinXOld / ValuesPerFile + 0.50000000000001))

                    If _FileCount > 1 Then
                        RawFile = CoreFileName & k.ToString & ".raw"
                    Else
                        RawFile = CoreFileName & ".raw"
                    End If
                    Fs = New FileStream(RawFile, FileMode.Open)
                    BinReader = New BinaryReader(Fs)

                    ' Each raw sample is 8 bytes, two Singles, so sample 1200 starts at byte 9600.
                    Fs.Position = SetCounter * 8 '
                    'now start with the first value which controlls an operation mode
                    Index2 = 0
                    Do
                        Index2 += 1
                        ' The first Single of a pair goes to Voltage and the second to Current.
                        ' Each read happens only while at least 4 bytes remain.
                        If Fs.Position + 4 <= Fs.Length Then
                            Voltage = BinReader.ReadSingle  'Mess-Liste
                        End If
                        If Fs.Position + 4 <= Fs.Length Then
                            Current = BinReader.ReadSingle ' Zeiten
                            ' Values of 10 or more are left out of the totals and out of every
                            ' mode.
                            If Current < 10 Then
                                ' Each raw sample counts as exactly one Period of time, whereas
                                ' the CSV branch uses the difference between timestamps.
                                TotalTime += [Period]
                                TotalCapacity = TotalCapacity + Current * [Period]
                                TotalEnergy = TotalEnergy + (Current * Voltage * [Period])
                                j = 0 'assign the value to the work area
                                InModes = False
                                Do
                                    ' Same mode assignment as in the CSV branch, with one Period
                                    ' per sample.
                                    If (Current >= MinValue(j) And Current < MaxValue(j)) Then

                                        TimeArray(j) += [Period] '_ChannelNumber
                                        CapacityArray(j) += (Current * [Period]) '_ChannelNumber
                                        EnergyArray(j) += (Current * Voltage * [Period]) '_ChannelNumber
                                        InModes = True
                                    End If
                                    j += 1
                                Loop While j < Modes.Rows.Count And Not InModes
                            End If
                        End If


                        'File-Pointer positionized; if line the end of the variable k raises
                        'testing first: in which file is the end and let the variable rise by one
                        '
                        'change to the next file
                        If Fs.Position > Fs.Length - 8 And Index2 < LineLength Then
                            BinReader = Nothing
                            Fs.Close() 'close the actual file (don't think that this is necessary...)

                            'en even bigger check if there is any other file which contains the coming values
                            k += 1

                            RawFile = CoreFileName & k.ToString & ".raw"


                            If Not System.IO.File.Exists(RawFile) Then
                                Return False
                            End If

                            'Open the next file
                            Fs = New FileStream(RawFile, FileMode.Open)
                            BinReader = New BinaryReader(Fs)

                            Fs.Position = 0
                        End If

                        'Update of the progress bar
                        ProgressWindow.ProgressValue = CInt((LineLength + Index2) / 2)

                    Loop While Index2 < LineLength

                End If


                ' ModeResults receives one row per mode, in the order of Modes; existing rows are
                ' kept.
                For i = 0 To Modes.Rows.Count - 1
                    NewRow = ModeResults.NewRow

                    NewRow.Item("ModeName") = Modes.Rows.Item(i).Item("ModeName")
                    NewRow.Item("MinValue") = Modes.Rows.Item(i).Item("MinValue")
                    NewRow.Item("MaxValue") = Modes.Rows.Item(i).Item("MaxValue")

                    NewRow.Item("Time") = TimeArray(i)
                    ' Shares are taken against the totals of all counted samples, e.g. 2 s out of
                    ' 8 s gives 0.25. These are Double divisions, so a zero time or zero total
                    ' gives NaN or Infinity rather than an exception.
                    NewRow.Item("TimeShare") = TimeArray(i) / TotalTime

                    ' The average is the mode's capacity divided by the mode's time.
                    NewRow.Item("AverageCurrent") = CapacityArray(i) / TimeArray(i)
                    NewRow.Item("UsedCapacity") = CapacityArray(i)
                    NewRow.Item("CapacityShare") = CapacityArray(i) / TotalCapacity

                    NewRow.Item("UsedEnergy") = EnergyArray(i)
                    NewRow.Item("EnergyShare") = EnergyArray(i) / TotalEnergy

                    ModeResults.Rows.Add(NewRow)

                Next

                MyOperationModeResults = Nothing

            End If
            ' Also reached when _Rescanning is True; in that case nothing is computed, ModeResults
            ' is left as it was, and the result is still True.
            CalculateMode = True
        Catch ex As Exception
            FileClose(12)
            Form1.ProgramLogging(ex.ToString)
            _Rescanning = False
        End Try

        Try
            If Not Fs Is Nothing Then
                BinReader = Nothing
                Fs.Close() 'close the actual file (don't think that this is necessary...)
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        ProgressWindow.Hide()

    End Function

    Private Sub ChangeScale()
        Dim Digits As Integer
        Dim YDigits(_YRange.Length - 1) As Integer
        Try
            ' Cursor positions are held and automatic Y scaling is off while the axes change. Both
            ' settings are restored after the Try, even after an exception.
            _KeepCursorPosition = True
            _AutoYAxesEnabled = False
            ConfirmZoomPan()
            'set the values needed for the Changescale window
            Digits = Convert.ToInt32(3 - Math.Round(Math.Log10(_XRange)))
            If (Digits < 0) Then
                Digits = 0
            End If
            'open form and read back the values
            Dim F As New ChangeScale
            F.Xmin = XAxisMin
            F.Xmax = XAxisMax
            F.TimeDecimalPlaces = Digits
            If WaveformGraph1.YAxes(0).Visible Then
                ' The same rule applies to each visible Y axis, using that axis's entry in
                ' _YRange.
                YDigits(0) = Convert.ToInt32(3 - Math.Round(Math.Log10(_YRange(0))))
                If (YDigits(0) < 0) Then
                    YDigits(0) = 0
                End If
                F.PrimaryDecimalPlaces = YDigits(0)
                ' When _ShowCurrent is set, the primary axis edits current limits; otherwise it
                ' edits power limits.
                If _ShowCurrent Then
                    F.Imin = YAxisMin
                    F.Imax = YAxisMax
                Else
                    F.PMin = YAxisMin
                    F.PMax = YAxisMax
                End If
            End If
            If WaveformGraph1.YAxes(1).Visible Then
                YDigits(1) = Convert.ToInt32(3 - Math.Round(Math.Log10(_YRange(1))))
                If (YDigits(1) < 0) Then
                    YDigits(1) = 0
                End If
                F.SecondaryDecimalPlaces = YDigits(1)
                F.VMin = Y2AxisMin
                F.VMax = Y2AxisMax
            End If
            F.Location = New Point(Me.Location.X + 0.5 * (Me.Width - F.Width), Me.Location.Y + 0.5 * (Me.Height - F.Height))
            If F.ShowDialog() = Windows.Forms.DialogResult.OK Then
                XAxisMin = F.Xmin
                XAxisMax = F.Xmax
                If WaveformGraph1.YAxes(0).Visible Then
                    If _ShowCurrent Then
                        YAxisMin = F.Imin
                        YAxisMax = F.Imax
                    Else
                        YAxisMin = F.PMin
                        YAxisMax = F.PMax
                    End If
                End If
                If WaveformGraph1.YAxes(1).Visible Then
                    Y2AxisMin = F.VMin
                    Y2AxisMax = F.VMax
                End If
            End If

            If _SectionVisible Then
                UpdateSection()
            End If

            ' Only historical charts rescan, and only when the dialog asks for it. The rescan
            ' starts at once if _AutoRescan and _Rescannable are both set; otherwise the button
            ' and menu item are offered instead.
            If Not _Live Then
                If F.Rescan Then
                    If _AutoRescan And _Rescannable Then   'automatically start rescanning
                        RescanWithMargin(_XAxisMin, _XAxisMax, True)
                    Else
                        RescanButton.Enabled = _Rescannable 'when _AutoRescan = False, rescanning will start by clicking the button
                        RescanToolStripMenuItem.Visible = _Rescannable
                    End If
                End If
            End If

            SetYAxes()
            F.Dispose()
            F = Nothing
            'still do this because if the decimal places are changed then it will change the cursor position
            'independently of what it has been before
            XCursor.XPosition = _XCursorPosition
            OCursor.XPosition = _OCursorPosition
            If _Cursor2Visible Then
                XCursor2.XPosition = _XCursorPosition
                OCursor2.XPosition = _OCursorPosition
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        _KeepCursorPosition = False
        _AutoYAxesEnabled = True
    End Sub
    Private Sub BetweenCursors()
        'The selected area between the cursors get zoomed
        Try
            _KeepCursorPosition = True
            WaveformGraph1.SuspendLayout()
            'first question: which cursor shows the beginning and which the end
            If _OCursorPosition > _XCursorPosition Then  'X cursor shows the beginning
                If _XCursorPosition < _XAxisMax Then
                    _XAxisMin = _XCursorPosition - 0.02 * (_OCursorPosition - _XCursorPosition)
                    XAxisMax = _OCursorPosition + 0.02 * (_OCursorPosition - _XCursorPosition)
                Else
                    _XAxisMax = _OCursorPosition + 0.02 * (_OCursorPosition - _XCursorPosition)
                    XAxisMin = _XCursorPosition - 0.02 * (_OCursorPosition - _XCursorPosition)
                End If
            Else                ' O cursor shows the beginning; the X cursor shows the end
                If _OCursorPosition < _XAxisMax Then
                    _XAxisMin = _OCursorPosition - 0.02 * (_XCursorPosition - _OCursorPosition)
                    XAxisMax = _XCursorPosition + 0.02 * (_XCursorPosition - _OCursorPosition)
                Else
                    _XAxisMax = _XCursorPosition + 0.02 * (_XCursorPosition - _OCursorPosition)
                    XAxisMin = _OCursorPosition - 0.02 * (_XCursorPosition - _OCursorPosition)
                End If
            End If

            If _SectionVisible Then
                UpdateSection()
            End If

            If Not _Live Then
                If _AutoRescan And _Rescannable Then   'automatically start rescanning
                    RescanWithMargin(_XAxisMin, _XAxisMax, True)
                Else
                    RescanButton.Enabled = _Rescannable 'when _AutoRescan = False, rescanning will start by clicking the button
                    RescanToolStripMenuItem.Visible = _Rescannable
                End If
            End If
            ' The saved cursor positions are written back after the axis change, and the second
            ' pair is placed at the same positions as the first.
            XCursor.XPosition = _XCursorPosition
            OCursor.XPosition = _OCursorPosition
            If _Cursor2Visible Then
                XCursor2.XPosition = _XCursorPosition
                OCursor2.XPosition = _OCursorPosition
            End If


        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try

        WaveformGraph1.ResumeLayout()
        ' Cleared after ResumeLayout, also when an exception was caught.
        _KeepCursorPosition = False

    End Sub

    Private Sub RestoreInterval()
        Dim MidValue As Double
        MidValue = 0.5 * (_XAxisMax + _XAxisMin)
        Try
            _KeepCursorPosition = True
            ConfirmZoomPan()
            WaveformGraph1.SuspendLayout()
            ' Keeps the centre and sets the width to _DefaultXRange, e.g. 100 to 140 with a
            ' default of 20 becomes 110 to 130.
            If MidValue - (0.5 * _DefaultXRange) < _XAxisMax Then
                _XAxisMin = MidValue - (0.5 * _DefaultXRange)
                XAxisMax = MidValue + (0.5 * _DefaultXRange)
            Else
                If MidValue + (0.5 * _DefaultXRange) > _XAxisMin Then
                    _XAxisMax = MidValue + (0.5 * _DefaultXRange)
                    XAxisMin = MidValue - (0.5 * _DefaultXRange)
                End If
            End If

            If _SectionVisible Then
                UpdateSection()
            End If

            If Not _Live Then
                If _AutoRescan And _Rescannable Then 'automatically start rescanning
                    RescanWithMargin(_XAxisMin, _XAxisMax, False)
                Else
                    RescanButton.Enabled = _Rescannable
                    RescanToolStripMenuItem.Visible = _Rescannable
                End If
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try

        WaveformGraph1.ResumeLayout()
        _KeepCursorPosition = False
    End Sub

    Private Sub Enlarge()
        Dim MidValue, Range_X As Double
        Try
            _KeepCursorPosition = True
            ConfirmZoomPan()
            _Pressed = True
            ' Repeats every 50 ms for as long as _Pressed stays True. Each step narrows the range
            ' to 98% of _XRange around the centre, e.g. 10 s becomes 9.8 s.
            While _Pressed
                MidValue = 0.5 * (_XAxisMax + _XAxisMin)
                Range_X = _XRange
                _XAxisMin = MidValue - (0.49 * Range_X)
                XAxisMax = MidValue + (0.49 * Range_X)

                If _SectionVisible Then
                    UpdateSection()
                End If
                Delay(50)
            End While

            If Not _Live Then
                If _AutoRescan And _Rescannable Then
                    ' True is passed after zooming in, as here and in ChangeScale and
                    ' BetweenCursors; False is passed after zooming out, panning or restoring.
                    RescanWithMargin(_XAxisMin, _XAxisMax, True)
                Else
                    RescanButton.Enabled = _Rescannable
                    RescanToolStripMenuItem.Visible = _Rescannable
                End If
            End If
            XCursor.XPosition = _XCursorPosition
            OCursor.XPosition = _OCursorPosition
            If _Cursor2Visible Then
                XCursor2.XPosition = _XCursorPosition
                OCursor2.XPosition = _OCursorPosition
            End If

        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        _KeepCursorPosition = False

    End Sub

    Private Sub Shrink()
        Dim MidValue, Range_X As Double
        Try
            _KeepCursorPosition = True
            ConfirmZoomPan()
            _Pressed = True
            ' Repeats every 50 ms for as long as _Pressed stays True. Each step widens the range
            ' to 102% of _XRange around the centre, e.g. 10 s becomes 10.2 s.
            While _Pressed
                MidValue = 0.5 * (_XAxisMax + _XAxisMin)
                Range_X = _XRange
                _XAxisMin = MidValue - (0.51 * Range_X)
                XAxisMax = MidValue + (0.51 * Range_X)
                If _SectionVisible Then
                    UpdateSection()
                End If
                Delay(50)
            End While

            If Not _Live Then
                If _AutoRescan And _Rescannable Then
                    RescanWithMargin(_XAxisMin, _XAxisMax, False)
                Else
                    RescanButton.Enabled = _Rescannable
                    RescanToolStripMenuItem.Visible = _Rescannable
                End If
            End If

            XCursor.XPosition = _XCursorPosition
            OCursor.XPosition = _OCursorPosition
            If _Cursor2Visible Then
                XCursor2.XPosition = _XCursorPosition
                OCursor2.XPosition = _OCursorPosition
            End If

        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        _KeepCursorPosition = False

    End Sub

    Private Sub ShowAll()
        Dim XValue() As Double = WaveformGraph1.Plots.Item(0).GetXData
        Try
            _KeepCursorPosition = True
            ConfirmZoomPan()
            WaveformGraph1.SuspendLayout()
            ' A live chart keeps its axis; only the section and the cursors are refreshed.
            If _Live Then
            Else
                ' Uses _XLowest and _XHighest when they form a range, otherwise the first and last
                ' X values of plot 0. The whole range is then rescanned at once, without a margin
                ' and regardless of _AutoRescan.
                If _XLowest < _XHighest Then
                    _XAxisMin = _XLowest
                    XAxisMax = _XHighest
                Else
                    _XAxisMin = XValue(0)
                    XAxisMax = XValue(XValue.Length - 1)
                End If
                Rescan(_XAxisMin, _XAxisMax)
            End If

            If _SectionVisible Then
                UpdateSection()
            End If

            XCursor.XPosition = _XCursorPosition
            OCursor.XPosition = _OCursorPosition
            If _Cursor2Visible Then
                XCursor2.XPosition = _XCursorPosition
                OCursor2.XPosition = _OCursorPosition
            End If
            WaveformGraph1.ResumeLayout()
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        _KeepCursorPosition = False
    End Sub
    Private Sub ToRightEnd()
        Dim RangeX As Double = _XRange
        Dim XValue() As Double = WaveformGraph1.Plots.Item(0).GetXData

        Try
            _KeepCursorPosition = True
            ConfirmZoomPan()
            WaveformGraph1.SuspendLayout()
            ' Keeps the current width and puts the right edge on _XHighest, e.g. a width of 30 and
            ' a highest value of 500 give 470 to 500.
            _XAxisMax = _XHighest
            XAxisMin = XAxisMax - RangeX

            If _SectionVisible Then
                UpdateSection()
            End If

            If Not _Live Then
                If _AutoRescan And _Rescannable Then   'automatically start rescanning
                    RescanWithMargin(_XAxisMin, _XAxisMax, False)
                Else
                    RescanButton.Enabled = _Rescannable 'when _AutoRescan = False, rescanning will start by clicking the button
                    RescanToolStripMenuItem.Visible = _Rescannable
                End If
            End If

            XCursor.XPosition = _XCursorPosition
            OCursor.XPosition = _OCursorPosition
            If _Cursor2Visible Then
                XCursor2.XPosition = _XCursorPosition
                OCursor2.XPosition = _OCursorPosition
            End If

        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        WaveformGraph1.ResumeLayout()
        _KeepCursorPosition = False
    End Sub

    Private Sub FastRight()
        Try
            _KeepCursorPosition = True
            ConfirmZoomPan()
            _Pressed = True
            While _Pressed
                ' Pans in steps of 0.02 every 50 ms for as long as _Pressed stays True, which is
                ' four times the step used by ToTheRight.
                WaveformGraph1.PanXY(0.02, 0)
                Delay(50)
                If _SectionVisible Then
                    UpdateSection()
                End If
            End While
            ' Runs again after the pan, before _XAxisMin and _XAxisMax are passed to
            ' RescanWithMargin.
            ConfirmZoomPan()

            If Not _Live Then
                If _AutoRescan And _Rescannable Then   'automatically start rescanning
                    RescanWithMargin(_XAxisMin, _XAxisMax, False)
                Else
                    RescanButton.Enabled = _Rescannable 'when _AutoRescan = False, rescanning will start by clicking the button
                    RescanToolStripMenuItem.Visible = _Rescannable
                End If
            End If

            XCursor.XPosition = _XCursorPosition
            OCursor.XPosition = _OCursorPosition
            If _Cursor2Visible Then
                XCursor2.XPosition = _XCursorPosition
                OCursor2.XPosition = _OCursorPosition
            End If

        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        _KeepCursorPosition = False
    End Sub

    Private Sub ToTheRight()
        Try
            _KeepCursorPosition = True
            ConfirmZoomPan()
            _Pressed = True
            While _Pressed
                WaveformGraph1.PanXY(0.005, 0)
                Delay(50)
                If _SectionVisible Then
                    UpdateSection()
                End If
            End While
            ConfirmZoomPan()

            If Not _Live Then
                If _AutoRescan And _Rescannable Then   'automatically start rescanning
                    RescanWithMargin(_XAxisMin, _XAxisMax, False)
                Else
                    RescanButton.Enabled = Rescannable 'when _AutoRescan = False, rescanning will start by clicking the button
                    RescanToolStripMenuItem.Visible = _Rescannable
                End If
            End If

            XCursor.XPosition = _XCursorPosition
            OCursor.XPosition = _OCursorPosition
            If _Cursor2Visible Then
                XCursor2.XPosition = _XCursorPosition
                OCursor2.XPosition = _OCursorPosition
            End If

        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        _KeepCursorPosition = False
    End Sub
    Private Sub ToTheLeft()
        Try
            _KeepCursorPosition = True
            ConfirmZoomPan()
            _Pressed = True
            While _Pressed
                WaveformGraph1.PanXY(-0.005, 0)
                Delay(50)
                If _SectionVisible Then
                    UpdateSection()
                End If
            End While
            ConfirmZoomPan()

            If Not _Live Then
                If _AutoRescan And _Rescannable Then   'automatically start rescanning
                    RescanWithMargin(_XAxisMin, _XAxisMax, False)
                Else
                    RescanButton.Enabled = _Rescannable 'when _AutoRescan = False, rescanning will start by clicking the button
                    RescanToolStripMenuItem.Visible = _Rescannable
                End If
            End If

            XCursor.XPosition = _XCursorPosition
            OCursor.XPosition = _OCursorPosition
            If _Cursor2Visible Then
                XCursor2.XPosition = _XCursorPosition
                OCursor2.XPosition = _OCursorPosition
            End If

        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        _KeepCursorPosition = False
    End Sub

    Private Sub FastLeft()
        Try
            _KeepCursorPosition = True
            ConfirmZoomPan()
            _Pressed = True
            While _Pressed
                WaveformGraph1.PanXY(-0.02, 0)
                Delay(50)
                If _SectionVisible Then
                    UpdateSection()
                End If
            End While
            ConfirmZoomPan()

            If Not _Live Then
                If _AutoRescan And _Rescannable Then   'automatically start rescanning
                    RescanWithMargin(_XAxisMin, _XAxisMax, False)
                Else
                    RescanButton.Enabled = _Rescannable 'when _AutoRescan = False, rescanning will start by clicking the button
                    RescanToolStripMenuItem.Visible = _Rescannable
                End If
            End If

            XCursor.XPosition = _XCursorPosition
            OCursor.XPosition = _OCursorPosition
            If _Cursor2Visible Then
                XCursor2.XPosition = _XCursorPosition
                OCursor2.XPosition = _OCursorPosition
            End If

        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        _KeepCursorPosition = False
    End Sub

#End Region

End Class
