' Stand-in for National Instruments Measurement Studio's graph controls, written for NorteVan from the project's calls.
Option Strict On

Namespace NationalInstruments.UI
    ''' <summary>The graph's plots; adding one records the graph, and every change repaints.</summary>
    Public Class WaveformPlotCollection
        Inherits Collection(Of WaveformPlot)
        Private ReadOnly _graph As WindowsForms.WaveformGraph

        Friend Sub New(graph As WindowsForms.WaveformGraph)
            _graph = graph
        End Sub

        Public Sub AddRange(items As WaveformPlot())
            Array.ForEach(items, AddressOf Add)
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As WaveformPlot)
            item.Graph = _graph
            MyBase.InsertItem(index, item)
            _graph.Redraw()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            _graph.Redraw()
        End Sub
    End Class

    Public Class XAxisCollection
        Inherits Collection(Of XAxis)
        Private ReadOnly _graph As WindowsForms.WaveformGraph

        Friend Sub New(graph As WindowsForms.WaveformGraph)
            _graph = graph
        End Sub

        Public Sub AddRange(items As XAxis())
            Array.ForEach(items, AddressOf Add)
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As XAxis)
            item.Graph = _graph
            MyBase.InsertItem(index, item)
            _graph.Redraw()
        End Sub
    End Class

    Public Class YAxisCollection
        Inherits Collection(Of YAxis)
        Private ReadOnly _graph As WindowsForms.WaveformGraph

        Friend Sub New(graph As WindowsForms.WaveformGraph)
            _graph = graph
        End Sub

        Public Sub AddRange(items As YAxis())
            Array.ForEach(items, AddressOf Add)
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As YAxis)
            item.Graph = _graph
            MyBase.InsertItem(index, item)
            _graph.Redraw()
        End Sub
    End Class

    ''' <summary>The graph's cursors; Plots.Clear leaves them alone.</summary>
    Public Class XYCursorCollection
        Inherits Collection(Of XYCursor)
        Private ReadOnly _graph As WindowsForms.WaveformGraph

        Friend Sub New(graph As WindowsForms.WaveformGraph)
            _graph = graph
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As XYCursor)
            item.Graph = _graph
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class LegendItemCollection
        Inherits Collection(Of LegendItem)
        Friend Sub New()
        End Sub

        Public Sub AddRange(items As LegendItem())
            Array.ForEach(items, AddressOf Add)
        End Sub
    End Class

    Public Class LegendItem
        Public Property Source As Plot
        Public Property Text As String = ""
    End Class
End Namespace

