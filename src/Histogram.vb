Option Strict On
Option Explicit On

''' <summary>
''' Equal-width bin counter. Callers compute the bin index themselves and count ValueCount.
''' </summary>
Public Class Histogram

#Region "Public Fields"
    Public ValueCount As Long
    Public MaxIncidence As Long
    Public Valid As Boolean
#End Region

    ' Counts are Long: a one-minute raw file at 500 kSa/s can put 30 M samples into one bin.
    Private _Bins As Long()
    Private _Lo As Double
    Private _Hi As Double
    Private _Interval As Double

#Region "Public Properties"
    Public ReadOnly Property Lo As Double
        Get
            Return _Lo
        End Get
    End Property

    Public ReadOnly Property Hi As Double
        Get
            Return _Hi
        End Get
    End Property

    Public ReadOnly Property Interval As Double
        Get
            Return _Interval
        End Get
    End Property

    Public ReadOnly Property BinCount As Integer
        Get
            Return _Bins.Length
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Bin As Integer) As Long
        Get
            Return _Bins(Bin)
        End Get
    End Property
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Clears the counts and sets new limits. The limits are made usable first, because the
    ''' charts widen their axes in steps of Interval and loop forever if it is not positive:
    ''' NaN or infinite limits count as 0, reversed limits are swapped (an empty pass leaves
    ''' min 1e9 and max -1e9) and equal limits are widened by 1 % (at least 1e-9).
    ''' </summary>
    Public Sub Reset(ByVal Lo As Double, ByVal Hi As Double)
        If Double.IsNaN(Lo) OrElse Double.IsInfinity(Lo) Then Lo = 0.0
        If Double.IsNaN(Hi) OrElse Double.IsInfinity(Hi) Then Hi = 0.0
        If Hi < Lo Then
            Dim Swap As Double = Lo
            Lo = Hi
            Hi = Swap
        End If
        If Hi - Lo <= 0.0 Then Hi = Lo + Math.Max(0.01 * Math.Abs(Lo), 0.000000001)
        _Lo = Lo
        _Hi = Hi
        _Interval = (Hi - Lo) / _Bins.Length
        Array.Clear(_Bins, 0, _Bins.Length)
        ValueCount = 0
        MaxIncidence = 0
        Valid = False
    End Sub

    ''' <summary>
    ''' Out-of-range indexes go to the first or last bin. Callers compute
    ''' Round((v - Lo) / Interval - 0.5), so v = Hi gives BinCount; clamping keeps the bin sum
    ''' equal to ValueCount.
    ''' </summary>
    Public Sub Increment(ByVal Bin As Integer)
        If Bin < 0 Then Bin = 0
        If Bin > _Bins.Length - 1 Then Bin = _Bins.Length - 1
        _Bins(Bin) += 1
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal Lo As Double, ByVal Hi As Double, ByVal BinCount As Integer)
        ReDim _Bins(Math.Max(1, BinCount) - 1)
        Reset(Lo, Hi)
    End Sub
#End Region

End Class
