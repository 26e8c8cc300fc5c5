' A chart window that plots histograms as column series on Chart1, scales the x axis with an
' engineering prefix, and can save the picture or the bin data. A caller sets XMin and XMax first,
' which makes SetXEngineering choose the scale factor and prefix. Each AddHistogramPlot call then
' checks the histogram's interval, records it, adds a series, widens the x range and rebuilds both
' axes. The axes are rebuilt through SetXAxis and SetYAxis, which round steps with Next125,
' NextHigher and NextLower. _XEngineeringIndex, _YMax, _Log, PlotCount and _IsVisible are shared
' by these paths, and ClearPlots resets the series and the colour count between sets of plots.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Imaging

Public Class StatisticsChart
    ''' <summary>
    ''' Busy-waits for more than DelayTime milliseconds of Environment.TickCount and calls
    ''' Application.DoEvents on each pass, so pending repaints run during the wait. SaveImage calls
    ''' it after Chart1.Update so the recoloured chart is on screen before the capture.
    ''' </summary>
    Private Sub Delay(ByVal DelayTime As Long)
        Dim StartTime As Long = Environment.TickCount
        Do
            Application.DoEvents()
        Loop While Environment.TickCount - StartTime <= DelayTime
    End Sub

    ''' <summary>
    ''' Works as a floor-style remainder, because subtracting just under 0.5 before rounding makes
    ''' Math.Round act like Math.Floor; the result takes the sign of Base. Modulo(13, 10) rounds 0.8
    ''' to 1 and returns 3. Modulo(-3, 10) rounds -0.8 to -1 and returns 7.
    ''' </summary>
    Private Function Modulo(ByVal Number As Integer, ByVal Base As Integer) As Integer
        ' replacement for VB6 Modulo
        Dim SubModulo As Integer = Base * Math.Round(Number / Base - 0.4999999999, 0)
        Return Number - SubModulo
    End Function

#Region "Property declarations"
    ''' <summary>
    ''' Shared by the Log, YLog and menu toggle paths; the AddHistogramPlot and resize calls pass it
    ''' to SetYAxis, so it decides the Y scale.
    ''' </summary>
    Private _Log As Boolean = False
    Private _XTitle As String
    Private _XUnit As String
    Private _YTitle As String
    Private _Data As Double(,)
    Private _PointCount As Integer = 0
    Private _SeriesCount As Integer = 0 ' not used, see SeriesCount property
    ''' <summary>
    ''' Bounds are kept in base units; the axis receives them multiplied by the current engineering
    ''' factor.
    ''' </summary>
    Private _XMin As Double = -100000000000.0
    Private _XMax As Double = +100000000000.0
    Private _YMin As Double = 0.0
    ''' <summary>
    ''' Starts tiny so the first histogram's largest bin replaces it; AddHistogramPlot only ever
    ''' raises it.
    ''' </summary>
    Private _YMax As Double = 0.000000001
    Private _XMajorDivision As Byte
    Private _XMinorDivision As Byte
    Private _YMajorDivision As Byte
    Private _YMinorDivision As Byte
    Private _ShowLegend As Boolean = True
    Private _ShowCursor As Boolean = False
    Private _DataPointSize As Byte
    Private _Comment As String = String.Empty
    ''' <summary>
    ''' One flag per series position. AddHistogramPlot grows it and ClearPlots keeps it, so a
    ''' re-added plot at the same position gets its earlier visibility.
    ''' </summary>
    Private _IsVisible As Boolean() = New Boolean() {}
    ''' <summary>
    ''' A placeholder series that ClearPlots adds and AddHistogramPlot removes once a real series is
    ''' in the chart.
    ''' </summary>
    Private _DummySeries As Series
    Private _ShowPct As Boolean = False
#End Region


