''' <summary>
''' Stores second-order IIR section coefficients and builds fixed cascades of four such sections.
''' FastCoefficients holds one section's feed-forward values A0–A2 and feedback values B1–B2, and
''' FastIIRFilterCoefficients wraps an array of them. FastSpecialCoefficients fills those arrays
''' from hard-coded tables: a bank of 21 band filters, a low-pass chosen by an oversampling factor,
''' and two notch variants. Every table entry passes through the FastCoefficients constructor, which
''' rescales and re-signs its arguments, so the tables use a different convention from the stored
''' fields. The filled arrays suit FastIIRFilter, whose biquads read A0, A1, A2, B1 and B2 on every
''' sample.
''' </summary>
Public Class FastCoefficients
    Private _A0 As Single
    Private _A1 As Single
    Private _A2 As Single
    Private _B1 As Single
    Private _B2 As Single
    ''' <summary>
    ''' A0, A1 and A2 weight the current and two previous inputs, and B1 and B2 weight the two
    ''' previous outputs, which the biquad subtracts. The setters store values as given, without the
    ''' scaling the constructor applies.
    ''' </summary>
    Public Property A0() As Single
        Get
            A0 = _A0
        End Get
        Set(ByVal Value As Single)
            _A0 = Value
        End Set
    End Property
    Public Property A1() As Single
        Get
            A1 = _A1
        End Get
        Set(ByVal Value As Single)
            _A1 = Value
        End Set
    End Property
    Public Property A2() As Single
        Get
            A2 = _A2
        End Get
        Set(ByVal Value As Single)
            _A2 = Value
        End Set
    End Property
    Public Property B1() As Single
        Get
            B1 = _B1
        End Get
        Set(ByVal Value As Single)
            _B1 = Value
        End Set
    End Property
    Public Property B2() As Single
        Get
            B2 = _B2
        End Get
        Set(ByVal Value As Single)
            _B2 = Value
        End Set
    End Property
    ''' <summary>
    ''' UPV_Gain scales a numerator 1 + UPV_B1·z^-1 + UPV_B2·z^-2, while UPV_A1 and UPV_A2 act as
    ''' added feedback terms. For example, (4.4146656E-08, 1.9978323, -0.9980187, 2.0, 1.0) gives A0
    ''' = 4.41E-08, A1 = 8.83E-08, A2 = 4.41E-08, B1 = -1.9978323 and B2 = 0.9980187, so y =
    ''' 4.41E-08·(x0 + 2·x1 + x2) + 1.9978323·y1 - 0.9980187·y2.
    ''' </summary>
    Public Sub New(ByVal UPV_Gain As Single, ByVal UPV_A1 As Single, ByVal UPV_A2 As Single, ByVal UPV_B1 As Single, ByVal UPV_B2 As Single)

        _A0 = UPV_Gain
        ' The gain multiplies the whole numerator but not the feedback terms, because scaling
        ' those would move the poles.
        _A1 = UPV_Gain * UPV_B1
        _A2 = UPV_Gain * UPV_B2
        ' Negation is needed because FastBiquad.Update subtracts B1 and B2; the net effect adds
        ' UPV_A1·y1 + UPV_A2·y2.
        _B1 = -UPV_A1
        _B2 = -UPV_A2

    End Sub
End Class


Public Class FastSpecialCoefficients
    ''' <summary>
    ''' Every member is Shared, and this constructor does nothing.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Each call allocates a new array and new coefficient objects, so changing one returned set
    ''' leaves the sets from other calls untouched.
    ''' </summary>
    Public Shared Function ThirdOctaveFilters() As FastIIRFilterCoefficients()
        ' Inside the function, ThirdOctaveFilters(ii) would call it again; in the Sub below the name is
        ' the parameter, so the sets are built there.
        FillThirdOctaveFilters(ThirdOctaveFilters)
    End Function

    ''' <summary>
    ''' ByRef is required because this Sub replaces the array with a fresh one, and only a
    ''' by-reference parameter carries that allocation back to the function's return value. With
    ''' ByVal the function would return Nothing.
    ''' </summary>
    Private Shared Sub FillThirdOctaveFilters(ByRef ThirdOctaveFilters() As FastIIRFilterCoefficients)
        Dim ii As Integer
        ' An upper bound of 20 gives 21 bands, indices 0 to 20, and each band gets four biquad
        ' slots. FastBiquad.Update reads the coefficient fields on every sample, so a slot left as
        ' Nothing would fail at the first sample.
        ThirdOctaveFilters = New FastIIRFilterCoefficients(20) {}
        For ii = 0 To 20
            ThirdOctaveFilters(ii) = New FastIIRFilterCoefficients(3)
        Next
        ' In every band, stage 0 carries the overall gain and the other stages use 1.0. Stages 0
        ' and 3 have numerators (1 + z^-1)^2 and (1 - z^-1)^2, putting double zeros at Nyquist and
        ' at DC. Stages 1 and 2 have UPV_B2 = 1.0 with |UPV_B1| < 2, which places a conjugate zero
        ' pair on the unit circle at cos θ = -UPV_B1 / 2. Complex poles have radius sqrt(-UPV_A2),
        ' here sqrt(0.9980187) ≈ 0.99901.
        ThirdOctaveFilters(0).StageCoefficients(0) = New FastCoefficients(4.4146656E-08, 1.9978323, -0.9980187, 2.0, 1.0)
        ThirdOctaveFilters(0).StageCoefficients(1) = New FastCoefficients(1.0, 1.9980234, -0.99818057, -1.9993778, 1.0)
        ThirdOctaveFilters(0).StageCoefficients(2) = New FastCoefficients(1.0, 1.9989771, -0.9991892, -1.9999528, 1.0)
        ThirdOctaveFilters(0).StageCoefficients(3) = New FastCoefficients(1.0, 1.9992071, -0.99934536, -2.0, 1.0)
        ThirdOctaveFilters(1).StageCoefficients(0) = New FastCoefficients(6.992056E-08, 1.997211, -0.9975063, 2.0, 1.0)
        ThirdOctaveFilters(1).StageCoefficients(1) = New FastCoefficients(1.0, 1.997461, -0.99771005, -1.9990141, 1.0)
        ThirdOctaveFilters(1).StageCoefficients(2) = New FastCoefficients(1.0, 1.9986432, -0.9989794, -1.9999253, 1.0)
        ThirdOctaveFilters(1).StageCoefficients(3) = New FastCoefficients(1.0, 1.9989568, -0.99917597, -2.0, 1.0)
        ThirdOctaveFilters(2).StageCoefficients(0) = New FastCoefficients(1.10735186E-07, 1.9963936, -0.9968616, 2.0, 1.0)
        ThirdOctaveFilters(2).StageCoefficients(1) = New FastCoefficients(1.0, 1.9967233, -0.9971179, -1.9984375, 1.0)
        ThirdOctaveFilters(2).StageCoefficients(2) = New FastCoefficients(1.0, 1.9981824, -0.9987153, -1.9998815, 1.0)
        ThirdOctaveFilters(2).StageCoefficients(3) = New FastCoefficients(1.0, 1.9986154, -0.9989627, -2.0, 1.0)
        ThirdOctaveFilters(3).StageCoefficients(0) = New FastCoefficients(1.7533985E-07, 1.9953091, -0.99605054, 2.0, 1.0)
        ThirdOctaveFilters(3).StageCoefficients(1) = New FastCoefficients(1.0, 1.9957477, -0.99637294, -1.997524, 1.0)
        ThirdOctaveFilters(3).StageCoefficients(2) = New FastCoefficients(1.0, 1.9975386, -0.99838287, -1.9998121, 1.0)
        ThirdOctaveFilters(3).StageCoefficients(3) = New FastCoefficients(1.0, 1.9981439, -0.99869424, -2.0, 1.0)
        ThirdOctaveFilters(4).StageCoefficients(0) = New FastCoefficients(2.7756204E-07, 1.9938562, -0.9950306, 2.0, 1.0)
        ThirdOctaveFilters(4).StageCoefficients(1) = New FastCoefficients(1.0, 1.9944456, -0.99543595, -1.9960767, 1.0)
        ThirdOctaveFilters(4).StageCoefficients(2) = New FastCoefficients(1.0, 1.996627, -0.9979646, -1.9997022, 1.0)
        ThirdOctaveFilters(4).StageCoefficients(3) = New FastCoefficients(1.0, 1.9974844, -0.9983564, -2.0, 1.0)
        ThirdOctaveFilters(5).StageCoefficients(0) = New FastCoefficients(4.3928586E-07, 1.9918879, -0.99374795, 2.0, 1.0)
        ThirdOctaveFilters(5).StageCoefficients(1) = New FastCoefficients(1.0, 1.9926889, -0.9942575, -1.9937842, 1.0)
        ThirdOctaveFilters(5).StageCoefficients(2) = New FastCoefficients(1.0, 1.9953189, -0.9974384, -1.9995282, 1.0)
        ThirdOctaveFilters(5).StageCoefficients(3) = New FastCoefficients(1.0, 1.9965496, -0.99793124, -2.0, 1.0)
        ThirdOctaveFilters(6).StageCoefficients(0) = New FastCoefficients(6.9505205E-07, 1.9891903, -0.9921356, 2.0, 1.0)
        ThirdOctaveFilters(6).StageCoefficients(1) = New FastCoefficients(1.0, 1.9902918, -0.9927759, -1.990154, 1.0)
        ThirdOctaveFilters(6).StageCoefficients(2) = New FastCoefficients(1.0, 1.9934187, -0.9967763, -1.9992522, 1.0)
        ThirdOctaveFilters(6).StageCoefficients(3) = New FastCoefficients(1.0, 1.9952072, -0.99739623, -2.0, 1.0)
        ThirdOctaveFilters(7).StageCoefficients(0) = New FastCoefficients(1.0994195E-06, 1.985447, -0.99010956, 2.0, 1.0)
        ThirdOctaveFilters(7).StageCoefficients(1) = New FastCoefficients(1.0, 1.9869809, -0.9909137, -1.9844087, 1.0)
        ThirdOctaveFilters(7).StageCoefficients(2) = New FastCoefficients(1.0, 1.9906253, -0.99594355, -1.9988151, 1.0)
        ThirdOctaveFilters(7).StageCoefficients(3) = New FastCoefficients(1.0, 1.993255, -0.996723, -2.0, 1.0)
        ThirdOctaveFilters(8).StageCoefficients(0) = New FastCoefficients(1.7385776E-06, 1.9801865, -0.987565, 2.0, 1.0)
        ThirdOctaveFilters(8).StageCoefficients(1) = New FastCoefficients(1.0, 1.9823494, -0.988574, -1.9753236, 1.0)
        ThirdOctaveFilters(8).StageCoefficients(2) = New FastCoefficients(1.0, 1.9864742, -0.9948965, -1.9981225, 1.0)
        ThirdOctaveFilters(8).StageCoefficients(3) = New FastCoefficients(1.0, 1.9903829, -0.99587595, -2.0, 1.0)
        ThirdOctaveFilters(9).StageCoefficients(0) = New FastCoefficients(2.748807E-06, 1.9727, -0.9843712, 2.0, 1.0)
        ThirdOctaveFilters(9).StageCoefficients(1) = New FastCoefficients(1.0, 1.9757881, -0.98563594, -1.9609755, 1.0)
        ThirdOctaveFilters(9).StageCoefficients(2) = New FastCoefficients(1.0, 1.9802462, -0.99358034, -1.9970254, 1.0)
        ThirdOctaveFilters(9).StageCoefficients(3) = New FastCoefficients(1.0, 1.9861114, -0.9948102, -2.0, 1.0)
        ThirdOctaveFilters(10).StageCoefficients(0) = New FastCoefficients(4.345949E-06, 1.961916, -0.9803658, 2.0, 1.0)
        ThirdOctaveFilters(10).StageCoefficients(1) = New FastCoefficients(1.0, 1.9663771, -0.98194855, -1.9383631, 1.0)
        ThirdOctaveFilters(10).StageCoefficients(2) = New FastCoefficients(1.0, 1.9708253, -0.9919269, -1.9952883, 1.0)
        ThirdOctaveFilters(10).StageCoefficients(3) = New FastCoefficients(1.0, 1.9796982, -0.9934696, -2.0, 1.0)
        ThirdOctaveFilters(11).StageCoefficients(0) = New FastCoefficients(6.873078E-06, 1.9462082, -0.97534823, 2.0, 1.0)
        ThirdOctaveFilters(11).StageCoefficients(1) = New FastCoefficients(1.0, 1.9527223, -0.9773244, -1.9028454, 1.0)
        ThirdOctaveFilters(11).StageCoefficients(2) = New FastCoefficients(1.0, 1.9564787, -0.98985153, -1.9925394, 1.0)
        ThirdOctaveFilters(11).StageCoefficients(3) = New FastCoefficients(1.0, 1.9699912, -0.99178326, -2.0, 1.0)
        ThirdOctaveFilters(12).StageCoefficients(0) = New FastCoefficients(1.0880945E-05, 1.9230946, -0.96906936, 2.0, 1.0)
        ThirdOctaveFilters(12).StageCoefficients(1) = New FastCoefficients(1.0, 1.9326955, -0.97152895, -1.8473264, 1.0)
        ThirdOctaveFilters(12).StageCoefficients(2) = New FastCoefficients(1.0, 1.9345104, -0.98724854, -1.9881922, 1.0)
        ThirdOctaveFilters(12).StageCoefficients(3) = New FastCoefficients(1.0, 1.9551958, -0.98966134, -2.0, 1.0)
        ThirdOctaveFilters(13).StageCoefficients(0) = New FastCoefficients(1.7260194E-05, 1.8888117, -0.9612274, 2.0, 1.0)
        ThirdOctaveFilters(13).StageCoefficients(1) = New FastCoefficients(1.0, 1.9030669, -0.96427405, -1.7612585, 1.0)
        ThirdOctaveFilters(13).StageCoefficients(2) = New FastCoefficients(1.0, 1.9007586, -0.98398954, -1.981328, 1.0)
        ThirdOctaveFilters(13).StageCoefficients(3) = New FastCoefficients(1.0, 1.9325324, -0.98699135, -2.0, 1.0)
        ThirdOctaveFilters(14).StageCoefficients(0) = New FastCoefficients(2.7480997E-05, 1.8376626, -0.95145655, 2.0, 1.0)
        ThirdOctaveFilters(14).StageCoefficients(1) = New FastCoefficients(1.0, 1.8589337, -0.9552034, -1.6295184, 1.0)
        ThirdOctaveFilters(14).StageCoefficients(2) = New FastCoefficients(1.0, 1.848828, -0.9799187, -1.9705148, 1.0)
        ThirdOctaveFilters(14).StageCoefficients(3) = New FastCoefficients(1.0, 1.8977014, -0.9836304, -2.0, 1.0)
        ThirdOctaveFilters(15).StageCoefficients(0) = New FastCoefficients(4.40396E-05, 1.7610871, -0.9393165, 2.0, 1.0)
        ThirdOctaveFilters(15).StageCoefficients(1) = New FastCoefficients(1.0, 1.7928938, -0.94387394, -1.4317309, 1.0)
        ThirdOctaveFilters(15).StageCoefficients(2) = New FastCoefficients(1.0, 1.7689813, -0.97485, -1.9535378, 1.0)
        ThirdOctaveFilters(15).StageCoefficients(3) = New FastCoefficients(1.0, 1.8440818, -0.9793945, -2.0, 1.0)
        ThirdOctaveFilters(16).StageCoefficients(0) = New FastCoefficients(7.132204E-05, 1.6464875, -0.9242941, 2.0, 1.0)
        ThirdOctaveFilters(16).StageCoefficients(1) = New FastCoefficients(1.0, 1.6939638, -0.9297407, -1.1435363, 1.0)
        ThirdOctaveFilters(16).StageCoefficients(2) = New FastCoefficients(1.0, 1.6467229, -0.9685713, -1.9270371, 1.0)
        ThirdOctaveFilters(16).StageCoefficients(3) = New FastCoefficients(1.0, 1.7616289, -0.97404575, -2.0, 1.0)
        ThirdOctaveFilters(17).StageCoefficients(0) = New FastCoefficients(0.00011738496, 1.4758589, -0.90580636, 2.0, 1.0)
        ThirdOctaveFilters(17).StageCoefficients(1) = New FastCoefficients(1.0, 1.5462309, -0.91212577, -0.7420717, 1.0)
        ThirdOctaveFilters(17).StageCoefficients(2) = New FastCoefficients(1.0, 1.4611603, -0.96085584, -1.886053, 1.0)
        ThirdOctaveFilters(17).StageCoefficients(3) = New FastCoefficients(1.0, 1.6353954, -0.96726817, -2.0, 1.0)
        ThirdOctaveFilters(18).StageCoefficients(0) = New FastCoefficients(0.00019772685, 1.2248467, -0.88322777, 2.0, 1.0)
        ThirdOctaveFilters(18).StageCoefficients(1) = New FastCoefficients(1.0, 1.3276603, -0.8901743, -0.21870938, 1.0)
        ThirdOctaveFilters(18).StageCoefficients(2) = New FastCoefficients(1.0, 1.1839467, -0.95149773, -1.8236407, 1.0)
        ThirdOctaveFilters(18).StageCoefficients(3) = New FastCoefficients(1.0, 1.4439274, -0.9586251, -2.0, 1.0)
        ThirdOctaveFilters(19).StageCoefficients(0) = New FastCoefficients(0.00034345873, 0.8638358, -0.85596573, 2.0, 1.0)
        ThirdOctaveFilters(19).StageCoefficients(1) = New FastCoefficients(1.0, 1.0102392, -0.8627736, 0.4011283, 1.0)
        ThirdOctaveFilters(19).StageCoefficients(2) = New FastCoefficients(1.0, 0.7809479, -0.9404018, -1.7310711, 1.0)
        ThirdOctaveFilters(19).StageCoefficients(3) = New FastCoefficients(1.0, 1.1583968, -0.947475, -2.0, 1.0)
        ' Moving up the bands, stage-0 gain grows from 4.41E-08 to 6.19E-04 while UPV_A1 falls
        ' from 1.998 to 0.365. The pole angle, from cos θ = UPV_A1 / (2·sqrt(-UPV_A2)), therefore
        ' rises from about 0.013 rad in band 0 to about 1.37 rad here. Higher indices select
        ' higher frequencies relative to the sample rate.
        ThirdOctaveFilters(20).StageCoefficients(0) = New FastCoefficients(0.0006191116, 0.3648808, -0.82365596, 2.0, 1.0)
        ThirdOctaveFilters(20).StageCoefficients(1) = New FastCoefficients(1.0, 0.5644871, -0.82836705, 1.0406977, 1.0)
        ThirdOctaveFilters(20).StageCoefficients(2) = New FastCoefficients(1.0, 0.22174458, -0.92781293, -1.6001252, 1.0)
        ThirdOctaveFilters(20).StageCoefficients(3) = New FastCoefficients(1.0, 0.7449677, -0.93277305, -2.0, 1.0)
    End Sub

    ''' <summary>
    ''' Only the factors 1, 2, 4, 8, 16, 32 and 64 have tables. Any other Byte, such as 0 or 3,
    ''' throws, and the set created on the first line is discarded.
    ''' </summary>
    Public Shared Function LowPassFilter(ByVal Oversampling As Byte) As FastIIRFilterCoefficients
        LowPassFilter = New FastIIRFilterCoefficients(3)
        Select Case Oversampling
            Case 1
                ' Stage 0 of each case carries the gain and a (1 + z^-1)^2 numerator. Stages 1 to
                ' 3 place zero pairs on the unit circle at cos θ = -UPV_B1 / 2; here 1.9216795
                ' gives cos θ ≈ -0.961, close to Nyquist.
                LowPassFilter.StageCoefficients(0) = New FastCoefficients(0.21783556, -0.73615545, -0.18581152, 2.0, 1.0)
                LowPassFilter.StageCoefficients(1) = New FastCoefficients(1.0, -1.2736144, -0.62359613, 1.9216795, 1.0)
                LowPassFilter.StageCoefficients(2) = New FastCoefficients(1.0, -1.5926235, -0.8686512, 1.8489649, 1.0)
                LowPassFilter.StageCoefficients(3) = New FastCoefficients(1.0, -1.7138728, -0.96771455, 1.8148412, 1.0)
            Case 2
                LowPassFilter.StageCoefficients(0) = New FastCoefficients(0.0178239, 0.608739, -0.14778256, 2.0, 1.0)
                LowPassFilter.StageCoefficients(1) = New FastCoefficients(1.0, 0.37375316, -0.46896783, 1.1294929, 1.0)
                LowPassFilter.StageCoefficients(2) = New FastCoefficients(1.0, 9.251367E-02, -0.76336676, 0.58640426, 1.0)
                LowPassFilter.StageCoefficients(3) = New FastCoefficients(1.0, -3.915962E-02, -0.93537736, 0.38659856, 1.0)
            Case 4
                LowPassFilter.StageCoefficients(0) = New FastCoefficients(1.914732E-03, 1.3025689, -0.44735956, 2.0, 1.0)
                LowPassFilter.StageCoefficients(1) = New FastCoefficients(1.0, 1.3396295, -0.64386785, -0.47401, 1.0)
                LowPassFilter.StageCoefficients(2) = New FastCoefficients(1.0, 1.3420134, -0.8323489, -1.0443239, 1.0)
                LowPassFilter.StageCoefficients(3) = New FastCoefficients(1.0, 1.361084, -0.95321435, -1.1903105, 1.0)
            Case 8
                LowPassFilter.StageCoefficients(0) = New FastCoefficients(4.056205E-04, 1.6393858, -0.67968637, 2.0, 1.0)
                LowPassFilter.StageCoefficients(1) = New FastCoefficients(1.0, 1.7158988, -0.7985443, -1.5018876, 1.0)
                LowPassFilter.StageCoefficients(2) = New FastCoefficients(1.0, 1.7754538, -0.90661454, -1.7299769, 1.0)
                LowPassFilter.StageCoefficients(3) = New FastCoefficients(1.0, 1.8180466, -0.97429216, -1.778834, 1.0)
            Case 16
                LowPassFilter.StageCoefficients(0) = New FastCoefficients(1.0495501E-04, 1.8151658, -0.82600516, 2.0, 1.0)
                LowPassFilter.StageCoefficients(1) = New FastCoefficients(1.0, 1.8714445, -0.8931492, -1.8652059, 1.0)
                LowPassFilter.StageCoefficients(2) = New FastCoefficients(1.0, 1.9176223, -0.95141226, -1.9302431, 1.0)
                LowPassFilter.StageCoefficients(3) = New FastCoefficients(1.0, 1.947059, -0.9867958, -1.9434143, 1.0)
            Case 32
                LowPassFilter.StageCoefficients(0) = New FastCoefficients(2.7673472E-05, 1.9062364, -0.9090622, 2.0, 1.0)
                LowPassFilter.StageCoefficients(1) = New FastCoefficients(1.0, 1.9394349, -0.94500685, -1.965593, 1.0)
                LowPassFilter.StageCoefficients(2) = New FastCoefficients(1.0, 1.966742, -0.9753074, -1.9824145, 1.0)
                LowPassFilter.StageCoefficients(3) = New FastCoefficients(1.0, 1.9833481, -0.9933421, -1.9857706, 1.0)
            ' With larger factors the zeros and poles crowd toward z = 1, so the passband covers a
            ' smaller fraction of the sample rate. Here stage 1's UPV_B1 = -1.9913528 gives θ ≈
            ' 0.093 rad, against θ ≈ 2.86 rad for factor 1.
            Case 64
                LowPassFilter.StageCoefficients(0) = New FastCoefficients(7.1731597E-06, 1.9527531, -0.9534755, 2.0, 1.0)
                LowPassFilter.StageCoefficients(1) = New FastCoefficients(1.0, 1.9706949, -0.9721071, -1.9913528, 1.0)
                LowPassFilter.StageCoefficients(2) = New FastCoefficients(1.0, 1.9854088, -0.9875643, -1.9955944, 1.0)
                LowPassFilter.StageCoefficients(3) = New FastCoefficients(1.0, 1.9941568, -0.99666125, -1.9964374, 1.0)
            Case Else
                Throw New System.Exception("Oversampling factor of " & Oversampling.ToString & " not supported in LowPassFilter.")
        End Select
    End Function

    ''' <summary>
    ''' Index chooses one of two fixed four-stage sets, and any other value throws. Every stage has
    ''' UPV_B2 = 1.0 and UPV_B1 just above -2, so each zero pair lies on the unit circle very near z
    ''' = 1. The poles sit just inside it, at radius about 0.99996 for stage 0 of index 0, giving a
    ''' narrow rejection band at a very low fraction of the sample rate.
    ''' </summary>
    Public Shared Function NotchFilter(ByVal Index As Byte) As FastIIRFilterCoefficients
        NotchFilter = New FastIIRFilterCoefficients(3)
        Select Case Index
            Case 0
                NotchFilter.StageCoefficients(0) = New FastCoefficients(0.7070304, 1.9998851, -0.99991065, -1.9999745, 1.0)
                NotchFilter.StageCoefficients(1) = New FastCoefficients(1.0, 1.9998866, -0.9999116, -1.9999747, 1.0)
                NotchFilter.StageCoefficients(2) = New FastCoefficients(1.0, 1.999955, -0.9999807, -1.9999747, 1.0)
                NotchFilter.StageCoefficients(3) = New FastCoefficients(1.0, 1.9999561, -0.999981, -1.999975, 1.0)
            ' UPV_B1 lies further from -2 here (-1.9999379 against -1.9999745), so the zero angle
            ' grows from about 0.0050 to about 0.0079 rad, which puts this notch slightly higher
            ' in frequency.
            Case 1
                NotchFilter.StageCoefficients(0) = New FastCoefficients(0.70700777, 1.9998214, -0.99988365, -1.9999379, 1.0)
                NotchFilter.StageCoefficients(1) = New FastCoefficients(1.0, 1.9998236, -0.9998847, -1.9999384, 1.0)
                NotchFilter.StageCoefficients(2) = New FastCoefficients(1.0, 1.9999124, -0.99997485, -1.9999384, 1.0)
                NotchFilter.StageCoefficients(3) = New FastCoefficients(1.0, 1.9999144, -0.9999752, -1.9999387, 1.0)
            Case Else
                Throw New System.Exception("Index " & Index.ToString & " not supported in NotchFilter.")
        End Select
    End Function
End Class

''' <summary>
''' Holds the per-stage coefficients of one cascade, indexed by stage.
''' </summary>
Public Class FastIIRFilterCoefficients
    Private _StageCoefficients() As FastCoefficients
    ''' <summary>
    ''' MaxInd is the highest index, not the count: New(3) allocates four slots, each Nothing until
    ''' assigned.
    ''' </summary>
    Public Sub New(ByVal MaxInd As Integer)
        ReDim _StageCoefficients(MaxInd)
    End Sub
    ''' <summary>
    ''' The getter returns the internal array itself, so StageCoefficients(i) = ... writes straight
    ''' into this object. The table code above relies on this, and anyone holding the array sees
    ''' later changes.
    ''' </summary>
    Public Property StageCoefficients() As FastCoefficients()
        Get
            StageCoefficients = _StageCoefficients
        End Get
        Set(ByVal Value As FastCoefficients())
            _StageCoefficients = Value
        End Set
    End Property
End Class
