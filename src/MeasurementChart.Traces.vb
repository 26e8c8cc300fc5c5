Imports NationalInstruments.UI

Partial Public Class MeasurementChart
    Inherits System.Windows.Forms.Form

    Public Enum TraceType
        Voltage = 0
        Current = 1
        Power = 2
    End Enum

    Dim _Loaded As Boolean = False

    ' Samples RollTrace(Double) appended to each plot after StartTrace's sample 0 at X = 0.
    Dim _RolledSamples As New Dictionary(Of WaveformPlot, Long)

    Public Sub AddTrace(ByVal TraceData As Diagram.Curve, ByVal TraceName As String, ByVal Kind As TraceType, Optional ByVal Channel As Integer = 0)
        Try
            Dim Count As Integer = CurveLength(TraceData)
            Dim Interval As Double = CurveInterval(TraceData, If(_Period > 0, _Period * _CompressionFactor, 1.0))
            Dim PlotCount As Integer = WaveformGraph1.Plots.Count
            PrepareTrace(Interval, TraceName, Kind, Channel)
            ' PrepareTrace logs its own errors, so only a plot it really added gets the data. Evenly
            ' spaced X is exact for raw files and live blocks; csv time stamps keep their true span.
            If WaveformGraph1.Plots.Count > PlotCount And Count > 0 Then
                WaveformGraph1.Plots(WaveformGraph1.Plots.Count - 1).PlotY(TraceData.YArray, TraceData.XArray(0), Interval)
            End If
            ' Live callers add traces while IsNew and roll them afterwards.
            _IsNew = False
            SetYAxes()
            If _SectionVisible Then UpdateSection()
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ' Blocks of a fast live chart are evenly spaced, so X continues by the plot's DefaultIncrement.
    Public Sub RollTrace(ByVal TraceData As Diagram.Curve, ByVal TraceIndex As Integer)
        Try
            Dim Count As Integer = CurveLength(TraceData)
            If Count = 0 Then Return
            WaveformGraph1.Plots(TraceIndex).PlotYAppend(TraceData.YArray)
            FollowData(TraceData.XArray(Count - 1))
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    Public Sub RollTrace(ByVal YValue As Double, ByVal TraceIndex As Integer)
        Try
            Dim Plot As WaveformPlot = WaveformGraph1.Plots(TraceIndex)
            Dim Samples As Long
            Plot.PlotYAppend(YValue)
            _RolledSamples.TryGetValue(Plot, Samples)
            Samples += 1
            _RolledSamples(Plot) = Samples
            FollowData(Samples * Plot.DefaultIncrement)
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ' A mismatched curve throws before the plot is touched; Rescan logs it.
    Public Sub UpdateTrace(ByVal TraceData As Diagram.Curve, ByVal TraceIndex As Integer)
        Dim Count As Integer = CurveLength(TraceData)
        Dim Plot As WaveformPlot = WaveformGraph1.Plots(TraceIndex)
        Plot.PlotY(TraceData.YArray, If(Count > 0, TraceData.XArray(0), 0.0), CurveInterval(TraceData, Plot.DefaultIncrement))
    End Sub

    Private Function CurveLength(ByVal TraceData As Diagram.Curve) As Integer
        If TraceData.XArray Is Nothing OrElse TraceData.YArray Is Nothing OrElse TraceData.XArray.Length <> TraceData.YArray.Length Then
            Throw New Exception("Number of X values does not match number of Y values")
        End If
        Return TraceData.XArray.Length
    End Function

    ' The mean step over the curve's span from its first to its last X, or Fallback when there is no usable step.
    Private Function CurveInterval(ByVal TraceData As Diagram.Curve, ByVal Fallback As Double) As Double
        Dim Last As Integer = TraceData.XArray.Length - 1
        If Last >= 1 AndAlso TraceData.XArray(Last) > TraceData.XArray(0) Then
            Return (TraceData.XArray(Last) - TraceData.XArray(0)) / Last
        End If
        Return Fallback
    End Function

    ' Once live data pass the right end, the view grows up to MaxLength and then rolls, e.g. 0..10 s grows to
    ' 0..60 s and then shows the last 60 s. Y is left to the callers.
    Private Sub FollowData(ByVal NewestX As Double)
        If NewestX <= _XAxisMax Then Return
        Dim NewMin As Double = _XAxisMin
        If NewestX - NewMin > _MaxLength Then NewMin = NewestX - _MaxLength
        _XAxisMin = NewMin
        XAxisMax = NewestX
        If _SectionVisible Then UpdateSection()
    End Sub

    ' Puts the cursors back at their stored positions after an axis change, as the view methods do.
    Private Sub RestoreCursors()
        If XCursor Is Nothing Then Return
        XCursor.XPosition = _XCursorPosition
        OCursor.XPosition = _OCursorPosition
        If _Cursor2Visible Then
            XCursor2.XPosition = _XCursorPosition
            OCursor2.XPosition = _OCursorPosition
        End If
    End Sub

    ' 95 px leave room for the second Y axis, as in ShowControls, PrepareTrace and StartTrace.
    Private Sub PlaceLogo()
        Dim Offset As Integer = If(WaveformGraph1.YAxes(1).Visible, 95, 35)
        LogoLabel.Location = New Point(Width - LogoLabel.Width - Offset, LogoLabel.Location.Y)
    End Sub

    ' Shows the clock time at the X cursor while it is visible and the chart has a StartTime.
    Private Sub ShowXTime()
        Dim Shown As Boolean = XCursor IsNot Nothing AndAlso XCursor.Visible AndAlso _StartTime <> Date.MinValue
        XTimeLabel.Visible = Shown
        If Shown Then XTimeLabel.Text = _StartTime.AddSeconds(XCursor.XPosition).ToString("yyyy-MM-dd HH:mm:ss.fff")
    End Sub

    ' User zooms and pans are counted for Zoom Out and Unzoom. The flags mark programmatic axis changes.
    Private Sub AfterUserZoomPan(ByVal ZoomedIn As Boolean)
        If _XZoomingOut Or _YZoomingOut Or _KeepCursorPosition Or _Rescanning Then Return
        Try
            ZoomCount += 1
            ZoomOutToolStripMenuItem.Visible = True
            ZoomOutToolStripMenuItem.Enabled = True
            UnzoomToolStripMenuItem.Visible = True
            UnzoomToolStripMenuItem.Enabled = True
            If _SectionVisible Then UpdateSection()
            If Not _Live Then
                If _AutoRescan And _Rescannable Then
                    _KeepCursorPosition = True
                    ConfirmZoomPan()
                    RescanWithMargin(_XAxisMin, _XAxisMax, ZoomedIn)
                    RestoreCursors()
                Else
                    RescanButton.Enabled = _Rescannable
                    RescanToolStripMenuItem.Visible = _Rescannable
                    RescanToolStripMenuItem.Enabled = _Rescannable
                End If
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        _KeepCursorPosition = False
    End Sub

    Private Sub MeasurementChart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The designer never attaches the menu to the graph.
            WaveformGraph1.ContextMenuStrip = ContextMenuStrip1
            PlaceLogo()
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        _Loaded = True
    End Sub

    Private Sub MeasurementChart_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' This also fires inside InitializeComponent, before any cursor exists.
        If Not _Loaded OrElse WindowState = FormWindowState.Minimized OrElse ClientSize.Width <= 0 OrElse ClientSize.Height <= 0 Then Return
        Try
            ' The X label interval follows Width and the Y steps Height; a user zoom keeps its range.
            If ZoomCount = 0 Then XAxisMax = _XAxisMax
            If _AutoYAxesEnabled And Not _Rescanning Then SetYAxes()
            ' The section is kept as fractions, so it is redrawn at the new width.
            If _SectionVisible Then SectionLeft = _SectionLeft : SectionRight = _SectionRight
            If SplitContainer1.Visible And SplitContainer1.Height > 0 Then
                SplitContainer1.SplitterDistance = If(SplitContainer1.Width > 550, SplitContainer1.Width - 450, 100)
            End If
            PlaceLogo()
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    Private Sub WaveformGraph1_Zoom(ByVal sender As System.Object, ByVal e As ActionEventArgs) Handles WaveformGraph1.Zoom
        AfterUserZoomPan(True)
    End Sub

    Private Sub WaveformGraph1_Pan(ByVal sender As System.Object, ByVal e As ActionEventArgs) Handles WaveformGraph1.Pan
        AfterUserZoomPan(False)
    End Sub

    ' Stores the position for the view methods to write back and keeps the partner cursor on the same X. The
    ' Moving flags stop the partner's event from coming back here.
    Private Sub XCursor_AfterMove(ByVal sender As System.Object, ByVal e As AfterMoveXYCursorEventArgs) Handles XCursor.AfterMove, XCursor2.AfterMove
        If XCursorMoving Or XCursor2Moving Then Return
        Try
            If sender Is XCursor Then XCursorMoving = True Else XCursor2Moving = True
            If Not _KeepCursorPosition Then _XCursorPosition = e.XPosition
            Dim Partner As XYCursor = If(sender Is XCursor, XCursor2, XCursor)
            If Partner IsNot Nothing Then Partner.XPosition = e.XPosition
            ShowXTime()
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        XCursorMoving = False
        XCursor2Moving = False
    End Sub

    Private Sub OCursor_AfterMove(ByVal sender As System.Object, ByVal e As AfterMoveXYCursorEventArgs) Handles OCursor.AfterMove, OCursor2.AfterMove
        If OCursorMoving Or OCursor2Moving Then Return
        Try
            If sender Is OCursor Then OCursorMoving = True Else OCursor2Moving = True
            If Not _KeepCursorPosition Then _OCursorPosition = e.XPosition
            Dim Partner As XYCursor = If(sender Is OCursor, OCursor2, OCursor)
            If Partner IsNot Nothing Then Partner.XPosition = e.XPosition
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        OCursorMoving = False
        OCursor2Moving = False
    End Sub

    ' The hold loops run while _Pressed is True and log their own errors. Click would start a loop that never
    ' ends, so they start on MouseDown and stop on MouseUp, MouseLeave or when the menu closes.
    Private Sub NavigationButton_MouseDown(ByVal sender As System.Object, ByVal e As MouseEventArgs) Handles _
        LeftButton.MouseDown, ToolStripMenuItem2.MouseDown, RightButton.MouseDown, ToolStripMenuItem3.MouseDown,
        FastLeftButton.MouseDown, ToolStripMenuItem4.MouseDown, FastRightButton.MouseDown, ToolStripMenuItem5.MouseDown,
        EnlargeButton.MouseDown, ToolStripMenuItem8.MouseDown, ShrinkButton.MouseDown, ToolStripMenuItem9.MouseDown
        If e.Button <> MouseButtons.Left Then Return
        If sender Is LeftButton Or sender Is ToolStripMenuItem2 Then ToTheLeft()
        If sender Is RightButton Or sender Is ToolStripMenuItem3 Then ToTheRight()
        If sender Is FastLeftButton Or sender Is ToolStripMenuItem4 Then FastLeft()
        If sender Is FastRightButton Or sender Is ToolStripMenuItem5 Then FastRight()
        If sender Is EnlargeButton Or sender Is ToolStripMenuItem8 Then Enlarge()
        If sender Is ShrinkButton Or sender Is ToolStripMenuItem9 Then Shrink()
    End Sub

    Private Sub NavigationButton_Release(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        LeftButton.MouseUp, LeftButton.MouseLeave, ToolStripMenuItem2.MouseUp, ToolStripMenuItem2.MouseLeave,
        RightButton.MouseUp, RightButton.MouseLeave, ToolStripMenuItem3.MouseUp, ToolStripMenuItem3.MouseLeave,
        FastLeftButton.MouseUp, FastLeftButton.MouseLeave, ToolStripMenuItem4.MouseUp, ToolStripMenuItem4.MouseLeave,
        FastRightButton.MouseUp, FastRightButton.MouseLeave, ToolStripMenuItem5.MouseUp, ToolStripMenuItem5.MouseLeave,
        EnlargeButton.MouseUp, EnlargeButton.MouseLeave, ToolStripMenuItem8.MouseUp, ToolStripMenuItem8.MouseLeave,
        ShrinkButton.MouseUp, ShrinkButton.MouseLeave, ToolStripMenuItem9.MouseUp, ToolStripMenuItem9.MouseLeave,
        ContextMenuStrip1.Closed
        _Pressed = False
    End Sub

    Private Sub LeftEndButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftEndButton.Click, ToolStripMenuItem6.Click
        Try : ToLeftEnd() : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub RightEndButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightEndButton.Click, ToolStripMenuItem7.Click
        Try : ToRightEnd() : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub ShowAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowAllButton.Click, ToolStripMenuItem10.Click
        Try : ShowAll() : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub RestoreIntervalButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreIntervalButton.Click, ToolStripMenuItem11.Click
        Try : RestoreInterval() : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub ChangeScaleButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeScaleButton.Click, ChangeScaleToolStripMenuItem.Click
        Try : ChangeScale() : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub BetweenCursorsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BetweenCursorsButton.Click, XOToolStripMenuItem.Click
        Try : BetweenCursors() : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub CalcButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalcButton.Click, CalculateValuesToolStripMenuItem.Click
        Try : DoCalc() : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub ShowXButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowXButton.Click, ShowToolStripMenuItem.Click
        Try : ShowX() : ShowXTime() : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub ShowOButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowOButton.Click, ShowToolStripMenuItem1.Click
        Try : ShowO() : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub CenterXButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenterXButton.Click, CenterOfChartToolStripMenuItem.Click
        Try : CenterX() : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub CenterOButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenterOButton.Click, CenterOfChartToolStripMenuItem1.Click
        Try : CenterO() : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub SetXButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetXButton.Click, SetToValueToolStripMenuItem.Click
        Try : SetX() : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub SetOButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetOButton.Click, SetToValueToolStripMenuItem1.Click
        Try : SetO() : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub XToLeftButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles XToLeftButton.Click
        Try : XToLeft() : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub OToRightButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OToRightButton.Click
        Try : OToRight() : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub ShowLabelsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowLabelsButton.Click
        Try : ToggleLabels() : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    ' "Show Histogram" draws the PDF of what the chart shows; Form1's stored choices belong to "Show Selected
    ' Histograms" (all off on a fresh install). In the four submenus "Between Cursors" is shown only while
    ' both cursors are, so it selects the cursor interval.
    Private Sub ShowHistogramItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EntireWaveformToolStripMenuItem.Click, BetweenCursorsToolStripMenuItem.Click
        Try : DoHist(_ShowCurrent, _ShowVoltage, _ShowPower, True, False, False, sender Is BetweenCursorsToolStripMenuItem) : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub ShowSelectedItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EntireWaveformToolStripMenuItem1.Click, BetweenCursorsToolStripMenuItem1.Click
        Try : ShowHistogram(sender Is BetweenCursorsToolStripMenuItem1) : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub PulseMeasurementItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EntireWaveformToolStripMenuItem2.Click, BetweenCursorsToolStripMenuItem2.Click
        Try : PulseMeasurement(sender Is BetweenCursorsToolStripMenuItem2) : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    ' The parent item only opens its submenu.
    Private Sub PulseMeasurementToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PulseMeasurementToolStripMenuItem.Click
    End Sub

    Private Sub DefineOperationModesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefineOperationModesToolStripMenuItem.Click
        Try : DefineOperationModes() : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub AnalyzeOperationModesItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EntireWaveformToolStripMenuItem3.Click, BetweenCursorsToolStripMenuItem3.Click
        Try : ModeAnalysis(sender Is BetweenCursorsToolStripMenuItem3) : Catch ex As Exception : Form1.ProgramLogging(ex.ToString) : End Try
    End Sub

    Private Sub RescanButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RescanButton.Click, RescanToolStripMenuItem.Click
        Try
            _KeepCursorPosition = True
            ConfirmZoomPan()
            RescanWithMargin(_XAxisMin, _XAxisMax, True)
            RestoreCursors()
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        _KeepCursorPosition = False
        ' Rescan itself disables the button.
        RescanToolStripMenuItem.Visible = False
    End Sub

    ' Zoom Out undoes one counted user zoom or pan, Unzoom all of them.
    Private Sub ZoomOutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOutToolStripMenuItem.Click, UnzoomToolStripMenuItem.Click
        Try
            Do While ZoomCount > 0
                WaveformGraph1.UndoZoomPan()
                ZoomCount -= 1
                If sender Is ZoomOutToolStripMenuItem Then Exit Do
            Loop
            ZoomOutToolStripMenuItem.Enabled = ZoomCount > 0
            UnzoomToolStripMenuItem.Enabled = ZoomCount > 0
            If _SectionVisible Then UpdateSection()
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    Private Sub SaveScreenshotToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveScreenshotToolStripMenuItem.Click
        Dim Format As Imaging.ImageFormat = Imaging.ImageFormat.Png
        Try
            With SaveFileDialog1
                .Filter = "Bitmap (*.bmp)|*.bmp|Graphics interchange format (*.gif)|*.gif|Jpeg (*.jpg)|*.jpg|Portable network graphics (*.png)|*.png|Tagged image file format (*.tif)|*.tif|Windows meta file (*.wmf)|*.wmf"
                .InitialDirectory = Form1.ScreenshotFolder
                If .ShowDialog() = DialogResult.OK Then
                    ' An unknown extension keeps PNG.
                    Select Case .FileName.Substring(.FileName.LastIndexOf("."c) + 1).ToLower
                        Case "bmp" : Format = Imaging.ImageFormat.Bmp
                        Case "gif" : Format = Imaging.ImageFormat.Gif
                        Case "jpg" : Format = Imaging.ImageFormat.Jpeg
                        Case "tif", "tiff" : Format = Imaging.ImageFormat.Tiff
                        Case "wmf" : Format = Imaging.ImageFormat.Wmf
                    End Select
                    Me.Image.Save(.FileName, Format)
                End If
            End With
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ' The horizontal cursors snap to the nearest point and show its level.
    Private Sub ShowHorizontalCursorsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowHorizontalCursorsToolStripMenuItem.Click
        Try
            ShowHorizontalCursorsToolStripMenuItem.Checked = Not ShowHorizontalCursorsToolStripMenuItem.Checked
            If HCursor1 Is Nothing Then Return
            If ShowHorizontalCursorsToolStripMenuItem.Checked Then
                Dim View As Range = WaveformGraph1.XAxes(0).Range
                _DoHorizontalEvents = False
                HCursor1.XPosition = View.Minimum + (View.Maximum - View.Minimum) / 3
                HCursor2.XPosition = View.Minimum + 2 * (View.Maximum - View.Minimum) / 3
            End If
            HCursor1.Visible = ShowHorizontalCursorsToolStripMenuItem.Checked
            HCursor2.Visible = ShowHorizontalCursorsToolStripMenuItem.Checked
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        _DoHorizontalEvents = True
    End Sub

    ' Split: each visible Y axis gets its own stored range instead of the aligned grid of SetYAxes.
    Private Sub SplitAxesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SplitAxesToolStripMenuItem.Click
        Try
            SplitAxesToolStripMenuItem.Checked = Not SplitAxesToolStripMenuItem.Checked
            If SplitAxesToolStripMenuItem.Checked Then
                _AutoYAxesEnabled = False
                If WaveformGraph1.YAxes(0).Visible And _YAxisMax > _YAxisMin Then WaveformGraph1.YAxes(0).Range = New Range(_YAxisMin, _YAxisMax)
                If WaveformGraph1.YAxes(1).Visible And _Y2AxisMax > _Y2AxisMin Then WaveformGraph1.YAxes(1).Range = New Range(_Y2AxisMin, _Y2AxisMax)
            Else
                _AutoYAxesEnabled = True
                SetYAxes()
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ' ChangeScale and Rescan turn automatic Y axes back on, so the check mark follows that flag.
    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        SplitAxesToolStripMenuItem.Visible = WaveformGraph1.YAxes(1).Visible
        SplitAxesToolStripMenuItem.Checked = Not _AutoYAxesEnabled
    End Sub

End Class