#Region "Public properties"

    ''' <summary>
    ''' Maps straight to the window caption.
    ''' </summary>
    Public Property Title() As String
        Get
            Return Text
        End Get
        Set(ByVal Value As String)
            Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Parallel tables indexed by _XEngineeringIndex. The factor turns base-unit x values into
    ''' displayed numbers, and the prefix goes into the axis title, so at index 2 the value 0.000035
    ''' shows as 35 with µ.
    ''' </summary>
    Private EngineeringPrefix As String() = {"", "m", "µ", "n", "p"}
    Private EngineeringFactor As Double() = {1, 1000, 1000000, 1000000000.0, 1000000000000.0}
    ''' <summary>
    ''' Only SetXEngineering changes this index; every x value written to the axis, a data point or
    ''' the cursor is multiplied by the factor it selects.
    ''' </summary>
    Private _XEngineeringIndex As Byte = 0
    Private _XDecimals As Byte = 3

    ''' <summary>
    ''' The getter returns the composed axis title, not _XTitle. With XTitle "Time", XUnit "s" and
    ''' index 2, the axis reads "Time / µs".
    ''' </summary>
    Public Property XTitle() As String
        Get
            Return Chart1.ChartAreas.Item(0).AxisX.Title
        End Get
        Set(ByVal Value As String)
            _XTitle = Value
            Chart1.ChartAreas.Item(0).AxisX.Title = _XTitle + " / " + EngineeringPrefix(_XEngineeringIndex) + _XUnit
        End Set
    End Property


    ''' <summary>
    ''' Setting the unit rebuilds the title from _XTitle and the current prefix, so XTitle and XUnit
    ''' can be set in either order.
    ''' </summary>
    Public Property XUnit() As String
        Get
            Return _XUnit
        End Get
        Set(ByVal Value As String)
            _XUnit = Value
            Chart1.ChartAreas.Item(0).AxisX.Title = _XTitle + " / " + EngineeringPrefix(_XEngineeringIndex) + _XUnit
        End Set
    End Property


    Public Property YTitle() As String
        Get
            Return Chart1.ChartAreas.Item(0).AxisY.Title
        End Get
        Set(ByVal Value As String)
            _YTitle = Value
            Chart1.ChartAreas.Item(0).AxisY.Title = _YTitle
        End Set
    End Property

    ''' <summary>
    ''' The setter makes the X axis base-10 logarithmic and also stores _Log, which later SetYAxis
    ''' calls read for the Y axis; the getter reports only the X axis flag.
    ''' </summary>
    Public Property Log() As Boolean
        Get
            Return Chart1.ChartAreas.Item(0).AxisX.IsLogarithmic
        End Get
        Set(ByVal Value As Boolean)
            _Log = Value
            Chart1.ChartAreas.Item(0).AxisX.IsLogarithmic = _Log
            If (_Log) Then Chart1.ChartAreas.Item(0).AxisX.LogarithmBase = 10.0
        End Set
    End Property

    Public Property PointCount() As Integer
        Get
            Return _PointCount
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property

    ''' <summary>
    ''' Counts every series in Chart1, including the placeholder that ClearPlots adds before any
    ''' histogram.
    ''' </summary>
    Public ReadOnly Property SeriesCount() As Integer
        Get
            Return Chart1.Series.Count
        End Get
    End Property

    ''' <summary>
    ''' Each bound setter reruns SetXEngineering, which can change the factor. Set both bounds
    ''' before the intervals, because the interval setters scale by the factor current at that
    ''' moment.
    ''' </summary>
    Public Property XMin() As Double
        Get
            Return _XMin
        End Get
        Set(ByVal Value As Double)
            _XMin = Value
            SetXEngineering(_XMax, _XMin)
        End Set
    End Property

    Public Property XMax() As Double
        Get
            Return _XMax
        End Get
        Set(ByVal Value As Double)
            _XMax = Value
            SetXEngineering(_XMax, _XMin)
        End Set
    End Property

    ''' <summary>
    ''' Y values get no engineering scaling, so the bound goes to the axis as given. In linear mode
    ''' SetYAxis later forces the minimum to 0 and uses _YMin only to size the step.
    ''' </summary>
    Public Property YMin() As Double
        Get
            Return _YMin
        End Get
        Set(ByVal Value As Double)
            _YMin = Value
            Chart1.ChartAreas.Item(0).AxisY.Minimum = _YMin
        End Set
    End Property

    Public Property YMax() As Double
        Get
            Return _YMax
        End Get
        Set(ByVal Value As Double)
            _YMax = Value
            Chart1.ChartAreas.Item(0).AxisY.Maximum = _YMax
        End Set
    End Property

    Public Property XMajorInterval() As Double
        Get
            ' Intervals are stored on the axis in display units and converted back here.
            ' AddHistogramPlot compares the result within rounding against the histogram interval.
            Return Chart1.ChartAreas.Item(0).AxisX.MajorGrid.Interval / EngineeringFactor(_XEngineeringIndex)
        End Get
        Set(ByVal Value As Double)
            ' The value is in base units. Grid and tick marks use it scaled, and labels go on
            ' every fifth grid line, so 0.0002 at index 2 gives a grid of 200 and labels every
            ' 1000. SetXAxis overwrites the grid and tick intervals on its next run.
            Chart1.ChartAreas.Item(0).AxisX.MajorGrid.Interval = EngineeringFactor(_XEngineeringIndex) * Value
            Chart1.ChartAreas.Item(0).AxisX.Interval = 5 * EngineeringFactor(_XEngineeringIndex) * Value
            Chart1.ChartAreas.Item(0).AxisX.MajorTickMark.Interval = EngineeringFactor(_XEngineeringIndex) * Value
        End Set
    End Property


    Public Property XMinorInterval() As Double
        Get
            ' The value is in base units and is scaled like the major interval; SetXAxis also
            ' replaces it.
            Return Chart1.ChartAreas.Item(0).AxisX.MinorGrid.Interval / EngineeringFactor(_XEngineeringIndex)
        End Get
        Set(ByVal Value As Double)
            Chart1.ChartAreas.Item(0).AxisX.MinorGrid.Interval = EngineeringFactor(_XEngineeringIndex) * Value
            Chart1.ChartAreas.Item(0).AxisX.MinorTickMark.Interval = EngineeringFactor(_XEngineeringIndex) * Value
        End Set
    End Property

    Public Property YMajorInterval() As Double
        Get
            Return Chart1.ChartAreas.Item(0).AxisY.MajorGrid.Interval
        End Get
        Set(ByVal Value As Double)
            ' Y intervals are in data units with no scaling; SetYAxis overwrites them whenever it
            ' runs.
            Chart1.ChartAreas.Item(0).AxisY.MajorGrid.Interval = Value
            Chart1.ChartAreas.Item(0).AxisY.MajorTickMark.Interval = Value
        End Set
    End Property

    Public Property YMinorInterval() As Double
        Get
            Return Chart1.ChartAreas.Item(0).AxisY.MinorGrid.Interval
        End Get
        Set(ByVal Value As Double)
            Chart1.ChartAreas.Item(0).AxisY.MinorGrid.Interval = Value
            Chart1.ChartAreas.Item(0).AxisY.MinorTickMark.Interval = Value
            ' Labels are placed on every second minor interval.
            Chart1.ChartAreas.Item(0).AxisY.Interval = 2 * Value
        End Set
    End Property

    Public Property ShowLegend() As Boolean
        Get
            Return _ShowLegend
        End Get
        Set(ByVal Value As Boolean)
            ' AddHistogramPlot disables the legend after each plot, so this setting holds only
            ' until the next plot is added.
            _ShowLegend = Value
            Chart1.Legends.Item(0).Enabled = _ShowLegend
        End Set
    End Property

    Public Property ShowCursor() As Boolean
        Get
            Return _ShowCursor
        End Get
        Set(ByVal Value As Boolean)
            ' Only stored; the cursor is drawn by the menu handler, which doesn't read this flag.
            _ShowCursor = Value
        End Set
    End Property

    ''' <summary>
    ''' As the default property it is reached as chart(i) and indexes Chart1.Series by position,
    ''' placeholder included.
    ''' </summary>
    Default Public Property LegendText(ByVal Index As Byte) As String
        Get
            ' Out-of-range indexes read as empty and writes are ignored.
            If Index >= 0 And Index <= Chart1.Series.Count - 1 Then
                Return Chart1.Series.Item(Index).LegendText
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            If Index >= 0 And Index <= Chart1.Series.Count - 1 Then
                Chart1.Series.Item(Index).LegendText = Value
            End If
        End Set
    End Property

    Public Property DataPointSize() As Byte
        Get
            Return _DataPointSize
        End Get
        Set(ByVal Value As Byte)
            _DataPointSize = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared without a type, so it is Object, and CBool turns the assigned value into a Boolean.
    ''' AddHistogramPlot reads it for each plot, so existing series keep the mode they were built
    ''' in.
    ''' </summary>
    Public Property ShowPct
        Get
            Return _ShowPct
        End Get
        Set(ByVal Value)
            _ShowPct = CBool(Value)
        End Set
    End Property

    Public Property Comment() As String
        Get
            Return _Comment
        End Get
        Set(ByVal Value As String)
            _Comment = Value
        End Set
    End Property

    Public ReadOnly Property Image() As Image
        Get
            Dim TmpImage As Image
            ' A fresh bitmap one pixel larger than Chart1 in each direction; nothing is drawn into
            ' it here, while Screenshot is the member that copies screen pixels.
            TmpImage = New System.Drawing.Bitmap(Chart1.Width + 1, Chart1.Height + 1)
            Return TmpImage
        End Get
    End Property

    Public Property SeriesIsVisible(ByVal SeriesIndex As Integer) As Boolean
        Get
            ' Reads False and ignores writes for positions beyond _IsVisible. The array grows only
            ' as histograms are added, so a flag can't be set ahead of its plot.
            Return SeriesIndex < _IsVisible.Length AndAlso _IsVisible(SeriesIndex)
        End Get
        Set(ByVal value As Boolean)
            If SeriesIndex < _IsVisible.Length Then _IsVisible(SeriesIndex) = value
        End Set
    End Property

    Public Property YLog() As Boolean
        Get
            Return _Log
        End Get
        Set(ByVal Value As Boolean)
            ' Only stores _Log; the Y axis changes at the next SetYAxis(_Log), such as the next
            ' AddHistogramPlot or resize.
            _Log = Value
        End Set
    End Property

    Public Property Logo() As String
        Get
            Return Chart1.ChartAreas(0).BackImage
        End Get
        Set(ByVal Value As String)
            ' The string is handed to the plot area's BackImage as is.
            Chart1.ChartAreas(0).BackImage = Value
        End Set
    End Property

    ''' <summary>
    ''' Picks the prefix from the larger magnitude of the two bounds, and a decimal count per decade
    ''' within that prefix, then writes the scaled bounds and the title. For bounds 0 and 0.0035 the
    ''' proxy is 0.0035, which is above 0.001, giving index 1 (milli), and below 0.01, giving two
    ''' decimals; the axis then runs from 0 to 3.5. A proxy of exactly 1 falls to milli, and bounds
    ''' that are both zero land on index 4.
    ''' </summary>
    Private Sub SetXEngineering(ByVal MaxXValue As Double, ByVal MinXValue As Double)
        Dim MaxValProxy As Double = Math.Abs(MaxXValue)
        If Math.Abs(MinXValue) > MaxValProxy Then MaxValProxy = Math.Abs(MinXValue)
        If MaxValProxy > 1 Then
            _XEngineeringIndex = 0
            If MaxValProxy > 100 Then
                _XDecimals = 0
            ElseIf MaxValProxy > 10 Then
                _XDecimals = 1
            Else
                _XDecimals = 2
            End If
        ElseIf MaxValProxy > 0.001 Then ' displaying in Mili, Milli,...
            _XEngineeringIndex = 1
            If MaxValProxy > 0.1 Then
                _XDecimals = 0
            ElseIf MaxValProxy > 0.01 Then
                _XDecimals = 1
            Else
                _XDecimals = 2
            End If
        ElseIf MaxValProxy > 0.000001 Then ' displaying in Micro, Milli,...
            _XEngineeringIndex = 2
            If MaxValProxy > 0.0001 Then
                _XDecimals = 0
            ElseIf MaxValProxy > 0.00001 Then
                _XDecimals = 1
            Else
                _XDecimals = 2
            End If
        ElseIf MaxValProxy > 0.000000001 Then ' displaying in Nano, Milli,...
            _XEngineeringIndex = 3
            If MaxValProxy > 0.0000001 Then
                _XDecimals = 0
            ElseIf MaxValProxy > 0.00000001 Then
                _XDecimals = 1
            Else
                _XDecimals = 2
            End If
        Else
            _XEngineeringIndex = 4
            If MaxValProxy > 0.0000000001 Then
                _XDecimals = 0
            ElseIf MaxValProxy > 0.00000000001 Then
                _XDecimals = 1
            Else
                _XDecimals = 2
            End If
        End If
        ' The bounds written here come from the fields rather than the parameters; the shown
        ' callers pass those same fields.
        Chart1.ChartAreas.Item(0).AxisX.Maximum = _XMax * EngineeringFactor(_XEngineeringIndex)
        Chart1.ChartAreas.Item(0).AxisX.Minimum = _XMin * EngineeringFactor(_XEngineeringIndex)
        Chart1.ChartAreas.Item(0).AxisX.Title = _XTitle + " / " + EngineeringPrefix(_XEngineeringIndex) + _XUnit
    End Sub
#End Region

#Region "Internal functions"
    ''' <summary>
    ''' Rounds a target step to a tidy value and returns through DecimalPlaces the decimals its
    ''' labels need. DecimalPlaces is minus the rounded-down log10 of the target, Interim is that
    ''' power of ten, and the ratio picks 5, 2.5 or 2 times Interim; below 2 the result ends as
    ''' Interim itself. Target 37 gives DecimalPlaces -1, Interim 10 and ratio 3.7, so 25, with
    ''' decimals clamped to 0. Target 0.037 gives 0.025 with 2 decimals.
    ''' </summary>
    Private Function Next125(ByVal Target As Double, ByRef DecimalPlaces As Integer) As Double
        Dim Interim As Double
        Dim Result As Double = 1.0
        Try
            ' A zero target returns 1 and leaves the caller's DecimalPlaces unchanged; after a
            ' logged exception the result is also 1.
            If Target = 0 Then Return 1.0
            DecimalPlaces = -Math.Round(Math.Log10(Math.Abs(Target)) - 0.5)
            Interim = (10.0 ^ (-DecimalPlaces)) ' 1st guess at a quantitized value
            If Target / Interim >= 5.0 Then : Result = 5.0 * Interim
            ElseIf Target / Interim >= 2.5 Then : Result = 2.5 * Interim
            ElseIf Target / Interim >= 2.0 Then : Result = 2.0 * Interim
            Else
                If Target / Interim >= 1.25 Then Result = 1.25 * Interim
                Result = Interim
            End If
        Catch ex As Exception : Form1.ProgramLogging(ex.ToString())
        End Try
        If DecimalPlaces < 0 Then DecimalPlaces = 0
        Return Result
    End Function

    ''' <summary>
    ''' Rounds down to a multiple of Quantization: 37 with step 25 gives round(0.98) = 1, so 25.
    ''' After a logged exception the function ends without a Return and yields 0.
    ''' </summary>
    Private Function NextLower(ByVal OriginalValue As Double, ByVal Quantization As Double) As Double
        Try
            Return Quantization * Math.Round(OriginalValue / Quantization - 0.5)
        Catch ex As Exception : Form1.ProgramLogging(ex.ToString())
        End Try
    End Function

    ''' <summary>
    ''' Rounds up: 37 with step 25 gives round(1.98) = 2, so 50. Math.Round sends halves to the even
    ''' neighbour, so 75 with step 25 gives round(3.5) = 4, so 100.
    ''' </summary>
    Private Function NextHigher(ByVal OriginalValue As Double, ByVal Quantization As Double) As Double
        Try
            Return Quantization * Math.Round(OriginalValue / Quantization + 0.5)
        Catch ex As Exception : Form1.ProgramLogging(ex.ToString())
        End Try
    End Function

    ''' <summary>
    ''' Moves a grid interval one place up the sequence 1, 1.25, 2, 2.5, 5, 10, 12.5 times a power
    ''' of ten, with thresholds set just under each mark to absorb rounding. 2.5 gives Interim 1 and
    ''' ratio 2.5, so 5; 12.5 gives Interim 10 and ratio 1.25, so 20.
    ''' </summary>
    Private Function NextInterval(ByVal OldInterval As Double) As Double
        Dim Interim As Double
        Dim Result As Double = OldInterval
        Try
            Interim = (10.0 ^ Math.Round(Math.Log10(OldInterval) - 0.5))
            If (OldInterval / Interim >= 9.99) Then : Result = 12.5 * Interim
            ElseIf (OldInterval / Interim >= 4.99) Then : Result = 10 * Interim
            ElseIf (OldInterval / Interim >= 2.49) Then : Result = 5 * Interim
            ElseIf (OldInterval / Interim >= 1.99) Then : Result = 2.5 * Interim
            ElseIf (OldInterval / Interim >= 1.249) Then : Result = 2 * Interim
            Else : Result = 1.25 * Interim
            End If
        Catch ex As Exception : Form1.ProgramLogging(ex.ToString())
        End Try
        Return Result
    End Function

    Private Function Decimals(ByVal Value As Double) As Integer
        '  Finds number of digits needed for "Value" to be displayed w/o leading or trailing zeroes
        Dim Residual, Original As Double
        Dim Result As Integer = -1
        Original = Value
        Try
            ' Multiplies by ten until no fraction is left and counts the passes. For 0.25 the
            ' residuals are 0.25, then 0.5, then 0, so it returns 2. Whole numbers give 0, and a
            ' negative fraction stops after one pass because its residual is below zero.
            Do
                Residual = Original - System.Math.Truncate(Original)
                Result += 1
                Original *= 10.0
            Loop While Residual > 0.0
            If Result < 0 Then Result = 0
        Catch ex As Exception : Form1.ProgramLogging(ex.ToString())
        End Try
        Return Result
    End Function

    Public Sub SetYAxis(ByVal Logarithmic As Boolean)
        Dim Offset, Exponent As Integer
        Dim ValueFormat As String
        Dim TargetInterval, NewMin, NewMax As Double
        Chart1.ChartAreas.Item(0).AxisY.CustomLabels.Clear()
        If (Logarithmic) Then
            ' Log mode shows four decades that end at the power of ten above _YMax. A _YMax of 37
            ' gives Exponent round(2.07) = 2, an axis from 0.01 to 100 and format F2. Intervals of
            ' 1 on a logarithmic axis give one line per decade.
            Exponent = Math.Round(Math.Log10(_YMax) + 0.5)
            NewMax = (10.0 ^ Exponent)
            Chart1.ChartAreas.Item(0).AxisY.MajorGrid.Interval = 1.0
            Chart1.ChartAreas.Item(0).AxisY.MajorTickMark.Interval = 1.0
            Chart1.ChartAreas.Item(0).AxisY.MinorGrid.Interval = 1.0
            Chart1.ChartAreas.Item(0).AxisY.MinorTickMark.Interval = 1.0
            Chart1.ChartAreas.Item(0).AxisY.Maximum = NewMax
            Chart1.ChartAreas.Item(0).AxisY.Minimum = NewMax / 10000.0
            ' Double.MinValue is the chart's setting for crossing at the axis minimum.
            Chart1.ChartAreas.Item(0).AxisY.Crossing = Double.MinValue
            ValueFormat = "F" + (4 - Exponent).ToString()
            Chart1.ChartAreas.Item(0).AxisY.LabelStyle.Format = ValueFormat
            Chart1.ChartAreas.Item(0).AxisY.LabelStyle.Interval = 1
            Chart1.ChartAreas.Item(0).AxisY.IsLogarithmic = True
        Else                 ' Must be a linear y-scale
            Chart1.ChartAreas.Item(0).AxisY.IsLogarithmic = False
            Chart1.ChartAreas.Item(0).AxisY.Minimum = 0.0

            ' The step aims at about one grid line per 100 pixels of window height. YMax 37, YMin
            ' 0 and height 400 give 9.25, which Next125 turns into 5 with no decimals; NextHigher
            ' then lifts the top to 40.
            TargetInterval = Next125(100.0 * (_YMax - _YMin) / Me.Height, Offset)
            NewMax = NextHigher(_YMax, TargetInterval)
            Chart1.ChartAreas.Item(0).AxisY.MajorGrid.Interval = TargetInterval
            Chart1.ChartAreas.Item(0).AxisY.MajorTickMark.Interval = TargetInterval
            Chart1.ChartAreas.Item(0).AxisY.MinorGrid.Interval = TargetInterval
            Chart1.ChartAreas.Item(0).AxisY.MinorTickMark.Interval = TargetInterval
            ValueFormat = "F" + (Offset).ToString()
            Chart1.ChartAreas.Item(0).AxisY.Maximum = NewMax
            Chart1.ChartAreas.Item(0).AxisY.LabelStyle.Format = ValueFormat
            ' The minimum was just set to 0, so this evaluates to 0 and every offset below is
            ' zero.
            NewMin = (-Chart1.ChartAreas.Item(0).AxisY.Minimum) - TargetInterval * Math.Round((-Chart1.ChartAreas.Item(0).AxisY.Minimum) / TargetInterval)
            Chart1.ChartAreas.Item(0).AxisY.Interval = TargetInterval
            Chart1.ChartAreas.Item(0).AxisY.IntervalOffset = NewMin
            Chart1.ChartAreas.Item(0).AxisY.LabelStyle.Interval = TargetInterval
            Chart1.ChartAreas.Item(0).AxisY.LabelStyle.IntervalOffset = NewMin
            Chart1.ChartAreas.Item(0).AxisY.LabelStyle.Format = ValueFormat
            Chart1.ChartAreas.Item(0).AxisY.MinorGrid.IntervalOffset = NewMin
            Chart1.ChartAreas.Item(0).AxisY.MinorGrid.Interval = TargetInterval
            Chart1.ChartAreas.Item(0).AxisY.MajorGrid.IntervalOffset = NewMin
            Chart1.ChartAreas.Item(0).AxisY.MajorTickMark.IntervalOffset = NewMin
            Chart1.ChartAreas.Item(0).AxisY.MajorTickMark.Interval = TargetInterval

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the x grid in display units, aiming at one line per 100 pixels of width, and rounds
    ''' both axis ends outward to whole steps. Bounds 0 and 0.0035 at milli scale with width 600
    ''' give a target of 0.583, a step of 0.5 with one decimal, and an axis from 0 to 4.0.
    ''' Afterwards XMajorInterval reads 0.0005, and AddHistogramPlot compares new histograms against
    ''' that value.
    ''' </summary>
    Public Sub SetXAxis()
        Dim Offset As Integer
        Dim NewMax, NewMin, TargetInterval As Double
        Dim ValueFormat As String
        Dim CustomLabelCount As Byte

        TargetInterval = Next125(100.0 * EngineeringFactor(_XEngineeringIndex) * (_XMax - _XMin) / Me.Width, Offset)
        NewMax = NextHigher(EngineeringFactor(_XEngineeringIndex) * _XMax, TargetInterval)
        NewMin = NextLower(EngineeringFactor(_XEngineeringIndex) * _XMin, TargetInterval)
        ' A span of more than 255 steps overflows this Byte and throws.
        CustomLabelCount = (NewMax - NewMin) / TargetInterval
        Chart1.ChartAreas.Item(0).AxisX.MajorGrid.Interval = TargetInterval
        Chart1.ChartAreas.Item(0).AxisX.MajorTickMark.Interval = TargetInterval
        Chart1.ChartAreas.Item(0).AxisX.MinorGrid.Interval = TargetInterval
        Chart1.ChartAreas.Item(0).AxisX.MinorTickMark.Interval = TargetInterval
        ValueFormat = "F" + (Offset).ToString()
        Chart1.ChartAreas.Item(0).AxisX.Maximum = NewMax
        Chart1.ChartAreas.Item(0).AxisX.Minimum = NewMin
        Chart1.ChartAreas.Item(0).AxisX.LabelStyle.Format = ValueFormat
        Chart1.ChartAreas.Item(0).AxisX.MajorGrid.Interval = TargetInterval
        Chart1.ChartAreas.Item(0).AxisX.MajorTickMark.Interval = TargetInterval
        Chart1.ChartAreas.Item(0).AxisX.MinorGrid.Interval = TargetInterval
        Chart1.ChartAreas.Item(0).AxisX.MinorTickMark.Interval = TargetInterval
        Chart1.ChartAreas.Item(0).AxisX.LabelStyle.Interval = TargetInterval
        Chart1.ChartAreas.Item(0).AxisX.LabelStyle.IntervalOffset = 0.0
        Chart1.ChartAreas.Item(0).AxisX.MinorGrid.IntervalOffset = 0.0
        Chart1.ChartAreas.Item(0).AxisX.MinorGrid.Interval = TargetInterval
        Chart1.ChartAreas.Item(0).AxisX.MajorGrid.IntervalOffset = 0.0
        Chart1.ChartAreas.Item(0).AxisX.MajorTickMark.IntervalOffset = 0.0
        Chart1.ChartAreas.Item(0).AxisX.MajorTickMark.Interval = TargetInterval
    End Sub

    ''' <summary>
    ''' Parallel arrays filled only by AddHistogramPlot. ClearPlots and DeleteHistogramPlot leave
    ''' them as they are, so SaveData still writes histograms whose series were removed.
    ''' </summary>
    Private _HistogramData As Histogram() = New Histogram() {}
    Private _HistogramName As String() = New String() {}

    ''' <summary>
    ''' The histogram interval must equal XMajorInterval within rounding, or this throws before
    ''' anything is stored. Each call appends to the parallel arrays _HistogramData and _HistogramName that
    ''' SaveData writes.
    ''' </summary>
    Public Sub AddHistogramPlot(ByVal CurveToPlot As Histogram, ByVal LegendText As String)
        Dim NewPlot As New Series
        Dim NewDataPoint As New DataPoint
        Dim Xval(2 * CurveToPlot.BinCount) As Double
        Dim Yval(2 * CurveToPlot.BinCount) As Double
        Dim I As Integer
        ' The tolerance is relative: for an interval of 0.0005 the two values may differ by at
        ' most 5e-13.
        If Math.Abs(CurveToPlot.Interval - Me.XMajorInterval) > 0.000000001 * CurveToPlot.Interval Then Throw New Exception("Interval of histogram plot does not match " & _
                                                                       "interval of histogram graph.")
        ' ReDim Preserve with the old length as the new upper bound grows the array by one element
        ' and keeps earlier entries.
        ReDim Preserve _HistogramData(_HistogramData.Length)
        _HistogramData(_HistogramData.Length - 1) = CurveToPlot
        ReDim Preserve _HistogramName(_HistogramName.Length)
        _HistogramName(_HistogramName.Length - 1) = LegendText

        Xval(0) = Xval(1)
        Yval(0) = 0.0
        Xval(Xval.Length - 1) = Xval(Xval.Length - 2)
        Yval(Yval.Length - 1) = 0.0

        With NewPlot
            .ChartArea = "ChartArea1"
            .ChartType = SeriesChartType.Column
            .Name = LegendText
            .IsXValueIndexed = False
            ' The colour cycles every ten plots, so the eleventh plot (PlotCount 10) reuses the
            ' first PaperColor.
            .Color = PaperColor(Modulo(PlotCount, 10))
            .XAxisType = AxisType.Primary
            .YAxisType = AxisType.Primary
            ' Each bin becomes one column at its centre, scaled to display units: Lo 0, Interval
            ' 0.0005 and bin 2 at milli scale plot at 1.25.
            For I = 0 To CurveToPlot.BinCount - 1
                ' In percent mode a bin of 30 out of a ValueCount of 200 plots as 15. Count mode
                ' plots the raw count and leaves one unit of headroom in _YMax.
                If ShowPct Then
                    NewDataPoint = New DataPoint(EngineeringFactor(_XEngineeringIndex) * (CurveToPlot.Lo + (0.5 + I) * CurveToPlot.Interval), CDbl(100 * CurveToPlot(I)) / CDbl(CurveToPlot.ValueCount))
                    If CDbl(100 * CurveToPlot(I)) / CDbl(CurveToPlot.ValueCount) > _YMax Then _YMax = CDbl(100 * CurveToPlot(I)) / CDbl(CurveToPlot.ValueCount)
                Else
                    NewDataPoint = New DataPoint(EngineeringFactor(_XEngineeringIndex) * (CurveToPlot.Lo + (0.5 + I) * CurveToPlot.Interval), CDbl(CurveToPlot(I)))
                    If CurveToPlot(I) + 1 > _YMax Then _YMax = CurveToPlot(I) + 1
                End If

                .Points.Add(NewDataPoint)
            Next
        End With
        ' #VALX and #VAL are chart keywords replaced by each point's x and y, formatted with three
        ' decimals.
        NewPlot.ToolTip = "#VALX{F3} " & EngineeringPrefix(_XEngineeringIndex) & XUnit & ",  #VAL{F3} %"
        Chart1.Series.Add(NewPlot)
        ' Once a real series exists the placeholder is no longer needed.
        If Chart1.Series.Contains(_DummySeries) Then Chart1.Series.Remove(_DummySeries)
        ' If there are more series than flags, a True flag is appended. Otherwise the stored flag
        ' for the new series' position decides whether it is shown, so visibility survives
        ' ClearPlots and re-adding.
        If _IsVisible.Length < Chart1.Series.Count Then
            ReDim Preserve _IsVisible(_IsVisible.Length)
            _IsVisible(_IsVisible.Length - 1) = True
        Else
            NewPlot.Enabled = _IsVisible(Chart1.Series.Count - 1)
        End If
        ' Counts plots since the last ClearPlots and picks the next colour.
        PlotCount += 1

        ' _XMin and _XMax are written directly, so SetXEngineering does not rerun and the earlier
        ' scale stays. Each pass moves a bound one step in base units: with _XMin 0.001, Lo 0 and
        ' step 0.0005, two passes bring it to 0.
        While (CurveToPlot.Lo < _XMin)
            _XMin -= XMajorInterval
        End While

        While (CurveToPlot.Hi > _XMax)
            _XMax += XMajorInterval
        End While
        ' Hidden whatever ShowLegend was set to.
        Chart1.Legends.Item(0).Enabled = False
        ' The axes are rebuilt after the range and _YMax have grown, so the new series fits.
        SetXAxis()
        SetYAxis(_Log)
        Chart1.Update()
    End Sub

    ''' <summary>
    ''' Removes every series whose name starts with LegendText, so "A" also removes "AB". The body
    ''' runs before the test, so calling it with no series throws on Item(0). PlotCount and the
    ''' histogram arrays are not changed.
    ''' </summary>
    Public Sub DeleteHistogramPlot(ByVal LegendText As String)
        Dim I As Integer = 0
        Do
            If Chart1.Series.Item(I).Name.StartsWith(LegendText) Then
                Chart1.Series.RemoveAt(I)
            Else
                I += 1
            End If
        Loop Until (I = Chart1.Series.Count)
    End Sub

    ''' <summary>
    ''' Empties the chart and adds a transparent placeholder on the secondary axes tied to
    ''' "Legend2". PlotCount is reset so colours restart, while _IsVisible is kept.
    ''' </summary>
    Public Sub ClearPlots()
        Chart1.Series.Clear()
        _DummySeries = New Series
        _DummySeries.XAxisType = AxisType.Secondary
        _DummySeries.YAxisType = AxisType.Secondary
        _DummySeries.Legend = "Legend2"
        _DummySeries.Color = Color.Transparent
        Chart1.Series.Add(_DummySeries)
        PlotCount = 0
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Close()
    End Sub

