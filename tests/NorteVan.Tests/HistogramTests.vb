Imports System.Drawing
Imports System.Reflection
Imports System.Threading.Tasks
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' Histogram windows and operation modes of a MeasurementChart that
''' Form1 opens from a raw fast-log file, and the Diagram window.
''' </summary>
Public Class HistogramTests
    ' Ten samples at 1 kSa/s. The chart (and so "Entire Waveform") holds all ten.
    Private Shared ReadOnly Current As Single() = {0, 0, 0.3004, 0.5004, 0.5004, 0.5004, 1, 1, 1, 1}

    ''' <summary>Writes a raw fast-log file (Single pairs U, I) with its .meta and returns its path.</summary>
    Private Shared Function WriteRaw(ByVal Name As String, ByVal U As Single(), ByVal I As Single()) As String
        Dim Folder = Path.Combine(App.AppData, "data")
        Directory.CreateDirectory(Folder)
        Dim FileName = Path.Combine(Folder, Name & ".raw")
        ' Each sample is written as two 4-byte Singles, voltage then current, so a sample takes 8
        ' bytes. The loop runs over I.Length, so U must be at least as long as I.
        Using W As New BinaryWriter(File.Create(FileName))
            For K = 0 To I.Length - 1
                W.Write(U(K))
                W.Write(I(K))
            Next
        End Using
        ' The .meta holds tab-separated key/value lines. A sample rate of 1000 makes each sample 1
        ' ms, which the time, charge and energy figures in these tests rely on.
        File.WriteAllText(Path.Combine(Folder, Name & ".meta"), "DeviceType" & vbTab & "TORNETRA202" & vbLf & "Samplerate" & vbTab & "1000" & vbLf)
        Return FileName
    End Function

    ''' <summary>
    ''' Starts Form1 and opens the file with Show Chart (fast mode, current and voltage, single
    ''' file). The path is given as Windows writes it: Form1 cuts its folder at the last "\".
    ''' </summary>
    Private Shared Function OpenChart(ByVal FileName As String) As NorteVan.MeasurementChart
        Dim Main = App.Start()
        ' The answer is queued before the click, so the file dialog opened by the diagram button
        ' finds it waiting.
        UI.FileAnswers.Enqueue(FileName.Replace("/", "\"))
        Return UI.Run(Function()
                          Main.TabControl1.SelectedTab = Main.LoggingTabPage
                          Main.FastSpeedRadioButton.Checked = True
                          Main.CurrentDataCheckBox.Checked = True
                          Main.VoltageDataCheckBox.Checked = True
                          Main.SingleFileRadioButton.Checked = True
                          Main.SampleRateComboBox.SelectedIndex = 0
                          Main.LoggingDiagramButton.PerformClick()
                          ' Single fails the test unless the click left exactly one
                          ' MeasurementChart open.
                          Return Forms(Of NorteVan.MeasurementChart).Single
                      End Function)
    End Function

    Private Shared Function Forms(Of T As Form)() As List(Of T)
        ' ToList takes a snapshot, so forms opened or closed later do not change the returned
        ' list.
        Return Application.OpenForms.OfType(Of T).ToList
    End Function

    ''' <summary>Clicks something that shows a modal dialog, answers the dialog and waits for the click to end.</summary>
    Private Shared Sub WithDialog(Of T As Form)(ByVal Click As Action, ByVal Answer As Action(Of T))
        ' The click runs from a pool task. While it is blocked in the modal dialog, this thread
        ' stays free to find and answer that dialog.
        Dim Pending = Task.Run(Sub() UI.Run(Click))
        ' WaitFor polls until the dialog is open and returns False if it never appears.
        Assert.True(UI.WaitFor(Function() Forms(Of T).Any))
        UI.Run(Sub() Answer(Forms(Of T).Single))
        ' If the click has not returned within 10 s, the dialog was not closed by the answer.
        Assert.True(Pending.Wait(10000))
    End Sub

    ''' <summary>Show Selected Histograms, Entire Waveform, with the given choices.</summary>
    Private Shared Sub ShowSelected(ByVal Chart As NorteVan.MeasurementChart, ByVal Choose As Action(Of NorteVan.SelectData))
        WithDialog(Of NorteVan.SelectData)(Sub() Chart.EntireWaveformToolStripMenuItem1.PerformClick(),
                                           Sub(S)
                                               ' Choose runs before OK, so it can read the dialog's
                                               ' starting state before changing it.
                                               Choose(S)
                                               S.OkButton.PerformClick()
                                           End Sub)
    End Sub

    ''' <summary>The plotted Y values of a histogram series (the Chart stand-in keeps them Friend).</summary>
    Friend Shared Function Ys(ByVal S As Series) As Double()
        ' DataPoint keeps the plotted value in a private instance field read here by reflection.
        ' If no such field exists, Field is Nothing and the next line throws.
        Dim Field = GetType(DataPoint).GetField("YValue", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return S.Points.Select(Function(P) CDbl(Field.GetValue(P))).ToArray
    End Function

    <Fact>
    Public Sub SelectedHistogramsShowPdfCdfAndCcdfOfTheData()
        App.NewAppData()
        Dim Chart = OpenChart(WriteRaw("hist", Enumerable.Repeat(5.0F, 10).ToArray, Current))
        Try
            ' Offered starts True, so the assertion below also fails if Choose never ran.
            Dim Offered As Boolean = True
            ShowSelected(Chart, Sub(S)
                                    ' This records whether the dialog opened with current or PDF
                                    ' already checked. The assertion needs both to be unchecked at
                                    ' first.
                                    Offered = S.CurrentChecked Or S.PDFChecked
                                    S.CurrentChecked = True : S.PDFChecked = True : S.CDFChecked = True : S.CCDFChecked = True
                                End Sub)
            Assert.False(Offered)
            UI.Run(Sub()
                       Dim Main = NorteVan.My.MyProject.Forms.Form1
                       ' The four choices made in the dialog end up as flags on Form1.
                       Assert.True(Main.ShowCurrentHistogram And Main.ShowPDF And Main.ShowCDF And Main.ShowCCDF)
                       Assert.False(Main.ShowVoltageHistogram Or Main.ShowPowerHistogram)
                       ' Of ten samples, two lie at the minimum 0 A and four at the maximum 1 A.
                       Dim Pdf = Ys(Forms(Of NorteVan.StatisticsChart).Single.Chart1.Series(0))
                       ' Samples run from 0 to 1 A in 1000 bins of 0.001 A. Values are percentages
                       ' of the ten samples: 2 zeros give 20 in the first bin, 4 ones give 40 in
                       ' the last bin, and all bins add up to 100.
                       Assert.Equal(1000, Pdf.Length)
                       Assert.Equal(20, Pdf(0), 6)
                       Assert.Equal(40, Pdf(999), 6)
                       Assert.Equal(100, Pdf.Sum, 6)
                       Dim Dists = Forms(Of NorteVan.DistributionChart)()
                       ' CDF and CCDF each get their own DistributionChart, told apart by
                       ' Complementary.
                       Assert.Equal(2, Dists.Count)
                       Dim Cdf = Ys(Dists.Single(Function(D) Not D.Complementary).Chart1.Series(0))
                       Dim Ccdf = Ys(Dists.Single(Function(D) D.Complementary).Chart1.Series(0))
                       ' Cumulative sums: bin 0 holds 20. By bin 998 the total has reached 60: 2
                       ' zeros, 0.3004 in bin 300 and three of 0.5004 in bin 500 make six samples.
                       ' The four ones in the last bin bring it to 100.
                       Assert.Equal(20, Cdf(0), 6)
                       Assert.Equal(60, Cdf(998), 6)
                       Assert.Equal(100, Cdf(999), 6)
                       ' The CCDF is 100 minus the CDF: 80 after the first bin and 0 after the
                       ' last.
                       Assert.Equal(80, Ccdf(0), 6)
                       Assert.Equal(0, Ccdf(999), 6)
                   End Sub)
        Finally
            ' Closing in Finally shuts the application even when an assertion fails.
            App.Close()
        End Try
    End Sub

    ''' <summary>Saves a histogram window's data through its own menu item and returns the lines.</summary>
    Friend Shared Function SaveData(ByVal Item As ToolStripItem, ByVal FileName As String) As String()
        ' The queued name answers the save dialog. The asserts show that its extension picks the
        ' separator, whatever its case: comma for .CSV, tab for .txt.
        UI.FileAnswers.Enqueue(FileName)
        UI.Run(Sub() Item.PerformClick())
        Return File.ReadAllLines(FileName)
    End Function

    <Fact>
    Public Sub SavedHistogramDataPutsTheEndValuesIntoTheEndBins()
        App.NewAppData()
        Dim Chart = OpenChart(WriteRaw("hist", Enumerable.Repeat(5.0F, 10).ToArray, Current))
        Try
            ' Show Histogram draws the PDF of each quantity the chart shows.
            UI.Run(Sub() Chart.EntireWaveformToolStripMenuItem.PerformClick())
            ' OpenChart checked current and voltage, so Show Histogram opens one PDF window for
            ' each.
            Dim Charts = UI.Run(Function() Forms(Of NorteVan.StatisticsChart)())
            Assert.Equal(2, Charts.Count)
            Dim Folder = Path.Combine(App.AppData, "data")
            Dim Amps = SaveData(Charts.Single(Function(C) C.XTitle.StartsWith("Current")).SaveHistogramDataAsToolStripMenuItem, Path.Combine(Folder, "I.CSV"))
            ' Three header lines come first, then one line per bin: its lower limit, upper limit
            ' and count.
            Assert.Equal({"1GP122 Histogram Data", "Current", "From,to,Occurence"}, Amps.Take(3))
            Dim Bins = Amps.Skip(3).Select(Function(L) L.Split(","c)).ToList
            Assert.Equal(1000, Bins.Count)
            ' The limits are the smallest and largest sample: 0 lands in the first bin, the
            ' maximum 1 in the last one; nothing is lost.
            Assert.Equal({"0", "0.001", "2"}, Bins(0))
            ' With bins 0.001 A wide, 0.3004 falls in bin 300 and the three 0.5004 samples in bin
            ' 500.
            Assert.Equal("1", Bins(300)(2))
            Assert.Equal("3", Bins(500)(2))
            ' The maximum 1 equals the upper limit, which would give index 1000. It is counted in
            ' the last bin.
            Assert.Equal({"0.999", "1", "4"}, Bins(999))
            Assert.Equal(10, Bins.Sum(Function(B) CInt(B(2))))
            ' A constant voltage gets a range of 1 % above it, all in the first bin; .txt is
            ' tab-separated.
            Dim Volts = SaveData(Charts.Single(Function(C) C.XTitle.StartsWith("Voltage")).SaveHistogramDataAsToolStripMenuItem, Path.Combine(Folder, "u.txt"))
            Assert.Equal("From" & vbTab & "to" & vbTab & "Occurence", Volts(2))
            Assert.Equal({"5", "5.00005", "10"}, Volts(3).Split(CChar(vbTab)))
            Assert.Equal("5.05", Volts(1002).Split(CChar(vbTab))(1))
        Finally
            App.Close()
        End Try
        ' Indexes outside the bins, as a value beyond the limits gives, count in the end bins.
        Dim H As New NorteVan.Histogram(0, 1, 10)
        H.Increment(-3)
        H.Increment(12)
        Assert.Equal({1L, 1L}, {H(0), H(9)})
    End Sub

    <Fact>
    Public Sub HistogramWindowsSaveImagesAndDataThroughTheirMenus()
        App.NewAppData()
        Dim Chart = OpenChart(WriteRaw("hist", Enumerable.Repeat(5.0F, 10).ToArray, Current))
        Dim Folder = Path.Combine(App.AppData, "data")
        Try
            ShowSelected(Chart, Sub(S)
                                    S.CurrentChecked = True : S.PDFChecked = True : S.CDFChecked = True
                                End Sub)
            ' Only current was chosen, so exactly one PDF window and one CDF window exist.
            Dim Pdf = UI.Run(Function() Forms(Of NorteVan.StatisticsChart).Single)
            Dim Cdf = UI.Run(Function() Forms(Of NorteVan.DistributionChart).Single)
            ' The PDF window copies itself from the screen in paper colours (white plot area)
            ' and returns to its screen colours afterwards.
            Dim Image = Path.Combine(Folder, "pdf.png")
            ' The window is raised and given time to paint before its screen area is copied.
            UI.Run(Sub() Pdf.BringToFront())
            UI.Wait(200)
            UI.FileAnswers.Enqueue(Image)
            UI.Run(Sub() Pdf.SaveScreenshotAsToolStripMenuItem.PerformClick())
            Using Saved As New Bitmap(Image)
                ' The saved image is the size of the whole window.
                Assert.Equal(UI.Run(Function() Pdf.Size), Saved.Size)
                Assert.Equal(Color.White.ToArgb, Saved.GetPixel(Saved.Width \ 2, Saved.Height \ 2).ToArgb)
            End Using
            Assert.Equal(Color.Black, UI.Run(Function() Pdf.Chart1.ChartAreas(0).BackColor))
            ' The CDF window's items are reached through the menu of its chart.
            Dim Menu = UI.Run(Function() Cdf.Chart1.ContextMenuStrip.Items.Cast(Of ToolStripItem).ToList)
            UI.Run(Sub() Cdf.BringToFront())
            UI.Wait(200)
            UI.FileAnswers.Enqueue(Path.Combine(Folder, "cdf.png"))
            UI.Run(Sub() Menu.Single(Function(M) M.Text.StartsWith("Save Screenshot")).PerformClick())
            Assert.True(File.Exists(Path.Combine(Folder, "cdf.png")))
            ' The CDF window saves per-bin counts, not cumulative percentages. 1003 lines are 3
            ' headers plus 1000 bins, and the last bin holds the 4 samples at 1 A.
            Dim Data = SaveData(Menu.Single(Function(M) M.Text.StartsWith("Save Histogram Data")), Path.Combine(Folder, "cdf.txt"))
            Assert.Equal({"1GP122 Histogram Data", "Current", "From" & vbTab & "to" & vbTab & "Occurence"}, Data.Take(3))
            Assert.Equal(1003, Data.Length)
            Assert.Equal("4", Data(1002).Split(CChar(vbTab))(2))
            ' The same menu item with a .CSV name writes the comma header.
            Assert.Equal("From,to,Occurence", SaveData(Menu.Single(Function(M) M.Text.StartsWith("Save Histogram Data")), Path.Combine(Folder, "CDF.CSV"))(2))
        Finally
            App.Close()
        End Try
    End Sub

    <Fact>
    Public Sub HistogramDisplayOptionsChangeTheWindow()
        App.NewAppData()
        Dim Chart = OpenChart(WriteRaw("hist", Enumerable.Repeat(5.0F, 10).ToArray, Current))
        Try
            UI.Run(Sub() Chart.EntireWaveformToolStripMenuItem.PerformClick())
            Dim Pdf = UI.Run(Function() Forms(Of NorteVan.StatisticsChart).Single(Function(C) C.XTitle.StartsWith("Current")))
            UI.Run(Sub()
                       Dim Axis = Pdf.Chart1.ChartAreas(0).AxisY
                       ' The same item switches the logarithmic axis on and, when clicked again,
                       ' off.
                       Pdf.LogarithmicVerticalAxisToolStripMenuItem.PerformClick()
                       Assert.True(Axis.IsLogarithmic And Pdf.LogarithmicVerticalAxisToolStripMenuItem.Checked)
                       ' 40 % at most: the axis ends at the next decade, 100 %.
                       Assert.Equal(100, Axis.Maximum)
                       Pdf.LogarithmicVerticalAxisToolStripMenuItem.PerformClick()
                       Assert.False(Axis.IsLogarithmic Or Pdf.LogarithmicVerticalAxisToolStripMenuItem.Checked)
                       ' The cursor goes to the middle of 0 ... 1 A, shown in mA.
                       Pdf.ShowCursorToolStripMenuItem.PerformClick()
                       Assert.Equal(500, Pdf.Chart1.ChartAreas(0).CursorX.Position, 6)
                   End Sub)
            WithDialog(Of NorteVan.SelectVisibleSeries)(Sub() Pdf.SelectVisibleSeriesToolStripMenuItem.PerformClick(),
                                                        Sub(D)
                                                            ' The chart holds only the current series, so
                                                            ' unchecking item 0 must disable series 0.
                                                            Assert.Equal({"Current"}, D.SeriesCheckedListBox.Items.Cast(Of String))
                                                            D.SeriesCheckedListBox.SetItemChecked(0, False)
                                                            D.OkButton.PerformClick()
                                                        End Sub)
            Assert.False(UI.Run(Function() Pdf.Chart1.Series(0).Enabled))
        Finally
            App.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DefinedOperationModesAreKeptInModesXml()
        App.NewAppData()
        Dim Chart = OpenChart(WriteRaw("hist", Enumerable.Repeat(5.0F, 10).ToArray, Current))
        Try
            ' The editor must be modeless, because the next UI.Run only runs after this click has
            ' returned and then finds the editor open.
            UI.Run(Sub() Chart.DefineOperationModesToolStripMenuItem.PerformClick())
            UI.Run(Sub()
                       Dim Editor = Forms(Of NorteVan.OperationModeEditor).Single
                       Dim Grid = Editor.ModesDataGridView
                       ' Mono's grid adds an empty row to its table whenever a cell is entered while
                       ' the new row is shown, so the rows come through the grid's data source (the
                       ' table Form1 keeps) and the limits are typed into their cells.
                       Grid.AllowUserToAddRows = False
                       Dim Table = CType(Grid.DataSource, DataTable)
                       ' The grid is bound to Form1's own ModesTable, so rows added to the table
                       ' are the rows the editor shows and saves.
                       Assert.Same(NorteVan.My.MyProject.Forms.Form1.ModesTable, Table)
                       Table.Rows.Add("Sleep")
                       Table.Rows.Add("Active")
                       ' Each triple is row, column and text. Column 1 is the lower limit and
                       ' column 2 the upper. The lower limit of Sleep is never typed, yet it is
                       ' saved as 0.
                       For Each Cell In {({0, 2, "0.2"}), ({1, 1, "0.2"}), ({1, 2, "1"})}
                           Grid.CurrentCell = Grid.Rows(CInt(Cell(0))).Cells(CInt(Cell(1)))
                           Grid.BeginEdit(True)
                           Grid.EditingControl.Text = CStr(Cell(2))
                       Next
                       ' Closing the editor writes modes.xml into App.WorkingFolder. It is read
                       ' only after the application has closed.
                       Editor.CloseButton.PerformClick()
                   End Sub)
        Finally
            App.Close()
        End Try
        Dim Saved As New DataSet
        Saved.ReadXml(Path.Combine(App.WorkingFolder, "modes.xml"))
        ' Each row becomes its items joined with spaces: name, lower limit, upper limit.
        Dim Rows = Saved.Tables("OperationModes").Rows.Cast(Of DataRow).Select(Function(R) String.Join(" ", R.ItemArray)).ToList
        Assert.Equal({"Sleep 0 0.2", "Active 0.2 1"}, Rows)
    End Sub

    <Fact>
    Public Sub ModeAnalysisSplitsTimeChargeAndEnergyByMode()
        App.NewAppData()
        Dim Amps As Single() = {0.1, 0.1, 0.1, 0.1, 0.5, 0.5, 0.5, 2, 2, 2}
        Dim Chart = OpenChart(WriteRaw("modes", Enumerable.Repeat(4.0F, 10).ToArray, Amps))
        Try
            UI.Run(Sub()
                       Dim Modes = NorteVan.My.MyProject.Forms.Form1.ModesTable
                       ' The limits select modes by current: 0.1 A falls in Sleep, 0.5 A in Active
                       ' and 2 A in Peak. No sample reaches Off.
                       Modes.Rows.Add("Sleep", "0", "0.2")
                       Modes.Rows.Add("Active", "0.2", "1")
                       Modes.Rows.Add("Peak", "1", "5")
                       Modes.Rows.Add("Off", "5", "10")
                       ' The third Entire Waveform item starts the mode analysis.
                       Chart.EntireWaveformToolStripMenuItem3.PerformClick()
                   End Sub)
            UI.Run(Sub()
                       Dim Box = Forms(Of NorteVan.ModeBox).Single
                       Dim Results = Box.ModeResults.Rows
                       ' There is one result row for each defined mode, including the empty Off.
                       Assert.Equal(4, Results.Count)
                       ' Ten samples of 1 ms at 4 V: 4 of 0.1 A, 3 of 0.5 A, 3 of 2 A.
                       Dim Expected = {({0.004, 0.0004, 0.0016}), ({0.003, 0.0015, 0.006}), ({0.003, 0.006, 0.024})}
                       For M = 0 To 2
                           Assert.Equal(Expected(M)(0), CDbl(Results(M)("Time")), 9)
                           Assert.Equal(Expected(M)(1), CDbl(Results(M)("UsedCapacity")), 9)
                           Assert.Equal(Expected(M)(2), CDbl(Results(M)("UsedEnergy")), 9)
                           Assert.Equal(Expected(M)(0) / 0.01, CDbl(Results(M)("TimeShare")), 6)
                           Assert.Equal(Expected(M)(1) / 0.0079, CDbl(Results(M)("CapacityShare")), 6)
                           Assert.Equal(Expected(M)(2) / 0.0316, CDbl(Results(M)("EnergyShare")), 6)
                       Next
                       ' The average current of Active is 0.0015 / 0.003 = 0.5 A.
                       Assert.Equal(0.5, CDbl(Results(1)("AverageCurrent")), 6)
                       Assert.Equal(0, CDbl(Results(3)("Time")))
                       ' A mode with zero time shows "---" as its average rather than dividing by
                       ' zero.
                       Assert.Equal("---", Box.ModeDataGridView.Rows(3).Cells("AverageCurrent").FormattedValue)
                   End Sub)
        Finally
            App.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DiagramShowsTracesRescansZoomsAndSavesScreenshots()
        App.NewAppData()
        Dim Main = App.Start()
        ' Twenty samples at 1 kSa/s, current k/100 A; Diagram reads numbered parts <core>1.raw.
        Dim Amps = Enumerable.Range(0, 20).Select(Function(K) K / 100.0F).ToArray
        Dim Core = WriteRaw("diag1", Enumerable.Repeat(5.0F, 20).ToArray, Amps)
        ' The last five characters, "1.raw", are cut off, leaving the core name to which the part
        ' number and .raw are added.
        Core = Core.Remove(Core.Length - 5)
        Dim Folder = Path.GetDirectoryName(Core)
        Dim D As NorteVan.Diagram = Nothing
        Try
            D = UI.Run(Function()
                           ' ValueCount and Period match the 20 samples at 1 ms written above.
                           Dim Diagram As New NorteVan.Diagram With {.CoreFileName = Core, .FileCount = 1, .ValueCount = 20, .Period = 0.001}
                           Diagram.ClearTraces()
                           Diagram.XAxisMin = 0
                           Diagram.XAxisMax = 0.019
                           ' The caller plots every second sample.
                           Dim X = Enumerable.Range(0, 10).Select(Function(K) K * 0.002).ToArray
                           Diagram.AddTrace(New NorteVan.Diagram.Curve With {.XArray = X, .YArray = X.Select(Function(T) T * 10).ToArray}, "Current", NorteVan.Diagram.TraceType.Current)
                           Diagram.AddTrace(New NorteVan.Diagram.Curve With {.XArray = X, .YArray = X.Select(Function(T) 5.0).ToArray}, "Voltage", NorteVan.Diagram.TraceType.Voltage)
                           Diagram.CompressionFactor = 2
                           Diagram.Show()
                           Return Diagram
                       End Function)
            UI.Run(Sub()
                       ' Both traces start with the ten compressed points.
                       Assert.Equal({10, 10}, D.Chart1.Series.Select(Function(S) S.Points.Count))
                       ' UpdateTrace replaces the points of the trace with the given name.
                       D.UpdateTrace(New NorteVan.Diagram.Curve With {.XArray = {0, 0.01}, .YArray = {0, 0.1}}, "Current")
                       Assert.Equal({0, 0.1}, Ys(D.Chart1.Series(0)))
                       D.SaveScreenshot(Path.Combine(Folder, "api.png"), Imaging.ImageFormat.Png)
                       D.Logo = "logo.png"
                       Assert.Equal("logo.png", D.Logo)
                       ' A zoom offers Rescan, which reads the shown 4 ... 12 ms from the file.
                       D.Chart1.ZoomToSelection(0.004, 0.012)
                       Assert.True(D.ZoomOutToolStripMenuItem.Enabled And D.UnzoomToolStripMenuItem.Enabled And D.RescanToolStripMenuItem.Enabled)
                       D.RescanToolStripMenuItem.PerformClick()
                       Assert.Equal(Enumerable.Range(4, 9).Select(Function(K) CDbl(Amps(K))), Ys(D.Chart1.Series(0)))
                       ' After reading, Rescan is disabled until the next zoom.
                       Assert.False(D.RescanToolStripMenuItem.Enabled)
                       ' Zoom Out returns to the full range and reads it again, the zoomed level
                       ' having been rescanned; Unzoom undoes a new zoom without reading.
                       D.ZoomOutToolStripMenuItem.PerformClick()
                       Assert.Equal(0, D.Chart1.ChartAreas(0).AxisX.ScaleView.ViewMinimum)
                       ' Zoom Out shows all 20 samples, not the 10 plotted first, because the full
                       ' range is read again.
                       Assert.Equal(Amps.Select(Function(A) CDbl(A)), Ys(D.Chart1.Series(0)))
                       Assert.False(D.ZoomOutToolStripMenuItem.Enabled Or D.UnzoomToolStripMenuItem.Enabled)
                       D.Chart1.ZoomToSelection(0.002, 0.006)
                       D.UnzoomToolStripMenuItem.PerformClick()
                       Assert.Equal(0.019, D.Chart1.ChartAreas(0).AxisX.ScaleView.ViewMaximum, 9)
                       ' Unzoom keeps the 20 points already plotted and reads nothing.
                       Assert.Equal(20, D.Chart1.Series(0).Points.Count)
                   End Sub)
            UI.FileAnswers.Enqueue(Path.Combine(Folder, "menu.bmp"))
            UI.Run(Sub() D.SaveScreenshotToolStripMenuItem.PerformClick())
            ' A BMP file starts with "BM". The first byte of a PNG file is 0x89.
            Assert.Equal("BM", System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(Path.Combine(Folder, "menu.bmp")), 0, 2))
            Assert.Equal(&H89, File.ReadAllBytes(Path.Combine(Folder, "api.png"))(0))
        Finally
            ' D is still Nothing if creating the diagram failed, so the null-conditional call
            ' skips Close.
            UI.Run(Sub() D?.Close())
            App.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DiagramZoomOutRereadsEveryRowOfACsvLog()
        App.NewAppData()
        App.Start()
        ' 400 rows 0.1 s apart, Ch1 current N A.
        Dim Log = Path.Combine(App.AppData, "diag.csv")
        ' Each row holds a time with one decimal, 5 V, current N and power 5N.
        File.WriteAllLines(Log, {"Timestamp,U1[V],I1[A],P1[W]"}.Concat(Enumerable.Range(0, 400).Select(Function(N) New Date(2024, 1, 1, 10, 0, 0).AddSeconds(N * 0.1).ToString("HH:mm:ss.f") & ",5," & N & "," & 5 * N)))
        Dim D As NorteVan.Diagram = Nothing
        Try
            D = UI.Run(Function()
                           ' For a CSV log the core name is the file itself, and Period matches
                           ' the 0.1 s row spacing.
                           Dim Diagram As New NorteVan.Diagram With {.CoreFileName = Log, .Period = 0.1, .CompressionFactor = 2}
                           Diagram.ClearTraces()
                           Diagram.XAxisMin = 0
                           Diagram.XAxisMax = 39.9
                           ' The trace starts with only its two end points.
                           Diagram.AddTrace(New NorteVan.Diagram.Curve With {.XArray = {0, 39.9}, .YArray = {0, 399}}, "Current", NorteVan.Diagram.TraceType.Current)
                           Diagram.Show()
                           Return Diagram
                       End Function)
            UI.Run(Sub()
                       D.Chart1.ZoomToSelection(10, 20)
                       D.RescanToolStripMenuItem.PerformClick()
                       D.ZoomOutToolStripMenuItem.PerformClick()
                       ' After a rescan of 10 to 20 s, Zoom Out rereads all 400 rows, so the
                       ' values run 0 through 399.
                       Assert.Equal(Enumerable.Range(0, 400).Select(Function(N) CDbl(N)), Ys(D.Chart1.Series(0)))
                   End Sub)
        Finally
            UI.Run(Sub() D?.Close())
            App.Close()
        End Try
    End Sub
End Class
