' Adds the analysis commands and the chart-configuration properties of the MeasurementChart form.
' The histogram, pulse and mode analyses each pick an X interval, which is the span between the
' two cursors when CursorMode is True and _XLowest.._XHighest otherwise. Each passes that interval
' to a calculation routine and opens a separate result window only when the routine returns True.
' In this file _XLowest and _XHighest are set only by the Live setter, when live mode is switched
' off. The axis properties keep backing fields, the graph axes, the cursor label formats and the
' zoom-state arrays in step. Exceptions from the analyses are logged through Form1.ProgramLogging,
' not rethrown.
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms

Partial Public Class MeasurementChart
    Inherits System.Windows.Forms.Form

#Region "histogram - pulse - mode"
    ''' <summary>
    ''' Copies the six histogram choices kept on Form1 into the SelectData dialog and, only on OK,
    ''' writes the edited choices back before drawing. Because the choices live on Form1, the next
    ''' call opens the dialog with the last accepted selection. Cancel leaves the stored flags
    ''' unchanged and draws nothing.
    ''' </summary>
    Private Sub ShowHistogram(ByVal CursorMode As Boolean)
        Dim SelForm As New SelectData
        SelForm.CurrentChecked = Form1.ShowCurrentHistogram
        SelForm.VoltageChecked = Form1.ShowVoltageHistogram
        SelForm.PowerChecked = Form1.ShowPowerHistogram
        SelForm.PDFChecked = Form1.ShowPDF
        SelForm.CDFChecked = Form1.ShowCDF
        SelForm.CCDFChecked = Form1.ShowCCDF
        If SelForm.ShowDialog() = DialogResult.OK Then
            Form1.ShowCurrentHistogram = SelForm.CurrentChecked
            Form1.ShowVoltageHistogram = SelForm.VoltageChecked
            Form1.ShowPowerHistogram = SelForm.PowerChecked
            Form1.ShowPDF = SelForm.PDFChecked
            Form1.ShowCDF = SelForm.CDFChecked
            Form1.ShowCCDF = SelForm.CCDFChecked
            ' DoHist reads the flags back from Form1 rather than from the dialog, so it draws
            ' exactly what was just stored.
            DoHist(Form1.ShowCurrentHistogram, Form1.ShowVoltageHistogram, Form1.ShowPowerHistogram, Form1.ShowPDF, Form1.ShowCDF, Form1.ShowCCDF, CursorMode)
        End If
        SelForm = Nothing
    End Sub
    ''' <summary>
    ''' Opens up to nine chart windows: one per chosen quantity (current, voltage, power) and per
    ''' chosen chart type (PDF, CDF, CCDF). Choosing no quantity, or no chart type, opens nothing.
    ''' All three histograms are filled by a single CalculateHistogram call, and a quantity is
    ''' charted only if its own histogram reports Valid. VMin..PMax are filled by that call but are
    ''' not read later in this method.
    ''' </summary>
    Private Sub DoHist(ByVal ShowCurrent As Boolean, ByVal ShowVoltage As Boolean, ByVal ShowPower As Boolean, ByVal ShowPDF As Boolean, ByVal ShowCDF As Boolean, ByVal ShowCCDF As Boolean, ByVal CursorMode As Boolean)
        Dim I As Integer
        Dim LeftX As Double
        Dim Hist As Histogram
        Dim VMin As Double
        Dim VMax As Double
        Dim IMin As Double
        Dim IMax As Double
        Dim PMin As Double
        Dim PMax As Double
        Dim Vhist As Histogram
        Dim RightX As Double
        Dim Phist As Histogram
        ' Each histogram's range is the current axis limits: voltage uses the second Y axis and
        ' current the first. All three get the same third argument.
        Vhist = New Histogram(_Y2AxisMin, _Y2AxisMax, 1000)
        Hist = New Histogram(_YAxisMin, _YAxisMax, 1000)
        ' The power range multiplies the two axes' limits. For example, current 0..2 A and voltage
        ' 0..12 V give a power range of 0..24 W.
        Phist = New Histogram(_YAxisMin * _Y2AxisMin, _YAxisMax * Y2AxisMax, 1000)
        I = 1
        Try
            ' Both cursor ordering and interval selection are skipped when no quantity is chosen.
            If ShowCurrent Or ShowVoltage Or ShowPower Then
                If CursorMode Then
                    ' The two cursors can be dragged past each other, so their positions are
                    ' ordered here. LeftX always gets the lower X and RightX the higher,
                    ' whichever cursor is on the left.
                    If OCursor.XPosition > XCursor.XPosition Then
                        LeftX = XCursor.XPosition
                        RightX = OCursor.XPosition
                    Else
                        LeftX = OCursor.XPosition
                        RightX = XCursor.XPosition
                    End If
                Else
                    ' Without cursors, the whole data extent is analysed. That extent is captured
                    ' by the Live setter when live acquisition stops.
                    LeftX = _XLowest
                    RightX = _XHighest
                End If
                ' No chart opens unless CalculateHistogram returns True for the ordered interval
                ' LeftX..RightX.
                If CalculateHistogram(LeftX, RightX, Hist, Vhist, Phist, VMin, VMax, IMin, IMax, PMin, PMax) Then
                    ' Current charts come first, then voltage, then power, so the window cascade
                    ' always follows that order.
                    If ShowCurrent And Hist.Valid Then
                        If ShowPDF Then
                            I = I + 1
                            With New StatisticsChart
                                ' The title is the text after the last backslash of this form's
                                ' caption. For a caption such as "folder\run1" the title is
                                ' "run1". If there is no backslash, LastIndexOf returns -1 and the
                                ' whole caption is used.
                                .Title = Text.Substring(Text.LastIndexOf("\") + 1)
                                .Logo = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\Bellefen-Prisator\1GP122\SELTEZO_Bildmarke_32x32_Rand.png"
                                .Log = False
                                .XTitle = "Current"
                                .YTitle = "Occurrence / %"
                                .ShowLegend = True
                                .StartPosition = FormStartPosition.Manual
                                .Location = New Point(Location.X + (10 * I), Location.Y + (10 * I))
                                .ClearPlots()
                                .XUnit = "A"
                                ' The Y axis is in percent, with major ticks every 100 and minor
                                ' ticks every 10. The PDF charts set only YMin, while the CDF and
                                ' CCDF charts also pin YMax to 100.
                                .ShowPct = True
                                .XMin = Hist.Lo
                                .XMax = Hist.Hi
                                .YMin = 0
                                .YMajorInterval = 100
                                .YMinorInterval = 10
                                ' The X ticks use the histogram's own Interval for both major and
                                ' minor divisions, and the X extent is the histogram's Lo..Hi
                                ' rather than the chart's axes.
                                .XMajorInterval = Hist.Interval
                                .XMinorInterval = Hist.Interval
                                .AddHistogramPlot(Hist, "Current")
                                .Show()
                            End With
                        End If
                        ' CDF and CCDF use the same DistributionChart type and differ only in the
                        ' Complementary flag, False here and True for CCDF.
                        If ShowCDF Then
                            I = I + 1
                            With New DistributionChart
                                .Title = Text.Substring(Text.LastIndexOf("\") + 1)
                                .Logo = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\Bellefen-Prisator\1GP122\SELTEZO_Bildmarke_32x32_Rand.png"
                                .Log = False
                                .Complementary = False
                                .XTitle = "Current"
                                .YTitle = "CDF / %"
                                .ShowLegend = True
                                .StartPosition = FormStartPosition.Manual
                                .Location = New Point(Location.X + (10 * I), Location.Y + (10 * I))
                                .ClearPlots()
                                .XUnit = "A"
                                .ShowPct = True
                                .XMin = Hist.Lo
                                .XMax = Hist.Hi
                                .YMin = 0
                                .YMax = 100
                                .YMajorInterval = 100
                                .YMinorInterval = 10
                                .XMajorInterval = Hist.Interval
                                .XMinorInterval = Hist.Interval
                                .AddHistogramPlot(Hist, "Current")
                                .Show()
                            End With
                        End If
                        If ShowCCDF Then
                            I = I + 1
                            With New DistributionChart
                                .Title = Text.Substring(Text.LastIndexOf("\") + 1)
                                .Logo = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\Bellefen-Prisator\1GP122\SELTEZO_Bildmarke_32x32_Rand.png"
                                .Log = False
                                .Complementary = True
                                .XTitle = "Current"
                                .YTitle = "CCDF / %"
                                .ShowLegend = True
                                .StartPosition = FormStartPosition.Manual
                                .Location = New Point(Location.X + (10 * I), Location.Y + (10 * I))
                                .ClearPlots()
                                .XUnit = "A"
                                .ShowPct = True
                                .XMin = Hist.Lo
                                .XMax = Hist.Hi
                                .YMin = 0
                                .YMax = 100
                                .YMajorInterval = 100
                                .YMinorInterval = 10
                                .XMajorInterval = Hist.Interval
                                .XMinorInterval = Hist.Interval
                                .AddHistogramPlot(Hist, "Current")
                                .Show()
                            End With
                        End If
                    End If
                    ' Voltage charts repeat the current set with Vhist, the "V" unit and the
                    ' "Voltage" plot name.
                    If ShowVoltage And Vhist.Valid Then
                        If ShowPDF Then
                            I = I + 1
                            With New StatisticsChart
                                .Title = Text.Substring(Text.LastIndexOf("\") + 1)
                                .Log = False
                                .Logo = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\Bellefen-Prisator\1GP122\SELTEZO_Bildmarke_32x32_Rand.png"
                                .XTitle = "Voltage"
                                .YTitle = "Occurrence / %"
                                .ShowLegend = True
                                .StartPosition = FormStartPosition.Manual
                                .Location = New Point(Location.X + (10 * I), Location.Y + (10 * I))
                                .ClearPlots()
                                .XUnit = "V"
                                .ShowPct = True
                                .XMin = Vhist.Lo
                                .XMax = Vhist.Hi
                                .YMin = 0
                                .YMajorInterval = 100
                                .YMinorInterval = 10
                                .XMajorInterval = Vhist.Interval
                                .XMinorInterval = Vhist.Interval
                                .AddHistogramPlot(Vhist, "Voltage")
                                .Show()
                            End With
                        End If
                        If ShowCDF Then
                            I = I + 1
                            With New DistributionChart
                                .Title = Text.Substring(Text.LastIndexOf("\") + 1)
                                .Log = False
                                .Logo = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\Bellefen-Prisator\1GP122\SELTEZO_Bildmarke_32x32_Rand.png"
                                .Complementary = False
                                .XTitle = "Voltage"
                                .YTitle = "CDF / %"
                                .ShowLegend = True
                                .StartPosition = FormStartPosition.Manual
                                .Location = New Point(Location.X + (10 * I), Location.Y + (10 * I))
                                .ClearPlots()
                                .XUnit = "V"
                                .ShowPct = True
                                .XMin = Vhist.Lo
                                .XMax = Vhist.Hi
                                .YMin = 0
                                .YMax = 100
                                .YMajorInterval = 100
                                .YMinorInterval = 10
                                .XMajorInterval = Vhist.Interval
                                .XMinorInterval = Vhist.Interval
                                .AddHistogramPlot(Vhist, "Voltage")
                                .Show()
                            End With
                        End If
                        If ShowCCDF Then
                            I = I + 1
                            With New DistributionChart
                                .Title = Text.Substring(Text.LastIndexOf("\") + 1)
                                .Log = False
                                .Logo = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\Bellefen-Prisator\1GP122\SELTEZO_Bildmarke_32x32_Rand.png"
                                .Complementary = True
                                .XTitle = "Voltage"
                                .YTitle = "CCDF / %"
                                .ShowLegend = True
                                .StartPosition = FormStartPosition.Manual
                                .Location = New Point(Location.X + (10 * I), Location.Y + (10 * I))
                                .ClearPlots()
                                .XUnit = "V"
                                .ShowPct = True
                                .XMin = Vhist.Lo
                                .XMax = Vhist.Hi
                                .YMin = 0
                                .YMax = 100
                                .YMajorInterval = 100
                                .YMinorInterval = 10
                                .XMajorInterval = Vhist.Interval
                                .XMinorInterval = Vhist.Interval
                                .AddHistogramPlot(Vhist, "Voltage")
                                .Show()
                            End With
                        End If
                    End If
                    ' Power charts repeat the set with Phist and the "W" unit.
                    If ShowPower And Phist.Valid Then
                        If ShowPDF Then
                            I = I + 1
                            With New StatisticsChart
                                .Title = Text.Substring(Text.LastIndexOf("\") + 1)
                                .Logo = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\Bellefen-Prisator\1GP122\SELTEZO_Bildmarke_32x32_Rand.png"
                                .Log = False
                                .XTitle = "Power"
                                .YTitle = "Occurrence / %"
                                .ShowLegend = True
                                .StartPosition = FormStartPosition.Manual
                                .Location = New Point(Location.X + (10 * I), Location.Y + (10 * I))
                                .ClearPlots()
                                .XUnit = "W"
                                .ShowPct = True
                                .XMin = Phist.Lo
                                .XMax = Phist.Hi
                                .YMin = 0
                                .YMajorInterval = 100
                                .YMinorInterval = 10
                                .XMajorInterval = Phist.Interval
                                .XMinorInterval = Phist.Interval
                                .AddHistogramPlot(Phist, "Power")
                                .Show()
                            End With
                        End If
                        If ShowCDF Then
                            I = I + 1
                            With New DistributionChart
                                .Title = Text.Substring(Text.LastIndexOf("\") + 1)
                                .Logo = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\Bellefen-Prisator\1GP122\SELTEZO_Bildmarke_32x32_Rand.png"
                                .Log = False
                                .Complementary = False
                                .XTitle = "Power"
                                .YTitle = "CDF / %"
                                .ShowLegend = True
                                .StartPosition = FormStartPosition.Manual
                                .Location = New Point(Location.X + (10 * I), Location.Y + (10 * I))
                                .ClearPlots()
                                .XUnit = "W"
                                .ShowPct = True
                                .XMin = Phist.Lo
                                .XMax = Phist.Hi
                                .YMin = 0
                                .YMax = 100
                                .YMajorInterval = 100
                                .YMinorInterval = 10
                                .XMajorInterval = Phist.Interval
                                .XMinorInterval = Phist.Interval
                                .AddHistogramPlot(Phist, "Power")
                                .Show()
                            End With
                        End If
                        If ShowCCDF Then
                            I = I + 1
                            With New DistributionChart
                                .Title = Text.Substring(Text.LastIndexOf("\") + 1)
                                .Logo = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\Bellefen-Prisator\1GP122\SELTEZO_Bildmarke_32x32_Rand.png"
                                .Log = False
                                .Complementary = True
                                .XTitle = "Power"
                                .YTitle = "CCDF / %"
                                .ShowLegend = True
                                .StartPosition = FormStartPosition.Manual
                                .Location = New Point(Location.X + (10 * I), Location.Y + (10 * I))
                                .ClearPlots()
                                .XUnit = "W"
                                .ShowPct = True
                                .XMin = Phist.Lo
                                .XMax = Phist.Hi
                                .YMin = 0
                                .YMax = 100
                                .YMajorInterval = 100
                                .YMinorInterval = 10
                                .XMajorInterval = Phist.Interval
                                .XMinorInterval = Phist.Interval
                                .AddHistogramPlot(Phist, "Power")
                                .Show()
                            End With
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception is logged and swallowed. Charts opened before the failure stay open.
            Call Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Measures a pulse over the same interval rule as the histograms. A PulseBox opens only if
    ''' CalculatePulse returns True and the filled PulseResults reports Valid.
    ''' </summary>
    Private Sub PulseMeasurement(ByVal CursorMode As Boolean)
        Dim LeftX As Double
        Dim RightX As Double
        Dim Pulse As PulseResults
        Pulse = New PulseResults
        Try
            If CursorMode Then
                If OCursor.XPosition > XCursor.XPosition Then
                    LeftX = XCursor.XPosition
                    RightX = OCursor.XPosition
                Else
                    LeftX = OCursor.XPosition
                    RightX = XCursor.XPosition
                End If
            Else
                LeftX = _XLowest
                RightX = _XHighest
            End If
            If CalculatePulse(LeftX, RightX, Pulse) Then
                If Pulse.Valid Then
                    With New PulseBox
                        .Title = Text.Substring(Text.LastIndexOf("\") + 1)
                        ' The offset is fixed at 20 px, so repeated calls stack their windows at
                        ' the same spot.
                        .Location = New Point(Location.X + 20, Location.Y + 20)
                        .Pulse = Pulse
                        .Show()
                    End With
                End If
            End If
        Catch ex As Exception
            Call Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over this method instead of into it. The method
    ''' evaluates the operation modes over the chosen interval and shows the result table in a
    ''' ModeBox when CalculateMode succeeds.
    ''' </summary>
    <DebuggerStepThrough()> _
    Private Sub ModeAnalysis(ByVal CursorMode As Boolean)
        Dim LeftX As Double
        Dim RightX As Double
        Dim Modes As DataTable
        Try
            If CursorMode Then
                If OCursor.XPosition > XCursor.XPosition Then
                    LeftX = XCursor.XPosition
                    RightX = OCursor.XPosition
                Else
                    LeftX = OCursor.XPosition
                    RightX = XCursor.XPosition
                End If
            Else
                LeftX = _XLowest
                RightX = _XHighest
            End If
            ' A fresh result table is made on every call. CalculateMode fills it from the mode
            ' definitions in Form1.ModesTable for the interval LeftX..RightX.
            Modes = New TableCollection.OperationModeResultsDataTable
            ' When CalculateMode returns False, the filled table is dropped and no window opens.
            If CalculateMode(LeftX, RightX, Form1.ModesTable, Modes) Then
                With New ModeBox
                    .Title = Text.Substring(Text.LastIndexOf("\") + 1)
                    .Logo = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\Bellefen-Prisator\1GP122\SELTEZO_Bildmarke_32x32_Rand.png"
                    .Location = New Point(Location.X + 20, Location.Y + 20)
                    .ModeResults = Modes
                    .Show()
                End With
            End If
        Catch ex As Exception
            Call Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the operation-mode editor modelessly on Form1's shared mode table. The editor object
    ''' is stored in OpenOpModeEditor, replacing any earlier reference on each call.
    ''' </summary>
    Private Sub DefineOperationModes()
        Try
            OpenOpModeEditor = New OperationModeEditor
            With OpenOpModeEditor
                .ModesDefinitionTable = Form1.ModesTable
                ' The editor gets a reference to this chart as well as to the table it edits.
                .Chart = Me
                .Show()
            End With
        Catch ex As Exception
            Call Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Turning live mode off records the first and last X values of plot 0 as the data extent used
    ''' by the full-range analyses. Turning it on, or setting the same value again, only stores the
    ''' flag.
    ''' </summary>
    Public Property Live() As Boolean
        Get
            Return _Live
        End Get
        Set(ByVal NewStatus As Boolean)
            Dim tempArray() As Double
            ' The extent is captured only on a True-to-False change, so it reflects the data
            ' present at the moment acquisition stops.
            If _Live And Not NewStatus Then
                ' The first and last samples are taken as the lowest and highest X, so the X data
                ' must be in ascending order. With an empty array, reading element 0 throws.
                tempArray = WaveformGraph1.Plots(0).GetXData
                _XLowest = tempArray(0)
                _XHighest = tempArray(tempArray.Length - 1)
            End If
            _Live = NewStatus
        End Set
    End Property

    ''' <summary>
    ''' Setting True strips the window chrome for embedding: it hides the control box, clears the
    ''' caption and collapses SplitContainer1 to zero height. Setting False stores the flag only and
    ''' does not restore those.
    ''' </summary>
    Public Property IsContained() As Boolean
        Get
            Return _IsContained
        End Get
        Set(ByVal NewMode As Boolean)
            _IsContained = NewMode
            If _IsContained Then
                Me.ControlBox = False
                Me.Text = ""
                SplitContainer1.Size = New System.Drawing.Size(SplitContainer1.Width, 0)
            End If
        End Set
    End Property

    Public Property ChartTitle() As String
        Get
            Return WaveformGraph1.Text
        End Get
        Set(ByVal NewTitle As String)
            WaveformGraph1.Text = NewTitle
        End Set
    End Property

    ''' <summary>
    ''' While the chart is contained, any title written here is replaced with an empty caption, so
    ''' the getter then returns an empty string.
    ''' </summary>
    Public Property WindowTitle() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal NewTitle As String)
            If _IsContained Then
                Me.Text = ""
            Else
                Me.Text = NewTitle
            End If
        End Set
    End Property

    Public Property XAxisTitle() As String
        Get
            Return WaveformGraph1.XAxes(0).Caption
        End Get
        Set(ByVal NewCaption As String)
            WaveformGraph1.XAxes(0).Caption = NewCaption
        End Set
    End Property

    Public Property YAxisTitle() As String
        Get
            Return WaveformGraph1.YAxes(0).Caption
        End Get
        Set(ByVal NewCaption As String)
            WaveformGraph1.YAxes(0).Caption = NewCaption
        End Set
    End Property

    ''' <summary>
    ''' Applies a new left X limit. The setter rebuilds the axis range, recomputes the tick spacing
    ''' and label decimals from the new span and the form width, updates the cursor label formats,
    ''' and records the value as the left edge of zoom level 0.
    ''' </summary>
    Public Property XAxisMin() As Double
        Get
            Return _XAxisMin
        End Get
        Set(ByVal NewMin As Double)
            Dim NewRange As Range
            Dim Digits As Integer
            Dim LabelInterval As Double
            _XAxisMin = NewMin
            NewRange = New Range(_XAxisMin, _XAxisMax)
            _XRange = _XAxisMax - _XAxisMin
            ' _XZoomingOut is True only for the span of this setter and brackets the range change.
            _XZoomingOut = True
            WaveformGraph1.XAxes(0).Range = NewRange
            ' Next125 gets the span per 100 px of form width. For example, a span of 10 on an 800
            ' px form passes 1.25. When the span is zero or negative, LabelInterval stays 0 and
            ' the major and minor intervals are set to 0.
            If _XRange > 0 Then
                LabelInterval = Next125(100 * _XRange / Width, Digits)
            End If
            ' The minor interval is always a fifth of the major, so a major interval of 2 gives
            ' minor ticks every 0.4.
            WaveformGraph1.XAxes(0).MajorDivisions.Interval = LabelInterval
            ' Digits starts at 0 and goes straight into the format, so whatever Next125 leaves in
            ' it sets the axis decimals. The cursors get three more: Digits 1 gives "F1" on the
            ' axis and "F4" on the cursors.
            WaveformGraph1.XAxes(0).MajorDivisions.LabelFormat = New FormatString(FormatStringMode.Numeric, "F" & Digits.ToString)
            WaveformGraph1.XAxes(0).MinorDivisions.Interval = LabelInterval / 5
            If _ShowLabels Then
                If XCursor.Visible Then
                    XCursor.LabelXFormat = New FormatString(FormatStringMode.Numeric, "F" & (Digits + 3).ToString)
                    XCursor.LabelYFormat = New FormatString(FormatStringMode.Engineering, "E3")
                End If
                If OCursor.Visible Then
                    OCursor.LabelXFormat = New FormatString(FormatStringMode.Numeric, "F" & (Digits + 3).ToString)
                    OCursor.LabelYFormat = New FormatString(FormatStringMode.Engineering, "E3")
                End If
                ' The second cursor pair is formatted only when _Cursor2Visible is set. Each of
                ' them follows the visibility of XCursor or OCursor, not its own.
                If _Cursor2Visible Then
                    If XCursor.Visible Then
                        XCursor2.LabelXFormat = New FormatString(FormatStringMode.Numeric, "F" & (Digits + 3).ToString)
                        XCursor2.LabelYFormat = New FormatString(FormatStringMode.Engineering, "E3")
                    End If
                    If OCursor.Visible Then
                        OCursor2.LabelXFormat = New FormatString(FormatStringMode.Numeric, "F" & (Digits + 3).ToString)
                        OCursor2.LabelYFormat = New FormatString(FormatStringMode.Engineering, "E3")
                    End If
                End If
            End If
            ' Writing this property resets zoom level 0 and marks it not rezoomable.
            _ZoomXLeft(0) = NewMin
            _Rezoomable(0) = False
            _XZoomingOut = False
        End Set
    End Property

    ''' <summary>
    ''' Mirror of XAxisMin for the right X limit. It shares the same span-based tick and decimal
    ''' computation.
    ''' </summary>
    Public Property XAxisMax() As Double
        Get
            Return _XAxisMax
        End Get
        Set(ByVal NewMax As Double)
            Dim NewRange As Range
            Dim Digits As Integer
            Dim LabelInterval As Double
            _XAxisMax = NewMax
            NewRange = New Range(_XAxisMin, _XAxisMax)
            _XRange = _XAxisMax - _XAxisMin
            _XZoomingOut = True
            WaveformGraph1.XAxes(0).Range = NewRange
            If _XRange > 0 Then
                LabelInterval = Next125(100 * _XRange / Width, Digits)
            End If
            WaveformGraph1.XAxes(0).MajorDivisions.Interval = LabelInterval
            WaveformGraph1.XAxes(0).MajorDivisions.LabelFormat = New FormatString(FormatStringMode.Numeric, "F" & Digits.ToString)
            WaveformGraph1.XAxes(0).MinorDivisions.Interval = LabelInterval / 5
            ' Unlike XAxisMin, only the X label formats of the cursors are updated here, and the Y
            ' label formats are left as they are.
            If _ShowLabels Then
                If XCursor.Visible Then
                    XCursor.LabelXFormat = New FormatString(FormatStringMode.Numeric, "F" & (Digits + 3).ToString)
                End If
                If OCursor.Visible Then
                    OCursor.LabelXFormat = New FormatString(FormatStringMode.Numeric, "F" & (Digits + 3).ToString)
                End If
                If _Cursor2Visible Then
                    If XCursor.Visible Then
                        XCursor2.LabelXFormat = New FormatString(FormatStringMode.Numeric, "F" & (Digits + 3).ToString)
                    End If
                    If OCursor.Visible Then
                        OCursor2.LabelXFormat = New FormatString(FormatStringMode.Numeric, "F" & (Digits + 3).ToString)
                    End If
                End If
            End If
            ' Records the value as the right edge of zoom level 0.
            _ZoomXRight(0) = NewMax
            _Rezoomable(0) = False
            _XZoomingOut = False
        End Set

    End Property

    ''' <summary>
    ''' Declared without an As clause, so the property and its backing value are typed Object.
    ''' </summary>
    Public Property MaxLength()
        Get
            Return _MaxLength
        End Get
        Set(ByVal value)
            _MaxLength = value
        End Set
    End Property

    Public ReadOnly Property XRange() As Double
        Get
            Return _XRange
        End Get
    End Property

    ''' <summary>
    ''' Setting any default range also enables the restore button and shows its menu entry. Nothing
    ''' here turns them back off.
    ''' </summary>
    Public Property DefaultXRange() As Double
        Get
            Return _DefaultXRange
        End Get
        Set(ByVal NewRange As Double)
            _DefaultXRange = NewRange
            RestoreIntervalButton.Enabled = True
            ToolStripMenuItem11.Visible = True
        End Set
    End Property

    ''' <summary>
    ''' The new minimum is always stored, but the graph range and _YRange(0) change only when it
    ''' stays below the stored maximum. For example, to move from 0..10 to 20..30, setting YAxisMin
    ''' to 20 first is stored but not drawn, and the later YAxisMax of 30 applies 20..30.
    ''' </summary>
    Public Property YAxisMin() As Double
        Get
            Return _YAxisMin
        End Get
        Set(ByVal NewMin As Double)
            Dim NewRange As Range
            _YZoomingOut = True
            _YAxisMin = NewMin
            If _YAxisMax > _YAxisMin Then
                NewRange = New Range(_YAxisMin, _YAxisMax)
                _YRange(0) = _YAxisMax - _YAxisMin
                WaveformGraph1.YAxes(0).Range = NewRange
            End If
            ' Zoom level 0 is marked not rezoomable even when the range was not applied.
            _Rezoomable(0) = False
            _YZoomingOut = False
        End Set
    End Property

    ''' <summary>
    ''' Mirror of YAxisMin. The range is applied only when the new maximum exceeds the stored
    ''' minimum, so for a downward move, set YAxisMin first.
    ''' </summary>
    Public Property YAxisMax() As Double
        Get
            Return _YAxisMax
        End Get
        Set(ByVal NewMax As Double)
            Dim NewRange As Range
            _YZoomingOut = True
            _YAxisMax = NewMax
            If _YAxisMax > _YAxisMin Then
                NewRange = New Range(_YAxisMin, _YAxisMax)
                _YRange(0) = _YAxisMax - _YAxisMin
                WaveformGraph1.YAxes(0).Range = NewRange
            End If
            _Rezoomable(0) = False
            _YZoomingOut = False
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the major tick interval of the first Y axis directly on the graph, with no
    ''' backing field.
    ''' </summary>
    Public Property YAxisMajorDivisionInterval() As Double
        Get
            Return WaveformGraph1.YAxes(0).MajorDivisions.Interval
        End Get
        Set(ByVal NewStatus As Double)
            WaveformGraph1.YAxes(0).MajorDivisions.Interval = NewStatus
        End Set
    End Property
End Class