#End Region

#Region "Drawing"

    ''' <summary>
    ''' XValue is in displayed units; the menu handler passes the scaled midpoint.
    ''' </summary>
    Private Sub ShowVerticalCursor(ByVal XValue As Double)
        With Chart1.ChartAreas.Item(0).CursorX
            .Interval = XMajorInterval
            .Position = XValue
            .LineColor = Color.Red
            .LineDashStyle = ChartDashStyle.Solid
            .LineWidth = 3
        End With
    End Sub

#End Region

#Region "Saving"

    ' Excerpt from Microsoft article Q311613:

    Friend Declare Function BitBlt Lib "gdi32" _
   (ByVal hDestDC As IntPtr, ByVal x As Integer, _
    ByVal y As Integer, ByVal nWidth As Integer, _
    ByVal nHeight As Integer, ByVal hSrcDC As IntPtr, _
    ByVal xSrc As Integer, ByVal ySrc As Integer, _
    ByVal dwRop As Integer) As Integer
    ''' <summary>
    ''' The raster operation that makes BitBlt copy source pixels straight to the destination.
    ''' </summary>
    Friend Const SRCCOPY As Integer = &HCC0020

    ''' <summary>
    ''' Switches to a light palette for saving: white plot area, light window background and darker
    ''' series colours. It repaints, copies the window's pixels into a bitmap, saves that bitmap in
    ''' the format named by Extension, and optionally switches back.
    ''' </summary>
    Private Sub SaveImage(ByVal ImageFileName As String, ByVal Extension As String, ByVal Restore As Boolean)
        Chart1.ChartAreas.Item(0).BackColor = Color.White
        Dim ChartBackColor As Color = Chart1.BackColor
        Chart1.BackColor = Color.FromKnownColor(KnownColor.ControlLightLight)
        Dim ModForeColor As Color
        For I As Integer = 0 To Chart1.Series.Count - 1
            ModForeColor = Chart1.Series(I).Color
            ' Colours are matched on their ToString text, which names only known colours, so
            ' custom ARGB colours fall to Case Else.
            Select Case ModForeColor.ToString
                Case "Color [White]"
                    Chart1.Series.Item(I).Color = Color.Black
                Case "Color [LightGray]"
                    Chart1.Series.Item(I).Color = Color.DarkGray
                Case "Color [LightGreen]"
                    Chart1.Series.Item(I).Color = Color.Green
                Case "Color [Yellow]"
                    Chart1.Series.Item(I).Color = Color.Gold
                Case "Color [LightBlue]"
                    Chart1.Series.Item(I).Color = Color.DarkBlue
                Case "Color [Orange]"
                    Chart1.Series.Item(I).Color = Color.DarkOrange
                Case "Color [Turquoise]"
                    Chart1.Series.Item(I).Color = Color.DarkTurquoise
                Case "Color [Pink]"
                    Chart1.Series.Item(I).Color = Color.DeepPink
                Case "Color [Gray]"
                    Chart1.Series.Item(I).Color = Color.DarkGray
                Case "Color [Beige]"
                    Chart1.Series.Item(I).Color = Color.Brown
                Case Else
                    ' Do nothing
            End Select
        Next I
        ' The following sequence allows the screen to refresh itself
        Chart1.Update()
        Delay(10)

        Dim hDestControlDC As IntPtr
        Dim hSrcControlDC As IntPtr
        Dim TmpBmp As Image
        Dim objCtlGraphics As System.Drawing.Graphics
        Dim objImageGraphics As System.Drawing.Graphics

        ' Copies the window's on-screen pixels through its device context into a bitmap of the
        ' window's size, so the file shows whatever is displayed there.
        objCtlGraphics = Me.CreateGraphics()
        TmpBmp = New System.Drawing.Bitmap(Me.Width, Me.Height, objCtlGraphics)
        objImageGraphics = System.Drawing.Graphics.FromImage(TmpBmp)
        hSrcControlDC = objCtlGraphics.GetHdc()
        hDestControlDC = objImageGraphics.GetHdc()
        BitBlt(hDestControlDC, 0, 0, Me.Width, Me.Height, _
               hSrcControlDC, 0, 0, SRCCOPY)
        objCtlGraphics.ReleaseHdc(hSrcControlDC)
        objImageGraphics.ReleaseHdc(hDestControlDC)
        ' The extension is compared in upper case; any other extension writes no file and raises
        ' no error.
        Select Case UCase(Extension)
            Case "PNG"
                TmpBmp.Save(ImageFileName, ImageFormat.Png)
            Case "BMP"
                TmpBmp.Save(ImageFileName, ImageFormat.Bmp)
            Case "JPG"
                TmpBmp.Save(ImageFileName, ImageFormat.Jpeg)
            Case "GIF"
                TmpBmp.Save(ImageFileName, ImageFormat.Gif)
            Case "TIF"
                TmpBmp.Save(ImageFileName, ImageFormat.Tiff)
            Case "WMF"
                TmpBmp.Save(ImageFileName, ImageFormat.Wmf)
        End Select

        ' Restore sets the plot area to black, puts the window colour back and maps the dark
        ' series colours to light ones.
        If Restore Then
            Chart1.ChartAreas.Item(0).BackColor = Color.Black
            Chart1.BackColor = ChartBackColor
            For I As Integer = 0 To Chart1.Series.Count - 1
                ModForeColor = Chart1.Series(I).Color
                Select Case ModForeColor.ToString
                    Case "Color [Black]"
                        Chart1.Series.Item(I).Color = Color.White
                    Case "Color [DarkGray]"
                        Chart1.Series.Item(I).Color = Color.LightGray
                    Case "Color [Green]"
                        Chart1.Series.Item(I).Color = Color.LightGreen
                    Case "Color [Gold]"
                        Chart1.Series.Item(I).Color = Color.Yellow
                    Case "Color [DarkBlue]"
                        Chart1.Series.Item(I).Color = Color.LightBlue
                    Case "Color [DarkOrange]"
                        Chart1.Series.Item(I).Color = Color.Orange
                    Case "Color [DarkTurquoise]"
                        Chart1.Series.Item(I).Color = Color.Turquoise
                    Case "Color [DeepPink]"
                        Chart1.Series.Item(I).Color = Color.Pink
                    Case "Color [DarkGray]"
                        Chart1.Series.Item(I).Color = Color.Gray
                    Case "Color [Brown]"
                        Chart1.Series.Item(I).Color = Color.Beige
                    Case Else
                        ' Do nothing
                End Select
            Next I
            ' The following sequence allows the screen to refresh itself
            Chart1.Update()
            Delay(10)
        End If

    End Sub

    Public ReadOnly Property Screenshot() As Image
        Get
            Dim Image As Image
            Dim objGraphics As System.Drawing.Graphics
            Dim objMemImage As System.Drawing.Graphics
            Dim hDestDC As System.IntPtr
            Dim hSrcDC As System.IntPtr

            ' Refreshes and pumps messages so the chart is painted, then copies the window's
            ' pixels into a new bitmap 4 pixels narrower and 7 shorter than the window; unlike
            ' SaveImage it keeps the on-screen colours.
            Chart1.Refresh()
            Application.DoEvents()
            objGraphics = Me.CreateGraphics()
            Image = New System.Drawing.Bitmap(Me.Width - 4, Me.Height - 7, objGraphics)
            objMemImage = System.Drawing.Graphics.FromImage(Image)
            hSrcDC = objGraphics.GetHdc()
            hDestDC = objMemImage.GetHdc()

            BitBlt(hDestDC, 0, 0, Me.Width - 4, Me.Height - 7, hSrcDC, 0, 0, SRCCOPY)
            objGraphics.ReleaseHdc(hSrcDC)
            objMemImage.ReleaseHdc(hDestDC)
            Return Image
        End Get
    End Property

    ''' <summary>
    ''' Public entry point that hands straight to SaveImage.
    ''' </summary>
    Public Sub SaveScreenshot(ByVal FileName As String, ByVal Extension As String, ByVal Restore As Boolean)
        SaveImage(FileName, Extension, Restore)
    End Sub

    ''' <summary>
    ''' Output is a title line, then for each histogram a name line, a header, and one line per bin
    ''' with lower bound, upper bound and count in base units. The separator test ignores case, so
    ''' ".CSV" gets commas too. File number 19 must not be open elsewhere when this runs.
    ''' </summary>
    Private Sub SaveData()
        Dim ValueSeparator As Char
        Dim Extension As String
        Dim Path As String
        Try
            With SaveFileDialog1
                .InitialDirectory = Form1.DataDirectory
                .Title = "Save data as"
                .Filter = "Comma-separated values (*.csv)|*.csv|" + _
                          "Tab-separated text (*.txt)|*.txt"
                If (.ShowDialog() = DialogResult.OK) Then
                    Path = .FileName
                    ' The last three characters are taken as the extension, so "data.csv" gives
                    ' "csv"; a path shorter than three characters throws and is logged.
                    Extension = Path.Substring(Path.Length - 3)
                    If LCase(Extension) = "csv" Then
                        ValueSeparator = ","
                    Else
                        ValueSeparator = vbTab
                    End If
                    ' The value separator is chosen by the extension of the
                    ' file name.
                    FileOpen(19, Path, OpenMode.Output)
                    PrintLine(19, "1GP122 Histogram Data")
                    For i As Integer = 0 To _HistogramData.Length - 1
                        PrintLine(19, _HistogramName(i))
                        PrintLine(19, "From" & ValueSeparator & "to" & ValueSeparator & _
                                      "Occurence")
                        For j As Integer = 0 To _HistogramData(i).BinCount - 1
                            ' Bounds are in base units, without the engineering factor: Lo 0,
                            ' Interval 0.0005 and j 2 give "0.001,0.0015," followed by the bin's
                            ' count.
                            PrintLine(19, (Me._HistogramData(i).Lo + j * _
                                                _HistogramData(i).Interval).ToString() & ValueSeparator & _
                                            (Me._HistogramData(i).Lo + (j + 1) * _
                                    _HistogramData(i).Interval).ToString() & ValueSeparator & _
                            _HistogramData(i)(j).ToString())
                        Next
                    Next
                End If
            End With
        Catch ex As Exception
            ' Errors from the dialog or the writing are logged, and FileClose still runs
            ' afterwards.
            Form1.ProgramLogging(ex.ToString())
        End Try

        FileClose(19)
    End Sub

#End Region

#Region "Event handlers"

    Private ZoomCount As Integer = 0
    Private PlotCount As Integer = 0
    Private LineCount As Integer = 0
    Private LinearYAxis As Axis

    Private Sub SelectVisibleSeriesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectVisibleSeriesToolStripMenuItem.Click
        Dim SelectVisibleSeriesWindow As New SelectVisibleSeries
        Dim I, LocationX, LocationY As Integer
        ' The dialog is centred horizontally on the window, and its position is clamped to
        ' non-negative screen coordinates.
        LocationX = Me.Location.X + 0.5 * (Me.Width - SelectVisibleSeriesWindow.Width)
        LocationY = Me.Location.Y - 0.5 * (Me.Height - SelectVisibleSeriesWindow.Height)
        If LocationX < 0 Then LocationX = 0
        If LocationY < 0 Then LocationY = 0
        SelectVisibleSeriesWindow.Location = New Point(LocationX, LocationY)

        ' Fills the dialog with each series' name and Enabled flag. On OK it reads the answers
        ' back by position through the dialog's default indexer; _IsVisible is left as it was.
        For I = 0 To Chart1.Series.Count - 1
            SelectVisibleSeriesWindow.AddSeries(Chart1.Series(I).Name, Chart1.Series(I).Enabled)
        Next

        If (SelectVisibleSeriesWindow.ShowDialog() = DialogResult.OK) Then
            For I = 0 To Chart1.Series.Count - 1
                Chart1.Series(I).Enabled = SelectVisibleSeriesWindow(I)
            Next
        End If
        SelectVisibleSeriesWindow = Nothing
    End Sub

    Private Sub SaveScreenshotAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveScreenshotAsToolStripMenuItem.Click
        Dim FullFileName As String
        Dim Extension As String
        With SaveFileDialog1
            .Title = "Save screenshot as"
            .Filter = "(*.PNG)|*.PNG|(*.WMF)|*.WMF|Bitmap (*.BMP)|*.BMP|Jpeg (*.JPG)|" & _
                        "*.JPG|TIFF (*.TIF)|*.TIF|GIF (*.GIF)|*.GIF"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                FullFileName = .FileName
                Extension = FullFileName.Substring(FullFileName.Length - 3)
                ' Restore is True, so the on-screen colours return after the file is written.
                SaveImage(FullFileName, Extension, True)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Both axis steps depend on the window's pixel size, so they are recomputed on every resize;
    ''' this also replaces any intervals the caller set.
    ''' </summary>
    Private Sub StatisticsChart_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        SetXAxis()
        SetYAxis(_Log)
    End Sub

    Private Sub ShowCursorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowCursorToolStripMenuItem.Click
        ' Bounds 0 and 0.0035 at milli scale place the cursor at 1.75.
        ShowVerticalCursor(0.5 * EngineeringFactor(_XEngineeringIndex) * (_XMax + _XMin))
    End Sub

    Private Sub SaveHistogramDataAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveHistogramDataAsToolStripMenuItem.Click
        SaveData()
    End Sub

    Private PlotColor As Color() = {Color.LightGreen, Color.Yellow, Color.LightBlue, Color.Orange, Color.Turquoise, _
                                                Color.Violet, Color.GreenYellow, Color.Pink, Color.Gray, Color.Beige}
    ''' <summary>
    ''' New series are coloured from this table; SaveImage's restore pass maps several of its
    ''' entries, such as Green, Gold and DarkBlue, to lighter partners.
    ''' </summary>
    Private PaperColor As Color() = {Color.Green, Color.Gold, Color.DarkBlue, Color.DarkOrange, Color.DarkTurquoise, _
                                                Color.Violet, Color.GreenYellow, Color.DeepPink, Color.DarkGray, Color.Brown}

    Private _FrequencyVerdict As Boolean = False


    Private Sub LogarithmicVerticalAxisToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogarithmicVerticalAxisToolStripMenuItem.Click
        ' Flips _Log and the menu check together and rebuilds the Y axis; the X axis flag that the
        ' Log property getter reads is not touched.
        If LogarithmicVerticalAxisToolStripMenuItem.Checked Then
            _Log = False
            SetYAxis(False)
            LogarithmicVerticalAxisToolStripMenuItem.Checked = False
        Else
            _Log = True
            SetYAxis(True)
            LogarithmicVerticalAxisToolStripMenuItem.Checked = True
        End If
    End Sub

#End Region
End Class