Namespace NationalInstruments.UI.WindowsForms
    ''' <summary>
    ''' A graph that fills its client area with PlotAreaColor and draws each plot as a plain
    ''' polyline, its axis ranges spanning the client area. A left-button drag zooms X to the
    ''' dragged span; with Shift held it pans X so the data follow the pointer.
    ''' </summary>
    Public Class WaveformGraph
        Inherits Control
        Implements ISupportInitialize
        Private _plotAreaColor As Color = Color.White
        Private _updateLevel As Integer
        Private ReadOnly _history As New Stack(Of List(Of KeyValuePair(Of Scale, Range)))
        Private _dragging As Boolean
        Private _dragPans As Boolean
        Private _dragFrom As Integer

        ''' <summary>Raised by ZoomToSelection, after the range is applied.</summary>
        Public Event Zoom As ActionEventHandler
        ''' <summary>Raised by PanX, after the range is applied; PanXY raises nothing.</summary>
        Public Event Pan As ActionEventHandler

        Public Sub New()
            Plots = New WaveformPlotCollection(Me)
            XAxes = New XAxisCollection(Me)
            YAxes = New YAxisCollection(Me)
            Cursors = New XYCursorCollection(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Public ReadOnly Property Plots As WaveformPlotCollection
        Public ReadOnly Property XAxes As XAxisCollection
        Public ReadOnly Property YAxes As YAxisCollection
        Public ReadOnly Property Cursors As XYCursorCollection

        Public Property PlotAreaColor As Color
            Get
                Return _plotAreaColor
            End Get
            Set(value As Color)
                _plotAreaColor = value
                Redraw()
            End Set
        End Property

        Public Property PlotAreaImageAlignment As ImageAlignment
        Public Property SelectionColor As Color
        Public Property UseColorGenerator As Boolean
        Public Property ZoomAnimation As Boolean

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Redraw()
        End Sub

        ''' <summary>Holds back repaints until the matching EndUpdate; calls nest.</summary>
        Public Sub BeginUpdate()
            _updateLevel += 1
        End Sub

        Public Sub EndUpdate()
            _updateLevel = Math.Max(0, _updateLevel - 1)
            Redraw()
        End Sub

        ''' <summary>Saves the ranges, then shifts every X axis by xFactor and every Y axis by
        ''' yFactor times its span; positive goes towards larger values.</summary>
        Public Sub PanXY(xFactor As Double, yFactor As Double)
            PushHistory()
            BeginUpdate()
            For Each axis As XAxis In XAxes
                Shift(axis, xFactor * (axis.Range.Maximum - axis.Range.Minimum))
            Next
            For Each axis As YAxis In YAxes
                Shift(axis, yFactor * (axis.Range.Maximum - axis.Range.Minimum))
            Next
            EndUpdate()
        End Sub

        ''' <summary>Restores the ranges saved last by PanXY, PanX or ZoomToSelection, if any.</summary>
        Public Sub UndoZoomPan()
            If _history.Count = 0 Then Return
            BeginUpdate()
            For Each saved As KeyValuePair(Of Scale, Range) In _history.Pop()
                saved.Key.Range = saved.Value
            Next
            EndUpdate()
        End Sub

        ''' <summary>Saves the ranges and shows fromX to toX on XAxes(0); a zero width does nothing.</summary>
        Public Sub ZoomToSelection(fromX As Double, toX As Double)
            If fromX = toX Then Return
            PushHistory()
            XAxes(0).Range = New Range(Math.Min(fromX, toX), Math.Max(fromX, toX))
            RaiseEvent Zoom(Me, New ActionEventArgs(Action.UserInteraction))
        End Sub

        ''' <summary>Saves the ranges and shifts XAxes(0) by distance; positive goes towards larger values.</summary>
        Public Sub PanX(distance As Double)
            PushHistory()
            Shift(XAxes(0), distance)
            RaiseEvent Pan(Me, New ActionEventArgs(Action.UserInteraction))
        End Sub

        ''' <summary>The control as drawn, in a bitmap of its size (at least 1 x 1).</summary>
        Public Function ToImage() As Image
            Dim image As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
            DrawToBitmap(image, New Rectangle(0, 0, image.Width, image.Height))
            Return image
        End Function

        Friend Sub Redraw()
            If _updateLevel = 0 Then Invalidate()
        End Sub

        ''' <summary>Snaps the plot's cursors again and repaints.</summary>
        Friend Sub OnDataChanged(plot As XYPlot)
            For Each cursor As XYCursor In New List(Of XYCursor)(Cursors)
                If cursor.SnapPlot() Is plot Then cursor.XPosition = cursor.XPosition
            Next
            Redraw()
        End Sub

        Private Sub PushHistory()
            _history.Push(Enumerable.Concat(Of Scale)(XAxes, YAxes).Select(Function(axis) New KeyValuePair(Of Scale, Range)(axis, axis.Range)).ToList())
        End Sub

        Private Shared Sub Shift(axis As Scale, distance As Double)
            axis.Range = New Range(axis.Range.Minimum + distance, axis.Range.Maximum + distance)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Left Then
                _dragging = True
                _dragPans = (ModifierKeys And Keys.Shift) = Keys.Shift
                _dragFrom = e.X
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button <> MouseButtons.Left OrElse Not _dragging Then Return
            _dragging = False
            If e.X = _dragFrom OrElse XAxes.Count = 0 OrElse ClientSize.Width < 1 Then Return
            Dim range As Range = XAxes(0).Range
            Dim perPixel As Double = (range.Maximum - range.Minimum) / ClientSize.Width
            If _dragPans Then
                PanX(-(e.X - _dragFrom) * perPixel)
            Else
                ZoomToSelection(range.Minimum + _dragFrom * perPixel, range.Minimum + e.X * perPixel)
            End If
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Using brush As New SolidBrush(_plotAreaColor)
                e.Graphics.FillRectangle(brush, ClientRectangle)
            End Using
            For Each plot As WaveformPlot In Plots
                Dim xAxis As Scale = If(plot.XAxis, If(XAxes.Count > 0, XAxes(0), Nothing))
                Dim yAxis As Scale = If(plot.YAxis, If(YAxes.Count > 0, YAxes(0), Nothing))
                If xAxis IsNot Nothing AndAlso yAxis IsNot Nothing Then
                    DrawPlot(e.Graphics, plot, xAxis.Range, yAxis.Range, ClientSize)
                End If
            Next
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>
        ''' Draws the points within the X range and one beyond each end, breaking the line at NaN
        ''' and infinite values. With more than four points per pixel column, each column's lowest
        ''' and highest y stand for its points.
        ''' </summary>
        Private Shared Sub DrawPlot(graphics As Graphics, plot As XYPlot, xRange As Range, yRange As Range, area As Size)
            Dim xScale As Double = area.Width / (xRange.Maximum - xRange.Minimum)
            Dim yScale As Double = area.Height / (yRange.Maximum - yRange.Minimum)
            If Not (IsFinite(xScale) AndAlso IsFinite(yScale)) OrElse area.Width < 1 OrElse area.Height < 1 Then Return
            Dim first As Integer = Math.Max(0, plot.LowerBound(Math.Min(xRange.Minimum, xRange.Maximum)) - 1)
            Dim last As Integer = Math.Min(plot.Count - 1, plot.LowerBound(Math.Max(xRange.Minimum, xRange.Maximum)))
            Dim dense As Boolean = last - first > 4 * area.Width
            Dim line As New List(Of PointF)
            Dim column As Integer = Integer.MinValue
            Dim low, high As Single
            Using pen As New Pen(plot.LineColor)
                ' The pass after the last point closes the line.
                For i As Integer = first To last + 1
                    Dim y As Double = If(i > last, Double.NaN, plot.YAt(i))
                    Dim finite As Boolean = IsFinite(y)
                    Dim px, py As Single
                    If finite Then
                        px = Clip((plot.XAt(i) - xRange.Minimum) * xScale)
                        py = Clip(area.Height - (y - yRange.Minimum) * yScale)
                    End If
                    If column <> Integer.MinValue AndAlso (Not finite OrElse Math.Floor(px) <> column) Then
                        line.Add(New PointF(column, low))
                        line.Add(New PointF(column, high))
                        column = Integer.MinValue
                    End If
                    If Not finite Then
                        If line.Count > 1 Then graphics.DrawLines(pen, line.ToArray())
                        line.Clear()
                    ElseIf Not dense Then
                        line.Add(New PointF(px, py))
                    ElseIf column = Integer.MinValue Then
                        column = CInt(Math.Floor(px))
                        low = py
                        high = py
                    Else
                        low = Math.Min(low, py)
                        high = Math.Max(high, py)
                    End If
                Next
            End Using
        End Sub

        Private Shared Function IsFinite(value As Double) As Boolean
            Return Not (Double.IsNaN(value) OrElse Double.IsInfinity(value))
        End Function

        ''' <summary>Keeps far-off points within what the drawing code handles.</summary>
        Private Shared Function Clip(pixel As Double) As Single
            Return CSng(Math.Max(-1000000.0, Math.Min(1000000.0, pixel)))
        End Function
    End Class

    ''' <summary>Holds the legend items; draws nothing.</summary>
    Public Class Legend
        Inherits Control
        Implements ISupportInitialize
        Public ReadOnly Property Items As New LegendItemCollection
        Public Property ItemSize As Size

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
