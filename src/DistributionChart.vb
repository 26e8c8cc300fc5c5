' Shows one or more histograms as cumulative distribution curves on a Windows Forms chart. It can
' also export the view as an image or the bin counts as text. Each AddHistogramPlot call turns bin
' counts into running fractions, widens the stored X range in whole grid steps, then reruns
' SetXAxis and SetYAxis; both also rerun on every resize. X values appear in engineering-prefixed
' units: SetXEngineering picks an index from the larger absolute X limit, and that index selects
' both the multiplier applied to plotted X values and the prefix in the axis title. Axis steps
' come from Next125, which rounds a spacing derived from the form size to 1, 2, 2.5 or 5 times a
' power of ten.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class DistributionChart
    ''' <summary>
    ''' Busy-waits while pumping the message queue until at least DelayTime milliseconds by
    ''' Environment.TickCount have passed. The loop body always runs at least once.
    ''' </summary>
    Private Sub Delay(ByVal DelayTime As Long)
        Dim StartTime As Long

        StartTime = Environment.TickCount
        Do
            Application.DoEvents()
        Loop While Environment.TickCount - StartTime <= DelayTime
    End Sub

    ''' <summary>
    ''' Remainder taken by subtracting Base times the quotient; the 0.4999999999 offset makes
    ''' Math.Round act as a floor for non-negative input. Example: 13 and 10 give 1.3 minus the
    ''' offset, rounded to 1, so 13 - 10 = 3; 10 and 10 give 0. It cycles PlotCount through the ten
    ''' PaperColor entries.
    ''' </summary>
    Private Function Modulo(ByVal Number As Integer, ByVal Base As Integer) As Integer
        Dim Remainder As Integer

        Remainder = Base * Math.Round(Number / Base - 0.4999999999, 0)
        Return Number - Remainder
    End Function

    Public Property Title() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    Private _XTitle As String
    ''' <summary>
    ''' The getter returns the composed axis title, with prefix and unit, while the setter stores
    ''' only the bare title in _XTitle. XUnit and SetXEngineering rebuild the same composition from
    ''' the stored parts.
    ''' </summary>
    Public Property XTitle() As String
        Get
            Return Me.Chart1.ChartAreas.Item(0).AxisX.Title
        End Get
        Set(ByVal value As String)
            _XTitle = value
            Me.Chart1.ChartAreas.Item(0).AxisX.Title = _XTitle & " / " & EngineeringPrefix(_XEngineeringIndex) & _XUnit
        End Set
    End Property

    Private _XUnit As String
    Public Property XUnit() As String
        Get
            Return _XUnit
        End Get
        Set(ByVal value As String)
            _XUnit = value
            Me.Chart1.ChartAreas.Item(0).AxisX.Title = _XTitle & " / " & EngineeringPrefix(_XEngineeringIndex) & _XUnit
        End Set
    End Property

    Private _YTitle As String
    Public Property YTitle() As String
        Get
            Return Me.Chart1.ChartAreas.Item(0).AxisY.Title
        End Get
        Set(ByVal value As String)
            _YTitle = value
            Me.Chart1.ChartAreas.Item(0).AxisY.Title = _YTitle
        End Set
    End Property

    Private _Log As Boolean = False
    ''' <summary>
    ''' Switches the X axis between linear and base-10 logarithmic. The same _Log field is also
    ''' written by YLog and is passed to SetYAxis after each added plot and each resize, so it also
    ''' decides the Y axis layout at the next relayout.
    ''' </summary>
    Public Property Log() As Boolean
        Get
            Return Me.Chart1.ChartAreas.Item(0).AxisX.IsLogarithmic
        End Get
        Set(ByVal value As Boolean)
            _Log = value
            Me.Chart1.ChartAreas.Item(0).AxisX.IsLogarithmic = _Log
            If _Log Then Me.Chart1.ChartAreas.Item(0).AxisX.LogarithmBase = 10
        End Set
    End Property

    Private _Data As Double(,)
    Private _PointCount As Integer = 0
    Public Property PointCount() As Integer
        Get
            Return (_PointCount)
        End Get
        Set(ByVal value As Integer)
        End Set
    End Property

    Private _SeriesCount As Integer = 0
    Public ReadOnly Property SeriesCount() As Integer
        Get
            Return Me.Chart1.Series.Count
        End Get
    End Property

    ''' <summary>
    ''' Wide starting limits. AddHistogramPlot only widens the range outward, so the range stays
    ''' this wide unless XMin and XMax are set.
    ''' </summary>
    Private _XMin As Double = -1.0E+11
    Public Property XMin() As Double
        Get
            Return (_XMin)
        End Get
        Set(ByVal value As Double)
            _XMin = value
            ' Each change to either limit reselects the engineering prefix and rewrites the scaled
            ' axis limits and title.
            SetXEngineering(_XMax, _XMin)
        End Set
    End Property

    Private _XMax As Double = 1.0E+11
    Public Property XMax() As Double
        Get
            Return (_XMax)
        End Get
        Set(ByVal value As Double)
            _XMax = value
            SetXEngineering(_XMax, _XMin)
        End Set
    End Property

    Private _YMin As Double = 0.0R
    Public Property YMin() As Double
        Get
            Return (_YMin)
        End Get
        Set(ByVal value As Double)
            _YMin = value
            Me.Chart1.ChartAreas.Item(0).AxisY.Minimum = _YMin
        End Set
    End Property

    ''' <summary>
    ''' Starts tiny so the first plotted curve raises it. AddHistogramPlot only ever raises _YMax.
    ''' </summary>
    Private _YMax As Double = 0.000000001
    Public Property YMax() As Double
        Get
            Return (_YMax)
        End Get
        Set(ByVal value As Double)
            _YMax = value
            Me.Chart1.ChartAreas.Item(0).AxisY.Maximum = _YMax
        End Set
    End Property

    Private _XMajorDivision As Byte
    ''' <summary>
    ''' Takes and returns the step in unprefixed X units, but stores it on the axis in prefixed
    ''' units, with labels on every fifth grid line. Example: with the milli prefix (factor 1000),
    ''' 0.0002 gives grid and tick steps of 0.2 and a label step of 1.0. SetXAxis later replaces the
    ''' grid and tick steps with its own.
    ''' </summary>
    Public Property XMajorInterval() As Double
        Get
            Return (Me.Chart1.ChartAreas.Item(0).AxisX.MajorGrid.Interval / EngineeringFactor(_XEngineeringIndex))
        End Get
        Set(ByVal value As Double)
            Me.Chart1.ChartAreas.Item(0).AxisX.MajorGrid.Interval = EngineeringFactor(_XEngineeringIndex) * value
            Me.Chart1.ChartAreas.Item(0).AxisX.Interval = 5 * EngineeringFactor(_XEngineeringIndex) * value
            Me.Chart1.ChartAreas.Item(0).AxisX.MajorTickMark.Interval = EngineeringFactor(_XEngineeringIndex) * value
        End Set
    End Property

    Private _XMinorDivision As Byte
    Public Property XMinorInterval() As Double
        Get
            Return (Me.Chart1.ChartAreas.Item(0).AxisX.MinorGrid.Interval / EngineeringFactor(_XEngineeringIndex))
        End Get
        Set(ByVal value As Double)
            Me.Chart1.ChartAreas.Item(0).AxisX.MinorGrid.Interval = EngineeringFactor(_XEngineeringIndex) * value
            Me.Chart1.ChartAreas.Item(0).AxisX.MinorTickMark.Interval = EngineeringFactor(_XEngineeringIndex) * value

        End Set
    End Property

    Private _YMajorDivision As Byte
    Public Property YMajorInterval() As Double
        Get
            Return (Me.Chart1.ChartAreas.Item(0).AxisY.MajorGrid.Interval)
        End Get
        Set(ByVal value As Double)
            Me.Chart1.ChartAreas.Item(0).AxisY.MajorGrid.Interval = value
            Me.Chart1.ChartAreas.Item(0).AxisY.MajorTickMark.Interval = value
        End Set
    End Property

    Private _YMinorDivision As Byte
    Public Property YMinorInterval() As Double
        Get
            Return (Me.Chart1.ChartAreas.Item(0).AxisY.MinorGrid.Interval)
        End Get
        Set(ByVal value As Double)
            Me.Chart1.ChartAreas.Item(0).AxisY.MinorGrid.Interval = value
            Me.Chart1.ChartAreas.Item(0).AxisY.MinorTickMark.Interval = value
            ' Labels fall on every second minor step.
            Me.Chart1.ChartAreas.Item(0).AxisY.Interval = 2 * value
        End Set
    End Property

    Private _ShowLegend As Boolean = True
    Public Property ShowLegend() As Boolean
        Get
            Return (_ShowLegend)
        End Get
        Set(ByVal value As Boolean)
            _ShowLegend = value
            Me.Chart1.Legends.Item(0).Enabled = _ShowLegend
        End Set
    End Property

    Private _ShowCursor As Boolean = False
    Public Property ShowCursor() As Boolean
        Get
            Return (_ShowCursor)
        End Get
        Set(ByVal value As Boolean)
            _ShowCursor = value
        End Set
    End Property

    ''' <summary>
    ''' Default property, so chart(i) reads or sets the legend text of series i. An index past the
    ''' last series reads as an empty string, and a write to it is ignored. A Byte index cannot be
    ''' negative, so the lower check always holds.
    ''' </summary>
    Default Public Property LegendText(ByVal Index As Byte) As String
        Get
            If Index >= 0 And Index <= Me.Chart1.Series.Count - 1 Then
                Return (Me.Chart1.Series.Item(Index).LegendText)
            Else
                Return String.Empty
            End If
        End Get
        Set(value As String)
            If Index >= 0 And Index <= Me.Chart1.Series.Count - 1 Then
                Me.Chart1.Series.Item(Index).LegendText = value
            End If
        End Set
    End Property

    Private _DataPointSize As Byte
    Public Property DataPointSize() As Byte
        Get
            Return (_DataPointSize)
        End Get
        Set(ByVal value As Byte)
            _DataPointSize = value
        End Set
    End Property

    ''' <summary>
    ''' Declared without an As clause, so it is typed Object. The getter returns the Boolean field,
    ''' and the setter converts the incoming value to Boolean.
    ''' </summary>
    Public Property ShowPct()
        Get
            Return (_ShowPct)
        End Get
        Set(value)
            _ShowPct = value
        End Set
    End Property

    Private _Comment As String = String.Empty
    Public Property Comment() As String
        Get
            Return (_Comment)
        End Get
        Set(ByVal value As String)
            _Comment = value
        End Set
    End Property

    Public ReadOnly Property Image() As Image
        Get
            Dim Result As Image

            Result = New Bitmap(Me.Chart1.Width + 1, Me.Chart1.Height + 1)
            Return (Result)
        End Get
    End Property

    Private _IsVisible As Boolean() = New Boolean(-1) {}
    ''' <summary>
    ''' One stored flag per plotted series, in position order. AddHistogramPlot appends True for
    ''' each new position and applies the stored flag when a series reuses a position. Reads past
    ''' the end give False and writes past the end are dropped, so a flag can only be set for
    ''' positions already created.
    ''' </summary>
    Public Property SeriesIsVisible(ByVal SeriesIndex As Integer) As Boolean
        Get
            Return (If(SeriesIndex < _IsVisible.Length, _IsVisible(SeriesIndex), False))
        End Get
        Set(value As Boolean)
            If SeriesIndex < _IsVisible.Length Then
                _IsVisible(SeriesIndex) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shares _Log with Log but only stores it, leaving the X axis unchanged. The Y axis picks the
    ''' value up the next time SetYAxis(_Log) runs.
    ''' </summary>
    Public Property YLog() As Boolean
        Get
            Return (_Log)
        End Get
        Set(ByVal value As Boolean)
            _Log = value
        End Set
    End Property

    Public Property Complementary() As Boolean
        Get
            Return (_Complementary)
        End Get
        Set(ByVal value As Boolean)
            _Complementary = value
        End Set
    End Property

    Public Property Logo() As String
        Get
            Return Me.Chart1.ChartAreas.Item(0).BackImage
        End Get
        Set(ByVal value As String)
            Me.Chart1.ChartAreas.Item(0).BackImage = value
        End Set
    End Property

    Private _DummySeries As Series

    Private _ShowPct As Boolean = False

    ''' <summary>
    ''' Parallel arrays indexed by _XEngineeringIndex, 0 to 4: the factor turns a raw X value into
    ''' axis units and the prefix names those units. Example: 2.5E-06 at index 2 is plotted at 2.5
    ''' and titled with the micro prefix.
    ''' </summary>
    Private EngineeringPrefix() As String = New String() {"", "m", "µ", "n", "p"}
    Private EngineeringFactor() As Double = New Double() {1.0R, 1000.0R, 1000000.0R, 1.0E+9, 1.0E+12}
    Private _XEngineeringIndex As Byte = 0
    Private _XDecimals As Byte = 3

    Private _HistogramData As Histogram() = New Histogram() {}
    Private _HistogramName As String() = New String() {}
    ''' <summary>
    ''' Light screen colours and their darker paper versions at matching indexes. New plots take
    ''' PaperColor, and SaveImage maps between the two families by colour name. Violet and
    ''' GreenYellow appear in both lists, so no swap changes them.
    ''' </summary>
    Private PlotColor As Color() = {Color.LightGreen, Color.Yellow, Color.LightBlue, Color.Orange, Color.Turquoise, Color.Violet, Color.GreenYellow, Color.Pink, Color.Gray, Color.Beige}
    Private PaperColor As Color() = {Color.Green, Color.Gold, Color.DarkBlue, Color.DarkOrange, Color.DarkTurquoise, Color.Violet, Color.GreenYellow, Color.DeepPink, Color.DarkGray, Color.Brown}
    Private _FrequencyVerdict As Boolean = False
    Private _Complementary As Boolean = False
    Private ZoomCount As Integer = 0
    Private PlotCount As Integer = 0
    Private LineCount As Integer = 0
    Private LinearYAxis As Axis

    ''' <summary>
    ''' Raster-operation code handed to BitBlt for a straight copy of source pixels to the
    ''' destination.
    ''' </summary>
    Friend Const SRCCOPY As Integer = 13369376
    Friend Declare Function BitBlt Lib "gdi32" (ByVal hDestDC As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As IntPtr, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Integer

    ''' <summary>
    ''' Picks the prefix band from whichever limit has the larger magnitude; each band spans a
    ''' factor of 1000 and also yields _XDecimals. SetXAxis takes its label decimals from Next125
    ''' instead. Example: limits 0 and 0.005 give 0.005, which is above 0.001 but not above 0.01.
    ''' That selects index 1 (factor 1000) with two decimals, so the axis runs 0 to 5 with a
    ''' milli-prefixed title.
    ''' </summary>
    Private Sub SetXEngineering(ByVal MaxXValue As Double, ByVal MinXValue As Double)
        Dim TotalLimit As Double

        TotalLimit = Math.Abs(MaxXValue)
        If Math.Abs(MinXValue) > TotalLimit Then TotalLimit = Math.Abs(MinXValue)
        ' A largest limit of exactly 1.0 is not above 1, so it falls into the milli band.
        If TotalLimit > 1.0 Then
            _XEngineeringIndex = 0
            If TotalLimit > 100.0 Then
                _XDecimals = 0
            ElseIf TotalLimit > 10.0 Then
                _XDecimals = 1
            Else
                _XDecimals = 2
            End If
        ElseIf TotalLimit > 0.001 Then
            _XEngineeringIndex = 1
            If TotalLimit > 0.1 Then
                _XDecimals = 0
            ElseIf TotalLimit > 0.01 Then
                _XDecimals = 1
            Else
                _XDecimals = 2
            End If
        ElseIf TotalLimit > 0.000001 Then
            _XEngineeringIndex = 2
            If TotalLimit > 0.0001 Then
                _XDecimals = 0
            ElseIf TotalLimit > 0.00001 Then
                _XDecimals = 1
            Else
                _XDecimals = 2
            End If
        ElseIf TotalLimit > 1.0E-9 Then
            _XEngineeringIndex = 3
            If TotalLimit > 0.0000001 Then
                _XDecimals = 0
            ElseIf TotalLimit > 0.00000001 Then
                _XDecimals = 1
            Else
                _XDecimals = 2
            End If
        Else
            _XEngineeringIndex = 4
            If TotalLimit > 0.0000000001 Then
                _XDecimals = 0
            ElseIf TotalLimit > 0.00000000001 Then
                _XDecimals = 1
            Else
                _XDecimals = 2
            End If
        End If
        ' Reads the fields rather than the parameters, so a new limit must already be stored
        ' before this runs, as both setters do.
        Me.Chart1.ChartAreas.Item(0).AxisX.Maximum = _XMax * EngineeringFactor(_XEngineeringIndex)
        Me.Chart1.ChartAreas.Item(0).AxisX.Minimum = _XMin * EngineeringFactor(_XEngineeringIndex)
        Me.Chart1.ChartAreas.Item(0).AxisX.Title = _XTitle & " / " & EngineeringPrefix(_XEngineeringIndex) & _XUnit
    End Sub

    ''' <summary>
    ''' Rounds Target to an axis step of 1, 2, 2.5 or 5 times a power of ten and returns through
    ''' DecimalPlaces the decimals for that power. Zero returns 1 at once and leaves DecimalPlaces
    ''' as passed in. A negative Target is below every threshold, so it returns Base.
    ''' </summary>
    Private Function Next125(ByVal Target As Double, ByRef DecimalPlaces As Integer) As Double
        Dim Base As Double
        Dim Result As Double = 1.0R

        Try
            If Target = 0.0R Then
                Return (1.0R)
            End If
            ' Example: Target 37 gives log10 about 1.57; minus 0.5 that rounds to 1, so
            ' DecimalPlaces is -1 and Base is 10. Then 37/10 = 3.7 is at least 2.5, so the step is
            ' 25. Target 0.37 gives DecimalPlaces 1, Base 0.1 and step 0.25.
            DecimalPlaces = Math.Round(-(Math.Round(Math.Log10(Math.Abs(Target)) - 0.5)))
            Base = 10.0R ^ -DecimalPlaces
            If Target / Base >= 5.0R Then
                Result = 5.0R * Base
            ElseIf Target / Base >= 2.5R Then
                Result = 2.5R * Base
            ElseIf Target / Base >= 2.0R Then
                Result = 2.0R * Base
            Else
                If Target / Base >= 1.25R Then
                    Result = 1.25R * Base
                End If
                Result = Base
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        ' Steps of 10 and above give negative counts; these are raised to 0 so the "F" format
        ' strings built by the callers stay valid.
        If DecimalPlaces < 0 Then DecimalPlaces = 0
        Return (Result)
    End Function

    ''' <summary>
    ''' Snaps a value down onto the Quantization grid by rounding the quotient minus one half.
    ''' Example: -3 on a 2.5 grid gives -1.2 - 0.5 = -1.7, rounded to -2, so -5. An exact multiple
    ''' lands on a .5 midpoint, which Math.Round sends to the even neighbour: 0 stays 0, while three
    ''' steps become two.
    ''' </summary>
    Private Function NextLower(ByVal OriginalValue As Double, ByVal Quantization As Double) As Double
        Dim Result As Double

        Try
            Result = Quantization * Math.Round(OriginalValue / Quantization - 0.5)
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        Return (Result)
    End Function

    ''' <summary>
    ''' Snaps a value up, mirroring NextLower. Example: 7.3 on a 2.5 grid gives 2.92 + 0.5 = 3.42,
    ''' rounded to 3, so 7.5. Exact multiples meet the round-half-to-even rule: on a grid of 1, 5
    ''' gives 5.5 and becomes 6, while 4 gives 4.5 and stays 4.
    ''' </summary>
    Private Function NextHigher(ByVal OriginalValue As Double, ByVal Quantization As Double) As Double
        Dim Result As Double

        Try
            Result = Quantization * Math.Round(OriginalValue / Quantization + 0.5)
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        Return (Result)
    End Function

    ''' <summary>
    ''' Returns the next step above OldInterval in the series 1, 1.25, 2, 2.5, 5, 10, 12.5 times a
    ''' power of ten. Each threshold sits just under a step, so a value already on a step, give or
    ''' take float error, moves to the following one. Example: 2.5 has Base 1 and ratio 2.5, which
    ''' is at least 2.49, so the result is 5.
    ''' </summary>
    Private Function NextInterval(ByVal OldInterval As Double) As Double
        Dim Result As Double = OldInterval
        Dim Base As Double
        Try
            Base = 10.0R ^ Math.Round(Math.Log10(OldInterval) - 0.5)
            If OldInterval / Base >= 9.99R Then
                Result = 12.5R * Base
            ElseIf OldInterval / Base >= 4.99R Then
                Result = 10.0R * Base
            ElseIf OldInterval / Base >= 2.49R Then
                Result = 5.0R * Base
            ElseIf OldInterval / Base >= 1.99R Then
                Result = 2.5R * Base
            ElseIf OldInterval / Base >= 1.249R Then
                Result = 2.0R * Base
            Else
                Result = 1.25R * Base
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try

        Return (Result)
    End Function

    ''' <summary>
    ''' Counts decimal digits by multiplying by 10 until no fractional part is left. Example: 0.25
    ''' shows fractions 0.25, then 0.5, then 25 has none, so the result is 2; a whole number gives
    ''' 0. A negative fraction is never above zero, so negative values stop after one pass with 0.
    ''' </summary>
    Private Function Decimals(ByVal Value As Double) As Integer
        Dim Digit As Double
        Dim ScaledValue As Double
        Dim Result As Integer = -1

        ScaledValue = Value
        Try
            Do
                Digit = ScaledValue - Math.Truncate(ScaledValue)
                Result += 1
                ScaledValue *= 10
            Loop While Digit > 0
            If Result < 0 Then Result = 0
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        Return (Result)
    End Function

    ''' <summary>
    ''' Lays out the Y axis in one of two ways. The logarithmic layout is a fixed range of 0.1 to
    ''' 100 with one grid step per unit. The linear layout runs from zero to just above _YMax, with
    ''' grid, ticks and labels all on the same step.
    ''' </summary>
    Public Sub SetYAxis(ByVal Logarithmic As Boolean)
        Dim Interval As Double
        Dim MaxVisible As Double
        Dim YDecimals As Integer
        Dim Offset As Double
        Dim DecimalFormat As String

        Me.Chart1.ChartAreas.Item(0).AxisY.CustomLabels.Clear()
        If Logarithmic Then
            Me.Chart1.ChartAreas.Item(0).AxisY.MajorGrid.Interval = 1.0R
            Me.Chart1.ChartAreas.Item(0).AxisY.MajorTickMark.Interval = 1.0R
            Me.Chart1.ChartAreas.Item(0).AxisY.MinorGrid.Interval = 1.0R
            Me.Chart1.ChartAreas.Item(0).AxisY.MinorTickMark.Interval = 1.0R
            Me.Chart1.ChartAreas.Item(0).AxisY.Maximum = 100.0R
            Me.Chart1.ChartAreas.Item(0).AxisY.Minimum = 0.1R
            Me.Chart1.ChartAreas.Item(0).AxisY.Crossing = Double.MinValue
            DecimalFormat = "F1"
            Me.Chart1.ChartAreas.Item(0).AxisY.LabelStyle.Format = DecimalFormat
            Me.Chart1.ChartAreas.Item(0).AxisY.LabelStyle.Interval = 1.0R
            Me.Chart1.ChartAreas.Item(0).AxisY.IsLogarithmic = True
        Else
            Me.Chart1.ChartAreas.Item(0).AxisY.IsLogarithmic = False
            Me.Chart1.ChartAreas.Item(0).AxisY.Minimum = 0.0R
            ' The target step is the value range covered by 100 pixels of form height. Example:
            ' YMax 0.6, YMin 0 and Height 400 give 0.15. Next125 turns that into 0.1 with one
            ' decimal, and NextHigher(0.6, 0.1) keeps 0.6, so labels read 0.0 to 0.6 in F1.
            Interval = Next125(100 * (_YMax - _YMin) / Me.Height, YDecimals) 'Corresponds to height of 12 Pt font
            MaxVisible = NextHigher(_YMax, Interval)
            Me.Chart1.ChartAreas.Item(0).AxisY.MajorGrid.Interval = Interval
            Me.Chart1.ChartAreas.Item(0).AxisY.MajorTickMark.Interval = Interval
            Me.Chart1.ChartAreas.Item(0).AxisY.MinorGrid.Interval = Interval
            Me.Chart1.ChartAreas.Item(0).AxisY.MinorTickMark.Interval = Interval
            DecimalFormat = "F" & YDecimals.ToString
            Me.Chart1.ChartAreas.Item(0).AxisY.Maximum = MaxVisible
            Me.Chart1.ChartAreas.Item(0).AxisY.LabelStyle.Format = DecimalFormat
            ' Offset that would align grid and labels to multiples of Interval. Minimum was just
            ' set to 0, so here it comes out as zero.
            Offset = -Me.Chart1.ChartAreas.Item(0).AxisY.Minimum - Interval * Math.Round(-Me.Chart1.ChartAreas.Item(0).AxisY.Minimum / Interval)
            Me.Chart1.ChartAreas.Item(0).AxisY.Interval = Interval
            Me.Chart1.ChartAreas.Item(0).AxisY.IntervalOffset = Offset
            Me.Chart1.ChartAreas.Item(0).AxisY.LabelStyle.Interval = Interval
            Me.Chart1.ChartAreas.Item(0).AxisY.LabelStyle.IntervalOffset = Offset
            Me.Chart1.ChartAreas.Item(0).AxisY.LabelStyle.Format = DecimalFormat
            Me.Chart1.ChartAreas.Item(0).AxisY.MinorGrid.IntervalOffset = Offset
            Me.Chart1.ChartAreas.Item(0).AxisY.MinorGrid.Interval = Interval
            Me.Chart1.ChartAreas.Item(0).AxisY.MajorGrid.IntervalOffset = Offset
            Me.Chart1.ChartAreas.Item(0).AxisY.MajorTickMark.IntervalOffset = Offset
            Me.Chart1.ChartAreas.Item(0).AxisY.MajorTickMark.Interval = Interval
        End If

    End Sub

    ''' <summary>
    ''' Lays out the X axis in prefixed units. The step comes from Next125, the limits are snapped
    ''' outward to whole steps, and grid, ticks and labels all share that step with no offset. It
    ''' reads Width, so each resize can change the step.
    ''' </summary>
    Public Sub SetXAxis()
        Dim VisibleCount As Byte
        Dim XDecimals As Integer
        Dim Interval As Double
        Dim MaxVisible As Double
        Dim MinVisible As Double
        Dim DecimalFormat As String

        'Make sure that horizontal axis encompasses and integer number of Intervals
        Interval = Next125(100 * _
                           EngineeringFactor(_XEngineeringIndex) * (_XMax - _XMin) / Me.Width, XDecimals) 'Corresponds to width of 12 Pt font
        ' Example: limits 0 and 0.005 with factor 1000 on a 500-pixel form give a target of 1, so
        ' step 1 with no decimals. NextHigher(5, 1) meets the 5.5 midpoint and rounds to 6, and
        ' NextLower(0, 1) stays 0, so the axis runs 0 to 6.
        MaxVisible = NextHigher(EngineeringFactor(_XEngineeringIndex) * _XMax, Interval)
        MinVisible = NextLower(EngineeringFactor(_XEngineeringIndex) * _XMin, Interval)
        VisibleCount = Math.Round((MaxVisible - MinVisible) / Interval)
        Me.Chart1.ChartAreas.Item(0).AxisX.MajorGrid.Interval = Interval
        Me.Chart1.ChartAreas.Item(0).AxisX.MajorTickMark.Interval = Interval
        Me.Chart1.ChartAreas.Item(0).AxisX.MinorGrid.Interval = Interval
        Me.Chart1.ChartAreas.Item(0).AxisX.MinorTickMark.Interval = Interval
        DecimalFormat = "F" & XDecimals.ToString
        Me.Chart1.ChartAreas.Item(0).AxisX.Maximum = MaxVisible
        Me.Chart1.ChartAreas.Item(0).AxisX.Minimum = MinVisible
        Me.Chart1.ChartAreas.Item(0).AxisX.LabelStyle.Format = DecimalFormat
        Me.Chart1.ChartAreas.Item(0).AxisX.MajorGrid.Interval = Interval
        Me.Chart1.ChartAreas.Item(0).AxisX.MajorTickMark.Interval = Interval
        Me.Chart1.ChartAreas.Item(0).AxisX.MinorGrid.Interval = Interval
        Me.Chart1.ChartAreas.Item(0).AxisX.MinorTickMark.Interval = Interval
        Me.Chart1.ChartAreas.Item(0).AxisX.LabelStyle.Interval = Interval
        Me.Chart1.ChartAreas.Item(0).AxisX.LabelStyle.IntervalOffset = 0.0R
        Me.Chart1.ChartAreas.Item(0).AxisX.MinorGrid.IntervalOffset = 0.0R
        Me.Chart1.ChartAreas.Item(0).AxisX.MinorGrid.Interval = Interval
        Me.Chart1.ChartAreas.Item(0).AxisX.MajorGrid.IntervalOffset = 0.0R
        Me.Chart1.ChartAreas.Item(0).AxisX.MajorTickMark.IntervalOffset = 0.0R
        Me.Chart1.ChartAreas.Item(0).AxisX.MajorTickMark.Interval = Interval

    End Sub

    ''' <summary>
    ''' Adds one histogram as a cumulative distribution line and lays the chart out again. It
    ''' records the histogram and its name for SaveData and builds one point per bin at the bin
    ''' centre. It then appends or reapplies a visibility flag, widens the X limits to cover Lo to
    ''' Hi, and reruns both axis layouts. A mismatched interval throws before any state changes.
    ''' </summary>
    Public Sub AddHistogramPlot(ByVal CurveToPlot As Histogram, ByVal LegendText As String)
        Dim CurveToAdd As New Series
        Dim Point As New DataPoint
        Dim XArray(2 * CurveToPlot.BinCount) As Double
        Dim YArray(2 * CurveToPlot.BinCount) As Double
        Dim Sum As Double
        Dim BinIndex As Integer

        ' Compares against the major grid interval in unprefixed units. SetXAxis, which runs after
        ' every added plot and on every resize, replaces that grid interval with its own step, so
        ' the value matched here is whatever the last layout chose, compared within rounding.
        If Math.Abs(CurveToPlot.Interval - Me.XMajorInterval) > 0.000000001 * CurveToPlot.Interval Then
            Throw New Exception("Interval of histogram plot does not match interval of histogram graph.")
        End If

        ReDim Preserve _HistogramData(_HistogramData.Length)
        _HistogramData(_HistogramData.Length - 1) = CurveToPlot
        ReDim Preserve _HistogramName(_HistogramName.Length)
        _HistogramName(_HistogramName.Length - 1) = LegendText

        XArray(0) = XArray(1)
        YArray(0) = 0.0R

        XArray(XArray.Length - 1) = XArray(XArray.Length - 2)
        YArray(YArray.Length - 1) = 0.0R

        ' Running fraction of all values up to and including each bin; in Complementary mode it
        ' starts at 1 and falls, giving the fraction above each bin. Example: counts 2, 6, 2 out
        ' of 10 give 0.2, 0.8, 1.0, or 0.8, 0.2, 0.0 when complementary. ShowPct multiplies each
        ' by 100.
        If Complementary Then Sum = 1.0R Else Sum = 0.0R
        With CurveToAdd
            .ChartArea = "ChartArea1"
            .ChartType = SeriesChartType.Line
            .Name = LegendText
            .IsXValueIndexed = False
            ' PlotCount picks the colour, so the eleventh plot since ClearPlots reuses the first
            ' colour.
            .Color = PaperColor(Modulo(PlotCount, 10))
            .XAxisType = AxisType.Primary
            .YAxisType = AxisType.Primary
            For BinIndex = 0 To CurveToPlot.BinCount - 1
                If Complementary Then
                    Sum -= (CurveToPlot(BinIndex) / CurveToPlot.ValueCount)
                Else
                    Sum += (CurveToPlot(BinIndex) / CurveToPlot.ValueCount)
                End If
                If Me.ShowPct Then
                    ' X is the bin centre scaled into axis units. Example: Lo 0, interval 0.001
                    ' and factor 1000 put bin 1 at (0 + 1.5 × 0.001) × 1000 = 1.5.
                    Point = New DataPoint(EngineeringFactor(_XEngineeringIndex) * (CurveToPlot.Lo + (BinIndex + 0.5) * CurveToPlot.Interval), 100 * Sum)
                    If (100 * Sum) > _YMax Then _YMax = (100 * Sum)
                Else
                    Point = New DataPoint(EngineeringFactor(_XEngineeringIndex) * (CurveToPlot.Lo + (BinIndex + 0.5) * CurveToPlot.Interval), Sum)
                    If Sum > _YMax Then _YMax = Sum
                End If
                .Points.Add(Point)
            Next
        End With

        ' Tooltip shows X with three decimals followed by the current prefix and unit, then Y with
        ' three decimals.
        CurveToAdd.ToolTip() = "#VALX{F3} " & EngineeringPrefix(_XEngineeringIndex) & Me.XUnit & ", " & " #VAL{F3} %"
        Me.Chart1.Series.Add(CurveToAdd)

        ' The placeholder from ClearPlots is dropped once a real curve exists, so series positions
        ' then match _IsVisible positions.
        If Me.Chart1.Series.Contains(_DummySeries) Then Me.Chart1.Series.Remove(_DummySeries)

        ' A new position gets a True flag. A known position, for example after ClearPlots and
        ' replotting, takes its stored flag, so a hidden series stays hidden across a rebuild.
        If _IsVisible.Length < Me.Chart1.Series.Count Then
            ReDim Preserve _IsVisible(_IsVisible.Length)
            _IsVisible(_IsVisible.Length - 1) = True
        Else
            CurveToAdd.Enabled = _IsVisible(Me.Chart1.Series.Count - 1)
        End If
        PlotCount += 1
        ' Widens the range by whole major steps, in unprefixed units, until the histogram fits.
        ' The fields are written directly, so SetXEngineering does not run and the prefix stays as
        ' it was.
        Do While CurveToPlot.Lo < _XMin
            _XMin -= Me.XMajorInterval
        Loop
        Do While CurveToPlot.Hi > _XMax
            _XMax += Me.XMajorInterval
        Loop
        ' The legend is switched off after each plot, whatever ShowLegend holds.
        Me.Chart1.Legends.Item(0).Enabled = False
        Me.SetXAxis()
        Me.SetYAxis(_Log)
        Me.Chart1.Update()
    End Sub

    ''' <summary>
    ''' Removes each series whose name starts with LegendText, so a short name also removes longer
    ''' names that begin with it. The index only advances when nothing was removed, because a
    ''' removal shifts later series down. _HistogramData, _HistogramName and _IsVisible keep their
    ''' entries.
    ''' </summary>
    Public Sub DeleteHistogramPlot(ByVal LegendText As String)
        Dim PlotIndex As Integer

        PlotIndex = 0
        Do
            If Me.Chart1.Series.Item(PlotIndex).Name.StartsWith(LegendText) Then
                Me.Chart1.Series.RemoveAt(PlotIndex)
            Else
                PlotIndex += 1
            End If
        Loop Until PlotIndex = Me.Chart1.Series.Count
    End Sub


    ''' <summary>
    ''' Removes all series and adds a transparent placeholder on the secondary axes, tied to a
    ''' second legend; it stays until the next real plot. PlotCount restarts so colours begin again
    ''' at the first entry. Recorded histograms and visibility flags are kept.
    ''' </summary>
    Public Sub ClearPlots()
        Me.Chart1.Series.Clear()

        _DummySeries = New Series
        _DummySeries.XAxisType = AxisType.Secondary
        _DummySeries.YAxisType = AxisType.Secondary
        _DummySeries.Legend = "Legend2"
        _DummySeries.Color = Color.Transparent
        Chart1.Series.Add(_DummySeries)

        PlotCount = 0
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Draws a solid red cursor line, three pixels wide, at XValue on the X axis, with the cursor
    ''' interval taken from XMajorInterval.
    ''' </summary>
    Private Sub ShowVerticalCursor(ByVal XValue As Double)
        Dim XCursor As System.Windows.Forms.DataVisualization.Charting.Cursor

        XCursor = Me.Chart1.ChartAreas.Item(0).CursorX
        XCursor.Interval = Me.XMajorInterval
        XCursor.Position = XValue
        XCursor.LineColor = Color.Red
        XCursor.LineDashStyle = ChartDashStyle.Solid
        XCursor.LineWidth = 3
    End Sub

    ''' <summary>
    ''' Switches the chart to print colours, copies the form's on-screen pixels into a bitmap, and
    ''' saves it in the format named by Extension. When Restore is set, it then switches back to
    ''' screen colours. Series are matched by the text of their colour, which has the form Color
    ''' [Name] only for named colours, so colours built from raw values stay as they are.
    ''' </summary>
    Private Sub SaveImage(ByVal ImageFileName As String, ByVal Extension As String, ByVal Restore As Boolean)
        Dim Index As Integer

        Me.Chart1.ChartAreas.Item(0).BackColor = Color.White
        Dim DataColor As Color = Me.Chart1.BackColor
        Me.Chart1.BackColor = Color.FromKnownColor(KnownColor.ControlLightLight)
        For Index = 0 To Me.Chart1.Series.Count - 1
            Select Case Me.Chart1.Series.Item(Index).Color.ToString
                Case "Color [White]"
                    Me.Chart1.Series.Item(Index).Color = Color.Black
                Case "Color [LightGray]"
                    Me.Chart1.Series.Item(Index).Color = Color.DarkGray
                Case "Color [LightGreen]"
                    Me.Chart1.Series.Item(Index).Color = Color.Green
                Case "Color [Yellow]"
                    Me.Chart1.Series.Item(Index).Color = Color.Gold
                Case "Color [LightBlue]"
                    Me.Chart1.Series.Item(Index).Color = Color.DarkBlue
                Case "Color [Orange]"
                    Me.Chart1.Series.Item(Index).Color = Color.DarkOrange
                Case "Color [Turquoise]"
                    Me.Chart1.Series.Item(Index).Color = Color.DarkTurquoise
                Case "Color [Pink]"
                    Me.Chart1.Series.Item(Index).Color = Color.DeepPink
                Case "Color [Gray]"
                    Me.Chart1.Series.Item(Index).Color = Color.DarkGray
                Case "Color [Beige]"
                    Me.Chart1.Series.Item(Index).Color = Color.Brown
            End Select
        Next
        Me.Chart1.Update()
        ' Update and the short message-pumping wait let the chart repaint in the new colours
        ' before the screen is copied. BitBlt copies what is currently drawn rather than rendering
        ' the chart again.
        Delay(10)
        Dim Graph As Graphics = Me.CreateGraphics
        Dim bm As Image = New Bitmap(Me.Width, Me.Height, Graph)
        Dim gr As Graphics = Graphics.FromImage(bm)
        Dim hdcSrc As IntPtr = Graph.GetHdc
        Dim hdcDest As IntPtr = gr.GetHdc
        ' Copies the whole form area from the screen, so whatever is drawn over the form at that
        ' moment is copied too.
        BitBlt(hdcDest, 0, 0, Me.Width, Me.Height, hdcSrc, 0, 0, SRCCOPY)
        Graph.ReleaseHdc(hdcSrc)
        gr.ReleaseHdc(hdcDest)

        ' Matching ignores case; any other extension writes no file.
        Select Case UCase(Extension)
            Case "PNG"
                bm.Save(ImageFileName, System.Drawing.Imaging.ImageFormat.Png)
            Case "BMP"
                bm.Save(ImageFileName, System.Drawing.Imaging.ImageFormat.Bmp)
            Case "JPG"
                bm.Save(ImageFileName, System.Drawing.Imaging.ImageFormat.Jpeg)
            Case "GIF"
                bm.Save(ImageFileName, System.Drawing.Imaging.ImageFormat.Gif)
            Case "TIF"
                bm.Save(ImageFileName, System.Drawing.Imaging.ImageFormat.Tiff)
            Case "WMF"
                bm.Save(ImageFileName, System.Drawing.Imaging.ImageFormat.Wmf)
        End Select

        ' This table inverts the print table above. It also turns Green, Gold, DarkBlue and the
        ' other PaperColor entries into their light versions, so curves drawn in PaperColor show
        ' in PlotColor after a restored save.
        If Restore Then
            Me.Chart1.ChartAreas.Item(0).BackColor = Color.Black
            Me.Chart1.BackColor = DataColor
            For Index = 0 To Me.Chart1.Series.Count - 1
                Select Case Me.Chart1.Series.Item(Index).Color.ToString
                    Case "Color [Black]"
                        Me.Chart1.Series.Item(Index).Color = Color.White
                    Case "Color [DarkGray]"
                        Me.Chart1.Series.Item(Index).Color = Color.LightGray
                    Case "Color [Green]"
                        Me.Chart1.Series.Item(Index).Color = Color.LightGreen
                    Case "Color [Gold]"
                        Me.Chart1.Series.Item(Index).Color = Color.Yellow
                    Case "Color [DarkBlue]"
                        Me.Chart1.Series.Item(Index).Color = Color.LightBlue
                    Case "Color [DarkOrange]"
                        Me.Chart1.Series.Item(Index).Color = Color.Orange
                    Case "Color [DarkTurquoise]"
                        Me.Chart1.Series.Item(Index).Color = Color.Turquoise
                    Case "Color [DeepPink]"
                        Me.Chart1.Series.Item(Index).Color = Color.Pink
                    Case "Color [DarkGray]"
                        Me.Chart1.Series.Item(Index).Color = Color.Gray
                    Case "Color [Brown]"
                        Me.Chart1.Series.Item(Index).Color = Color.Beige
                End Select
            Next
            Me.Chart1.Update()
            Delay(10)
        End If
    End Sub

    Public ReadOnly Property Screenshot() As System.Drawing.Image
        Get
            Dim Graph As Graphics
            Dim Bitmap As Image
            Dim Picture As Graphics
            Dim MyNewDC As IntPtr
            Dim MyOldDC As IntPtr

            ' Forces a repaint and processes pending messages so the screen copy below shows the
            ' current chart.
            Me.Chart1.Refresh()
            Application.DoEvents()

            Graph = Me.CreateGraphics
            Bitmap = New Bitmap(Me.Width - 4, Me.Height - 7, Graph)   'Shrink image by (4. 7) to clip white border around picture box
            Picture = Graphics.FromImage(Bitmap)
            MyOldDC = Graph.GetHdc
            MyNewDC = Picture.GetHdc
            BitBlt(MyNewDC, 0, 0, Me.Width - 4, Me.Height - 7, MyOldDC, 0, 0, SRCCOPY)
            Graph.ReleaseHdc(MyOldDC)
            Picture.ReleaseHdc(MyNewDC)
            Return (Bitmap)
        End Get
    End Property

    Public Sub SaveScreenshot(FileName As String, Extension As String, Restore As Boolean)
        SaveImage(FileName, Extension, Restore)
    End Sub

    ''' <summary>
    ''' Asks for a file and writes each histogram recorded by AddHistogramPlot as a block. Each
    ''' block has its name, a column header, then one row per bin with lower edge, upper edge and
    ''' count, in unprefixed X units.
    ''' </summary>
    Private Sub SaveData()
        Dim FilterIndex As Byte
        Dim FileExtension As String
        Dim TargetFile As String
        Dim Separator As Char
        Dim HistogramIndex As Integer
        Dim Bin As Integer

        Try
            With SaveFileDialog1
                .InitialDirectory = Form1.DataDirectory
                .Title = "Save data as"
                .Filter = "Comma-separated values (*.csv)|*.csv|Tab-separated text (*.txt)|*.txt"

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    TargetFile = .FileName
                    ' Only a name ending in "csv", in any case, gets commas; anything else is
                    ' tab-separated.
                    FileExtension = TargetFile.Substring(TargetFile.Length - 3)
                    If LCase(FileExtension) = "csv" Then
                        Separator = ","
                    Else
                        Separator = vbTab
                    End If
                    ' Uses the fixed file number 19. The FileClose after the Try block runs
                    ' whether the dialog was cancelled or writing failed.
                    FileOpen(19, TargetFile, OpenMode.Output)
                    PrintLine(19, "1GP122 Histogram Data")
                    For HistogramIndex = 0 To _HistogramData.Length - 1
                        PrintLine(19, _HistogramName(HistogramIndex))
                        PrintLine(19, "From" & Separator & "to" & Separator & "Occurence")
                        For Bin = 0 To _HistogramData(HistogramIndex).BinCount - 1
                            ' Example: Lo 0, interval 0.001 and bin 1 with count 6 give 0.001,
                            ' 0.002 and 6, joined by the chosen separator. Numbers are written
                            ' with ToString in the current culture.
                            PrintLine(19, (_HistogramData(HistogramIndex).Lo + Bin * _HistogramData(HistogramIndex).Interval).ToString & Separator & _
                                          (_HistogramData(HistogramIndex).Lo + (Bin + 1) * _HistogramData(HistogramIndex).Interval).ToString & Separator & _
                                          (_HistogramData(HistogramIndex)(Bin)).ToString)
                        Next
                    Next
                End If
            End With
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        FileClose(19)
    End Sub

#Region "Context Menu Handling"
    Private Sub SaveScreenshotAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveScreenshotAsToolStripMenuItem.Click
        Dim FileExtension As String
        Dim TargetFile As String

        With SaveFileDialog1
            .Title = "Save screenshot as"
            .Filter = "(*.PNG)|*.PNG|(*.WMF)|*.WMF|Bitmap (*.BMP)|*.BMP|Jpeg (*.JPG)|*.JPG|TIFF (*.TIF)|*.TIF|GIF (*.GIF)|*.GIF"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                TargetFile = .FileName
                ' The last three characters of the name choose the format in SaveImage, which
                ' compares them ignoring case.
                FileExtension = TargetFile.Substring(TargetFile.Length - 3)
                Me.SaveImage(TargetFile, FileExtension, True)
            End If
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Both axis steps are derived from the form's Width and Height, so they are recomputed on each
    ''' size change.
    ''' </summary>
    Private Sub DistributionChart_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        Me.SetXAxis()
        Me.SetYAxis(_Log)
    End Sub

    Private Sub SaveHistogramDataAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveHistogramDataAsToolStripMenuItem.Click
        Me.SaveData()
    End Sub
End Class
