' Declares the controls, timers and form-wide state of a Windows Forms window, plus an import of
' the Win32 SendMessage function. The controls are declared WithEvents so that methods with
' Handles clauses can attach to their events.
Imports System.Text
Imports NationalInstruments.UI.WindowsForms
Imports NationalInstruments.UI
Imports System.Threading
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports Microsoft.SqlServer.Server

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Four per-channel buttons. Because they are WithEvents, any handler declared with a Handles
    ''' clause follows them when the field is reassigned.
    ''' </summary>
    Friend WithEvents DCCh4Button As System.Windows.Forms.Button
    Friend WithEvents DCCh3Button As System.Windows.Forms.Button
    Friend WithEvents DCCh2Button As System.Windows.Forms.Button
    Friend WithEvents DCCh1Button As System.Windows.Forms.Button
    Friend WithEvents DCLogFileGroupBox As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Two radio buttons inside the same group box, so Windows Forms lets only one of them be
    ''' checked at a time.
    ''' </summary>
    Friend WithEvents SeparateFileRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CommonFileRadioButton As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' One Windows Forms timer per channel. Their Tick events run on the UI thread, so handlers can
    ''' update controls directly without Invoke.
    ''' </summary>
    Friend WithEvents Ch1Timer As System.Windows.Forms.Timer
    Friend WithEvents Ch2Timer As System.Windows.Forms.Timer
    Friend WithEvents Ch3Timer As System.Windows.Forms.Timer
    Friend WithEvents Ch4Timer As System.Windows.Forms.Timer
    Friend WithEvents ReconnectCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DisconnectButton As System.Windows.Forms.Button
    Friend WithEvents FLogFileTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FLogFileBrowseButton As System.Windows.Forms.Button
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents LiveStatisticsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FLogFileClearButton As System.Windows.Forms.Button
    Friend WithEvents RunScriptButton As System.Windows.Forms.Button
    Friend WithEvents BrowseScriptButton As System.Windows.Forms.Button
    Friend WithEvents ScriptFileTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents FTPButton As System.Windows.Forms.Button
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents VNCButton As System.Windows.Forms.Button
    Friend WithEvents LXIButton As System.Windows.Forms.Button
    Friend WithEvents AutoRangeSettingsButton As System.Windows.Forms.Button
    Friend WithEvents Current2ARangeRadioButton As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Class-level Dim fields are private to the form and start as Nothing, zero or the default
    ''' Date until assigned.
    ''' </summary>
    Dim ProgramFolder As String
    Dim WorkingFolder As String
    Dim DataFolder As String
    Dim FileSourceFolder As String
    Dim NGx As InstrumentConnection
    ''' <summary>
    ''' A Byte holds only 0 to 255, and assigning a larger value throws an OverflowException.
    ''' </summary>
    Dim SRateVersion As Byte
    Dim FLogStartTime As Date
    Dim CurrentPosition As Integer
    Dim FLogDuration As Double
    Dim LogDuration As Double
    Dim LogStartTime As Date
    Dim LiveChartContainer As ChartContainer
    Dim LiveChartLength As Double
    Dim LiveChartCompressionFactor As Integer
    Dim _ScreenshotFolder As String
    ''' <summary>
    ''' Declared without a size, so the array is Nothing until it is assigned or ReDim'd, and
    ''' indexing it before then throws.
    ''' </summary>
    Dim ActiveChannelNumber() As Byte
    Dim AutorangeSettings As NGUAutorangeSettings

    ''' <summary>
    ''' Declare Auto lets the runtime choose the ANSI or Unicode entry point. SendMessage does not
    ''' return until the target window has processed the message.
    ''' </summary>
    Public Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

End Class
