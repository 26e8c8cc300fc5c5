Imports NationalInstruments.UI

''' <summary>
''' Jobs of the MeasurementChart window (navigate, scale, rescan, cursors, calculations, pulse levels,
''' screenshot), run on charts that Form1's "Show Chart" opens from files written here.
''' </summary>
Public Class ChartTests
    ''' <summary>Writes a raw fast-log file (Single pairs U, I, one per sample) with its .meta into the data folder.</summary>
    Private Shared Function WriteRaw(ByVal Name As String, ByVal Rate As Integer, ByVal Count As Integer, ByVal Current As Func(Of Integer, Single)) As String
        Dim FileName = Path.Combine(App.AppData, Name & ".raw")
        Using W As New BinaryWriter(File.Create(FileName))
            For N = 0 To Count - 1
                W.Write(5.0F)
                W.Write(Current(N))
            Next
        End Using
        File.WriteAllText(Path.Combine(App.AppData, Name & ".meta"), "ChannelIndex" & vbTab & "0" & vbLf & "Samplerate" & vbTab & Rate & vbLf)
        Return FileName
    End Function

    ''' <summary>
    ''' Writes a DC log, by default 0.1 s apart (else at Seconds(row)): Ch1 {U, I} = Ch1(row), by default 200 rows of
    ''' 5 V with 0.1 A for 10 s, then 0.5 A; Ch2 12 V, 0.2 A.
    ''' </summary>
    Private Shared Function WriteCsv(Optional ByVal Rows As Integer = 200, Optional ByVal Ch1 As Func(Of Integer, Double()) = Nothing, Optional ByVal Seconds As Func(Of Integer, Double) = Nothing) As String
        Dim FileName = Path.Combine(App.AppData, "log.csv")
        Dim Lines As New List(Of String) From {"#Device" & vbTab & "TORNETRA202", "#Logging Interval[s]" & vbTab & "0.1",
            String.Join(vbTab, {"Timestamp", "U1[V]", "I1[A]", "P1[W]", "U2[V]", "I2[A]", "P2[W]"})}
        For N = 0 To Rows - 1
            Dim UI1 = If(Ch1 Is Nothing, {5, If(N < 100, 0.1, 0.5)}, Ch1(N))
            Lines.Add(String.Join(vbTab, {New Date(2024, 1, 1, 10, 0, 0).AddSeconds(If(Seconds Is Nothing, N * 0.1, Seconds(N))).ToString("HH:mm:ss.f"),
                                          UI1(0).ToString("0.000000E+00"), UI1(1).ToString("0.000000E+00"), (UI1(0) * UI1(1)).ToString("0.000000E+00"), "1.200000E+01", "2.000000E-01", "2.400000E+00"}))
        Next
        File.WriteAllLines(FileName, Lines)
        Return FileName
    End Function

    ''' <summary>Opens a raw file as one chart with Form1's "Show Chart" in Fast mode (current and voltage, single file).</summary>
    Private Shared Function OpenRaw(ByVal FileName As String, Optional ByVal AutoRescan As Boolean = True, Optional ByVal Average As Boolean = False) As NorteVan.MeasurementChart
        Dim Main = App.Start()
        UI.Run(Sub()
                   Main.TabControl1.SelectedTab = Main.LoggingTabPage
                   Main.FastSpeedRadioButton.Checked = True
                   Main.CurrentDataCheckBox.Checked = True
                   Main.VoltageDataCheckBox.Checked = True
                   Main.SingleFileRadioButton.Checked = True
                   Main.AutoRescanCheckBox.Checked = AutoRescan
                   Main.AverageRadioButton.Checked = Average
                   Main.SampleRateComboBox.SelectedIndex = 6
               End Sub)
        Return Show(Main, FileName.Replace("/", "\"), 1)(0)
    End Function

    ''' <summary>Opens a DC log (by default WriteCsv's) with "Show Chart" in Standard mode for Ch1 and Ch2: current and voltage charts, or one power chart.</summary>
    Private Shared Function OpenCsv(ByVal Power As Boolean, Optional ByVal FileName As String = Nothing, Optional ByVal AutoRescan As Boolean = True) As List(Of NorteVan.MeasurementChart)
        Return Show(PrepareCsv(Power, AutoRescan), If(FileName, WriteCsv()), If(Power, 1, 2))
    End Function

    ''' <summary>Starts Form1 and prepares "Show Chart" in Standard mode for Ch1 and Ch2 of a file picked in the dialog.</summary>
    Private Shared Function PrepareCsv(ByVal Power As Boolean, Optional ByVal AutoRescan As Boolean = True) As NorteVan.Form1
        Dim Main = App.Start()
        UI.Run(Sub()
                   Main.TabControl1.SelectedTab = Main.LoggingTabPage
                   Main.StandardSpeedRadioButton.Checked = True
                   Main.CurrentDataCheckBox.Checked = Not Power
                   Main.VoltageDataCheckBox.Checked = Not Power
                   Main.PowerDataCheckBox.Checked = Power
                   Main.Ch1DataCheckBox.Checked = True
                   Main.Ch2DataCheckBox.Checked = True
                   Main.AutoRescanCheckBox.Checked = AutoRescan
                   Main.LogFileComboBox.Text = "Browse ..."
               End Sub)
        Return Main
    End Function

    ''' <summary>
    ''' Opens the Ch1 chart (current and voltage, no automatic rescan) of a DC log of 400 rows over 39.9 s:
    ''' a 4 s square wave of 1.0 A at 4.8 V and 0.2 A at 5 V, high first, so 24 As and 116 Ws in all.
    ''' </summary>
    Private Shared Function OpenSquareWave() As NorteVan.MeasurementChart
        App.NewAppData()
        Dim Log = WriteCsv(400, Function(N) If((N \ 20) Mod 2 = 0, {4.8, 1.0}, {5.0, 0.2}))
        Return OpenCsv(False, Log, AutoRescan:=False).Single(Function(X) UI.Run(Function() X.Text.EndsWith("Ch1")))
    End Function

    ''' <summary>Clicks "Show Chart", answers the file dialog with the path and waits for Count charts.</summary>
    Private Shared Function Show(ByVal Main As NorteVan.Form1, ByVal FileName As String, ByVal Count As Integer) As List(Of NorteVan.MeasurementChart)
        UI.FileAnswers.Enqueue(FileName)
        UI.Run(Sub() Main.LoggingDiagramButton.PerformClick())
        Assert.True(UI.WaitFor(Function() Application.OpenForms.OfType(Of NorteVan.MeasurementChart).Count = Count))
        Return UI.Run(Function() Application.OpenForms.OfType(Of NorteVan.MeasurementChart).ToList)
    End Function

    ''' <summary>Answers the next modal dialog of type T once it is shown.</summary>
    Private Shared Sub WhenShown(Of T As Form)(ByVal Answer As Action(Of T))
        UI.Run(Sub()
                   Dim Poll As New System.Windows.Forms.Timer With {.Interval = 50}
                   AddHandler Poll.Tick, Sub()
                                             Dim F = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(X) X.Visible)
                                             If F Is Nothing Then Return
                                             Poll.Dispose()
                                             Answer(F)
                                         End Sub
                   Poll.Start()
               End Sub)
    End Sub

    ''' <summary>Presses the left mouse button on B and lets go during the first step of its hold loop.</summary>
    Private Shared Sub Hold(ByVal B As Control)
        Dim Raise = Sub(Name As String) GetType(Control).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(B, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        UI.Run(Sub()
                   B.BeginInvoke(Sub() Raise("OnMouseUp"))
                   Raise("OnMouseDown")
               End Sub)
    End Sub

    Private Shared Function View(ByVal C As NorteVan.MeasurementChart) As Range
        Return UI.Run(Function() C.WaveformGraph1.XAxes(0).Range)
    End Function

    Private Shared Sub AssertView(ByVal C As NorteVan.MeasurementChart, ByVal Minimum As Double, ByVal Maximum As Double)
        Assert.Equal(Minimum, View(C).Minimum, 6)
        Assert.Equal(Maximum, View(C).Maximum, 6)
    End Sub

    ''' <summary>The chart's cursor number Index (0 X, 1 O, 2 and 3 horizontal, 4 X on voltage, 5 O on voltage).</summary>
    Private Shared Function Cursor(ByVal C As NorteVan.MeasurementChart, ByVal Index As Integer) As XYCursor
        Return UI.Run(Function() C.WaveformGraph1.Cursors(Index))
    End Function

    Private Shared Function Texts(ByVal ParamArray Boxes() As TextBox) As String()
        Return UI.Run(Function() Boxes.Select(Function(B) B.Text).ToArray)
    End Function

    ''' <summary>A pulse train: 0.1 A, every other 0.1 s 0.5 A, at 5 V; 200 samples at 100 Hz, shown from 0 to 1.99 s.</summary>
    Private Shared Function PulseFile() As String
        App.NewAppData()
        Return WriteRaw("pulse", 100, 200, Function(N) If((N \ 10) Mod 2 = 1, 0.5F, 0.1F))
    End Function

    <Fact>
    Public Sub NavigatesZoomsAndPans()
        Dim C = OpenRaw(PulseFile(), AutoRescan:=False)
        Try
            Assert.Equal(1.99, View(C).Maximum, 6)
            Hold(C.EnlargeButton)
            Assert.Equal(0.98 * 1.99, View(C).Maximum - View(C).Minimum, 6)
            Assert.Equal(0.995, (View(C).Maximum + View(C).Minimum) / 2, 6)
            Dim Before = View(C).Minimum
            Hold(C.RightButton)
            Assert.Equal(Before + 0.005 * 0.98 * 1.99, View(C).Minimum, 6)
            UI.Run(Sub() C.LeftEndButton.PerformClick())
            Assert.Equal(0, View(C).Minimum, 6)
            UI.Run(Sub() C.RightEndButton.PerformClick())
            Assert.Equal(1.99, View(C).Maximum, 6)
            Assert.Equal(0.98 * 1.99, View(C).Maximum - View(C).Minimum, 6)

            Dim Start = View(C).Minimum
            UI.Run(Sub() C.WaveformGraph1.ZoomToSelection(0.5, 1.0))
            UI.Run(Sub() C.WaveformGraph1.PanX(0.1))
            Assert.True(UI.Run(Function() C.RescanButton.Enabled))
            UI.Run(Sub() C.ZoomOutToolStripMenuItem.PerformClick())
            AssertView(C, 0.5, 1.0)
            UI.Run(Sub() C.WaveformGraph1.ZoomToSelection(0.6, 0.8))
            UI.Run(Sub() C.UnzoomToolStripMenuItem.PerformClick())
            AssertView(C, Start, 1.99)
            Assert.False(UI.Run(Function() C.ZoomOutToolStripMenuItem.Enabled))

            UI.Run(Sub() C.ShowAllButton.PerformClick())
            AssertView(C, 0, 1.99)
        Finally
            App.Close()
        End Try
    End Sub

    ''' <summary>A part of a series named with one underscore charts alone, at its .meta's rate, and with the whole
    ''' series, in a working folder whose blacklist is empty.</summary>
    <Fact>
    Public Sub ChartsAPartAndItsSeriesBesideAnEmptyBlacklist()
        App.NewAppData()
        Directory.CreateDirectory(App.WorkingFolder)
        File.WriteAllText(Path.Combine(App.WorkingFolder, "prohibit.txt"), "")
        Dim Part = WriteRaw("run_1", 100, 50, Function(N) 0.1F)
        WriteRaw("run_2", 100, 50, Function(N) 0.2F)
        Dim C = OpenRaw(Part)
        Try
            Assert.Equal(0.01, UI.Run(Function() C.Period), 9)
            Dim Main = App.Start()
            UI.Run(Sub() Main.AllFilesRadioButton.Checked = True)
            Dim Series = Show(Main, Part.Replace("/", "\"), 2).Single(Function(X) X IsNot C)
            Assert.Equal(2, UI.Run(Function() Series.FileCount))
        Finally
            App.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ChangesScaleAndRescansTheNewRange()
        Dim C = OpenRaw(PulseFile())
        Try
            WhenShown(Of NorteVan.ChangeScale)(Sub(F)
                                                   F.TMinNumericUpDown.Value = 0.2D
                                                   F.TMaxNumericUpDown.Value = 0.4D
                                                   F.Button1.PerformClick()
                                               End Sub)
            UI.Run(Sub() C.ChangeScaleButton.PerformClick())
            AssertView(C, 0.2, 0.4)
            UI.Run(Sub()
                       ' Rescan on Zoom reloaded five view widths on each side, clipped to the data.
                       Dim X = C.WaveformGraph1.Plots(0).GetXData
                       Assert.Equal(0, X(0), 6)
                       Assert.Equal(1.4, X(X.Length - 1), 6)
                   End Sub)
            WhenShown(Of NorteVan.ChangeScale)(Sub(F)
                                                   F.IMaxNumericUpDown.Value = 2D
                                                   F.VMaxNumericUpDown.Value = 20D
                                                   F.Button1.PerformClick()
                                               End Sub)
            UI.Run(Sub() C.ChangeScaleButton.PerformClick())
            AssertView(C, 0.2, 0.4)
            UI.Run(Sub()
                       Assert.InRange(C.WaveformGraph1.YAxes(0).Range.Maximum, 2, 3)
                       Assert.InRange(C.WaveformGraph1.YAxes(1).Range.Maximum, 20, 30)
                   End Sub)
        Finally
            App.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ChangesTheScaleOfAPowerChart()
        App.NewAppData()
        Dim C = OpenCsv(Power:=True).Single
        Try
            Dim Shown As Boolean
            WhenShown(Of NorteVan.ChangeScale)(Sub(F)
                                                   Shown = F.IMaxNumericUpDown.Visible And F.PrimaryMaxLabel.Text = "Max.Power"
                                                   F.IMaxNumericUpDown.Value = 5D
                                                   F.Button1.PerformClick()
                                               End Sub)
            UI.Run(Sub() C.ChangeScaleButton.PerformClick())
            Assert.True(Shown)
            Assert.InRange(UI.Run(Function() C.WaveformGraph1.YAxes(0).Range.Maximum), 5, 7.5)
        Finally
            App.Close()
        End Try
    End Sub

    ' Current -1 ... 0.1 A and voltage -18 ... 6 V, both axes mostly negative
    <Fact>
    Public Sub NegativeAxesSpanTheirData()
        App.NewAppData()
        Dim Log = WriteCsv(4, Function(N) If(N Mod 2 = 0, {-18.0, -1.0}, {6.0, 0.1}))
        Dim C = OpenCsv(False, Log).Single(Function(X) UI.Run(Function() X.Text.EndsWith("Ch1")))
        Try
            Dim Amps = UI.Run(Function() C.WaveformGraph1.YAxes(0).Range)
            Assert.Equal({-1.25, 0.5}, {Math.Round(Amps.Minimum, 6), Math.Round(Amps.Maximum, 6)})
        Finally
            App.Close()
        End Try
    End Sub

    ' Rescans clicked while one reads the log are not started, and that one still loads the view
    <Fact>
    Public Sub RescansClickedDuringARescanLeaveItToFinish()
        App.NewAppData()
        Dim C = OpenCsv(False, AutoRescan:=False).Single(Function(X) UI.Run(Function() X.Text.EndsWith("Ch1")))
        Try
            UI.Run(Sub()
                       C.Rescannable = True
                       C.WaveformGraph1.ZoomToSelection(5, 6)
                   End Sub)
            UI.Run(Sub()
                       C.BeginInvoke(Sub() C.RescanToolStripMenuItem.PerformClick())
                       C.BeginInvoke(Sub() C.RescanToolStripMenuItem.PerformClick())
                       C.RescanToolStripMenuItem.PerformClick()
                   End Sub)
            ' The view and five view widths on each side: 0 to 11 s
            Assert.Equal(11, UI.Run(Function() C.WaveformGraph1.Plots(0).GetXData.Last), 6)
        Finally
            App.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RescansTheVisibleRangeFromTheFile()
        Dim C = OpenRaw(PulseFile(), AutoRescan:=False)
        Try
            ' A rescan loads the view and five view widths on each side: 0 to 0.4 s here.
            UI.Run(Sub() C.WaveformGraph1.ZoomToSelection(0.1, 0.15))
            UI.Run(Sub() C.RescanButton.PerformClick())
            Assert.Equal(0.4, UI.Run(Function() C.WaveformGraph1.Plots(0).GetXData.Last), 6)
            UI.Run(Sub() C.RightEndButton.PerformClick())
            AssertView(C, 1.94, 1.99)
            Assert.True(UI.Run(Function() C.RescanButton.Enabled))
            UI.Run(Sub() C.RescanButton.PerformClick())
            UI.Run(Sub()
                       Dim X = C.WaveformGraph1.Plots(1).GetXData
                       Assert.Equal(1.69, X(0), 6)
                       Assert.Equal(1.99, X.Last, 6)
                       Assert.False(C.RescanButton.Enabled)
                       ' Sample 195 lies in a 0.5 A pulse.
                       Cursor(C, 0).XPosition = 1.95
                       Assert.Equal(1.95, Cursor(C, 0).XPosition, 6)
                       Assert.Equal(0.5, Cursor(C, 0).YPosition, 6)
                   End Sub)
            AssertView(C, 1.94, 1.99)
        Finally
            App.Close()
        End Try
    End Sub

    <Fact>
    Public Sub MovesAndSetsTheCursors()
        Dim C = OpenRaw(PulseFile())
        Try
            UI.Run(Sub() C.ShowXButton.PerformClick())
            UI.Run(Sub() C.ShowOButton.PerformClick())
            Assert.True(Cursor(C, 0).Visible And Cursor(C, 1).Visible And Cursor(C, 4).Visible)
            Assert.Equal(0.99, Cursor(C, 1).XPosition, 6)
            WhenShown(Of NorteVan.ValueEntry)(Sub(E)
                                                  E.ValueNumericUpDown.Value = 0.35D
                                                  E.OButton.PerformClick()
                                              End Sub)
            UI.Run(Sub() C.SetXButton.PerformClick())
            ' The X cursor reads the current, its partner on the voltage trace follows.
            Assert.Equal(0.35, Cursor(C, 0).XPosition, 6)
            Assert.Equal(0.5, Cursor(C, 0).YPosition, 6)
            Assert.Equal(0.35, Cursor(C, 4).XPosition, 6)
            Assert.Equal(5, Cursor(C, 4).YPosition, 6)
            UI.Run(Sub() C.XToLeftButton.PerformClick())
            UI.Run(Sub() C.OToRightButton.PerformClick())
            Assert.Equal(0, Cursor(C, 0).XPosition, 6)
            Assert.Equal(1.99, Cursor(C, 5).XPosition, 6)
            UI.Run(Sub() C.CenterXButton.PerformClick())
            Assert.Equal(0.99, Cursor(C, 0).XPosition, 6)

            UI.Run(Sub() C.ShowLabelsButton.PerformClick())
            Assert.True(Cursor(C, 0).LabelVisible And Cursor(C, 1).LabelVisible)
            UI.Run(Sub() C.ShowHorizontalCursorsToolStripMenuItem.PerformClick())
            Assert.True(Cursor(C, 2).Visible And Cursor(C, 3).Visible)
            Assert.Equal(0.66, Cursor(C, 2).XPosition, 6)
            Assert.Equal(1.33, Cursor(C, 3).XPosition, 6)
            ' Hiding X also disables what needs both cursors.
            UI.Run(Sub() C.ShowXButton.PerformClick())
            Assert.False(UI.Run(Function() Cursor(C, 0).Visible Or C.CalcButton.Enabled))
        Finally
            App.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CalculatesValuesBetweenTheCursors()
        Dim C = OpenRaw(PulseFile())
        Try
            UI.Run(Sub() C.ShowXButton.PerformClick())
            UI.Run(Sub() C.ShowOButton.PerformClick())
            UI.Run(Sub()
                       Cursor(C, 1).XPosition = 0.25
                       Cursor(C, 0).XPosition = 1.25
                       C.CalcButton.PerformClick()
                   End Sub)
            ' Samples 25 to 125: 50 of 0.5 A and 51 of 0.1 A at 5 V.
            Dim V = UI.Run(Function() Application.OpenForms.OfType(Of NorteVan.ValueBox).Single)
            Assert.Equal({"298.02 mA", "100.00 mA", "500.00 mA", "5.0000 V", "1.4901 W", "301.00 mAs", "1.5050 Ws", "1.0000 s"},
                         Texts(V.AverageCurrentTextBox, V.MinimumCurrentTextBox, V.MaximumCurrentTextBox, V.AverageVoltageTextBox, V.AveragePowerTextBox, V.ChargeTextBox, V.EnergyTextBox, V.DeltaTimeTextBox))
            Assert.True(UI.Run(Function() V.RMSCurrentTextBox.Visible))
        Finally
            App.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SteadyCurrentHasNoAcRms()
        App.NewAppData()
        ' A steady 0.7 A (not exact as Single) rounds RMS² - mean² below zero.
        Dim C = OpenRaw(WriteRaw("steady", 100, 200, Function(N) 0.7F))
        Try
            UI.Run(Sub()
                       C.ShowXButton.PerformClick()
                       C.ShowOButton.PerformClick()
                       C.CalcButton.PerformClick()
                   End Sub)
            Dim V = UI.Run(Function() Application.OpenForms.OfType(Of NorteVan.ValueBox).Single)
            Assert.Equal({"0.0000 A", "0.0000 V"}, Texts(V.AcRMSCurrentTextBox, V.AcRMSVoltageTextBox))
        Finally
            App.Close()
        End Try
    End Sub

    ''' <summary>Runs Calculate between the cursors at both ends, Pulse, a histogram and Modes (Low up to 0.65 A, High
    ''' above) on the whole chart.</summary>
    Friend Shared Sub Analyse(ByVal C As NorteVan.MeasurementChart)
        UI.Run(Sub()
                   Dim Modes = NorteVan.My.MyProject.Forms.Form1.ModesTable
                   If Modes.Rows.Count = 0 Then
                       Modes.Rows.Add("Low", "0", "0.65")
                       Modes.Rows.Add("High", "0.65", "2")
                   End If
                   C.ShowXButton.PerformClick()
                   C.ShowOButton.PerformClick()
                   C.XToLeftButton.PerformClick()
                   C.OToRightButton.PerformClick()
                   C.CalcButton.PerformClick()
                   C.EntireWaveformToolStripMenuItem2.PerformClick()
                   C.EntireWaveformToolStripMenuItem.PerformClick()
                   C.EntireWaveformToolStripMenuItem3.PerformClick()
               End Sub)
    End Sub

    <Fact>
    Public Sub CsvChartsEvaluateTheWholeInterval()
        Dim C = OpenSquareWave()
        Try
            Analyse(C)
            ' Every row counts, the first and the last too: 24 As, 116 Ws, 400 currents (half of
            ' them at each level) and 39.9 s of modes.
            Dim V = UI.Run(Function() Application.OpenForms.OfType(Of NorteVan.ValueBox).Single)
            Assert.Equal({"24.000 As", "116.00 Ws", "1.0000 A"}, Texts(V.ChargeTextBox, V.EnergyTextBox, V.MaximumCurrentTextBox))
            Dim P = UI.Run(Function() Application.OpenForms.OfType(Of NorteVan.PulseBox).Single)
            Assert.Equal({"1.0000 A", "200.00 mA"}, Texts(P.HighCurrentTextBox, P.LowCurrentTextBox))
            Dim Amps = UI.Run(Function() Application.OpenForms.OfType(Of NorteVan.StatisticsChart).Single(Function(S) S.XTitle.StartsWith("Current")))
            Dim Pdf = UI.Run(Function() HistogramTests.Ys(Amps.Chart1.Series(0)))
            Assert.Equal({50.0, 50.0}, {Pdf(0), Pdf(Pdf.Length - 1)})
            Dim Bins = HistogramTests.SaveData(Amps.SaveHistogramDataAsToolStripMenuItem, Path.Combine(App.AppData, "i.csv")).Skip(3)
            Assert.Equal(400, Bins.Sum(Function(B) CInt(B.Split(","c)(2))))
            Dim Times = UI.Run(Function() Application.OpenForms.OfType(Of NorteVan.ModeBox).Single.ModeResults.Rows.Cast(Of DataRow).Select(Function(R) CDbl(R("Time"))).ToList)
            Assert.Equal(39.9, Times.Sum, 6)
        Finally
            App.Close()
        End Try
    End Sub

    ' A µW power histogram, whose µ-prefixed grid interval reads back not quite its bin width
    <Fact>
    Public Sub HistogramsOpenForMicrowatts()
        App.NewAppData()
        Dim Log = WriteCsv(4, Function(N) {1, If(N Mod 2 = 0, 0.000348, 0.000642)})
        Dim C = OpenCsv(False, Log).Single(Function(X) UI.Run(Function() X.Text.EndsWith("Ch1")))
        Try
            WhenShown(Of NorteVan.SelectData)(Sub(S)
                                                  S.PowerChecked = True : S.PDFChecked = True : S.CDFChecked = True
                                                  S.OkButton.PerformClick()
                                              End Sub)
            UI.Run(Sub() C.EntireWaveformToolStripMenuItem1.PerformClick())
            Assert.Equal({1, 1}, UI.Run(Function() {Application.OpenForms.OfType(Of NorteVan.StatisticsChart).Count, Application.OpenForms.OfType(Of NorteVan.DistributionChart).Count}))
        Finally
            App.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CsvChartsRescanToTheLastRowAndKeepTheirMenuItemsUsable()
        Dim C = OpenSquareWave()
        Try
            UI.Run(Sub()
                       ' The chart of current and voltage has a second Y axis, so its menu offers Split Axes.
                       C.ContextMenuStrip1.Show(C.WaveformGraph1, New Drawing.Point(5, 5))
                       Assert.True(C.SplitAxesToolStripMenuItem.Available)
                       C.ContextMenuStrip1.Close()
                       ' Rescannable, as a DC log's chart is once its run has ended: a rescan of 30 ... 35 s
                       ' loads five view widths on each side, up to the last row.
                       C.Rescannable = True
                       C.WaveformGraph1.ZoomToSelection(30, 35)
                       C.RescanToolStripMenuItem.PerformClick()
                       Dim X = C.WaveformGraph1.Plots(0).GetXData
                       Assert.Equal({5, 39.9}, {Math.Round(X.First, 6), Math.Round(X.Last, 6)})
                       C.WaveformGraph1.ZoomToSelection(31, 33)
                       Assert.True(C.RescanToolStripMenuItem.Available And C.RescanToolStripMenuItem.Enabled)
                   End Sub)
        Finally
            App.Close()
        End Try
    End Sub

    ' A log of 15000 rows or more, charted one point to every two rows
    <Fact>
    Public Sub CsvChartsOfLongLogsCountTheirRowsByTheRowInterval()
        App.NewAppData()
        Dim Log = WriteCsv(20000, Function(N) {5, If(N < 1500, 1.0, 2.0)})
        Dim C = OpenCsv(False, Log, AutoRescan:=False).Single(Function(X) UI.Run(Function() X.Text.EndsWith("Ch1")))
        Try
            UI.Run(Sub()
                       C.ShowAllButton.PerformClick()
                       Assert.Equal(1999.9, C.WaveformGraph1.Plots(0).GetXData.Last, 6)
                       C.ShowXButton.PerformClick()
                       C.ShowOButton.PerformClick()
                       Cursor(C, 1).XPosition = 100
                       Cursor(C, 0).XPosition = 200
                       C.CalcButton.PerformClick()
                   End Sub)
            ' 500 rows of 1 A, then 501 of 2 A.
            Dim V = UI.Run(Function() Application.OpenForms.OfType(Of NorteVan.ValueBox).Single)
            Assert.Equal({"1.5005 A", "150.20 As"}, Texts(V.AverageCurrentTextBox, V.ChargeTextBox))
        Finally
            App.Close()
        End Try
    End Sub

    ' A log picked in the dialog (a "/" path here) after an invalid one
    <Fact>
    Public Sub ChartsAPickedLogOverItsTrueTimeSpanAfterAnInvalidOne()
        App.NewAppData()
        UI.TakeMessages()
        Dim Main = PrepareCsv(False)
        Try
            Dim Bad = Path.Combine(App.AppData, "bad.csv")
            File.WriteAllLines(Bad, {"Timestamp U1[V] I1[A] P1[W]", "10:00:00.0 5 0.1 0.5"})
            Assert.Empty(Show(Main, Bad, 0))
            Assert.Equal({"Invalid field delimiter." & vbCrLf & "Evaluation aborted."}, UI.TakeMessages())
            ' Rows at 0, 0.3, 0.5 ... 1.5 s: the first gap is longer than the others.
            Dim Log = WriteCsv(8, Seconds:=Function(N) If(N = 0, 0, 0.1 + 0.2 * N))
            Dim C = Show(Main, Log, 2)(0)
            Dim X = UI.Run(Function() C.WaveformGraph1.Plots(0).GetXData)
            Assert.Equal(0, X.First, 6)
            Assert.Equal(1.5, X.Last, 6)
            Assert.Empty(UI.TakeMessages())
            Assert.True(UI.Run(Function() Main.LoggingDiagramButton.Enabled))
        Finally
            App.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PowerChartsShowThePowerBox()
        App.NewAppData()
        Dim C = OpenCsv(Power:=True).Single
        Try
            UI.Run(Sub()
                       C.ShowXButton.PerformClick()
                       C.ShowOButton.PerformClick()
                       C.XToLeftButton.PerformClick()
                       C.OToRightButton.PerformClick()
                       C.CalcButton.PerformClick()
                   End Sub)
            ' Ch1 0.5 W, then 2.5 W; Ch2 2.4 W throughout.
            Dim B = UI.Run(Function() Application.OpenForms.OfType(Of NorteVan.PowerBox).Single)
            Assert.Equal({"0.0000 s", "19.900 s", "500.00 mW", "2.5000 W", "2.4000 W", "2.4000 W", "-1.9000 W", "100.00 mW", "500.00 mW", "2.5000 W", "2.4000 W"},
                         Texts(B.LeftTimeTextBox, B.RightTimeTextBox, B.LeftPower1TextBox, B.RightPower1TextBox, B.LeftPower2TextBox, B.RightPower2TextBox,
                               B.LeftDeltaPowerTextBox, B.RightDeltaPowerTextBox, B.MinimumPower1TextBox, B.MaximumPower1TextBox, B.AveragePower2TextBox))
            Assert.InRange(Val(UI.Run(Function() B.Energy1TextBox.Text)), 29, 30.5)
            Assert.InRange(Val(UI.Run(Function() B.Energy2TextBox.Text)), 47, 48.5)
        Finally
            App.Close()
        End Try
    End Sub

    <Fact>
    Public Sub MeasuresPulseLevels()
        Dim C = OpenRaw(PulseFile())
        Try
            UI.Run(Sub() C.EntireWaveformToolStripMenuItem2.PerformClick())
            Dim P = UI.Run(Function() Application.OpenForms.OfType(Of NorteVan.PulseBox).Single)
            Assert.Equal({"500.00 mA", "100.00 mA", "500.00 mA", "100.00 mA", "5.0000 V", "pulse.raw"},
                         UI.Run(Function() {P.HighCurrentTextBox.Text, P.LowCurrentTextBox.Text, P.MaximumCurrentTextBox.Text, P.MinimumCurrentTextBox.Text, P.HighVoltageTextBox.Text, P.Text}))
            ' Between the cursors 0.15 s to 0.25 s only 0.5 A and 0.1 A halves again, at other places.
            UI.Run(Sub()
                       C.ShowXButton.PerformClick()
                       C.ShowOButton.PerformClick()
                       Cursor(C, 0).XPosition = 0.15
                       Cursor(C, 1).XPosition = 0.35
                       C.BetweenCursorsToolStripMenuItem2.PerformClick()
                   End Sub)
            P = UI.Run(Function() Application.OpenForms.OfType(Of NorteVan.PulseBox).Last)
            Assert.Equal({"500.00 mA", "100.00 mA"}, Texts(P.HighCurrentTextBox, P.LowCurrentTextBox))
        Finally
            App.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SavesAScreenshot()
        Dim C = OpenRaw(PulseFile())
        Try
            Dim Shot = Path.Combine(App.AppData, "chart.bmp")
            UI.FileAnswers.Enqueue(Shot)
            UI.Run(Sub() C.SaveScreenshotToolStripMenuItem.PerformClick())
            Using Saved As New Drawing.Bitmap(Shot)
                Assert.Equal(Drawing.Imaging.ImageFormat.Bmp.Guid, Saved.RawFormat.Guid)
                Assert.Equal(UI.Run(Function() C.WaveformGraph1.Size), Saved.Size)
                ' The current trace is drawn in red somewhere in the picture.
                Dim Red = Enumerable.Range(0, Saved.Width).Any(Function(X) Enumerable.Range(0, Saved.Height).Any(Function(Y) Saved.GetPixel(X, Y).ToArgb = Drawing.Color.Red.ToArgb))
                Assert.True(Red)
            End Using
        Finally
            App.Close()
        End Try
    End Sub
End Class
