' Holds the form's shared state and the designer's constructor and Dispose. The fields include
' sample-rate tables paired with their command strings, script file name lists, and per-channel
' arrays. The constructor builds the designer controls, and Dispose releases the designer's
' component container before the base form cleans up.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports System.Text
Imports System.IO.Ports
Imports System.ComponentModel
Imports System.Data.DataTableExtensions

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private ASCII As ASCIIEncoding = New ASCIIEncoding
    ''' <summary>
    ''' Field initializers like this one run when the form is constructed, before
    ''' InitializeComponent is called in New.
    ''' </summary>
    Private MaxProtocolLength As Integer = 64
    Private TORNETRA_Resources As New Collections.ObjectModel.Collection(Of String)
    Private DataLocations As New Collections.ObjectModel.Collection(Of String)
    Private SCPICommands As New Collections.ObjectModel.Collection(Of String)
    Private MaxSCPICommandsCount As Integer = 20
    Private StopTest As Boolean = False

    'Operation Modes related stuff
    Private SRate() As Double = New Double() {15, 30, 61, 122, 244, 488, 976, 1953, 3906, 7812, 15625, 31250, 62500, 125000, 250000, 500000}
    Private OldSRate() As Double = New Double() {15, 30, 61, 122, 244, 488, 976, 1953, 3906, 7812, 15625, 31250, 62500, 125000, 250000, 500000}
    Private NewSRate() As Double = New Double() {100, 1000, 10000, 50000, 250000, 500000}
    ''' <summary>
    ''' Each string spells out the rate at the same index of its table, with K standing for
    ''' thousands. For example, 1953 becomes "S1K953" and 31250 becomes "S31K25".
    ''' </summary>
    Private SRateString() As String = New String() {"S15", "S30", "S61", "S122", "S244", "S488", "S976", "S1K953", "S3K906", "S7K812", "S15K625", "S31K25", "S62K5", "S125K", "S250K", "S500K"}
    Private OldSRateString() As String = New String() {"S15", "S30", "S61", "S122", "S244", "S488", "S976", "S1K953", "S3K906", "S7K812", "S15K625", "S31K25", "S62K5", "S125K", "S250K", "S500K"}
    ''' <summary>
    ''' This table pairs by index with the six entries of NewSRate, so 1000 maps to "S001K" and
    ''' 50000 to "S050K".
    ''' </summary>
    Private NewSRateString() As String = New String() {"S100", "S001K", "S010K", "S050K", "S250K", "S500K"}

    'Utilities
    Private FLogDataOperationRunning As Boolean = False
    Private FLogFileName As String = ""
    Private LatestFLogFile As String = ""
    Private LatestLogFile As String = ""
    ''' <summary>
    ''' In Visual Basic the number in parentheses is the upper bound, so this array has two
    ''' elements, at indices 0 and 1. The same holds for the other (1) arrays in this file.
    ''' </summary>
    Private FLogCounter(1) As Integer

    'TORNETRA201
    Private StbyScript() As String = New String() {"STBY_GSM850.txt", "STBY_GSM900.txt", "STBY_GSM1800.txt", _
                                                    "STBY_GSM1900.txt", "STBY_WCDMAI.txt", "STBY_WCDMAII.txt", _
                                                    "STBY_WCDMAIV.txt", "STBY_WCDMAV.txt", "STBY_WCDMAVI.txt", _
                                                    "STBY_WCDMAVIII.txt", "STBY_WCDMAIX.txt"}
    ''' <summary>
    ''' TalkScript has the same eleven band suffixes, in the same order, as StbyScript, so one index
    ''' selects the same band in both lists.
    ''' </summary>
    Private TalkScript() As String = New String() {"TALK_GSM850.txt", "TALK_GSM900.txt", "TALK_GSM1800.txt", _
                                                    "TALK_GSM1900.txt", "TALK_WCDMAI.txt", "TALK_WCDMAII.txt", _
                                                    "TALK_WCDMAIV.txt", "TALK_WCDMAV.txt", "TALK_WCDMAVI.txt", _
                                                    "TALK_WCDMAVIII.txt", "TALK_WCDMAIX.txt"}
    Private TORNETRAScript() As String = New String() {"STBY.txt", "TALK.txt"}
    Private CurrentSum As Double = 0
    Private CurrentSampleCount As Int64 = 0
    Private CurrentDrainRunning As Boolean = False

    Private WithEvents RPT As New UPVReport

    Private AnnouncementBox As New Announcement()
    ''' <summary>
    ''' Both offsets start at zero, so no correction applies until one is set.
    ''' </summary>
    Private CurrentOffset() As Double = New Double() {0.0, 0.0}


    ''' <summary>
    ''' With an upper bound of 3, this array holds four charts, at indices 0 to 3. The other (3)
    ''' arrays in this file have the same four slots.
    ''' </summary>
    Private RollingChart(3) As MeasurementChart

    Private _PointCount(1) As Int64

    Private _DataCompression As CompressionMode = CompressionMode.PosPeak

    Private AllCommands As Boolean = True
    Private Prohibited As New Collections.ObjectModel.Collection(Of String)


    Private LINUD_Updating As Boolean = False
    Private Separator As Char = vbTab

 
    Private CollectionOngoing(3) As Boolean
    Private DCChCheckBox(3) As CheckBox
    Private ValueFormatString As String = "0.000000E+00"
    Private CollectionCount As Long = 0
    Private ChannelStartTime(3) As Date
    Private ChannelCollectionCount(3) As Long
    Private LogRunning(3) As Boolean
    Private DCChannelButton(3) As Button
    Private StartUp As Boolean = True
    Private CurrentCarryOver(1) As Collections.Generic.List(Of Double)
    Private VoltageCarryOver(1) As Collections.Generic.List(Of Double)
    Private LiveStatistics(1) As ChannelStatistics
    Private LiveValueBox(1) As ValueBox
    Private ActiveChannelCount As Byte = 0
    Private ChannelList As String = ""
    Private _SampleCount(1) As Int64

#Region "Properties"
    Private _ShowCurrentHistogram As Boolean = False
    Private _ShowVoltageHistogram As Boolean = False
    Private _ShowPowerHistogram As Boolean = False
    Private _ShowPDF As Boolean = False
    Private _ShowCDF As Boolean = False
    Private _ShowCCDF As Boolean = False
    Private _ModesTable As New TableCollection.OperationModesDataTable

#End Region

    ''' <summary>
    ''' InitializeComponent creates and lays out the designer controls. The field initializers above
    ''' have already run by this point.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's Dispose still runs if disposing the
        ' components throws.
        Try
            ' Components are released only on an explicit dispose, not when the call comes from
            ' finalization, and only if the container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
