' Helper routines of the main form that find VISA instruments, set up normal and fast logging on
' the NGx session, and format numbers and text for display. FindInstrument drives the connection
' path: FindVISADevices scans GPIB and USB through one VISA default resource manager,
' FindInstrument filters the results by identity text and shows the InstConn dialog, and the
' chosen resource is written into TORNETRAResourceComboBox. PopulateLogFileComboBox, SetLogging
' and SetFLogging then reuse NGx if it is already open, or else open it on that combo box text.
' AutorangeSettings is shared state, filled by DefaultAutorangeSettings and read by SetFLogging.
' The WaitFor routines poll NGx status registers in a loop whose Delay keeps the UI pumping
' messages.
Imports System.IO
Imports System.Text

Imports NationalInstruments.Common
Imports NationalInstruments.UI.WindowsForms

Imports NorteVan.VISA
Imports NorteVan.GlobalDeclarations


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "9 VISA Functions"

    ''' <summary>
    ''' Fills the GPIB arrays (Address, Ident) and the USB arrays (USBAddress, USBIdent) through
    ''' findVISASection, using one default resource manager session that is closed again before
    ''' returning; the TCPIP arrays are not touched. Returns False when the resource manager cannot
    ''' be opened, when an exception occurs (it is logged), or when both the GPIB and the USB
    ''' address arrays come back empty.
    ''' </summary>
    Private Function FindVISADevices(ByRef Instr As InstrumentConnection, ByRef Address() As String, ByRef TCPIPAddress() As String, ByRef USBAddress() As String, ByRef Ident() As String, ByRef TCPIPIdent() As String, ByRef USBIdent() As String) As Boolean
        Dim defaultRM As Integer
        Dim listItem As New StringBuilder(255)
        Dim query As New StringBuilder
        Try
            AnnouncementBox.StartPosition = FormStartPosition.Manual
            AnnouncementBox.Location = CenterWindow(Me, AnnouncementBox)

            AnnouncementBox.InfoText = "Scanning for Devices ...."
            AnnouncementBox.Show()
            ' DoEvents lets the announcement box paint before the scan holds the UI thread.
            System.Windows.Forms.Application.DoEvents()

            Instr.Status = viOpenDefaultRM(defaultRM)
            If Instr.Status = VI_SUCCESS Then
                findVISASection(defaultRM, Instr, "GPIB", Address, Ident)
                findVISASection(defaultRM, Instr, "USB", USBAddress, USBIdent)
            Else
                ' The box is hidden on each exit path, including this early return and the catch
                ' block.
                AnnouncementBox.Hide()
                Return False
            End If

            Instr.Status = viClose(defaultRM)

            AnnouncementBox.Hide()

            ' Success needs at least one GPIB or USB address; TCPIP results play no part in this
            ' test.
            If Address.Length = 0 And USBAddress.Length = 0 Then
                Return False
            End If

            Return True
        Catch ex As Exception
            ProgramLogging(ex.ToString)
            AnnouncementBox.Hide()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows Message1 in a warning box titled with the form caption, with Message2 on a second
    ''' line. VB string comparison treats Nothing as equal to String.Empty, so a Nothing Message2 is
    ''' skipped just like an empty one.
    ''' </summary>
    Public Sub ErrorMessage(ByVal Message1 As String, ByVal Message2 As String)
        Dim MessageTxt As String
        MessageTxt = Message1
        If Message2 <> String.Empty Then
            MessageTxt = MessageTxt & vbCrLf & Message2
        End If
        MessageBox.Show(MessageTxt, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

#End Region

#Region "Helpers"
    ' Logging Function
    Public Shared Sub ProgramLogging(ByVal Text As String)

        ' Shared, so it can be called without a form instance. Each call appends one line of the
        ' form "<current date and time>: Text" to LogFileName; while LogFileName is empty, nothing
        ' is written.
        Try

            If (LogFileName <> "") Then
                ' Open file for writing.
                FileOpen(13, LogFileName, OpenMode.Append)

                ' Write out file contents
                PrintLine(13, Date.Now.ToString & ": " & Text)
            End If
        Catch ex As Exception
            ' Open and write failures only reach the debug output, so logging problems do not
            ' propagate to the caller.
            Debug.WriteLine(ex.ToString)
        End Try

        ' File number 13 is fixed, so other FileOpen code using 13 would collide with this file.
        ' The close runs whether or not the write succeeded.
        FileClose(13)

    End Sub


#End Region

#Region "TORNETRA Settings"

    ''' <summary>
    ''' Resets AutorangeSettings to the values that SetFLogging sends to NGU instruments when
    ''' current autorange is selected. A NaN DeadTime and an empty InterpolationType act as "not
    ''' set": SetFLogging sends no FLOG:DTIME or FLOG:INT command for them.
    ''' </summary>
    Private Sub DefaultAutorangeSettings()

        AutorangeSettings.UpshiftApproach = NGUUpshiftApproach.Top
        AutorangeSettings.UpshiftThreshold = 2.0E-5
        AutorangeSettings.DownshiftThreshold = 15.0E-4
        ' SetFLogging's smallest-range mapping sends mA1 as 1E-3.
        AutorangeSettings.SmallestRange = NGUSmallestRange.mA1
        AutorangeSettings.DeadTime = Double.NaN
        AutorangeSettings.InterpolationType = ""
    End Sub

#End Region

#Region "GUI Functions"

    ''' <summary>
    ''' Sends window message &amp;H410 through SendMessage to the progress bar's native handle,
    ''' passing the ProgressBarColor value as the first message parameter.
    ''' </summary>
    Private Sub ChangeProgBarColor(ByVal ProgressBar_Name As ProgressBar, ByVal ProgressBar_Color As ProgressBarColor)

        SendMessage(ProgressBar_Name.Handle, &H410, ProgressBar_Color, 0&)

    End Sub

    ''' <summary>
    ''' Returns the top-left point that centres CenteredWindow over ContainingWindow. Example: a
    ''' container at (100, 50) sized 800x600 with a 200x100 dialog gives X = 100 + 0.5*600 = 400 and
    ''' Y = 50 + 0.5*500 = 300. If anything throws, (0, 0) is returned.
    ''' </summary>
    Public Function CenterWindow(ByVal ContainingWindow As Form, ByVal CenteredWindow As Form) As Point
        Dim RetVal As Point = New Point(0, 0)
        Dim CenteredX As Integer = 0
        Dim CenteredY As Integer = 0

        Try
            ' The Double result is converted implicitly to Integer, which rounds halves to even:
            ' with X at 0 and a width difference of 301, 150.5 becomes 150.
            CenteredX = ContainingWindow.Location.X + 0.5 * (ContainingWindow.Width - CenteredWindow.Width)
            CenteredY = ContainingWindow.Location.Y + 0.5 * (ContainingWindow.Height - CenteredWindow.Height)

            RetVal = New Point(CenteredX, CenteredY)

        Catch ex As Exception
        End Try

        Return RetVal
    End Function

#End Region

#Region "Numeric Functions"

    ''' <summary>
    ''' Formats a value with an SI prefix, from none down to pico. Both the prefix and the number of
    ''' decimals are chosen from AbsValue, so values below 1000 of the chosen unit show about three
    ''' significant digits. The sign is kept because the mantissa is scaled from FloatValue, not
    ''' AbsValue. Values of 1 and above get no prefix at all, so 12345 becomes "12345 " with a
    ''' trailing space.
    ''' </summary>
    Public Function SIString(ByVal FloatValue As Double) As String
        Dim AbsValue As Double

        Dim NumberDecimalPlaces As Integer
        Dim FloatString As String = FloatValue.ToString

        Dim Prefixes() As String = {"", "m", "µ", "n", "p"}
        Dim Exponents() As Double = {1, 1000, 1000000, 1000000000, 1000000000000}

        Dim exponent_mantisse_string As String
        Dim Exponent As Integer
        Dim Mantisse As Double

        AbsValue = Math.Abs(FloatValue)

        Try
            If (AbsValue >= 1) Then
                Exponent = 0
                Select Case True
                    Case AbsValue >= 100
                        NumberDecimalPlaces = 0
                    Case AbsValue >= 10
                        NumberDecimalPlaces = 1
                    Case Else
                        NumberDecimalPlaces = 2
                End Select
            ElseIf (AbsValue >= 0.001) Then
                ' Example: 0.0025 fails the >= 1 test but passes >= 0.001, so Exponent = 1. It is
                ' below 0.01, so it gets two decimals, and the mantissa 1000 * 0.0025 = 2.5 is
                ' printed as "2.50 m".
                Exponent = 1
                Select Case True
                    Case AbsValue >= 0.1
                        NumberDecimalPlaces = 0
                    Case AbsValue >= 0.01
                        NumberDecimalPlaces = 1
                    Case Else
                        NumberDecimalPlaces = 2
                End Select
            ElseIf (AbsValue >= 0.000001) Then
                Exponent = 2
                Select Case True
                    Case AbsValue >= 0.0001
                        NumberDecimalPlaces = 0
                    Case AbsValue >= 0.00001
                        NumberDecimalPlaces = 1
                    Case Else
                        NumberDecimalPlaces = 2
                End Select
            ElseIf (AbsValue >= 0.000000001) Then
                Exponent = 3
                Select Case True
                    Case AbsValue >= 0.0000001
                        NumberDecimalPlaces = 0
                    Case AbsValue >= 0.00000001
                        NumberDecimalPlaces = 1
                    Case Else
                        NumberDecimalPlaces = 2
                End Select
            Else
                ' Zero also lands here, because every earlier comparison fails, so 0 is shown as
                ' "0.00 p".
                Exponent = 4
                Select Case True
                    Case AbsValue >= 0.0000000001
                        NumberDecimalPlaces = 0
                    Case AbsValue >= 0.00000000001
                        NumberDecimalPlaces = 1
                    Case Else
                        NumberDecimalPlaces = 2
                End Select
            End If

            exponent_mantisse_string = "F" & NumberDecimalPlaces.ToString
            ' Exponents(Exponent) is the multiplier that matches Prefixes(Exponent). Both arrays
            ' must stay aligned and five entries long, since Exponent runs from 0 to 4.
            Mantisse = (Exponents(Exponent) * FloatValue)

            ' If an exception occurs, FloatString keeps the plain FloatValue.ToString it was given
            ' when declared.
            FloatString = Mantisse.ToString(exponent_mantisse_string) & " " & Prefixes(Exponent)
        Catch ex As Exception
            ProgramLogging(ex.ToString)
        End Try

        Return FloatString
    End Function

#End Region

#Region "String Manipulating Helper Functions"

    ''' <summary>
    ''' Builds a short label from a comma-separated identity string: the second field, two spaces,
    ''' then the part after the first slash of the third field. Example: "A,B,C/D,E" gives "B  D".
    ''' With fewer than three fields, or no slash in the third field, the input is returned
    ''' unchanged.
    ''' </summary>
    Private Function DescriptionString(ByVal Complete As String) As String
        Dim RetVal As String = Complete

        Dim StringSplit() As String
        Dim DescriptionSplit() As String

        Try
            StringSplit = Complete.Split(",")
            If StringSplit.Length > 2 Then
                DescriptionSplit = StringSplit(2).Split("/")
                If DescriptionSplit.Length > 1 Then
                    RetVal = StringSplit(1) & "  " & DescriptionSplit(1)
                End If
            End If
        Catch ex As Exception
            ProgramLogging(ex.ToString)
        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Busy-waits until more than DelayTime milliseconds of Environment.TickCount have passed,
    ''' calling DoEvents on every pass so the UI stays responsive and other event handlers can run
    ''' during the wait. With DelayTime 50, the loop ends on the first pass where the difference is
    ''' 51 or more.
    ''' </summary>
    Private Sub Delay(ByVal DelayTime As Long)
        Dim T As Long = Environment.TickCount

        Do
            System.Windows.Forms.Application.DoEvents()
        Loop Until ((Environment.TickCount - T) > DelayTime)

    End Sub

#End Region

#Region "Instrument Info Window"

    ''' <summary>
    ''' Splits Instr.IDString on commas and shows field 1 as the type and field 3 as the software;
    ''' the third field, split on "/", gives the order number and the serial. Example: "A,B,C/D,E"
    ''' shows type B, order C, serial D and software E. The string needs at least four fields and a
    ''' slash in the third field; otherwise an index exception reaches the caller, possibly with
    ''' some boxes already filled.
    ''' </summary>
    Private Sub FillInstrumentInfo(ByVal Instr As InstrumentConnection)

        Dim StrArr() As String = Instr.IDString.Split(",")
        Dim OrderSerialArr() As String = StrArr(2).Split("/")

        ' UI
        InstrumentTypeTextBox.Text = StrArr(1)
        OrderNoTextBox.Text = OrderSerialArr(0)
        SerialTextBox.Text = OrderSerialArr(1)
        SoftwareTextBox.Text = StrArr(3)
        OptionsTextBox.Text = Instr.InstalledOptions

        ' The interface label comes from the prefix of the VISA resource string; "TCP" also
        ' matches resources beginning with TCPIP.
        If Instr.Resource.StartsWith("USB") Then
            InterfaceTextBox.Text = "USB"
        ElseIf Instr.Resource.StartsWith("GPIB") Then
            InterfaceTextBox.Text = "GPIB"
        ElseIf Instr.Resource.StartsWith("TCP") Then
            InterfaceTextBox.Text = "TCP/IP"
        Else
            InterfaceTextBox.Text = "unknown"
        End If
    End Sub

    ''' <summary>
    ''' Empties each box that FillInstrumentInfo fills; FindInstrument calls it once a scan has
    ''' found devices.
    ''' </summary>
    Private Sub ClearInstrumentInfo()
        'UI
        InstrumentTypeTextBox.Clear()
        OrderNoTextBox.Clear()
        SerialTextBox.Clear()
        SoftwareTextBox.Clear()
        OptionsTextBox.Clear()
        InterfaceTextBox.Clear()
    End Sub

#End Region

#Region " Logging"

    ''' <summary>
    ''' Asks NGx for its stored file list and offers the log CSV files in LogFileComboBox, followed
    ''' by a "Browse ..." entry that is added even when the instrument cannot be reached.
    ''' BeginUpdate and EndUpdate stop the list from redrawing on each Add.
    ''' </summary>
    Private Sub PopulateLogFileComboBox()
        Dim CurrentFileString As String
        Dim FolderFilesArr() As String

        LogFileComboBox.BeginUpdate()

        LogFileComboBox.Items.Clear()

        ' Reuses an open NGx session, or opens one on the resource text in
        ' TORNETRAResourceComboBox; the session is closed again below once the list has been read.
        If NGx.IsOpen = True OrElse OpenVISA(NGx, TORNETRAResourceComboBox.Text, 1000) Then
            CurrentFileString = VISAQuery(NGx, "DATA:LIST?")

            FolderFilesArr = CurrentFileString.Split(",")

            For Each File As String In FolderFilesArr

                ' The reply is split on every comma, and only pieces containing both ".csv" and
                ' "log-" are kept.
                If (File.Contains(".csv") And File.Contains("log-")) Then

                    ' Substring(1, Length - 2) drops the first and last character of each kept
                    ' piece, so a name wrapped in quote marks comes out bare.
                    LogFileComboBox.Items.Add(File.Substring(1, File.Length - 2))
                End If
            Next

            VISAClose(NGx)
        End If

        LogFileComboBox.Items.Add("Browse ...")

        LogFileComboBox.EndUpdate()

        ' Runs on both paths, whether or not the instrument answered.
        UpdateNGMVISAStatusLabel()

    End Sub

    ''' <summary>
    ''' Date part of the LOG:STIM value in SetLogging, written as year,month,day without zero
    ''' padding, so month 3 and day 7 appear as 3 and 7.
    ''' </summary>
    Private Function DateToString(ByVal DateToConvert As DateTime) As String
        Return DateToConvert.Year & "," & DateToConvert.Month & "," & DateToConvert.Day
    End Function

    ''' <summary>
    ''' Time part of the LOG:STIM value, written as hour,minute,second without padding: 9:05:00
    ''' gives "9,5,0".
    ''' </summary>
    Private Function TimeToString(ByVal TimeToConvert As DateTime) As String
        Return TimeToConvert.Hour & "," & TimeToConvert.Minute & "," & TimeToConvert.Second
    End Function

    ''' <summary>
    ''' Scans for instruments, drops every one whose identity string contains none of
    ''' InstrumentDesc, and lets the user pick among the rest. The chosen resource is written into
    ''' TORNETRAResourceComboBox and then identified.
    ''' </summary>
    Private Sub FindInstrument(ByVal Instr As InstrumentConnection, ByVal InstrumentDesc() As String)
        Dim GPIBAddress() As String = {}
        Dim GPIBIdentString() As String = {}
        Dim TCPIPAddress() As String = {}
        Dim TCPIPIdentString() As String = {}
        Dim USBAddress() As String = {}
        Dim USBIdentString() As String = {}

        Dim p As Integer
        Dim l As Integer
        Dim i As Integer
        Dim Found As Boolean
        Dim GPIBBuff1() As String
        Dim GPIBBuff2() As String
        Dim USBBuff1() As String
        Dim USBBuff2() As String

        Dim InstConnDialog As New InstConn()
        With InstConnDialog
            .StartPosition = FormStartPosition.Manual
            .Location = CenterWindow(Me, InstConnDialog)

            ' Nothing is passed for the TCPIP arrays, so TCPIPAddress and TCPIPIdentString stay
            ' the empty arrays declared above.
            If FindVISADevices(Instr, GPIBAddress, Nothing, USBAddress, GPIBIdentString, Nothing, USBIdentString) Then
                ClearInstrumentInfo()
                ' Filtering runs only when each address has a matching identity string. p indexes
                ' the current entry and advances only when that entry is kept. A rejected entry is
                ' removed by copying both arrays into new arrays one element shorter, so the next
                ' entry slides into position p. Example with the idents X, Y-match, Z and the
                ' description "match": X is removed and p stays 0, Y-match is kept and p becomes
                ' 1, Z is removed, and one entry remains.
                If (GPIBAddress.Length > 0 And GPIBIdentString.Length = GPIBAddress.Length) Then
                    p = 0
                    Do
                        Found = False
                        ' An identity string is kept if it contains any InstrumentDesc entry; an
                        ' empty InstrumentDesc keeps none.
                        For l = 0 To InstrumentDesc.Length - 1
                            If GPIBIdentString(p).Contains(InstrumentDesc(l)) Then
                                Found = True
                            End If
                        Next

                        If Not Found Then
                            ' Removing the last remaining entry makes ReDim with upper bound -1
                            ' produce an empty array, and the Loop Until test p >= 0 then ends the
                            ' loop.
                            ReDim GPIBBuff1(GPIBAddress.Length - 2)
                            ReDim GPIBBuff2(GPIBIdentString.Length - 2)

                            For i = 0 To p - 1
                                GPIBBuff1(i) = GPIBAddress(i)
                                GPIBBuff2(i) = GPIBIdentString(i)
                            Next

                            For i = p To GPIBAddress.Length - 2
                                GPIBBuff1(i) = GPIBAddress(i + 1)
                                GPIBBuff2(i) = GPIBIdentString(i + 1)
                            Next

                            GPIBAddress = GPIBBuff1
                            GPIBIdentString = GPIBBuff2
                        Else
                            p += 1
                        End If

                    Loop Until p >= GPIBAddress.Length
                End If
                ' Same in-place filtering as for GPIB, applied to the USB address and identity
                ' pairs.
                If (USBAddress.Length > 0 And USBIdentString.Length = USBAddress.Length) Then
                    p = 0
                    Do
                        Found = False
                        For l = 0 To InstrumentDesc.Length - 1
                            If USBIdentString(p).Contains(InstrumentDesc(l)) Then
                                Found = True
                            End If
                        Next

                        If Not Found Then
                            ReDim USBBuff1(USBAddress.Length - 2)
                            ReDim USBBuff2(USBIdentString.Length - 2)

                            For i = 0 To p - 1
                                USBBuff1(i) = USBAddress(i)
                                USBBuff2(i) = USBIdentString(i)
                            Next

                            For i = p To USBAddress.Length - 2
                                USBBuff1(i) = USBAddress(i + 1)
                                USBBuff2(i) = USBIdentString(i + 1)
                            Next

                            USBAddress = USBBuff1
                            USBIdentString = USBBuff2
                        Else
                            p += 1
                        End If

                    Loop Until p >= USBAddress.Length
                End If

                .InstrumentDesc = InstrumentDesc
                .GPIBAddresses = GPIBAddress
                .GBIBIdentStrings = GPIBIdentString
                .TCPIPAddresses = TCPIPAddress
                .TCPIPIdentStrings = TCPIPIdentString
                .USBAddresses = USBAddress
                .USBIdentStrings = USBIdentString
                ' Found is reset here, so the three checks below depend only on the array lengths:
                ' a list holding exactly one entry is preselected in the dialog.
                .Found = False

                If Not (.Found) And GPIBAddress.Length = 1 Then
                    .SelectedGPIBIndex = 0
                End If

                If Not (.Found) And TCPIPAddress.Length = 1 Then
                    .SelectedTCPIPIndex = 0
                End If

                If Not (.Found) And USBAddress.Length = 1 Then
                    .SelectedUSBIndex = 0
                End If

                ' show dialog and check for selection of GPIB and USB Addresses
                If (.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                    ' close 
                    VISAClose(Instr)

                    ' Once the previous session on Instr is closed, each connection type builds
                    ' its resource text differently: GPIB wraps the filtered address in
                    ' GPIB0::...::INSTR, TCPIP uses the dialog's address as is, and USB wraps the
                    ' dialog's address in USB0::...::INSTR. NGMIDQuery runs only after the new
                    ' text is in the combo box.
                    If (Not GPIBAddress Is Nothing) And (Not .SelectedGPIBIndex = -1) And .ConnectionType = "GPIB" Then
                        TORNETRAResourceComboBox.Text = "GPIB0::" & GPIBAddress(.SelectedGPIBIndex) & "::INSTR"

                        NGMIDQuery()
                    End If


                    If (Not TCPIPAddress Is Nothing) And (Not .SelectedTCPIPIndex = -1) And .ConnectionType = "TCPIP" Then
                        TORNETRAResourceComboBox.Text = .SelectedTCPIPAddress

                        NGMIDQuery()
                    End If

                    If (Not USBAddress Is Nothing) And (Not .SelectedUSBIndex = -1) And .ConnectionType = "USB" Then
                        TORNETRAResourceComboBox.Text = "USB0::" & .SelectedUSBAddress & "::INSTR"

                        NGMIDQuery()
                    End If
                End If
            Else
                MessageBox.Show("No NGx devices found.", "NGx Remote Connection", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

        End With
    End Sub

    ''' <summary>
    ''' Sends the normal logging setup from the form's controls to NGx: first the interval, then the
    ''' mode chosen by the radio buttons, together with its count, duration or start time. Nothing
    ''' is sent while FastSpeedRadioButton is checked, although the session is still opened and
    ''' closed. An AbortException is reported as an aborted setup; any other exception is logged and
    ''' reported as an error.
    ''' </summary>
    Private Sub SetLogging()

        Try
            If NGx.IsOpen = True OrElse OpenVISA(NGx, TORNETRAResourceComboBox.Text, 500) Then

                If (Not FastSpeedRadioButton.Checked) Then

                    SCPIWrite(NGx, "LOG:INT " & LoggingIntervalNumericUpDown.Value.ToString)

                    If (UnlimitedModeRadioButton.Checked) Then
                        SCPIWrite(NGx, "LOG:MODE UNL")
                    End If
                    If (CountModeRadioButton.Checked) Then
                        SCPIWrite(NGx, "LOG:MODE COUN")
                        SCPIWrite(NGx, "LOG:COUN " & LoggingCountNumericUpDown.Value.ToString)
                    End If
                    If (DurationModeRadioButton.Checked) Then
                        SCPIWrite(NGx, "LOG:MODE DUR")
                        SCPIWrite(NGx, "LOG:DUR " & LoggingDurationNumericUpDown.Value.ToString)
                    End If
                    If (SpanModeRadioButton.Checked) Then
                        SCPIWrite(NGx, "LOG:MODE SPAN")
                        ' Span mode sends the start as six comma fields,
                        ' year,month,day,hour,minute,second, taking the date from the date picker
                        ' and the time from the time picker.
                        SCPIWrite(NGx, "LOG:STIM " & DateToString(LoggingDatePicker.Value) & "," & TimeToString(LoggingTimePicker.Value))
                        SCPIWrite(NGx, "LOG:DUR " & LoggingDurationNumericUpDown.Value.ToString)
                    End If

                    ' The trigger command is sent only when option K103 is reported as installed.
                    ' If the write throws while the box is ticked, the user is told and the box is
                    ' cleared; an error with the box unticked is ignored.
                    If NGx.HasOptionInstalled("K103") Then
                        Try
                            If TriggeredLoggingCheckBox.Checked Then
                                SCPIWrite(NGx, "LOG:TRIG 1")
                            Else
                                SCPIWrite(NGx, "LOG:TRIG 0")
                            End If
                        Catch ex As Exception
                            If TriggeredLoggingCheckBox.Checked Then
                                MessageBox.Show("Trigger not supported.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                TriggeredLoggingCheckBox.Checked = False
                            End If

                        End Try

                    End If

                End If

                VISAClose(NGx)
            End If

            UpdateNGMVISAStatusLabel()
        Catch err As AbortException
            MessageBox.Show(err.Message & vbCrLf & "Setup of logging aborted.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        Catch ex As Exception
            ProgramLogging(ex.ToString)
            MessageBox.Show("Error during setup of logging.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try


    End Sub

#End Region


#Region "Fast Logging"

    ''' <summary>
    ''' Shows a WaitingForTrigger window and, about every 50 ms, reads
    ''' STAT:QUES:INST:ISUM&lt;Channel&gt;:COND? until the reading has any bit of mask 6144 set or
    ''' the user cancels. Returns True only in the bit case; a cancel, or an exception (which is
    ''' logged), returns False. Finally disposes the window in every case.
    ''' </summary>
    Private Function WaitForFLogTrigger(ByVal Channel As Byte) As Boolean
        Dim RetVal As Boolean = False
        Dim ov As Long
        Dim FloatValue As Double
        Dim ValueStr As String
        Dim TriggerWin As WaitingForTrigger = New WaitingForTrigger

        Try
            TriggerWin.Show()
            ' Uses the same centring arithmetic as CenterWindow, but with explicit CInt, and only
            ' after Show; DoEvents then lets the window paint before polling starts.
            TriggerWin.Location = New System.Drawing.Point(Me.Location.X + CInt(0.5 * (Me.Width - TriggerWin.Width)), Me.Location.Y + CInt(0.5 * (Me.Height - TriggerWin.Height)))
            System.Windows.Forms.Application.DoEvents()

            Do
                Delay(50)

                ValueStr = SCPIQueryNC(NGx, "STAT:QUES:INST:ISUM" & Channel.ToString & ":COND?")

                ' Val reads the leading number of the reply and gives 0 when there is none, so an
                ' unreadable reply counts as no trigger. Example: "2048" gives 2048 And 6144 =
                ' 2048, which is above 0, so the wait ends; "1" gives 0, so polling continues.
                FloatValue = Val(ValueStr) ' double value

                ' Assigning to a Long converts the Double, so the bitwise And works on an integer.
                ov = FloatValue
                RetVal = ((ov And 6144) > 0)

            Loop Until (TriggerWin.Cancelled Or RetVal)
            TriggerWin.Close()

        Catch ex As Exception
            ProgramLogging(ex.ToString)
        Finally
            TriggerWin.Dispose()
        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Watches each channel whose logging checkbox is ticked, selecting it with INST n before
    ''' querying its ISUM condition. RetVal is ORed across channels and passes, so one channel
    ''' showing a bit of mask 6144 ends the wait. With neither box ticked, nothing is queried and
    ''' only Cancel ends the loop.
    ''' </summary>
    Private Function WaitForFLogTrigger() As Boolean
        Dim ch As Byte
        Dim ChCheckBoxArr() As CheckBox = {LoggingCh1CheckBox, LoggingCh2CheckBox}
        Dim ValueStr As String
        Dim RetVal As Boolean = False
        Dim TriggerWin As WaitingForTrigger = New WaitingForTrigger

        Try
            TriggerWin.Show()
            TriggerWin.Location = New System.Drawing.Point(Me.Location.X + CInt(0.5 * (Me.Width - TriggerWin.Width)), Me.Location.Y + CInt(0.5 * (Me.Height - TriggerWin.Height)))
            System.Windows.Forms.Application.DoEvents()

            Do
                Delay(50)
                For ch = 1 To 2
                    ' ch runs from 1 to 2 while the checkbox array is zero-based, hence ch - 1.
                    If (ChCheckBoxArr(ch - 1).Checked) Then
                        SCPIWriteNC(NGx, "INST " & ch.ToString)

                        ValueStr = SCPIQueryNC(NGx, "STAT:QUES:INST:ISUM" & ch.ToString & ":COND?")

                        RetVal = (RetVal Or ((Val(ValueStr) And 6144) > 0))
                    End If
                Next
            Loop Until (TriggerWin.Cancelled Or RetVal)
            TriggerWin.Close()

        Catch ex As Exception
            ProgramLogging(ex.ToString)
        Finally
            TriggerWin.Dispose()
        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Same window handling and polling as WaitForFLogTrigger, but it reads STAT:OPER:COND? and
    ''' waits for mask 1024, with no channel selected first. Example: a reply of "1024" ends the
    ''' wait with True, while "0" keeps polling.
    ''' </summary>
    Private Function WaitForLogTrigger() As Boolean
        Dim ValueStr As String
        Dim OpCond As Long
        Dim FloatValue As Double
        Dim RetVal As Boolean = False
        Dim TriggerWin As WaitingForTrigger = New WaitingForTrigger

        Try
            TriggerWin.Show()
            TriggerWin.Location = New System.Drawing.Point(Me.Location.X + CInt(0.5 * (Me.Width - TriggerWin.Width)), Me.Location.Y + CInt(0.5 * (Me.Height - TriggerWin.Height)))
            System.Windows.Forms.Application.DoEvents()

            Do
                Delay(50)

                ValueStr = SCPIQueryNC(NGx, "STAT:OPER:COND?")

                FloatValue = Val(ValueStr) ' double value

                OpCond = FloatValue
                RetVal = ((OpCond And 1024) > 0)

            Loop Until (TriggerWin.Cancelled Or RetVal)
            TriggerWin.Close()

        Catch ex As Exception
            ProgramLogging(ex.ToString)
        Finally
            TriggerWin.Dispose()
        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Configures fast logging on the channels flagged by Ch1 and Ch2. A first pass switches FLOG
    ''' off on every flagged channel. Only then does a second pass select each channel in turn and
    ''' send its current range, sample rate, target, output and status masks, plus trigger settings
    ''' when option K103 is present. Errors outside the trigger block are logged and reported in a
    ''' message box.
    ''' </summary>
    Private Sub SetFLogging(ByVal Ch1 As Boolean, ByVal Ch2 As Boolean)
        Dim ch As Integer
        Dim FastLoggingChArr() As Boolean = {Ch1, Ch2}
        Dim UpshiftApproach As String = ""

        Try
            If NGx.IsOpen = True OrElse OpenVISA(NGx, TORNETRAResourceComboBox.Text, 1000) Then
                ' FLOG not active
                For ch = 1 To 2
                    If FastLoggingChArr(ch - 1) Then
                        SCPIWriteNC(NGx, "INST " & ch.ToString)
                        SCPIWriteNC(NGx, "FLOG:STATE 0")
                    End If
                Next

                For ch = 1 To 2
                    If FastLoggingChArr(ch - 1) Then
                        SCPIWriteNC(NGx, "INST " & ch.ToString)

                        ' With autorange chosen, NGU instruments also receive the
                        ' AutorangeSettings values: upshift approach, both thresholds and the
                        ' smallest range, plus dead time and interpolation unless these are left
                        ' at NaN or empty. Other instruments only receive AUTO 1.
                        If (CurrentAutoRangeRadioButton.Checked) Then
                            SCPIWriteNC(NGx, "SENSe:CURRent:RANGe:AUTO 1;*WAI")
                            If NGx.IsNGU Then
                                ' Upshift/Downshift approach
                                Select Case AutorangeSettings.UpshiftApproach
                                    Case NGUUpshiftApproach.Stepwise
                                        UpshiftApproach = "STEP"
                                    Case Else
                                        UpshiftApproach = "TOP"
                                End Select
                                SCPIWriteNC(NGx, "SENS:CURR:RANG:AUTO:UP:APPRoach " & UpshiftApproach & ";*WAI")

                                ' Upshift/Downshift thresholds
                                SCPIWriteNC(NGx, "SENS:CURR:RANG:AUTO:UP:THR " & AutorangeSettings.UpshiftThreshold.ToString & ";*WAI")
                                SCPIWriteNC(NGx, "SENS:CURR:RANG:AUTO:DOWN:THR " & AutorangeSettings.DownshiftThreshold.ToString & ";*WAI")

                                ' Smallest range
                                Select Case AutorangeSettings.SmallestRange
                                    ' UpshiftApproach is reused here to hold the smallest-range
                                    ' text: uA10 maps to 1E-5, mA1 to 1E-3, mA10 to 1E-2, and any
                                    ' other value to 0.1.
                                    Case NGUSmallestRange.uA10
                                        UpshiftApproach = "1E-5"
                                    Case NGUSmallestRange.mA1
                                        UpshiftApproach = "1E-3"
                                    Case NGUSmallestRange.mA10
                                        UpshiftApproach = "1E-2"
                                    Case Else
                                        UpshiftApproach = "0.1"
                                End Select
                                SCPIWriteNC(NGx, "SENSe:CURRent:RANGe:AUTO:DOWN:MIN " & UpshiftApproach & ";*WAI")

                                ' Deadtime / Interpolation
                                If (Not (Double.IsNaN(AutorangeSettings.DeadTime))) Then
                                    SCPIWriteNC(NGx, "FLOG:DTIME " & AutorangeSettings.DeadTime.ToString & ";*WAI")
                                End If

                                If Not AutorangeSettings.InterpolationType = "" Then
                                    SCPIWriteNC(NGx, "FLOG:INT " & AutorangeSettings.InterpolationType & ";*WAI")
                                End If
                            End If

                        Else
                            SCPIWriteNC(NGx, "SENSe:CURRent:RANGe:AUTO 0;*WAI")
                            ' The first checked range button wins; if none is checked, autorange
                            ' is still switched off but no range command is sent.
                            If (Current10ARangeRadioButton.Checked) Then
                                SCPIWriteNC(NGx, "SENSe:CURRent:RANGe 10;*WAI")
                            ElseIf (Current3ARangeRadioButton.Checked) Then
                                SCPIWriteNC(NGx, "SENSe:CURRent:RANGe 3;*WAI")
                            ElseIf (Current2ARangeRadioButton.Checked) Then
                                SCPIWriteNC(NGx, "SENSe:CURRent:RANGe 2;*WAI")
                            ElseIf (Current1ARangeRadioButton.Checked) Then
                                SCPIWriteNC(NGx, "SENSe:CURRent:RANGe 1;*WAI")
                            ElseIf (Current100mARangeRadioButton.Checked) Then
                                SCPIWriteNC(NGx, "SENSe:CURRent:RANGe 0.1;*WAI")
                            ElseIf (Current10mARangeRadioButton.Checked) Then
                                SCPIWriteNC(NGx, "SENSe:CURRent:RANGe 1E-2;*WAI")
                            ElseIf (Current1mARangeRadioButton.Checked) Then
                                SCPIWriteNC(NGx, "SENSe:CURRent:RANGe 1E-3;*WAI")
                            ElseIf (Current10uARangeRadioButton.Checked) Then
                                SCPIWriteNC(NGx, "SENSe:CURRent:RANGe 1E-5;*WAI")
                            End If
                        End If

                        ' set SampleRate
                        SCPIWriteNC(NGx, "FLOG:SRATe " & SRateString(SampleRateComboBox.SelectedIndex))
                        SCPIWriteNC(NGx, "*WAI")

                        ' set Target to SCPI
                        SCPIWriteNC(NGx, "FLOG:TARGet SCPI")

                        ' select output,
                        SCPIWriteNC(NGx, "OUTP:SEL 1")

                        ' set output on
                        SCPIWriteNC(NGx, "OUTP 1")

                        ' Each flagged channel's ISUM operation status gets enable and
                        ' positive-transition masks of 4096 and a negative-transition mask of 0,
                        ' so under the SCPI status model that bit is latched only on its rising
                        ' edge.
                        SCPIWriteNC(NGx, "STATus:OPERation:INST:ISUM" & ch.ToString & ":ENABle 4096")
                        SCPIWriteNC(NGx, "STATus:OPERation:INST:ISUM" & ch.ToString & ":PTRansition 4096")
                        SCPIWriteNC(NGx, "STATus:OPERation:INST:ISUM" & ch.ToString & ":NTRansition 0")

                        ' set Trigger
                        If NGx.HasOptionInstalled("K103") Then
                            ' A ticked TriggeredFLogCheckBox sets the DIO trigger source with pin
                            ' EXT, enables FLOG:TRIG and sends TRIGger 1; an unticked box sends
                            ' FLOG:TRIG 0. Failures here are only logged, so the remaining
                            ' channels are still configured.
                            Try
                                If TriggeredFLogCheckBox.Checked Then
                                    SCPIWriteNC(NGx, "TRIGger:SOURce DIO")
                                    SCPIWriteNC(NGx, "TRIGger:SOURce:DIO:PIN EXT")
                                    SCPIWrite(NGx, "FLOG:TRIG 1")

                                    SCPIWriteNC(NGx, "TRIGger 1")
                                Else
                                    SCPIWrite(NGx, "FLOG:TRIG 0")
                                End If
                            Catch ex As Exception
                                ProgramLogging(ex.ToString)
                            End Try
                        End If
                    End If
                Next

            End If
        Catch ex As Exception
            ProgramLogging(ex.ToString)
            MessageBox.Show("Error during configuration of fast logging.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try

    End Sub

#End Region

End Class
