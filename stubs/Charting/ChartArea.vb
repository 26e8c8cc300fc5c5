' Stand-in for the WinForms Chart control, written for NorteVan from the project's calls: chart area, axes, cursors.
Option Strict On
Namespace System.Windows.Forms.DataVisualization.Charting

    ' A plot area. Axes and cursors exist from the constructor on: the designers configure them
    ' before the area is added to a chart.
    Public Class ChartArea
        Private _BackColor As Color = Color.Empty
        Friend Owner As Chart ' the chart whose ChartAreas collection holds it

        Public Sub New()
            AxisX = New Axis(Me, True, AxisType.Primary)
            AxisY = New Axis(Me, False, AxisType.Primary)
            AxisX2 = New Axis(Me, True, AxisType.Secondary)
            AxisY2 = New Axis(Me, False, AxisType.Secondary)
            CursorX = New Cursor(AxisX)
            CursorY = New Cursor(AxisY)
        End Sub

        Public Property Name As String = ""
        Public ReadOnly Property AxisX As Axis
        Public ReadOnly Property AxisY As Axis
        Public ReadOnly Property AxisX2 As Axis
        Public ReadOnly Property AxisY2 As Axis
        Public ReadOnly Property CursorX As Cursor
        Public ReadOnly Property CursorY As Cursor
        Public Property BackImage As String = "" ' stored verbatim, not drawn
        Public Property BackImageAlignment As ChartImageAlignmentStyle = ChartImageAlignmentStyle.TopLeft
        Public Property BackImageWrapMode As ChartImageWrapMode = ChartImageWrapMode.Tile
        Public Property BorderDashStyle As ChartDashStyle = ChartDashStyle.NotSet

        Public ReadOnly Property Axes As Axis()
            Get
                Return New Axis() {AxisX, AxisY, AxisX2, AxisY2}
            End Get
        End Property

        ' Fills the chart when not Empty (see Chart.OnPaint).
        Public Property BackColor As Color
            Get
                Return _BackColor
            End Get
            Set(value As Color)
                _BackColor = value
                Owner?.Invalidate()
            End Set
        End Property
    End Class

    ' One axis. Minimum and Maximum are stored exactly, without validation; NaN stands for the
    ' automatic range (GetRange).
    Public Class Axis
        Private ReadOnly _Area As ChartArea
        Private ReadOnly _IsX As Boolean
        Private ReadOnly _Type As AxisType
        Private _Minimum As Double = Double.NaN
        Private _Maximum As Double = Double.NaN
        Private _IsLogarithmic As Boolean

        Friend Sub New(area As ChartArea, isX As Boolean, type As AxisType)
            _Area = area
            _IsX = isX
            _Type = type
            ScaleView = New AxisScaleView(Me)
        End Sub

        Public Property Title As String = ""
        Public Property Interval As Double
        Public Property IntervalOffset As Double
        Public Property IntervalAutoMode As IntervalAutoMode = IntervalAutoMode.FixedCount
        Public Property IntervalType As DateTimeIntervalType = DateTimeIntervalType.Auto
        Public Property IntervalOffsetType As DateTimeIntervalType = DateTimeIntervalType.Auto
        Public Property LogarithmBase As Double = 10
        Public Property Crossing As Double = Double.NaN
        Public Property Enabled As AxisEnabled = AxisEnabled.Auto
        Public Property IsLabelAutoFit As Boolean = True
        Public Property MaximumAutoSize As Single = 75
        Public ReadOnly Property LabelStyle As New LabelStyle()
        Public ReadOnly Property MajorGrid As New Grid()
        Public ReadOnly Property MinorGrid As New Grid() With {.Interval = 0, .Enabled = False}
        Public ReadOnly Property MajorTickMark As New TickMark()
        Public ReadOnly Property MinorTickMark As New TickMark() With {.Interval = 0, .Enabled = False}
        Public ReadOnly Property ScaleView As AxisScaleView
        Public ReadOnly Property ScrollBar As New AxisScrollBar()
        Public ReadOnly Property CustomLabels As New CustomLabelsCollection()

        Public Property Minimum As Double
            Get
                Return _Minimum
            End Get
            Set(value As Double)
                _Minimum = value
                Changed()
            End Set
        End Property

        Public Property Maximum As Double
            Get
                Return _Maximum
            End Get
            Set(value As Double)
                _Maximum = value
                Changed()
            End Set
        End Property

        ' Drawing maps the values through the logarithm to LogarithmBase.
        Public Property IsLogarithmic As Boolean
            Get
                Return _IsLogarithmic
            End Get
            Set(value As Boolean)
                _IsLogarithmic = value
                Changed()
            End Set
        End Property

        Friend Sub Changed()
            _Area.Owner?.Invalidate()
        End Sub

        ' The effective range: a NaN Minimum or Maximum is replaced by the extreme value of the
        ' enabled series on this axis. A linear Y range includes 0, no data gives 0…1, an equal
        ' minimum and maximum get +1; a logarithmic axis ignores values ≤ 0.
        Friend Function GetRange() As (Lo As Double, Hi As Double)
            Dim lo As Double = _Minimum, hi As Double = _Maximum
            If Not Double.IsNaN(lo) AndAlso Not Double.IsNaN(hi) Then Return (lo, hi)
            Dim dataLo As Double = Double.PositiveInfinity, dataHi As Double = Double.NegativeInfinity
            For Each s As Series In If(_Area.Owner?.Series, Enumerable.Empty(Of Series)())
                If Not s.Enabled OrElse If(_IsX, s.XAxisType, s.YAxisType) <> _Type Then Continue For
                For Each p As DataPoint In s.Points
                    Dim v As Double = If(_IsX, p.XValue, p.YValue)
                    If Double.IsNaN(v) OrElse Double.IsInfinity(v) OrElse (_IsLogarithmic AndAlso v <= 0) Then Continue For
                    dataLo = Math.Min(dataLo, v)
                    dataHi = Math.Max(dataHi, v)
                Next
            Next
            If dataLo > dataHi Then
                dataLo = 0
                dataHi = 1
            ElseIf Not _IsX AndAlso Not _IsLogarithmic Then
                dataLo = Math.Min(dataLo, 0)
                dataHi = Math.Max(dataHi, 0)
            End If
            If Double.IsNaN(lo) Then lo = dataLo
            If Double.IsNaN(hi) Then hi = dataHi
            Return (lo, If(lo = hi, hi + 1, hi))
        End Function

        ' The view range (zoomed or effective) on the drawing scale; False if it cannot be drawn.
        Friend Function GetScaledView(ByRef lo As Double, ByRef hi As Double) As Boolean
            lo = ToScale(ScaleView.ViewMinimum)
            hi = ToScale(ScaleView.ViewMaximum)
            Return hi > lo AndAlso Not Double.IsInfinity(lo) AndAlso Not Double.IsInfinity(hi)
        End Function

        ' A value on the drawing scale: its logarithm on a logarithmic axis, NaN there for v ≤ 0.
        Friend Function ToScale(value As Double) As Double
            If Not _IsLogarithmic Then Return value
            Return If(value > 0, Math.Log(value) / Math.Log(LogarithmBase), Double.NaN)
        End Function
    End Class

    ' Grid lines (and tick marks), stored only. Interval returns exactly the last value set.
    Public Class Grid
        Public Property Interval As Double = Double.NaN
        Public Property IntervalOffset As Double
        Public Property IntervalType As DateTimeIntervalType = DateTimeIntervalType.Auto
        Public Property IntervalOffsetType As DateTimeIntervalType = DateTimeIntervalType.Auto
        Public Property Enabled As Boolean = True
        Public Property LineColor As Color = Color.Black
        Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
    End Class

    Public Class TickMark
        Inherits Grid
    End Class

    ' Axis labels, stored only.
    Public Class LabelStyle
        Public Property Format As String = ""
        Public Property Interval As Double
        Public Property IntervalOffset As Double
        Public Property Font As Font
        Public Property IntervalType As DateTimeIntervalType = DateTimeIntervalType.Auto
        Public Property IntervalOffsetType As DateTimeIntervalType = DateTimeIntervalType.Auto
        Public Property TruncatedLabels As Boolean
    End Class

    ' Stored only; no scroll bar is drawn.
    Public Class AxisScrollBar
        Public Property Enabled As Boolean = True
    End Class

    ' Nothing is ever added, so Clear has nothing to do.
    Public Class CustomLabelsCollection
        Public Sub Clear()
        End Sub
    End Class

    ' The zoom state of one axis: Position and Size (both NaN = not zoomed) and a stack of the
    ' earlier (Position, Size) pairs.
    Public Class AxisScaleView
        Private ReadOnly _Axis As Axis
        Private ReadOnly _History As New List(Of (Position As Double, Size As Double))
        Private _Size As Double = Double.NaN

        Friend Sub New(axis As Axis)
            _Axis = axis
        End Sub

        Friend Property Position As Double = Double.NaN
        Public Property MinSize As Double = Double.NaN ' the smallest zoom size
        Public Property SmallScrollMinSize As Double

        ' NaN when not zoomed, else the zoom size. SetView makes Position and Size NaN together.
        Public ReadOnly Property Size As Double
            Get
                Return _Size
            End Get
        End Property

        Public ReadOnly Property ViewMinimum As Double
            Get
                Return If(Double.IsNaN(_Size), _Axis.GetRange().Lo, Position)
            End Get
        End Property

        Public ReadOnly Property ViewMaximum As Double
            Get
                Return If(Double.IsNaN(_Size), _Axis.GetRange().Hi, Position + _Size)
            End Get
        End Property

        ' Pushes the current view, then shows start … start + size.
        Friend Sub ZoomTo(start As Double, size As Double)
            _History.Add((Position, _Size))
            SetView(start, size)
        End Sub

        ' Undoes numberOfViews zooms (all of them for 0 or more than were made); raises no event.
        Public Sub ZoomReset(numberOfViews As Integer)
            Dim restored As (Position As Double, Size As Double) = (Double.NaN, Double.NaN)
            If _History.Count > 0 Then
                Dim i As Integer = _History.Count - numberOfViews
                If numberOfViews <= 0 OrElse numberOfViews > _History.Count Then i = 0
                restored = _History(i)
                _History.RemoveRange(i, _History.Count - i)
            End If
            SetView(restored.Position, restored.Size)
        End Sub

        ' A NaN Position or Size leaves the axis unzoomed.
        Private Sub SetView(start As Double, size As Double)
            Dim zoomed As Boolean = Not Double.IsNaN(start) AndAlso Not Double.IsNaN(size)
            Position = If(zoomed, start, Double.NaN)
            _Size = If(zoomed, size, Double.NaN)
            _Axis.Changed()
        End Sub
    End Class

    ' A cursor bound to one axis, stored only (no line is drawn). IsUserSelectionEnabled on
    ' CursorX lets the user zoom the X axis by dragging (see Chart).
    Public Class Cursor
        Friend ReadOnly Axis As Axis

        Friend Sub New(axis As Axis)
            Me.Axis = axis
        End Sub

        Public Property Interval As Double = 1
        Public Property IsUserEnabled As Boolean
        Public Property IsUserSelectionEnabled As Boolean
        Public Property Position As Double = Double.NaN
        Public Property LineColor As Color = Color.Red
        Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property LineWidth As Integer = 1
    End Class

End Namespace
