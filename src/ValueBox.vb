''' <summary>
''' Fixed-size readout dialog. Every setter formats its value with Engineeringstring and appends the
''' unit symbol. Every getter parses the textbox text back with Val.
''' </summary>
Public Class ValueBox

    'Variables to store different timeranges and formatstrings for all possible units
    Private _TimeFormatString As String = "F6"                              'formatstring for numbers with time unit
    Private _VoltageFormatString As String = "0.000e+0"                     'formatstring for numbers with voltage unit
    Private _CurrentFormatString As String = "0.000e+0"                     'formatstring for numbers with current unit
    Private _PowerFormatString As String = "0.000e+0"                       'formatstring for numbers with power unit
    Private _EnergyFormatString As String = "0.000e+0"                      'formatstring for numbers with energy unit
    Private _ChargeFormatString As String = "0.000e+0"                      'formatstring for numbers with charge unit
    ''' <summary>
    ''' Decides which column the X* and O* properties read and write. The Left* and Right*
    ''' properties ignore it.
    ''' </summary>
    Private _XCursorIsLeft As Boolean = True                                'Indicatates if the cursor on the left is active (X)
    Private _ShowCursors As Boolean = True                                  'Show or hide cursor info
    ''' <summary>
    ''' Scales Value into the range 1 to below 1000 and picks the matching SI prefix. Example: 12345
    ''' gives "12.345 k" and 0.0005 gives "500.00 µ". The caller appends the unit symbol after the
    ''' prefix.
    ''' </summary>
    Private Function Engineeringstring(ByVal Value As Double) As String     'Generates the engineering string for a given number

        ' Index 6 is the empty prefix and the index is the prefix group plus 6. Only groups -6 to
        ' 4 exist, so |Value| must lie from 1e-18 to below 1e15. Anything outside that throws and
        ' ends in the Catch.
        Dim Unit() As String = {"a", "f", "p", "n", "µ", "m", "", "k", "M", "G", "T"}      'Unit names to be used
        ' Index is the number of integer digits minus one, which always keeps five significant
        ' digits: "1.0000", "12.345", "123.45".
        Dim Format() As String = {"0.0000", "00.000", "000.00"}                             'Excat format for each unit
        ' Returned unchanged when any step throws, so the textbox then shows "#####" followed by
        ' the unit.
        Dim ResultString As String = "#####"                                                'The string to be returned
        Dim ExponentDeviceValue As Integer                                                  'number of units from base unit
        Dim DisplayValue As Double                                                          'Value to be displayed
        Dim ExponentDisplayValue As Integer = 0                                             'exponent of value
        Dim OldRound As Boolean = False                                                     'save which rounding method to use

        Try
            'calculate first exponent as integer (log10 not exact)
            If Value < 0 Then
                ' Log10 of a negative number is NaN, so the magnitude is used and the sign comes
                ' back through DisplayValue. Subtracting just under 0.5 and rounding gives
                ' floor(log10). With exactly 0.5, 1000 would give 2.5, and Math.Round rounds ties
                ' to even, giving 2 instead of 3. The small margin also absorbs a Log10 result
                ' that lands a hair below an exact power of ten.
                ExponentDeviceValue = Math.Round(Math.Log10(-Value) - 0.4999999999999)
            ElseIf Value > 0 Then
                ExponentDeviceValue = Math.Round(Math.Log10(Value) - 0.4999999999999)
            Else
                ' Log10(0) is minus infinity, so zero is forced to exponent 0 and shows as "0.0000
                ' " with no prefix. An infinite Value fails in the Integer conversion above and
                ' ends in the Catch.
                ExponentDeviceValue = 0
            End If
            'calculate necesary exponent change to display unit and round to third digit
            ExponentDeviceValue = Math.Round((ExponentDeviceValue - 1) / 3)
            'calculate displayvalue by shifting by the necessary unit number
            DisplayValue = Value / Math.Pow(10, 3 * ExponentDeviceValue)
            'calculate second exponent (now exact) to map eventual overflow
            If DisplayValue < 0 Then
                ' Gives the integer digit count minus one of the scaled value. Grouping by
                ' Round((e - 1) / 3) maps exponents 0..2 to group 0, 3..5 to k and -3..-1 to m, so
                ' this is 0 to 2 for any input. A result outside 0..2 makes Format() throw below.
                ExponentDisplayValue = Math.Round(Math.Log10(-DisplayValue) - 0.4999999999999)
            ElseIf DisplayValue > 0 Then
                ExponentDisplayValue = Math.Round(Math.Log10(DisplayValue) - 0.4999999999999)
            Else
                ExponentDisplayValue = 0
            End If

            ' Example: 3600 has exponent 3, which is group 1. That gives 3.6, which has exponent
            ' 0, so the result is "3.6000 k". The minus sign of a negative value comes from the
            ' custom format itself.
            ResultString = DisplayValue.ToString(Format(ExponentDisplayValue)) + " " + Unit(ExponentDeviceValue + 6)

        Catch ex As Exception
            ' The exception is only logged and not rethrown, so a property setter never fails
            ' because of formatting.
            Form1.ProgramLogging(ex.ToString)
        End Try


        Return ResultString
    End Function
    ''' <summary>
    ''' Reads back text written by Engineeringstring: the number in the current culture, a space,
    ''' an optional SI prefix and the unit symbol. Other text falls back to the VB Val.
    ''' </summary>
    Friend Shared Function Val(ByVal Text As String) As Double
        Dim Unit() As String = {"a", "f", "p", "n", "µ", "m", "", "k", "M", "G", "T"}
        Dim Parts() As String = Text.Split(" "c)
        Dim Number As Double
        If Not Double.TryParse(Parts(0), Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, Number) Then
            Return Microsoft.VisualBasic.Conversion.Val(Text)
        End If
        If Parts.Length > 1 AndAlso Parts(1).Length > 0 Then
            Dim Index As Integer = Array.IndexOf(Unit, Parts(1).Substring(0, 1))
            If Index >= 0 Then Number *= Math.Pow(10, 3 * (Index - 6))
        End If
        Return Number
    End Function
    Property ShowCursors() As Boolean
        Get
            Return _ShowCursors
        End Get
        Set(ByVal value As Boolean)

            _ShowCursors = value

            If _ShowCursors = True Then
                Me.Size = New Size(Me.Width, 350)
                Me.LeftTimeLabel.Visible = True
                Me.LeftTimeTextBox.Visible = True
                Me.DeltaTimeLabel.Visible = True
                Me.DeltaTimeTextBox.Visible = True
                Me.RightTimeLabel.Visible = True
                Me.RightTimeTextBox.Visible = True
            Else
                ' The anchors must be set before the height change. A control anchored only to
                ' Bottom keeps its distance to the bottom edge, so these controls move up with it
                ' as the form shrinks.
                Me.MinimumGroupBox.Anchor = AnchorStyles.Bottom
                Me.MaximumGroupBox.Anchor = AnchorStyles.Bottom
                Me.AverageGroupBox.Anchor = AnchorStyles.Bottom
                Me.RMSGroupBox.Anchor = AnchorStyles.Bottom
                Me.AcRMSGroupBox.Anchor = AnchorStyles.Bottom
                Me.ELabel.Anchor = AnchorStyles.Bottom
                Me.QLabel.Anchor = AnchorStyles.Bottom
                Me.EnergyTextBox.Anchor = AnchorStyles.Bottom
                Me.ChargeTextBox.Anchor = AnchorStyles.Bottom
                ' This is 108 pixels less than the height used when cursors are shown.
                Me.Size = New Size(Me.Width, 242)
                Me.LeftTimeLabel.Visible = False
                Me.LeftTimeTextBox.Visible = False
                Me.DeltaTimeLabel.Visible = False
                Me.DeltaTimeTextBox.Visible = False
                Me.RightTimeLabel.Visible = False
                Me.RightTimeTextBox.Visible = False
            End If

        End Set
    End Property
    Property Title() As String                                              'Property to configure the title
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property
    Property TimeUnit() As String                                           'Property to configure the time unit
        Get
            Return LeftTimeLabel.Text
        End Get
        Set(ByVal value As String)
            ' This replaces the whole label text, including the "X - "/"O - " marker. Setting
            ' XCursorIsLeft afterwards overwrites both labels again, so set TimeUnit after it.
            LeftTimeLabel.Text = value
            RightTimeLabel.Text = value
        End Set
    End Property
    Property XCursorIsLeft() As Boolean
        Get
            Return _XCursorIsLeft
        End Get
        Set(ByVal value As Boolean)
            _XCursorIsLeft = value
            ' Only the label texts swap. Values already shown stay in their textboxes, so set this
            ' flag before writing X* and O* values, because those setters route by the flag at
            ' call time.
            If _XCursorIsLeft = True Then
                LeftTimeLabel.Text = "X - t"
                LeftVoltageLabel.Text = "X - U"
                LeftCurrentLabel.Text = "X - I"
                LeftPowerLabel.Text = "X - P"
                RightTimeLabel.Text = "O - t"
                RightVoltageLabel.Text = "O - U"
                RightCurrentLabel.Text = "O - I"
                RightPowerLabel.Text = "O - P"
            Else
                LeftTimeLabel.Text = "O - t"
                LeftVoltageLabel.Text = "O - U"
                LeftCurrentLabel.Text = "O - I"
                LeftPowerLabel.Text = "O - P"
                RightTimeLabel.Text = "X - t"
                RightVoltageLabel.Text = "X - U"
                RightCurrentLabel.Text = "X - I"
                RightPowerLabel.Text = "X - P"
            End If
        End Set
    End Property

    ''' <summary>
    ''' Always the left column, whichever cursor is X.
    ''' </summary>
    Property LeftTime() As Double                                           'Property to configure the left cursor time
        Get
            Return Val(LeftTimeTextBox.Text)
        End Get
        Set(ByVal value As Double)
            LeftTimeTextBox.Text = Engineeringstring(value) + "s"
        End Set
    End Property
    Property XTime() As Double                                              'property to configure the X cursor time
        Get
            ' X maps to the left column while _XCursorIsLeft is True and to the right column
            ' otherwise. The O properties use the opposite mapping.
            If _XCursorIsLeft Then
                Return Val(LeftTimeTextBox.Text)
            Else
                Return Val(RightTimeTextBox.Text)
            End If

        End Get
        Set(ByVal value As Double)
            If _XCursorIsLeft Then
                LeftTimeTextBox.Text = Engineeringstring(value) + "s"
            Else
                RightTimeTextBox.Text = Engineeringstring(value) + "s"
            End If

        End Set
    End Property
    Property OTime() As Double                                              'Property to configure the O cursor time
        Get
            If _XCursorIsLeft Then
                Return Val(RightTimeTextBox.Text)
            Else
                Return Val(LeftTimeTextBox.Text)
            End If

        End Get
        Set(ByVal value As Double)
            If _XCursorIsLeft Then
                RightTimeTextBox.Text = Engineeringstring(value) + "s"
            Else
                LeftTimeTextBox.Text = Engineeringstring(value) + "s"
            End If
        End Set
    End Property
    Property LeftVoltage() As Double                                        'Property to configure the left cursor voltage
        Get
            Return Val(LeftVoltageTextBox.Text)
        End Get
        Set(ByVal value As Double)
            LeftVoltageTextBox.Text = Engineeringstring(value) + "V"
        End Set
    End Property
    Property XVoltage() As Double                                           'Property to configure the X cursor voltage
        Get
            If _XCursorIsLeft Then
                Return Val(LeftVoltageTextBox.Text)
            Else
                Return Val(RightVoltageTextBox.Text)
            End If
        End Get
        Set(ByVal value As Double)
            If _XCursorIsLeft Then
                LeftVoltageTextBox.Text = Engineeringstring(value) + "V"
            Else
                RightVoltageTextBox.Text = Engineeringstring(value) + "V"
            End If
        End Set
    End Property
    Property OVoltage() As Double                                           'Property to configure the O cursor voltage
        Get
            If _XCursorIsLeft Then
                Return Val(RightVoltageTextBox.Text)
            Else
                Return Val(LeftVoltageTextBox.Text)
            End If


        End Get
        Set(ByVal value As Double)
            If _XCursorIsLeft Then
                RightVoltageTextBox.Text = Engineeringstring(value) + "V"
            Else
                LeftVoltageTextBox.Text = Engineeringstring(value) + "V"
            End If
        End Set
    End Property
    Property LeftCurrent() As Double                                        'Property to configure the left cursor current
        Get
            Return Val(LeftCurrentTextBox.Text)
        End Get
        Set(ByVal value As Double)
            LeftCurrentTextBox.Text = Engineeringstring(value) + "A"
        End Set
    End Property
    Property XCurrent() As Double                                           'Property to configure the X cursor current
        Get
            If _XCursorIsLeft Then
                Return Val(LeftCurrentTextBox.Text)
            Else
                Return Val(RightCurrentTextBox.Text)
            End If

        End Get
        Set(ByVal value As Double)
            If _XCursorIsLeft Then
                LeftCurrentTextBox.Text = Engineeringstring(value) + "A"
            Else
                RightCurrentTextBox.Text = Engineeringstring(value) + "A"
            End If

        End Set
    End Property
    Property OCurrent() As Double                                           'Property to configure the O cursor current
        Get
            If _XCursorIsLeft Then
                Return Val(RightCurrentTextBox.Text)
            Else
                Return Val(LeftCurrentTextBox.Text)
            End If

        End Get
        Set(ByVal value As Double)
            If _XCursorIsLeft Then
                RightCurrentTextBox.Text = Engineeringstring(value) + "A"
            Else
                LeftCurrentTextBox.Text = Engineeringstring(value) + "A"
            End If

        End Set
    End Property
    Property LeftPower() As Double                                          'Property to configure the left cursor power
        Get
            Return Val(LeftPowerTextBox.Text)
        End Get
        Set(ByVal value As Double)
            LeftPowerTextBox.Text = Engineeringstring(value) + "W"
        End Set
    End Property
    Property XPower() As Double                                             'Property to configure the X cursor power
        Get
            If _XCursorIsLeft Then
                Return Val(LeftPowerTextBox.Text)
            Else
                Return Val(RightPowerTextBox.Text)
            End If
        End Get
        Set(ByVal value As Double)
            If _XCursorIsLeft Then
                LeftPowerTextBox.Text = Engineeringstring(value) + "W"
            Else
                RightPowerTextBox.Text = Engineeringstring(value) + "W"
            End If
        End Set
    End Property
    Property OPower() As Double                                             'Property to configure the O cursor power
        Get
            If _XCursorIsLeft Then
                Return Val(RightPowerTextBox.Text)
            Else
                Return Val(LeftPowerTextBox.Text)
            End If

        End Get
        Set(ByVal value As Double)
            If _XCursorIsLeft Then
                RightPowerTextBox.Text = Engineeringstring(value) + "W"
            Else
                LeftPowerTextBox.Text = Engineeringstring(value) + "W"
            End If

        End Set
    End Property
    Property DeltaTime() As Double                                          'Property to configure the delta time
        Get
            Return Val(DeltaTimeTextBox.Text)
        End Get
        Set(ByVal value As Double)
            ' Displays the value as passed, sign included. The difference itself is not computed
            ' here.
            DeltaTimeTextBox.Text = Engineeringstring(value) + "s"
        End Set
    End Property
    Property DeltaVoltage() As Double                                       'Property to configure the delta voltage
        Get
            Return Val(DeltaVoltageTextBox.Text)
        End Get
        Set(ByVal value As Double)
            DeltaVoltageTextBox.Text = Engineeringstring(value) + "V"
        End Set
    End Property

    Property DeltaCurrent() As Double                                       'Property to configure the delta current
        Get
            Return Val(DeltaCurrentTextBox.Text)
        End Get
        Set(ByVal value As Double)
            DeltaCurrentTextBox.Text = Engineeringstring(value) + "A"
        End Set
    End Property
    Property DeltaPower() As Double                                         'Property to configure the delta power
        Get
            Return Val(DeltaPowerTextBox.Text)
        End Get
        Set(ByVal value As Double)
            DeltaPowerTextBox.Text = Engineeringstring(value) + "W"
        End Set
    End Property

    Property RightTime() As Double                                          'Property to configure the right cursor time
        Get
            Return Val(RightTimeTextBox.Text)
        End Get
        Set(ByVal value As Double)
            RightTimeTextBox.Text = Engineeringstring(value) + "s"
        End Set
    End Property
    Property RightVoltage() As Double                                       'Property to configure the right cursor voltage
        Get
            Return Val(RightVoltageTextBox.Text)
        End Get
        Set(ByVal value As Double)
            RightVoltageTextBox.Text = Engineeringstring(value) + "V"
        End Set
    End Property
    Property RightCurrent() As Double                                       'Property to configure the right cursor current
        Get
            Return Val(RightCurrentTextBox.Text)
        End Get
        Set(ByVal value As Double)
            RightCurrentTextBox.Text = Engineeringstring(value) + "A"
        End Set
    End Property
    Property RightPower() As Double                                         'Property to configure the right cursor power
        Get
            Return Val(RightPowerTextBox.Text)
        End Get
        Set(ByVal value As Double)
            RightPowerTextBox.Text = Engineeringstring(value) + "W"
        End Set
    End Property

    Property Energy() As Double                                         'Property to configure the energy
        Get
            Return Val(EnergyTextBox.Text)
        End Get
        Set(ByVal value As Double)
            ' Ws is watt-seconds, so 3600 is shown as "3.6000 kWs".
            EnergyTextBox.Text = Engineeringstring(value) + "Ws"
        End Set
    End Property


    Property Charge() As Double                                         'Property to configure the charge
        Get
            Return Val(ChargeTextBox.Text)
        End Get
        Set(ByVal value As Double)
            ' As is ampere-seconds, with the same prefix scaling as all other fields.
            ChargeTextBox.Text = Engineeringstring(value) + "As"
        End Set
    End Property

    Property MinimumCurrent() As Double                                 'Property to configure the minimum current
        Get
            Return Val(MinimumCurrentTextBox.Text)
        End Get
        Set(ByVal value As Double)
            MinimumCurrentTextBox.Text = Engineeringstring(value) + "A"
        End Set
    End Property
    Property MinimumVoltage() As Double                                 'Property to configure the minimum voltage
        Get
            Return Val(MinimumVoltageTextBox.Text)
        End Get
        Set(ByVal value As Double)
            MinimumVoltageTextBox.Text = Engineeringstring(value) + "V"
        End Set
    End Property
    Property MinimumPower() As Double                                   'Property to configure the minimum power
        Get
            Return Val(MinimumPowerTextBox.Text)
        End Get
        Set(ByVal value As Double)
            MinimumPowerTextBox.Text = Engineeringstring(value) + "W"
        End Set
    End Property
    Property AverageCurrent() As Double                                 'Property to configure the average current
        Get
            Return Val(AverageCurrentTextBox.Text)
        End Get
        Set(ByVal value As Double)
            AverageCurrentTextBox.Text = Engineeringstring(value) + "A"
        End Set
    End Property
    Property AverageVoltage() As Double                                 'Property to configure the average voltage
        Get
            Return Val(AverageVoltageTextBox.Text)
        End Get
        Set(ByVal value As Double)
            AverageVoltageTextBox.Text = Engineeringstring(value) + "V"
        End Set
    End Property
    Property AveragePower() As Double                                   'Property to configure the average power
        Get
            Return Val(AveragePowerTextBox.Text)
        End Get
        Set(ByVal value As Double)
            AveragePowerTextBox.Text = Engineeringstring(value) + "W"
        End Set
    End Property
    Property MaximumCurrent() As Double                                 'Property to configure the maximum current
        Get
            Return Val(MaximumCurrentTextBox.Text)
        End Get
        Set(ByVal value As Double)
            MaximumCurrentTextBox.Text = Engineeringstring(value) + "A"
        End Set
    End Property
    Property MaximumVoltage() As Double                                 'Property to configure the maximum voltage
        Get
            Return Val(MaximumVoltageTextBox.Text)
        End Get
        Set(ByVal value As Double)
            MaximumVoltageTextBox.Text = Engineeringstring(value) + "V"
        End Set
    End Property
    Property MaximumPower() As Double                                   'Property to configure the maximum power
        Get
            Return Val(MaximumPowerTextBox.Text)
        End Get
        Set(ByVal value As Double)
            MaximumPowerTextBox.Text = Engineeringstring(value) + "W"
        End Set
    End Property
    Property RMSCurrent() As Double                                     'Property to configure the RMS current
        Get
            Return Val(RMSCurrentTextBox.Text)
        End Get
        Set(ByVal value As Double)
            RMSCurrentTextBox.Text = Engineeringstring(value) + "A"
        End Set
    End Property
    Property RMSVoltage() As Double                                     'Property to configure the RMS voltage
        Get
            Return Val(RMSVoltageTextBox.Text)
        End Get
        Set(ByVal value As Double)
            RMSVoltageTextBox.Text = Engineeringstring(value) + "V"
        End Set
    End Property
    Property AcRMSCurrent() As Double                                   'Property to configure the AC RMS current
        Get
            Return Val(AcRMSCurrentTextBox.Text)
        End Get
        Set(ByVal value As Double)
            AcRMSCurrentTextBox.Text = Engineeringstring(value) + "A"
        End Set
    End Property
    Property AcRMSVoltage() As Double                                   'Property to configure the AC RMS voltage
        Get
            Return Val(AcRMSVoltageTextBox.Text)
        End Get
        Set(ByVal value As Double)
            AcRMSVoltageTextBox.Text = Engineeringstring(value) + "V"
        End Set
    End Property
    Property RMSVisible() As Boolean
        Get
            Return RMSGroupBox.Visible
        End Get
        Set(ByVal value As Boolean)
            RMSGroupBox.Visible = value
            If value = False Then
                ' E and Q now share one row, and Q takes the slot the RMS group occupied at x 134.
                QLabel.Location = New Point(140, 227)
                ChargeTextBox.Location = New Point(166, 224)
                ELabel.Location = New Point(18, 227)
                EnergyTextBox.Location = New Point(44, 224)
                ' This sets the outer form size, including the frame. Only the False branch
                ' changes the layout.
                Me.Size = New Size(395, 292)
            End If
        End Set
    End Property
    Property AcRMSVisible() As Boolean
        Get
            Return AcRMSGroupBox.Visible
        End Get
        Set(ByVal value As Boolean)
            ' Only toggles visibility; the rest of the layout stays where it is.
            AcRMSGroupBox.Visible = value
        End Set
    End Property

End Class
