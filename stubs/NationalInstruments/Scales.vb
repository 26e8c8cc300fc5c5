' Stand-in for National Instruments Measurement Studio's graph controls, written for NorteVan from the project's calls.
Option Strict On

Namespace NationalInstruments.UI
    ''' <summary>An axis range and its divisions. There is no autoscaling: the range changes only
    ''' when it is assigned or when the graph pans, zooms or undoes.</summary>
    Public MustInherit Class Scale
        Private _range As New Range(0, 10)

        Friend Graph As WindowsForms.WaveformGraph

        ''' <summary>Assigning repaints the graph; it leaves the zoom/pan history alone.</summary>
        Public Property Range As Range
            Get
                Return _range
            End Get
            Set(value As Range)
                _range = value
                Graph?.Redraw()
            End Set
        End Property

        Public Property Mode As AxisMode
        Public Property Visible As Boolean = True
        Public ReadOnly Property MajorDivisions As New ScaleMajorDivisions
        Public ReadOnly Property MinorDivisions As New ScaleMinorDivisions
    End Class

    Public MustInherit Class Axis
        Inherits Scale
        Public Property Caption As String = ""
        Public Property CaptionForeColor As Color = Color.Black
        Public Property AutoSpacing As Boolean = True
        Public Property EndLabelsAlwaysVisible As Boolean = True
    End Class

    Public Class XAxis
        Inherits Axis
        Public Property AutoMinorDivisionFrequency As Integer
    End Class

    Public Class YAxis
        Inherits Axis
        Public Property Position As YAxisPosition
        Public Property CaptionPosition As YAxisPosition
    End Class

    ''' <summary>Major divisions; only stored (an interval of 0 is accepted).</summary>
    Public Class ScaleMajorDivisions
        Public Property Interval As Double
        Public Property GridColor As Color
        Public Property GridVisible As Boolean
        Public Property LabelFormat As FormatString
    End Class

    ''' <summary>Minor divisions; only stored (an interval of 0 is accepted).</summary>
    Public Class ScaleMinorDivisions
        Public Property Interval As Double
        Public Property GridColor As Color
        Public Property GridVisible As Boolean
        Public Property GridLineStyle As LineStyle
    End Class
End Namespace
