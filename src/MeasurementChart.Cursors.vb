' Manages the chart's two measurement cursors, X and O, and a second pair, XCursor2 and OCursor2,
' that follows them when _Cursor2Visible is True. Hiding a cursor saves its position in
' _XCursorPosition or _OCursorPosition. Showing it restores that position if it still lies inside
' the visible axis range, and turns on the controls that need one or both cursors. Centering,
' jumping to the first or last sample, and typed entry each move a cursor and write the new
' position back to the same saved field, which ToLeftEnd uses to put the cursors back after it
' pans the view. _ShowLabels records whether labels are on, so that showing a cursor reapplies
' label formats whose X decimals follow the view width _XRange. DoCalc orders the two cursors left
' to right, hands that interval to CalculateIU, and shows the readings and statistics in a
' non-modal result window.
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms

Partial Public Class MeasurementChart
    Inherits System.Windows.Forms.Form

#Region " X- and O-Cursors Section "

    ''Move view to left end of data
    Private Sub ToLeftEnd()
        ' The current view width is captured before the axis moves, so the pan keeps the same zoom
        ' level.
        Dim range As Double = Me._XRange
        Dim xs() As Double = WaveformGraph1.Plots(0).GetXData

        Try

            ' The flag stays True for the whole pan and is cleared only after ResumeLayout, so it
            ' covers every axis change made below.
            Me._KeepCursorPosition = True
            Me.ConfirmZoomPan()
            ' Layout is suspended while the axis limits, section and rescan change, and it is
            ' resumed after the Try block, so the resume also runs when the Catch has logged an
            ' error.
            Me.WaveformGraph1.SuspendLayout()
            ' The view starts at the lowest X and keeps its width; for example, with _XLowest 0
            ' and range 2 the new view is 0 to 2.
            Me._XAxisMin = Me._XLowest
            Me.XAxisMax = Me.XAxisMin + range

            If Me._SectionVisible Then Me.UpdateSection()

            ' Rescanning applies only to recorded data, never to a live chart.
            If Not Me._Live Then
                ' With auto-rescan on, data for the new view is reloaded at once. Otherwise the
                ' rescan button and menu item are offered whenever the data can be rescanned, so
                ' the user can reload by hand.
                If Me._AutoRescan And Me._Rescannable Then
                    Me.RescanWithMargin(Me._XAxisMin, Me._XAxisMax, False)
                Else
                    ' Enabling here rather than hiding keeps the button in place and only greys it
                    ' out for data that cannot be rescanned.
                    Me.RescanButton.Enabled = Me._Rescannable
                    Me.RescanToolStripMenuItem.Visible = Me._Rescannable
                End If
            End If

            ' The saved positions are written back after the axis change, so both cursors end up
            ' where they were before the pan, even if that is now outside the new view.
            Me.XCursor.XPosition = Me._XCursorPosition
            Me.OCursor.XPosition = Me._OCursorPosition
            ' The second pair gets the same saved X positions, so both pairs stay aligned.
            If Me._Cursor2Visible Then
                Me.XCursor2.XPosition = Me._XCursorPosition
                Me.OCursor2.XPosition = Me._OCursorPosition
            End If

        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try

        ' Runs after the Try/Catch, so layout is always resumed once the Try block has been
        ' entered.
        Me.WaveformGraph1.ResumeLayout()
        Me._KeepCursorPosition = False
    End Sub


    '''Show X Cursor button clicked 
    Private Sub ShowX()
        Try
            ' The same call toggles the cursor: a visible X cursor is hidden, a hidden one is
            ' shown.
            If Me.XCursor.Visible Then
                ' The position is saved before hiding, so the next show can put the cursor back at
                ' the same X.
                Me._XCursorPosition = Me.XCursor.XPosition
                Me.XCursor.Visible = False
                ' The second X cursor is hidden only when the second pair is in use.
                If Me._Cursor2Visible Then
                    Me.XCursor2.Visible = False
                End If
                Me.XCursorToolStripMenuItem.Checked = False
                Me.XOToolStripMenuItem.Visible = False
                Me.BetweenCursorsButton.Enabled = False
                Me.CalcButton.Enabled = False
                Me.ShowSelectedToolStripMenuItem.Visible = False
                Me.BetweenCursorsToolStripMenuItem.Visible = False
                Me.CalculateValuesToolStripMenuItem.Visible = False
                Me.BetweenCursorsToolStripMenuItem1.Visible = False
                Me.BetweenCursorsToolStripMenuItem2.Visible = False
                Me.BetweenCursorsToolStripMenuItem3.Visible = False
                Me.CenterOfChartToolStripMenuItem.Enabled = False
                Me.SetToValueToolStripMenuItem.Enabled = False
                Me.XToLeftButton.Enabled = False
                Me.SetXButton.Enabled = False
                Me.CenterXButton.Enabled = False
                Me.ShowXButton.BackColor = System.Drawing.SystemColors.Control
                ' The labels button stays enabled only while the O cursor is still visible to
                ' carry a label.
                Me.ShowLabelsButton.Enabled = Me.OCursor.Visible
                Me.ShowToolStripMenuItem.Checked = False
            Else
                ' A saved position is reused only if it lies strictly inside the visible range.
                ' For example, with an axis from 0 to 10, a saved 4 is kept, while a saved 12, or
                ' exactly 0, is replaced by the centre, 5.
                If Me._XCursorPosition > Me.WaveformGraph1.XAxes(0).Range.Minimum And Me._XCursorPosition < Me.WaveformGraph1.XAxes(0).Range.Maximum Then
                    Me.XCursor.XPosition = Me._XCursorPosition
                Else
                    ' The fallback is the midpoint of the current X axis range.
                    Me.XCursor.XPosition = 0.5 * (Me.WaveformGraph1.XAxes(0).Range.Maximum + Me.WaveformGraph1.XAxes(0).Range.Minimum)
                End If
                Me.XCursor.Visible = True
                If Me._Cursor2Visible Then
                    ' The second X cursor copies the position just chosen rather than the saved
                    ' value, so both pairs always start together.
                    Me.XCursor2.XPosition = Me.XCursor.XPosition
                    Me.XCursor2.Visible = True
                End If
                Me.XCursorToolStripMenuItem.Checked = True
                ' Items that act between the cursors need both of them, so they are shown only
                ' when the O cursor is also visible.
                Me.XOToolStripMenuItem.Visible = Me.XCursor.Visible And Me.OCursor.Visible
                Me.BetweenCursorsButton.Enabled = Me.XCursor.Visible And Me.OCursor.Visible
                Me.CalcButton.Enabled = Me.XCursor.Visible And Me.OCursor.Visible
                Me.ShowSelectedToolStripMenuItem.Visible = Me.XCursor.Visible And Me.OCursor.Visible
                Me.BetweenCursorsToolStripMenuItem.Visible = Me.XCursor.Visible And Me.OCursor.Visible
                Me.CalculateValuesToolStripMenuItem.Visible = Me.XCursor.Visible And Me.OCursor.Visible
                Me.BetweenCursorsToolStripMenuItem1.Visible = Me.XCursor.Visible And Me.OCursor.Visible
                Me.BetweenCursorsToolStripMenuItem2.Visible = Me.XCursor.Visible And Me.OCursor.Visible
                Me.BetweenCursorsToolStripMenuItem3.Visible = Me.XCursor.Visible And Me.OCursor.Visible
                Me.CenterOfChartToolStripMenuItem.Enabled = True
                Me.SetToValueToolStripMenuItem.Enabled = True
                Me.XToLeftButton.Enabled = True
                Me.SetXButton.Enabled = True
                Me.CenterXButton.Enabled = True
                Me.ShowLabelsButton.Enabled = True
                Me.ShowXButton.BackColor = Color.LightGreen
                Me.ShowToolStripMenuItem.Checked = True

                ' Labels are configured here only if they were switched on by ToggleLabels;
                ' otherwise the cursor is shown without a label.
                If Me._ShowLabels Then
                    Dim digits As Integer
                    ' Decimal places scale with the view width. For example, _XRange 0.02 gives
                    ' Log10 of -1.699, minus 0.5 is -2.199, rounded to -2, so digits is 2. _XRange
                    ' 5 gives 0.199, rounded to 0, so digits is 0.
                    digits = -Math.Round(Math.Log10(Me._XRange) - 0.5) 'number of digits right of the decimal point
                    If digits < 0 Then digits = 0 'to prevent numerical accuracy problems when using the zoom button.
                    Me.XCursor.LabelDisplay = XYCursorLabelDisplay.Automatic
                    Me.XCursor.LabelAlignment = NationalInstruments.UI.PointAlignment.Auto
                    Me.XCursor.LabelBackColor = System.Drawing.SystemColors.ControlLightLight
                    Me.XCursor.LabelForeColor = System.Drawing.Color.Black
                    ' The X label always shows three more decimals than digits, for example F5 for
                    ' a 0.02 wide view and F3 for any view of about 3.2 or wider.
                    Me.XCursor.LabelXFormat = New NationalInstruments.UI.FormatString(FormatStringMode.Numeric, "F" & (digits + 3).ToString)
                    ' The Y value is shown in engineering notation with three digits after the
                    ' decimal point.
                    Me.XCursor.LabelYFormat = New NationalInstruments.UI.FormatString(FormatStringMode.Engineering, "E3")
                    Me.XCursor.LabelVisible = True
                    If Me._Cursor2Visible Then
                        Me.XCursor2.LabelDisplay = XYCursorLabelDisplay.Automatic
                        Me.XCursor2.LabelAlignment = NationalInstruments.UI.PointAlignment.Auto
                        Me.XCursor2.LabelBackColor = System.Drawing.SystemColors.ControlLightLight
                        Me.XCursor2.LabelForeColor = System.Drawing.Color.Black
                        Me.XCursor2.LabelXFormat = New NationalInstruments.UI.FormatString(FormatStringMode.Numeric, "F" & (digits + 3).ToString)
                        Me.XCursor2.LabelYFormat = New NationalInstruments.UI.FormatString(FormatStringMode.Engineering, "E3")
                        Me.XCursor2.LabelVisible = True
                    End If
                End If

            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    'Show O Cursor button clicked
    Private Sub ShowO()
        Try
            ' Mirrors ShowX for the O cursor, using the O menu items, buttons and saved position.
            If Me.OCursor.Visible Then
                ' The position is saved before hiding, so the next show can restore it.
                Me._OCursorPosition = Me.OCursor.XPosition
                Me.OCursor.Visible = False
                If Me._Cursor2Visible Then
                    Me.OCursor2.Visible = False
                End If
                Me.OCursorToolStripMenuItem.Checked = False
                Me.XOToolStripMenuItem.Visible = False
                Me.BetweenCursorsButton.Enabled = False
                Me.CalcButton.Enabled = False
                Me.ShowSelectedToolStripMenuItem.Visible = False
                Me.BetweenCursorsToolStripMenuItem.Visible = False
                Me.CalculateValuesToolStripMenuItem.Visible = False
                Me.BetweenCursorsToolStripMenuItem1.Visible = False
                Me.BetweenCursorsToolStripMenuItem2.Visible = False
                Me.BetweenCursorsToolStripMenuItem3.Visible = False
                Me.CenterOfChartToolStripMenuItem1.Enabled = False
                Me.SetToValueToolStripMenuItem1.Enabled = False
                Me.OToRightButton.Enabled = False
                Me.SetOButton.Enabled = False
                Me.CenterOButton.Enabled = False
                ' The labels button stays enabled only while the X cursor is still visible.
                Me.ShowLabelsButton.Enabled = Me.XCursor.Visible
                Me.ShowOButton.BackColor = System.Drawing.SystemColors.Control
                Me.ShowToolStripMenuItem1.Checked = False
            Else
                ' As in ShowX, a saved position is reused only if it lies strictly inside the
                ' visible range; otherwise the cursor goes to the centre of the view.
                If Me._OCursorPosition > Me.WaveformGraph1.XAxes(0).Range.Minimum And Me._OCursorPosition < Me.WaveformGraph1.XAxes(0).Range.Maximum Then
                    Me.OCursor.XPosition = Me._OCursorPosition
                Else
                    Me.OCursor.XPosition = 0.5 * (Me.WaveformGraph1.XAxes(0).Range.Maximum + Me.WaveformGraph1.XAxes(0).Range.Minimum)
                End If
                Me.OCursor.Visible = True
                If Me._Cursor2Visible Then
                    Me.OCursor2.XPosition = Me.OCursor.XPosition
                    Me.OCursor2.Visible = True
                End If
                Me.OCursorToolStripMenuItem.Checked = True
                ' Items that work between the cursors are shown only when the X cursor is visible
                ' as well.
                Me.XOToolStripMenuItem.Visible = Me.XCursor.Visible And Me.OCursor.Visible
                Me.BetweenCursorsButton.Enabled = Me.XCursor.Visible And Me.OCursor.Visible
                Me.CalcButton.Enabled = Me.XCursor.Visible And Me.OCursor.Visible
                Me.ShowSelectedToolStripMenuItem.Visible = Me.XCursor.Visible And Me.OCursor.Visible
                Me.BetweenCursorsToolStripMenuItem.Visible = Me.XCursor.Visible And Me.OCursor.Visible
                Me.CalculateValuesToolStripMenuItem.Visible = Me.XCursor.Visible And Me.OCursor.Visible
                Me.BetweenCursorsToolStripMenuItem1.Visible = Me.XCursor.Visible And Me.OCursor.Visible
                Me.BetweenCursorsToolStripMenuItem2.Visible = Me.XCursor.Visible And Me.OCursor.Visible
                Me.BetweenCursorsToolStripMenuItem3.Visible = Me.XCursor.Visible And Me.OCursor.Visible
                Me.CenterOfChartToolStripMenuItem1.Enabled = True
                Me.SetToValueToolStripMenuItem1.Enabled = True
                Me.OToRightButton.Enabled = True
                Me.SetOButton.Enabled = True
                Me.CenterOButton.Enabled = True
                Me.ShowLabelsButton.Enabled = True
                Me.ShowOButton.BackColor = Color.LightGreen
                Me.ShowToolStripMenuItem1.Checked = True

                ' Same label setup and digit rule as in ShowX, applied to the O cursors.
                If Me._ShowLabels Then
                    Dim digits As Integer
                    digits = -Math.Round(Math.Log10(Me._XRange) - 0.5) 'number of digits right of the decimal point
                    If digits < 0 Then digits = 0 'to prevent numerical accuracy problems when using the zoom button.
                    Me.OCursor.LabelDisplay = XYCursorLabelDisplay.Automatic
                    Me.OCursor.LabelAlignment = NationalInstruments.UI.PointAlignment.Auto
                    Me.OCursor.LabelBackColor = System.Drawing.SystemColors.ControlLightLight
                    Me.OCursor.LabelForeColor = System.Drawing.Color.Black
                    Me.OCursor.LabelXFormat = New NationalInstruments.UI.FormatString(FormatStringMode.Numeric, "F" & (digits + 3).ToString)
                    Me.OCursor.LabelYFormat = New NationalInstruments.UI.FormatString(FormatStringMode.Engineering, "E3")
                    Me.OCursor.LabelVisible = True
                    If Me._Cursor2Visible Then
                        Me.OCursor2.LabelDisplay = XYCursorLabelDisplay.Automatic
                        Me.OCursor2.LabelAlignment = NationalInstruments.UI.PointAlignment.Auto
                        Me.OCursor2.LabelBackColor = System.Drawing.SystemColors.ControlLightLight
                        Me.OCursor2.LabelForeColor = System.Drawing.Color.Black
                        Me.OCursor2.LabelXFormat = New NationalInstruments.UI.FormatString(FormatStringMode.Numeric, "F" & (digits + 3).ToString)
                        Me.OCursor2.LabelYFormat = New NationalInstruments.UI.FormatString(FormatStringMode.Engineering, "E3")
                        Me.OCursor2.LabelVisible = True
                    End If
                End If
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub


    'X to Center Button Clicked
    Private Sub CenterX()
        ' The midpoint of the visible axis range; for example, a view from 2 to 6 puts the cursor
        ' at 4.
        Me.XCursor.XPosition = 0.5 * (Me.WaveformGraph1.XAxes(0).Range.Maximum + Me.WaveformGraph1.XAxes(0).Range.Minimum)
        If Me._Cursor2Visible Then
            Me.XCursor2.XPosition = 0.5 * (Me.WaveformGraph1.XAxes(0).Range.Maximum + Me.WaveformGraph1.XAxes(0).Range.Minimum)
        End If
        ' The saved position is updated as well, so a later hide/show or ToLeftEnd keeps the
        ' centred position.
        Me._XCursorPosition = Me.XCursor.XPosition
    End Sub

    'O to Center Button Clicked 
    Private Sub CenterO()
        ' Same midpoint rule as CenterX, for the O cursors.
        Me.OCursor.XPosition = 0.5 * (Me.WaveformGraph1.XAxes(0).Range.Maximum + Me.WaveformGraph1.XAxes(0).Range.Minimum)
        If Me._Cursor2Visible Then
            Me.OCursor2.XPosition = 0.5 * (Me.WaveformGraph1.XAxes(0).Range.Maximum + Me.WaveformGraph1.XAxes(0).Range.Minimum)
        End If
        Me._OCursorPosition = Me.OCursor.XPosition
    End Sub

    'X to Left Button Clicked
    Private Sub XToLeft()
        Dim xs() As Double

        ' The first plot's X data gives the sample times used for the jump.
        xs = WaveformGraph1.Plots(0).GetXData

        Try
            ' Moves to the first sample time. An empty data array throws here, and the Catch logs
            ' it with no cursor moved.
            Me.XCursor.XPosition = xs(0)
            If Me._Cursor2Visible Then
                Me.XCursor2.XPosition = xs(0)
            End If
            Me._XCursorPosition = xs(0)
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    'Set X Button Clicked
    Private Sub SetX()
        Dim digits As Integer
        Try
            ' This dialog uses three decimals fewer than the view-width scale, with a floor of
            ' zero. For example, _XRange 0.02 gives Round(-1.699) = -2, so 5 decimals, and _XRange
            ' 5000 gives Round(3.699) = 4, so -1, which is raised to 0. A zero or negative _XRange
            ' makes Log10 non-finite, so Convert.ToInt32 throws and the Catch logs it before any
            ' dialog opens.
            digits = Convert.ToInt32(3 - Math.Round(Math.Log10(Me._XRange)))
            If digits < 0 Then digits = 0
            Dim entry As New ValueEntry
            ' Centres the dialog over the chart. For example, a form at X 100, 800 wide, with a
            ' 300 wide dialog gives 100 + 0.5 * 500 = 350.
            entry.Location = New Point(CInt(Me.Location.X + 0.5 * (Me.Width - entry.Width)), CInt(Me.Location.Y + 0.5 * (Me.Height - entry.Height)))
            entry.DecimalPlaces = digits
            entry.Caption = "X Cursor Position"
            entry.Unit = "s"
            entry.Value = Me.XCursor.XPosition
            ' Only OK commits the typed value; Cancel leaves the cursors and the saved position
            ' unchanged.
            If entry.ShowDialog() = DialogResult.OK Then
                Me.XCursor.XPosition = entry.Value
                ' Both X cursors and the saved position take the entered value, so they stay in
                ' step.
                Me.XCursor2.XPosition = entry.Value
                Me._XCursorPosition = entry.Value
            End If
            entry = Nothing
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    'Set O Button Clicked
    Private Sub SetO()
        Dim digits As Integer
        Try
            digits = Convert.ToInt32(3 - Math.Round(Math.Log10(Me._XRange)))
            If digits < 0 Then digits = 0
            Dim entry As New ValueEntry
            entry.Location = New Point(CInt(Me.Location.X + 0.5 * (Me.Width - entry.Width)), CInt(Me.Location.Y + 0.5 * (Me.Height - entry.Height)))
            entry.DecimalPlaces = digits
            entry.Caption = "O Cursor Position"
            entry.Unit = "s"
            entry.Value = Me.OCursor.XPosition
            If entry.ShowDialog() = DialogResult.OK Then
                Me.OCursor.XPosition = entry.Value
                Me.OCursor2.XPosition = entry.Value
                Me._OCursorPosition = entry.Value
            End If
            entry = Nothing
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    'O to Right Button Clicked.
    Private Sub OToRight()
        Dim xs() As Double
        xs = WaveformGraph1.Plots(0).GetXData
        Try
            ' Moves to the last sample time. An empty array makes the index -1, which throws, and
            ' the Catch logs it.
            Me.OCursor.XPosition = xs(xs.Length - 1)
            Me.OCursor2.XPosition = xs(xs.Length - 1)
            Me._OCursorPosition = xs(xs.Length - 1)
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    '''Toggle labels "On" or "Off", initial is Off. 
    ''' </summary>
    ''' <remarks>Label format setting needs to change on zoom in and out</remarks>
    Private Sub ToggleLabels()
        Try
            ' _ShowLabels holds the current state, so each call switches the labels on all cursors
            ' between on and off.
            If Me._ShowLabels Then
                Me._ShowLabels = False
                Me.XCursor.LabelVisible = False
                Me.OCursor.LabelVisible = False
                If Me._Cursor2Visible Then
                    Me.XCursor2.LabelVisible = False
                    Me.OCursor2.LabelVisible = False
                End If
                Me.ShowLabelsButton.BackColor = System.Drawing.SystemColors.Control
            Else
                Dim digits As Integer
                ' Same decimal rule as ShowX; for example, _XRange 0.5 gives Log10 -0.301, minus
                ' 0.5 is -0.801, rounded to -1, so digits is 1 and the X format is F4.
                digits = -Math.Round(Math.Log10(Me._XRange) - 0.5) 'number of digits right of the decimal point
                If digits < 0 Then digits = 0 'to prevent numerical accuracy problems when using the zoom button.
                Me.XCursor.LabelDisplay = XYCursorLabelDisplay.Automatic
                Me.XCursor.LabelAlignment = NationalInstruments.UI.PointAlignment.Auto
                Me.XCursor.LabelBackColor = System.Drawing.SystemColors.ControlLightLight
                Me.XCursor.LabelForeColor = System.Drawing.Color.Black
                Me.XCursor.LabelXFormat = New NationalInstruments.UI.FormatString(FormatStringMode.Numeric, "F" & (digits + 3).ToString)
                Me.XCursor.LabelYFormat = New NationalInstruments.UI.FormatString(FormatStringMode.Engineering, "ee3")
                Me.OCursor.LabelDisplay = XYCursorLabelDisplay.Automatic
                Me.OCursor.LabelAlignment = NationalInstruments.UI.PointAlignment.Auto
                Me.OCursor.LabelBackColor = System.Drawing.SystemColors.ControlLightLight
                Me.OCursor.LabelForeColor = System.Drawing.Color.Black
                Me.OCursor.LabelXFormat = New NationalInstruments.UI.FormatString(FormatStringMode.Numeric, "F" & (digits + 3).ToString)
                Me.OCursor.LabelYFormat = New NationalInstruments.UI.FormatString(FormatStringMode.Engineering, "ee3")
                Me.XCursor.LabelVisible = True
                Me.OCursor.LabelVisible = True
                If Me._Cursor2Visible Then
                    Me.XCursor2.LabelDisplay = XYCursorLabelDisplay.Automatic
                    Me.XCursor2.LabelAlignment = NationalInstruments.UI.PointAlignment.Auto
                    Me.XCursor2.LabelBackColor = System.Drawing.SystemColors.ControlLightLight
                    Me.XCursor2.LabelForeColor = System.Drawing.Color.Black
                    Me.XCursor2.LabelXFormat = New NationalInstruments.UI.FormatString(FormatStringMode.Numeric, "F" & (digits + 3).ToString)
                    Me.XCursor2.LabelYFormat = New NationalInstruments.UI.FormatString(FormatStringMode.Engineering, "ee3")
                    Me.OCursor2.LabelDisplay = XYCursorLabelDisplay.Automatic
                    Me.OCursor2.LabelAlignment = NationalInstruments.UI.PointAlignment.Auto
                    Me.OCursor2.LabelBackColor = System.Drawing.SystemColors.ControlLightLight
                    Me.OCursor2.LabelForeColor = System.Drawing.Color.Black
                    Me.OCursor2.LabelXFormat = New NationalInstruments.UI.FormatString(FormatStringMode.Numeric, "F" & (digits + 3).ToString)
                    Me.OCursor2.LabelYFormat = New NationalInstruments.UI.FormatString(FormatStringMode.Engineering, "ee3")
                    Me.XCursor2.LabelVisible = True
                    Me.OCursor2.LabelVisible = True
                End If
                Me.ShowLabelsButton.BackColor = Color.LightGreen
                Me._ShowLabels = True 'flag to show labels if user zooms in		
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    'Do Calculations between cursors
    Private Sub DoCalc()
        Dim result As New CalculationResults
        Dim LeftX, RightX As Double
        Try
            ' Current and voltage charts use ValueBox. A chart showing only power uses PowerBox in
            ' the Else branch, and a chart with none of the three does nothing.
            If Me._ShowCurrent Or Me._ShowVoltage Then
                Dim ResultBox As New ValueBox
                ' The title is the caption text after its last backslash. With no backslash,
                ' LastIndexOf returns -1, so the whole caption is used.
                ResultBox.Title = Me.Text.Substring((Me.Text.LastIndexOf("\") + 1))
                ResultBox.Location = New Point(Me.Location.X + 20, Me.Location.Y + 20)
                ' Equal positions count as O on the left, so LeftX is always the smaller X and
                ' RightX the larger one passed to CalculateIU.
                ResultBox.XCursorIsLeft = Me.OCursor.XPosition > Me.XCursor.XPosition
                ' LeftX and RightX give CalculateIU an interval that runs from the smaller X to
                ' the larger one, whatever the order the user placed the cursors in.
                If ResultBox.XCursorIsLeft() Then
                    LeftX = Me.XCursor.XPosition
                    RightX = Me.OCursor.XPosition
                Else
                    LeftX = Me.OCursor.XPosition
                    RightX = Me.XCursor.XPosition
                End If
                ' The raw cursor times are passed on as they stand; only the interval and the
                ' deltas are ordered.
                ResultBox.XTime = Me.XCursor.XPosition
                ResultBox.OTime = Me.OCursor.XPosition
                If Me._ShowCurrent Then
                    ResultBox.XCurrent = Me.XCursor.YPosition
                    ResultBox.OCurrent = Me.OCursor.YPosition
                End If
                If Me._ShowVoltage Then
                    ' With both current and voltage shown, the main cursors read current and the
                    ' second pair reads voltage, so the power at each cursor is their product. For
                    ' example, 2 A and 5 V give 10 W.
                    If Me._ShowCurrent Then
                        ResultBox.XVoltage = Me.XCursor2.YPosition
                        ResultBox.OVoltage = Me.OCursor2.YPosition
                        ' Power at each cursor is current from the main cursor times voltage from
                        ' the second cursor at the same X.
                        ResultBox.XPower = Me.XCursor.YPosition * Me.XCursor2.YPosition
                        ResultBox.OPower = Me.OCursor.YPosition * Me.OCursor2.YPosition
                    Else
                        ResultBox.XVoltage = Me.XCursor.YPosition
                        ResultBox.OVoltage = Me.OCursor.YPosition
                    End If
                End If
                ' A power flag overrides any power computed above with the main cursor's own Y
                ' value.
                If Me._ShowPower Then
                    ResultBox.XPower = Me.XCursor.YPosition
                    ResultBox.OPower = Me.OCursor.YPosition
                End If
                ' Every delta is taken as right minus left. For example, with X at 1 s and O at 3
                ' s, DeltaTime is 2 s, and it is still 2 s if the cursors are swapped, so
                ' DeltaTime is never negative.
                If ResultBox.XCursorIsLeft() Then
                    ResultBox.DeltaTime = Me.OCursor.XPosition - Me.XCursor.XPosition
                    If Me._ShowCurrent Then
                        ResultBox.DeltaCurrent = Me.OCursor.YPosition - Me.XCursor.YPosition
                    End If
                    If Me._ShowVoltage Then
                        If Me._ShowCurrent Then
                            ResultBox.DeltaVoltage = Me.OCursor2.YPosition - Me.XCursor2.YPosition
                            ResultBox.DeltaPower = Me.OCursor.YPosition * Me.OCursor2.YPosition - Me.XCursor.YPosition * Me.XCursor2.YPosition
                        Else
                            ResultBox.DeltaVoltage = Me.OCursor.YPosition - Me.XCursor.YPosition
                        End If
                    End If
                    If Me._ShowPower Then
                        ResultBox.DeltaPower = Me.OCursor.YPosition - Me.XCursor.YPosition
                    End If
                Else
                    ResultBox.DeltaTime = Me.XCursor.XPosition - Me.OCursor.XPosition
                    If Me._ShowCurrent Then
                        ResultBox.DeltaCurrent = Me.XCursor.YPosition - Me.OCursor.YPosition
                    End If
                    If Me._ShowVoltage Then
                        If Me._ShowCurrent Then
                            ResultBox.DeltaVoltage = Me.XCursor2.YPosition - Me.OCursor2.YPosition
                            ResultBox.DeltaPower = Me.XCursor.YPosition * Me.XCursor2.YPosition - Me.OCursor.YPosition * Me.OCursor2.YPosition
                        Else
                            ResultBox.DeltaVoltage = Me.XCursor.YPosition - Me.OCursor.YPosition
                        End If
                    End If
                    If Me._ShowPower Then
                        ResultBox.DeltaPower = Me.XCursor.YPosition - Me.OCursor.YPosition
                    End If
                End If
                ' Statistics are copied only when CalculateIU returns True and also marks its
                ' result Valid; otherwise the window shows only the cursor readings and deltas.
                If Me.CalculateIU(LeftX, RightX, result) Then
                    If result.Valid Then
                        ResultBox.Energy = result.Energy
                        ResultBox.Charge = result.Charge
                        ResultBox.MinimumCurrent = result.IMin
                        ResultBox.MinimumVoltage = result.VMin
                        ResultBox.MinimumPower = result.PMin
                        ResultBox.AverageCurrent = result.IAvg
                        ResultBox.AverageVoltage = result.VAvg
                        ResultBox.AveragePower = result.PAVg
                        ResultBox.MaximumCurrent = result.IMax
                        ResultBox.MaximumVoltage = result.VMax
                        ResultBox.MaximumPower = result.PMax
                        ' The RMS rows are shown only if at least one RMS value is positive; when
                        ' all four are zero they stay hidden.
                        If result.IRms > 0 Or result.VRms > 0 Or result.IAcRms > 0 Or result.VAcRms > 0 Then
                            ResultBox.RMSVisible = True
                            ResultBox.AcRMSVisible = True
                            ResultBox.RMSCurrent = result.IRms
                            ResultBox.RMSVoltage = result.VRms
                            ResultBox.AcRMSCurrent = result.IAcRms
                            ResultBox.AcRMSVoltage = result.VAcRms
                        Else
                            ResultBox.RMSVisible = False
                            ResultBox.AcRMSVisible = False
                        End If
                    End If
                End If
                ' The window is shown without blocking, so several result windows can stay open
                ' while the chart keeps working.
                ResultBox.Show()
                ResultBox = Nothing
            Else
                If Me._ShowPower Then
                    ' A power chart holds one or two power traces: P1 is read by the main cursors,
                    ' P2 by the second pair, and ΔP is P1 - P2. The statistics of each come from its
                    ' channel's columns in the file.
                    Dim ResultBox As New PowerBox
                    Dim result2 As New CalculationResults
                    ' The chart's own channel is kept here so it can be restored after CalculateIU
                    ' has been run for each power trace.
                    Dim channel As Integer = Me._ChannelNumber
                    ResultBox.Title = Me.Text.Substring((Me.Text.LastIndexOf("\") + 1))
                    ResultBox.Location = New Point(Me.Location.X + 20, Me.Location.Y + 20)
                    ResultBox.XCursorIsLeft = Me.OCursor.XPosition > Me.XCursor.XPosition
                    If ResultBox.XCursorIsLeft() Then
                        LeftX = Me.XCursor.XPosition
                        RightX = Me.OCursor.XPosition
                    Else
                        LeftX = Me.OCursor.XPosition
                        RightX = Me.XCursor.XPosition
                    End If
                    ResultBox.XTime = Me.XCursor.XPosition
                    ResultBox.OTime = Me.OCursor.XPosition
                    ResultBox.XPower1 = Me.XCursor.YPosition
                    ResultBox.OPower1 = Me.OCursor.YPosition
                    ' Before each CalculateIU call, _ChannelNumber is set to that trace's channel,
                    ' so the statistics come from the matching data.
                    Me._ChannelNumber = Me.PowerTraceChannel(0)
                    ' AndAlso skips the Valid check when the call returns False, and the first
                    ' trace's values are then left unset.
                    If Me.CalculateIU(LeftX, RightX, result) AndAlso result.Valid Then
                        ResultBox.Energy1 = result.Energy
                        ResultBox.MinimumPower1 = result.PMin
                        ResultBox.AveragePower1 = result.PAVg
                        ResultBox.MaximumPower1 = result.PMax
                    End If
                    ' The second trace, and the differences between the traces, are filled only
                    ' when the second cursor pair is in use.
                    If Me._Cursor2Visible Then
                        ResultBox.XPower2 = Me.XCursor2.YPosition
                        ResultBox.OPower2 = Me.OCursor2.YPosition
                        ' ΔP at each cursor is trace 1 minus trace 2 at the same X. For example, 5
                        ' W and 3 W give 2 W.
                        ResultBox.XDeltaPower = Me.XCursor.YPosition - Me.XCursor2.YPosition
                        ResultBox.ODeltaPower = Me.OCursor.YPosition - Me.OCursor2.YPosition
                        ' The second trace's channel is used for the second statistics run.
                        Me._ChannelNumber = Me.PowerTraceChannel(1)
                        If Me.CalculateIU(LeftX, RightX, result2) AndAlso result2.Valid Then
                            ResultBox.Energy2 = result2.Energy
                            ResultBox.MinimumPower2 = result2.PMin
                            ResultBox.AveragePower2 = result2.PAVg
                            ResultBox.MaximumPower2 = result2.PMax
                            ' Energy and average-power differences are set only when the second
                            ' calculation is valid; they also use the first trace's result.
                            ResultBox.DeltaEnergy = result.Energy - result2.Energy
                            ResultBox.AverageDeltaPower = result.PAVg - result2.PAVg
                        End If
                    End If
                    ' Restores the chart's channel, so later calls see the same _ChannelNumber as
                    ' before DoCalc ran.
                    Me._ChannelNumber = channel
                    ResultBox.Show()
                    ResultBox = Nothing
                End If
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub


#End Region

End Class
