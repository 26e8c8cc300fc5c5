' Private helper types for Form1. InstrumentConnection holds one instrument's ID string and state.
' It derives channel count, model, serial and option checks by splitting that string on commas,
' logging any failure through ProgramLogging and returning a default. ChannelStatistics takes
' voltage and current samples through Update and derives extremes, averages, RMS, energy and
' charge from running sums; Interval must be set before the integrated values mean anything. The
' exceptions, structures and enums only carry messages or settings.
Option Explicit On
Imports System.ComponentModel
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " My types "

    ''' <summary>
    ''' The constructor resets state and stores the description and label; SwVersion, FwVersion,
    ''' VersionString and Resource stay 0 or Nothing until assigned.
    ''' </summary>
    Private Class InstrumentConnection
        Public Description As String   'Ethernet  1
        Public IDString As String       'NGL,NGL205/E01020286,V1.15.02 14.02.2014 12:43:34,K1,K2,K3,A1
        Public InstrumentHandle As Integer
        Public IsOpen As Boolean
        Public Status As Integer       'Puffer für TORNETRA_get_last_error
        Public StatusLabel As ToolStripStatusLabel  'ref
        Public SwVersion As Long
        Public FwVersion As Long
        Public VersionString As String   'Scan GUI version
        Public InstalledOptions As String
        Public Resource As String   'Address
        Public Sub New(ByVal _desc As String, ByVal _label As ToolStripStatusLabel)
            Description = _desc
            IDString = String.Empty
            InstrumentHandle = 0
            IsOpen = False
            Status = 0
            StatusLabel = _label
            InstalledOptions = ""
        End Sub
        ''' <summary>
        ''' Reads the channel digit from the end of the second comma field: the last character, or
        ''' the one before it for fields starting with NGE or NGC. Example: a field ending in 4
        ''' gives 4, and an NGE field ending in 3X gives 3. With no comma the default 1 is kept; an
        ''' empty field throws, is logged, and also gives 1.
        ''' </summary>
        Public Function ChannelCount() As Byte      'Read from IDstring: A1 to A4 for example
            Dim ChnCount As Byte = 1
            Try
                Dim DummySplit() As String = Me.IDString.Split(",")
                If DummySplit.Length > 1 Then
                    Dim ChnString
                    If DummySplit(1).StartsWith("NGE") Or DummySplit(1).StartsWith("NGC") Then
                        ChnString = DummySplit(1).Substring(DummySplit(1).Length - 2, 1)
                    Else
                        ChnString = DummySplit(1).Substring(DummySplit(1).Length - 1)
                    End If
                    ' Val returns 0 for a non-digit character, so the count can come out as 0.
                    ChnCount = Val(ChnString)
                End If
            Catch ex As Exception
                ProgramLogging(ex.ToString)
            End Try
            Return ChnCount
        End Function
        Public Function IsNGU() As Boolean
            Dim DummyBool As Boolean = False
            Try
                ' Searches the whole ID string case-insensitively; a Nothing IDString is logged
                ' and gives False.
                DummyBool = IDString.ToUpper.Contains("NGU")
            Catch ex As Exception
                ProgramLogging(ex.ToString)
            End Try
            Return DummyBool
        End Function
        Public Function HasOptionInstalled(ByVal CheckOption As String) As Boolean
            Dim DummyBool As Boolean = False
            Try
                ' And binds before Or, so any K option counts as installed when K0 is present.
                ' Otherwise a plain substring test applies, so "K1" also matches "K12". Example:
                ' options "K0,K2" checked for "K5" give True. Both operands always run, so a
                ' Nothing InstalledOptions is logged and gives False.
                DummyBool = CheckOption.StartsWith("K") And InstalledOptions.Contains("K0") Or InstalledOptions.Contains(CheckOption)
            Catch ex As Exception
                ProgramLogging(ex.ToString)
            End Try
            Return DummyBool
        End Function
        Public ReadOnly Property Type As String
            Get
                Dim DummyValue As String = "Unknown"
                Try
                    Dim DummyIDSplit() As String = IDString.Split(",")
                    ' The third field is split first, so an ID string with fewer than three fields
                    ' logs and returns Unknown even when the second field exists.
                    Dim DummySerialSplit() As String = DummyIDSplit(2).Split("/")
                    DummyValue = DummyIDSplit(1)
                Catch ex As Exception
                    ProgramLogging(ex.ToString)
                End Try
                Return DummyValue
            End Get
        End Property
        Public ReadOnly Property Serial As String
            Get
                Dim DummyValue As String = "Unknown"
                Try
                    Dim DummyIDSplit() As String = IDString.Split(",")
                    Dim DummySerialSplit() As String = DummyIDSplit(2).Split("/")
                    ' Text after the first slash in the third comma field; with no such field or
                    ' slash the result is Unknown.
                    DummyValue = DummySerialSplit(1)
                Catch ex As Exception
                    ProgramLogging(ex.ToString)
                End Try
                Return DummyValue
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Keeps only sums, squared sums and extremes, so memory stays constant and every statistic is
    ''' derived from them when read.
    ''' </summary>
    Private Class ChannelStatistics
        ''' <summary>
        ''' Extreme sentinels that the first sample replaces; before any Update, the max fields read
        ''' -1000000 and the min fields +1000000.
        ''' </summary>
        Dim _PMax As Double = -1000000
        Dim _PMin As Double = +1000000
        Dim _PSum As Double = 0

        Dim _UMax As Double = -1000000
        Dim _UMin As Double = +1000000
        Dim _USum As Double = 0
        Dim _USquareSum As Double

        Dim _IMax As Double = -1000000
        Dim _IMin As Double = +1000000
        Dim _ISum As Double = 0
        Dim _ISquareSum As Double = 0

        ''' <summary>
        ''' Sample spacing for Energy and Charge; it defaults to 0, which makes both 0.
        ''' </summary>
        Dim _Interval As Double
        Dim _ValueCount As ULong = 0

        Property Interval() As Double
            Get
                Return _Interval
            End Get
            Set(value As Double)
                _Interval = value
            End Set
        End Property

        ReadOnly Property ValueCount() As ULong
            Get
                Return _ValueCount
            End Get
        End Property

        ReadOnly Property PMax() As Double
            Get
                Return _PMax
            End Get
        End Property

        ReadOnly Property PMin() As Double
            Get
                Return _PMin
            End Get
        End Property

        ReadOnly Property PAvg() As Double
            Get
                ' Double division by the ULong count: with no samples this is 0/0, which gives NaN
                ' rather than an exception, as do the other averages and RMS values.
                Return _PSum / _ValueCount
            End Get
        End Property

        ReadOnly Property Energy() As Double
            Get
                ' Rectangle-rule integral: powers 2 and 4 with Interval 0.5 give (2+4)*0.5 = 3;
                ' Charge does the same with current.
                Return _PSum * _Interval
            End Get
        End Property

        ReadOnly Property UMax() As Double
            Get
                Return _UMax
            End Get
        End Property

        ReadOnly Property UMin() As Double
            Get
                Return _UMin
            End Get
        End Property

        ReadOnly Property UAvg() As Double
            Get
                Return _USum / _ValueCount
            End Get
        End Property

        ReadOnly Property Urms() As Double
            Get
                Return Math.Sqrt(_USquareSum / _ValueCount)
            End Get
        End Property

        ReadOnly Property UAcRms() As Double
            Get
                ' Square root of the mean of squares minus the squared mean. For voltages 1 and 3
                ' this is 10/2 - 16/4 = 1, so the result is 1, while Urms gives sqrt(5). Math.Max
                ' clamps negatives caused by rounding to 0.
                Return Math.Sqrt(Math.Max(0, _USquareSum / _ValueCount - (_USum * _USum) / (ValueCount * ValueCount)))
            End Get
        End Property

        ReadOnly Property IMax() As Double
            Get
                Return _IMax
            End Get
        End Property

        ReadOnly Property IMin() As Double
            Get
                Return _IMin
            End Get
        End Property

        ReadOnly Property IAvg() As Double
            Get
                Return _ISum / _ValueCount
            End Get
        End Property

        ReadOnly Property Irms() As Double
            Get
                Return Math.Sqrt(_ISquareSum / _ValueCount)
            End Get
        End Property

        ReadOnly Property IAcRms() As Double
            Get
                Return Math.Sqrt(Math.Max(0, _ISquareSum / _ValueCount - (_ISum * _ISum) / (ValueCount * ValueCount)))
            End Get
        End Property

        ReadOnly Property Charge() As Double
            Get
                Return _ISum * _Interval
            End Get
        End Property


        Sub Update(ByVal Voltage As Double, ByVal Current As Double)
            Try
                ' The count rises first; every sum, squared sum and extreme then takes in the
                ' sample.
                _ValueCount += 1
                Dim NewPower As Double = Voltage * Current
                _PSum += NewPower
                If NewPower > _PMax Then _PMax = NewPower
                If NewPower < _PMin Then _PMin = NewPower

                _USum += Voltage
                _USquareSum += (Voltage * Voltage)
                If Voltage > _UMax Then _UMax = Voltage
                If Voltage < _UMin Then _UMin = Voltage

                _ISum += Current
                _ISquareSum += Current * Current
                If Current > _IMax Then _IMax = Current
                If Current < _IMin Then _IMin = Current
            Catch ex As Exception
                ProgramLogging(ex.ToString)
            End Try
        End Sub


    End Class


    ''' <summary>
    ''' Wenn im StartDelay UserAbort oder Mod auf OFF -> Raise
    ''' </summary>
    Private Class AbortException : Inherits System.Exception
        Public Sub New(ByVal msg As String)
            MyBase.New(msg)
        End Sub
    End Class

    ''' <summary>
    ''' Wenn beim Ausführen der SCPI Befehle Fehler aufgetreten sind
    ''' </summary>
    Private Class SCPIException : Inherits System.Exception
        Public Sub New(ByVal msg As String)
            MyBase.New(msg)
        End Sub

    End Class

    Private Class PrintException : Inherits System.Exception
        Public Sub New(ByVal msg As String)
            MyBase.New(msg)
        End Sub

    End Class

    ''' <summary>
    ''' Value type around one byte-array reference; copying the structure copies the reference, so
    ''' the copies share the same bytes.
    ''' </summary>
    Private Structure BinaryCarryOver
        Dim Array() As Byte
    End Structure

#Region "NGU"


    Public Structure NGUAutorangeSettings
        Public UpshiftApproach As NGUUpshiftApproach
        Public UpshiftThreshold As Double
        Public DownshiftThreshold As Double
        Public SmallestRange As NGUSmallestRange
        Public InterpolationType As String ' (LIN,0|LAG,1) like in NGU GUI; according to the driver version
        Public DeadTime As Double
    End Structure

    Public Enum CompressionMode
        PosPeak
        NegPeak
        Average
    End Enum

    Public Enum NGUUpshiftApproach
        Top        'Go immediately to the highest range possible to avoid overload
        Stepwise   'Upshift one range at a time
    End Enum


    ''' <summary>
    ''' Underlying values run from 0 to 3 in declaration order.
    ''' </summary>
    Public Enum NGUSmallestRange
        uA10
        mA1
        mA10
        mA100
    End Enum

#End Region


#End Region


    ''' <summary>
    ''' Explicit values start at 1, so a default-initialized ProgressBarColor holds 0, which matches
    ''' no member.
    ''' </summary>
    Private Enum ProgressBarColor
        Green = 1
        Red = 2
        Yellow = 3
    End Enum


End Class
