' Holds one set of current, voltage and power statistics, accumulated charge and energy, and a
' validity flag. The constructor calls Reset, so a new instance starts in the same state as a
' reset one.
Option Strict On
Option Explicit On

Public Class CalculationResults

#Region "Public Fields"
    Public IMax As Double
    Public VMax As Double
    Public PMax As Double
    Public IMin As Double
    Public VMin As Double
    Public PMin As Double
    Public IAvg As Double
    Public VAvg As Double
    Public PAVg As Double
    Public IRms As Double
    Public VRms As Double
    Public IAcRms As Double
    Public VAcRms As Double
    Public Charge As Double
    Public Energy As Double
    Public Valid As Boolean
#End Region

#Region "Public Methods"
    Public Sub Reset()
        ' Maxima start at -1e6 and minima at +1e6, so any reading inside that range replaces them
        ' when compared.
        IMax = -1.0E+06
        VMax = -1.0E+06
        PMax = -1.0E+06
        IMin = +1.0E+06
        VMin = +1.0E+06
        PMin = +1.0E+06
        IAvg = 0.0
        VAvg = 0.0
        PAVg = 0.0
        IRms = 0.0
        VRms = 0.0
        IAcRms = 0.0
        VAcRms = 0.0
        Charge = 0.0
        Energy = 0.0
        Valid = False
    End Sub
#End Region

#Region "Constructor"
    Public Sub New()
        Reset()
    End Sub
#End Region

End Class
