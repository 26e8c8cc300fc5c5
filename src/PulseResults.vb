' Holds pulse statistics for current and voltage, with extremes, high and low levels and
' histograms, plus a validity flag. The constructor calls Reset.
Option Strict On
Option Explicit On

Public Class PulseResults

#Region "Public Fields"
    Public IMax As Double
    Public VMax As Double
    Public IMin As Double
    Public VMin As Double
    Public IHigh As Double
    Public VHigh As Double
    Public ILow As Double
    Public VLow As Double
    Public IHist() As Double
    Public VHist() As Double
    Public Valid As Boolean
#End Region

#Region "Public Methods"
    Public Sub Reset()
        IMax = -1.0E+06
        VMax = -1.0E+06
        IMin = +1.0E+06
        VMin = +1.0E+06
        ' High and low levels start as NaN, unlike the ±1e6 starting values for the extremes.
        IHigh = Double.NaN
        VHigh = Double.NaN
        ILow = Double.NaN
        VLow = Double.NaN
        ' An upper bound of 15 gives 16 zeroed elements, indices 0 to 15, and replaces any earlier
        ' array.
        ReDim IHist(15)
        ReDim VHist(15)
        Valid = False
    End Sub
#End Region

#Region "Constructor"
    Public Sub New()
        Reset()
    End Sub
#End Region

End Class
