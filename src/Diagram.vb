Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' Dialogfeld zur Anzeige der Daten in einem graphischen Diagramm.
''' </summary>
Public Class Diagram
    ''' <summary>
    ''' Struct eines Kurvenabschnittes, bestehend aus ein Zeitarray und einem Array (x/y Daten).
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure Curve
        ''' <summary>
        ''' XArray and YArray are parallel arrays; AddTrace and UpdateTrace reject a pair of
        ''' different lengths.
        ''' </summary>
        Public XArray() As Double
        Public YArray() As Double
    End Structure
    ''' <summary>
    ''' Auflistung der implemntierten Kurven-Typen.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum TraceType
        ''' <summary>
        ''' Spannungskurve.
        ''' </summary>
        ''' <remarks></remarks>
        Voltage = 0
        ''' <summary>
        ''' Stromkurve.
        ''' </summary>
        ''' <remarks></remarks>
        Current = 1
        ''' <summary>
        ''' Leistungskurve.
        ''' </summary>
        ''' <remarks></remarks>
        Power = 2
    End Enum
    ''' <summary>
    ''' Array mit den Standardfarben der Standard-Kurven (Y-Achse bzw. Link).
    ''' </summary>
    ''' <remarks></remarks>
    Private PlotColor() As Drawing.Color = New System.Drawing.Color() {Color.DarkGreen, Color.DarkGoldenrod, Color.DarkBlue, Color.DarkOrange, Color.DarkTurquoise, Color.DarkViolet, Color.GreenYellow, Color.DeepPink, Color.DarkGray, Color.DarkSalmon}
    ''' <summary>
    ''' Array mit den Standardfarben der Spannungskurven (rechte Y-Achse bzw. Rechts).
    ''' </summary>
    ''' <remarks></remarks>
    Private VoltagePlotColor() As Drawing.Color = New System.Drawing.Color() {Color.DarkGreen, Color.DarkSeaGreen, Color.Turquoise, Color.DarkBlue}
    ''' <summary>
    ''' Array mit den Standardfarben der Stromkurven (Y-Achse bzw. Links).
    ''' </summary>
    ''' <remarks></remarks>
    Private CurrentPlotColor() As Drawing.Color = New System.Drawing.Color() {Color.Red, Color.DarkRed, Color.DarkSalmon, Color.DarkOrange}
    ''' <summary>
    ''' Array mit den Standardfarben der Leistungskurven (Y-Achse bzw. Links).
    ''' </summary>
    ''' <remarks></remarks>
    Private PowerPlotColor() As Drawing.Color = New System.Drawing.Color() {Color.DarkViolet, Color.DeepPink, Color.Brown, Color.DarkKhaki}
    Private _XAxisMax As Double
    Private _XAxisMin As Double
    Private _YAxisMax As Double
    Private _YAxisMin As Double
    Private _Y2AxisMax As Double
    Private _Y2AxisMin As Double
    Private _CompressionFactor As Integer
    Private _FileCount As Integer
    Private _CoreFileName As String
    Private _ValueCount As Integer
    Private _Period As Double
    ''' <summary>
    ''' _ZoomXLeft, _ZoomXRight and _Rezoomable are kept as one stack of equal length. Entry 0 is
    ''' the base X range. Each X zoom pushes an entry, and Zoom Out or Unzoom pops entries.
    ''' </summary>
    Private _ZoomXLeft() As Double = New Double() {0.0}
    Private _ZoomXRight() As Double = New Double() {0.0}
    Private _XZoomingOut As Boolean = False
    Private _YZoomingOut As Boolean = False
    ''' <summary>
    ''' For zoom level k, True means no rescan happened at that level, so stepping back is a plain
    ''' ZoomReset. False means the series were replaced, so the parent range must be rescanned.
    ''' Index 0 is the full view; the axis setters set it to False.
    ''' </summary>
    Private _Rezoomable() As Boolean = New Boolean() {False}
    Private ProgressWindow As New RescanProgress
    Private _XAxisViewSize As Double
    Private _YAxisViewSize As Double
    Private _Y2AxisViewSize As Double
    Private _ShowCurrent As Boolean = False
    Private _ShowVoltage As Boolean = False
    Private _ShowPower As Boolean = False
    Private _AutoRescan As Boolean = False
    ''' <summary>
    ''' True while Rescan reads file 12. A rescan asked for during its DoEvents is not started.
    ''' </summary>
    Private _Rescanning As Boolean = False
    Private VoltTraceCount As Byte = 0
    Private CurrentTraceCount As Byte = 0
    Private PowerTraceCount As Byte = 0
    ''' <summary>
    ''' A value of -1 marks an unused slot. Each kind has four slots, matching its four plot colors.
    ''' </summary>
    Private VoltTraceChannel() As Integer = New Integer() {-1, -1, -1, -1}
    Private CurrentTraceChannel() As Integer = New Integer() {-1, -1, -1, -1}
    Private PowerTraceChannel() As Integer = New Integer() {-1, -1, -1, -1}

    ''' <summary>
    ''' Rescan ist die wesentliche Sub, die bei Anwendung von Zoom den dargestellten Zeitbereich neu
    ''' einliest und die letzten Datenpunkte der Serie entfernt bzw. weitere Daten hinzufügt. Der Einlese-
    ''' vorgang ist hinsichtlich der Datenmenge limitiert und bereitet die Daten für die Anzeige auf.
    ''' </summary>
    ''' <param name="LeftXValue">Zeitpunkt Anfangspunkt des angezeigten Datensegmentes vom Start der Darstellung an, in Sekunden.</param>
    ''' <param name="RightXValue">Zeitpunkt Endpunkt des angezeigten Datensegmentes vom Start der Darstellung an, in Sekunden.</param>
    ''' <remarks></remarks>
    Private Sub Rescan(ByVal LeftXValue As Double, ByVal RightXValue As Double)
        'Einlesen der Datentypen:
        Dim FormerCurrent As Single = 0.0
        Dim FormerVoltage As Single = 0.0
        Dim FormerPower As Double = 0.0
        Dim ValueCounter As Integer = 0
        ' Index 0 and 1 are the two channels.
        Dim CurrentTrace(1) As Curve
        Dim PowerTrace(1) As Curve
        Dim VoltageTrace(1) As Curve
        Dim i As Integer = 0
        ' These running bounds collect the current, voltage and power ranges over all buckets.
        Dim CurrentMax As Double = -10000000000
        Dim CurrentMin As Double = 10000000000
        Dim VoltageMax As Double = -1E+10
        Dim VoltageMin As Double = 1E+10
        Dim PowerMax As Double = -1E+10
        Dim PowerMin As Double = 1E+10
        ' The -1E10 start values act as "no sample yet" for the per-bucket maxima.
        Dim BlockPowerMax() As Double = {-10000000000.0, -10000000000.0}
        Dim BlockVoltageMax() As Double = {-10000000000.0, -10000000000.0}
        Dim BlockCurrentMax() As Double = {-10000000000.0, -10000000000.0}
        Dim LogFileHeader As String = ""
        Dim ChanNo() As Integer = {-1, -1}
        Dim DataPresent(1) As Boolean
        Dim PointIndex As Integer = 0
        Dim LogFileStream As FileStream = Nothing
        Dim LogReader As BinaryReader
        If _Rescanning Then Exit Sub
        Try
            _Rescanning = True
            'Paarung 1: Links / Rechts
            Dim LeftCompFactor As Integer = LeftXValue / (Period)
            Dim RightCompFactor As Integer = RightXValue / (Period)
            Dim StartStop As Integer = RightCompFactor - LeftCompFactor
            ' CompFactor is how many raw samples are merged into one plotted point, aiming at
            ' roughly 10000 points. Integer conversion rounds half to even: a span of 250000
            ' samples gives 24.5, rounded to 24; a span of 35000 gives exactly 3. Spans under 5000
            ' samples would give 0, so the next line clamps the factor to 1.
            Dim CompFactor As Integer = CInt(StartStop / 10000 - 0.5)
            If CompFactor < 1 Then CompFactor = 1
            ' Number of plotted points, both ends counted. For example, 35001 / 3 = 11667 slots.
            Dim Instances As Integer = (StartStop + 1) / CompFactor
            ' Centers the progress window over this form.
            ProgressWindow.Location = New Point(Me.Location.X + (Me.Width - ProgressWindow.Width) / 2, Me.Location.Y + (Me.Height - ProgressWindow.Height) / 2)
            ProgressWindow.MaxProgress = Instances
            ProgressWindow.ProgressValue = 0
            ProgressWindow.Show()
            'Nun folgt das Einlesen vollständiger kontinuurlicher Datensätze im Diagramm aus csv.
            If _CoreFileName.EndsWith(".csv") Then
                If _ShowCurrent = True Then
                    For i = 0 To CurrentTraceCount - 1
                        If CurrentTraceChannel(i) > -1 Then
                            DataPresent(CurrentTraceChannel(i)) = True
                        End If
                    Next
                End If
                If _ShowVoltage = True Then
                    For i = 0 To VoltTraceCount - 1
                        If VoltTraceChannel(i) > -1 Then
                            DataPresent(VoltTraceChannel(i)) = True
                        End If
                    Next

                End If
                If _ShowPower = True Then
                    For i = 0 To PowerTraceCount - 1
                        If PowerTraceChannel(i) > -1 Then
                            DataPresent(PowerTraceChannel(i)) = True
                        End If
                    Next
                End If
                ' A missing file hides the progress window and returns without touching the
                ' series.
                If Not System.IO.File.Exists(CoreFileName) Then
                    ProgressWindow.Hide()
                    Exit Sub
                End If
                FileOpen(12, CoreFileName, OpenMode.Input)
                ' Lines starting with "#" are skipped; the first other line is the column header.
                Do
                    LogFileHeader = LineInput(12)
                Loop Until LogFileHeader.StartsWith("#") = False
                If LogFileHeader <> "" Then
                    Dim Commasplit() As String = LogFileHeader.Split(CChar(","))
                    If Commasplit.Length > 1 Then
                        ' The second character of the second header field decides whether channel
                        ' 0 or 1 begins at column 1. A "2" in the fifth field enables channel 1 at column
                        ' 4. Each data line then holds voltage, current and power in three
                        ' consecutive columns from that index.
                        If Commasplit(1).Substring(1, 1) = "1" Then
                            ChanNo(0) = 1
                        End If
                        If Commasplit(1).Substring(1, 1) = "2" Then
                            ChanNo(1) = 1
                        End If
                        If Commasplit.Length > 4 AndAlso Commasplit(4).Substring(1, 1) = "2" Then
                            ChanNo(1) = 4
                        End If
                    End If
                End If
                LogFileHeader = LineInput(12)
                Dim Startdate As Date
                If LogFileHeader <> "" Then
                    Dim Commasplit() As String = LogFileHeader.Split(CChar(","))
                    ' Times are seconds since the first data line, so LeftXValue and RightXValue
                    ' are measured from there.
                    Startdate = Convert.ToDateTime(Commasplit(0))
                End If
                For i = 0 To 1
                    If DataPresent(i) Then
                        ReDim CurrentTrace(i).XArray(Instances - 1)
                        ReDim CurrentTrace(i).YArray(Instances - 1)
                        ReDim VoltageTrace(i).XArray(Instances - 1)
                        ReDim VoltageTrace(i).YArray(Instances - 1)
                        ReDim PowerTrace(i).XArray(Instances - 1)
                        ReDim PowerTrace(i).YArray(Instances - 1)
                    End If
                Next
                ' Skips LeftCompFactor - 999 lines, leaving about 1000 lines before the estimated
                ' start. The timestamp search below then finds the exact first line. If
                ' LeftCompFactor is under 1000, nothing is skipped.
                For i = 0 To LeftCompFactor - 1000
                    LogFileHeader = LineInput(12)
                Next
                Dim ElapsedSeconds As Double
                ' Reads forward until a line's time reaches LeftXValue. That line stays in
                ' LogFileHeader and is the first one handled by the next loop, because reading
                ' happens at the end of each pass.
                Do Until ElapsedSeconds >= LeftXValue
                    LogFileHeader = LineInput(12)
                    Dim LogFileCommaSplit() As String = LogFileHeader.Split(CChar(","))
                    Dim CurrentDate As Date = Convert.ToDateTime(LogFileCommaSplit(0))
                    Dim TimeSpan As System.TimeSpan = CurrentDate.Subtract(Startdate)
                    ElapsedSeconds = TimeSpan.TotalSeconds
                Loop
                Do
                    If LogFileHeader <> "" Then
                        Dim LogFileCommaSplit() As String = LogFileHeader.Split(CChar(","))
                        ValueCounter = ValueCounter + 1
                        Dim CurrentDate As Date = Convert.ToDateTime(LogFileCommaSplit(0))
                        Dim TimeSpan As System.TimeSpan = CurrentDate.Subtract(Startdate)
                        ElapsedSeconds = TimeSpan.TotalSeconds
                        'Test auf Konsistenz geladener Daten vor Einordnung/Komprimierung:
                        'Grenzen sinnvoll wählen! Man erhält hier (immer) die Rohdaten!
                        For i = 0 To 1
                            If DataPresent(i) And ChanNo(i) > -1 Then
                                FormerVoltage = (Val(LogFileCommaSplit(ChanNo(i))))
                                FormerCurrent = (Val(LogFileCommaSplit(ChanNo(i) + 1)))
                                FormerPower = Val(LogFileCommaSplit(ChanNo(i) + 2))
                                'FormerVoltage und FormerCurrent können auch getrennt betrachtet werden.
                                If FormerCurrent < 10000 And FormerCurrent > BlockCurrentMax(i) Then
                                    BlockCurrentMax(i) = FormerCurrent
                                End If
                                If FormerVoltage < 30 And FormerVoltage > BlockVoltageMax(i) Then
                                    BlockVoltageMax(i) = FormerVoltage
                                End If
                                If FormerPower < 300000 And FormerPower > BlockPowerMax(i) Then
                                    BlockPowerMax(i) = FormerPower
                                End If
                            End If
                        Next
                        If ValueCounter = CompFactor Then
                            For i = 0 To 1
                                If DataPresent(i) And ChanNo(i) > -1 Then
                                    If BlockCurrentMax(i) > CurrentMax Then
                                        CurrentMax = BlockCurrentMax(i)
                                    End If
                                    If BlockCurrentMax(i) < CurrentMin Then
                                        CurrentMin = BlockCurrentMax(i)
                                    End If
                                    If BlockVoltageMax(i) > VoltageMax Then
                                        VoltageMax = BlockVoltageMax(i)
                                    End If
                                    If BlockVoltageMax(i) < VoltageMin Then
                                        VoltageMin = BlockVoltageMax(i)
                                    End If
                                    If BlockPowerMax(i) > PowerMax Then
                                        PowerMax = BlockPowerMax(i)
                                    End If
                                    If BlockPowerMax(i) < PowerMin Then
                                        PowerMin = BlockPowerMax(i)
                                    End If
                                    If PointIndex < Instances Then
                                        CurrentTrace(i).XArray(PointIndex) = ElapsedSeconds
                                        CurrentTrace(i).YArray(PointIndex) = BlockCurrentMax(i)
                                        VoltageTrace(i).XArray(PointIndex) = ElapsedSeconds
                                        VoltageTrace(i).YArray(PointIndex) = BlockVoltageMax(i)
                                        PowerTrace(i).XArray(PointIndex) = ElapsedSeconds
                                        PowerTrace(i).YArray(PointIndex) = BlockPowerMax(i)
                                    End If
                                    BlockCurrentMax(i) = -10000000000.0
                                    BlockVoltageMax(i) = -10000000000.0
                                    BlockPowerMax(i) = -10000000000.0
                                End If
                            Next
                            PointIndex = PointIndex + 1
                            ProgressWindow.ProgressValue = PointIndex
                            ValueCounter = 0
                            ' DoEvents keeps the progress window painted, but it also lets other
                            ' UI events run during the read, including further zoom clicks; a
                            ' rescan they ask for is skipped while this one runs.
                            System.Windows.Forms.Application.DoEvents()
                        End If

                    End If
                    If EOF(12) Then Exit Do
                    LogFileHeader = LineInput(12)
                Loop Until PointIndex >= Instances
                FileClose(12)
            Else
                ' The raw-file path fills only channel 0, and only its voltage and current arrays.
                DataPresent(0) = True
                ReDim CurrentTrace(0).XArray(Instances - 1)
                ReDim CurrentTrace(0).YArray(Instances - 1)
                'LogFile ist binary
                'Voltage...
                ReDim VoltageTrace(0).XArray(Instances - 1)
                ReDim VoltageTrace(0).YArray(Instances - 1)
                ' Records per raw file, assuming the value count is spread evenly over the files.
                Dim CurrentValuesPerFile As Integer = CInt(_ValueCount / _FileCount)
                ' The tiny amount above 0.5 makes the rounding act as floor plus one, so raw files
                ' are numbered from 1. With 1000 values per file: index 1500 gives 2.0000…1, file
                ' 2 at offset 500. Index 2000 gives 2.5000…1, file 3 at offset 0. Without the
                ' extra amount, 2.5 would round to even 2 and point 1000 records into file 2.
                Dim LeftIndexFileNo As Integer = LeftCompFactor / (CurrentValuesPerFile) + 0.50000000000001
                Dim StartIndex As Integer = LeftCompFactor - (LeftIndexFileNo - 1) * CurrentValuesPerFile
                Dim CurrFileName As String = CoreFileName + LeftIndexFileNo.ToString + ".raw"
                If Not System.IO.File.Exists(CurrFileName) Then
                    ProgressWindow.Hide()
                    Exit Sub
                End If
                LogFileStream = New FileStream(CurrFileName, FileMode.Open)
                LogReader = New BinaryReader(LogFileStream)
                ' Each raw record is 8 bytes: a Single voltage followed by a Single current. The
                ' start index is therefore a record number times 8.
                LogFileStream.Position = StartIndex * 8
                Do
                    ValueCounter = ValueCounter + 1
                    If LogFileStream.Position + 4 <= LogFileStream.Length Then
                        FormerVoltage = LogReader.ReadSingle
                        If FormerVoltage < 30 And FormerVoltage > BlockVoltageMax(0) Then
                            BlockVoltageMax(0) = FormerVoltage
                        End If
                    End If
                    If LogFileStream.Position + 4 <= LogFileStream.Length Then
                        FormerCurrent = LogReader.ReadSingle
                        ' In raw files current samples of 10 or more are dropped, while the csv
                        ' path accepts values below 10000.
                        If FormerCurrent < 10 And FormerCurrent > BlockCurrentMax(0) Then 'Verwirft bar-Zuweisungsfehler nach Zoom bei tieferen Loggingintervallen.
                            BlockCurrentMax(0) = FormerCurrent
                        End If
                    End If
                    If ValueCounter = CompFactor Then
                        If BlockCurrentMax(0) > CurrentMax Then
                            CurrentMax = BlockCurrentMax(0)
                        End If
                        If BlockCurrentMax(0) < CurrentMin Then
                            CurrentMin = BlockCurrentMax(0)
                        End If
                        If BlockVoltageMax(0) > VoltageMax Then
                            VoltageMax = BlockVoltageMax(0)
                        End If
                        If BlockVoltageMax(0) < VoltageMin Then
                            VoltageMin = BlockVoltageMax(0)
                        End If
                        If PointIndex < Instances Then
                            ' Raw X values are computed from the bucket position, not read from
                            ' the file. For example, LeftXValue 60, Period 0.5, CompFactor 24 and
                            ' bucket 3 give 60 + 0.5 * 24 * 3 = 96. The csv path instead uses the
                            ' timestamp of the bucket's last line.
                            CurrentTrace(0).XArray(PointIndex) = LeftXValue + Period * CompFactor * PointIndex
                            CurrentTrace(0).YArray(PointIndex) = BlockCurrentMax(0)
                            VoltageTrace(0).XArray(PointIndex) = LeftXValue + Period * CompFactor * PointIndex
                            VoltageTrace(0).YArray(PointIndex) = BlockVoltageMax(0)
                        End If
                        PointIndex = PointIndex + 1
                        ProgressWindow.ProgressValue = PointIndex
                        ValueCounter = 0
                        BlockCurrentMax(0) = -10000000000.0
                        BlockVoltageMax(0) = -10000000000.0
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    ' Switches to the next numbered raw file once less than a full record is left.
                    ' Continuation files are read from record 0. A missing next file ends the
                    ' reading, and the series take the points read so far.
                    If LogFileStream.Position > LogFileStream.Length - 8 And PointIndex < Instances Then
                        LogReader = Nothing
                        LogFileStream.Close()
                        LeftIndexFileNo = LeftIndexFileNo + 1
                        CurrFileName = CoreFileName + LeftIndexFileNo.ToString + ".raw"
                        If Not System.IO.File.Exists(CurrFileName) Then
                            Exit Do
                        End If
                        LogFileStream = New FileStream(CurrFileName, FileMode.Open)
                        LogReader = New BinaryReader(LogFileStream)
                        LogFileStream.Position = 0
                    End If
                Loop Until PointIndex >= Instances
            End If
            'Datensätze adaptieren (Array von Double)
            i = 0
            ' UpdateTrace replaces series by position. The series must therefore exist in this
            ' order: for each channel, current, then voltage, then power, as far as each is shown.
            Dim HighestTrace As Integer = 0
            Do
                If DataPresent(i) = True Then
                    'Stromkurve...
                    If _ShowCurrent = True Then
                        ' Slots that were never filled keep X = 0, such as the ones left when the
                        ' data ends early. They are trimmed from the end before
                        ' the series is replaced.
                        Do While CurrentTrace(i).XArray.Length > 0 AndAlso CurrentTrace(i).XArray((CurrentTrace(i).XArray.Length) - 1) = 0
                            ReDim Preserve CurrentTrace(i).XArray(CurrentTrace(i).XArray.Length - 2)
                            ReDim Preserve CurrentTrace(i).YArray(CurrentTrace(i).YArray.Length - 2)
                        Loop
                        ' The stored axis minima are only ever lowered here, never raised.
                        If CurrentMin < _YAxisMin Then
                            _YAxisMin = CurrentMin
                        End If
                        UpdateTrace(CurrentTrace(i), HighestTrace)
                        HighestTrace = HighestTrace + 1
                    End If
                    If _ShowVoltage = True Then
                        Do While VoltageTrace(i).XArray.Length > 0 AndAlso VoltageTrace(i).XArray((VoltageTrace(i).XArray.Length) - 1) = 0
                            ReDim Preserve VoltageTrace(i).XArray(VoltageTrace(i).XArray.Length - 2)
                            ReDim Preserve VoltageTrace(i).YArray(VoltageTrace(i).YArray.Length - 2)
                        Loop
                        If VoltageMin < _Y2AxisMin Then
                            _Y2AxisMin = VoltageMin
                        End If
                        UpdateTrace(VoltageTrace(i), HighestTrace)
                        HighestTrace = HighestTrace + 1
                    End If
                    If _ShowPower = True Then
                        Do While PowerTrace(i).XArray.Length > 0 AndAlso PowerTrace(i).XArray((PowerTrace(i).XArray.Length) - 1) = 0
                            ReDim Preserve PowerTrace(i).XArray(PowerTrace(i).XArray.Length - 2)
                            ReDim Preserve PowerTrace(i).YArray(PowerTrace(i).YArray.Length - 2)
                        Loop
                        If PowerMin < _YAxisMin Then
                            _YAxisMin = PowerMin
                        End If
                        UpdateTrace(PowerTrace(i), HighestTrace)
                        HighestTrace = HighestTrace + 1
                    End If
                End If
                i = i + 1
            Loop Until i > 1
            'Rescan hat stattgefunden, das letzte Element ist fertig.
            CompressionFactor = CompFactor
            RescanToolStripMenuItem.Enabled = False
            RescanButton.Visible = False
            ' Marks the current zoom level as rescanned. Leaving this level must then reload the
            ' parent range, because the series no longer hold its data.
            _Rezoomable(_Rezoomable.Length - 1) = False
            ' The series now only cover the rescanned range, so the scroll bar is turned off until
            ' the next X zoom turns it back on.
            Chart1.ChartAreas(0).AxisX.ScrollBar.Enabled = False
        Catch ex As System.Exception
            ' Closes file 12 if the read stopped partway.
            FileClose(12)
            Form1.ProgramLogging(ex.ToString)
        Finally
            _Rescanning = False
        End Try
        ' Closes the raw stream after both a normal run and a caught exception. The Exit Sub paths
        ' return before this point.
        Try
            If LogFileStream IsNot Nothing Then
                LogReader = Nothing
                LogFileStream.Close()
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        ProgressWindow.Hide()
    End Sub
    ''' <summary>
    ''' Textstring für das im Diagramm untergelegte Logo (BackImage).
    ''' </summary>
    ''' <value>String</value>
    ''' <remarks>Kann im Parametertab gesetzt werden und ist nur für das letzte Diagramm wirksam.</remarks>
    Public Property Logo() As String
        Set(ByVal value As String)
            Chart1.ChartAreas(Chart1.ChartAreas.Count - 1).BackImage = value
        End Set
        Get
            Return (Chart1.ChartAreas(Chart1.ChartAreas.Count - 1).BackImage)
        End Get
    End Property
    ''' <summary>
    ''' Diagrammtitel (Überschrift über dem Diagramm).
    ''' </summary>
    ''' <value>String</value>
    ''' <remarks>Kann im Programm via Befehle oder im Parametertab gesetzt werden. Wirkt global auf alle Diagrammfenster.</remarks>
    Public Property ChartTitle() As String
        Set(ByVal value As String)
            Chart1.Titles(0).Text = value
        End Set
        Get
            Return (Chart1.Titles(0).Text)
        End Get
    End Property
    ''' <summary>
    ''' Standardtitel für die X-Achse im Diagramm.
    ''' </summary>
    ''' <value>String</value>
    ''' <remarks>Kann im Programm via Befehle oder im Parametertab gesetzt werden. Wirkt global auf alle Diagrammfenster.</remarks>
    Public Property XAxisTitle() As String
        Set(ByVal value As String)
            Chart1.ChartAreas(0).Axes(0).Title = value
        End Set
        Get
            Return (Chart1.ChartAreas(0).Axes(0).Title)
        End Get
    End Property
    ''' <summary>
    ''' Standardtitel für die Y-Achse im Diagramm.
    ''' </summary>
    ''' <value>String</value>
    ''' <remarks>Kann im Programm via Befehle oder im Parametertab gesetzt werden. Wirkt global auf alle Diagrammfenster.</remarks>
    Public Property YAxisTitle() As String
        Set(ByVal value As String)
            Chart1.ChartAreas(0).Axes(1).Title = value
        End Set
        Get
            Return (Chart1.ChartAreas(0).Axes(1).Title)
        End Get
    End Property
    ''' <summary>
    ''' Minimupunkt der X-Achse. Standardmäßig gleich Beginn im Captureverlauf.
    ''' </summary>
    ''' <value>Double</value>
    ''' <remarks>Kann im Programm via Befehle oder im Parametertab gesetzt werden. Achtung: 
    ''' Die Zoompunkte werden automatisch im Programm (mittels ZoomOut) oder manuell durch Einstellung 
    ''' zurückgesetzt!</remarks>
    Public Property XAxisMin() As Double
        Set(ByVal value As Double)
            ' Each axis setter also overwrites the base zoom entry and marks it as needing a
            ' rescan on unzoom.
            _XZoomingOut = True
            _XAxisMin = value
            Chart1.ChartAreas(0).AxisX.Minimum = value
            _XAxisViewSize = Chart1.ChartAreas(0).AxisX.ScaleView.Size
            _ZoomXLeft(0) = value
            _Rezoomable(0) = False
            _XZoomingOut = False
        End Set
        Get
            Return (_XAxisMin)
        End Get
    End Property
    ''' <summary>
    ''' Maximumpunkt der X-Achse. Standardmäßig gleich Ende im Captureverlauf.
    ''' </summary>
    ''' <value>Double</value>
    ''' <remarks>Kann im Programm via Befehle oder im Parametertab gesetzt werden. Achtung: 
    ''' Die Zoompunkte werden automatisch im Programm (mittels ZoomOut) oder manuell durch Einstellung 
    ''' zurückgesetzt!</remarks>
    Public Property XAxisMax() As Double
        Set(ByVal value As Double)
            _XZoomingOut = True
            _XAxisMax = value
            Chart1.ChartAreas(0).AxisX.Maximum = value
            _XAxisViewSize = Chart1.ChartAreas(0).AxisX.ScaleView.Size
            _ZoomXRight(0) = value
            _Rezoomable(0) = False
            _XZoomingOut = False
        End Set
        Get
            Return (_XAxisMax)
        End Get
    End Property
    ''' <summary>
    ''' Minimumpunkt der primären Y-Achse. Standardmäßig abhängig vom Verlauf des zum Zeitpunkt der Rescans 
    ''' dargestellten Flächen.
    ''' </summary>
    ''' <value>Double</value>
    ''' <remarks>Kann im Programm via Befehle oder im Parametertab gesetzt werden. Achtung: 
    ''' Die Zoompunkte werden automatisch im Programm (mittels ZoomOut) oder manuell durch Einstellung 
    ''' zurückgesetzt!</remarks>
    Public Property YAxisMin() As Double
        Set(ByVal value As Double)
            _YZoomingOut = True
            _YAxisMin = value
            Chart1.ChartAreas(0).AxisY.Minimum = value
            _YAxisViewSize = Chart1.ChartAreas(0).AxisY.ScaleView.Size
            _Rezoomable(0) = False
            _YZoomingOut = False
        End Set
        Get
            Return (_YAxisMin)
        End Get
    End Property
    ''' <summary>
    ''' Maximumpunkt der primären Y-Achse. Standardmäßig abhängig vom Verlauf des zum Zeitpunkt der 
    ''' Rescans dargestellten Flächen.
    ''' </summary>
    ''' <value>Double</value>
    ''' <remarks>Kann im Programm via Befehle oder im Parametertab gesetzt werden. Achtung: 
    ''' Die Zoompunkte werden automatisch im Programm (mittels ZoomOut) oder manuell durch Einstellung 
    ''' zurückgesetzt!</remarks>
    Public Property YAxisMax() As Double
        Set(ByVal value As Double)
            _YZoomingOut = True
            _YAxisMax = value
            Chart1.ChartAreas(0).AxisY.Maximum = value
            _YAxisViewSize = Chart1.ChartAreas(0).AxisY.ScaleView.Size
            _Rezoomable(0) = False
            _YZoomingOut = False
        End Set
        Get
            Return (_YAxisMax)
        End Get
    End Property
    ''' <summary>
    ''' Minimumpunkt der sekundären Y2-Achse. Standardmäßig abhängig vom Verlauf des zum Zeitpunkt 
    ''' der Rescans dargestellten Flächen.
    ''' </summary>
    ''' <value>Double</value>
    ''' <remarks>Kann im Programm via Befehle oder im Parametertab gesetzt werden. Achtung: 
    ''' Die Zoompunkte werden automatisch im Programm (mittels ZoomOut) oder manuell durch Einstellung 
    ''' zurückgesetzt!</remarks>
    Public Property Y2AxisMin() As Double
        Set(ByVal value As Double)
            _YZoomingOut = True
            _Y2AxisMin = value
            Chart1.ChartAreas(0).AxisY2.Minimum = value
            _Y2AxisViewSize = Chart1.ChartAreas(0).AxisY2.ScaleView.Size
            _Rezoomable(0) = False
            _YZoomingOut = False
        End Set
        Get
            Return (_Y2AxisMin)
        End Get
    End Property
    ''' <summary>
    ''' Maximumpunkt der sekundären Y2-Achse. Standardmäßig abhängig vom Verlauf des zum Zeitpunkt der 
    ''' Rescans dargestellten Flächen.
    ''' </summary>
    ''' <value>Double</value>
    ''' <remarks>Kann im Programm via Befehle oder im Parametertab gesetzt werden. Achtung: 
    ''' Die Zoompunkte werden automatisch im Programm (mittels ZoomOut) oder manuell durch Einstellung 
    ''' zurückgesetzt!</remarks>
    Public Property Y2AxisMax() As Double
        Set(ByVal value As Double)
            _YZoomingOut = True
            _Y2AxisMax = value
            Chart1.ChartAreas(0).AxisY2.Maximum = value
            _Y2AxisViewSize = Chart1.ChartAreas(0).AxisY2.ScaleView.Size
            _Rezoomable(0) = False
            _YZoomingOut = False
        End Set
        Get
            Return (_Y2AxisMax)
        End Get
    End Property
    ''' <summary>
    ''' Gibt das Intervall der erzeugten vertikalen Hauptgitterlinien zurück.
    ''' </summary>
    ''' <value>Double</value>
    ''' <remarks>Standardmäßig abhängig vom Verlauf des zum Zeitpunkt der Rescans bereitgestellten Flächen.</remarks>
    Public Property XMajorInterval() As Double
        Set(ByVal value As Double)
            Chart1.ChartAreas(0).Axes(0).MajorGrid.Interval = value
        End Set
        Get
            Return (Chart1.ChartAreas(0).Axes(0).MajorGrid.Interval)
        End Get
    End Property
    ''' <summary>
    ''' Gibt das Intervall der erzeugten vertikalen Feingitterlinien zurück.
    ''' </summary>
    ''' <value>Double</value>
    ''' <remarks>Standardmäßig abhängig vom Verlauf des zum Zeitpunkt der Rescans bereitgestellten Flächen.</remarks>
    Public Property XMinorInterval() As Double
        Set(ByVal value As Double)
            Chart1.ChartAreas(0).Axes(0).MinorGrid.Interval = value
        End Set
        Get
            Return (Chart1.ChartAreas(0).Axes(0).MinorGrid.Interval)
        End Get
    End Property
    ''' <summary>
    ''' Gibt das Intervall der erzeugten horizontalen Hauptgitterlinien zurück.
    ''' </summary>
    ''' <value>Double</value>
    ''' <remarks>Standardmäßig abhängig vom Verlauf des zum Zeitpunkt der Rescans bereitgestellten Flächen.</remarks>
    Public Property YMajorInterval() As Double
        Set(ByVal value As Double)
            Chart1.ChartAreas(0).Axes(1).MajorGrid.Interval = value
        End Set
        Get
            Return (Chart1.ChartAreas(0).Axes(1).MajorGrid.Interval)
        End Get
    End Property
    ''' <summary>
    ''' Gibt das Intervall der erzeugten horizontalen Feingitterlinien zurück.
    ''' </summary>
    ''' <value>Double</value>
    ''' <remarks>Standardmäßig abhängig vom Verlauf des zum Zeitpunkt der Rescans bereitgestellten Flächen.</remarks>
    Public Property YMinorInterval() As Double
        Set(ByVal value As Double)
            Chart1.ChartAreas(0).Axes(1).MinorGrid.Interval = value
        End Set
        Get
            Return (Chart1.ChartAreas(0).Axes(1).MinorGrid.Interval)
        End Get
    End Property
    ''' <summary>
    ''' Dieser Wert gibt den Komprimierungsfaktor aus, der die Anzahl der in das Diagramm einfließenden Daten begrenzt und dessen Wert bei der Einstellung eines neuen Zoomfensters neu ermittelt wird.
    ''' </summary>
    ''' <value>Integer</value>
    ''' <remarks>Standardmäßig abhängig vom Verlauf des zum Zeitpunkt der Rescans bereitgestellten Flächen. Die Zoompunkte werden automatisch im Programm (mittels ZoomOut) oder manuell durch Einstellung zurückgesetzt!</remarks>
    Public Property CompressionFactor() As Integer
        Set(ByVal value As Integer)
            _CompressionFactor = value
            RescanToolStripMenuItem.Enabled = (_CompressionFactor > 1)
        End Set
        Get
            Return _CompressionFactor
        End Get
    End Property
    ''' <summary>
    ''' Dieser Wert entspricht der Anzahl der Speicherblöcke die für das angezeigte Diagramm verwendet wird.
    ''' </summary>
    ''' <value>Integer</value>
    ''' <remarks>Diese Eigenschaft gibt aus, aus wievielen Einzeldateien die aktuelle Datei zusammengesetzt ist, und 
    ''' ist für die interne Analyse der anzuzeigenden Datensätze von Bedeutung. Sollte nicht extern (Außerhalb dieser Klasse) eingestellt werden.</remarks>
    Public Property FileCount() As Integer
        Set(ByVal value As Integer)
            _FileCount = value
        End Set
        Get
            Return _FileCount
        End Get
    End Property
    ''' <summary>
    ''' Dieser Wert gibt an, ob und welcher csv-Log im aktuellen Diagramm behandelt wird. Außenstehende 
    ''' Klassen können diese Meldung nutzen, um kompatible Zeit- und Wertstempel anzuzeigen.
    ''' </summary>
    ''' <value>String</value>
    ''' <remarks>Die Eigenschaft wird automatisch beim Start der Anzeige in Abhängigkeit des vorgefundenen Typs gesetzt. Verschafft außenstehenden Klassen Zugriff auf die 
    ''' aktuelle Datei.</remarks>
    Public Property CoreFileName() As String
        Set(ByVal value As String)
            _CoreFileName = value
            ' Csv X values are seconds, shown with three decimals. A zoom later switches the
            ' format to six decimals.
            If CoreFileName.EndsWith(".csv") Then
                Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "0.000"
            End If
        End Set
        Get
            Return _CoreFileName
        End Get
    End Property
    ''' <summary>
    ''' Dieser Wert steht für die Anzahl der Messwerte in der Datei.
    ''' </summary>
    ''' <value>Integer</value>
    ''' <remarks>Eigenschaft wird automatisch vom Programm abhängig von der geladenen Datei gesetzt.
    ''' Verschafft außenstehenden Klassen Zugriff auf Eigenschaft.</remarks>
    Public Property ValueCount() As Integer
        Set(ByVal value As Integer)
            _ValueCount = value
        End Set
        Get
            Return _ValueCount
        End Get
    End Property
    ''' <summary>
    ''' Dieser Wert beschreibt das Loggingintervall im Datensatz.
    ''' </summary>
    ''' <value>Double</value>
    ''' <remarks>Der Wert wird automatisch beim Start des Programms in Abhängigkeit der geladenen Datei gesetzt.</remarks>
    Public Property Period() As Double
        Set(ByVal value As Double)
            _Period = value
        End Set
        Get
            Return _Period
        End Get
    End Property
    ''' <summary>
    ''' Diese Funktion gibt einen Screenshot der Diagramms als Image zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Image</returns>
    ''' <remarks>Wird zum Export aus dem Programm heraus benötigt. Bild kann raufoverlayed oder abgespeichert werden.</remarks>
    Public ReadOnly Property Image() As Image
        Get
            Dim Snapshot As Bitmap = New Bitmap(Me.Chart1.Width, Me.Chart1.Height)
            ' The chart is docked to fill the form, so its location is the origin and the bitmap
            ' holds the full chart.
            Me.Chart1.DrawToBitmap(Snapshot, New Rectangle(Me.Chart1.Location.X, Me.Chart1.Location.Y, Me.Chart1.Width, Me.Chart1.Height))
            Return Snapshot
        End Get
    End Property
    ''' <summary>
    ''' Dieser Wert gibt an, ob die Rescan()-Funktion automatisch bei Neueinstellung des Zoomfensters ausgelöst wird. 
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <remarks>Voreingstellung: FALSE. In Fällen, wo z.B. bei vielen Reloads ohne Neuentladevorgang Rescan negtiv wirkt, kann dies angepasst werden.
    ''' Kann für neue Zoomfenster per Befehl oder aus dem Parametertab eingestellt werden.</remarks>
    Public Property AutoRescan() As Boolean
        Set(ByVal value As Boolean)
            _AutoRescan = value
        End Set
        Get
            Return _AutoRescan
        End Get
    End Property
    ''' <summary>
    ''' Dieser Wert gibt das Background Image für das Core-Diagarm an.
    ''' </summary>
    ''' <value>String</value>
    ''' <remarks>Voreingstellung: "".</remarks>
    Public Property ChartBackImagePath() As String
        Set(ByVal value As String)
            Chart1.ChartAreas(0).BackImage = value
        End Set
        Get
            Return (Chart1.ChartAreas(0).BackImage)
        End Get
    End Property
    ''' <summary>
    ''' Diese Funktion leert das Kurvenarray einer instanziierten Instanz aus.
    ''' </summary>
    ''' <remarks>Wird beim Start eines neuen Analysierten Loggingtreams im Einsatzfall zurückgegeben, bevor die Daten geladen 
    ''' und die Kurven zugewiesen werden.</remarks>
    Public Sub ClearTraces()
        ' The per-kind counters, channel slots and _Show flags start again with the series.
        Chart1.Series.Clear()
        VoltTraceCount = 0
        CurrentTraceCount = 0
        PowerTraceCount = 0
        VoltTraceChannel = New Integer() {-1, -1, -1, -1}
        CurrentTraceChannel = New Integer() {-1, -1, -1, -1}
        PowerTraceChannel = New Integer() {-1, -1, -1, -1}
        _ShowCurrent = False
        _ShowVoltage = False
        _ShowPower = False
    End Sub
    ''' <summary>
    ''' Die Funktion ermöglicht das partielle und nachträgliche hinzufügen von Kurvendaten zu einer instanziierten 
    ''' Diagramm-Instanz.
    ''' </summary>
    ''' <param name="TraceData">Struktur des Typs "Curve", bestehend aus double-Arrays XArray, YArray</param>
    ''' <param name="TraceName">String, Bezeichnung der Kurve</param>
    ''' <param name="Kind">Kurvenart, gewählt aus Enumerator TraceTyps</param>
    ''' <param name="Channel">Kanal der Kurve im Datensatz.</param>
    ''' <remarks></remarks>
    Public Sub AddTrace(ByVal TraceData As Curve, ByVal TraceName As String, ByVal Kind As TraceType, Optional ByVal Channel As Integer = 0)
        Dim ts1 As New Series
        Try
            'Kurve in Diagramm zuweisen.
            ts1.ChartArea = "ChartArea1"
            ts1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
            ts1.IsValueShownAsLabel = False
            ts1.Legend = "Legend1"
            ts1.Name = TraceName
            Select Case Kind
                Case Diagram.TraceType.Voltage
                    ts1.YAxisType = DataVisualization.Charting.AxisType.Secondary
                    _ShowVoltage = True
                    ' A fifth trace of one kind runs past the four colors and channel slots. The
                    ' exception is logged and that series is not added.
                    ts1.Color = VoltagePlotColor(VoltTraceCount)
                    VoltTraceChannel(VoltTraceCount) = Channel
                    VoltTraceCount = VoltTraceCount + 1
                Case Diagram.TraceType.Current
                    ts1.YAxisType = DataVisualization.Charting.AxisType.Primary
                    _ShowCurrent = True
                    ts1.Color = CurrentPlotColor(CurrentTraceCount)
                    CurrentTraceChannel(CurrentTraceCount) = Channel
                    CurrentTraceCount = CurrentTraceCount + 1
                Case Diagram.TraceType.Power
                    ts1.YAxisType = DataVisualization.Charting.AxisType.Primary
                    _ShowPower = True
                    ts1.Color = PowerPlotColor(PowerTraceCount)
                    PowerTraceChannel(PowerTraceCount) = Channel
                    PowerTraceCount = PowerTraceCount + 1
                    ' Current and power share the primary Y axis, so adding a power trace retitles
                    ' it for both.
                    Chart1.ChartAreas(0).AxisY.Title = "Power / W"
            End Select
            ' By the time this check runs, the trace counter, channel slot and _Show flag for the
            ' kind have already been updated.
            If TraceData.XArray.Length = TraceData.YArray.Length Then
                For i As Integer = 0 To TraceData.XArray.Length - 1
                    ts1.Points.AddXY(TraceData.XArray(i), TraceData.YArray(i))
                Next
            Else
                Throw New System.Exception("Number of X values does not match number of Y values")
            End If
            Chart1.Series.Add(ts1)
        Catch ex As System.Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Die Funktion ermöglicht den Austausch einer Kurve.
    ''' </summary>
    ''' <param name="TraceData">Struktur des Typs "Curve", bestehend aus double-Arrays XArray, YArray</param>
    ''' <param name="TraceName">String, Bezeichnung der Kurve</param>
    ''' <remarks></remarks>
    Public Sub UpdateTrace(ByVal TraceData As Curve, ByVal TraceName As String)
        ' Every series with this name is replaced, not just the first one.
        For i As Integer = 0 To (Chart1.Series.Count - 1)
            If Chart1.Series(i).Name = TraceName Then
                UpdateTrace(TraceData, i)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Die Funktion ermöglicht den Austausch einer Kurve.
    ''' </summary>
    ''' <param name="TraceData">Struktur des Typs "Curve", bestehend aus double-Arrays XArray, YArray</param>
    ''' <param name="TraceIndex">Integer, Index der Kurve</param>
    ''' <remarks></remarks>
    Public Sub UpdateTrace(ByVal TraceData As Curve, ByVal TraceIndex As Integer)
        Chart1.SuspendLayout()
        ' Points are cleared before the length check, so a mismatched Curve leaves the series
        ' empty when the exception is thrown.
        Chart1.Series(TraceIndex).Points.Clear()
        If TraceData.XArray.Length = TraceData.YArray.Length Then
            For i As Integer = 0 To TraceData.XArray.Length - 1
                Chart1.Series(TraceIndex).Points.AddXY(TraceData.XArray(i), TraceData.YArray(i))
            Next
            Chart1.PerformLayout()
        Else
            Throw New System.Exception("Number of X values does not match number of Y values")
        End If


    End Sub
    ''' <summary>
    ''' Die Funktion ist für einen automatischen Screenshot des Diagrammes vorgesehen.
    ''' </summary>
    ''' <param name="Path">String, Dateiort, wohin das Diagramm gespeichert werden soll.</param>
    ''' <param name="FormatToSave">Format des Screenshotes (Embedded von der Formklasse).</param>
    ''' <remarks>Sollte extern nicht aufgerufen werden.</remarks>
    Public Sub SaveScreenshot(ByVal Path As String, ByVal FormatToSave As System.Drawing.Imaging.ImageFormat)
        Chart1.SaveImage(Path, FormatToSave)
    End Sub
    ''' <summary>
    ''' UnzoomToolStripMenuItem_Click setzt bei Betätt der Option nach vorheriger Entfernung der aktuellen Zoomfelder alle Achsen in den Ausgangszustand. 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub UnzoomToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnzoomToolStripMenuItem.Click
        Dim InitialZoom As Boolean = True
        Try
            ' Entry 0 is the base view and is skipped. If any pushed level was rescanned, the full
            ' base range has to be reloaded.
            For i As Integer = 1 To _Rezoomable.Length - 1
                InitialZoom = InitialZoom And _Rezoomable(i)
            Next
            ' ZoomReset with the number of pushed levels undoes all of the chart's own zoom steps
            ' at once.
            Chart1.ChartAreas(0).AxisX.ScaleView.ZoomReset(_Rezoomable.Length - 1)
            Chart1.ChartAreas(0).AxisY.ScaleView.ZoomReset(_Rezoomable.Length - 1)
            If Not InitialZoom Then
                Rescan(_ZoomXLeft(0), _ZoomXRight(0))
            End If
            ReDim Preserve _ZoomXLeft(0)
            ReDim Preserve _ZoomXRight(0)
            ReDim Preserve _Rezoomable(0)
            ZoomOutToolStripMenuItem.Enabled = False
            UnzoomToolStripMenuItem.Enabled = False
        Catch ex As System.Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' ZoomOutToolStripMenuItem_Click setzt alle Achsen um einen Skalierungswert zurück und löst einen Rescan 
    ''' des vorherigen Zoomfensters aus, wenn das aktuelle Zoomfenster nicht neu skaliert wurde.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ZoomOutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOutToolStripMenuItem.Click
        Try
            Chart1.ChartAreas(0).AxisX.ScaleView.ZoomReset(1)
            Chart1.ChartAreas(0).AxisY.ScaleView.ZoomReset(1)
            ' Length - 2 is at least 0 here, because this item is only enabled while at least one
            ' level sits above the base entry.
            If Not _Rezoomable(_Rezoomable.Length - 1) Then
                ' The top level was rescanned, so the series only cover the zoomed range. The
                ' previous range is reloaded and marked as rescanned too.
                Rescan(_ZoomXLeft(_ZoomXLeft.Length - 2), _ZoomXRight(_ZoomXRight.Length - 2))
                If _Rezoomable.Length > 1 Then
                    _Rezoomable(_Rezoomable.Length - 2) = False
                End If
            End If
            ' Pops the top level from all three stacks together so they stay the same length.
            ReDim Preserve _ZoomXLeft(_ZoomXLeft.Length - 2)
            ReDim Preserve _ZoomXRight(_ZoomXRight.Length - 2)
            ReDim Preserve _Rezoomable(_Rezoomable.Length - 2)
            ZoomOutToolStripMenuItem.Enabled = _Rezoomable.Length > 1
            UnzoomToolStripMenuItem.Enabled = _Rezoomable.Length > 1
        Catch ex As System.Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' RescanToolStripMenuItem_Click löst einen Rescan für das aktuelle Zoomfenster aus.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RescanToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RescanToolStripMenuItem.Click
        Rescan(Chart1.ChartAreas(0).AxisX.ScaleView.ViewMinimum, Chart1.ChartAreas(0).AxisX.ScaleView.ViewMaximum)
    End Sub
    ''' <summary>
    ''' Handeling der Diagramm-Achsenänderung, also Zoom, welche die Rescan() Sub trigit oder dem 
    ''' Nutzer eine Möglichkeit bietet, bei zu geringem Zoom ein Rescan auszulösen.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Chart1_AxisViewChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataVisualization.Charting.ViewEventArgs) Handles Chart1.AxisViewChanged
        Try
            If e.Axis Is Chart1.ChartAreas(0).AxisX Then
                ' Only a change of view size counts as a zoom. Scrolling keeps the size and pushes
                ' no history entry.
                If e.NewSize <> _XAxisViewSize Then
                    Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "0.000000"
                    ' Pushes one entry on all three stacks. True means this level has not been
                    ' rescanned yet.
                    ReDim Preserve _ZoomXLeft(_ZoomXLeft.Length)
                    ReDim Preserve _ZoomXRight(_ZoomXRight.Length)
                    ReDim Preserve _Rezoomable(_Rezoomable.Length)
                    _ZoomXLeft(_ZoomXLeft.Length - 1) = Chart1.ChartAreas(0).AxisX.ScaleView.ViewMinimum
                    _ZoomXRight(_ZoomXRight.Length - 1) = Chart1.ChartAreas(0).AxisX.ScaleView.ViewMaximum
                    _Rezoomable(_Rezoomable.Length - 1) = True
                    ZoomOutToolStripMenuItem.Enabled = True
                    UnzoomToolStripMenuItem.Enabled = True
                    _XAxisViewSize = e.NewSize
                    ' With a compression factor of 1 every sample is already plotted, so a rescan
                    ' would add nothing.
                    If _AutoRescan Then
                        If CompressionFactor > 1 Then
                            Rescan(Chart1.ChartAreas(0).AxisX.ScaleView.ViewMinimum, Chart1.ChartAreas(0).AxisX.ScaleView.ViewMaximum)
                        End If
                    Else
                        RescanToolStripMenuItem.Enabled = CompressionFactor > 1
                        RescanButton.Visible = CompressionFactor > 1

                    End If
                    Chart1.ChartAreas(0).AxisX.ScrollBar.Enabled = True
                End If
            End If
            ' The Y axis keeps no zoom history; only its view size is tracked.
            If e.Axis Is Chart1.ChartAreas(0).AxisY Then
                If e.NewSize <> _YAxisViewSize Then
                    _YAxisViewSize = e.NewSize
                End If
            End If
        Catch ex As System.Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' SaveSceenshotToolStripMenuItem_Click schreibt mittels eines FileDialog-Funktion das Diagramm vom Benutzer abgefragten Dateipfad in einer gewünschten Bildformatklasse.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SaveScreenshotToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveScreenshotToolStripMenuItem.Click
        Dim format As System.Drawing.Imaging.ImageFormat = System.Drawing.Imaging.ImageFormat.Png
        With SaveFileDialog1
            .Filter = "Bitmap (*.bmp)|*.bmp|Graphics interchange format (*.gif)|*.gif|Jpeg (*.jpg)|*.jpg|Portable network graphics (*.png)|*.png|Tagged image file format (*.tif)|*.tif|Windows meta file (*.wmf)|*.wmf"
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Without a dot, LastIndexOf gives -1 and the whole name is compared. Any unknown
                ' extension keeps the PNG default.
                Dim Extension As String = .FileName.Substring(.FileName.LastIndexOf("."c) + 1).ToLower
                If Extension = "bmp" Then
                    format = System.Drawing.Imaging.ImageFormat.Bmp
                ElseIf Extension = "gif" Then
                    format = System.Drawing.Imaging.ImageFormat.Gif
                ElseIf Extension = "jpg" Then
                    format = System.Drawing.Imaging.ImageFormat.Jpeg
                ElseIf Extension = "png" Then
                    format = System.Drawing.Imaging.ImageFormat.Png
                ElseIf Extension = "tif" OrElse Extension = "tiff" Then
                    format = System.Drawing.Imaging.ImageFormat.Tiff
                ElseIf Extension = "wmf" Then
                    format = System.Drawing.Imaging.ImageFormat.Wmf
                End If
                Chart1.SaveImage(.FileName, format)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Wird der Rescan-Button genutzt, löst der Aufruf einen Rescan des aktuellen Zoomfensters aus.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RescanButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RescanButton.Click
        Rescan(Chart1.ChartAreas(0).AxisX.ScaleView.ViewMinimum, Chart1.ChartAreas(0).AxisX.ScaleView.ViewMaximum)
    End Sub
    ''' <summary>
    ''' Standard-Konstruktor, welcher den Dateinamen des anzufragenden Datensatzes zuweist und anschließend Klassen-Initialisierungen vornimmt.
    ''' </summary>
    ''' <param name="PathName">String, Pfad der anzuzeigenden Datei.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal PathName As String)
        InitializeComponent()
        ' Assigns the field directly and bypasses the CoreFileName setter, so the csv X label
        ' format is not applied here.
        _CoreFileName = PathName
    End Sub
    ''' <summary>
    ''' Standardkonstruktor ohne Übergabeparameter für programmintern Zwecke.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' ChangeScaleToolStripMenuItem_Click ist ohne Funktion; der zugehörige Menüeintrag ist ausgeblendet.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ChangeScaleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeScaleToolStripMenuItem.Click

    End Sub
End Class
