''' <summary>
''' A dialog for editing plot axis limits: a time range, a primary range shared by current and
''' power, and a secondary voltage range. The caller assigns the properties it wants shown, shows
''' the form modally, checks DialogResult, and then reads the same properties back. Assigning a
''' primary or secondary value reveals that pair of spin boxes. Once both the primary and the
''' voltage groups are visible, the form is locked to 240 by 240. Rescan reports whether the user
''' changed the time range while the form was open.
''' </summary>
Public Class ChangeScale

    ''' <summary>
    ''' These flags record which groups have been assigned, so a setter can tell whether another
    ''' group is already showing and the form must be enlarged.
    ''' </summary>
    Private _ShowCurrent As Boolean = False
    Private _ShowVoltage As Boolean = False
    Private _ShowPower As Boolean = False
    Private _Rescan As Boolean = False


    ''' <summary>
    ''' The spin boxes hold Decimal values, so each get and set converts to and from Double.
    ''' Assigning a value outside a box's Minimum or Maximum throws ArgumentOutOfRangeException.
    ''' </summary>
    Property Xmin() As Double
        Get
            Return TMinNumericUpDown.Value
        End Get
        Set(ByVal value As Double)
            TMinNumericUpDown.Value = value
        End Set
    End Property
    Property Xmax() As Double
        Get
            Return TMaxNumericUpDown.Value
        End Get
        Set(ByVal value As Double)
            TMaxNumericUpDown.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Besides storing the value, the setter relabels the primary pair for current, shows both
    ''' primary boxes, and sets _ShowCurrent.
    ''' </summary>
    Property Imin() As Double
        Get
            Return IMinNumericUpDown.Value
        End Get
        Set(ByVal value As Double)
            IMinNumericUpDown.Value = value
            PrimaryMinLabel.Text = "Min.Current"
            IMinNumericUpDown.Visible = True
            IMaxNumericUpDown.Visible = True
            PrimaryMinLabel.Visible = True
            PrimaryMaxLabel.Visible = True
            _ShowCurrent = True
            ' The form is resized only if voltage was already set; otherwise the voltage setter
            ' does it later, because it checks _ShowCurrent.
            If _ShowVoltage Then
                ' MaximumSize is raised first so that Size cannot be clamped by an older, smaller
                ' maximum. MinimumSize is set last, which pins the form at exactly 240 by 240.
                MaximumSize = New Size(240, 240)
                Size = New Size(240, 240)
                MinimumSize = New Size(240, 240)
            End If
        End Set
    End Property
    Property Imax() As Double
        Get
            Return IMaxNumericUpDown.Value
        End Get
        Set(ByVal value As Double)
            IMaxNumericUpDown.Value = value
            PrimaryMaxLabel.Text = "Max.Current"
            IMinNumericUpDown.Visible = True
            IMaxNumericUpDown.Visible = True
            PrimaryMinLabel.Visible = True
            PrimaryMaxLabel.Visible = True
            _ShowCurrent = True
            If _ShowVoltage Then
                MaximumSize = New Size(240, 240)
                Size = New Size(240, 240)
                MinimumSize = New Size(240, 240)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The voltage setter also checks _ShowPower. This matters because the power setters never
    ''' resize the form, so with power the fixed size applies only when voltage is assigned after
    ''' power.
    ''' </summary>
    Property VMin() As Double
        Get
            Return VMinNumericUpDown.Value
        End Get
        Set(ByVal value As Double)
            VMinNumericUpDown.Value = value
            VMinNumericUpDown.Visible = True
            VMaxNumericUpDown.Visible = True
            SecondaryMinLabel.Visible = True
            SecondaryMaxLabel.Visible = True
            _ShowVoltage = True
            If _ShowCurrent Or _ShowPower Then
                MaximumSize = New Size(240, 240)
                Size = New Size(240, 240)
                MinimumSize = New Size(240, 240)
            End If
        End Set
    End Property
    Property VMax() As Double
        Get
            Return VMaxNumericUpDown.Value
        End Get
        Set(ByVal value As Double)
            VMaxNumericUpDown.Value = value
            VMinNumericUpDown.Visible = True
            VMaxNumericUpDown.Visible = True
            SecondaryMinLabel.Visible = True
            SecondaryMaxLabel.Visible = True
            _ShowVoltage = True
            If _ShowCurrent Or _ShowPower Then
                MaximumSize = New Size(240, 240)
                Size = New Size(240, 240)
                MinimumSize = New Size(240, 240)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Power shares the current spin boxes, relabels them and shows them. Whichever setter runs
    ''' last decides the label text.
    ''' </summary>
    Property PMin() As Double
        Get
            Return IMinNumericUpDown.Value
        End Get
        Set(ByVal value As Double)
            IMinNumericUpDown.Value = value
            PrimaryMinLabel.Text = "Min.Power"
            IMinNumericUpDown.Visible = True
            IMaxNumericUpDown.Visible = True
            PrimaryMinLabel.Visible = True
            PrimaryMaxLabel.Visible = True
            _ShowPower = True
        End Set
    End Property
    Property PMax() As Double
        Get
            Return IMaxNumericUpDown.Value
        End Get
        Set(ByVal value As Double)
            IMaxNumericUpDown.Value = value
            PrimaryMaxLabel.Text = "Max.Power"
            IMinNumericUpDown.Visible = True
            IMaxNumericUpDown.Visible = True
            PrimaryMinLabel.Visible = True
            PrimaryMaxLabel.Visible = True
            _ShowPower = True
        End Set
    End Property

    ''' <summary>
    ''' Values outside 0 to 10 are silently ignored and the previous setting stays. For example,
    ''' assigning 12 leaves both boxes unchanged. The getter reads only the Min box, which the
    ''' setter always keeps equal to the Max box.
    ''' </summary>
    Property TimeDecimalPlaces() As Integer
        Set(ByVal value As Integer)
            If value > -1 And value < 11 Then
                TMinNumericUpDown.DecimalPlaces = value
                TMaxNumericUpDown.DecimalPlaces = value
            End If
        End Set
        Get
            Return TMinNumericUpDown.DecimalPlaces
        End Get
    End Property

    Property PrimaryDecimalPlaces() As Integer
        Set(ByVal value As Integer)
            If value > -1 And value < 11 Then
                IMinNumericUpDown.DecimalPlaces = value
                IMaxNumericUpDown.DecimalPlaces = value
            End If
        End Set
        Get
            Return IMinNumericUpDown.DecimalPlaces
        End Get
    End Property

    Property SecondaryDecimalPlaces() As Integer
        Set(ByVal value As Integer)
            If value > -1 And value < 11 Then
                VMinNumericUpDown.DecimalPlaces = value
                VMaxNumericUpDown.DecimalPlaces = value
            End If
        End Set
        Get
            Return VMinNumericUpDown.DecimalPlaces
        End Get
    End Property



    ''' <summary>
    ''' Only edits to the two time boxes set this flag; changes to the primary or secondary ranges
    ''' leave it untouched.
    ''' </summary>
    Property Rescan() As Boolean
        Get
            Return _Rescan
        End Get
        Set(ByVal value As Boolean)
            _Rescan = value
        End Set
    End Property


    ''' <summary>
    ''' Button2 cancels and Button1 accepts. The caller should trust the entered values only when
    ''' ShowDialog returns OK.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Any change to either time limit sets the flag, including a change the caller makes through
    ''' Xmin or Xmax.
    ''' </summary>
    Private Sub TMaxNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TMaxNumericUpDown.ValueChanged
        _Rescan = True
    End Sub

    Private Sub TMinNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TMinNumericUpDown.ValueChanged
        _Rescan = True
    End Sub

    ''' <summary>
    ''' Load runs when the form is first shown. The flag is cleared here so that values assigned
    ''' before display do not count as user edits. For example, the caller sets Xmax to 10, which
    ''' sets the flag; Load clears it, and it only becomes true again if the user then edits a time
    ''' box.
    ''' </summary>
    Private Sub ChangeScale_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _Rescan = False
    End Sub
End Class
