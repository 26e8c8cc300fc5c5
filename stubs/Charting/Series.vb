' Stand-in for the WinForms Chart control, written for NorteVan from the project's calls: series, points, legends, titles.
Option Strict On
Namespace System.Windows.Forms.DataVisualization.Charting

    ' One plotted series. Color, Enabled and Points repaint the chart that holds it.
    Public Class Series
        Private _Color As Color = Color.Empty
        Private _Enabled As Boolean = True
        Friend Owner As Chart ' the chart whose Series collection holds it

        Public Sub New()
            Points = New DataPointCollection(Me)
        End Sub

        Public Property Name As String = ""
        Public Property ChartArea As String = ""
        Public Property Legend As String = ""
        Public Property LegendText As String = ""
        Public Property ChartType As SeriesChartType = SeriesChartType.Column
        Public Property XAxisType As AxisType = AxisType.Primary ' AxisX or AxisX2
        Public Property YAxisType As AxisType = AxisType.Primary ' AxisY or AxisY2
        Public Property IsValueShownAsLabel As Boolean
        Public Property IsXValueIndexed As Boolean
        Public Property ToolTip As String = ""
        Public ReadOnly Property Points As DataPointCollection

        ' Returns exactly the Color set: the callers compare Color.ToString.
        Public Property Color As Color
            Get
                Return _Color
            End Get
            Set(value As Color)
                _Color = value
                Owner?.Invalidate()
            End Set
        End Property

        ' A disabled series is neither drawn nor part of an automatic range.
        Public Property Enabled As Boolean
            Get
                Return _Enabled
            End Get
            Set(value As Boolean)
                _Enabled = value
                Owner?.Invalidate()
            End Set
        End Property
    End Class

    ' The points of a series. Add and Clear invalidate the chart; nothing is drawn per point.
    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)
        Private ReadOnly _Series As Series

        Friend Sub New(series As Series)
            _Series = series
        End Sub

        ' Appends a point and returns its index.
        Public Function AddXY(xValue As Double, yValue As Double) As Integer
            Add(New DataPoint(xValue, yValue))
            Return Count - 1
        End Function

        Protected Overrides Sub InsertItem(index As Integer, item As DataPoint)
            If item Is Nothing Then Throw New ArgumentNullException(NameOf(item))
            MyBase.InsertItem(index, item)
            _Series.Owner?.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            _Series.Owner?.Invalidate()
        End Sub
    End Class

    Public Class DataPoint
        Friend ReadOnly XValue As Double
        Friend ReadOnly YValue As Double

        Public Sub New()
        End Sub

        Public Sub New(xValue As Double, yValue As Double)
            Me.XValue = xValue
            Me.YValue = yValue
        End Sub
    End Class

    ' Stored only; legends are not drawn.
    Public Class Legend
        Public Property Name As String = ""
        Public Property Enabled As Boolean = True
        Public Property Docking As Docking = Docking.Right
        Public Property BackColor As Color = Color.Empty
        Public Property Font As Font
        Public Property IsTextAutoFit As Boolean = True
    End Class

    ' Stored only; titles are not drawn.
    Public Class Title
        Public Property Name As String = ""
        Public Property Text As String = ""
    End Class

    ' Data of Chart.AxisViewChanged: the zoomed axis and its new view size.
    Public Class ViewEventArgs
        Inherits EventArgs
        Friend Sub New(axis As Axis, newSize As Double)
            Me.Axis = axis
            Me.NewSize = newSize
        End Sub

        Public ReadOnly Property Axis As Axis
        Public ReadOnly Property NewSize As Double
    End Class

End Namespace
