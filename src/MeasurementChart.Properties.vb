' Exposes the chart form's settings as properties and builds traces on a NationalInstruments
' waveform graph. Properties for the secondary Y axis keep its range from collapsing to zero
' width, store the span in _YRange(1) and push the new range to YAxes(1). Interval and
' axis-visibility properties read and write the graph directly, while the others store into
' backing fields and some also update the rescan button or the section text boxes. PrepareTrace
' must run before StartTrace for a given trace index: it creates the plot, its legend entry and
' its colour, and it creates cursors as well; StartTrace then plots the first value and rescales.
' Both methods move the logo label depending on whether the second Y axis is shown.
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Partial Public Class MeasurementChart
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Minimum of the secondary Y axis (YAxes index 1), which carries voltage traces in
    ''' PrepareTrace.
    ''' </summary>
    Public Property Y2AxisMin() As Double
        Get
            Return _Y2AxisMin
        End Get
        Set(ByVal value As Double)
            'Makes sure that axis range is not unduly limted when new value range is relatively huge and old is non zero relatively tiny 
            _YZoomingOut = True
            ' A minimum equal to the current maximum would give a zero-width range, so the minimum
            ' is moved 10% of the value's magnitude below it. With max 5 and value 5 the minimum
            ' becomes 4.5; with value -10 it becomes -11. A value of 0 still leaves both ends at
            ' 0.
            If _Y2AxisMax = value Then
                _Y2AxisMin = value - (0.1 * Math.Abs(value))
            Else
                _Y2AxisMin = value
            End If


            ' The stored span is what the Y2AxisMax setter checks before it calls SetYAxes. Unlike
            ' that setter, this one never calls SetYAxes, so a change to the minimum alone does
            ' not trigger an automatic rescale.
            _YRange(1) = _Y2AxisMax - _Y2AxisMin
            Dim range As New Range(_Y2AxisMin, _Y2AxisMax)

            WaveformGraph1.YAxes.Item(1).Range = range

            ' Both range setters clear _Rezoomable(0) after an explicit range is applied.
            _Rezoomable(0) = False

            _YZoomingOut = False

        End Set
    End Property

    Public Property Y2AxisMax() As Double
        Get
            Return _Y2AxisMax
        End Get
        Set(ByVal value As Double)
            _YZoomingOut = True
            ' Mirrors the minimum setter: with min 2 and value 2 the maximum becomes 2.2; with
            ' value -10 it becomes -9, so the maximum stays above the minimum.
            If _Y2AxisMin = value Then
                _Y2AxisMax = value + (0.1 * Math.Abs(value))
            Else
                _Y2AxisMax = value
            End If

            _YRange(1) = _Y2AxisMax - _Y2AxisMin
            Dim range As New Range(_Y2AxisMin, _Y2AxisMax)

            WaveformGraph1.YAxes.Item(1).Range = range
            ' The automatic rescale runs only when both Y spans are positive and _AutoYAxesEnabled
            ' is set. With a zero or inverted span on either axis, only the plain range assignment
            ' above applies.
            If _YRange(0) > 0 And _YRange(1) > 0 Then
                If _AutoYAxesEnabled Then
                    Call SetYAxes()
                End If

            End If
            _Rezoomable(0) = False

            _YZoomingOut = False
        End Set
    End Property


    ''' <summary>
    ''' Value is feedback on Y2 axes scale 
    ''' </summary>
    Public Property Y2AxisMajorDivisionInterval() As Double
        Get
            ' Passes straight through to the graph, so the value read back is whatever the graph
            ' currently holds, including changes made elsewhere.
            Return WaveformGraph1.YAxes.Item(1).MajorDivisions.Interval
        End Get
        Set(ByVal value As Double)
            WaveformGraph1.YAxes.Item(1).MajorDivisions.Interval = value
        End Set
    End Property
    ''' <summary>
    ''' Value is feedback on X axes scale 
    ''' </summary>
    Public Property XMajorInterval() As Double
        Get
            Return WaveformGraph1.XAxes.Item(0).MajorDivisions.Interval
        End Get
        Set(ByVal value As Double)
            WaveformGraph1.XAxes.Item(0).MajorDivisions.Interval = value
        End Set
    End Property

    Public Property XMinorInterval() As Double
        Get
            Return WaveformGraph1.XAxes.Item(0).MinorDivisions.Interval
        End Get
        Set(ByVal value As Double)
            WaveformGraph1.XAxes.Item(0).MinorDivisions.Interval = value
        End Set
    End Property


    ''' <summary>
    ''' Value is feedback on Y1 axes scale 
    ''' </summary>
    Public Property YMajorInterval() As Double
        Get
            Return WaveformGraph1.YAxes.Item(0).MajorDivisions.Interval
        End Get
        Set(ByVal value As Double)
            WaveformGraph1.YAxes.Item(0).MajorDivisions.Interval = value
        End Set
    End Property
    Public Property YMinorInterval() As Double
        Get
            Return WaveformGraph1.YAxes.Item(0).MinorDivisions.Interval
        End Get
        Set(ByVal value As Double)
            WaveformGraph1.YAxes.Item(0).MinorDivisions.Interval = value
        End Set
    End Property



    ''' <summary>
    ''' CompressionFactor and the simple properties that follow only store and return their backing
    ''' fields, with no side effects on the graph.
    ''' </summary>
    Public Property CompressionFactor() As Integer
        Get
            Return _CompressionFactor
        End Get
        Set(ByVal value As Integer)
            _CompressionFactor = value
        End Set
    End Property

    Public Property FileCount() As Integer
        Get
            Return _FileCount

        End Get
        Set(ByVal value As Integer)
            _FileCount = value
        End Set
    End Property

    Public Property CoreFileName() As String
        Get
            Return _CoreFileName
        End Get
        Set(ByVal value As String)
            _CoreFileName = value
        End Set
    End Property

    Public Property ValueCount() As Integer
        Get
            Return _ValueCount

        End Get
        Set(ByVal value As Integer)
            _ValueCount = value
        End Set
    End Property

    Public Property Period() As Double
        Get
            Return _Period

        End Get
        Set(ByVal value As Double)
            _Period = value
            ' The section is refreshed only when the first plot already holds X data, so setting
            ' Period before any trace is plotted just stores the value.
            If WaveformGraph1.Plots.Count > 0 Then
                If WaveformGraph1.Plots(0).GetXData.Length > 0 Then
                    UpdateSection()
                End If
            End If

        End Set
    End Property


    Public ReadOnly Property Image() As Image
        Get
            ' Renders the graph's current state to a new image on every read.
            Return WaveformGraph1.ToImage()
        End Get

    End Property

    Public Property AutoRescan() As Boolean
        Get
            Return _AutoRescan
        End Get
        Set(ByVal value As Boolean)
            _AutoRescan = value
            ' The rescan button is shown only when auto-rescan is off, the chart is rescannable
            ' and not live. Rescannable applies the same rule, so the two can be set in either
            ' order. A later change to _Live does not update the button through these setters.
            If value = True Then
                Me.RescanButton.Visible = False
            Else
                If _Rescannable And Not _Live Then
                    Me.RescanButton.Visible = True
                Else
                    Me.RescanButton.Visible = False
                End If
            End If
        End Set
    End Property

    Public Property Rescannable() As Boolean
        Get
            Return _Rescannable

        End Get
        Set(ByVal value As Boolean)
            _Rescannable = value
            If value = True And Not _AutoRescan Then
                If Not _Live Then
                    Me.RescanButton.Visible = True
                Else
                    Me.RescanButton.Visible = False
                End If

            Else
                Me.RescanButton.Visible = False
            End If
        End Set
    End Property


    Public Property SectionVisible() As Boolean
        Get
            Return _SectionVisible
        End Get
        Set(ByVal value As Boolean)
            _SectionVisible = value
            Me.SectionPanel.Visible = _SectionVisible
        End Set
    End Property

    ''' <summary>
    ''' SectionLeft is a fraction of the section panel's width. With a 400-pixel panel and 0.25 the
    ''' left box becomes 100 pixels wide. Convert.ToInt32 rounds to the nearest integer.
    ''' </summary>
    Public Property SectionLeft() As Double
        Get
            Return _SectionLeft
        End Get
        Set(ByVal value As Double)
            _SectionLeft = value
            ' While the section is hidden only the field changes; the box width is not adjusted by
            ' this setter when the section is later shown.
            If _SectionVisible = True Then
                Me.LeftTextBox.Width = Convert.ToInt32(SectionPanel.Width * _SectionLeft)

            End If

        End Set
    End Property

    Public Property SectionRight() As Double
        Get
            Return _SectionRight
        End Get
        Set(ByVal value As Double)
            _SectionRight = value
            If _SectionVisible = True Then
                ' SectionRight is measured from the left edge, so the right box takes the
                ' remaining width: with a 400-pixel panel and 0.75 it becomes 100 pixels.
                Me.RightTextBox.Width = Convert.ToInt32(SectionPanel.Width * (1.0 - _SectionRight))
            End If
        End Set
    End Property

    Public ReadOnly Property IsNew() As Boolean
        Get
            Return _IsNew

        End Get

    End Property


    Public Property ChannelNumber() As Integer
        Get
            Return _ChannelNumber

        End Get
        Set(ByVal value As Integer)
            _ChannelNumber = value

        End Set
    End Property


    Public Property YAxisIsVisible() As Boolean
        Get
            ' Index 0 is the primary Y axis, which carries current and power traces.
            Return WaveformGraph1.YAxes(0).Visible
        End Get
        Set(ByVal value As Boolean)
            WaveformGraph1.YAxes(0).Visible = value
        End Set
    End Property

    Public Property Y2AxisIsVisible() As Boolean
        Get
            Return WaveformGraph1.YAxes(1).Visible
        End Get
        Set(ByVal value As Boolean)
            WaveformGraph1.YAxes(1).Visible = value
        End Set
    End Property

    Public Property LegendVisible() As Boolean
        Get
            Return _LegendVisible
        End Get
        Set(ByVal value As Boolean)
            _LegendVisible = value
            SplitContainer1.Visible = _LegendVisible

        End Set
    End Property

    Public Property ValueSeparator() As Char
        Get
            Return _ValueSeparator
        End Get
        Set(ByVal value As Char)
            _ValueSeparator = value
        End Set
    End Property
    Public Property FileType() As String
        Get
            Return _FileType
        End Get
        Set(ByVal value As String)
            _FileType = value
        End Set
    End Property


    Public Property StartTime() As DateTime
        Get
            Return _StartTime
        End Get
        Set(ByVal value As DateTime)
            _StartTime = value
        End Set
    End Property

    ''' <summary>
    ''' Removes plots and legend entries only; the per-kind trace counters, channel arrays and
    ''' cursor fields are not changed here.
    ''' </summary>
    Public Sub ClearTraces()
        WaveformGraph1.Plots.Clear()

        Legend1.Items.Clear()

    End Sub

    Public Sub ShowControls()
        ' The control strip is shown at a fixed height of 44 pixels.
        SplitContainer1.Size = New Size(SplitContainer1.Width, 44)
        SplitContainer1.Visible = True
        ' Wide strips keep 450 pixels to the right of the splitter: at width 800 the splitter sits
        ' at 350. Strips of 550 pixels or less get a fixed splitter distance of 100.
        If SplitContainer1.Width > 550 Then
            SplitContainer1.SplitterDistance = SplitContainer1.Width - 450
        Else
            SplitContainer1.SplitterDistance = 100
        End If
        ' The logo sits farther from the right edge (95 rather than 35 pixels) when the secondary
        ' Y axis is shown. PrepareTrace and StartTrace repeat the same placement.
        If WaveformGraph1.YAxes(1).Visible Then
            Me.LogoLabel.Location = New Point(Me.Width - Me.LogoLabel.Width - 95, Me.LogoLabel.Location.Y)
        Else
            Me.LogoLabel.Location = New Point(Me.Width - Me.LogoLabel.Width - 35, Me.LogoLabel.Location.Y)
        End If

    End Sub

    ''' <summary>
    ''' Hides the strip by collapsing its height to zero; Visible stays as it was, and ShowControls
    ''' restores the height.
    ''' </summary>
    Public Sub HideControls()
        SplitContainer1.Size = New Size(SplitContainer1.Width, 0)
    End Sub

    ''' <summary>
    ''' Adds one plot and its legend entry per call. The trace kind picks the Y axis, the colour,
    ''' the caption and the per-kind counter. Errors are logged, not rethrown, so a failure partway
    ''' can leave a legend entry without a plot in the graph.
    ''' </summary>
    Public Sub PrepareTrace(ByVal Interval As Double, ByVal TraceName As String, ByVal Kind As TraceType, Optional ByVal Channel As Integer = 0)

        ' The plot starts bound to the primary Y axis; the Select Case below reassigns the axis
        ' according to Kind.
        Dim plot1 = New NationalInstruments.UI.WaveformPlot(WaveformGraph1.XAxes.Item(0), WaveformGraph1.YAxes(0))

        Dim legendItem1 = New NationalInstruments.UI.LegendItem
        Dim numberformat As New NationalInstruments.UI.FormatString(NationalInstruments.UI.FormatStringMode.Numeric, "F2")

        Dim buffer(0) As Double

        Try
            legendItem1.Source = plot1
            legendItem1.Text = TraceName
            Legend1.Items.Add(legendItem1)


            ' For each kind, the per-kind count indexes both the colour palette and the channel
            ' array and is then incremented. The number of traces per kind is therefore limited by
            ' those arrays' sizes. Captions show the channel 1-based, so Channel 0 reads "Ch1".
            Select Case Kind
                Case TraceType.Voltage
                    CType(plot1, XYPlot).YAxis = WaveformGraph1.YAxes(1)
                    _ShowVoltage = True
                    plot1.LineColor = VoltagePlotColor(VoltTraceCount)
                    VoltTraceChannel(VoltTraceCount) = Channel
                    VoltTraceCount += CByte(1)
                    WaveformGraph1.YAxes(1).Caption = "Voltage Ch" & (Channel + 1).ToString & " / V"
                    WaveformGraph1.YAxes(1).Visible = True
                Case TraceType.Current
                    CType(plot1, XYPlot).YAxis = WaveformGraph1.YAxes(0)
                    _ShowCurrent = True
                    plot1.LineColor = CurrentPlotColor(CurrentTraceCount)
                    CurrentTraceChannel(CurrentTraceCount) = Channel
                    CurrentTraceCount += CByte(1)
                    WaveformGraph1.YAxes(0).Caption = "Current Ch" & (Channel + 1).ToString & " / A"
                    WaveformGraph1.YAxes(0).Visible = True
                Case TraceType.Power
                    CType(plot1, XYPlot).YAxis = WaveformGraph1.YAxes(0)
                    _ShowPower = True
                    plot1.LineColor = PowerPlotColor(PowerTraceCount)
                    PowerTraceChannel(PowerTraceCount) = Channel
                    PowerTraceCount += CByte(1)
                    WaveformGraph1.YAxes(0).Caption = "Power / W"
                    WaveformGraph1.YAxes(0).CaptionForeColor = Color.Black
                    WaveformGraph1.YAxes(0).Visible = True
            End Select

            Me.CalcButton.Visible = True


            With plot1
                .ProcessSpecialValues = True
                ' Lets the plot keep up to ten million points in its history.
                .HistoryCapacity = 10000000

                ' DefaultIncrement sets the X spacing between successive points when data is
                ' appended later.
                .DefaultIncrement = Interval    ' time between plot pts
                ' The plot does not rescale the axes itself; axis ranges are set by this class,
                ' for example through SetYAxes.
                .CanScaleXAxis = False
                .CanScaleYAxis = False
            End With

            CType(plot1, XYPlot).ToolTipsEnabled = True
            CType(plot1, XYPlot).ToolTipXFormat = numberformat
            CType(plot1, XYPlot).ToolTipYFormat = numberformat

            WaveformGraph1.Plots.Add(plot1)
            ' Layout is suspended while the X axis mode and cursors change, and resumed further
            ' down.
            WaveformGraph1.SuspendLayout()
            WaveformGraph1.XAxes(0).Mode = AxisMode.Fixed

            ' The first plot gets four hidden cursors: XCursor and OCursor are vertical lines,
            ' HCursor1 and HCursor2 are horizontal lines.
            If WaveformGraph1.Plots.Count = 1 Then
                XCursor = New NationalInstruments.UI.XYCursor
                XCursor.Visible = False
                XCursor.Plot = WaveformGraph1.Plots(WaveformGraph1.Plots.Count - 1)
                XCursor.HorizontalCrosshairMode = CursorCrosshairMode.Hidden
                XCursor.VerticalCrosshairMode = CursorCrosshairMode.Extended
                XCursor.PointStyle = PointStyle.Cross
                WaveformGraph1.Cursors.Add(XCursor)

                OCursor = New NationalInstruments.UI.XYCursor
                OCursor.Visible = False
                OCursor.Plot = WaveformGraph1.Plots(WaveformGraph1.Plots.Count - 1)
                OCursor.HorizontalCrosshairMode = CursorCrosshairMode.Hidden
                OCursor.VerticalCrosshairMode = CursorCrosshairMode.Extended
                OCursor.PointStyle = PointStyle.EmptyCircle
                WaveformGraph1.Cursors.Add(OCursor)


                HCursor1 = New NationalInstruments.UI.XYCursor
                HCursor1.Visible = False
                HCursor1.Plot = WaveformGraph1.Plots(WaveformGraph1.Plots.Count - 1)
                HCursor1.HorizontalCrosshairMode = CursorCrosshairMode.Extended
                HCursor1.VerticalCrosshairMode = CursorCrosshairMode.Hidden
                HCursor1.PointStyle = PointStyle.None
                ' The horizontal cursors snap to the nearest data point of the first plot.
                HCursor1.SnapMode = CursorSnapMode.NearestPoint

                WaveformGraph1.Cursors.Add(HCursor1)

                HCursor2 = New NationalInstruments.UI.XYCursor
                HCursor2.Visible = False
                HCursor2.Plot = WaveformGraph1.Plots(WaveformGraph1.Plots.Count - 1)
                HCursor2.HorizontalCrosshairMode = CursorCrosshairMode.Extended
                HCursor2.VerticalCrosshairMode = CursorCrosshairMode.Hidden
                HCursor2.PointStyle = PointStyle.None
                HCursor2.SnapMode = CursorSnapMode.NearestPoint

                WaveformGraph1.Cursors.Add(HCursor2)

            Else

                ' Each later plot creates a new XCursor2 and OCursor2 bound to the newest plot.
                ' Earlier instances stay in the graph's Cursors collection, but the fields now
                ' refer only to the latest ones.
                XCursor2 = New NationalInstruments.UI.XYCursor
                XCursor2.Visible = False
                XCursor2.Plot = WaveformGraph1.Plots(WaveformGraph1.Plots.Count - 1)
                XCursor2.HorizontalCrosshairMode = CursorCrosshairMode.Hidden
                XCursor2.VerticalCrosshairMode = CursorCrosshairMode.Extended
                XCursor2.PointStyle = PointStyle.Cross
                WaveformGraph1.Cursors.Add(XCursor2)


                OCursor2 = New NationalInstruments.UI.XYCursor
                OCursor2.Visible = False
                OCursor2.Plot = WaveformGraph1.Plots(WaveformGraph1.Plots.Count - 1)
                OCursor2.HorizontalCrosshairMode = CursorCrosshairMode.Hidden
                OCursor2.VerticalCrosshairMode = CursorCrosshairMode.Extended
                OCursor2.PointStyle = PointStyle.EmptyCircle
                WaveformGraph1.Cursors.Add(OCursor2)
                _Cursor2Visible = True

            End If

            ' For recorded (non-live) data, the X extent bookkeeping starts from the current X
            ' axis range.
            If Not _Live Then
                _XLowest = _XAxisMin
                _XHighest = _XAxisMax

            End If

            WaveformGraph1.ResumeLayout()

            If WaveformGraph1.YAxes(1).Visible Then
                Me.LogoLabel.Location = New Point(Me.Width - Me.LogoLabel.Width - 95, Me.LogoLabel.Location.Y)
            Else
                Me.LogoLabel.Location = New Point(Me.Width - Me.LogoLabel.Width - 35, Me.LogoLabel.Location.Y)

            End If

        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)

        End Try
    End Sub

    ''' <summary>
    ''' TraceIndex must address a plot already added by PrepareTrace; otherwise indexing Plots
    ''' throws, and the exception is only logged.
    ''' </summary>
    Public Sub StartTrace(ByVal YValue As Double, ByVal Interval As Double, ByVal TraceIndex As Integer)
        Dim value(0) As Double
        Try
            value(0) = YValue
            ' Plots a single value starting at X = 0.0 with Interval as the spacing, which becomes
            ' the first point of the trace.
            WaveformGraph1.Plots(TraceIndex).PlotY(value, 0.0, Interval)
            _IsNew = False
            ' Rescales the Y axes unconditionally, unlike the Y2AxisMax setter, which checks
            ' _AutoYAxesEnabled.
            SetYAxes()
            WaveformGraph1.ResumeLayout()
            ' The section display is refreshed only while it is visible.
            If SectionVisible Then
                UpdateSection()
            End If


            If WaveformGraph1.YAxes(1).Visible Then
                Me.LogoLabel.Location = New Point(Me.Width - Me.LogoLabel.Width - 95, Me.LogoLabel.Location.Y)
            Else
                Me.LogoLabel.Location = New Point(Me.Width - Me.LogoLabel.Width - 35, Me.LogoLabel.Location.Y)
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)

        End Try
    End Sub

End Class
