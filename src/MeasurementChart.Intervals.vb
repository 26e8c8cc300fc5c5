' Helpers for the measurement chart form. One pumps window messages while waiting, and one turns
' the graph's visible x-axis range into fractional section bounds. The others pick rounded
' 1-2-2.5-5 style tick steps, snap values outward to those steps, and count a value's decimal
' places. SectionLeft and SectionRight are written from the _Live, _XLowest and _XHighest state.
' Each helper logs any exception through Form1.ProgramLogging and then returns whatever value it
' holds at that point.
Imports System.Data.SqlClient
Imports System.Math
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class MeasurementChart
    Inherits System.Windows.Forms.Form

    'Reusable delay function to allow time for threads to catch up...
    Private Sub Delay(ByVal DelayTime As Long)

        ' Environment.TickCount counts milliseconds, so DelayTime is in milliseconds. DoEvents
        ' keeps the form processing messages during the busy wait.
        Dim StartTime As Long = Environment.TickCount
        Do
            Application.DoEvents()
        Loop While Environment.TickCount - StartTime <= DelayTime

    End Sub

    Private Sub UpdateSection()

        Try

            Dim Left As Double
            Dim Right As Double
            Dim NewLeft As Double
            Dim NewRight As Double
            Dim DeltaX As Double

            'Get the x-axis data from the actual plot in case there are gaps
            Dim X1Data As Double() = WaveformGraph1.Plots(0).GetXData()
            'In "Live" mode, the X1Data contains all previous data in addition to WaveformData...
            'Otherwise, the X1Data contains only WaveformData...
            If _Live Then
                ' Live mode measures the span from the plot's own first and last x values.
                DeltaX = X1Data(X1Data.Length - 1) - X1Data(0)
                Left = X1Data(0)
            ElseIf _XLowest < _XHighest Then
                ' Outside live mode, the recorded extremes are used when they form a valid range.
                ' Otherwise the plot data decides.
                DeltaX = _XHighest - _XLowest
                Left = _XLowest
            Else
                DeltaX = X1Data(X1Data.Length - 1) - X1Data(0)
                Left = X1Data(0)
            End If

            'Calculate the "section" values as a percentage to allow resizing to work...
            NewRight = (WaveformGraph1.XAxes(0).Range.Maximum - Left) / DeltaX
            ' Worked example: data spans 0 to 100 and the axis shows 20 to 50, giving SectionLeft
            ' 0.2 and SectionRight 0.5. Both results are clamped to the range 0 to 1 below.
            NewLeft = (WaveformGraph1.XAxes(0).Range.Minimum - Left) / DeltaX

            'Set the section values...
            If NewRight < 1 Then
                SectionRight = NewRight
            Else
                SectionRight = 1
            End If

            If NewLeft > 0 Then
                SectionLeft = NewLeft
            Else
                SectionLeft = 0
            End If

        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try

    End Sub

    Private Function Next125(ByVal Target As Double, ByRef DecimalPlaces As Integer) As Double

        Dim MinTick As Double = 1
        Dim DecimalScale As Double
        Try
            ' A zero target returns 1 at once and leaves the caller's DecimalPlaces unchanged.
            If Target = 0 Then
                'Nearly degenerate case; return a range quantum of 1...
                Return MinTick
            Else
                'Need to choose a range "quantization"
                DecimalPlaces = -Round(Log10(Abs(Target)) - 0.5)
                DecimalScale = 10 ^ (-DecimalPlaces)

                'Choose the range quantization based on DecimalScale
                If Target / DecimalScale >= 5 Then
                    MinTick = 5 * DecimalScale
                ElseIf Target / DecimalScale >= 2.5 Then
                    MinTick = 2.5 * DecimalScale
                ElseIf Target / DecimalScale >= 2 Then
                    MinTick = 2 * DecimalScale
                Else
                    If (Target / DecimalScale >= 1.25) Then
                        MinTick = 1.25 * DecimalScale
                    End If
                    MinTick = DecimalScale
                End If
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
        ' Steps of 1 or more report no decimal places.
        If DecimalPlaces < 0 Then DecimalPlaces = 0
        Return MinTick

    End Function

    Private Function NextLower(ByVal OriginalValue As Double, ByVal Quantization As Double) As Double

        Try
            ' Worked example: 37 with quantization 5 gives Round(6.9) × 5 = 35. Math.Round rounds
            ' halves to even, so an exact multiple gives a half quotient and may move a full step.
            NextLower = (Quantization * Round(OriginalValue / Quantization - 0.5))
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try

        Return NextLower

    End Function

    Private Function NextHigher(ByVal OriginalValue As Double, ByVal Quantization As Double) As Double

        Try
            ' Worked example: 37 with quantization 5 gives Round(7.9) × 5 = 40.
            NextHigher = (Quantization * Round(OriginalValue / Quantization + 0.5))
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try

        Return NextHigher

    End Function

    Private Function NextInterval(ByVal OldInterval As Double) As Double

        Dim RefValue As Double
        Dim NewInterval As Double

        RefValue = OldInterval
        Try
            ' NewInterval is the power of ten nearest below OldInterval. The thresholds sit
            ' slightly under 10, 5, 2.5, 2 and 1.25 so that floating-point error still matches the
            ' exact values. Worked example: an interval of 3 gives a power of 1 and a result of 5,
            ' and an interval of 20 gives a power of 10 and a result of 25.
            NewInterval = 10 ^ Round((Log10(OldInterval) - 0.5))

            If OldInterval / NewInterval >= 9.99 Then
                RefValue = 12.5 * NewInterval
            Else
                If OldInterval / NewInterval >= 4.99 Then
                    RefValue = 10 * NewInterval
                ElseIf OldInterval / NewInterval >= 2.49 Then
                    RefValue = 5 * NewInterval
                ElseIf OldInterval / NewInterval >= 1.99 Then
                    RefValue = 2.5 * NewInterval
                ElseIf OldInterval / NewInterval >= 1.249 Then
                    RefValue = 2 * NewInterval
                Else
                    RefValue = 1.25 * NewInterval
                End If
            End If

        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try

        Return RefValue

    End Function

    Private Function Decimals(ByVal Value As Double) As Integer

        Dim FractionalPart As Double
        Dim VariablePart As Double
        Dim DecimalCount As Integer

        DecimalCount = -1
        VariablePart = Value
        Try
            Do
                ' Each pass shifts one digit past the decimal point. The loop stops when no
                ' fractional part remains. Worked example: 2.75 goes to 27.5 and then to 275, so
                ' the count is 2.
                FractionalPart = VariablePart - Truncate(VariablePart)
                DecimalCount += 1
                VariablePart *= 10
            Loop While FractionalPart > 0
            If DecimalCount < 0 Then DecimalCount = 0

        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try

        Return DecimalCount

    End Function


End Class
