Imports System.Threading.Tasks

''' <summary>
''' Data collection from the PC on the Logging tab: the selected channels into one common file, each
''' channel into its own file, and the live charts while collecting. The stand-in instrument's outputs measure
''' 5 V / 0.5 A on channel 1, 6 V / 0.6 A on channel 2 and 7 V / 0.7 A on channel 3.
''' </summary>
Public Class DataCollectionTests

    ''' <summary>Starts Form1 on the instrument, asks *IDN? (which shows the instrument's channels) and selects
    ''' Data Collection on the Logging tab with the given log file kind and an interval of 0.1 s.</summary>
    Private Shared Function StartCollecting(ByVal Device As Instrument, ByVal Common As Boolean) As NorteVan.Form1
        App.NewAppData()
        UI.TakeMessages()
        Dim Main = App.Start()
        UI.Run(Sub()
                   Main.TORNETRAResourceComboBox.Text = Device.Resource
                   Main.NGMIDNButton.PerformClick()
                   Main.TabControl1.SelectedTab = Main.LoggingTabPage
                   Main.DataCollectionRadioButton.Checked = True
                   Dim FileKind = If(Common, Main.CommonFileRadioButton, Main.SeparateFileRadioButton)
                   FileKind.Checked = True
                   Main.DCIntervalNumericUpDown.Value = 0.1D
                   Main.DCCountModeRadioButton.Checked = True
                   Main.DCCountNumericUpDown.Value = 3
                   Main.LiveChartCheckBox.Checked = False
                   Main.CurrentDataCheckBox.Checked = True
                   Main.VoltageDataCheckBox.Checked = True
               End Sub)
        Return Main
    End Function

    ''' <summary>The data rows (after the column header) of the newest log file matching the pattern, split at tabs.</summary>
    Private Shared Function Rows(ByVal Pattern As String) As String()()
        Dim Newest = Directory.GetFiles(App.WorkingFolder, Pattern).OrderBy(Function(F) File.GetLastWriteTimeUtc(F)).Last
        Dim Lines = File.ReadAllLines(Newest)
        Dim Header = Array.FindIndex(Lines, Function(L) L.StartsWith("Timestamp"))
        Return Lines.Skip(Header + 1).Select(Function(L) L.Split(ControlChars.Tab)).ToArray
    End Function

    ''' <summary>The given values (U, I, P) in the file's number format.</summary>
    Private Shared Function Values(ParamArray ByVal V As Double()) As String()
        Return V.Select(Function(X) X.ToString("0.000000E+00", Globalization.CultureInfo.InvariantCulture)).ToArray
    End Function

    ''' <summary>The live charts open now (a lone chart, or the charts in a container).</summary>
    Private Shared Function LiveCharts() As List(Of NorteVan.MeasurementChart)
        Return Application.OpenForms.OfType(Of NorteVan.MeasurementChart).Where(Function(C) C.Visible).ToList
    End Function

    ''' <summary>Runs the action with the local clock in a time zone where it is now 6 pm, so that a
    ''' 12-hour time stamp differs from the 24-hour one.</summary>
    Private Shared Sub InTheEvening(ByVal Action As Action)
        Dim Offset = 18 - DateTime.UtcNow.Hour
        If Offset > 14 Then Offset -= 24
        If Offset < -12 Then Offset += 24
        Environment.SetEnvironmentVariable("TZ", "Etc/GMT" & If(Offset >= 0, "-" & Offset, "+" & -Offset))
        TimeZoneInfo.ClearCachedData()
        Try
            Action()
        Finally
            Environment.SetEnvironmentVariable("TZ", Nothing)
            TimeZoneInfo.ClearCachedData()
        End Try
    End Sub

    ''' <summary>Asserts that the row's time stamp (HH:mm:ss.f) lies between the two times of day.</summary>
    Private Shared Sub AssertStamped(ByVal Row As String(), ByVal Before As DateTime, ByVal After As DateTime)
        Dim Stamp = TimeSpan.Parse(Row(0), Globalization.CultureInfo.InvariantCulture)
        Assert.InRange(Stamp, Before.TimeOfDay - TimeSpan.FromSeconds(0.1), After.TimeOfDay)
    End Sub

    <Fact>
    Public Sub CommonFileHoldsTheMeasuredValuesOfTheSelectedChannels()
        Using Device As New Instrument("TORNETRA202")
            Dim Main = StartCollecting(Device, True)
            Try
                InTheEvening(Sub()
                                 Dim Before = DateTime.Now
                                 UI.Run(Sub()
                                            Main.DCCh1CheckBox.Checked = True
                                            Main.DCCh2CheckBox.Checked = True
                                            Main.LoggingStartButton.PerformClick()
                                        End Sub)
                                 Assert.True(UI.WaitFor(Function() Main.LoggingStartButton.Enabled, 5000))
                                 Dim After = DateTime.Now
                                 Dim Data = Rows("log-*.csv")
                                 ' The file is named with the 24-hour time too.
                                 Assert.Single(Directory.GetFiles(App.WorkingFolder, "log-*T" & Before.ToString("HH") & "*.csv"))
                                 Assert.Equal(3, Data.Length)
                                 For Each Row In Data
                                     Assert.Equal(Values(5, 0.5, 2.5, 6, 0.6, 3.6), Row.Skip(1))
                                     AssertStamped(Row, Before, After)
                                 Next
                             End Sub)
                Assert.Empty(UI.TakeMessages())
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ChannelButtonCollectsIntoTheChannelsOwnFile()
        Using Device As New Instrument("TORNETRA202")
            Dim Main = StartCollecting(Device, False)
            Try
                InTheEvening(Sub()
                                 Dim Before = DateTime.Now
                                 UI.Run(Sub() Main.DCCh2Button.PerformClick())
                                 Assert.Equal(Drawing.Color.Cyan, UI.Run(Function() Main.DCCh2Button.BackColor))
                                 Assert.True(UI.WaitFor(Function() Main.DCCh2Button.BackColor <> Drawing.Color.Cyan, 5000))
                                 Dim After = DateTime.Now
                                 Dim Data = Rows("log-2_*.csv")
                                 Assert.Single(Directory.GetFiles(App.WorkingFolder, "log-2_*T" & Before.ToString("HH") & "*.csv"))
                                 Assert.Equal(3, Data.Length)
                                 For Each Row In Data
                                     Assert.Equal(Values(6, 0.6, 3.6), Row.Skip(1))
                                     AssertStamped(Row, Before, After)
                                 Next
                             End Sub)
                Assert.Empty(Directory.GetFiles(App.WorkingFolder, "log-1_*.csv"))
                Assert.Empty(UI.TakeMessages())
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ' On an instrument read channel by channel (INST OUTn), with a gap in the channel list
    <Fact>
    Public Sub LiveChartShowsEachCollectedChannel()
        Using Device As New Instrument("NGE103B")
            Dim Main = StartCollecting(Device, True)
            Try
                UI.Run(Sub()
                           Main.DCCh1CheckBox.Checked = True
                           Main.DCCh3CheckBox.Checked = True
                           Main.LiveChartCheckBox.Checked = True
                           Main.LoggingStartButton.PerformClick()
                       End Sub)
                Assert.True(UI.WaitFor(Function() Main.LoggingStartButton.Enabled, 5000))
                Dim Data = Rows("log-*.csv")
                Assert.Equal(3, Data.Length)
                Assert.Equal(Values(5, 0.5, 2.5).Concat({"nan", "nan", "nan"}).Concat(Values(7, 0.7, 4.9)), Data(2).Skip(1))
                UI.Run(Sub()
                           Dim Charts = LiveCharts()
                           Assert.Equal(2, Charts.Count)
                           Assert.All(Charts, Sub(C) Assert.Equal({3, 3}, C.WaveformGraph1.Plots.Cast(Of NationalInstruments.UI.XYPlot).Select(Function(P) P.GetXData.Length)))
                           ' The voltage axis is set from the first value of the chart's channel (1.2 × U).
                           Assert.Equal({6.0, 8.4}, Charts.Select(Function(C) Math.Round(C.Y2AxisMax, 3)).OrderBy(Function(Y) Y))
                       End Sub)
                Assert.Empty(UI.TakeMessages())
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ''' <summary>Analyses the whole chart as ChartTests.Analyse does and rescans it.</summary>
    Private Shared Sub Analyse(ByVal C As NorteVan.MeasurementChart)
        ChartTests.Analyse(C)
        UI.Run(Sub()
                   C.Rescannable = True
                   C.WaveformGraph1.ZoomToSelection(0, 0.15)
                   C.RescanToolStripMenuItem.PerformClick()
               End Sub)
    End Sub

    ''' <summary>Analyses the chart; gives the average and high voltages, the histogram windows open, whether the High mode
    ''' has time, and the rescanned voltage points and axis maximum.</summary>
    Private Shared Function Results(ByVal C As NorteVan.MeasurementChart) As Object()
        Analyse(C)
        Return UI.Run(Function()
                          Dim High = Application.OpenForms.OfType(Of NorteVan.ModeBox).Last.ModeResults.Rows.Cast(Of DataRow).Single(Function(R) R("ModeName").ToString = "High")
                          Return New Object() {Application.OpenForms.OfType(Of NorteVan.ValueBox).Last.AverageVoltageTextBox.Text,
                              Application.OpenForms.OfType(Of NorteVan.PulseBox).Last.HighVoltageTextBox.Text,
                              Application.OpenForms.OfType(Of NorteVan.StatisticsChart).Count, CDbl(High("Time")) > 0,
                              C.WaveformGraph1.Plots(1).GetXData.Length, C.Y2AxisMax}
                      End Function)
    End Function

    ' On channel 3: the channel's live chart shows its values, and after Stop it and its
    ' log's chart analyse the channel's own columns
    <Fact>
    Public Sub ChartsOfAChannelsOwnLogAnalyseThatChannel()
        Using Device As New Instrument("NGP804")
            Dim Main = StartCollecting(Device, False)
            Try
                UI.Run(Sub()
                           Main.LiveChartCheckBox.Checked = True
                           Main.DCCh3Button.PerformClick()
                       End Sub)
                Assert.True(UI.WaitFor(Function() Main.DCCh3Button.BackColor <> Drawing.Color.Cyan, 5000))
                UI.Run(Sub()
                           Dim Chart = Assert.Single(LiveCharts())
                           Assert.Equal({3, 3}, Chart.WaveformGraph1.Plots.Cast(Of NationalInstruments.UI.XYPlot).Select(Function(P) P.GetXData.Length))
                           Assert.Equal(8.4, Math.Round(Chart.Y2AxisMax, 3))
                       End Sub)
                Assert.Equal({"7.0000 V", "7.0000 V", 2, True, 3, 7.0}, Results(LiveCharts.Single))
                UI.FileAnswers.Enqueue(Directory.GetFiles(App.WorkingFolder, "log-3_*.csv").Single)
                UI.Run(Sub()
                           Main.Ch1DataCheckBox.Checked = False
                           Main.Ch2DataCheckBox.Checked = False
                           Main.Ch3DataCheckBox.Checked = True
                           Main.LogFileComboBox.Text = "Browse ..."
                           Main.LoggingDiagramButton.PerformClick()
                       End Sub)
                Assert.True(UI.WaitFor(Function() LiveCharts.Count = 2))
                Assert.Equal({"7.0000 V", "7.0000 V", 4, True, 3, 7.0}, Results(LiveCharts.Last))
                Assert.Empty(UI.TakeMessages())
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ' An analysis clicked in a live chart during a run leaves the running log complete
    <Fact>
    Public Sub AnalysesDuringARunKeepTheLogComplete()
        Using Device As New Instrument("TORNETRA202")
            Dim Main = StartCollecting(Device, True)
            Try
                UI.Run(Sub()
                           Main.DCCountNumericUpDown.Value = 10
                           Main.DCCh1CheckBox.Checked = True
                           Main.LiveChartCheckBox.Checked = True
                           Main.LoggingStartButton.PerformClick()
                       End Sub)
                UI.Wait(300)
                Analyse(LiveCharts.Single)
                Assert.True(UI.WaitFor(Function() Main.LoggingStartButton.Enabled, 5000))
                Assert.Equal(10, Rows("log-*.csv").Length)
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub WithoutLiveChartTheChannelsAreTheOnesNowSelected()
        Using Device As New Instrument("NGE103B")
            Dim Main = StartCollecting(Device, True)
            Try
                UI.Run(Sub()
                           Main.DCCountNumericUpDown.Value = 1
                           Main.DCCh1CheckBox.Checked = True
                           Main.DCCh2CheckBox.Checked = True
                           Main.LiveChartCheckBox.Checked = True
                           Main.LoggingStartButton.PerformClick()
                       End Sub)
                Assert.True(UI.WaitFor(Function() Main.LoggingStartButton.Enabled, 5000))
                UI.Wait(20)
                UI.Run(Sub()
                           Main.DCCh1CheckBox.Checked = False
                           Main.DCCh2CheckBox.Checked = False
                           Main.DCCh3CheckBox.Checked = True
                           Main.LiveChartCheckBox.Checked = False
                           Main.LoggingStartButton.PerformClick()
                       End Sub)
                Assert.True(UI.WaitFor(Function() Main.LoggingStartButton.Enabled, 5000))
                Dim Row = Assert.Single(Rows("log-*.csv"))
                Assert.Equal({"nan", "nan", "nan", "nan", "nan", "nan"}.Concat(Values(7, 0.7, 4.9)), Row.Skip(1))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub UnlimitedRunsUntilStopAndDurationEndsByItself()
        Using Device As New Instrument("TORNETRA202")
            Dim Main = StartCollecting(Device, True)
            Try
                UI.Run(Sub()
                           Main.DCCh1CheckBox.Checked = True
                           Main.DCUnlimitedModeRadioButton.Checked = True
                           Main.LoggingStartButton.PerformClick()
                       End Sub)
                UI.Wait(600)
                Assert.False(UI.Run(Function() Main.LoggingStartButton.Enabled))
                UI.Run(Sub() Main.LoggingStopButton.PerformClick())
                Assert.InRange(Rows("log-*.csv").Length, 2, 8)

                UI.Wait(20)
                UI.Run(Sub()
                           Main.DCDurationModeRadioButton.Checked = True
                           Main.DCDurationNumericUpDown.Value = 0.5D
                           Main.LoggingStartButton.PerformClick()
                       End Sub)
                Assert.True(UI.WaitFor(Function() Main.LoggingStartButton.Enabled, 5000))
                Assert.InRange(Rows("log-*.csv").Length, 2, 7)
                Assert.Empty(UI.TakeMessages())
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SpanWaitsForItsStartTimeAndCancelAborts()
        Using Device As New Instrument("TORNETRA202")
            Dim Main = StartCollecting(Device, True)
            Try
                Dim StartAt = DateTime.Now.AddSeconds(1.5)
                UI.Run(Sub()
                           Main.DCCh1CheckBox.Checked = True
                           Main.DCSpanModeRadioButton.Checked = True
                           Main.DCDurationNumericUpDown.Value = 0.3D
                           Main.DCDatePicker.Value = StartAt
                           Main.DCTimePicker.Value = StartAt
                           Main.LoggingStartButton.PerformClick()
                       End Sub)
                Assert.True(UI.WaitFor(Function() Main.LoggingStartButton.Enabled, 5000))
                Dim Data = Rows("log-*.csv")
                Assert.InRange(Data.Length, 1, 5)
                AssertStamped(Data(0), StartAt, DateTime.Now)

                ' Cancelled while waiting for a start an hour away: no file, a message, controls enabled again.
                UI.Run(Sub()
                           Main.DCDatePicker.Value = StartAt.AddHours(1)
                           Main.DCTimePicker.Value = StartAt.AddHours(1)
                       End Sub)
                Dim Click = Task.Run(Sub() UI.Run(Sub() Main.LoggingStartButton.PerformClick()))
                Assert.True(UI.WaitFor(Function() Application.OpenForms.OfType(Of NorteVan.WaitingForStart).Any, 5000))
                UI.Run(Sub() Application.OpenForms.OfType(Of NorteVan.WaitingForStart).First.CCButton.PerformClick())
                Assert.True(Click.Wait(5000))
                Assert.Single(Directory.GetFiles(App.WorkingFolder, "log-*.csv"))
                Assert.Contains("Cancelled by user.", Assert.Single(UI.TakeMessages()))
                Assert.True(UI.Run(Function() Main.LoggingStartButton.Enabled))
            Finally
                App.Close()
            End Try
        End Using
    End Sub
End Class
