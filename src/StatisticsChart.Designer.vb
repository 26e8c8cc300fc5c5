<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StatisticsChart
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StatisticsChart))
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SaveScreenshotAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveHistogramDataAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectVisibleSeriesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ChangeScaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowCursorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LogarithmicVerticalAxisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Chart1
        '
        Me.Chart1.BackColor = System.Drawing.SystemColors.Control
        ChartArea1.AxisX.IsLabelAutoFit = False
        ChartArea1.AxisX.LabelStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ChartArea1.AxisX.MajorGrid.LineColor = System.Drawing.Color.DarkGray
        ChartArea1.AxisX.MinorGrid.LineColor = System.Drawing.Color.DarkGray
        ChartArea1.AxisX.MinorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        ChartArea1.AxisX.Title = "X Axis"
        ChartArea1.AxisX2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[False]
        ChartArea1.AxisX2.Interval = 1000000
        ChartArea1.AxisY.IsLabelAutoFit = False
        ChartArea1.AxisY.LabelStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ChartArea1.AxisY.MajorGrid.Interval = 10
        ChartArea1.AxisY.MajorGrid.LineColor = System.Drawing.Color.DarkGray
        ChartArea1.AxisY.MinorGrid.Enabled = True
        ChartArea1.AxisY.MinorGrid.Interval = 2
        ChartArea1.AxisY.MinorGrid.LineColor = System.Drawing.Color.DarkGray
        ChartArea1.AxisY.MinorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        ChartArea1.AxisY.MinorTickMark.Enabled = True
        ChartArea1.AxisY2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[False]
        ChartArea1.AxisY2.Interval = 1000000
        ChartArea1.BackColor = System.Drawing.Color.White
        ChartArea1.BackImageAlignment = System.Windows.Forms.DataVisualization.Charting.ChartImageAlignmentStyle.TopRight
        ChartArea1.BackImageWrapMode = System.Windows.Forms.DataVisualization.Charting.ChartImageWrapMode.Unscaled
        ChartArea1.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid
        ChartArea1.CursorX.LineColor = System.Drawing.Color.Transparent
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Me.Chart1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Chart1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Chart1.Dock = System.Windows.Forms.DockStyle.Fill
        Legend1.BackColor = System.Drawing.SystemColors.ControlLight
        Legend1.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend1.Enabled = False
        Legend1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Legend1.IsTextAutoFit = False
        Legend1.Name = "Legend1"
        Legend2.Enabled = False
        Legend2.Name = "Legend2"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Legends.Add(Legend2)
        Me.Chart1.Location = New System.Drawing.Point(0, 0)
        Me.Chart1.Margin = New System.Windows.Forms.Padding(0)
        Me.Chart1.Name = "Chart1"
        Series2.ChartArea = "ChartArea1"
        Series2.Legend = "Legend1"
        Series2.Name = "Series1"
        Me.Chart1.Series.Add(Series2)
        Me.Chart1.Size = New System.Drawing.Size(1045, 620)
        Me.Chart1.TabIndex = 0
        Me.Chart1.Text = "Chart1"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveScreenshotAsToolStripMenuItem, Me.SaveHistogramDataAsToolStripMenuItem, Me.SelectVisibleSeriesToolStripMenuItem, Me.ChangeScaleToolStripMenuItem, Me.ShowCursorToolStripMenuItem, Me.LogarithmicVerticalAxisToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(251, 148)
        '
        'SaveScreenshotAsToolStripMenuItem
        '
        Me.SaveScreenshotAsToolStripMenuItem.Name = "SaveScreenshotAsToolStripMenuItem"
        Me.SaveScreenshotAsToolStripMenuItem.Size = New System.Drawing.Size(250, 24)
        Me.SaveScreenshotAsToolStripMenuItem.Text = "Save Screenshot as ..."
        '
        'SaveHistogramDataAsToolStripMenuItem
        '
        Me.SaveHistogramDataAsToolStripMenuItem.Name = "SaveHistogramDataAsToolStripMenuItem"
        Me.SaveHistogramDataAsToolStripMenuItem.Size = New System.Drawing.Size(250, 24)
        Me.SaveHistogramDataAsToolStripMenuItem.Text = "Save Histogram Data as ..."
        '
        'SelectVisibleSeriesToolStripMenuItem
        '
        Me.SelectVisibleSeriesToolStripMenuItem.Name = "SelectVisibleSeriesToolStripMenuItem"
        Me.SelectVisibleSeriesToolStripMenuItem.Size = New System.Drawing.Size(250, 24)
        Me.SelectVisibleSeriesToolStripMenuItem.Text = "Select Visible Series ..."
        Me.SelectVisibleSeriesToolStripMenuItem.Visible = False
        '
        'ChangeScaleToolStripMenuItem
        '
        Me.ChangeScaleToolStripMenuItem.Name = "ChangeScaleToolStripMenuItem"
        Me.ChangeScaleToolStripMenuItem.Size = New System.Drawing.Size(250, 24)
        Me.ChangeScaleToolStripMenuItem.Text = "Change Scale"
        Me.ChangeScaleToolStripMenuItem.Visible = False
        '
        'ShowCursorToolStripMenuItem
        '
        Me.ShowCursorToolStripMenuItem.Name = "ShowCursorToolStripMenuItem"
        Me.ShowCursorToolStripMenuItem.Size = New System.Drawing.Size(250, 24)
        Me.ShowCursorToolStripMenuItem.Text = "Show Cursor"
        Me.ShowCursorToolStripMenuItem.Visible = False
        '
        'LogarithmicVerticalAxisToolStripMenuItem
        '
        Me.LogarithmicVerticalAxisToolStripMenuItem.Name = "LogarithmicVerticalAxisToolStripMenuItem"
        Me.LogarithmicVerticalAxisToolStripMenuItem.Size = New System.Drawing.Size(250, 24)
        Me.LogarithmicVerticalAxisToolStripMenuItem.Text = "Logarithmic Vertical Axis"
        '
        'StatisticsChart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1045, 620)
        Me.Controls.Add(Me.Chart1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "StatisticsChart"
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ChangeScaleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveScreenshotAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SelectVisibleSeriesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowCursorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveHistogramDataAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogarithmicVerticalAxisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
