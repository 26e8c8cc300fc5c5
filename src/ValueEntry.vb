''' <summary>
''' Wraps a numeric spin box and a unit label, exposing the caption, bounds, value and precision as
''' String, Double and Integer properties that convert to and from the spin box's Decimal values.
''' </summary>
Public Class ValueEntry
    Public Property Caption As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    Public Property MinValue As Double
        Get
            Return CDbl(ValueNumericUpDown.Minimum)
        End Get
        Set(ByVal value As Double)
            ' Raising Maximum and pulling Value up before setting Minimum keeps Minimum ≤ Value ≤
            ' Maximum at each step; e.g. Maximum 5 and value 10 give Maximum 10.000001, then Value
            ' 10, then Minimum 10.
            If CDbl(ValueNumericUpDown.Maximum) < value Then
                ValueNumericUpDown.Maximum = CDec(value + 0.000001)
            End If
            If CDbl(ValueNumericUpDown.Value) < value Then
                ValueNumericUpDown.Value = CDec(value)
            End If
            ValueNumericUpDown.Minimum = CDec(value)
        End Set
    End Property
    Public Property Value As Double
        Get
            Return CDbl(ValueNumericUpDown.Value)
        End Get
        Set(ByVal value As Double)
            ' Out-of-range values are ignored rather than clamped, so the spin box keeps its
            ' previous value.
            If value <= CDbl(ValueNumericUpDown.Maximum) And value >= CDbl(ValueNumericUpDown.Minimum) Then
                ValueNumericUpDown.Value = CDec(value)
            End If
        End Set
    End Property

    Public Property Unit As String
        Get
            Return UnitLabel.Text
        End Get
        Set(ByVal value As String)
            UnitLabel.Text = value
        End Set
    End Property

    Public Property DecimalPlaces As Integer
        Get
            Return ValueNumericUpDown.DecimalPlaces
        End Get
        Set(value As Integer)
            ' Only 0 through 10 are applied; any other value leaves the precision unchanged.
            If value > -1 And value < 11 Then
                ValueNumericUpDown.DecimalPlaces = value
            End If
        End Set
    End Property

End Class
