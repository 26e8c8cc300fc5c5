''' <summary>
''' Runs samples through a cascade of second-order sections. FastBiquad keeps its last two inputs
''' and outputs and computes one output per Update call. FastIIRFilter chains biquads so each
''' stage's new output feeds the next. Callers call Update once per sample, then read OutputSample,
''' which stays 0 until the first Update.
''' </summary>
Public Class FastBiquad
    Private _Coeffs As FastCoefficients
    Private Si() As Single
    Private So() As Single
    Private Sint() As Single

    Public Sub New(ByVal FilterCoefficients As FastCoefficients)
        ReDim Si(2)
        ReDim So(2)
        ReDim Sint(1)

        _Coeffs = FilterCoefficients
        Sint(0) = 0.0!
        Sint(1) = 0.0!
    End Sub
    Public Property Coefficients() As FastCoefficients
        Get
            Coefficients = _Coeffs
        End Get
        Set(ByVal new_coeffs As FastCoefficients)
            _Coeffs = new_coeffs
        End Set
    End Property
    ''' <summary>
    ''' Computes the output from the history of earlier calls, then shifts both histories; shifting
    ''' first would overwrite values the formula needs.
    ''' </summary>
    Public Sub Update(ByVal InputSample As Single)
        Si(0) = InputSample
        So(0) = _Coeffs.A0 * Si(0) + _Coeffs.A1 * Si(1) + _Coeffs.A2 * Si(2) - _Coeffs.B1 * So(1) - _Coeffs.B2 * So(2)
        Si(2) = Si(1)
        Si(1) = Si(0)
        So(2) = So(1)
        So(1) = So(0)
    End Sub
    Public ReadOnly Property OutputSample() As Single
        Get
            OutputSample = So(0)
        End Get
    End Property
End Class

Public Class FastIIRFilter
    Private Stage() As FastBiquad

    ''' <summary>
    ''' BiquadNumber must be at least 1, and FilterCoefficients needs that many entries. Each biquad
    ''' keeps a reference to its FastCoefficients object, not a copy.
    ''' </summary>
    Public Sub New(ByVal BiquadNumber As Byte, ByVal FilterCoefficients() As FastCoefficients)
        Dim n As Byte
        ReDim Stage(BiquadNumber - 1)
        Stage(0) = New FastBiquad(FilterCoefficients(0))
        For n = 1 To BiquadNumber - 2
            Stage(n) = New FastBiquad(FilterCoefficients(n))
        Next n
        Stage(BiquadNumber - 1) = New FastBiquad(FilterCoefficients(BiquadNumber - 1))
    End Sub

    ''' <summary>
    ''' Out-of-range reads return stage 0's coefficients, and out-of-range writes are ignored.
    ''' </summary>
    Default Public Property Coefficients(ByVal Index As Integer) As FastCoefficients
        Get
            If Index >= 0 And Index <= Stage.Length - 1 Then
                Coefficients = Stage(Index).Coefficients
            Else
                Coefficients = Stage(0).Coefficients
            End If
        End Get
        Set(ByVal new_coeffs As FastCoefficients)
            If Index >= 0 And Index <= Stage.Length - 1 Then
                Stage(Index).Coefficients = new_coeffs
            End If
        End Set
    End Property
    Public Sub Update(ByVal InputSample As Single)
        Dim n As Byte
        Stage(0).Update(InputSample)
        ' Stages run in order, so each one receives its predecessor's output for this same sample.
        For n = 1 To Stage.Length - 1
            Stage(n).Update(Stage(n - 1).OutputSample)
        Next n
    End Sub
    Public ReadOnly Property OutputSample() As Single
        Get
            OutputSample = Stage(Stage.Length - 1).OutputSample
        End Get
    End Property
End Class
