' Stand-in for the WinForms Chart control, written for NorteVan from the project's calls: the enumerations.
' Only the values the project names, plus those that serve as defaults, with the real ordinals.
Option Strict On
Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum AxisEnabled
        Auto = 0
        [True] = 1
        [False] = 2
    End Enum

    Public Enum AxisType
        Primary = 0
        Secondary = 1
    End Enum

    Public Enum ChartDashStyle
        NotSet = 0
        Dash = 1
        DashDot = 2
        DashDotDot = 3
        Dot = 4
        Solid = 5
    End Enum

    Public Enum ChartImageAlignmentStyle
        TopLeft = 0
        Top = 1
        TopRight = 2
    End Enum

    Public Enum ChartImageWrapMode
        Tile = 0
        Unscaled = 100
    End Enum

    Public Enum DateTimeIntervalType
        Auto = 0
        Number = 1
    End Enum

    Public Enum Docking
        Top = 0
        Right = 1
        Bottom = 2
    End Enum

    Public Enum IntervalAutoMode
        FixedCount = 0
        VariableCount = 1
    End Enum

    Public Enum SeriesChartType
        Line = 3
        Column = 10
    End Enum

End Namespace
