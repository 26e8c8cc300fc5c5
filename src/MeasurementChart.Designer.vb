Partial Class MeasurementChart
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MeasurementChart))
        Me.WaveformGraph1 = New NationalInstruments.UI.WindowsForms.WaveformGraph()
        Me.WaveformPlot1 = New NationalInstruments.UI.WaveformPlot()
        Me.XAxis1 = New NationalInstruments.UI.XAxis()
        Me.YAxis1 = New NationalInstruments.UI.YAxis()
        Me.YAxis2 = New NationalInstruments.UI.YAxis()
        Me.Legend1 = New NationalInstruments.UI.WindowsForms.Legend()
        Me.LegendItem1 = New NationalInstruments.UI.LegendItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RescanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitAxesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.XCursorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CenterOfChartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetToValueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OCursorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CenterOfChartToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetToValueToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeScaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnzoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.XOToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalculateValuesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowHistogramToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EntireWaveformToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BetweenCursorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EntireWaveformToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BetweenCursorsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PulseMeasurementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EntireWaveformToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BetweenCursorsToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DefineOperationModesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnalyzeOperationModesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EntireWaveformToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BetweenCursorsToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveScreenshotToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowHorizontalCursorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SectionPanel = New System.Windows.Forms.Panel()
        Me.RightTextBox = New System.Windows.Forms.TextBox()
        Me.LeftTextBox = New System.Windows.Forms.TextBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.RescanButton = New System.Windows.Forms.Button()
        Me.CalcButton = New System.Windows.Forms.Button()
        Me.ShowLabelsButton = New System.Windows.Forms.Button()
        Me.OToRightButton = New System.Windows.Forms.Button()
        Me.SetOButton = New System.Windows.Forms.Button()
        Me.CenterOButton = New System.Windows.Forms.Button()
        Me.ShowOButton = New System.Windows.Forms.Button()
        Me.SetXButton = New System.Windows.Forms.Button()
        Me.XToLeftButton = New System.Windows.Forms.Button()
        Me.CenterXButton = New System.Windows.Forms.Button()
        Me.ShowXButton = New System.Windows.Forms.Button()
        Me.BetweenCursorsButton = New System.Windows.Forms.Button()
        Me.ChangeScaleButton = New System.Windows.Forms.Button()
        Me.RestoreIntervalButton = New System.Windows.Forms.Button()
        Me.ShowAllButton = New System.Windows.Forms.Button()
        Me.EnlargeButton = New System.Windows.Forms.Button()
        Me.ShrinkButton = New System.Windows.Forms.Button()
        Me.RightEndButton = New System.Windows.Forms.Button()
        Me.LeftEndButton = New System.Windows.Forms.Button()
        Me.FastRightButton = New System.Windows.Forms.Button()
        Me.FastLeftButton = New System.Windows.Forms.Button()
        Me.RightButton = New System.Windows.Forms.Button()
        Me.LeftButton = New System.Windows.Forms.Button()
        Me.XTimeLabel = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.LogoLabel = New System.Windows.Forms.Label()
        CType(Me.WaveformGraph1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Legend1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SectionPanel.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'WaveformGraph1
        '
        Me.WaveformGraph1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WaveformGraph1.Location = New System.Drawing.Point(0, 10)
        Me.WaveformGraph1.Name = "WaveformGraph1"
        Me.WaveformGraph1.PlotAreaColor = System.Drawing.Color.White
        Me.WaveformGraph1.PlotAreaImageAlignment = NationalInstruments.UI.ImageAlignment.None
        Me.WaveformGraph1.Plots.AddRange(New NationalInstruments.UI.WaveformPlot() {Me.WaveformPlot1})
        Me.WaveformGraph1.SelectionColor = System.Drawing.SystemColors.GrayText
        Me.WaveformGraph1.Size = New System.Drawing.Size(525, 341)
        Me.WaveformGraph1.TabIndex = 0
        Me.WaveformGraph1.UseColorGenerator = True
        Me.WaveformGraph1.XAxes.AddRange(New NationalInstruments.UI.XAxis() {Me.XAxis1})
        Me.WaveformGraph1.YAxes.AddRange(New NationalInstruments.UI.YAxis() {Me.YAxis1, Me.YAxis2})
        Me.WaveformGraph1.ZoomAnimation = False
        '
        'WaveformPlot1
        '
        Me.WaveformPlot1.AntiAliased = True
        Me.WaveformPlot1.CanScaleXAxis = False
        Me.WaveformPlot1.CanScaleYAxis = False
        Me.WaveformPlot1.LineColor = System.Drawing.Color.Red
        Me.WaveformPlot1.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.WaveformPlot1.SmoothUpdates = True
        Me.WaveformPlot1.XAxis = Me.XAxis1
        Me.WaveformPlot1.YAxis = Me.YAxis1
        '
        'XAxis1
        '
        Me.XAxis1.AutoMinorDivisionFrequency = 5
        Me.XAxis1.AutoSpacing = False
        Me.XAxis1.MajorDivisions.GridColor = System.Drawing.Color.LightGray
        Me.XAxis1.MajorDivisions.GridVisible = True
        Me.XAxis1.MajorDivisions.Interval = 1.0R
        Me.XAxis1.MajorDivisions.LabelFormat = New NationalInstruments.UI.FormatString(NationalInstruments.UI.FormatStringMode.Numeric, "F1")
        Me.XAxis1.MinorDivisions.GridColor = System.Drawing.Color.LightGray
        Me.XAxis1.MinorDivisions.GridLineStyle = NationalInstruments.UI.LineStyle.Dot
        Me.XAxis1.MinorDivisions.GridVisible = True
        Me.XAxis1.MinorDivisions.Interval = 0.2R
        '
        'YAxis1
        '
        Me.YAxis1.AutoSpacing = False
        Me.YAxis1.Caption = "Current / A"
        Me.YAxis1.CaptionForeColor = System.Drawing.Color.Red
        Me.YAxis1.EndLabelsAlwaysVisible = False
        Me.YAxis1.MajorDivisions.GridColor = System.Drawing.Color.LightGray
        Me.YAxis1.MajorDivisions.GridVisible = True
        Me.YAxis1.MajorDivisions.Interval = 0.1R
        Me.YAxis1.MajorDivisions.LabelFormat = New NationalInstruments.UI.FormatString(NationalInstruments.UI.FormatStringMode.Engineering, "ee0")
        Me.YAxis1.MinorDivisions.GridColor = System.Drawing.Color.LightGray
        Me.YAxis1.MinorDivisions.GridLineStyle = NationalInstruments.UI.LineStyle.Dot
        Me.YAxis1.MinorDivisions.GridVisible = True
        Me.YAxis1.MinorDivisions.Interval = 0.02R
        Me.YAxis1.Range = New NationalInstruments.UI.Range(0.0R, 1.0R)
        Me.YAxis1.Visible = False
        '
        'YAxis2
        '
        Me.YAxis2.Caption = "Voltage / V"
        Me.YAxis2.CaptionForeColor = System.Drawing.Color.DarkGreen
        Me.YAxis2.CaptionPosition = NationalInstruments.UI.YAxisPosition.Right
        Me.YAxis2.MajorDivisions.LabelFormat = New NationalInstruments.UI.FormatString(NationalInstruments.UI.FormatStringMode.Engineering, "ee0")
        Me.YAxis2.Position = NationalInstruments.UI.YAxisPosition.Right
        Me.YAxis2.Visible = False
        '
        'Legend1
        '
        Me.Legend1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Legend1.Items.AddRange(New NationalInstruments.UI.LegendItem() {Me.LegendItem1})
        Me.Legend1.ItemSize = New System.Drawing.Size(24, 16)
        Me.Legend1.Location = New System.Drawing.Point(0, 0)
        Me.Legend1.Name = "Legend1"
        Me.Legend1.Size = New System.Drawing.Size(78, 44)
        Me.Legend1.TabIndex = 1
        '
        'LegendItem1
        '
        Me.LegendItem1.Text = "Item 0"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RescanToolStripMenuItem, Me.SplitAxesToolStripMenuItem, Me.XCursorToolStripMenuItem, Me.OCursorToolStripMenuItem, Me.ChangeScaleToolStripMenuItem, Me.ZoomOutToolStripMenuItem, Me.UnzoomToolStripMenuItem, Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6, Me.ToolStripMenuItem7, Me.ToolStripMenuItem8, Me.ToolStripMenuItem9, Me.ToolStripMenuItem10, Me.ToolStripMenuItem11, Me.XOToolStripMenuItem, Me.CalculateValuesToolStripMenuItem, Me.ShowHistogramToolStripMenuItem, Me.ShowSelectedToolStripMenuItem, Me.PulseMeasurementToolStripMenuItem, Me.DefineOperationModesToolStripMenuItem, Me.AnalyzeOperationModesToolStripMenuItem, Me.SaveScreenshotToolStripMenuItem, Me.ShowHorizontalCursorsToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(215, 576)
        '
        'RescanToolStripMenuItem
        '
        Me.RescanToolStripMenuItem.Name = "RescanToolStripMenuItem"
        Me.RescanToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.RescanToolStripMenuItem.Text = "Rescan"
        Me.RescanToolStripMenuItem.Visible = False
        '
        'SplitAxesToolStripMenuItem
        '
        Me.SplitAxesToolStripMenuItem.Name = "SplitAxesToolStripMenuItem"
        Me.SplitAxesToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.SplitAxesToolStripMenuItem.Text = "Split Axes"
        Me.SplitAxesToolStripMenuItem.Visible = False
        '
        'XCursorToolStripMenuItem
        '
        Me.XCursorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowToolStripMenuItem, Me.CenterOfChartToolStripMenuItem, Me.SetToValueToolStripMenuItem})
        Me.XCursorToolStripMenuItem.Name = "XCursorToolStripMenuItem"
        Me.XCursorToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.XCursorToolStripMenuItem.Text = "X-Cursor"
        '
        'ShowToolStripMenuItem
        '
        Me.ShowToolStripMenuItem.Name = "ShowToolStripMenuItem"
        Me.ShowToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.ShowToolStripMenuItem.Text = "Show"
        '
        'CenterOfChartToolStripMenuItem
        '
        Me.CenterOfChartToolStripMenuItem.Enabled = False
        Me.CenterOfChartToolStripMenuItem.Name = "CenterOfChartToolStripMenuItem"
        Me.CenterOfChartToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.CenterOfChartToolStripMenuItem.Text = "Center of Chart"
        '
        'SetToValueToolStripMenuItem
        '
        Me.SetToValueToolStripMenuItem.Enabled = False
        Me.SetToValueToolStripMenuItem.Name = "SetToValueToolStripMenuItem"
        Me.SetToValueToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.SetToValueToolStripMenuItem.Text = "Set to Value"
        '
        'OCursorToolStripMenuItem
        '
        Me.OCursorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowToolStripMenuItem1, Me.CenterOfChartToolStripMenuItem1, Me.SetToValueToolStripMenuItem1})
        Me.OCursorToolStripMenuItem.Name = "OCursorToolStripMenuItem"
        Me.OCursorToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.OCursorToolStripMenuItem.Text = "O-Cursor"
        '
        'ShowToolStripMenuItem1
        '
        Me.ShowToolStripMenuItem1.Name = "ShowToolStripMenuItem1"
        Me.ShowToolStripMenuItem1.Size = New System.Drawing.Size(155, 22)
        Me.ShowToolStripMenuItem1.Text = "Show"
        '
        'CenterOfChartToolStripMenuItem1
        '
        Me.CenterOfChartToolStripMenuItem1.Enabled = False
        Me.CenterOfChartToolStripMenuItem1.Name = "CenterOfChartToolStripMenuItem1"
        Me.CenterOfChartToolStripMenuItem1.Size = New System.Drawing.Size(155, 22)
        Me.CenterOfChartToolStripMenuItem1.Text = "Center of Chart"
        '
        'SetToValueToolStripMenuItem1
        '
        Me.SetToValueToolStripMenuItem1.Enabled = False
        Me.SetToValueToolStripMenuItem1.Name = "SetToValueToolStripMenuItem1"
        Me.SetToValueToolStripMenuItem1.Size = New System.Drawing.Size(155, 22)
        Me.SetToValueToolStripMenuItem1.Text = "Set to Value"
        '
        'ChangeScaleToolStripMenuItem
        '
        Me.ChangeScaleToolStripMenuItem.Name = "ChangeScaleToolStripMenuItem"
        Me.ChangeScaleToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.ChangeScaleToolStripMenuItem.Text = "Change Scale"
        '
        'ZoomOutToolStripMenuItem
        '
        Me.ZoomOutToolStripMenuItem.Enabled = False
        Me.ZoomOutToolStripMenuItem.Name = "ZoomOutToolStripMenuItem"
        Me.ZoomOutToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.ZoomOutToolStripMenuItem.Text = "Zoom Out"
        Me.ZoomOutToolStripMenuItem.Visible = False
        '
        'UnzoomToolStripMenuItem
        '
        Me.UnzoomToolStripMenuItem.Enabled = False
        Me.UnzoomToolStripMenuItem.Name = "UnzoomToolStripMenuItem"
        Me.UnzoomToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.UnzoomToolStripMenuItem.Text = "Unzoom"
        Me.UnzoomToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(214, 22)
        Me.ToolStripMenuItem2.Text = "<"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(214, 22)
        Me.ToolStripMenuItem3.Text = ">"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(214, 22)
        Me.ToolStripMenuItem4.Text = "<<"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(214, 22)
        Me.ToolStripMenuItem5.Text = ">>"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(214, 22)
        Me.ToolStripMenuItem6.Text = "|<<"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(214, 22)
        Me.ToolStripMenuItem7.Text = ">>|"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(214, 22)
        Me.ToolStripMenuItem8.Text = "< | + | >"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(214, 22)
        Me.ToolStripMenuItem9.Text = "> | - | <"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(214, 22)
        Me.ToolStripMenuItem10.Text = "| <---> |"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(214, 22)
        Me.ToolStripMenuItem11.Text = "-> |  | <-"
        Me.ToolStripMenuItem11.Visible = False
        '
        'XOToolStripMenuItem
        '
        Me.XOToolStripMenuItem.Name = "XOToolStripMenuItem"
        Me.XOToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.XOToolStripMenuItem.Text = "X <---> O"
        Me.XOToolStripMenuItem.Visible = False
        '
        'CalculateValuesToolStripMenuItem
        '
        Me.CalculateValuesToolStripMenuItem.Name = "CalculateValuesToolStripMenuItem"
        Me.CalculateValuesToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.CalculateValuesToolStripMenuItem.Text = "Calculate Values"
        Me.CalculateValuesToolStripMenuItem.Visible = False
        '
        'ShowHistogramToolStripMenuItem
        '
        Me.ShowHistogramToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EntireWaveformToolStripMenuItem, Me.BetweenCursorsToolStripMenuItem})
        Me.ShowHistogramToolStripMenuItem.Name = "ShowHistogramToolStripMenuItem"
        Me.ShowHistogramToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.ShowHistogramToolStripMenuItem.Text = "Show Histogram"
        '
        'EntireWaveformToolStripMenuItem
        '
        Me.EntireWaveformToolStripMenuItem.Name = "EntireWaveformToolStripMenuItem"
        Me.EntireWaveformToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.EntireWaveformToolStripMenuItem.Text = "Entire Waveform"
        '
        'BetweenCursorsToolStripMenuItem
        '
        Me.BetweenCursorsToolStripMenuItem.Name = "BetweenCursorsToolStripMenuItem"
        Me.BetweenCursorsToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.BetweenCursorsToolStripMenuItem.Text = "Between Cursors"
        Me.BetweenCursorsToolStripMenuItem.Visible = False
        '
        'ShowSelectedToolStripMenuItem
        '
        Me.ShowSelectedToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EntireWaveformToolStripMenuItem1, Me.BetweenCursorsToolStripMenuItem1})
        Me.ShowSelectedToolStripMenuItem.Name = "ShowSelectedToolStripMenuItem"
        Me.ShowSelectedToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.ShowSelectedToolStripMenuItem.Text = "Show Selected Histograms"
        '
        'EntireWaveformToolStripMenuItem1
        '
        Me.EntireWaveformToolStripMenuItem1.Name = "EntireWaveformToolStripMenuItem1"
        Me.EntireWaveformToolStripMenuItem1.Size = New System.Drawing.Size(162, 22)
        Me.EntireWaveformToolStripMenuItem1.Text = "Entire Waveform"
        '
        'BetweenCursorsToolStripMenuItem1
        '
        Me.BetweenCursorsToolStripMenuItem1.Name = "BetweenCursorsToolStripMenuItem1"
        Me.BetweenCursorsToolStripMenuItem1.Size = New System.Drawing.Size(162, 22)
        Me.BetweenCursorsToolStripMenuItem1.Text = "Between Cursors"
        Me.BetweenCursorsToolStripMenuItem1.Visible = False
        '
        'PulseMeasurementToolStripMenuItem
        '
        Me.PulseMeasurementToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EntireWaveformToolStripMenuItem2, Me.BetweenCursorsToolStripMenuItem2})
        Me.PulseMeasurementToolStripMenuItem.Name = "PulseMeasurementToolStripMenuItem"
        Me.PulseMeasurementToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.PulseMeasurementToolStripMenuItem.Text = "Pulse Measurement"
        '
        'EntireWaveformToolStripMenuItem2
        '
        Me.EntireWaveformToolStripMenuItem2.Name = "EntireWaveformToolStripMenuItem2"
        Me.EntireWaveformToolStripMenuItem2.Size = New System.Drawing.Size(162, 22)
        Me.EntireWaveformToolStripMenuItem2.Text = "Entire Waveform"
        '
        'BetweenCursorsToolStripMenuItem2
        '
        Me.BetweenCursorsToolStripMenuItem2.Name = "BetweenCursorsToolStripMenuItem2"
        Me.BetweenCursorsToolStripMenuItem2.Size = New System.Drawing.Size(162, 22)
        Me.BetweenCursorsToolStripMenuItem2.Text = "Between Cursors"
        Me.BetweenCursorsToolStripMenuItem2.Visible = False
        '
        'DefineOperationModesToolStripMenuItem
        '
        Me.DefineOperationModesToolStripMenuItem.Name = "DefineOperationModesToolStripMenuItem"
        Me.DefineOperationModesToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.DefineOperationModesToolStripMenuItem.Text = "Define Operation Modes"
        '
        'AnalyzeOperationModesToolStripMenuItem
        '
        Me.AnalyzeOperationModesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EntireWaveformToolStripMenuItem3, Me.BetweenCursorsToolStripMenuItem3})
        Me.AnalyzeOperationModesToolStripMenuItem.Name = "AnalyzeOperationModesToolStripMenuItem"
        Me.AnalyzeOperationModesToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.AnalyzeOperationModesToolStripMenuItem.Text = "Analyze Operation Modes"
        '
        'EntireWaveformToolStripMenuItem3
        '
        Me.EntireWaveformToolStripMenuItem3.Name = "EntireWaveformToolStripMenuItem3"
        Me.EntireWaveformToolStripMenuItem3.Size = New System.Drawing.Size(162, 22)
        Me.EntireWaveformToolStripMenuItem3.Text = "Entire Waveform"
        '
        'BetweenCursorsToolStripMenuItem3
        '
        Me.BetweenCursorsToolStripMenuItem3.Name = "BetweenCursorsToolStripMenuItem3"
        Me.BetweenCursorsToolStripMenuItem3.Size = New System.Drawing.Size(162, 22)
        Me.BetweenCursorsToolStripMenuItem3.Text = "Between Cursors"
        Me.BetweenCursorsToolStripMenuItem3.Visible = False
        '
        'SaveScreenshotToolStripMenuItem
        '
        Me.SaveScreenshotToolStripMenuItem.Name = "SaveScreenshotToolStripMenuItem"
        Me.SaveScreenshotToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.SaveScreenshotToolStripMenuItem.Text = "Save Screenshot"
        '
        'ShowHorizontalCursorsToolStripMenuItem
        '
        Me.ShowHorizontalCursorsToolStripMenuItem.Name = "ShowHorizontalCursorsToolStripMenuItem"
        Me.ShowHorizontalCursorsToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.ShowHorizontalCursorsToolStripMenuItem.Text = "Show Horizontal Cursors"
        '
        'SectionPanel
        '
        Me.SectionPanel.BackColor = System.Drawing.Color.SeaGreen
        Me.SectionPanel.Controls.Add(Me.RightTextBox)
        Me.SectionPanel.Controls.Add(Me.LeftTextBox)
        Me.SectionPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SectionPanel.Location = New System.Drawing.Point(0, 0)
        Me.SectionPanel.Name = "SectionPanel"
        Me.SectionPanel.Size = New System.Drawing.Size(525, 10)
        Me.SectionPanel.TabIndex = 2
        '
        'RightTextBox
        '
        Me.RightTextBox.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.RightTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RightTextBox.Dock = System.Windows.Forms.DockStyle.Right
        Me.RightTextBox.Location = New System.Drawing.Point(425, 0)
        Me.RightTextBox.Name = "RightTextBox"
        Me.RightTextBox.Size = New System.Drawing.Size(100, 20)
        Me.RightTextBox.TabIndex = 1
        Me.RightTextBox.TabStop = False
        '
        'LeftTextBox
        '
        Me.LeftTextBox.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.LeftTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LeftTextBox.Dock = System.Windows.Forms.DockStyle.Left
        Me.LeftTextBox.Location = New System.Drawing.Point(0, 0)
        Me.LeftTextBox.Name = "LeftTextBox"
        Me.LeftTextBox.Size = New System.Drawing.Size(100, 20)
        Me.LeftTextBox.TabIndex = 0
        Me.LeftTextBox.TabStop = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 351)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Legend1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.RescanButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.CalcButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ShowLabelsButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.OToRightButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.SetOButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.CenterOButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ShowOButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.SetXButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.XToLeftButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.CenterXButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ShowXButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.BetweenCursorsButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ChangeScaleButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.RestoreIntervalButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ShowAllButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.EnlargeButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ShrinkButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.RightEndButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LeftEndButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.FastRightButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.FastLeftButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.RightButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LeftButton)
        Me.SplitContainer1.Size = New System.Drawing.Size(525, 44)
        Me.SplitContainer1.SplitterDistance = 78
        Me.SplitContainer1.TabIndex = 3
        '
        'RescanButton
        '
        Me.RescanButton.BackColor = System.Drawing.Color.White
        Me.RescanButton.BackgroundImage = CType(resources.GetObject("RescanButton.BackgroundImage"), System.Drawing.Image)
        Me.RescanButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.RescanButton.Enabled = False
        Me.RescanButton.Location = New System.Drawing.Point(403, 3)
        Me.RescanButton.Name = "RescanButton"
        Me.RescanButton.Size = New System.Drawing.Size(34, 19)
        Me.RescanButton.TabIndex = 24
        Me.RescanButton.UseVisualStyleBackColor = False
        Me.RescanButton.Visible = False
        '
        'CalcButton
        '
        Me.CalcButton.BackColor = System.Drawing.Color.White
        Me.CalcButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.CalcButton.Enabled = False
        Me.CalcButton.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CalcButton.Location = New System.Drawing.Point(368, 23)
        Me.CalcButton.Margin = New System.Windows.Forms.Padding(0)
        Me.CalcButton.Name = "CalcButton"
        Me.CalcButton.Size = New System.Drawing.Size(34, 19)
        Me.CalcButton.TabIndex = 23
        Me.CalcButton.Text = "f(x)"
        Me.ToolTip1.SetToolTip(Me.CalcButton, "calculate")
        Me.CalcButton.UseCompatibleTextRendering = True
        Me.CalcButton.UseVisualStyleBackColor = False
        '
        'ShowLabelsButton
        '
        Me.ShowLabelsButton.BackColor = System.Drawing.Color.White
        Me.ShowLabelsButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ShowLabelsButton.Enabled = False
        Me.ShowLabelsButton.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ShowLabelsButton.Location = New System.Drawing.Point(368, 3)
        Me.ShowLabelsButton.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.ShowLabelsButton.Name = "ShowLabelsButton"
        Me.ShowLabelsButton.Size = New System.Drawing.Size(34, 19)
        Me.ShowLabelsButton.TabIndex = 22
        Me.ShowLabelsButton.Text = "Lbl"
        Me.ToolTip1.SetToolTip(Me.ShowLabelsButton, "show / hide cursor labels")
        Me.ShowLabelsButton.UseCompatibleTextRendering = True
        Me.ShowLabelsButton.UseVisualStyleBackColor = False
        '
        'OToRightButton
        '
        Me.OToRightButton.BackColor = System.Drawing.Color.White
        Me.OToRightButton.BackgroundImage = CType(resources.GetObject("OToRightButton.BackgroundImage"), System.Drawing.Image)
        Me.OToRightButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.OToRightButton.Enabled = False
        Me.OToRightButton.Location = New System.Drawing.Point(328, 23)
        Me.OToRightButton.Name = "OToRightButton"
        Me.OToRightButton.Size = New System.Drawing.Size(34, 19)
        Me.OToRightButton.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.OToRightButton, "O cursor to end")
        Me.OToRightButton.UseVisualStyleBackColor = False
        '
        'SetOButton
        '
        Me.SetOButton.BackColor = System.Drawing.Color.White
        Me.SetOButton.BackgroundImage = CType(resources.GetObject("SetOButton.BackgroundImage"), System.Drawing.Image)
        Me.SetOButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.SetOButton.Enabled = False
        Me.SetOButton.Location = New System.Drawing.Point(293, 23)
        Me.SetOButton.Name = "SetOButton"
        Me.SetOButton.Size = New System.Drawing.Size(34, 19)
        Me.SetOButton.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.SetOButton, "set O cursor position")
        Me.SetOButton.UseVisualStyleBackColor = False
        '
        'CenterOButton
        '
        Me.CenterOButton.BackColor = System.Drawing.Color.White
        Me.CenterOButton.BackgroundImage = CType(resources.GetObject("CenterOButton.BackgroundImage"), System.Drawing.Image)
        Me.CenterOButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.CenterOButton.Enabled = False
        Me.CenterOButton.Location = New System.Drawing.Point(328, 3)
        Me.CenterOButton.Name = "CenterOButton"
        Me.CenterOButton.Size = New System.Drawing.Size(34, 19)
        Me.CenterOButton.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.CenterOButton, "O cursor to center")
        Me.CenterOButton.UseVisualStyleBackColor = False
        '
        'ShowOButton
        '
        Me.ShowOButton.BackColor = System.Drawing.Color.White
        Me.ShowOButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ShowOButton.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ShowOButton.Location = New System.Drawing.Point(293, 3)
        Me.ShowOButton.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.ShowOButton.Name = "ShowOButton"
        Me.ShowOButton.Size = New System.Drawing.Size(34, 19)
        Me.ShowOButton.TabIndex = 18
        Me.ShowOButton.Text = "O"
        Me.ToolTip1.SetToolTip(Me.ShowOButton, "show / hide O cursor")
        Me.ShowOButton.UseCompatibleTextRendering = True
        Me.ShowOButton.UseVisualStyleBackColor = False
        '
        'SetXButton
        '
        Me.SetXButton.BackColor = System.Drawing.Color.White
        Me.SetXButton.BackgroundImage = CType(resources.GetObject("SetXButton.BackgroundImage"), System.Drawing.Image)
        Me.SetXButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.SetXButton.Enabled = False
        Me.SetXButton.Location = New System.Drawing.Point(254, 23)
        Me.SetXButton.Name = "SetXButton"
        Me.SetXButton.Size = New System.Drawing.Size(34, 19)
        Me.SetXButton.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.SetXButton, "set X cursor position")
        Me.SetXButton.UseVisualStyleBackColor = False
        '
        'XToLeftButton
        '
        Me.XToLeftButton.BackColor = System.Drawing.Color.White
        Me.XToLeftButton.BackgroundImage = CType(resources.GetObject("XToLeftButton.BackgroundImage"), System.Drawing.Image)
        Me.XToLeftButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.XToLeftButton.Enabled = False
        Me.XToLeftButton.Location = New System.Drawing.Point(218, 23)
        Me.XToLeftButton.Name = "XToLeftButton"
        Me.XToLeftButton.Size = New System.Drawing.Size(34, 19)
        Me.XToLeftButton.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.XToLeftButton, "X cursor to start")
        Me.XToLeftButton.UseVisualStyleBackColor = False
        '
        'CenterXButton
        '
        Me.CenterXButton.BackColor = System.Drawing.Color.White
        Me.CenterXButton.BackgroundImage = CType(resources.GetObject("CenterXButton.BackgroundImage"), System.Drawing.Image)
        Me.CenterXButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.CenterXButton.Enabled = False
        Me.CenterXButton.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenterXButton.Location = New System.Drawing.Point(254, 3)
        Me.CenterXButton.Margin = New System.Windows.Forms.Padding(0)
        Me.CenterXButton.Name = "CenterXButton"
        Me.CenterXButton.Size = New System.Drawing.Size(34, 19)
        Me.CenterXButton.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.CenterXButton, "X cursor to center")
        Me.CenterXButton.UseCompatibleTextRendering = True
        Me.CenterXButton.UseVisualStyleBackColor = False
        '
        'ShowXButton
        '
        Me.ShowXButton.BackColor = System.Drawing.Color.White
        Me.ShowXButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ShowXButton.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ShowXButton.Location = New System.Drawing.Point(218, 3)
        Me.ShowXButton.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.ShowXButton.Name = "ShowXButton"
        Me.ShowXButton.Size = New System.Drawing.Size(34, 19)
        Me.ShowXButton.TabIndex = 14
        Me.ShowXButton.Text = "X"
        Me.ToolTip1.SetToolTip(Me.ShowXButton, "show / hide X cursor")
        Me.ShowXButton.UseCompatibleTextRendering = True
        Me.ShowXButton.UseVisualStyleBackColor = False
        '
        'BetweenCursorsButton
        '
        Me.BetweenCursorsButton.BackColor = System.Drawing.Color.White
        Me.BetweenCursorsButton.BackgroundImage = CType(resources.GetObject("BetweenCursorsButton.BackgroundImage"), System.Drawing.Image)
        Me.BetweenCursorsButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BetweenCursorsButton.Enabled = False
        Me.BetweenCursorsButton.Location = New System.Drawing.Point(178, 23)
        Me.BetweenCursorsButton.Name = "BetweenCursorsButton"
        Me.BetweenCursorsButton.Size = New System.Drawing.Size(34, 19)
        Me.BetweenCursorsButton.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.BetweenCursorsButton, "zoom in between cursors")
        Me.BetweenCursorsButton.UseVisualStyleBackColor = False
        '
        'ChangeScaleButton
        '
        Me.ChangeScaleButton.BackColor = System.Drawing.Color.White
        Me.ChangeScaleButton.BackgroundImage = CType(resources.GetObject("ChangeScaleButton.BackgroundImage"), System.Drawing.Image)
        Me.ChangeScaleButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ChangeScaleButton.Location = New System.Drawing.Point(3, 23)
        Me.ChangeScaleButton.Name = "ChangeScaleButton"
        Me.ChangeScaleButton.Size = New System.Drawing.Size(34, 19)
        Me.ChangeScaleButton.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.ChangeScaleButton, "change scale")
        Me.ChangeScaleButton.UseVisualStyleBackColor = False
        '
        'RestoreIntervalButton
        '
        Me.RestoreIntervalButton.BackColor = System.Drawing.Color.White
        Me.RestoreIntervalButton.BackgroundImage = CType(resources.GetObject("RestoreIntervalButton.BackgroundImage"), System.Drawing.Image)
        Me.RestoreIntervalButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.RestoreIntervalButton.Enabled = False
        Me.RestoreIntervalButton.Location = New System.Drawing.Point(142, 23)
        Me.RestoreIntervalButton.Name = "RestoreIntervalButton"
        Me.RestoreIntervalButton.Size = New System.Drawing.Size(34, 19)
        Me.RestoreIntervalButton.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.RestoreIntervalButton, "restore interval")
        Me.RestoreIntervalButton.UseVisualStyleBackColor = False
        '
        'ShowAllButton
        '
        Me.ShowAllButton.BackColor = System.Drawing.Color.White
        Me.ShowAllButton.BackgroundImage = CType(resources.GetObject("ShowAllButton.BackgroundImage"), System.Drawing.Image)
        Me.ShowAllButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ShowAllButton.Location = New System.Drawing.Point(38, 23)
        Me.ShowAllButton.Name = "ShowAllButton"
        Me.ShowAllButton.Size = New System.Drawing.Size(34, 19)
        Me.ShowAllButton.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.ShowAllButton, "show all")
        Me.ShowAllButton.UseVisualStyleBackColor = False
        '
        'EnlargeButton
        '
        Me.EnlargeButton.BackColor = System.Drawing.Color.White
        Me.EnlargeButton.BackgroundImage = CType(resources.GetObject("EnlargeButton.BackgroundImage"), System.Drawing.Image)
        Me.EnlargeButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.EnlargeButton.Location = New System.Drawing.Point(108, 23)
        Me.EnlargeButton.Name = "EnlargeButton"
        Me.EnlargeButton.Size = New System.Drawing.Size(34, 19)
        Me.EnlargeButton.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.EnlargeButton, "zoom in")
        Me.EnlargeButton.UseVisualStyleBackColor = False
        '
        'ShrinkButton
        '
        Me.ShrinkButton.BackColor = System.Drawing.Color.White
        Me.ShrinkButton.BackgroundImage = CType(resources.GetObject("ShrinkButton.BackgroundImage"), System.Drawing.Image)
        Me.ShrinkButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ShrinkButton.Location = New System.Drawing.Point(74, 23)
        Me.ShrinkButton.Name = "ShrinkButton"
        Me.ShrinkButton.Size = New System.Drawing.Size(34, 19)
        Me.ShrinkButton.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.ShrinkButton, "zoom out")
        Me.ShrinkButton.UseVisualStyleBackColor = False
        '
        'RightEndButton
        '
        Me.RightEndButton.BackColor = System.Drawing.Color.White
        Me.RightEndButton.BackgroundImage = CType(resources.GetObject("RightEndButton.BackgroundImage"), System.Drawing.Image)
        Me.RightEndButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.RightEndButton.Location = New System.Drawing.Point(178, 3)
        Me.RightEndButton.Name = "RightEndButton"
        Me.RightEndButton.Size = New System.Drawing.Size(34, 19)
        Me.RightEndButton.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.RightEndButton, "go to end")
        Me.RightEndButton.UseVisualStyleBackColor = False
        '
        'LeftEndButton
        '
        Me.LeftEndButton.BackColor = System.Drawing.Color.White
        Me.LeftEndButton.BackgroundImage = CType(resources.GetObject("LeftEndButton.BackgroundImage"), System.Drawing.Image)
        Me.LeftEndButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.LeftEndButton.Location = New System.Drawing.Point(3, 3)
        Me.LeftEndButton.Name = "LeftEndButton"
        Me.LeftEndButton.Size = New System.Drawing.Size(34, 19)
        Me.LeftEndButton.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.LeftEndButton, "go to start")
        Me.LeftEndButton.UseVisualStyleBackColor = False
        '
        'FastRightButton
        '
        Me.FastRightButton.BackColor = System.Drawing.Color.White
        Me.FastRightButton.BackgroundImage = CType(resources.GetObject("FastRightButton.BackgroundImage"), System.Drawing.Image)
        Me.FastRightButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.FastRightButton.Location = New System.Drawing.Point(142, 3)
        Me.FastRightButton.Name = "FastRightButton"
        Me.FastRightButton.Size = New System.Drawing.Size(34, 19)
        Me.FastRightButton.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.FastRightButton, "go fast right")
        Me.FastRightButton.UseVisualStyleBackColor = False
        '
        'FastLeftButton
        '
        Me.FastLeftButton.BackColor = System.Drawing.Color.White
        Me.FastLeftButton.BackgroundImage = CType(resources.GetObject("FastLeftButton.BackgroundImage"), System.Drawing.Image)
        Me.FastLeftButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.FastLeftButton.Location = New System.Drawing.Point(38, 3)
        Me.FastLeftButton.Name = "FastLeftButton"
        Me.FastLeftButton.Size = New System.Drawing.Size(34, 19)
        Me.FastLeftButton.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.FastLeftButton, "go fast left")
        Me.FastLeftButton.UseVisualStyleBackColor = False
        '
        'RightButton
        '
        Me.RightButton.BackColor = System.Drawing.Color.White
        Me.RightButton.BackgroundImage = CType(resources.GetObject("RightButton.BackgroundImage"), System.Drawing.Image)
        Me.RightButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.RightButton.Location = New System.Drawing.Point(108, 3)
        Me.RightButton.Name = "RightButton"
        Me.RightButton.Size = New System.Drawing.Size(34, 19)
        Me.RightButton.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.RightButton, "go right")
        Me.RightButton.UseVisualStyleBackColor = False
        '
        'LeftButton
        '
        Me.LeftButton.BackColor = System.Drawing.Color.White
        Me.LeftButton.BackgroundImage = CType(resources.GetObject("LeftButton.BackgroundImage"), System.Drawing.Image)
        Me.LeftButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.LeftButton.Location = New System.Drawing.Point(74, 3)
        Me.LeftButton.Name = "LeftButton"
        Me.LeftButton.Size = New System.Drawing.Size(34, 19)
        Me.LeftButton.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.LeftButton, "go left")
        Me.LeftButton.UseVisualStyleBackColor = False
        '
        'XTimeLabel
        '
        Me.XTimeLabel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.XTimeLabel.AutoSize = True
        Me.XTimeLabel.BackColor = System.Drawing.Color.Transparent
        Me.XTimeLabel.Location = New System.Drawing.Point(116, 310)
        Me.XTimeLabel.Name = "XTimeLabel"
        Me.XTimeLabel.Size = New System.Drawing.Size(0, 13)
        Me.XTimeLabel.TabIndex = 6
        Me.XTimeLabel.Visible = False
        '
        'LogoLabel
        '
        Me.LogoLabel.BackColor = System.Drawing.Color.Transparent
        Me.LogoLabel.Image = CType(resources.GetObject("LogoLabel.Image"), System.Drawing.Image)
        Me.LogoLabel.Location = New System.Drawing.Point(463, 18)
        Me.LogoLabel.Name = "LogoLabel"
        Me.LogoLabel.Size = New System.Drawing.Size(32, 32)
        Me.LogoLabel.TabIndex = 7
        '
        'MeasurementChart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(525, 395)
        Me.Controls.Add(Me.LogoLabel)
        Me.Controls.Add(Me.XTimeLabel)
        Me.Controls.Add(Me.WaveformGraph1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.SectionPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(78, 45)
        Me.Name = "MeasurementChart"
        Me.Text = "MeasurementChart"
        CType(Me.WaveformGraph1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Legend1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.SectionPanel.ResumeLayout(False)
        Me.SectionPanel.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
