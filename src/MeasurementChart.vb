' Holds the state of a Windows Forms chart window built on the NationalInstruments.UI controls.
' That state covers colour palettes for plots, default axis limits, zoom history arrays, XYCursor
' objects with their drag flags, trace counters and channel slots for voltage, current and power,
' and the buttons and menu items declared for the designer. The constructor builds the controls
' through InitializeComponent. Dispose releases the designer component container and then the base
' form. Fields declared with Dim are private to the form, so only code in this partial class can
' read or change them.
Imports NationalInstruments.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MeasurementChart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ten colours with indices 0 to 9; an index outside that range throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Dim PlotColor() As Color =
        {Color.DarkGreen, Color.DarkGoldenrod, Color.DarkBlue, Color.DarkOrange, Color.DarkTurquoise, Color.DarkViolet, Color.GreenYellow, Color.DeepPink, Color.DarkGray, Color.DarkSalmon}
    ''' <summary>
    ''' The voltage, current and power palettes each hold four colours, with indices 0 to 3.
    ''' </summary>
    Dim VoltagePlotColor() As Color =
        {Color.DarkGreen, Color.DarkSeaGreen, Color.Turquoise, Color.DarkBlue}
    Dim CurrentPlotColor() As Color =
        {Color.Red, Color.DarkRed, Color.DarkSalmon, Color.DarkOrange}
    Dim PowerPlotColor() As Color =
        {Color.DarkViolet, Color.DeepPink, Color.Brown, Color.Goldenrod}

    ''' <summary>
    ''' By default the X axis runs from 0 to 10, and both Y axes run from minus one million to plus
    ''' one million.
    ''' </summary>
    Dim _XAxisMax As Double = 10
    Dim _XAxisMin As Double = 0

    Dim _YAxisMax As Double = 1000000
    Dim _YAxisMin As Double = -1000000

    Dim _Y2AxisMax As Double = 1000000
    Dim _Y2AxisMin As Double = -1000000

    Dim _CompressionFactor As Integer

    Dim _FileCount As Integer

    Dim _CoreFileName As String

    Dim _ValueCount As Integer

    Dim _Period As Double

    ''' <summary>
    ''' In Visual Basic the bound (0) declares one element, not zero, so each zoom array starts with
    ''' a single slot at index 0. Growing these arrays without losing entries takes ReDim Preserve.
    ''' </summary>
    Dim _ZoomXLeft(0) As Double
    Dim _ZoomXRight(0) As Double
    Dim _XZoomingOut As Boolean = False
    Dim _YZoomingOut As Boolean = False
    Dim _Rezoomable(0) As Boolean

    Dim ProgressWindow As New RescanProgress

    Dim _XAxisViewSize As Double

    Dim _YAxisViewSize As Double
    Dim _Y2AxisViewSize As Double

    Dim _ShowCurrent As Boolean = False
    Dim _ShowVoltage As Boolean = False
    Dim _ShowPower As Boolean = False

    Dim _AutoRescan As Boolean = False

    ''' <summary>
    ''' A Byte holds 0 to 255. With Visual Basic's default overflow checking, incrementing past 255
    ''' throws OverflowException.
    ''' </summary>
    Dim VoltTraceCount As Byte = 0
    Dim CurrentTraceCount As Byte = 0
    Dim PowerTraceCount As Byte = 0

    ''' <summary>
    ''' Voltage and current each get two slots and power gets four. All start at -1, which is not a
    ''' valid zero-based index until a slot is assigned.
    ''' </summary>
    Dim VoltTraceChannel() As Integer = {-1, -1}
    Dim CurrentTraceChannel() As Integer = {-1, -1}
    Dim PowerTraceChannel() As Integer = {-1, -1, -1, -1}

    Dim NewPlotOptions As AnalogWaveformPlotOptions

    Dim NewInterval As TimeSpan

    Dim _SectionVisible As Boolean = False

    Dim _SectionLeft As Double
    Dim _SectionRight As Double

    Dim ZoomCount As Integer

    Dim _XRange As Double
    ''' <summary>
    ''' The bound (2) gives three elements, at indices 0, 1 and 2.
    ''' </summary>
    Dim _YRange(2) As Double

    Dim _DefaultXRange As Double

    ''' <summary>
    ''' WithEvents lets methods in this class bind to each cursor's events through Handles clauses.
    ''' Assigning a new object to one of these fields moves those handlers to the new cursor.
    ''' </summary>
    Dim WithEvents XCursor As XYCursor
    Dim WithEvents OCursor As XYCursor
    Dim WithEvents XCursor2 As XYCursor
    Dim WithEvents OCursor2 As XYCursor
    Dim WithEvents HCursor1 As XYCursor
    Dim WithEvents HCursor2 As XYCursor

    Dim XCursorMoving As Boolean = False
    Dim OCursorMoving As Boolean = False
    Dim XCursor2Moving As Boolean = False
    Dim OCursor2Moving As Boolean = False

    Dim _IsNew As Boolean = True

    Dim _Pressed As Boolean = False

    Dim _Cursor2Visible As Boolean = False

    Dim _ShowLabels As Boolean = False

    Dim _Live As Boolean = False

    Dim _XLowest As Double
    Dim _XHighest As Double

    Dim _Rescanning As Boolean = False

    Dim _Rescannable As Boolean = True

    Dim _ChannelNumber As Integer
    Dim _XCursorPosition As Double = -1
    Dim _OCursorPosition As Double = -1

    Dim _KeepCursorPosition As Boolean = False

    Dim _AutoYAxesEnabled As Boolean = True

    Dim _LegendVisible As Boolean = True

    ''' <summary>
    ''' The c suffix makes the comma literal a Char rather than a one-character String.
    ''' </summary>
    Dim _ValueSeparator As Char = ","c

    Dim _MaxLength As Double = 10000000000

    Dim _IsContained As Boolean = False

    Dim _FileType As String = ""

    Dim _StartTime As Date

    Dim _DoHorizontalEvents As Boolean = True

    Private OpenOpModeEditor As OperationModeEditor

    ''' <summary>
    ''' Field initialisers above, including the new RescanProgress window, run before
    ''' InitializeComponent, because Visual Basic runs them ahead of the constructor body.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure MyBase.Dispose runs even if disposing the component
        ' container throws.
        Try
            ' The container is disposed only on an explicit Dispose call, not during finalisation,
            ' and only when it was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes these controls reachable from other code in the same assembly. WithEvents lets
    ''' Handles clauses bind to their events.
    ''' </summary>
    Friend WithEvents FastRightButton As System.Windows.Forms.Button
    Friend WithEvents FastLeftButton As System.Windows.Forms.Button
    Friend WithEvents RightButton As System.Windows.Forms.Button
    Friend WithEvents LeftButton As System.Windows.Forms.Button
    Friend WithEvents XTimeLabel As System.Windows.Forms.Label
    Friend WithEvents ShowLabelsButton As System.Windows.Forms.Button
    Friend WithEvents CalcButton As System.Windows.Forms.Button
    Friend WithEvents RescanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RescanButton As System.Windows.Forms.Button
    Friend WithEvents LogoLabel As System.Windows.Forms.Label
    Friend WithEvents SplitAxesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SaveScreenshotToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PulseMeasurementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowHistogramToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowSelectedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DefineOperationModesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnalyzeOperationModesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The menu items come in four numbered pairs of EntireWaveform and BetweenCursors entries.
    ''' </summary>
    Friend WithEvents EntireWaveformToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BetweenCursorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EntireWaveformToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BetweenCursorsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EntireWaveformToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BetweenCursorsToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EntireWaveformToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BetweenCursorsToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowHorizontalCursorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
