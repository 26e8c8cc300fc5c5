' Stand-in for the WinForms Chart control, written for NorteVan from the project's calls: the Chart control and its collections.
Option Strict On
Namespace System.Windows.Forms.DataVisualization.Charting

    ' A plain chart: it stores what the code sets, draws the enabled series of the first chart
    ' area as polylines or columns (no axes, labels, grids, legends, titles or images) and zooms
    ' the X axis by a drag of the left button.
    Public Class Chart
        Inherits Control
        Implements ISupportInitialize
        ' Raised by ZoomToSelection alone, after the new view is applied.
        Public Event AxisViewChanged As EventHandler(Of ViewEventArgs)

        Private _DragStartX As Integer?

        Public Sub New()
            ChartAreas = New ChartAreaCollection(Me)
            Legends = New LegendCollection(Me)
            Series = New SeriesCollection(Me)
            Titles = New TitleCollection(Me)
            BackColor = Color.White
            DoubleBuffered = True
            ResizeRedraw = True
        End Sub

        Public ReadOnly Property ChartAreas As ChartAreaCollection
        Public ReadOnly Property Legends As LegendCollection
        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property Titles As TitleCollection
        Public Property BackImageAlignment As ChartImageAlignmentStyle = ChartImageAlignmentStyle.TopLeft

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        ' Saves the chart as drawn, Width × Height, creating or overwriting the file. Wmf and Emf
        ' get PNG bytes: libgdiplus has no metafile encoder.
        Public Sub SaveImage(imageFileName As String, format As ImageFormat)
            If format.Equals(ImageFormat.Wmf) OrElse format.Equals(ImageFormat.Emf) Then format = ImageFormat.Png
            Using image As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
                DrawToBitmap(image, New Rectangle(0, 0, image.Width, image.Height))
                image.Save(imageFileName, format)
            End Using
        End Sub

        ' Zooms AxisX of the first area to fromX … toX (either order, at least MinSize wide),
        ' pushing the current view, then raises AxisViewChanged. A zero size or the current view
        ' changes nothing.
        Public Sub ZoomToSelection(fromX As Double, toX As Double)
            If ChartAreas.Count = 0 OrElse Double.IsNaN(fromX) OrElse Double.IsNaN(toX) Then Return
            Dim axis As Axis = ChartAreas(0).AxisX
            Dim view As AxisScaleView = axis.ScaleView
            Dim start As Double = Math.Min(fromX, toX)
            Dim size As Double = Math.Abs(toX - fromX)
            If size = 0 OrElse Double.IsInfinity(size) Then Return
            If size < view.MinSize Then size = view.MinSize
            If start = view.ViewMinimum AndAlso start + size = view.ViewMaximum Then Return
            view.ZoomTo(start, size)
            RaiseEvent AxisViewChanged(Me, New ViewEventArgs(axis, size))
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Left AndAlso ChartAreas.Count > 0 AndAlso
                    ChartAreas(0).CursorX.IsUserSelectionEnabled AndAlso ClientRectangle.Contains(e.Location) Then
                _DragStartX = e.X
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Dim startX As Integer? = _DragStartX
            _DragStartX = Nothing
            If e.Button <> MouseButtons.Left OrElse Not startX.HasValue OrElse e.X = startX.Value Then Return
            ZoomToSelection(PixelToX(startX.Value), PixelToX(e.X)) ' both through the view shown while dragging
        End Sub

        ' The AxisX value at a client x pixel, clamped to the client area.
        Private Function PixelToX(pixel As Integer) As Double
            Dim axis As Axis = ChartAreas(0).AxisX
            Dim lo, hi As Double
            If Not axis.GetScaledView(lo, hi) Then Return Double.NaN
            Dim span As Integer = Math.Max(1, ClientSize.Width - 1)
            Dim value As Double = lo + Math.Min(Math.Max(pixel, 0), span) / span * (hi - lo)
            Return If(axis.IsLogarithmic, Math.Pow(axis.LogarithmBase, value), value)
        End Function

        ' Far-off y coordinates (deep zooms) are clamped to this many pixels, which GDI+ draws safely.
        Private Const FarLimit As Double = 10000

        ' Also serves DrawToBitmap and so SaveImage. The area's BackColor, if set, fills the chart.
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim area As ChartArea = If(ChartAreas.Count > 0, ChartAreas(0), Nothing)
            Dim fill As Color = If(area IsNot Nothing AndAlso Not area.BackColor.IsEmpty, area.BackColor, BackColor)
            Using brush As New SolidBrush(fill)
                e.Graphics.FillRectangle(brush, ClientRectangle)
            End Using
            If area Is Nothing OrElse ClientSize.Width < 2 OrElse ClientSize.Height < 2 Then Return
            For Each s As Series In Series
                If s.Enabled AndAlso s.Points.Count > 0 Then DrawSeries(e.Graphics, area, s)
            Next
        End Sub

        Private Sub DrawSeries(g As Graphics, area As ChartArea, s As Series)
            Dim color As Color = If(s.Color.IsEmpty, ForeColor, s.Color)
            If color.A = 0 Then Return
            Dim axisX As Axis = If(s.XAxisType = AxisType.Secondary, area.AxisX2, area.AxisX)
            Dim axisY As Axis = If(s.YAxisType = AxisType.Secondary, area.AxisY2, area.AxisY)
            Dim xLo, xHi, yLo, yHi As Double
            If Not axisX.GetScaledView(xLo, xHi) OrElse Not axisY.GetScaledView(yLo, yHi) Then Return
            Dim w As Double = ClientSize.Width - 1
            Dim h As Double = ClientSize.Height - 1
            ' Pixel positions; NaN where a logarithmic axis meets a value ≤ 0 (skipped).
            Dim px(s.Points.Count - 1) As Double
            Dim py(s.Points.Count - 1) As Double
            For i As Integer = 0 To s.Points.Count - 1
                px(i) = (axisX.ToScale(s.Points(i).XValue) - xLo) / (xHi - xLo) * w
                py(i) = h - (axisY.ToScale(s.Points(i).YValue) - yLo) / (yHi - yLo) * h
            Next
            If s.ChartType = SeriesChartType.Column Then
                Dim baseValue As Double = If(axisY.IsLogarithmic, axisY.ScaleView.ViewMinimum, Math.Max(0, axisY.ScaleView.ViewMinimum))
                Dim baseY As Double = h - (axisY.ToScale(baseValue) - yLo) / (yHi - yLo) * h
                Using brush As New SolidBrush(color)
                    DrawColumns(g, brush, px, py, baseY, w)
                End Using
            Else
                Using pen As New Pen(color)
                    DrawLines(g, pen, px, py, w)
                End Using
            End If
        End Sub

        ' A polyline, broken at skipped points and clipped in x to the client area.
        Private Shared Sub DrawLines(g As Graphics, pen As Pen, px As Double(), py As Double(), w As Double)
            Dim run As New List(Of PointF)
            For i As Integer = 1 To px.Length - 1
                Dim x0 As Double = px(i - 1), y0 As Double = py(i - 1), x1 As Double = px(i), y1 As Double = py(i)
                Dim skip As Boolean = Double.IsNaN(x0 + y0 + x1 + y1) OrElse Math.Max(x0, x1) < -1 OrElse Math.Min(x0, x1) > w + 1
                ' A run ends at a skipped segment and where a segment enters from outside.
                If skip OrElse x0 < -1 OrElse x0 > w + 1 Then FlushRun(g, pen, run)
                If skip Then Continue For
                If run.Count = 0 Then run.Add(Clipped(x0, y0, x1, y1, w))
                run.Add(Clipped(x1, y1, x0, y0, w))
            Next
            FlushRun(g, pen, run)
        End Sub

        Private Shared Sub FlushRun(g As Graphics, pen As Pen, run As List(Of PointF))
            If run.Count >= 2 Then g.DrawLines(pen, run.ToArray())
            run.Clear()
        End Sub

        ' The end (x, y) moved along the segment towards (xOther, yOther) into -1 ≤ x ≤ w + 1.
        Private Shared Function Clipped(x As Double, y As Double, xOther As Double, yOther As Double, w As Double) As PointF
            Dim edge As Double = Math.Min(Math.Max(x, -1), w + 1)
            If edge <> x Then
                y += (yOther - y) * (edge - x) / (xOther - x)
                x = edge
            End If
            Return New PointF(CSng(x), CSng(Clamp(y)))
        End Function

        ' Bars 0.8 × the smallest x spacing wide, from baseY to each point.
        Private Shared Sub DrawColumns(g As Graphics, brush As Brush, px As Double(), py As Double(), baseY As Double, w As Double)
            Dim spacing As Double = Enumerable.Range(1, px.Length - 1).Select(Function(i) Math.Abs(px(i) - px(i - 1))).
                Where(Function(d) d > 0).DefaultIfEmpty(w / 10).Min()
            Dim halfWidth As Double = Math.Max(0.5, 0.4 * spacing)
            For i As Integer = 0 To px.Length - 1
                If Double.IsNaN(px(i)) OrElse Double.IsNaN(py(i)) Then Continue For
                Dim left As Double = Math.Max(-1, px(i) - halfWidth)
                Dim right As Double = Math.Min(w + 1, px(i) + halfWidth)
                If right <= left Then Continue For
                Dim top As Double = Clamp(Math.Min(py(i), baseY))
                Dim bottom As Double = Clamp(Math.Max(py(i), baseY))
                g.FillRectangle(brush, CSng(left), CSng(top), CSng(right - left), CSng(Math.Max(1, bottom - top)))
            Next
        End Sub

        Private Shared Function Clamp(value As Double) As Double
            Return Math.Min(Math.Max(value, -FarLimit), FarLimit)
        End Function
    End Class

    ' Chart elements held by one chart. Collection(Of T) gives Item(Integer) (ArgumentOutOfRangeException
    ' past the end), Add, Remove, RemoveAt, Clear, Contains and Count. A repeated non-empty Name
    ' throws ArgumentException; every change repaints the chart.
    Public MustInherit Class ChartNamedElementCollection(Of T As Class)
        Inherits Collection(Of T)
        Friend ReadOnly Owner As Chart
        Private ReadOnly _GetName As Func(Of T, String)
        Private ReadOnly _SetOwner As Action(Of T, Chart)

        Friend Sub New(owner As Chart, getName As Func(Of T, String), Optional setOwner As Action(Of T, Chart) = Nothing)
            Me.Owner = owner
            _GetName = getName
            _SetOwner = setOwner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            If item Is Nothing Then Throw New ArgumentNullException(NameOf(item))
            Dim name As String = _GetName(item)
            If Not String.IsNullOrEmpty(name) AndAlso Items.Any(Function(other) _GetName(other) = name) Then
                Throw New ArgumentException("An element named '" & name & "' is already in the collection.", NameOf(item))
            End If
            MyBase.InsertItem(index, item)
            _SetOwner?.Invoke(item, Owner)
            Owner.Invalidate()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            _SetOwner?.Invoke(Items(index), Nothing)
            MyBase.RemoveItem(index)
            Owner.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each item As T In Items
                _SetOwner?.Invoke(item, Nothing)
            Next
            MyBase.ClearItems()
            Owner.Invalidate()
        End Sub
    End Class

    Public Class ChartAreaCollection
        Inherits ChartNamedElementCollection(Of ChartArea)
        Friend Sub New(owner As Chart)
            MyBase.New(owner, Function(area) area.Name, Sub(area, chart) area.Owner = chart)
        End Sub
    End Class

    Public Class LegendCollection
        Inherits ChartNamedElementCollection(Of Legend)
        Friend Sub New(owner As Chart)
            MyBase.New(owner, Function(legend) legend.Name)
        End Sub
    End Class

    Public Class TitleCollection
        Inherits ChartNamedElementCollection(Of Title)
        Friend Sub New(owner As Chart)
            MyBase.New(owner, Function(title) title.Name)
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits ChartNamedElementCollection(Of Series)
        Friend Sub New(owner As Chart)
            MyBase.New(owner, Function(series) series.Name, Sub(series, chart) series.Owner = chart)
        End Sub
    End Class

End Namespace
