' Sizes the Y axes of WaveformGraph1, fixes the X range after a zoom or pan, and asks for wider
' data around a window. When both Y axes are visible, SetYAxes widens each axis's stored limits
' (_YAxisMin/_YAxisMax and _Y2AxisMin/_Y2AxisMax) so that both axes share the same zero height and
' the same number of gridlines above and below zero. ConfirmZoomPan keeps the zoomed X range as
' the new base range and clears the zoom state and its menu items. RescanWithMargin calls Rescan
' exactly in live mode. Otherwise it adds a margin to the window and calls Rescan only when the
' loaded points do not cover the window.
Imports NationalInstruments
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports NationalInstruments.Common


Partial Public Class MeasurementChart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works from the stored limits, not from plotted data, so those limits must be set before this
    ''' is called. Each two-element array holds index 0 for the left axis and index 1 for the right
    ''' axis.
    ''' </summary>
    Public Sub SetYAxes()
        Try
            Dim i As Integer
            ' Passed to Next125 with each step, then used as the number of decimals (plus three)
            ' when rounding the final range ends.
            Dim Incrementer(1) As Integer
            Dim VerticalStep(1) As Double
            Dim NumberOfDivisions(1) As Integer 'the number of major divisions at the final stage
            Dim lowerY(1) As Double 'The lowest point on the graph after rescaling
            Dim higherY(1) As Double 'The hightest point on the graph after rescaling
            Dim BottomPoint(1) As Double 'Average reading at the bottom of the graph before rescaling
            Dim TopPoint(1) As Double 'Average reading at the top of the graph before rescaling
            ' Scalar is the min/max ratio of an axis, for example -2..10 gives -0.2. It stays 0
            ' when max is 0 and min is not. Matching this ratio across axes is what lines up their
            ' zero points.
            Dim Scalar(1) As Double 'scalar between the two graph sides
            Dim ZeroOne(1) As Boolean ' Do both graph sides range between 0 & 1 or 0 & -1 / +ve=+ve -> true
            Dim ZeroBoth(1) As Boolean ' are both graph sides negative
            If WaveformGraph1.YAxes.Item(0).Visible = True Then
                If WaveformGraph1.YAxes.Item(1).Visible = True Then
                    'Determine if one or two y axes are in use.
                    If _YAxisMax = 0 And _YAxisMin = 0 Then
                        ' With both limits at zero, the axis counts as non-negative with ratio 1,
                        ' and ZeroBoth stays at its default of False.
                        ZeroOne(0) = True
                        Scalar(0) = 1
                    Else
                        If Not _YAxisMax = 0 Then Scalar(0) = _YAxisMin / _YAxisMax
                        ' Sorts each axis into one of three classes: max > 0 and min >= 0 is
                        ' non-negative (ZeroOne); max > 0 and min < 0 crosses zero (both flags
                        ' False); max <= 0 is non-positive (ZeroBoth).
                        If _YAxisMax > 0 Then
                            If _YAxisMin >= 0 Then
                                ZeroOne(0) = True
                                ZeroBoth(0) = False
                            Else
                                ZeroOne(0) = False
                                ZeroBoth(0) = False
                            End If
                        Else
                            ZeroBoth(0) = True
                        End If
                    End If
                    If _Y2AxisMax = 0 And _Y2AxisMin = 0 Then
                        ZeroOne(1) = True
                        Scalar(1) = 1
                    Else
                        If Not Y2AxisMax = 0 Then Scalar(1) = _Y2AxisMin / _Y2AxisMax
                        If _Y2AxisMax > 0 Then
                            If _Y2AxisMin >= 0 Then
                                ZeroOne(1) = True
                                ZeroBoth(1) = False
                            Else
                                ZeroOne(1) = False
                                ZeroBoth(1) = False
                            End If
                        Else
                            ZeroBoth(1) = True
                        End If
                    End If
                    ' One axis is non-negative and the other non-positive, so each is made
                    ' symmetric about zero to put zero at mid-height on both. For example, Y 0..10
                    ' and Y2 -4..0 become -10..10 and -4..4.
                    If ZeroOne(0) = True And ZeroBoth(1) = True Then
                        If _YAxisMax = 0 And _YAxisMin = 0 Then
                            ' A tiny top keeps the span above zero when every limit is zero.
                            TopPoint(0) = 0.000000001
                            BottomPoint(0) = 0
                        Else
                            TopPoint(0) = _YAxisMax
                            BottomPoint(0) = -_YAxisMax
                        End If
                        TopPoint(1) = -_Y2AxisMin
                        BottomPoint(1) = _Y2AxisMin

                    ElseIf ZeroBoth(0) = True And ZeroOne(1) = True Then
                        TopPoint(0) = -_YAxisMin
                        BottomPoint(0) = _YAxisMin
                        If _Y2AxisMax = 0 And _Y2AxisMin = 0 Then
                            TopPoint(1) = 0.000000001
                            BottomPoint(1) = 0
                        Else
                            TopPoint(1) = _Y2AxisMax
                            BottomPoint(1) = -_Y2AxisMax
                        End If

                    ElseIf ZeroOne(0) = True And ZeroOne(1) = True Or _
                    ZeroBoth(0) = True And ZeroBoth(1) = True Or _
                    ZeroOne(0) = True And ZeroBoth(1) = True Or _
                    ZeroBoth(0) = True And ZeroOne(1) = True Then

                        ' Both axes lie on the same side of zero. The axis with the smaller ratio
                        ' keeps its limits, and the other axis is stretched to that ratio. For
                        ' example, Y 2..10 (0.2) and Y2 1..4 (0.25) give Y2 a bottom of 4*0.2 =
                        ' 0.8, so both axes sit at 20% of their top.
                        If Scalar(0) > Scalar(1) Then
                            If _YAxisMax > 0 Then
                                If _YAxisMin > 0 Or Math.Abs(_YAxisMax) > Math.Abs(_YAxisMin) Then
                                    BottomPoint(0) = _YAxisMax * Scalar(1)
                                    TopPoint(0) = _YAxisMax

                                Else
                                    BottomPoint(0) = _YAxisMin
                                    TopPoint(0) = _YAxisMin / Scalar(1)
                                End If
                            Else
                                If _YAxisMax = 0 And _YAxisMin = 0 Then
                                    TopPoint(0) = 0.000000001
                                    BottomPoint(0) = 0
                                Else
                                    TopPoint(0) = _YAxisMin / Scalar(1)
                                    BottomPoint(0) = _YAxisMin
                                End If
                            End If
                            If _Y2AxisMax = 0 And _Y2AxisMin = 0 Then
                                TopPoint(1) = 0.000000001
                                BottomPoint(1) = 0
                            Else
                                TopPoint(1) = _Y2AxisMax
                                BottomPoint(1) = _Y2AxisMin
                            End If
                        Else
                            If _Y2AxisMax > 0 Then
                                If _YAxisMin > 0 Or Math.Abs(_YAxisMax) * Math.Abs(_Y2AxisMax) > Math.Abs(_YAxisMin) * Math.Abs(_Y2AxisMin) Then
                                    BottomPoint(1) = _Y2AxisMax * Scalar(0)
                                    TopPoint(1) = _Y2AxisMax
                                ElseIf _Y2AxisMax = 0 And _Y2AxisMin = 0 Then
                                    TopPoint(1) = 0.000000001
                                    BottomPoint(1) = 0
                                Else
                                    BottomPoint(1) = _Y2AxisMin
                                    TopPoint(1) = _Y2AxisMin / Scalar(0)
                                End If
                            Else
                                TopPoint(1) = _Y2AxisMin / Scalar(0)
                                BottomPoint(1) = _Y2AxisMin
                            End If
                            If _YAxisMax = 0 And _YAxisMin = 0 Then
                                TopPoint(0) = 0.000000001
                                BottomPoint(0) = 0
                            Else
                                TopPoint(0) = _YAxisMax
                                BottomPoint(0) = _YAxisMin
                            End If
                        End If
                        If ZeroOne(0) = True And ZeroBoth(1) = True Then
                            BottomPoint(0) = -TopPoint(0)
                            TopPoint(1) = -BottomPoint(1)
                        End If
                        If ZeroOne(1) = True And ZeroBoth(0) = True Then
                            BottomPoint(1) = -TopPoint(1)
                            TopPoint(0) = -BottomPoint(0)
                        End If
                    ElseIf ZeroOne(0) = True Then 'BoO&ZBT=F
                        TopPoint(0) = _YAxisMax
                        BottomPoint(0) = _YAxisMax * Scalar(1)
                        TopPoint(1) = _Y2AxisMax
                        BottomPoint(1) = _Y2AxisMin
                    ElseIf ZeroBoth(0) = True Then
                        TopPoint(0) = _YAxisMin / Scalar(1)
                        BottomPoint(0) = _YAxisMin
                        TopPoint(1) = _Y2AxisMax
                        BottomPoint(1) = _Y2AxisMin
                    ElseIf ZeroOne(1) = True Then
                        TopPoint(0) = _YAxisMax
                        BottomPoint(0) = _YAxisMin
                        TopPoint(1) = _Y2AxisMax
                        BottomPoint(1) = _Y2AxisMax * Scalar(0)
                    ElseIf ZeroBoth(1) = True Then
                        TopPoint(0) = _YAxisMax
                        BottomPoint(0) = _YAxisMin
                        TopPoint(1) = _Y2AxisMin / Scalar(0)
                        BottomPoint(1) = _Y2AxisMin
                    Else
                        ' Both axes cross zero. When both are mostly positive, the axis with the
                        ' more negative ratio keeps its limits and the other's bottom is extended.
                        ' For example, Y -5..10 (-0.5) with Y2 -1..10 (-0.1) gives Y2 -5..10.
                        If Math.Abs(_YAxisMax) > Math.Abs(_YAxisMin) Then
                            If Math.Abs(_Y2AxisMax) > Math.Abs(_Y2AxisMin) Then
                                If Scalar(0) < Scalar(1) Then
                                    TopPoint(0) = _YAxisMax
                                    BottomPoint(0) = _YAxisMin
                                    TopPoint(1) = _Y2AxisMax
                                    BottomPoint(1) = _Y2AxisMax * Scalar(0)
                                Else
                                    TopPoint(0) = _YAxisMax
                                    BottomPoint(0) = _YAxisMax * Scalar(1)
                                    TopPoint(1) = _Y2AxisMax
                                    BottomPoint(1) = _Y2AxisMin
                                End If
                            Else
                                ' The axes lean opposite ways, so both are made symmetric about
                                ' zero.
                                TopPoint(0) = _YAxisMax
                                BottomPoint(0) = -_YAxisMax
                                TopPoint(1) = -_Y2AxisMin
                                BottomPoint(1) = _Y2AxisMin
                            End If
                        Else
                            If Math.Abs(_Y2AxisMax) > Math.Abs(_Y2AxisMin) Then
                                TopPoint(0) = -_YAxisMin
                                BottomPoint(0) = _YAxisMin
                                TopPoint(1) = _Y2AxisMax
                                BottomPoint(1) = -_Y2AxisMax
                            Else
                                ' Both axes are mostly negative, so one axis's top is raised to
                                ' match the other's ratio. For example, Y -10..2 (-5) and Y2
                                ' -10..5 (-2) give Y -10..5.
                                If Scalar(0) > Scalar(1) Then
                                    TopPoint(0) = _YAxisMax
                                    BottomPoint(0) = _YAxisMin
                                    TopPoint(1) = _Y2AxisMin / Scalar(0)
                                    BottomPoint(1) = _Y2AxisMin
                                Else
                                    TopPoint(0) = _YAxisMin / Scalar(1)
                                    BottomPoint(0) = _YAxisMin
                                    TopPoint(1) = _Y2AxisMax
                                    BottomPoint(1) = _Y2AxisMin
                                End If
                            End If
                        End If

                    End If
                    ' Widens every end outward by 1% of its size, whatever its sign. For example,
                    ' a top of 10 becomes 10.1, a top of -4 becomes -3.96, and a bottom of -2.5
                    ' becomes -2.525.
                    If TopPoint(0) > 0 Then
                        TopPoint(0) = 1.01 * TopPoint(0)
                    Else
                        TopPoint(0) = 0.99 * TopPoint(0)
                    End If
                    If TopPoint(1) > 0 Then
                        TopPoint(1) = 1.01 * TopPoint(1)
                    Else
                        TopPoint(1) = 0.99 * TopPoint(1)
                    End If

                    If BottomPoint(0) > 0 Then
                        BottomPoint(0) = 0.99 * BottomPoint(0)
                    Else
                        BottomPoint(0) = 1.01 * BottomPoint(0)
                    End If
                    If BottomPoint(1) > 0 Then
                        BottomPoint(1) = 0.99 * BottomPoint(1)
                    Else
                        BottomPoint(1) = 1.01 * BottomPoint(1)
                    End If

                    'Determines the height of the axis
                    VerticalStep(0) = Next125((125 * (TopPoint(0) - BottomPoint(0)) / Me.Height), Incrementer(0))
                    VerticalStep(1) = Next125((125 * (TopPoint(1) - BottomPoint(1)) / Me.Height), Incrementer(1))
                    'Finds nearest divisions
                    higherY(0) = NextHigher(TopPoint(0), VerticalStep(0))
                    higherY(1) = NextHigher(TopPoint(1), VerticalStep(1))
                    ' The count of major divisions above zero. Assigning it to an Integer rounds
                    ' the quotient.
                    NumberOfDivisions(0) = higherY(0) / VerticalStep(0)
                    NumberOfDivisions(1) = higherY(1) / VerticalStep(1)

                    'While loop Drops one of the heights flattening the scalar is not mantatned.if within acceptable range exit loop
                    While Math.Abs(NumberOfDivisions(0) - NumberOfDivisions(1)) > 0.3 * NumberOfDivisions(0) ' Ensures that the height dosnt rescale the graphs out of position
                        If NumberOfDivisions(0) > NumberOfDivisions(1) Then
                            VerticalStep(0) = NextInterval(VerticalStep(0))
                            higherY(0) = NextHigher(TopPoint(0), VerticalStep(0))
                            NumberOfDivisions(0) = higherY(0) / VerticalStep(0)
                        Else
                            VerticalStep(1) = NextInterval(VerticalStep(1))
                            higherY(1) = NextHigher(TopPoint(1), VerticalStep(1))
                            NumberOfDivisions(1) = higherY(1) / VerticalStep(1)
                        End If
                    End While
                    ' Adds whole steps to the top of the axis with fewer divisions above zero, so
                    ' both axes draw the same number of gridlines above zero. For example, counts
                    ' 5 and 4 with a right step of 2 raise the right top by 2.
                    If NumberOfDivisions(0) > NumberOfDivisions(1) Then
                        higherY(1) += VerticalStep(1) * (NumberOfDivisions(0) - NumberOfDivisions(1))
                    ElseIf NumberOfDivisions(1) > NumberOfDivisions(0) Then
                        higherY(0) += VerticalStep(0) * (NumberOfDivisions(1) - NumberOfDivisions(0))
                    End If

                    ' The same matching below zero. The division count is -lowerY/step, for
                    ' example -3 with step 1 gives 3.
                    lowerY(0) = NextLower(BottomPoint(0), VerticalStep(0))
                    lowerY(1) = NextLower(BottomPoint(1), VerticalStep(1))
                    NumberOfDivisions(0) = -lowerY(0) / VerticalStep(0)
                    NumberOfDivisions(1) = -lowerY(1) / VerticalStep(1)
                    If NumberOfDivisions(0) > NumberOfDivisions(1) Then
                        lowerY(1) -= VerticalStep(1) * (NumberOfDivisions(0) - NumberOfDivisions(1))
                    ElseIf NumberOfDivisions(1) > NumberOfDivisions(0) Then
                        lowerY(0) -= VerticalStep(0) * (NumberOfDivisions(1) - NumberOfDivisions(0))
                    End If

                    ' Rounding to the step's decimals plus three removes floating-point residue
                    ' left by the repeated step arithmetic before the ranges are applied.
                    lowerY(0) = Math.Round(lowerY(0), Incrementer(0) + 3)
                    lowerY(1) = Math.Round(lowerY(1), Incrementer(1) + 3)
                    higherY(0) = Math.Round(higherY(0), Incrementer(0) + 3)
                    higherY(1) = Math.Round(higherY(1), Incrementer(1) + 3)

                    NumberOfDivisions(0) = -lowerY(0) / VerticalStep(0)
                    NumberOfDivisions(1) = -lowerY(1) / VerticalStep(1)

                    ' Each range is applied before its intervals. Minor divisions are always a
                    ' fifth of the major step.
                    WaveformGraph1.YAxes.Item(0).Range = New Range(lowerY(0), higherY(0))

                    WaveformGraph1.YAxes.Item(1).Range = New Range(lowerY(1), higherY(1))

                    WaveformGraph1.YAxes.Item(0).MajorDivisions.Interval = VerticalStep(0)
                    WaveformGraph1.YAxes.Item(0).MinorDivisions.Interval = VerticalStep(0) / 5
                    WaveformGraph1.YAxes.Item(1).MajorDivisions.Interval = VerticalStep(1)
                    WaveformGraph1.YAxes.Item(1).MinorDivisions.Interval = VerticalStep(1) / 5

                Else
                    ' With only the left axis shown, there is no ratio matching or 1% padding. The
                    ' step comes from _YRange(0) per 100 pixels, and the stored limits are snapped
                    ' outward to multiples of that step.
                    VerticalStep(0) = Next125((100 * _YRange(0) / Me.Height), Incrementer(0)) 'Determines the height of the axis

                    lowerY(0) = NextLower(_YAxisMin, VerticalStep(0)) 'Finds nearest divisions
                    higherY(0) = NextHigher(_YAxisMax, VerticalStep(0))

                    lowerY(0) = Math.Round(lowerY(0), Incrementer(0) + 3)
                    higherY(0) = Math.Round(higherY(0), Incrementer(0) + 3)

                    WaveformGraph1.YAxes.Item(0).Range = New Range(lowerY(0), higherY(0))

                    WaveformGraph1.YAxes.Item(0).MajorDivisions.Interval = VerticalStep(0)
                    WaveformGraph1.YAxes.Item(0).MinorDivisions.Interval = VerticalStep(0) / 5
                End If
            ElseIf WaveformGraph1.YAxes.Item(1).Visible = True Then
                ' Same as the single-axis case, for the right axis alone. When neither axis is
                ' visible, nothing changes.
                VerticalStep(1) = Next125((100 * _YRange(1) / Me.Height), Incrementer(1)) 'Determines the height of the axis
                lowerY(1) = NextLower(_Y2AxisMin, VerticalStep(1)) 'Finds nearest divisions
                higherY(1) = NextHigher(_Y2AxisMax, VerticalStep(1))

                lowerY(1) = Math.Round(lowerY(1), Incrementer(1) + 3)
                higherY(1) = Math.Round(higherY(1), Incrementer(1) + 3)

                WaveformGraph1.YAxes.Item(1).Range = New Range(lowerY(1), higherY(1))

                WaveformGraph1.YAxes.Item(1).MajorDivisions.Interval = VerticalStep(1)
                WaveformGraph1.YAxes.Item(1).MinorDivisions.Interval = VerticalStep(1) / 5
            End If
        Catch ex As Exception
            ' Any failure is logged and the method returns. A range may already have been applied
            ' without its intervals.
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Commits the current zoomed or panned X view as the base X range.
    ''' </summary>
    Private Sub ConfirmZoomPan()
        Try
            Dim TempXMin As Double
            Dim TempXMax As Double

            ' The range must be read before UndoZoomPan, because the undo puts back the earlier
            ' range.
            TempXMin = WaveformGraph1.XAxes.Item(0).Range.Minimum
            TempXMax = WaveformGraph1.XAxes.Item(0).Range.Maximum

            ' BeginUpdate and EndUpdate group the undo and the new limits into one redraw.
            WaveformGraph1.BeginUpdate()

            WaveformGraph1.UndoZoomPan()
            _XAxisMin = TempXMin
            XAxisMax = TempXMax

            WaveformGraph1.EndUpdate()
            ' The graph no longer has zoom history, so the zoom count is reset and both zoom-out
            ' menu items are disabled.
            ZoomCount = 0
            ZoomOutToolStripMenuItem.Enabled = False
            UnzoomToolStripMenuItem.Enabled = False

        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Requests data for LeftXValue..RightXValue. Enforce forces a rescan even when the loaded
    ''' points already cover the window.
    ''' </summary>
    Private Sub RescanWithMargin(ByVal LeftXValue As Double, ByVal RightXValue As Double, Optional ByVal Enforce As Boolean = False)
        If _Live Then
            ' Live mode rescans exactly the requested window, with no margin.
            Rescan(LeftXValue, RightXValue)
        Else
            Dim ZoomIn As Double
            Dim ZoomOut As Double
            ' Plot 0 must hold at least one point. Reading the ends of an empty array throws here,
            ' and this method has no handler.
            Dim XData() As Double = WaveformGraph1.Plots(0).GetXData()

            ' And binds tighter than Or. A rescan happens when the data starts after the left edge
            ' and more data lies before it, or when the data ends before the right edge and more
            ' lies after it, or when Enforce is set.
            If XData(0) > LeftXValue And XData(0) > _XLowest Or XData(XData.Length - 1) < RightXValue And XData(XData.Length - 1) < _XHighest Or Enforce Then
                ' Adds five _XRange widths on each side, then clamps to the known data limits. For
                ' example, 100..200 with _XRange 10 becomes 50..250 unless _XLowest or _XHighest
                ' is tighter.
                ZoomIn = LeftXValue - (5 * _XRange)
                ZoomOut = RightXValue + (5 * _XRange)
                If ZoomIn < _XLowest Then ZoomIn = _XLowest
                If ZoomOut > _XHighest Then ZoomOut = _XHighest
                Rescan(ZoomIn, ZoomOut)
            End If
        End If

    End Sub

End Class
