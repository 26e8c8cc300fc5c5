''' <summary>
''' Shows cursor readings, energies and power statistics for two power channels and their
''' difference. Every setter formats its value through Engineeringstring, adds a unit and writes it
''' to a text box, and every getter parses the shown text back through Val, so a read returns only
''' the rounded digits on screen. XCursorIsLeft decides whether the X and O properties address the
''' left or the right column, and it rewrites the column labels. Setting TimeUnit writes both time
''' labels, which a later XCursorIsLeft set overwrites, so the order of these two calls matters.
''' </summary>
Public Class PowerBox

    Dim _TimeFormatString As String = "F6"
    Dim _VoltageFormatString As String = "0.000e+0"
    Dim _CurrentFormatString As String = "0.000e+0"
    Dim _PowerFormatString As String = "0.000e+0"
    Dim _EnergyFormatString As String = "0.000e+0"
    Dim _ChargeFormatString As String = "0.000e+0"

    ''' <summary>
    ''' Scales Value to a mantissa from 1 to under 1000 times a power of 1000, then adds a space and
    ''' the prefix, leaving the unit to the caller. For 0.0047, Dekaden is -3, Delta rounds -4/3 to
    ''' -1, newValue is 4.7, DekadenI is 0 and the result is "4.7000 m". For 12345, Dekaden is 4,
    ''' Delta is 1 and the result is "12.345 k".
    ''' </summary>
    Private Function Engineeringstring(ByVal Value As Double) As String
        ' This text is returned unchanged when any step throws.
        Dim ValueString As String = "#####"
        ' Index 6 is the empty prefix, so Suffix(Delta + 6) covers Delta from -6 to 4, about 1e-18
        ' up to below 1e15. A value outside that range throws IndexOutOfRangeException and yields
        ' "#####".
        Dim Suffix() = {"a", "f", "p", "n", "µ", "m", "", "k", "M", "G", "T"}

        ' The mantissa's exponent (0, 1 or 2) selects one of these, so the shown number keeps five
        ' significant digits, such as 4.7000, 12.345 or 999.00.
        Dim FormatString() = {"0.0000", "00.000", "000.00"}
        Dim DekadenI As Integer = 0
        Try
            Dim Dekaden As Integer

            If Value < 0 Then
                ' Subtracting just under 0.5 before rounding acts as a floor, giving the exponent
                ' of the leading digit: log10(0.0047) is -2.33, which becomes -2.83 and rounds to
                ' -3. The sign is dropped so that negative values scale like positive ones. An
                ' infinite value cannot be stored in the Integer, so it throws and falls to the
                ' Catch.
                Dekaden = Math.Round(Math.Log10(-Value) - 0.4999999999999)
            ElseIf Value > 0 Then
                Dekaden = Math.Round(Math.Log10(Value) - 0.4999999999999)
            Else
                ' Zero has no logarithm, so it takes exponent 0 and prints as "0.0000 " with no
                ' prefix.
                Dekaden = 0
            End If

            ' Dekaden -3 to -1 gives Delta -1, 0 to 2 gives 0, and 3 to 5 gives 1, keeping the
            ' mantissa between 1 and 999. The division is floating point, and (Dekaden - 1) / 3
            ' never ends in a half, so Math.Round's midpoint rule never comes into play.
            Dim Delta As Integer = Math.Round((Dekaden - 1) / 3)

            Dim newValue As Double = Value / Math.Pow(10, 3 * Delta)

            If newValue < 0 Then
                ' Recomputes the exponent for the scaled mantissa, which is 0, 1 or 2, to pick the
                ' matching entry of FormatString.
                DekadenI = Math.Round(Math.Log10(-newValue) - 0.4999999999999)
            ElseIf newValue > 0 Then
                DekadenI = Math.Round(Math.Log10(newValue) - 0.4999999999999)
            Else
                DekadenI = 0
            End If

            ' ToString with a format string uses the current culture, so the decimal separator
            ' follows the system settings.
            ValueString = newValue.ToString(FormatString(DekadenI)) + " " + Suffix(Delta + 6)

        Catch ex As Exception
            ' The exception text goes to Form1.ProgramLogging instead of propagating, so a setter
            ' does not raise an error and its box shows "#####".
            Form1.ProgramLogging(ex.ToString())
        End Try
        Return ValueString
    End Function

    ''' <summary>
    ''' Reads text written by Engineeringstring plus a base unit back into a value, e.g. "4.7000 ms"
    ''' gives 0.0047, for the getters below, as ValueBox does.
    ''' </summary>
    Private Shared Function Val(ByVal Text As String) As Double
        Return ValueBox.Val(Text)
    End Function

    Public Property Title() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property
    Public Property TimeUnit() As String
        Get
            Return Me.LeftTimeLabel.Text
        End Get
        Set(ByVal value As String)
            ' Both time labels get the same text.
            LeftTimeLabel.Text = value
            RightTimeLabel.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Starts True, so the left column is the X cursor until XCursorIsLeft is set.
    ''' </summary>
    Dim _XCursorIsLeft As Boolean = True
    Public Property XCursorIsLeft() As Boolean
        Get
            Return _XCursorIsLeft
        End Get
        Set(ByVal value As Boolean)
            ' This changes only the captions and the routing of the X and O properties. Values
            ' already in the text boxes stay in their columns, so they must be written again to
            ' follow their cursor.
            _XCursorIsLeft = value
            If _XCursorIsLeft = True Then
                ' The voltage, current and power label controls carry the P1, P2 and ΔP captions
                ' of each column.
                LeftTimeLabel.Text = "X - t"
                LeftVoltageLabel.Text = "X-P1"
                LeftCurrentLabel.Text = "X-P2"
                LeftPowerLabel.Text = "X-ΔP"
                RightTimeLabel.Text = "O - t"
                RightVoltageLabel.Text = "O-P1"
                RightCurrentLabel.Text = "O-P2"
                RightPowerLabel.Text = "O-ΔP"
            Else
                LeftTimeLabel.Text = "O - t"
                LeftVoltageLabel.Text = "O-P1"
                LeftCurrentLabel.Text = "O-P2"
                LeftPowerLabel.Text = "O-ΔP"
                RightTimeLabel.Text = "X - t"
                RightVoltageLabel.Text = "X-P1"
                RightCurrentLabel.Text = "X-P2"
                RightPowerLabel.Text = "X-ΔP"
            End If
        End Set
    End Property
    Property LeftTime() As Double
        Get
            ' Reads what the box shows, so a value set earlier comes back rounded to the displayed
            ' digits: setting 0.00471234 shows "4.7123 ms" and reads back as 0.0047123.
            Return Val(LeftTimeTextBox.Text)
        End Get
        Set(ByVal value As Double)
            LeftTimeTextBox.Text = Engineeringstring(value) + "s"
        End Set
    End Property
    Property XTime() As Double
        Get
            ' X takes the left column while _XCursorIsLeft is True, and O always takes the column
            ' opposite X, in both the getter and the setter.
            If _XCursorIsLeft = True Then
                Return Val(LeftTimeTextBox.Text)
            Else
                Return Val(RightTimeTextBox.Text)
            End If
        End Get

        Set(ByVal Value As Double)
            If _XCursorIsLeft = True Then
                LeftTimeTextBox.Text = Engineeringstring(Value) + "s"
            Else
                RightTimeTextBox.Text = Engineeringstring(Value) + "s"
            End If
        End Set
    End Property
    Property OTime() As Double
        Get
            If _XCursorIsLeft = True Then
                Return Val(RightTimeTextBox.Text)
            Else
                Return Val(LeftTimeTextBox.Text)
            End If
        End Get

        Set(ByVal Value As Double)
            If _XCursorIsLeft = True Then
                RightTimeTextBox.Text = Engineeringstring(Value) + "s"
            Else
                LeftTimeTextBox.Text = Engineeringstring(Value) + "s"
            End If
        End Set
    End Property


    ''' <summary>
    ''' Channel 1 power follows the same left, X and O routing as time, with the unit W.
    ''' </summary>
    Property LeftPower1() As Double
        Get
            Return Val(LeftPower1TextBox.Text)
        End Get
        Set(ByVal value As Double)
            LeftPower1TextBox.Text = Engineeringstring(value) + "W"
        End Set
    End Property
    Property XPower1() As Double
        Get
            If _XCursorIsLeft = True Then
                Return Val(LeftPower1TextBox.Text)
            Else
                Return Val(RightPower1TextBox.Text)
            End If
        End Get
        Set(ByVal value As Double)
            If _XCursorIsLeft = True Then
                LeftPower1TextBox.Text = Engineeringstring(value) + "W"
            Else
                RightPower1TextBox.Text = Engineeringstring(value) + "W"
            End If
        End Set
    End Property
    Property OPower1() As Double
        Get
            If _XCursorIsLeft = True Then
                Return Val(RightPower1TextBox.Text)
            Else
                Return Val(LeftPower1TextBox.Text)
            End If
        End Get
        Set(ByVal value As Double)
            If _XCursorIsLeft = True Then
                RightPower1TextBox.Text = Engineeringstring(value) + "W"
            Else
                LeftPower1TextBox.Text = Engineeringstring(value) + "W"
            End If
        End Set
    End Property

    ''' <summary>
    ''' Channel 2 power has the same left, X and O layout as channel 1.
    ''' </summary>
    Property LeftPower2() As Double
        Get
            Return Val(LeftPower2TextBox.Text)
        End Get
        Set(ByVal value As Double)
            LeftPower2TextBox.Text = Engineeringstring(value) + "W"
        End Set
    End Property
    Property XPower2() As Double
        Get
            If _XCursorIsLeft = True Then
                Return Val(LeftPower2TextBox.Text)
            Else
                Return Val(RightPower2TextBox.Text)
            End If
        End Get
        Set(ByVal value As Double)
            If _XCursorIsLeft = True Then
                LeftPower2TextBox.Text = Engineeringstring(value) + "W"
            Else
                RightPower2TextBox.Text = Engineeringstring(value) + "W"
            End If
        End Set
    End Property
    Property OPower2() As Double
        Get
            If _XCursorIsLeft = True Then
                Return Val(RightPower2TextBox.Text)
            Else
                Return Val(LeftPower2TextBox.Text)
            End If
        End Get
        Set(ByVal value As Double)
            If _XCursorIsLeft = True Then
                RightPower2TextBox.Text = Engineeringstring(value) + "W"
            Else
                LeftPower2TextBox.Text = Engineeringstring(value) + "W"
            End If
        End Set
    End Property

    ''' <summary>
    ''' The difference channel has its own left, X and O boxes, filled by the caller and not
    ''' computed here.
    ''' </summary>
    Property LeftDeltaPower() As Double
        Get
            Return Val(LeftDeltaPowerTextBox.Text)
        End Get
        Set(ByVal value As Double)
            LeftDeltaPowerTextBox.Text = Engineeringstring(value) + "W"
        End Set
    End Property
    Property XDeltaPower() As Double
        Get
            If _XCursorIsLeft = True Then
                Return Val(LeftDeltaPowerTextBox.Text)
            Else
                Return Val(RightDeltaPowerTextBox.Text)
            End If
        End Get
        Set(ByVal value As Double)
            If _XCursorIsLeft = True Then
                LeftDeltaPowerTextBox.Text = Engineeringstring(value) + "W"
            Else
                RightDeltaPowerTextBox.Text = Engineeringstring(value) + "W"
            End If
        End Set
    End Property
    Property ODeltaPower() As Double
        Get
            If _XCursorIsLeft = True Then
                Return Val(RightDeltaPowerTextBox.Text)
            Else
                Return Val(LeftDeltaPowerTextBox.Text)
            End If
        End Get
        Set(ByVal value As Double)
            If _XCursorIsLeft = True Then
                RightDeltaPowerTextBox.Text = Engineeringstring(value) + "W"
            Else
                LeftDeltaPowerTextBox.Text = Engineeringstring(value) + "W"
            End If
        End Set
    End Property


    ''' <summary>
    ''' The energy values have no left or right copies and use the unit Ws.
    ''' </summary>
    Property Energy1() As Double
        Get
            Return Val(Energy1TextBox.Text)
        End Get
        Set(ByVal Value As Double)
            Energy1TextBox.Text = Engineeringstring(Value) + "Ws"
        End Set
    End Property
    Property Energy2() As Double
        Get
            Return Val(Energy2TextBox.Text)
        End Get
        Set(ByVal Value As Double)
            Energy2TextBox.Text = Engineeringstring(Value) + "Ws"
        End Set
    End Property
    Property DeltaEnergy() As Double
        Get
            Return Val(DeltaEnergyTextBox.Text)
        End Get
        Set(ByVal Value As Double)
            DeltaEnergyTextBox.Text = Engineeringstring(Value) + "Ws"
        End Set
    End Property

    ''' <summary>
    ''' The minimum, average and maximum boxes for each channel and for ΔP use the same pattern:
    ''' write as text with unit W, read back by parsing.
    ''' </summary>
    Property MinimumPower1() As Double
        Get
            Return Val(MinimumPower1TextBox.Text)
        End Get
        Set(ByVal value As Double)
            MinimumPower1TextBox.Text = Engineeringstring(value) + "W"
        End Set
    End Property
   
    Property MinimumPower2() As Double
        Get
            Return Val(MinimumPower2TextBox.Text)
        End Get
        Set(ByVal value As Double)
            MinimumPower2TextBox.Text = Engineeringstring(value) + "W"
        End Set
    End Property
    Property MinimumDeltaPower() As Double
        Get
            Return Val(MinimumDeltaPowerTextBox.Text)
        End Get
        Set(ByVal value As Double)
            MinimumDeltaPowerTextBox.Text = Engineeringstring(value) + "W"
        End Set
    End Property

    Property AveragePower1() As Double
        Get
            Return Val(AveragePower1TextBox.Text)
        End Get
        Set(ByVal value As Double)
            AveragePower1TextBox.Text = Engineeringstring(value) + "W"
        End Set
    End Property
    Property AveragePower2() As Double
        Get
            Return Val(AveragePower2TextBox.Text)
        End Get
        Set(ByVal value As Double)
            AveragePower2TextBox.Text = Engineeringstring(value) + "W"
        End Set
    End Property
    Property AverageDeltaPower() As Double
        Get
            Return Val(AverageDeltaPowerTextBox.Text)
        End Get
        Set(ByVal value As Double)
            AverageDeltaPowerTextBox.Text = Engineeringstring(value) + "W"
        End Set
    End Property

    Property MaximumPower1() As Double
        Get
            Return Val(MaximumPower1TextBox.Text)
        End Get
        Set(ByVal value As Double)
            MaximumPower1TextBox.Text = Engineeringstring(value) + "W"
        End Set
    End Property
    Property MaximumPower2() As Double
        Get
            Return Val(MaximumPower2TextBox.Text)
        End Get
        Set(ByVal value As Double)
            MaximumPower2TextBox.Text = Engineeringstring(value) + "W"
        End Set
    End Property
    ''' <summary>
    ''' As with every setter here, a value outside the prefix range is stored as "#####" rather than
    ''' raising an error.
    ''' </summary>
    Property MaximumDeltaPower() As Double
        Get
            Return Val(MaximumDeltaPowerTextBox.Text)
        End Get
        Set(ByVal value As Double)
            MaximumDeltaPowerTextBox.Text = Engineeringstring(value) + "W"
        End Set
    End Property

End Class
