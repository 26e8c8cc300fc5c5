Imports System.Reflection
Imports System.Threading.Tasks

''' <summary>
''' Fast logging from the Logging tab: Set, the NGU autorange dialog, acquisition,
''' target file, export, charts of raw files, live charts and live statistics.
''' </summary>
Public Class FastLoggingTests

    ''' <summary>Form1 over a fresh working folder, identified with the device, Logging tab in fast mode at a rate.</summary>
    Private Shared Function Open(ByVal Device As Instrument, Optional ByVal RateIndex As Integer = 1) As NorteVan.Form1
        ' A fresh folder is needed because RunFolder and RunCore use Single, so a Log* folder or
        ' .inf file left by an earlier run would make them throw.
        App.NewAppData()
        Dim Main = App.Start()
        UI.Run(Sub()
                   ' The device's resource is entered before the NGMIDN button is clicked, so the
                   ' identification is made with this Instrument. The autorange tests build it as
                   ' "NGU401"; the others build it without a name.
                   Main.TORNETRAResourceComboBox.Text = Device.Resource
                   Main.NGMIDNButton.PerformClick()
                   Main.TabControl1.SelectedTab = Main.LoggingTabPage
                   Main.FastSpeedRadioButton.Checked = True
                   ' The click is raised before SelectedIndex is set. The first test then finds
                   ' six rates in the list, so RateIndex runs from 0 to 5. Index 1 is 1000 Sa/s
                   ' ("S001K" on the device, "1000" in the .inf), and index 3 is "S050K".
                   Raise(Main.SampleRateComboBox, "OnClick")
                   Main.SampleRateComboBox.SelectedIndex = RateIndex
               End Sub)
        Return Main
    End Function

    ''' <summary>Raises a control's event as the user's action does (e.g. OnClick).</summary>
    Private Shared Sub Raise(ByVal Target As Control, ByVal Method As String)
        ' OnClick is protected on Control, hence NonPublic Or Instance. Invoking it through the
        ' base type's MethodInfo still runs the most derived override, so a ComboBox reacts as to
        ' a real click. For a name with no such method, GetMethod gives Nothing and Invoke then
        ' throws a NullReferenceException.
        GetType(Control).GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {EventArgs.Empty})
    End Sub

    ''' <summary>Set, then Start; waits until the run has stopped by itself (duration + 0.5 s).</summary>
    Private Shared Sub Acquire(ByVal Main As NorteVan.Form1)
        UI.Run(Sub()
                   ' Set is clicked before Start because Start stays disabled until Set has
                   ' configured the device, as the first test checks.
                   Main.FLogSetButton.PerformClick()
                   Main.LoggingStartButton.PerformClick()
               End Sub)
        ' A hidden progress bar is taken as the end of the run. At 1000 Sa/s a run gives roughly
        ' 1000 to 1700 samples, about 1.5 s, well inside the limit given here.
        Assert.True(UI.WaitFor(Function() Not Main.LoggingProgressBar.Visible, 10000), "the run did not stop")
    End Sub

    ''' <summary>The run's temp folder under the data folder (Log&lt;date&gt;_&lt;rate&gt;).</summary>
    Private Shared Function RunFolder() As String
        ' Single throws on none or on more than one Log* folder. So each test makes at most one
        ' run, and this cannot be used after a run saved to a target, because that run's folder is
        ' deleted.
        Return Directory.GetDirectories(App.WorkingFolder, "Log*").Single
    End Function

    ''' <summary>The run's file stem: the time in it is read again after the folder is made, so it may be a second later.</summary>
    Private Shared Function RunCore() As String
        ' The stem is taken from the one .inf file rather than rebuilt from the folder's name. The
        ' .meta and the numbered .raw parts share it, as in Core & "_1_1.raw".
        Return Path.GetFileNameWithoutExtension(Directory.GetFiles(RunFolder(), "*.inf").Single)
    End Function

    ''' <summary>"Export ..." of a raw file (the parts of its run or the one file, as Choice says) to a target; returns the target's lines.</summary>
    Private Shared Function Export(ByVal Main As NorteVan.Form1, ByVal Source As String, ByVal Target As String, ByVal Choice As RadioButton) As String()
        ' Source is queued ahead of Target, in the order the Save click asks for the raw file and
        ' then the CSV target.
        UI.FileAnswers.Enqueue(Source)
        UI.FileAnswers.Enqueue(Target)
        UI.Run(Sub()
                   ' The choice is checked before the click so that the export reads it.
                   ' SingleFileRadioButton takes one file; AllFilesRadioButton joins every part of
                   ' the run.
                   Choice.Checked = True
                   Main.LoggingSaveButton.PerformClick()
               End Sub)
        Return File.ReadAllLines(Target)
    End Function

    Private Shared Function OpenForms(Of T As Form)() As List(Of T)
        ' OfType(Of T) keeps the open forms of that type, and ToList makes a new list of them, so
        ' the result does not change as forms open or close later.
        Return UI.Run(Function() Application.OpenForms.OfType(Of T).ToList)
    End Function

    ''' <summary>
    ''' Set must configure both channels with the chosen rate and range and enable Start. Above 10
    ''' kSa/s it must switch the live chart off and lock it, and any range change after Set must ask
    ''' for Set again.
    ''' </summary>
    <Fact>
    Public Sub SetConfiguresBothChannelsAndEnablesStart()
        Using Device As New Instrument()
            Dim Main = Open(Device, 1)
            Try
                Assert.Equal(6, UI.Run(Function() Main.SampleRateComboBox.Items.Count))
                UI.Run(Sub()
                           Main.LoggingCh2CheckBox.Checked = True
                           Main.Current1ARangeRadioButton.Checked = True
                           Main.LiveChartCheckBox.Checked = True
                           Main.FLogSetButton.PerformClick()
                       End Sub)
                Assert.True(UI.Run(Function() Main.LoggingStartButton.Enabled))
                Assert.True(UI.Run(Function() Main.LiveChartCheckBox.Enabled))
                ' Rate index 1 gives "S001K" on both channels, as channel 2 was checked before
                ' Set.
                Assert.Equal("S001K", Device.Query("INST 1", "FLOG:SRAT?"))
                Assert.Equal("S001K", Device.Query("INST 2", "FLOG:SRAT?"))
                ' The 1 A range radio turns autorange off ("0") and sets the range to "1".
                Assert.Equal("0", Device.Query("SENS:CURR:RANG:AUTO?"))
                Assert.Equal("1", Device.Query("SENS:CURR:RANG?"))

                ' Above 10 kSa/s (new table) the live chart is switched off and locked.
                UI.Run(Sub()
                           Main.SampleRateComboBox.SelectedIndex = 3
                           Main.CurrentAutoRangeRadioButton.Checked = True
                           Main.FLogSetButton.PerformClick()
                       End Sub)
                ' Or evaluates both sides, so False means the box is both unchecked and disabled.
                Assert.False(UI.Run(Function() Main.LiveChartCheckBox.Checked Or Main.LiveChartCheckBox.Enabled))
                ' Index 3 gives "S050K", and the autorange radio now makes AUTO answer "1".
                Assert.Equal("S050K", Device.Query("INST 2", "FLOG:SRAT?"))
                Assert.Equal("1", Device.Query("SENS:CURR:RANG:AUTO?"))

                ' A range change after Set asks for Set again, also between radios that had no handler (3 A to 1 mA, 2 A to 0.01 mA).
                For Each Radios In {({Main.Current3ARangeRadioButton, Main.Current1mARangeRadioButton}), ({Main.Current2ARangeRadioButton, Main.Current10uARangeRadioButton})}
                    UI.Run(Sub()
                               Radios(0).Checked = True
                               Main.FLogSetButton.PerformClick()
                               Radios(1).Checked = True
                           End Sub)
                    ' Start must be disabled again after each of these changes.
                    Assert.False(UI.Run(Function() Main.LoggingStartButton.Enabled))
                Next
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' A 1000 Sa/s run must leave fast logging off on the device. It must also write an .inf, a
    ''' .meta for channel 1 and raw parts numbered from 1.
    ''' </summary>
    <Fact>
    Public Sub RunWritesInfMetaAndNumberedPartsAndStopsAfterTheDuration()
        Using Device As New Instrument()
            Dim Main = Open(Device, 1)
            Try
                Acquire(Main)
                ' "0" means fast logging is off again once the run has stopped by itself.
                Assert.Equal("0", Device.Query("INST 1", "FLOG?"))
                Dim Folder = RunFolder()
                Dim Names = Directory.GetFiles(Folder).Select(Function(F) Path.GetFileName(F)).ToList
                Dim Core = RunCore()
                Dim Inf = File.ReadAllLines(Path.Combine(Folder, Core & ".inf"))
                Dim Meta = File.ReadAllLines(Path.Combine(Folder, Core & "_1.meta"))
                ' The .inf starts with the tag line and the rate. Its third line holds the start
                ' time, which is parsed and compared with the .meta's Time entry.
                Assert.Equal({"RS_FLOG", "1000"}, Inf.Take(2))
                Assert.Contains("Samplerate" & vbTab & "1000", Meta)
                ' The start time of day in 24-hour form, as in the .inf
                Assert.Contains("Time" & vbTab & Date.Parse(Inf(2)).ToString("HH:mm:ss"), Meta)
                Dim Parts = Names.Where(Function(N) N.EndsWith(".raw")).ToList
                Assert.True(Parts.Count >= 2, String.Join(" ", Names))
                ' Each K from 1 to the count must exist, so the parts run 1, 2, 3 … without gaps;
                ' 6 parts mean _1_1.raw to _1_6.raw.
                For K = 1 To Parts.Count
                    Assert.Contains(Core & "_1_" & K & ".raw", Parts)
                Next
                ' about 1.5 s at 1 kSa/s, 8 bytes a sample
                Dim Samples = Parts.Sum(Function(N) New FileInfo(Path.Combine(Folder, N)).Length) \ 8
                Assert.InRange(Samples, 1000, 1700)
                Dim Part1 = File.ReadAllBytes(Path.Combine(Folder, Core & "_1_1.raw"))
                ' A sample is two Singles, the voltage at offset 0 (5.0) and the current at offset
                ' 4 (0.5). The CSV header "Timestamp,U[V],I[A]" has the same order. BitConverter
                ' reads them in the machine's byte order.
                Assert.Equal(5.0F, BitConverter.ToSingle(Part1, 0))
                Assert.Equal(0.5F, BitConverter.ToSingle(Part1, 4))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' A target chosen before the run makes Stop save each channel to its own files beside the
    ''' target and delete the temp folder.
    ''' </summary>
    <Fact>
    Public Sub StopSavesEachChannelToTheTargetAndRemovesTheTempFolder()
        Using Device As New Instrument()
            Dim Main = Open(Device, 1)
            Try
                Dim Target = Path.Combine(App.WorkingFolder, "result.raw")
                UI.FileAnswers.Enqueue(Target)
                UI.Run(Sub()
                           ' The browse click takes the queued target, then channel 2 is added, so
                           ' two channels are saved.
                           Main.FLogFileBrowseButton.PerformClick()
                           Main.LoggingCh2CheckBox.Checked = True
                       End Sub)
                Acquire(Main)
                ' No Log* folder is left, which is why RunFolder is not used in this test.
                Assert.Empty(Directory.GetDirectories(App.WorkingFolder, "Log*"))
                For Channel = 1 To 2
                    ' From the target "result.raw" the files are "result-Ch1" and "result-Ch2",
                    ' each with .inf, .meta and .raw. The name counts channels from 1, while
                    ' ChannelIndex in the .meta counts from 0 (Channel - 1).
                    Dim Core = Path.Combine(App.WorkingFolder, "result-Ch" & Channel)
                    Dim Inf = File.ReadAllLines(Core & ".inf")
                    Assert.Equal({"RS_FLOG", "1000"}, Inf.Take(2))
                    Assert.NotEmpty(Inf(2))
                    Assert.Contains("ChannelIndex" & vbTab & (Channel - 1), File.ReadAllLines(Core & ".meta"))
                    Dim Data = File.ReadAllBytes(Core & ".raw")
                    Assert.InRange(Data.Length \ 8, 1000, 1700)
                    ' The last 4 bytes are the last sample's current: 0.4 + 0.1 × 1 = 0.5 A on
                    ' channel 1 and 0.6 A on channel 2. The expected value is computed in Single
                    ' to match the file.
                    Assert.Equal(0.4F + 0.1F * Channel, BitConverter.ToSingle(Data, Data.Length - 4))
                Next
                ' Exported to CSV, a saved file keeps the rate and start of its own .inf.
                Dim Lines = Export(Main, Path.Combine(App.WorkingFolder, "result-Ch1.raw"), Path.Combine(App.WorkingFolder, "result.csv"), Main.SingleFileRadioButton)
                ' The CSV has three lines before the samples (rate, start and column header), so
                ' the first sample is Lines(3).
                Assert.Equal("#Logging Sample Rate,1000", Lines(0))
                Assert.NotEqual("#Logging Start,", Lines(1))
                ' Its times start at 0, not at the count of values its .inf ends with.
                Assert.Equal("0,5,0.5", Lines(3))
                ' It has no numbered parts: exported as all parts it is refused, and the "Saving data ..." box closes.
                Export(Main, Path.Combine(App.WorkingFolder, "result-Ch1.raw"), Path.Combine(App.WorkingFolder, "parts.csv"), Main.AllFilesRadioButton)
                ' Exactly one message is expected, its two lines joined by vbCrLf.
                Assert.Equal({"The selected file is not one of multiple raw files." & vbCrLf & "Try 'Single'!"}, UI.TakeMessages())
                ' Only visible Announcement forms count here.
                Assert.Empty(OpenForms(Of NorteVan.Announcement).Where(Function(F) F.Visible))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Exporting all parts must give one CSV line per sample of the whole run, under the rate, the
    ''' start and the column header.
    ''' </summary>
    <Fact>
    Public Sub ExportJoinsAllPartsIntoCsvWithRateAndStart()
        Using Device As New Instrument()
            Dim Main = Open(Device, 1)
            Try
                Acquire(Main)
                Dim Folder = RunFolder()
                ' The samples are counted from every part in the run folder before the export.
                Dim Samples = Directory.GetFiles(Folder, "*.raw").Sum(Function(F) New FileInfo(F).Length) \ 8
                ' Max picks the greatest name in string order. With ten or more parts that is not
                ' the highest number, because "_1_9.raw" sorts after "_1_10.raw". Here it only has
                ' to be a part of the run.
                Dim Lines = Export(Main, Directory.GetFiles(Folder, "*.raw").Max, Path.Combine(App.WorkingFolder, "export.csv"), Main.AllFilesRadioButton)
                Assert.Equal("#Logging Sample Rate,1000", Lines(0))
                Assert.NotEqual("#Logging Start,", Lines(1))
                Assert.Equal("Timestamp,U[V],I[A]", Lines(2))
                ' Lines(3) is the first sample at time 0; Lines(4) is the second, at 1 / 1000 s =
                ' 0.001.
                Assert.Equal("0.001,5,0.5", Lines(4))
                ' Three header lines plus one per sample, so 1500 samples give 1503 lines.
                Assert.Equal(Samples + 3, Lines.Length)
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Both charts must take the period of 1 / 1000 s from the run's files, not from the rate now
    ''' chosen in the combo box.
    ''' </summary>
    <Fact>
    Public Sub ChartOfAllPartsOrOnePartTakesTheRateOfTheRun()
        Using Device As New Instrument()
            Dim Main = Open(Device, 1)
            Try
                Acquire(Main)
                Dim Folder = RunFolder()
                ' A Windows path, as the dialog gives there (the chart titles are cut at the last "\").
                Dim Core = Folder & "\" & RunCore() & "_1_"
                Dim Parts = Directory.GetFiles(Folder, "*.raw").Length
                Dim Samples = Directory.GetFiles(Folder, "*.raw").Sum(Function(F) New FileInfo(F).Length) \ 8
                UI.FileAnswers.Enqueue(Folder & "\" & Path.GetFileName(Directory.GetFiles(Folder, "*.raw").Max))
                UI.Run(Sub()
                           ' Index 0 is another rate. The period checked below is still 0.001, so
                           ' the chart does not follow the combo box.
                           Main.SampleRateComboBox.SelectedIndex = 0
                           Main.AllFilesRadioButton.Checked = True
                           Main.VoltageDataCheckBox.Checked = True
                           Main.LoggingDiagramButton.PerformClick()
                       End Sub)
                Dim Chart = OpenForms(Of NorteVan.MeasurementChart).Single
                UI.Run(Sub()
                           Assert.Equal(0.001, Chart.Period, 9)
                           ' CoreFileName is the part's name without its part number,
                           ' "<folder>\<stem>_1_". FileCount is the number of parts joined.
                           Assert.Equal(Core, Chart.CoreFileName)
                           Assert.Equal(Parts, Chart.FileCount)
                           ' The current axis tops at 0.5 A; the voltage axis (Y2) starts at 5.0
                           ' V.
                           Assert.Equal(0.5, Chart.YAxisMax, 5)
                           Assert.Equal(5.0, Chart.Y2AxisMin, 5)
                           ' Every sample is charted, the last one too.
                           Assert.Equal((Samples - 1) * 0.001, Chart.WaveformGraph1.Plots(0).GetXData.Last, 6)
                       End Sub)
                ' A single part takes the rate from the run's .meta.
                UI.FileAnswers.Enqueue(Core & "1.raw")
                UI.Run(Sub()
                           Main.SingleFileRadioButton.Checked = True
                           Main.LoggingDiagramButton.PerformClick()
                       End Sub)
                ' The first chart stays open, so the new one is picked as the chart that is not
                ' it.
                Dim Part = OpenForms(Of NorteVan.MeasurementChart).Single(Function(C) C IsNot Chart)
                Assert.Equal(0.001, UI.Run(Function() Part.Period), 9)
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' A triggered run must wait for the trigger before logging and leave the device's trigger
    ''' states as queried.
    ''' </summary>
    <Fact>
    Public Sub TriggeredRunWaitsForTheTriggerThenLogs()
        Using Device As New Instrument()
            Dim Main = Open(Device, 1)
            Try
                UI.Run(Sub() Main.TriggeredFLogCheckBox.Checked = True)
                ' The stopwatch starts before Acquire, so the time covers Set, the wait and the
                ' run.
                Dim Clock = Stopwatch.StartNew
                Acquire(Main)
                ' More than 2000 ms, against about 1.5 s for an untriggered run, shows the wait.
                Assert.True(Clock.ElapsedMilliseconds > 2000, "no wait for the trigger")
                Assert.Equal("1", Device.Query("TRIG?"))
                Assert.Equal("0", Device.Query("INST 1", "FLOG:TRIG?"))
                Dim Samples = Directory.GetFiles(RunFolder(), "*.raw").Sum(Function(F) New FileInfo(F).Length) \ 8
                ' The accepted range is lower than the untriggered run's 1000 to 1700.
                Assert.InRange(Samples, 500, 1300)
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' These six settings are sent to the device before the program opens. They are in the same
    ''' order as the queries in NguSettings.
    ''' </summary>
    Private Shared ReadOnly NguPresets() As String = {"SENS:CURR:RANG:AUTO:UP:APPR STEP", "SENS:CURR:RANG:AUTO:UP:THR 5E-05",
        "SENS:CURR:RANG:AUTO:DOWN:THR 0.002", "SENS:CURR:RANG:AUTO:DOWN:MIN 0.01", "FLOG:DTIME 0.0005", "FLOG:INT PAR"}

    ''' <summary>The NGU's autorange settings as the program last sent or the presets set them.</summary>
    Private Shared Function NguSettings(ByVal Device As Instrument) As String
        ' The answers are joined by single spaces in the order approach, up threshold, down
        ' threshold, down minimum, dead time, interpolation. The read test expects "STEP 5E-05
        ' 0.002 1E-2 0.0005 PAR" after Set.
        Return String.Join(" ", {"SENS:CURR:RANG:AUTO:UP:APPR?", "SENS:CURR:RANG:AUTO:UP:THR?", "SENS:CURR:RANG:AUTO:DOWN:THR?",
                                 "SENS:CURR:RANG:AUTO:DOWN:MIN?", "FLOG:DTIME?", "FLOG:INT?"}.Select(Function(Q) Device.Query(Q)))
    End Function

    ''' <summary>Clicks "Settings" (a modal dialog), runs the steps in the dialog, and waits until it is closed.</summary>
    Private Shared Sub EditAutorange(ByVal Main As NorteVan.Form1, ByVal Steps As Action(Of NorteVan.RangingSettings))
        ' PerformClick on Settings does not return while the modal dialog is open. So the click
        ' runs on a pool task, while this thread waits for the dialog, drives it and then waits
        ' for the task.
        Dim Click = Task.Run(Sub() UI.Run(Sub() Main.AutoRangeSettingsButton.PerformClick()))
        Assert.True(UI.WaitFor(Function() Application.OpenForms.OfType(Of NorteVan.RangingSettings).Any))
        Steps(OpenForms(Of NorteVan.RangingSettings).Single)
        ' Task.Wait(10000) returns False if the click has not returned within 10 s, that is, if
        ' the dialog did not close.
        Assert.True(Click.Wait(10000))
    End Sub

    ''' <summary>
    ''' Values read from the NGU into the dialog and accepted with OK must be what Set sends, even
    ''' if the device's settings changed in between.
    ''' </summary>
    <Fact>
    Public Sub AutorangeSettingsReadFromTheNguAreSentBySet()
        Using Device As New Instrument("NGU401")
            Device.Query(NguPresets)
            Dim Main = Open(Device, 1)
            Try
                UI.Run(Sub() Main.CurrentAutoRangeRadioButton.Checked = True)
                EditAutorange(Main, Sub(Dialog) UI.Run(Sub()
                                                           Dialog.ReadButton.PerformClick()
                                                           ' From the presets, STEP gives approach index 1,
                                                           ' DOWN:MIN 0.01 gives smallest index 2, and UP:THR
                                                           ' 5E-05 shows as 50, so that box counts in units of
                                                           ' 1E-06 A.
                                                           Assert.Equal(1, Dialog.ApproachComboBox.SelectedIndex)
                                                           Assert.Equal(2, Dialog.SmallestComboBox.SelectedIndex)
                                                           Assert.Equal(50D, Dialog.UpThresholdNumericUpDown.Value)
                                                           Dialog.OkButton.PerformClick()
                                                       End Sub))
                ' Accepting the dialog disables Start until Set is clicked again.
                Assert.False(UI.Run(Function() Main.LoggingStartButton.Enabled))
                ' Four settings are changed on the device itself; Set must overwrite them with the
                ' dialog's values.
                Device.Query("SENS:CURR:RANG:AUTO:UP:APPR TOP", "SENS:CURR:RANG:AUTO:UP:THR 1E-4", "FLOG:INT NON", "FLOG:DTIME 0")
                UI.Run(Sub() Main.FLogSetButton.PerformClick())
                Assert.Equal("STEP 5E-05 0.002 1E-2 0.0005 PAR", NguSettings(Device))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AutorangeReadFromAnNguThatCannotBeOpenedFails()
        Using Device As New Instrument("NGU401")
            Dim Main = Open(Device, 1)
            Try
                ' Messages left from opening are discarded, so only those of the read are
                ' compared.
                UI.TakeMessages()
                UI.Run(Sub()
                           Main.CurrentAutoRangeRadioButton.Checked = True
                           ' The resource is changed after identification to a socket on the local
                           ' machine at port 1, so the read uses a different resource than Open
                           ' did.
                           Main.TORNETRAResourceComboBox.Text = "TCPIP::127.0.0.1::1::SOCKET"
                       End Sub)
                EditAutorange(Main, Sub(Dialog) UI.Run(Sub()
                                                           Dialog.ReadButton.PerformClick()
                                                           ' Decline closes the modal dialog, so
                                                           ' EditAutorange's click can return.
                                                           Dialog.DeclineButton.PerformClick()
                                                       End Sub))
                Assert.Equal({"Connection error", "Reading Autorange Settings from NGU failed."}, UI.TakeMessages())
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Loading an .arg file must fill the dialog, and saving must write the same file. Declining
    ''' must leave the program's own settings for Set.
    ''' </summary>
    <Fact>
    Public Sub AutorangeFileLoadsAndSavesAndCancelKeepsTheSettings()
        Using Device As New Instrument("NGU401")
            Device.Query(NguPresets)
            Dim Main = Open(Device, 1)
            Try
                Dim Loaded = Path.Combine(App.AppData, "in.arg")
                Dim Saved = Path.Combine(App.AppData, "out.arg")
                ' A tag line then six values. Loading must give approach index 1 and an
                ' interpolation of 500, that is 0.0005 × 1E+06.
                Dim Lines = {"RS_1GP122_RNGSET", "1", "5E-05", "0.002", "2", "0.0005", "0"}
                File.WriteAllLines(Loaded, Lines)
                ' The first answer goes to Load and the second to Save, in the order the buttons
                ' are clicked.
                UI.FileAnswers.Enqueue(Loaded)
                UI.FileAnswers.Enqueue(Saved)
                UI.Run(Sub() Main.CurrentAutoRangeRadioButton.Checked = True)
                EditAutorange(Main, Sub(Dialog) UI.Run(Sub()
                                                           Dialog.LoadButton.PerformClick()
                                                           Assert.Equal(1, Dialog.ApproachComboBox.SelectedIndex)
                                                           Assert.Equal(500D, Dialog.InterpolNumericUpDown.Value)
                                                           Dialog.SaveButton.PerformClick()
                                                           Dialog.DeclineButton.PerformClick()
                                                       End Sub))
                ' Saving right after loading must give back the same seven lines.
                Assert.Equal(Lines, File.ReadAllLines(Saved))
                ' Cancelled: Set sends the program's defaults (dead time and interpolation left alone).
                UI.Run(Sub() Main.FLogSetButton.PerformClick())
                ' The defaults are TOP, 2E-05, 0.0015 and 1E-3; the last two fields are still the
                ' presets' 0.0005 and PAR.
                Assert.Equal("TOP 2E-05 0.0015 1E-3 0.0005 PAR", NguSettings(Device))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ''' <summary>The y values of a plot, read through a cursor snapped to each point.</summary>
    Private Shared Function Values(ByVal Plot As NationalInstruments.UI.WaveformPlot) As Double()
        ' One cursor is made per X. The initializer sets Plot before XPosition, in the order
        ' written, and then YPosition is read.
        Return Plot.GetXData.Select(Function(X) New NationalInstruments.UI.XYCursor With {.Plot = Plot, .XPosition = X}.YPosition).ToArray
    End Function

    ''' <summary>Live chart and statistics on, by default chart length 1000 s: 1 kSa/s gives blocks of 10 samples, which straddle the parts.</summary>
    Private Shared Sub LiveRun(ByVal Main As NorteVan.Form1, ByVal Compression As RadioButton, ByVal Statistics As Boolean, Optional ByVal Length As Integer = 1000)
        ' Compression, live chart and statistics are set before Acquire clicks Set.
        UI.Run(Sub()
                   Compression.Checked = True
                   Main.LiveChartCheckBox.Checked = True
                   Main.LiveStatisticsCheckBox.Checked = Statistics
                   ' Length 20000 gives blocks of 200. In both cases the chart length in samples
                   ' at 1 kSa/s, divided by the block size, is 100 000 (1000 × 1000 / 10, 20000 ×
                   ' 1000 / 200).
                   Main.ChartLengthNumericUpDown.Value = Length
               End Sub)
        Acquire(Main)
    End Sub

    ''' <summary>
    ''' With two channels live, one ChartContainer holds both charts, channel 1 filling and channel
    ''' 2 docked at the bottom, each averaging its blocks.
    ''' </summary>
    <Fact>
    Public Sub LiveChartOfTwoChannelsSharesOneContainerAndAveragesBlocks()
        Using Device As New Instrument()
            Dim Main = Open(Device, 1)
            Try
                UI.Run(Sub() Main.LoggingCh2CheckBox.Checked = True)
                LiveRun(Main, Main.AverageRadioButton, False)
                Dim Container = OpenForms(Of NorteVan.ChartContainer).Single
                UI.Run(Sub()
                           ' DockStyle.Bottom (2) sorts before Fill (5), so Charts(0) is channel 2
                           ' and Charts(1) is channel 1.
                           Dim Charts = Container.Controls.OfType(Of NorteVan.MeasurementChart).OrderBy(Function(C) C.Dock).ToList
                           Assert.Equal("Bottom Fill", String.Join(" ", Charts.Select(Function(C) C.Dock)))
                           Assert.All(Charts, Sub(C) Assert.True(C.Visible))
                           ' Together the two charts' bounds cover the container's client area
                           ' exactly.
                           Assert.Equal(Container.ClientRectangle, Drawing.Rectangle.Union(Charts(0).Bounds, Charts(1).Bounds))
                           For Each Chart In Charts
                               Dim Channel = If(Chart.Dock = DockStyle.Fill, 1, 2)
                               Assert.Equal("Current Ch" & Channel & " / A", Chart.WaveformGraph1.YAxes(0).Caption)
                               Dim Current = Values(Chart.WaveformGraph1.Plots(0))
                               ' Every block is charted, the last of each part too, at the time of its last sample.
                               Dim Samples = Directory.GetFiles(RunFolder(), RunCore() & "_" & Channel & "_*.raw").Sum(Function(F) New FileInfo(F).Length) \ 8
                               ' Parts of 250 samples keep the count a multiple of 10. For
                               ' example, 1500 samples give 150 points, the last at 1499 × 0.001 =
                               ' 1.499 s.
                               Assert.Equal(Samples \ 10, Current.Length)
                               Assert.Equal((Samples - 1) * 0.001, Chart.WaveformGraph1.Plots(0).GetXData.Last, 6)
                               ' Each block's average equals the steady current: 0.5 A on channel
                               ' 1 and 0.6 A on channel 2, to 4 places.
                               Assert.All(Current, Sub(I) Assert.Equal(0.4 + 0.1 * Channel, I, 4))
                           Next
                       End Sub)
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LiveChartOfBlocksAsLongAsAPartKeepsLogging()
        Using Device As New Instrument()
            Dim Main = Open(Device, 1)
            Try
                ' Chart length 20000 s: blocks of 200 samples, one to a part of 250.
                LiveRun(Main, Main.AverageRadioButton, False, 20000)
                Dim Samples = Directory.GetFiles(RunFolder(), "*.raw").Sum(Function(F) New FileInfo(F).Length) \ 8
                Assert.InRange(Samples, 1000, 1700)
                ' The blocks lie 0.2 s apart, within the run, so the whole waveform's histogram is drawn.
                Dim Chart = OpenForms(Of NorteVan.MeasurementChart).Single
                Dim X = UI.Run(Function() Chart.WaveformGraph1.Plots(0).GetXData)
                ' Neighbouring points lie 200 samples × 0.001 s = 0.2 s apart.
                Assert.Equal(0.2, X(1) - X(0), 6)
                UI.Run(Sub() Chart.EntireWaveformToolStripMenuItem.PerformClick())
                ' The menu item must open exactly one StatisticsChart.
                Assert.Single(OpenForms(Of NorteVan.StatisticsChart))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LiveStatisticsShowTheChannelsValues()
        Using Device As New Instrument()
            Dim Main = Open(Device, 1)
            Try
                ' Channel 2's steady 0.6 A (not exact in binary) rounds its AC-RMS below zero.
                UI.Run(Sub()
                           ' Only channel 2 logs, so the one ValueBox shows its values.
                           Main.LoggingCh1CheckBox.Checked = False
                           Main.LoggingCh2CheckBox.Checked = True
                       End Sub)
                ' Chart length 20000 s: blocks of 200 samples, so a block spans two parts of 250.
                LiveRun(Main, Main.NegPeakRadioButton, True, 20000)
                Dim Box = OpenForms(Of NorteVan.ValueBox).Single
                Dim Samples = Directory.GetFiles(RunFolder(), "*.raw").Sum(Function(F) New FileInfo(F).Length) \ 8
                UI.Run(Sub()
                           ' Each sample counts once in the charge; the run's last one may wait for a next part.
                           Assert.InRange(Math.Round(Box.Charge / 0.0006), Samples - 1, Samples)
                           ' Minimum and maximum are both 600.00 mA, as every sample is 0.6 A.
                           Assert.Equal("600.00 mA", Box.MaximumCurrentTextBox.Text)
                           Assert.Equal("600.00 mA", Box.MinimumCurrentTextBox.Text)
                           ' Channel 2 runs at 6 V, so its power is 6 V × 0.6 A = 3.6 W.
                           Assert.Equal("6.0000 V", Box.AverageVoltageTextBox.Text)
                           Assert.Equal("3.6000 W", Box.MaximumPowerTextBox.Text)
                           ' The AC-RMS must still read "0.0000 A", with no minus sign.
                           Assert.Equal("0.0000 A", Box.AcRMSCurrentTextBox.Text)
                       End Sub)
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Each compression radio must set DataCompression, even with no device and no run.
    ''' </summary>
    <Fact>
    Public Sub CompressionRadiosSetTheModeOfLiveChartsAndRescans()
        ' No Instrument is used here, so Open is skipped and the Logging tab is selected directly.
        App.NewAppData()
        Dim Main = App.Start()
        Try
            UI.Run(Sub()
                       Main.TabControl1.SelectedTab = Main.LoggingTabPage
                       Main.NegPeakRadioButton.Checked = True
                       Assert.Equal(NorteVan.Form1.CompressionMode.NegPeak, Main.DataCompression)
                       Main.AverageRadioButton.Checked = True
                       Assert.Equal(NorteVan.Form1.CompressionMode.Average, Main.DataCompression)
                       Main.PosPeakRadioButton.Checked = True
                       Assert.Equal(NorteVan.Form1.CompressionMode.PosPeak, Main.DataCompression)
                   End Sub)
        Finally
            App.Close()
        End Try
    End Sub

End Class
