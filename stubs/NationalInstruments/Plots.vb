' Stand-in for National Instruments Measurement Studio's graph controls, written for NorteVan from the project's calls.
Option Strict On

Namespace NationalInstruments.UI
    Public MustInherit Class Plot
        Private _lineColor As Color = Color.Black

        Friend Graph As WindowsForms.WaveformGraph

        ''' <summary>The drawing colour; the graph's colour generator does not override it.</summary>
        Public Property LineColor As Color
            Get
                Return _lineColor
            End Get
            Set(value As Color)
                _lineColor = value
                Graph?.Redraw()
            End Set
        End Property

        Public Property LineColorPrecedence As ColorPrecedence
        Public Property AntiAliased As Boolean
        Public Property SmoothUpdates As Boolean
        Public Property CanScaleXAxis As Boolean
        Public Property CanScaleYAxis As Boolean
        Public Property ProcessSpecialValues As Boolean
    End Class

    ''' <summary>
    ''' Holds the points, x ascending, in two arrays from index _first on, _count of them. Dropping
    ''' the oldest points only moves _first; the arrays are compacted or grown when they run out
    ''' at the end, and never grow much beyond HistoryCapacity.
    ''' </summary>
    Public Class XYPlot
        Inherits Plot
        Private _x As Double() = {}
        Private _y As Double() = {}
        Private _first As Integer
        Private _capacity As Integer = 1000

        ''' <summary>The number of points held; _count is its backing field.</summary>
        Friend ReadOnly Property Count As Integer

        ''' <summary>Nothing stands for the graph's XAxes(0).</summary>
        Public Property XAxis As XAxis
        ''' <summary>Nothing stands for the graph's YAxes(0).</summary>
        Public Property YAxis As YAxis
        Public Property ToolTipsEnabled As Boolean
        Public Property ToolTipXFormat As FormatString
        Public Property ToolTipYFormat As FormatString

        ''' <summary>The most points kept; lowering it drops the oldest at once.</summary>
        Public Property HistoryCapacity As Integer
            Get
                Return _capacity
            End Get
            Set(value As Integer)
                _capacity = Math.Max(0, value)
                If _count > _capacity Then
                    _first += _count - _capacity
                    _count = _capacity
                    Graph?.OnDataChanged(Me)
                End If
            End Set
        End Property

        ''' <summary>A copy of the x values kept, oldest first; empty without data.</summary>
        Public Function GetXData() As Double()
            Dim copy(_count - 1) As Double
            Array.Copy(_x, _first, copy, 0, _count)
            Return copy
        End Function

        Friend Function XAt(index As Integer) As Double
            Return _x(_first + index)
        End Function

        Friend Function YAt(index As Integer) As Double
            Return _y(_first + index)
        End Function

        ''' <summary>The index of the first point with x at or above value; Count if there is none.</summary>
        Friend Function LowerBound(value As Double) As Integer
            Dim low As Integer = 0
            Dim high As Integer = _count
            While low < high
                Dim middle As Integer = low + (high - low) \ 2
                If _x(_first + middle) < value Then
                    low = middle + 1
                Else
                    high = middle
                End If
            End While
            Return low
        End Function

        ''' <summary>The index of the point with the nearest x, the lower one on a tie; -1 without data.</summary>
        Friend Function NearestIndex(value As Double) As Integer
            Dim index As Integer = LowerBound(value)
            If index = _count OrElse (index > 0 AndAlso value - XAt(index - 1) <= XAt(index) - value) Then
                Return index - 1
            End If
            Return index
        End Function

        ''' <summary>Replaces or extends the data, then keeps only the newest HistoryCapacity points.</summary>
        Protected Sub StoreData(xData As Double(), yData As Double(), append As Boolean)
            If Not append Then
                _first = 0
                _count = 0
            End If
            Dim skip As Integer = Math.Max(0, xData.Length - _capacity)
            Dim added As Integer = xData.Length - skip
            Dim dropped As Integer = Math.Max(0, _count + added - _capacity)
            _first += dropped
            _count -= dropped
            If _first + _count + added > _x.Length Then
                Dim needed As Integer = _count + added
                Dim size As Integer = CInt(Math.Max(needed, Math.Min(2L * needed + 16, _capacity + _capacity \ 8L + 16)))
                Dim newX As Double() = If(size = _x.Length, _x, New Double(size - 1) {})
                Dim newY As Double() = If(size = _y.Length, _y, New Double(size - 1) {})
                Array.Copy(_x, _first, newX, 0, _count)
                Array.Copy(_y, _first, newY, 0, _count)
                _x = newX
                _y = newY
                _first = 0
            End If
            Array.Copy(xData, skip, _x, _first + _count, added)
            Array.Copy(yData, skip, _y, _first + _count, added)
            _count += added
            Graph?.OnDataChanged(Me)
        End Sub
    End Class

    Public Class WaveformPlot
        Inherits XYPlot
        Public Sub New()
        End Sub

        Public Sub New(xAxis As XAxis, yAxis As YAxis)
            Me.XAxis = xAxis
            Me.YAxis = yAxis
        End Sub

        Public Property DefaultIncrement As Double = 1

        ''' <summary>Replaces the data: point i is at x = start + i * increment.</summary>
        Public Sub PlotY(yData As Double(), start As Double, increment As Double)
            StoreData(Steps(start, increment, yData.Length), yData, False)
        End Sub

        Public Sub PlotYAppend(yValue As Double)
            PlotYAppend(New Double() {yValue})
        End Sub

        ''' <summary>Appends after the last point, DefaultIncrement apart; an empty plot starts at x = 0.</summary>
        Public Sub PlotYAppend(yData As Double())
            Dim start As Double = If(Count = 0, 0.0, XAt(Count - 1) + DefaultIncrement)
            StoreData(Steps(start, DefaultIncrement, yData.Length), yData, True)
        End Sub

        Private Shared Function Steps(start As Double, increment As Double, length As Integer) As Double()
            Dim xData(length - 1) As Double
            For i As Integer = 0 To length - 1
                xData(i) = start + i * increment
            Next
            Return xData
        End Function
    End Class

    ''' <summary>
    ''' A cursor that snaps to the point of its plot with the nearest x. Cursors are not drawn; the
    ''' label and crosshair settings are only stored.
    ''' </summary>
    Public Class XYCursor
        Private _xPosition As Double

        Friend Graph As WindowsForms.WaveformGraph

        ''' <summary>Raised after every change of the position, not when a set changes nothing.</summary>
        Public Event AfterMove As AfterMoveXYCursorEventHandler

        Public Property Visible As Boolean = True
        ''' <summary>The plot to snap to; Nothing stands for the graph's Plots(0).</summary>
        Public Property Plot As XYPlot
        Public Property SnapMode As CursorSnapMode = CursorSnapMode.ToPlot
        Public Property HorizontalCrosshairMode As CursorCrosshairMode
        Public Property VerticalCrosshairMode As CursorCrosshairMode
        Public Property PointStyle As PointStyle
        Public Property LabelDisplay As XYCursorLabelDisplay
        Public Property LabelAlignment As PointAlignment
        Public Property LabelBackColor As Color
        Public Property LabelForeColor As Color
        Public Property LabelXFormat As FormatString
        Public Property LabelYFormat As FormatString
        Public Property LabelVisible As Boolean

        ''' <summary>Setting moves the cursor to the plot's point with the nearest x (both snap modes
        ''' alike); on an empty plot the value given is kept.</summary>
        Public Property XPosition As Double
            Get
                Return _xPosition
            End Get
            Set(value As Double)
                MoveTo(value)
            End Set
        End Property

        ''' <summary>The y of the point snapped to; _yPosition is its backing field.</summary>
        Public ReadOnly Property YPosition As Double

        Friend Function SnapPlot() As XYPlot
            If Plot Is Nothing AndAlso Graph IsNot Nothing AndAlso Graph.Plots.Count > 0 Then Return Graph.Plots(0)
            Return Plot
        End Function

        Private Sub MoveTo(x As Double)
            Dim y As Double = _yPosition
            Dim target As XYPlot = SnapPlot()
            If target IsNot Nothing AndAlso target.Count > 0 Then
                Dim index As Integer = target.NearestIndex(x)
                x = target.XAt(index)
                y = target.YAt(index)
            End If
            If x.Equals(_xPosition) AndAlso y.Equals(_yPosition) Then Return
            _xPosition = x
            _yPosition = y
            RaiseEvent AfterMove(Me, New AfterMoveXYCursorEventArgs(Me, x, y, Action.Programmatic))
        End Sub
    End Class
End Namespace
