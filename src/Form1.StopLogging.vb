Option Explicit On

Imports System.IO
Imports System.IO.Ports
Imports System.Math
Imports System.Runtime.InteropServices.Marshal
Imports System.Threading
Imports Microsoft.Win32
Imports NationalInstruments.UI

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '' NGx connection

    '' Variables to handle fast logging

    '' Channel monitor display with rolling plot

    Private Sub StopLogging()

        Dim LoggingCheckBox() As CheckBox = {LoggingCh1CheckBox, LoggingCh2CheckBox}

        Dim Cleaned As Boolean = True
        Dim BoxClean As New Announcement

        Try

            ' Stopped before any instrument traffic and not restarted here.
            WatchdogTimer.Stop()

            '' Try and open VISA session to instrument if not already done
            If NGx.IsOpen OrElse OpenVISA(NGx, TORNETRAResourceComboBox.Text, 1000) Then

                If FastSpeedRadioButton.Checked Then
                    FLogTimer.Stop()

                    '' Check if different channels should be logged onto different files depending on file format
                    Dim Channel As Integer
                    ' Fast logging covers only channels 1 and 2; data collection covers 1 to 4.
                    For Channel = 1 To 2
                        If LoggingCheckBox(Channel - 1).Checked Then

                            '' Switch off logging for each selected channel
                            SCPIWriteNC(NGx, "INST " & Channel.ToString())
                            ' FLOG 0 acts on the channel chosen by the preceding INST, so these
                            ' two writes must stay in this order.
                            SCPIWriteNC(NGx, "FLOG 0")
                            If TriggeredFLogCheckBox.Checked AndAlso NGx.HasOptionInstalled("K103") Then
                                Try
                                    SCPIWriteNC(NGx, "FLOG:TRIGgered 0")
                                Catch ex As Exception
                                    MessageBox.Show("Triggered fast logging not available.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    TriggeredLoggingCheckBox.Checked = False
                                End Try
                            End If

                            '' Adapt Rolling plot for selected channels
                            If RollingChart(Channel - 1) IsNot Nothing Then
                                Try
                                    RollingChart(Channel - 1).Live = False
                                    RollingChart(Channel - 1).AutoRescan = True
                                    RollingChart(Channel - 1).ShowControls()
                                Catch ex As Exception
                                    ProgramLogging("Suppressed message: " & ex.ToString)
                                End Try

                            End If

                            If FLogFileTextBox.Text <> "" Then

                                Dim FLogCoreFileName As String

                                ' Replace also removes the backslash of "...\", so DataFolder must
                                ' end with one: "C:\Data\" and "...\run.raw" give
                                ' "C:\Data\run.raw". Every occurrence is replaced, not only the
                                ' leading one.
                                If FLogFileTextBox.Text.StartsWith("...\") Then
                                    FLogCoreFileName = FLogFileTextBox.Text.Replace("...\", DataFolder)
                                Else
                                    FLogCoreFileName = FLogFileTextBox.Text
                                End If

                                ' With both channels selected, each channel gets its own file:
                                ' "C:\Data\run.csv" becomes "C:\Data\run-Ch2.raw". The forced .raw
                                ' ending makes SaveFlog write binary, never CSV, in this case.
                                If LoggingCheckBox(0).Checked And LoggingCheckBox(1).Checked Then
                                    FLogCoreFileName = FLogCoreFileName.Substring(0, FLogCoreFileName.LastIndexOf("."c)) & "-Ch" & Channel.ToString & ".raw"
                                End If

                                ' Close disposes a modeless form, so a second channel needs a
                                ' fresh box.
                                If BoxClean.IsDisposed Then BoxClean = New Announcement

                                With BoxClean
                                    .StartPosition = FormStartPosition.Manual
                                    .Location = CenterWindow(Me, BoxClean)
                                    .InfoText = "Saving data ..."
                                    .Show()
                                End With
                                ' Lets the box paint before the blocking save.
                                Application.DoEvents()

                                ' And, not AndAlso, so SaveFlog still runs for later channels
                                ' after a failure. Cleaned then stays False, which skips the chart
                                ' renaming below and keeps the temp files.
                                Cleaned = Cleaned And SaveFlog(FLogFileName & "_" & Channel.ToString & "_1.raw", FLogCoreFileName, True)

                                BoxClean.Close()

                                '' Adapt rolling plot file names if cleaning processing done successfully
                                If Cleaned And RollingChart(Channel - 1) IsNot Nothing Then
                                    Try
                                        ' Drops the last four characters, the extension with its
                                        ' dot: "C:\Data\run-Ch1.raw" gives "C:\Data\run-Ch1".
                                        RollingChart(Channel - 1).CoreFileName = FLogCoreFileName.Substring(0, FLogCoreFileName.Length - 4)
                                        RollingChart(Channel - 1).FileCount = 1
                                        RollingChart(Channel - 1).Text = FLogFileTextBox.Text
                                    Catch ex As Exception
                                        ProgramLogging("Suppressed message: " & ex.ToString)
                                    End Try
                                    If LiveValueBox(Channel - 1) IsNot Nothing Then LiveValueBox(Channel - 1).Title = FLogFileTextBox.Text
                                End If
                            End If
                        End If
                    Next Channel

                    '' Remove raw fast log files including channel info and in temp folder if data processing successfull
                    If (FLogFileTextBox.Text <> "") And Cleaned Then
                        Try
                            Dim FileName As String
                            '' Clear the several channel raw fast logging files
                            For Each FileName In Directory.GetFiles(FLogFileName.Substring(0, FLogFileName.LastIndexOf("\"c)))
                                File.Delete(FileName)
                            Next FileName
                            '' Remove temp folder
                            Directory.Delete(FLogFileName.Substring(0, FLogFileName.LastIndexOf("\"c)))
                        Catch ex As Exception
                            ProgramLogging(ex.ToString)
                        End Try
                    End If
                Else
                    LogTimer.Stop()

                    If DataCollectionRadioButton.Checked Then
                        Dim Channel As Integer
                        ' Only file number 97 is closed here; the per-channel stop closes 97 +
                        ' Channel.
                        FileClose(97)
                        For Channel = 1 To 4
                            If DCChCheckBox(Channel - 1).Checked Then
                                If RollingChart(Channel - 1) IsNot Nothing Then
                                    Try
                                        RollingChart(Channel - 1).Live = False
                                        RollingChart(Channel - 1).AutoRescan = True
                                        RollingChart(Channel - 1).ShowControls()
                                    Catch ex As Exception
                                        ProgramLogging("Suppressed message: " & ex.ToString)
                                    End Try
                                End If
                            End If
                        Next Channel
                    Else
                        SCPIWriteNC(NGx, "LOG OFF")

                        '' Updating log file combobox 
                        PopulateLogFileComboBox()
                        SortLogFiles()
                    End If
                End If

            End If

            '' Update active resources in NGxVISAResourceComboBox and set appropriate resource
            UpdateNGMVISAStatusLabel()

        Catch ex1 As AbortException
            MessageBox.Show(ex1.Message & vbCrLf & "Stop of logging aborted.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex2 As Exception
            ProgramLogging(ex2.ToString)
            MessageBox.Show("Error during stop of logging.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' The reset and re-enable run whether or not stopping succeeded.
        LoggingProgressBar.Value = 0

        '' Enable control elements
        EnableControls(True)

    End Sub

    ''' <summary>
    ''' Channel is a zero-based index, with 0 selecting Ch1Timer. File number 97 + Channel is
    ''' closed, so indexes 0 to 3 use 97 to 100. Indexes above 3 throw, are logged and are shown.
    ''' </summary>
    Private Sub StopLogging(ByVal Channel As Byte)


        Dim TimerArray() As System.Windows.Forms.Timer = {Ch1Timer, Ch2Timer, Ch3Timer, Ch4Timer}

        Try

            WatchdogTimer.Stop()

            TimerArray(Channel).Stop()

            FileClose(97 + Channel)
            DCChannelButton(Channel).BackColor = Color.Transparent
            LogRunning(Channel) = False

            If RollingChart(Channel) IsNot Nothing Then
                RollingChart(Channel).Live = False
                RollingChart(Channel).AutoRescan = True
                RollingChart(Channel).ShowControls()
            End If


        Catch ex As Exception
            ProgramLogging(ex.ToString)
            MessageBox.Show("Error during stop of logging.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        '' Enable control elements
        EnableControls(True)

    End Sub

    Private Sub SetTORNETRADateTime()

        ' Taken once so that time and date come from the same instant.
        Dim DT As Date = Date.Now

        Try

            '' Try and open VISA session to instrument if not already done
            If NGx.IsOpen OrElse OpenVISA(NGx, TORNETRAResourceComboBox.Text, 1000) Then

                SCPIWrite(NGx, "SYST:TIME " & TimeToString(DT))
                SCPIWrite(NGx, "SYST:DATE " & DateToString(DT))

                '' Switch VISA session of to instrument 
                VISAClose(NGx)

            End If

            '' Update active resources in NGxVISAResourceComboBox and set appropriate resource
            UpdateNGMVISAStatusLabel()

        Catch ex1 As AbortException
            MessageBox.Show(ex1.Message & vbCrLf & "NGx time setting aborted.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex2 As Exception
            ProgramLogging(ex2.ToString)
            MessageBox.Show("Error during NGx time setting.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub SaveLogFile()

        Dim ReadString As String = ""
        Dim TransWin As New TransferringData

        Try

            '' Load save file dialog
            With SaveFileDialog1
                .InitialDirectory = DataFolder
                .Filter = "comma-separated text files (*.csv)|*.csv"
                If .ShowDialog = DialogResult.OK Then

                    '' Try and open VISA session to instrument if not already done
                    If NGx.IsOpen OrElse OpenVISA(NGx, TORNETRAResourceComboBox.Text, 1000) Then

                        TransWin.Show()
                        TransWin.Location = _
                            New Point(Location.X + CInt(0.5 * (Width - TransWin.Width)), _
                                      Location.Y + CInt(0.5 * (Height - TransWin.Height)))
                        Application.DoEvents()

                        '' Read log data from NGx
                        If VISAWrite(NGx, "DATA:DATA? '" & LogFileComboBox.SelectedItem & "'" & vbLf) Then

                            '' Create file
                            Try
                                FileOpen(11, .FileName, OpenMode.Output)

                            Catch ex As Exception
                                MessageBox.Show("Error opening log file '" & .FileName & "'.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                ProgramLogging(ex.ToString)
                                Exit Sub
                            End Try

                            Do
                                ' Reads in 1024-character chunks; the loop ends only on a shorter
                                ' read.
                                VISARead(NGx, 1024, ReadString)
                                ' Print adds no line break, so the file holds the text exactly as
                                ' received.
                                Print(11, ReadString)
                            Loop While ReadString.Length = 1024

                            FileClose(11)
                        End If

                        '' Update active resources in NGxVISAResourceComboBox and set appropriate resource
                        UpdateNGMVISAStatusLabel()

                    End If

                End If
            End With

        Catch ex As Exception
            ' FileClose() with no number closes every file opened with FileOpen, not just number
            ' 11.
            FileClose()
            ProgramLogging(ex.ToString)
            MessageBox.Show("Error during saving of log file.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Try
            TransWin.Close()
        Catch ex As Exception
            ProgramLogging(ex.ToString)
        End Try

    End Sub

    Private Sub AppendFlogData(ByVal PathName As String, ByVal SamplePeriod As Double, ByRef Count As Integer)
        Dim time As Single
        Dim Volt As Single = 0
        Dim Current As Single = 0

        Dim DS As FileStream = New FileStream(PathName, FileMode.Open)
        Dim Br As BinaryReader = New BinaryReader(DS)

        DS.Position = 0

        ' Loops while at least 8 bytes remain; a partial last record is ignored.
        While DS.Position < (DS.Length - 7)
            time = CSng(Count * SamplePeriod)
            Volt = Br.ReadSingle()
            Current = Br.ReadSingle

            PrintLine(44, time.ToString & "," & Volt.ToString & "," & Current.ToString)
            Count += 1
        End While

        Try
            '' Finally Close the FileStream
            If DS IsNot Nothing Then
                Br = Nothing
                DS.Close()
            End If

        Catch ex As Exception
            ProgramLogging(ex.ToString)
        End Try

    End Sub

    Private Function SaveFlog(ByVal OpenPathName As String, ByVal SavePathName As String, ByVal AllFiles As Boolean) As Boolean
        '' ********************************************************************************************
        '' For the following definitions there has been information from 
        '' http://de.wikibooks.org/wiki/Visual_Basic_.NET
        '' http://www.vbarsenal.com/manipulating-image-in-filestream-and-binarywriterbinaryreader-vb-net.html
        '' http://www.vbforums.com/showthread.php?246422-How-to-read-a-Binary-File-in-Visual-Basic-Net
        '' ********************************************************************************************

        Dim SRecF As IO.FileStream
        Dim SBrdr As BinaryReader
        Dim SFWrtr As BinaryWriter
        Dim StringBuffer As String
        Dim nPixels As Long
        Dim FileCount1 As Integer
        Dim FileCount2 As Integer
        Dim SrcFNm As String
        Dim MetaFileName As String
        Dim InfDataFileName As String
        Dim InfFileName As String
        Dim StartString As String = ""
        Dim SampleRateString As String = ""
        Dim SamplePeriod As Double
        Dim FLogSampleRate As Integer
        Dim ReturnValue As Boolean = False

        '' Timestamp, U, I each 4 bytes
        SamplePeriod = 1 / SRate(SampleRateComboBox.SelectedIndex)
        nPixels = 0
        FileCount1 = 0
        FileCount2 = 0
        Try
            '' Disable control elements
            EnableControls(False)

            '' Display announcement
            With AnnouncementBox
                .StartPosition = FormStartPosition.Manual
                .Location = CenterWindow(Me, AnnouncementBox)
                .InfoText = "Saving data ..."
                .Show()
            End With

            '' Isolate source file path name
            InfDataFileName = OpenPathName.Remove(OpenPathName.LastIndexOf("."c))
            ' The stem is cut after its last underscore so part numbers can be appended.
            ' "C:\T\flog_1_1.raw" gives the prefix "C:\T\flog_1_", and the parts are
            ' "flog_1_1.raw", "flog_1_2.raw" and so on. Without an underscore the whole stem
            ' is the prefix.
            If InfDataFileName.Contains("_") Then
                InfDataFileName = InfDataFileName.Remove(InfDataFileName.LastIndexOf("_"c) + 1)
            End If

            '' If destination file exists, delete it before proceeding
            If File.Exists(SavePathName) Then File.Delete(SavePathName)

            '' Read info file to read sample rate and start
            ' A file saved at stop ("run-Ch1.raw") has its own .inf beside it ("run-Ch1.inf").
            InfFileName = InfDataFileName.Remove(InfDataFileName.Length - 3) & ".inf"
            If Not File.Exists(InfFileName) Then InfFileName = OpenPathName.Remove(OpenPathName.LastIndexOf("."c)) & ".inf"
            If File.Exists(InfFileName) Then
                ' Expected .inf layout: "RS_FLOG", sample rate, start, and an optional record
                ' count. Any other first line leaves the combo-box sample period in place.
                FileOpen(33, InfFileName, OpenMode.Input)
                StringBuffer = LineInput(33)
                If StringBuffer.StartsWith("RS_FLOG") Then
                    SampleRateString = LineInput(33)
                    ' Val takes the leading number of the line and gives 0 when there is none.
                    FLogSampleRate = CInt(Val(SampleRateString))
                    '' Derive sample period from info file entry
                    SamplePeriod = 1 / FLogSampleRate
                    StartString = LineInput(33)
                End If
                FileClose(33)
            End If

            '' Determine file format of file to be saved and act accordingly
            If SavePathName.EndsWith(".csv") Then

                If SamplePeriod = -1.0 Then
                    '' Derive sample period from sample rate box selection and test whether sample rate box holds a valid selection
                    If SampleRateComboBox.SelectedIndex > -1 Then
                        '' Derive the sample period from given sample rate selection in DirIn preceeding combo box
                        SamplePeriod = 1 / SRate(SampleRateComboBox.SelectedIndex)
                    Else
                        MessageBox.Show("No sample rate specified." & vbCrLf & "Select sample rate and re-try!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If

                '' Open data file again to save data including counter index
                FileOpen(44, SavePathName, OpenMode.Output)

                '' Add header to file
                PrintLine(44, "#Logging Sample Rate," & SampleRateString)

                '' In case start is known, add to header of converted file
                PrintLine(44, "#Logging Start," & StartString)

                '' Add header to file
                PrintLine(44, "Timestamp,U[V],I[A]")

                '' Append data from each data raw file to previewing part and add new line each data set
                If AllFiles Then
                    '' Determine what the highest file counter integer can be
                    Do
                        ' Counts consecutive parts from 1 and stops at the first missing number.
                        ' With parts 1, 2 and 4, FileCount2 is 2 and part 4 is never read.
                        FileCount1 += 1
                        SrcFNm = InfDataFileName & FileCount1.ToString & ".raw"
                        If File.Exists(SrcFNm) Then FileCount2 = FileCount1
                    Loop While FileCount2 = FileCount1

                    If FileCount2 = 0 Then
                        MessageBox.Show("The selected file is not one of multiple raw files." & vbCrLf & "Try 'Single'!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        FileClose(44)
                        Exit Try
                    End If

                    ImportProgressBar.Maximum = FileCount2
                    For FileCount1 = 1 To FileCount2
                        SrcFNm = InfDataFileName & FileCount1.ToString & ".raw"

                        AppendFlogData(SrcFNm, SamplePeriod, nPixels)

                        '' Increase progress bar value
                        ImportProgressBar.Value = FileCount1
                        Application.DoEvents()
                    Next
                Else
                    '' Just convert the same file
                    AppendFlogData(OpenPathName, SamplePeriod, nPixels)
                End If
                FileClose(44)

            Else

                '' Determine what the highest file counter integer can be
                Do
                    FileCount1 += 1
                    SrcFNm = InfDataFileName & FileCount1.ToString & ".raw"
                    If File.Exists(SrcFNm) Then FileCount2 = FileCount1
                Loop While FileCount2 = FileCount1

                If FileCount2 = 0 Then
                    MessageBox.Show("The selected file is not one of multiple raw files." & vbCrLf & "Try 'Single'!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Try
                Else

                    '' Save ".inf" file with Fast Log rate and Start information to destination folder
                    If (SampleRateString <> "") And (StartString <> "") Then
                        '' Delete, if any ".inf" existing
                        If File.Exists(SavePathName.Remove(SavePathName.LastIndexOf("."c) + 1) & "inf") Then _
                            File.Delete(SavePathName.Remove(SavePathName.LastIndexOf("."c) + 1) & "inf")

                        '' Copy ".inf" file without comments to SavFoldNm
                        FileOpen(44, SavePathName.Remove(SavePathName.LastIndexOf("."c) + 1) & "inf", OpenMode.Output)
                        PrintLine(44, "RS_FLOG")
                        PrintLine(44, SampleRateString)
                        PrintLine(44, StartString)
                        FileClose(44)
                    End If

                    '' If meta file exists, copy it to destination folder appended with second index 1 (second data file)
                    MetaFileName = InfDataFileName.Remove(InfDataFileName.Length - 1) & ".meta"
                    If File.Exists(MetaFileName) Then
                        '' Delete, if any ".meta" second data file existing
                        If File.Exists(SavePathName.Remove(SavePathName.LastIndexOf("."c) + 1) & "meta") Then
                            File.Delete(SavePathName.Remove(SavePathName.LastIndexOf("."c) + 1) & "meta")
                        End If

                        '' Copy ".meta_1" file without comments to SavFoldNm
                        File.Copy(MetaFileName, SavePathName.Remove(SavePathName.LastIndexOf("."c) + 1) & "meta")
                    End If

                    ImportProgressBar.Maximum = FileCount2

                    '' Pathe name and connect new file for data 
                    Dim DestinationData As FileStream = New FileStream(SavePathName, FileMode.Create)
                    SFWrtr = New BinaryWriter(DestinationData)

                    '' Go to start position of file
                    DestinationData.Position = 0

                    '' Loop numbered files to retrieve filling of measurement matrix
                    nPixels = 0
                    For FileCount1 = 1 To FileCount2

                        SrcFNm = InfDataFileName & FileCount1.ToString & ".raw"

                        '' Connect a FileStream (access raw file name )
                        Dim SourceData As FileStream = New FileStream(SrcFNm, FileMode.Open)
                        SBrdr = New BinaryReader(SourceData)

                        '' Start reading from the beginning of the file
                        SourceData.Position = 0

                        '' This count the data
                        Do
                            '' Read file to get current position index
                            '' (index starts with 0, length with 1)
                            '' Count = current_index + 1 = current_length
                            If (SourceData.Position + 4) <= SourceData.Length Then
                                '' Retrieve input info from RawBytes in file to current line
                                Dim DataBytes() As Byte = SBrdr.ReadBytes(4)

                                '' Write bytes to destination file
                                SFWrtr.Write(DataBytes)

                                '' Increment nPixels
                                nPixels += 1
                            End If

                            '' Keep loop going while at least 4 more bytes can be read
                        Loop While (SourceData.Position + 4) <= SourceData.Length

                        '' Increase progress bar value
                        ImportProgressBar.Value = FileCount1
                        Application.DoEvents()

                        '' Finally Close the raw FileStream
                        SBrdr = Nothing
                        SourceData.Close()

                    Next FileCount1

                    '' Add the data number to the FastLog ".inf" file
                    FileOpen(44, SavePathName.Remove(SavePathName.LastIndexOf("."c) + 1) & "inf", OpenMode.Append)
                    PrintLine(44, nPixels.ToString)
                    FileClose(44)

                    '' Close data file
                    SFWrtr = Nothing
                    DestinationData.Close()
                End If
            End If

            ' Reached only without an exception. Failures are logged but not shown, and return
            ' False.
            ReturnValue = True

        Catch ex As Exception
            ' FileClose() with no number closes every FileOpen file, including 33 or 44 if the
            ' failure left them open.
            FileClose()
            ProgramLogging(ex.ToString)
        End Try

        '' Hide announcement
        AnnouncementBox.Hide()

        '' Reset progress bar 
        ImportProgressBar.Value = 0

        '' Enable control elements
        EnableControls(True)

        Return ReturnValue

    End Function

    Private Function DetermineLineSeparator(ByVal Instring As String, ByRef LineSeparator As Char) As Boolean

        Dim Cleaned As Boolean = False
        Dim ArgumentSeparated() As String
        ' Assigning vbNewLine to a Char keeps only its first character, the carriage return, so
        ' this first test splits on CR alone. CRLF text reports CR, and the pieces keep a leading
        ' LF.
        Dim LineSep As Char = vbNewLine

        ' Nothing as input throws inside the Try, is logged, and returns False.
        Try
            '' Test line separator vbNewLine
            ArgumentSeparated = Instring.Split(LineSep)

            ' One separator is enough. An empty string splits into one piece and fails, and on
            ' False the ByRef argument is left unchanged.
            If ArgumentSeparated.Length < 2 Then
                LineSep = CChar(vbLf)

                '' Test line separator vbLf
                ArgumentSeparated = Instring.Split(LineSep)

                '' Exit procedure if second test does not lead to a successful separation
                If ArgumentSeparated.Length < 2 Then
                    Return False
                End If
            End If

            LineSeparator = LineSep
            Cleaned = True

        Catch ex As Exception
            ProgramLogging(ex.ToString)
        End Try

        Return Cleaned

    End Function

    Private Function DetermineValueSeparator(ByVal Instring As String, ByRef ValueSeparator As Char) As Boolean

        Dim Cleaned As Boolean = False
        Dim ArgumentSeparated() As String
        Dim CurrentSeparator As Char = ","

        Try

            '' Checking for ","
            ArgumentSeparated = Instring.Split(CurrentSeparator)

            If ArgumentSeparated.Length < 2 Then

                '' Checking for ";"
                CurrentSeparator = ";"c
                ArgumentSeparated = Instring.Split(CurrentSeparator)
                If ArgumentSeparated.Length < 2 Then

                    '' Checking for "Tabluator"
                    CurrentSeparator = vbTab
                    ArgumentSeparated = Instring.Split(CurrentSeparator)

                    '' Check if splitting with last option leads to no success abort procedure
                    If ArgumentSeparated.Length < 2 Then
                        Return Cleaned
                    End If
                End If
            End If

            ValueSeparator = CurrentSeparator
            Cleaned = True

        Catch ex As Exception
            ProgramLogging(ex.ToString)
        End Try

        Return Cleaned

    End Function

    Private Function DetermineDecimalSeparator(ByVal Instring As String, ByVal ValueSeparator As Char, ByRef DecimalSeparator As Char) As Boolean

        Dim Cleaned As Boolean = False
        Dim ArgumentSeparated() As String
        Dim ValueArray() As String
        Dim DecimalSepara As Char = "."c

        Try

            '' Split according to (), adn check second entry for succesful split
            '' Spit first by ValueSeparator to be able to look if first or second value should be checked for decimal separator
            ValueArray = Instring.Split(ValueSeparator)
            If ValueArray.Length > 1 Then
                ' Only the second field is examined. With ';' as the separator, "0.1;2,5" checks
                ' "2,5", finds no '.', and reports ','. A whole number in that field, such as "3",
                ' gives False.
                ArgumentSeparated = ValueArray(1).Split(DecimalSepara)
                If ArgumentSeparated.Length < 2 Then
                    '' Check for "," as value separator depends also on PC CultureInfo
                    If ValueSeparator = ","c Then Return False
                    DecimalSepara = ","
                    ArgumentSeparated = ValueArray(1).Split(DecimalSepara)
                    If ArgumentSeparated.Length < 2 Then
                        Return False
                    End If
                End If
            Else
                Return False
            End If

            DecimalSeparator = DecimalSepara
            Cleaned = True

        Catch ex As Exception
            ProgramLogging(ex.ToString)
        End Try

        Return Cleaned

    End Function

End Class
