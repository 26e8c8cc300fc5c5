<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Diagram
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea3 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend3 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Diagram))
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Title1 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.UnzoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RescanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeScaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveScreenshotToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CursorYTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CursorXTextBox = New System.Windows.Forms.TextBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.RescanButton = New System.Windows.Forms.Button()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Chart1
        '
        Me.Chart1.BackImageAlignment = System.Windows.Forms.DataVisualization.Charting.ChartImageAlignmentStyle.TopRight
        ChartArea3.AxisX.IntervalAutoMode = System.Windows.Forms.DataVisualization.Charting.IntervalAutoMode.VariableCount
        ChartArea3.AxisX.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea3.AxisX.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea3.AxisX.MajorGrid.Interval = 0.0R
        ChartArea3.AxisX.MajorGrid.IntervalOffset = 0.0R
        ChartArea3.AxisX.MajorGrid.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea3.AxisX.MajorGrid.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea3.AxisX.MajorGrid.LineColor = System.Drawing.Color.DarkGray
        ChartArea3.AxisX.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        ChartArea3.AxisX.MinorGrid.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea3.AxisX.MinorGrid.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea3.AxisX.MinorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea3.AxisX.MinorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        ChartArea3.AxisX.ScaleView.MinSize = 0.000001R
        ChartArea3.AxisX.ScaleView.SmallScrollMinSize = 0.000001R
        ChartArea3.AxisX.Title = "Time / min"
        ChartArea3.AxisX2.LabelStyle.Format = "0.000000"
        ChartArea3.AxisY.IntervalAutoMode = System.Windows.Forms.DataVisualization.Charting.IntervalAutoMode.VariableCount
        ChartArea3.AxisY.LabelStyle.Format = "0.000E+0"
        ChartArea3.AxisY.LabelStyle.Interval = 0.0R
        ChartArea3.AxisY.LabelStyle.IntervalOffset = 0.0R
        ChartArea3.AxisY.LabelStyle.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea3.AxisY.LabelStyle.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea3.AxisY.LabelStyle.TruncatedLabels = True
        ChartArea3.AxisY.MajorGrid.Interval = 0.0R
        ChartArea3.AxisY.MajorGrid.IntervalOffset = 0.0R
        ChartArea3.AxisY.MajorGrid.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea3.AxisY.MajorGrid.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea3.AxisY.MajorGrid.LineColor = System.Drawing.Color.DarkGray
        ChartArea3.AxisY.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        ChartArea3.AxisY.MaximumAutoSize = 50.0!
        ChartArea3.AxisY.MinorGrid.LineColor = System.Drawing.Color.DarkGray
        ChartArea3.AxisY.MinorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        ChartArea3.AxisY.ScaleView.SmallScrollMinSize = 0.001R
        ChartArea3.AxisY.Title = "Current / A"
        ChartArea3.AxisY2.IntervalAutoMode = System.Windows.Forms.DataVisualization.Charting.IntervalAutoMode.VariableCount
        ChartArea3.AxisY2.MajorGrid.LineColor = System.Drawing.Color.SteelBlue
        ChartArea3.AxisY2.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        ChartArea3.AxisY2.MinorGrid.LineColor = System.Drawing.Color.LightSkyBlue
        ChartArea3.AxisY2.MinorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        ChartArea3.AxisY2.Title = "Voltage / V"
        ChartArea3.BackImageAlignment = System.Windows.Forms.DataVisualization.Charting.ChartImageAlignmentStyle.TopRight
        ChartArea3.BackImageWrapMode = System.Windows.Forms.DataVisualization.Charting.ChartImageWrapMode.Unscaled
        ChartArea3.CursorX.Interval = 0.000001R
        ChartArea3.CursorX.IsUserEnabled = True
        ChartArea3.CursorX.IsUserSelectionEnabled = True
        ChartArea3.CursorY.Interval = 0.001R
        ChartArea3.CursorY.IsUserEnabled = True
        ChartArea3.CursorY.IsUserSelectionEnabled = True
        ChartArea3.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea3)
        Me.Chart1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Chart1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Chart1.Dock = System.Windows.Forms.DockStyle.Fill
        Legend3.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend3.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend3)
        Me.Chart1.Location = New System.Drawing.Point(0, 0)
        Me.Chart1.Name = "Chart1"
        Series3.ChartArea = "ChartArea1"
        Series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series3.Legend = "Legend1"
        Series3.Name = "Series1"
        Me.Chart1.Series.Add(Series3)
        Me.Chart1.Size = New System.Drawing.Size(391, 409)
        Me.Chart1.TabIndex = 0
        Me.Chart1.Text = "Chart1"
        Title1.Name = "Title1"
        Title1.Text = "TORNETRA / NGL Logging"
        Me.Chart1.Titles.Add(Title1)
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UnzoomToolStripMenuItem, Me.ZoomOutToolStripMenuItem, Me.RescanToolStripMenuItem, Me.ChangeScaleToolStripMenuItem, Me.SaveScreenshotToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(172, 114)
        '
        'UnzoomToolStripMenuItem
        '
        Me.UnzoomToolStripMenuItem.Enabled = False
        Me.UnzoomToolStripMenuItem.Name = "UnzoomToolStripMenuItem"
        Me.UnzoomToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.UnzoomToolStripMenuItem.Text = "Unzoom"
        '
        'ZoomOutToolStripMenuItem
        '
        Me.ZoomOutToolStripMenuItem.Enabled = False
        Me.ZoomOutToolStripMenuItem.Name = "ZoomOutToolStripMenuItem"
        Me.ZoomOutToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.ZoomOutToolStripMenuItem.Text = "Zoom Out"
        '
        'RescanToolStripMenuItem
        '
        Me.RescanToolStripMenuItem.Enabled = False
        Me.RescanToolStripMenuItem.Name = "RescanToolStripMenuItem"
        Me.RescanToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.RescanToolStripMenuItem.Text = "Rescan"
        '
        'ChangeScaleToolStripMenuItem
        '
        Me.ChangeScaleToolStripMenuItem.Name = "ChangeScaleToolStripMenuItem"
        Me.ChangeScaleToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.ChangeScaleToolStripMenuItem.Text = "Change Scale ..."
        Me.ChangeScaleToolStripMenuItem.Visible = False
        '
        'SaveScreenshotToolStripMenuItem
        '
        Me.SaveScreenshotToolStripMenuItem.Name = "SaveScreenshotToolStripMenuItem"
        Me.SaveScreenshotToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.SaveScreenshotToolStripMenuItem.Text = "Save Screenshot ..."
        '
        'CursorYTextBox
        '
        Me.CursorYTextBox.Location = New System.Drawing.Point(279, 377)
        Me.CursorYTextBox.Name = "CursorYTextBox"
        Me.CursorYTextBox.ReadOnly = True
        Me.CursorYTextBox.Size = New System.Drawing.Size(100, 20)
        Me.CursorYTextBox.TabIndex = 1
        Me.CursorYTextBox.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(259, 380)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(14, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Y"
        Me.Label1.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(133, 380)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "X"
        Me.Label2.Visible = False
        '
        'CursorXTextBox
        '
        Me.CursorXTextBox.Location = New System.Drawing.Point(153, 377)
        Me.CursorXTextBox.Name = "CursorXTextBox"
        Me.CursorXTextBox.ReadOnly = True
        Me.CursorXTextBox.Size = New System.Drawing.Size(100, 20)
        Me.CursorXTextBox.TabIndex = 3
        Me.CursorXTextBox.Visible = False
        '
        'RescanButton
        '
        Me.RescanButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RescanButton.Location = New System.Drawing.Point(304, 377)
        Me.RescanButton.Name = "RescanButton"
        Me.RescanButton.Size = New System.Drawing.Size(75, 23)
        Me.RescanButton.TabIndex = 5
        Me.RescanButton.Text = "Rescan"
        Me.RescanButton.UseVisualStyleBackColor = True
        Me.RescanButton.Visible = False
        '
        'Diagram
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(391, 409)
        Me.Controls.Add(Me.RescanButton)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CursorXTextBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CursorYTextBox)
        Me.Controls.Add(Me.Chart1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Diagram"
        Me.Text = "Chart"
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents UnzoomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeScaleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomOutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RescanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CursorYTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CursorXTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SaveScreenshotToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents RescanButton As System.Windows.Forms.Button
End Class
