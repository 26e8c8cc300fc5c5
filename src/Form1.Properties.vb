' Reads the autorange and logging configuration of an NGU instrument over VISA into a
' caller-supplied settings object, and exposes several form settings as properties over backing
' fields. The query method first checks the device type, reuses an open session or opens one, then
' sends a fixed sequence of SCPI queries and parses each reply into the settings. It reports
' success through its return value instead of throwing. The properties pass values straight
' through, and the untyped ones convert on set with CStr or CBool.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Forms
Imports System.Math
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Security.AccessControl

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Variables

    Private Shared LogFileName As String = ""

    ''' <summary>
    ''' Returns True only when every query ran without an exception. AllSettings is filled in place,
    ''' so after a failure the fields set before it keep their new values.
    ''' </summary>
    Public Function GetNGUAutorangeSettings(ByRef AllSettings As NGUAutorangeSettings) As Boolean
        Dim Result As String
        Dim ResultValue As Double
        Dim ReturnValue As Boolean = False

        Try
            ' For a device that is not an NGU, nothing is sent and the result stays False.
            If (NGx.IsNGU) Then
                'try to open if not connected
                If (NGx.IsOpen) OrElse OpenVISA(NGx, TORNETRAResourceComboBox.Text, 1000) Then
                    Result = VISAQuery(NGx, "SENS:CURR:RANG:AUTO:UP:APPR?")
                    ' ToUpper makes the prefix match case-insensitive. Any other reply, including
                    ' an empty one, is treated as Stepwise.
                    If (Result.ToUpper.StartsWith("TOP")) Then
                        AllSettings.UpshiftApproach = NGUUpshiftApproach.Top
                    Else
                        AllSettings.UpshiftApproach = NGUUpshiftApproach.Stepwise
                    End If

                    Result = VISAQuery(NGx, "SENS:CURR:RANG:AUTO:UP:THR?")
                    ' Val parses only the leading number of the reply, so a reply that is not
                    ' numeric gives 0.
                    AllSettings.UpshiftThreshold = Val(Result)

                    Result = VISAQuery(NGx, "SENS:CURR:RANG:AUTO:DOWN:THR?")
                    AllSettings.DownshiftThreshold = Val(Result)

                    Result = VISAQuery(NGx, "SENS:CURR:RANG:AUTO:DOWN:MIN?")
                    ResultValue = Val(Result)
                    ' The reply is mapped to the nearest range by upper bounds. For example, 5E-6
                    ' gives uA10, 0.001 gives mA1, 0.01 gives mA10 because it is under 0.02, and
                    ' 0.1 gives mA100.
                    If (ResultValue < 0.0001) Then
                        AllSettings.SmallestRange = NGUSmallestRange.uA10
                    ElseIf (ResultValue < 0.002) Then
                        AllSettings.SmallestRange = NGUSmallestRange.mA1
                    ElseIf (ResultValue < 0.02) Then
                        AllSettings.SmallestRange = NGUSmallestRange.mA10
                    Else
                        AllSettings.SmallestRange = NGUSmallestRange.mA100
                    End If

                    Result = VISAQuery(NGx, "FLOG:DTIME?")
                    AllSettings.DeadTime = Val(Result)

                    Result = VISAQuery(NGx, "FLOG:INT?")
                    ' The interpolation type is stored as the raw reply text, without parsing.
                    AllSettings.InterpolationType = Result
                    ReturnValue = True  'we succeeded
                End If
            End If
        Catch ex As Exception
            ' The full exception text is logged and the method still returns False.
            ProgramLogging(ex.ToString())
        End Try

        GetNGUAutorangeSettings = ReturnValue
    End Function

    Public Property DataCompression() As CompressionMode
        Get
            Return _DataCompression
        End Get
        Set(ByVal value As CompressionMode)
            _DataCompression = value
        End Set
    End Property

    Public Property ScreenshotFolder() As String
        Get
            Return _ScreenshotFolder
        End Get
        Set(ByVal value As String)
            _ScreenshotFolder = value
        End Set
    End Property

    ''' <summary>
    ''' This property is untyped, so it takes any value and stores it as text with CStr.
    ''' </summary>
    Public Property DataDirectory()
        Get
            Return DataFolder
        End Get
        Set(ByVal value)
            DataFolder = CStr(value)
        End Set
    End Property

    Public Property ShowCurrentHistogram()
        Get
            Return _ShowCurrentHistogram
        End Get
        Set(ByVal value)
            ' CBool accepts True/False text or numbers, where 0 means False. Other text, such as
            ' "yes", raises InvalidCastException.
            _ShowCurrentHistogram = CBool(value)
        End Set
    End Property

    Public Property ShowVoltageHistogram()
        Get
            Return _ShowVoltageHistogram
        End Get
        Set(ByVal value)
            _ShowVoltageHistogram = CBool(value)
        End Set
    End Property

    Public Property ShowPowerHistogram()
        Get
            Return _ShowPowerHistogram
        End Get
        Set(ByVal value)
            _ShowPowerHistogram = CBool(value)
        End Set
    End Property

    Public Property ShowPDF()
        Get
            Return _ShowPDF
        End Get
        Set(ByVal value)
            _ShowPDF = CBool(value)
        End Set
    End Property

    Public Property ShowCDF()
        Get
            Return _ShowCDF
        End Get
        Set(ByVal value)
            _ShowCDF = CBool(value)
        End Set
    End Property

    Public Property ShowCCDF()
        Get
            Return _ShowCCDF
        End Get
        Set(ByVal value)
            _ShowCCDF = CBool(value)
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the table reference itself, so changes made by the caller affect the
    ''' form's table.
    ''' </summary>
    Public Property ModesTable() As TableCollection.OperationModesDataTable
        Get
            Return _ModesTable
        End Get
        Set(ByVal value As TableCollection.OperationModesDataTable)
            _ModesTable = value
        End Set
    End Property

#Region "Form Designer Generated - 1"

#End Region

End Class
