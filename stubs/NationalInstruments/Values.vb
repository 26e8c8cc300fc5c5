' Stand-in for National Instruments Measurement Studio's graph controls, written for NorteVan from the project's calls.
Option Strict On

Namespace NationalInstruments.UI
    ''' <summary>An axis range, stored as given: no validation, no swap, equal ends allowed.</summary>
    Public NotInheritable Class Range
        Public Sub New(minimum As Double, maximum As Double)
            Me.Minimum = minimum
            Me.Maximum = maximum
        End Sub

        Public ReadOnly Property Minimum As Double
        Public ReadOnly Property Maximum As Double
    End Class

    ''' <summary>A number format; only stored, as nothing draws labels.</summary>
    Public NotInheritable Class FormatString
        Private ReadOnly _mode As FormatStringMode
        Private ReadOnly _format As String

        Public Sub New(mode As FormatStringMode, format As String)
            _mode = mode
            _format = format
        End Sub
    End Class

    ''' <summary>Only the type of an unused field.</summary>
    Public Class AnalogWaveformPlotOptions
    End Class

    Public Enum AxisMode
        Fixed
    End Enum
    Public Enum ColorPrecedence
        UserDefinedColor
    End Enum
    Public Enum CursorCrosshairMode
        Hidden
        Extended
    End Enum
    Public Enum CursorSnapMode
        ToPlot
        NearestPoint
    End Enum
    Public Enum FormatStringMode
        Numeric
        Engineering
    End Enum
    Public Enum ImageAlignment
        None
    End Enum
    Public Enum LineStyle
        Dot
    End Enum
    Public Enum PointAlignment
        Auto
    End Enum
    Public Enum PointStyle
        None
        Cross
        EmptyCircle
    End Enum
    Public Enum XYCursorLabelDisplay
        Automatic
    End Enum
    Public Enum YAxisPosition
        Left
        Right
    End Enum

    ''' <summary>What caused an event: the program, or the user's mouse gesture.</summary>
    Public Enum Action
        Programmatic
        UserInteraction
    End Enum

    Public Class ActionEventArgs
        Inherits EventArgs
        Friend Sub New(action As Action)
            Me.Action = action
        End Sub

        Public ReadOnly Property Action As Action
    End Class

    Public Delegate Sub ActionEventHandler(sender As Object, e As ActionEventArgs)

    Public Class AfterMoveXYCursorEventArgs
        Inherits EventArgs
        Friend Sub New(cursor As XYCursor, xPosition As Double, yPosition As Double, action As Action)
            Me.Cursor = cursor
            Me.XPosition = xPosition
            Me.YPosition = yPosition
            Me.Action = action
        End Sub

        Public ReadOnly Property Cursor As XYCursor
        Public ReadOnly Property XPosition As Double
        Public ReadOnly Property YPosition As Double
        Public ReadOnly Property Action As Action
    End Class

    Public Delegate Sub AfterMoveXYCursorEventHandler(sender As Object, e As AfterMoveXYCursorEventArgs)
End Namespace
