Public Class PulseBox
    ''' <summary>
    ''' Formats a value with an SI prefix by rounding its power of ten down to a multiple of three,
    ''' so the mantissa lies from 1 to below 1000. Any exception is logged and "#####" returned,
    ''' e.g. for an exponent outside atto to tera.
    ''' </summary>
    Private Function Engineeringstring(ByVal Value As Double) As String
        Dim Prefix As String() = {"a", "f", "p", "n", "µ", "m", "", "k", "M", "G", "T"}
        Dim Suffix As String() = {"0.0000", "00.000", "000.00"}
        Dim EngString As String = "#####"
        Dim Ex As Integer = 0
        Dim Ex3 As Integer
        Dim ValueEng As Double
        Dim Ex2 As Integer = 0
        Try
            If Value < 0 Then
                ' Subtracting just under 0.5 before the implicit rounding to Integer gives the
                ' floor of the exponent; 4700 gives 3.67 - 0.5, so 3.
                Ex = Math.Log10(-Value) - 0.4999999999999
            ElseIf Value > 0 Then
                Ex = Math.Log10(Value) - 0.4999999999999
            Else
                Ex = 0
            End If

            ' Rounding groups exponents 0 to 2 into 0, 3 to 5 into 1 and -3 to -1 into -1, so 4700
            ' gets 1.
            Ex3 = (Ex - 1) / (3)

            ValueEng = Value / 10 ^ (3 * (Ex3))

            If ValueEng < 0 Then
                ' Ex2 counts the mantissa's digits minus one and picks the pattern; 4.7 becomes
                ' "4.7000 k" and 0.5 becomes "500.00 m".
                Ex2 = Math.Log10(-ValueEng) - 0.4999999999999
            ElseIf ValueEng > 0 Then
                Ex2 = Math.Log10(ValueEng) - 0.4999999999999
            Else
                Ex2 = 0
            End If
            EngString = ValueEng.ToString(Suffix(Ex2)) & " " & Prefix(Ex3 + 6)
        Catch exc As Exception
            Form1.ProgramLogging(exc.ToString)
        End Try
        Return EngString
    End Function
    Public Property Title() As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
        End Set
    End Property
    Dim _VoltageFormatString As String = "0.000e+0"
    Dim _CurrentFormatString As String = "0.000e+0"
    Private _Pulse As PulseResults
    Property Pulse As PulseResults
        Get
            Return _Pulse
        End Get
        Set(value As PulseResults)
            _Pulse = value
            With value
                ' Each box shows the formatted value followed by its unit.
                MaximumVoltageTextBox.Text = Engineeringstring(.VMax) & "V"
                HighVoltageTextBox.Text = Engineeringstring(.VHigh) & "V"
                LowVoltageTextBox.Text = Engineeringstring(.VLow) & "V"
                MinimumVoltageTextBox.Text = Engineeringstring(.VMin) & "V"

                MaximumCurrentTextBox.Text = Engineeringstring(.IMax) & "A"
                HighCurrentTextBox.Text = Engineeringstring(.IHigh) & "A"
                LowCurrentTextBox.Text = Engineeringstring(.ILow) & "A"
                MinimumCurrentTextBox.Text = Engineeringstring(.IMin) & "A"
            End With
        End Set
    End Property
End Class
