Imports System.Globalization
Imports System.Reflection

''' <summary>
''' Standard logging on the instrument from the Logging tab: Set, Start/Stop, the
''' list of the instrument's log files, saving one to the PC and charting a log file.
''' </summary>
Public Class StandardLoggingTests
    Private Const Header As String = "#Device,TORNETRA202" & vbCrLf & "#Format,LOG" & vbCrLf

    ''' <summary>The folder the stand-in keeps its log files in.</summary>
    Private Shared Function DeviceFolder(ByVal Device As Instrument) As String
        Return Path.Combine(Path.GetTempPath(), "nortevan-instrument-" & Device.Port)
    End Function

    ''' <summary>Form1 on the Logging tab in Standard mode, connected to the instrument (ID button).</summary>
    Private Shared Function StartStandard(ByVal Device As Instrument) As NorteVan.Form1
        Dim Main = App.Start()
        UI.Run(Sub()
                   Main.TORNETRAResourceComboBox.Text = Device.Resource
                   Main.NGMIDNButton.PerformClick()
                   Main.TabControl1.SelectedTab = Main.LoggingTabPage
                   Main.StandardSpeedRadioButton.Checked = True
               End Sub)
        UI.TakeMessages()
        Return Main
    End Function

    ''' <summary>Set, then Start, as the user clicks them.</summary>
    Private Shared Sub SetAndStart(ByVal Main As NorteVan.Form1, ByVal Interval As Decimal)
        UI.Run(Sub()
                   Main.LoggingIntervalNumericUpDown.Value = Interval
                   Main.LoggingSetButton.PerformClick()
                   Main.LoggingStartButton.PerformClick()
               End Sub)
    End Sub

    ''' <summary>True once the program has seen the run end (CheckLogging re-enables the controls).</summary>
    Private Shared Function RunEnds(ByVal Main As NorteVan.Form1, ByVal TimeoutMilliseconds As Integer) As Boolean
        Return UI.WaitFor(Function() Main.LoggingStartButton.Enabled, TimeoutMilliseconds)
    End Function

    ''' <summary>The data rows of the instrument's only log file.</summary>
    Private Shared Function DeviceRows(ByVal Device As Instrument) As String()
        Dim Files = Directory.GetFiles(DeviceFolder(Device), "log-*.csv")
        Assert.Single(Files)
        Return File.ReadAllLines(Files(0)).Where(Function(L) L.StartsWith("20")).ToArray()
    End Function

    ''' <summary>Clicks the log file combo box as the user does (its Click handler fills it).</summary>
    Private Shared Sub ClickLogFileBox(ByVal Main As NorteVan.Form1)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main.LogFileComboBox, {EventArgs.Empty})
    End Sub

    ''' <summary>A log file body: rows every Step seconds from Start, channel n at n V and n/10 A.</summary>
    Private Shared Function LogRows(ByVal Channels As Integer(), ByVal Start As Date, ByVal StepSeconds As Double, ByVal Count As Integer) As String
        Dim Text As New Text.StringBuilder("Timestamp")
        For Each N In Channels
            Text.AppendFormat(",U{0}[V],I{0}[A],P{0}[W]", N)
        Next
        Text.Append(vbCrLf)
        For K = 0 To Count - 1
            Text.Append(Start.AddSeconds(K * StepSeconds).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture))
            For Each N In Channels
                ' The last row is the largest, so it shows in the axis maxima.
                Dim U = N + If(K = Count - 1, 0.5, 0)
                Text.Append(String.Format(CultureInfo.InvariantCulture, ",{0:E6},{1:E6},{2:E6}", U, U / 10, U * U / 10))
            Next
            Text.Append(vbCrLf)
        Next
        Return Text.ToString()
    End Function

    ''' <summary>Closes the chart windows and returns what they showed: title → (Y max, Y2 max, X max, points).</summary>
    Private Shared Function TakeCharts() As Dictionary(Of String, Double())
        Return UI.Run(Function()
                          Dim Shown As New Dictionary(Of String, Double())
                          For Each Chart In Application.OpenForms.OfType(Of NorteVan.MeasurementChart).ToList()
                              Shown(Chart.Text) = {Chart.YAxisMax, Chart.Y2AxisMax, Chart.XAxisMax, Chart.WaveformGraph1.Plots(0).GetXData().Length}
                              Chart.Close()
                          Next
                          Return Shown
                      End Function)
    End Function

    ' Each mode sends its own settings; interval and trigger are sent with all of them.
    <Theory>
    <InlineData("COUN")>
    <InlineData("DUR")>
    <InlineData("SPAN")>
    Public Sub SetSendsTheSettingsToTheInstrument(ByVal Mode As String)
        App.NewAppData()
        Using Device As New Instrument()
            Dim Main = StartStandard(Device)
            Dim Start = New Date(2030, 4, 5, 6, 7, 8)
            Try
                UI.Run(Sub()
                           Main.CountModeRadioButton.Checked = (Mode = "COUN")
                           Main.DurationModeRadioButton.Checked = (Mode = "DUR")
                           Main.SpanModeRadioButton.Checked = (Mode = "SPAN")
                           Main.LoggingCountNumericUpDown.Value = 7
                           Main.LoggingDurationNumericUpDown.Value = 3
                           Main.LoggingDatePicker.Value = Start
                           Main.LoggingTimePicker.Value = Start
                           Main.LoggingIntervalNumericUpDown.Value = 0.5D
                           Main.TriggeredLoggingCheckBox.Checked = True
                           Main.LoggingSetButton.PerformClick()
                       End Sub)
                Assert.Empty(UI.TakeMessages())
                Assert.True(UI.Run(Function() Main.LoggingStartButton.Enabled))
                Assert.Equal(Mode, Device.Query("LOG:MODE?"))
                Assert.Equal(0.5, Double.Parse(Device.Query("LOG:INT?"), CultureInfo.InvariantCulture))
                Assert.Equal("1", Device.Query("LOG:TRIG?"))
                If Mode = "COUN" Then Assert.Equal("7", Device.Query("LOG:COUN?"))
                If Mode <> "COUN" Then Assert.Equal("3", Device.Query("LOG:DUR?"))
                If Mode = "SPAN" Then Assert.Equal("2030,4,5,6,7,8", Device.Query("LOG:STIM?"))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ' A Count run ends by itself; the program sees the end and lists the new file.
    <Fact>
    Public Sub CountRunEndsAndListsItsFile()
        App.NewAppData()
        Using Device As New Instrument()
            Dim Main = StartStandard(Device)
            Try
                UI.Run(Sub()
                           Main.CountModeRadioButton.Checked = True
                           Main.LoggingCountNumericUpDown.Value = 5
                       End Sub)
                SetAndStart(Main, 0.2D)
                Assert.Equal("1", Device.Query("LOG?"))
                Assert.False(UI.Run(Function() Main.LoggingStartButton.Enabled))
                Assert.True(RunEnds(Main, 5000))
                Assert.Empty(UI.TakeMessages())
                Assert.Equal("0", Device.Query("LOG?"))
                Assert.Equal(5, DeviceRows(Device).Length)
                Dim Listed = UI.Run(Function() Main.LogFileComboBox.Items.Cast(Of Object).Select(Function(I) I.ToString).ToList())
                Assert.Contains(Path.GetFileName(Directory.GetFiles(DeviceFolder(Device))(0)), Listed)
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ' After a data collection: LogTimer served the collection at its 5 s interval, which
    ' must not delay the end check of the next run past the watchdog.
    <Fact>
    Public Sub RunAfterADataCollectionEndsWithoutWatchdog()
        App.NewAppData()
        Using Device As New Instrument()
            Dim Main = StartStandard(Device)
            Try
                UI.Run(Sub()
                           Main.DataCollectionRadioButton.Checked = True
                           Main.DCIntervalNumericUpDown.Value = 5
                           Main.LoggingStartButton.PerformClick()
                           Main.LoggingStopButton.PerformClick()
                           Main.StandardSpeedRadioButton.Checked = True
                           Main.CountModeRadioButton.Checked = True
                           Main.LoggingCountNumericUpDown.Value = 5
                       End Sub)
                SetAndStart(Main, 0.2D)
                Assert.True(RunEnds(Main, 5000))
                Assert.Empty(UI.TakeMessages())
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ' An Unlimited run has no planned end, so only Stop ends it (no watchdog stop).
    <Fact>
    Public Sub UnlimitedRunGoesOnUntilStop()
        App.NewAppData()
        Using Device As New Instrument()
            Dim Main = StartStandard(Device)
            Try
                UI.Run(Sub() Main.UnlimitedModeRadioButton.Checked = True)
                SetAndStart(Main, 0.1D)
                UI.Wait(1800)
                Assert.Empty(UI.TakeMessages())
                Assert.Equal("1", Device.Query("LOG?"))
                UI.Run(Sub() Main.LoggingStopButton.PerformClick())
                Assert.Equal("0", Device.Query("LOG?"))
                Assert.True(DeviceRows(Device).Length >= 15)
                Assert.True(UI.Run(Function() Main.LoggingStartButton.Enabled))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ' A Span run with a later start waits for it and then logs its duration; a triggered
    ' run waits for the trigger. Neither is cut off by the watchdog.
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub DelayedRunLogsItsFullLength(ByVal Triggered As Boolean)
        App.NewAppData()
        Using Device As New Instrument()
            Dim Main = StartStandard(Device)
            Dim Start = Date.Now.AddSeconds(2)
            Try
                UI.Run(Sub()
                           Main.TriggeredLoggingCheckBox.Checked = Triggered
                           Main.SpanModeRadioButton.Checked = Not Triggered
                           Main.CountModeRadioButton.Checked = Triggered
                           Main.LoggingCountNumericUpDown.Value = 5
                           Main.LoggingDurationNumericUpDown.Value = 1
                           Main.LoggingDatePicker.Value = Start
                           Main.LoggingTimePicker.Value = Start
                       End Sub)
                SetAndStart(Main, 0.2D)
                Assert.True(RunEnds(Main, 6000))
                Assert.Empty(UI.TakeMessages())
                Dim Rows = DeviceRows(Device)
                Assert.Equal(5, Rows.Length)
                If Not Triggered Then Assert.StartsWith(Start.ToString("yyyy-MM-dd HH:mm:ss.000", CultureInfo.InvariantCulture), Rows(0))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ' Only the instrument's log-*.csv files, newest first.
    <Fact>
    Public Sub ListsTheLogFilesNewestFirst()
        App.NewAppData()
        Using Device As New Instrument()
            For Each Name In {"log-20250307T140500.csv", "log-20250308T090000.csv", "log-20250307T140500_2.csv", "notes.txt"}
                File.WriteAllText(Path.Combine(DeviceFolder(Device), Name), Header)
            Next
            Dim Main = StartStandard(Device)
            Try
                Dim Listed = UI.Run(Function()
                                        ClickLogFileBox(Main)
                                        Return Main.LogFileComboBox.Items.Cast(Of Object).Select(Function(I) I.ToString).ToList()
                                    End Function)
                Assert.Contains("Browse ...", Listed)
                Assert.Equal({"log-20250308T090000.csv", "log-20250307T140500_2.csv", "log-20250307T140500.csv"}, Listed.Where(Function(I) I.StartsWith("log-")))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ' The saved file holds the instrument's file, over several 1024-byte chunks.
    <Fact>
    Public Sub SaveCopiesTheLogFileToThePC()
        App.NewAppData()
        Using Device As New Instrument()
            Dim Content = Header & LogRows({1, 2}, New Date(2025, 3, 7, 14, 5, 0), 0.1, 40)
            File.WriteAllText(Path.Combine(DeviceFolder(Device), "log-20250307T140500.csv"), Content)
            Dim Target = Path.Combine(App.AppData, "saved.csv")
            Dim Main = StartStandard(Device)
            Try
                UI.FileAnswers.Enqueue(Target)
                UI.Run(Sub()
                           ClickLogFileBox(Main)
                           Main.LogFileComboBox.SelectedItem = "log-20250307T140500.csv"
                           Main.LoggingSaveButton.PerformClick()
                       End Sub)
                Assert.Empty(UI.TakeMessages())
                Assert.True(Content.Length > 3 * 1024)
                Assert.EndsWith(Content, File.ReadAllText(Target))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ' An instrument's log file gives a current/voltage chart per channel and a power chart,
    ' with every row from the first (X = 0) to the last.
    <Fact>
    Public Sub ChartsTheInstrumentsLogFile()
        App.NewAppData()
        Using Device As New Instrument()
            File.WriteAllText(Path.Combine(DeviceFolder(Device), "log-20250307T140500.csv"), Header & LogRows({1, 2}, New Date(2025, 3, 7, 14, 5, 0), 0.2, 6))
            Dim Main = StartStandard(Device)
            Try
                UI.Run(Sub()
                           ClickLogFileBox(Main)
                           Main.LogFileComboBox.SelectedItem = "log-20250307T140500.csv"
                           Main.CurrentDataCheckBox.Checked = True
                           Main.VoltageDataCheckBox.Checked = True
                           Main.PowerDataCheckBox.Checked = True
                           Main.Ch1DataCheckBox.Checked = True
                           Main.Ch2DataCheckBox.Checked = True
                           Main.LoggingDiagramButton.PerformClick()
                       End Sub)
                Assert.Empty(UI.TakeMessages())
                Dim Charts = TakeCharts()
                Assert.Equal({"log-20250307T140500", "log-20250307T140500 Ch1", "log-20250307T140500 Ch2"}, Charts.Keys.OrderBy(Function(K) K))
                For Ch = 1 To 2
                    Dim C = Charts("log-20250307T140500 Ch" & Ch)
                    Assert.Equal((Ch + 0.5) / 10 * 1.05, C(0), 6)
                    Assert.Equal((Ch + 0.5) * 1.05, C(1), 6)
                    Assert.Equal(1.0, C(2), 6)
                    Assert.Equal(6, C(3))
                Next
                Assert.Equal(2.5 * 2.5 / 10 * 1.05, Charts("log-20250307T140500")(0), 6)
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ' A file the instrument does not have is refused, and the next chart still works and
    ' no transfer window stays open.
    <Fact>
    Public Sub MissingLogFileLeavesTheNextChartWorking()
        App.NewAppData()
        Using Device As New Instrument()
            File.WriteAllText(Path.Combine(DeviceFolder(Device), "log-20250307T140500.csv"), Header & LogRows({1}, New Date(2025, 3, 7, 14, 5, 0), 0.2, 3))
            Dim Main = StartStandard(Device)
            Try
                UI.Run(Sub()
                           Main.LogFileComboBox.Text = "log-20990101T000000.csv"
                           Main.LoggingDiagramButton.PerformClick()
                       End Sub)
                Assert.Equal({"Invalid line end marker." & vbNewLine & "Evaluation aborted."}, UI.TakeMessages())
                UI.Run(Sub()
                           Main.LogFileComboBox.Text = "log-20250307T140500.csv"
                           Main.LoggingDiagramButton.PerformClick()
                       End Sub)
                Assert.Empty(UI.TakeMessages())
                Assert.Empty(UI.Run(Function() Application.OpenForms.OfType(Of NorteVan.TransferringData).ToList()))
                Assert.Equal({"log-20250307T140500 Ch1"}, TakeCharts().Keys)
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ' A local CSV maps each channel to its own columns, whether it holds channels 1-4 or
    ' channel 2 alone, and times count from the first row (here across 13:00).
    <Theory>
    <InlineData(New Integer() {1, 2, 3, 4})>
    <InlineData(New Integer() {2})>
    Public Sub ChartsALocalFilePerChannel(ByVal Channels As Integer())
        App.NewAppData()
        Dim Local = Path.Combine(App.AppData, "local.csv")
        File.WriteAllText(Local, Header & LogRows(Channels, New Date(2025, 3, 7, 12, 59, 59), 0.5, 5))
        ' The program takes the file's folder up to its last "", as a Windows dialog gives it.
        Local = App.AppData & "\local.csv"
        Dim Main = App.Start()
        Try
            UI.FileAnswers.Enqueue(Local)
            UI.Run(Sub()
                       Main.TabControl1.SelectedTab = Main.LoggingTabPage
                       Main.StandardSpeedRadioButton.Checked = True
                       Main.LogFileComboBox.Text = "Browse ..."
                       Main.VoltageDataCheckBox.Checked = True
                       Main.PowerDataCheckBox.Checked = False
                       For Each Box In {Main.Ch1DataCheckBox, Main.Ch2DataCheckBox, Main.Ch3DataCheckBox, Main.Ch4DataCheckBox}
                           Box.Checked = True
                       Next
                       Main.LoggingDiagramButton.PerformClick()
                   End Sub)
            Assert.Empty(UI.TakeMessages())
            Dim Charts = TakeCharts().ToDictionary(Function(P) P.Key.Substring(P.Key.LastIndexOf("\") + 1), Function(P) P.Value)
            Assert.Equal(Channels.Select(Function(N) "local Ch" & N), Charts.Keys.OrderBy(Function(K) K))
            For Each N In Channels
                Dim C = Charts("local Ch" & N)
                Assert.Equal((N + 0.5) / 10 * 1.05, C(0), 6)
                Assert.Equal((N + 0.5) * 1.05, C(1), 6)
                Assert.Equal(2.0, C(2), 6)
                Assert.Equal(5, C(3))
            Next
        Finally
            App.Close()
        End Try
    End Sub
End Class
