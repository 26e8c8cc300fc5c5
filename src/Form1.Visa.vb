' Handles all VISA traffic between the form and its instruments: opening and identifying a
' session, raw and text reads and writes, SCPI wrappers that check the error queue, block
' transfers into a file, and resource discovery. OpenVISA queries *IDN? through the Try helpers,
' which skip the IsOpen check, then fills the InstrumentConnection and updates the form's buttons
' and resource list. Most later traffic goes through VISAWrite and VISARead, which require
' Instr.IsOpen and echo each message to the protocol view. Every VISA call overwrites
' Instr.Status, and the checks after it read that field, so the order of calls decides which
' result a caller sees. Most helpers catch their own exceptions, log them and show a message box,
' then return False or an empty string.
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Collections.ObjectModel
Imports System.Threading


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    '**************************************************
    ' Definitions and functions for (NI) VISA
    '**************************************************

    Private Function OpenVISA(ByRef Instr As Form1.InstrumentConnection, ByVal FullDescriptor As String, _
                              Optional ByVal Timeout As Integer = 1000) As Boolean
        Dim CurrentSession As Integer
        Dim IDString As String = String.Empty
        Dim NGP As Boolean = False
        Dim Descriptor As String
        Dim NgxResourceBase As String = ""
        Dim UpdateTORNETRAResourceBox As String = ""
        Dim IDinfo() As String
        Dim VerNum As Integer
        Dim RelNum As Integer
        Dim BuildNum As Integer
        Dim SysSplit() As String
        Dim VerSplit() As String
        ' Separator set used both to trim the descriptor taken from a combo entry and to split the
        ' version field of the *IDN? reply.
        Dim sp As Char() = New Char(0) {" "c}
        Dim SlashSplit() As String

        Try

            ' Combo entries are built below as "model  serial  |  resource", so the part after "|"
            ' is the VISA resource. For example "NGX  100123  |  GPIB0::5::INSTR" gives
            ' "GPIB0::5::INSTR".
            If FullDescriptor.Contains("|") Then
                IDinfo = FullDescriptor.Split("|"c)
                Descriptor = IDinfo(1).Trim(sp)
            Else
                Descriptor = FullDescriptor
            End If


            ' open default resource Manager session
            Instr.Status = VISA.viOpenDefaultRM(CurrentSession)
            If Instr.Status <> 0 Then
                Throw New AbortException(Instr.Description + " VISA Error" + ControlChars.CrLf + VISAStatusText(Instr))
            End If

            ' open VISA session to instrument at this address
            Instr.Status = VISA.viOpen(CurrentSession, Descriptor, VISA.VI_NO_LOCK, 10000, Instr.InstrumentHandle)
            ' The identification exchange runs with a fixed 1000 ms timeout; the caller's Timeout
            ' is applied only after the reply has been parsed.
            If Instr.Status = 0 Then
                Instr.Status = VISA.viSetAttribute(Instr.InstrumentHandle, VISA.VI_ATTR_TMO_VALUE, 1000)
            Else
                Throw New AbortException(Instr.Description + " VISA Error" + ControlChars.CrLf + VISAStatusText(Instr))
            End If

            ' Send *IDN? to determine dialect
            If Instr.Status = 0 Then
                ' The Try helpers are used here because Instr.IsOpen is not yet set, and VISAWrite
                ' and VISARead would refuse the session.
                If VISATryWrite(Instr, "*IDN?" + ControlChars.Lf) Then
                    If VISATryRead(Instr, IDString) Then
                        ' IsOpen is True only when *IDN? returned at least one character, and the
                        ' combo update further down depends on it.
                        Instr.IsOpen = IDString.Length > 0
                        Instr.Resource = Descriptor
                        Instr.IDString = IDString

                        ' default value
                        Instr.Description = "NGx"

                        ' The family checks run in sequence with no Else, so when the reply
                        ' contains several family names the last matching test decides
                        ' Description. Any match sets NGP, which selects the version parsing
                        ' below.
                        If Instr.IDString.ToUpper.Contains("NGP") Then
                            Instr.Description = "NGP"
                            NGP = True
                        End If

                        If Instr.IDString.ToUpper.Contains("NGL") Then
                            Instr.Description = "NGL"
                            NGP = True
                        End If

                        If Instr.IDString.ToUpper.Contains("TORNETRA") Then
                            Instr.Description = "TORNETRA"
                            NGP = True
                        End If

                        If Instr.IDString.ToUpper.Contains("NGU") Then
                            Instr.Description = "NGU"
                            NGP = True
                        End If

                        If Instr.IDString.ToUpper.Contains("NGE") Then
                            Instr.Description = "NGE"
                            NGP = True
                        End If

                        If Instr.IDString.ToUpper.Contains("NGC") Then
                            Instr.Description = "NGC"
                            NGP = True
                        End If

                        If Instr.IDString.ToUpper.Contains("NGA") Then
                            Instr.Description = "NGA"
                            NGP = True
                        End If

                        ' Now parse ID string to get firmware version, options, etc
                        If NGP = True Then
                            ' The *IDN? reply is comma-separated, and the fourth field holds a
                            ' dotted software version, then a space, then a hexadecimal firmware
                            ' value.
                            IDinfo = IDString.Split(","c)

                            If IDinfo.Length > 3 Then
                                SysSplit = IDinfo(3).Split(sp)
                                Instr.VersionString = IDinfo(3)
                                VerSplit = SysSplit(0).Split("."c)

                                RelNum = Val(VerSplit(1))
                                VerNum = Val(VerSplit(0))
                                ' The version parts are packed into one number by decimal place.
                                ' For example, a fourth field of "02.100 0A1F" gives VerNum 2 and
                                ' RelNum 100, so SwVersion = 2000100000; a third part such as ".7"
                                ' would add 7.
                                Instr.SwVersion = 10 ^ 9 * VerNum + 10 ^ 3 * RelNum

                                If VerSplit.Length > 2 Then
                                    BuildNum = Val(VerSplit(2))
                                    Instr.SwVersion += BuildNum
                                End If

                                ' For NGE, NGA and NGC the fourth field is not split into a
                                ' firmware part, so FwVersion is forced to 0. For the others
                                ' "0A1F" gives 2591.
                                If (Instr.Description <> "NGE" And Instr.Description <> "NGA" And Instr.Description <> "NGC") Then
                                    Instr.FwVersion = Convert.ToInt64(SysSplit(1), 16) 'We will store the integer representation in FW Version, can convert back with Instr.FwVersion.ToString("X")
                                Else
                                    Instr.FwVersion = 0
                                End If

                                ' A failure on *OPT? is only logged, so identification still
                                ' succeeds and InstalledOptions keeps its earlier value.
                                Try
                                    If VISATryWrite(Instr, "*OPT?" & ControlChars.Lf) Then
                                        If VISATryRead(Instr, IDString) Then
                                            Instr.InstalledOptions = IDString
                                        End If
                                    End If
                                Catch ex As Exception ' This is for backwards compatibility so that the program "just works" if the instrument doesn't support *OPT?
                                    ProgramLogging(ex.ToString)
                                End Try

                                ' FillInstrumentInfo and the channel checks run only after
                                ' Description, the version numbers and the options are set,
                                ' because they read those fields.
                                FillInstrumentInfo(Instr)

                                CheckNGLNGM()
                                CheckTORNETRAChannels()
                                Me.DisconnectButton.Enabled = True

                                ' The third *IDN? field is split on "/" and its second part is
                                ' shown next to the model. For example,
                                ' "Maker,TORNETRA202,1234.5678k03/100123,..." gives "TORNETRA202  100123".
                                SlashSplit = IDinfo(2).Split("/"c)
                                If SlashSplit.Length > 1 Then
                                    NgxResourceBase = IDinfo(1) & "  " & SlashSplit(1)
                                End If
                            Else
                                Return False
                            End If

                            ' The network-only buttons are enabled from the resource string held
                            ' in NGx, and only when it contains "TCPIP".
                            Me.VNCButton.Enabled = NGx.Resource.Contains("TCPIP")
                            Me.LXIButton.Enabled = NGx.Resource.Contains("TCPIP")
                            Me.FTPButton.Enabled = NGx.Resource.Contains("TCPIP")

                        Else

                            ' A reply naming none of the listed families returns here. The passed
                            ' Timeout is not applied, the resource list is not updated and the
                            ' error queue is not flushed.
                            Return Instr.Status = 0

                        End If

                    Else
                        ' With no reply the session handle is closed, IsOpen stays as it was and
                        ' the caller gets False.
                        VISA.viClose(Instr.InstrumentHandle)
                        Return False 'no response

                    End If

                Else
                    Throw New AbortException(Instr.Description + " VISA Error" + ControlChars.CrLf + VISAStatusText(Instr))

                End If

            End If

            ' Set VISA Timeout (use passed value)
            Instr.Status = VISA.viSetAttribute(Instr.InstrumentHandle, VISA.VI_ATTR_TMO_VALUE, Timeout)
            ' The caller's Timeout replaces the 1000 ms identification timeout for all later
            ' traffic on this session.
            If Instr.Status <> 0 Then
                Throw New AbortException(Instr.Description + " VISA Error" + ControlChars.CrLf + VISAStatusText(Instr))
            End If

            'Update the combo box
            If Instr.IsOpen = True And Instr.Status = 0 Then
                ' The entry uses the same "  |  " separator that the start of this method splits
                ' on, so picking the entry again gives back Descriptor.
                If NgxResourceBase <> "" Then
                    UpdateTORNETRAResourceBox = NgxResourceBase & "  |  " & Descriptor
                Else
                    UpdateTORNETRAResourceBox = Descriptor
                End If

                ' The list is compared as whole strings, so the same resource with a different
                ' model or serial prefix is added as a second entry.
                If Not TORNETRA_Resources.Contains(UpdateTORNETRAResourceBox) Then
                    TORNETRA_Resources.Add(UpdateTORNETRAResourceBox)
                    UpdateTORNETRAResourceItems()
                End If
                ' Errors left queued by earlier traffic are read off, so the first SYST:ERR? check
                ' after connecting does not report them.
                FlushVISAErrorQueue(Instr)
            End If

            Return Instr.Status = 0

        Catch ex As Exception
            ' Any exception raised in the method, including the AbortExceptions above, ends here
            ' with a log entry, a message box and a return of False.
            ProgramLogging(ex.ToString)
            MessageBox.Show("Connection error", "Open VISA", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try

    End Function


    ''' <summary>
    ''' Timeout is in milliseconds, like the value OpenVISA applies. On a closed connection nothing
    ''' is sent and no error is raised.
    ''' </summary>
    Private Sub SetVISATimeout(ByRef Instr As Form1.InstrumentConnection, ByRef Timeout As Integer)
        If Instr.IsOpen Then

            ' Set VISA Timeout (use passed value)
            Instr.Status = VISA.viSetAttribute(Instr.InstrumentHandle, VISA.VI_ATTR_TMO_VALUE, Timeout)
            If Instr.Status <> 0 Then
                Throw New AbortException(Instr.Description + " VISA Error" + ControlChars.CrLf + VISAStatusText(Instr))
            End If
        End If
    End Sub

    ' Return status text related to last VISA call
    Private Function VISAStatusText(ByRef Instr As Form1.InstrumentConnection) As String

        ' viStatusDesc writes its text into this 256-character buffer for the status code now held
        ' in Instr.Status.
        Dim ErrorDescription As New StringBuilder(256)
        Dim ErrorStatus As Integer

        ErrorStatus = VISA.viStatusDesc(Instr.InstrumentHandle, Instr.Status, ErrorDescription)

        Return ErrorDescription.ToString

    End Function


    ''' <summary>
    ''' Sends a text message without checking Instr.IsOpen or writing to the protocol view, so
    ''' OpenVISA can use it before the session counts as open.
    ''' </summary>
    Private Function VISATryWrite(ByRef Instr As Form1.InstrumentConnection, ByVal Message As String) As Boolean
        ' Only the first Message.Length characters are encoded and written, so the line end sent
        ' is whatever the caller put at the end of Message, usually Lf.
        Dim InstrBuff(Message.Length) As Byte
        Dim NumBytesWriten As Integer

        Try

            ' Format buffer for VISA write
            ASCII.GetBytes(Message + ControlChars.CrLf, 0, Message.Length, InstrBuff, 0)

            Instr.Status = VISA.viWrite(Instr.InstrumentHandle, InstrBuff, Message.Length, NumBytesWriten)

            If Instr.Status <> 0 Then
                Throw New AbortException(Instr.Description + " VISA Error" + ControlChars.CrLf + VISAStatusText(Instr))
            End If

            Return Instr.Status = 0

        Catch ex As Exception
            ProgramLogging(ex.ToString)
            MessageBox.Show("Write error", "VISAWrite", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Same encoding as VISATryWrite, but it refuses a closed connection and echoes the message to
    ''' the protocol view before the status is checked.
    ''' </summary>
    Private Function VISAWrite(ByRef Instr As Form1.InstrumentConnection, ByVal Message As String) As Boolean
        Dim NumBytesWriten As Integer
        Dim InstrBuff(Message.Length) As Byte

        Try

            If Instr.IsOpen Then

                ' Format buffer for VISA write
                ASCII.GetBytes(Message + ControlChars.CrLf, 0, Message.Length, InstrBuff, 0)

                Instr.Status = VISA.viWrite(Instr.InstrumentHandle, InstrBuff, Message.Length, NumBytesWriten)
                ' The message is logged even when viWrite failed, so the protocol view shows the
                ' attempt ahead of the error box.
                UpdateRemoteProtocol("-->" & Instr.Description & " " & Message)

                If Instr.Status <> 0 Then
                    Throw New AbortException(Instr.Description + " VISA Error" + ControlChars.CrLf + VISAStatusText(Instr))
                End If

                Return Instr.Status = 0

            Else
                ' Abort if there is no open connection
                MessageBox.Show("No connection open", "VISAWrite", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

        Catch ex As Exception
            ProgramLogging(ex.ToString)
            MessageBox.Show("Write error", "VISAWrite", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Sends the buffer unchanged, with no terminator added and no protocol entry.
    ''' </summary>
    Private Function VISAByteWrite(ByRef Instr As Form1.InstrumentConnection, ByVal Buffer() As Byte) As Boolean
        Dim NumBytesWriten As Integer

        Try

            If Instr.IsOpen Then

                Instr.Status = VISA.viWrite(Instr.InstrumentHandle, Buffer, Buffer.Length, NumBytesWriten)

                If Instr.Status <> 0 Then
                    Throw New AbortException(Instr.Description + " VISA Error" + ControlChars.CrLf + VISAStatusText(Instr))
                End If

                Return Instr.Status = 0

            Else
                ' Abort if there is no open connection
                MessageBox.Show("No connection open", "VISAWrite", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

        Catch ex As Exception
            ProgramLogging(ex.ToString)
            MessageBox.Show("Write error", "VISAWrite", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Reads one complete response. A zero-byte read is retried up to three times in all. Each
    ''' chunk that ends below the 1024-byte limit loses its last byte, which is taken to be the
    ''' terminator. For example, an 8-byte reply "0,\"OK\"" followed by Lf becomes the 7-character
    ''' string. The result is True only when the final status is VI_SUCCESS.
    ''' </summary>
    Private Function VISARead(ByRef Instr As Form1.InstrumentConnection, ByRef Message As String) As Boolean
        Dim NumBytesRead As Integer
        Dim InstrBuff(1024) As Byte
        Dim RepeatCounter As Integer = 0

        Try

            If Instr.IsOpen Then

                Do
                    ' The count passed is 1024, while the buffer holds 1025 bytes, so each call
                    ' fills at most 1024.
                    Instr.Status = VISA.viRead(Instr.InstrumentHandle, InstrBuff, 1024, NumBytesRead)
                    RepeatCounter += 1
                Loop Until NumBytesRead > 0 Or RepeatCounter = 3

                If InstrBuff IsNot Nothing And NumBytesRead > 0 Then
                    If Instr.Status = VISA.VI_SUCCESS_MAX_CNT Then
                        Message = New String(ASCII.GetChars(InstrBuff, 0, NumBytesRead))
                    Else
                        Message = New String(ASCII.GetChars(InstrBuff, 0, NumBytesRead - 1)) ' this line must be tested for all instruments
                    End If

                    UpdateRemoteProtocol("<--" & Instr.Description & " " & Message)
                Else
                    ' If no bytes read
                    Message = String.Empty
                End If

                ' Read the rest while the buffer was filled completely
                Do Until Instr.Status <> VISA.VI_SUCCESS_MAX_CNT
                    ' VI_SUCCESS_MAX_CNT means the 1024-byte chunk was filled before the end of
                    ' the message, so reading continues and the chunks are appended until some
                    ' other status comes back.
                    Instr.Status = VISA.viRead(Instr.InstrumentHandle, InstrBuff, 1024, NumBytesRead)

                    If InstrBuff IsNot Nothing And NumBytesRead > 0 Then
                        If Instr.Status = VISA.VI_SUCCESS_MAX_CNT Then
                            Message += New String(ASCII.GetChars(InstrBuff, 0, NumBytesRead))
                        Else
                            Message += New String(ASCII.GetChars(InstrBuff, 0, NumBytesRead - 1))
                        End If
                    End If
                Loop

                ' Return true if no VISA error
                Return Instr.Status = VISA.VI_SUCCESS

            Else

                ' Abort if there is no open connection
                MessageBox.Show("No connection open", "VISARead", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False

            End If

        Catch ex As Exception
            ProgramLogging(ex.ToString)
            MessageBox.Show("Read error", "VISARead", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' The same read logic as VISARead, but without the IsOpen check and without echoing to the
    ''' protocol view, for use while OpenVISA is still identifying the instrument.
    ''' </summary>
    Private Function VISATryRead(ByRef Instr As Form1.InstrumentConnection, ByRef Message As String) As Boolean
        Dim NumBytesRead As Integer
        Dim InstrBuff(1024) As Byte
        Dim RepeatCounter As Integer = 0

        Try

            Do
                Instr.Status = VISA.viRead(Instr.InstrumentHandle, InstrBuff, 1024, NumBytesRead)
                RepeatCounter += 1
            Loop Until NumBytesRead > 0 Or RepeatCounter = 3

            If InstrBuff IsNot Nothing And NumBytesRead > 0 Then
                If Instr.Status = VISA.VI_SUCCESS_MAX_CNT Then
                    Message = New String(ASCII.GetChars(InstrBuff, 0, NumBytesRead))
                Else
                    Message = New String(ASCII.GetChars(InstrBuff, 0, NumBytesRead - 1))
                End If
            Else
                ' If no bytes read
                Message = String.Empty
            End If

            ' Read the rest while the buffer was filled completely
            Do Until Instr.Status <> VISA.VI_SUCCESS_MAX_CNT
                Instr.Status = VISA.viRead(Instr.InstrumentHandle, InstrBuff, 1024, NumBytesRead)

                If InstrBuff IsNot Nothing And NumBytesRead > 0 Then
                    If Instr.Status = VISA.VI_SUCCESS_MAX_CNT Then
                        Message += New String(ASCII.GetChars(InstrBuff, 0, NumBytesRead))
                    Else
                        Message += New String(ASCII.GetChars(InstrBuff, 0, NumBytesRead - 1))
                    End If
                End If
            Loop

            ' Return true if no VISA error
            Return Instr.Status = VISA.VI_SUCCESS

        Catch ex As Exception
            ProgramLogging(ex.ToString)
            MessageBox.Show("Read error", "VISARead", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Reads at most BytesToRead bytes in one pass with no follow-up chunks. It returns True only
    ''' when exactly BytesToRead bytes arrived (VI_SUCCESS_MAX_CNT), which is how VISAReceive reads
    ''' fixed-size block headers.
    ''' </summary>
    Private Function VISARead(ByRef Instr As Form1.InstrumentConnection, ByVal BytesToRead As Integer, ByRef Message As String) As Boolean
        Dim NumBytesRead As Integer
        Dim InstrBuff(BytesToRead - 1) As Byte
        Dim RepeatCounter As Integer = 0

        Try

            If Instr.IsOpen Then

                Do
                    Instr.Status = VISA.viRead(Instr.InstrumentHandle, InstrBuff, BytesToRead, NumBytesRead)
                    RepeatCounter += 1
                Loop Until NumBytesRead > 0 Or RepeatCounter = 3

                If InstrBuff IsNot Nothing And NumBytesRead > 0 Then
                    If Instr.Status = VISA.VI_SUCCESS_MAX_CNT Then
                        Message = New String(ASCII.GetChars(InstrBuff, 0, NumBytesRead))

                    Else
                        Message = New String(ASCII.GetChars(InstrBuff, 0, NumBytesRead - 1))
                    End If
                    UpdateRemoteProtocol("<--" & Instr.Description & " " & Message)
                Else
                    ' If no bytes read
                    Message = String.Empty
                End If

                ' A shorter reply that ended on a terminator or an END returns False, even though
                ' Message holds the text.
                Return Instr.Status = VISA.VI_SUCCESS_MAX_CNT

            Else
                ' Abort if there is no open connection
                MessageBox.Show("No connection open", "VISARead", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False

            End If

        Catch ex As Exception
            ProgramLogging(ex.ToString)
            MessageBox.Show("Read error", "VISARead", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try
    End Function


    ''' <summary>
    ''' Buffer is reallocated to BytesToRead, then cut down to the bytes actually received. After
    ''' three empty reads it ends up as a zero-length array.
    ''' </summary>
    Private Function VISAByteRead(ByRef Instr As Form1.InstrumentConnection, ByVal BytesToRead As Integer, ByRef Buffer() As Byte) As Boolean
        Dim NumBytesRead As Integer

        ReDim Buffer(BytesToRead - 1)
        Dim RepeatCounter As Integer = 0

        Try

            If Instr.IsOpen Then

                Do
                    Instr.Status = VISA.viRead(Instr.InstrumentHandle, Buffer, BytesToRead, NumBytesRead)
                    RepeatCounter += 1
                Loop Until NumBytesRead > 0 Or RepeatCounter = 3

                ' Any bytes beyond NumBytesRead are dropped, so Buffer.Length afterwards equals
                ' the count received.
                ReDim Preserve Buffer(NumBytesRead - 1)

                Return Instr.Status = 0

            Else
                ' Abort if there is no open connection
                MessageBox.Show("No connection open", "VISAByteRead", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False

            End If

        Catch ex As Exception
            ProgramLogging(ex.ToString)
            MessageBox.Show("Read error", "VISAByteRead", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Asks the instrument for the named file with DATA:DATA? and passes the reply to the overload
    ''' that stores it at Destination.
    ''' </summary>
    Private Function VISAReceive(ByRef Instr As Form1.InstrumentConnection, ByVal Filename As String, ByVal Destination As String) As Boolean

        Try

            If Instr.IsOpen Then
                ' Lets the form process pending messages before a transfer that may block for a
                ' while.
                System.Windows.Forms.Application.DoEvents()
                If Not VISAWrite(Instr, "DATA:DATA? '" + Filename + "'" + ControlChars.Lf) Then
                    Return False
                End If
                Return VISAReceive(Instr, Destination)
            Else
                ' Abort if there is no open connection
                MessageBox.Show("No connection open", "VISAReceive", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False

            End If

        Catch ex As Exception
            ProgramLogging(ex.ToString)
            MessageBox.Show("Receive error", "VISAReceive", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Reads a definite-length block, "#", one digit N, then N digits giving the byte count, then
    ''' the data, and writes the data straight into the Destination file. For example "#41024..."
    ''' gives CountField 4 and NumBytesRead 1024.
    ''' </summary>
    Private Function VISAReceive(ByRef Instr As Form1.InstrumentConnection, ByVal Destination As String) As Boolean
        Dim NumBytesRead As UInteger
        Dim ActualNumBytesRead As UInteger
        Dim Response As String = "  " 'need a minimum of 2 bytes for the header read
        Dim CountField As UInteger

        Try

            If Instr.IsOpen Then

                If TORNETRAResourceComboBox.Text.StartsWith("ASRL") Then ' binary transfer: do not end reads on the termination character
                    Instr.Status = VISA.viSetAttribute(Instr.InstrumentHandle, VISA.VI_ATTR_ASRL_END_IN, VISA.VI_ASRL_END_NONE)
                    If Instr.Status <> 0 Then
                        Throw New AbortException(Instr.Description + " VISA Error" + ControlChars.CrLf + VISAStatusText(Instr))
                    End If
                End If

                'Read the # and then the size of the size field
                Do
                    ' Header reads succeed only when both bytes arrived. Empty replies are read
                    ' again until a non-empty one comes back.
                    If Not VISARead(Instr, 2, Response) Then
                        Return False
                    End If
                Loop Until Response <> String.Empty

                If Response.Substring(0, 1) = "#" Then
                    ' The single digit after "#" tells how many length digits follow, so "#3"
                    ' makes the next read take three characters.
                    CountField = Val(Response.Substring(1, 1))
                    If Not VISARead(Instr, CountField, Response) Then
                        Return False
                    End If
                    ' Without a leading "#", no length is read and NumBytesRead stays 0.
                    NumBytesRead = Val(Response)
                End If


                ' VISA copies NumBytesRead bytes from the session into the file and reports the
                ' count in ActualNumBytesRead.
                Instr.Status = VISA.viReadToFile(Instr.InstrumentHandle, Destination, NumBytesRead, ActualNumBytesRead) 'Saves the actual size of the file
                ' The status of the file transfer is kept aside, because the one-byte read that
                ' follows to take the trailing terminator overwrites Instr.Status.
                Dim FileStatus As Integer = Instr.Status
                VISARead(Instr, 1, Response)
                Instr.Status = FileStatus

                ' A terminator, an END or a full count all count as a finished transfer. Any other
                ' status returns False, and the serial setting is then restored by Finally.
                If Not (Instr.Status = VISA.VI_SUCCESS_TERM_CHAR Or Instr.Status = VISA.VI_SUCCESS Or Instr.Status = VISA.VI_SUCCESS_MAX_CNT) Then
                    Return False
                End If

                If TORNETRAResourceComboBox.Text.StartsWith("ASRL") Then 'set back to default of the termination character
                    Instr.Status = VISA.viSetAttribute(Instr.InstrumentHandle, VISA.VI_ATTR_ASRL_END_IN, VISA.VI_ASRL_END_TERMCHAR)
                    If Instr.Status <> 0 Then
                        Throw New AbortException(Instr.Description + " VISA Error" + ControlChars.CrLf + VISAStatusText(Instr))
                    End If
                End If
                Return True

            Else
                ' Abort if there is no open connection
                MessageBox.Show("No connection open", "VISAReceive", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

        Catch ex As Exception
            ProgramLogging(ex.ToString)
            MessageBox.Show("Receive error", "VISAReceive", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        Finally
            ' Runs on every exit, including early returns and exceptions, so a serial session
            ' always goes back to ending reads on the termination character.
            If Instr.IsOpen AndAlso TORNETRAResourceComboBox.Text.StartsWith("ASRL") Then
                VISA.viSetAttribute(Instr.InstrumentHandle, VISA.VI_ATTR_ASRL_END_IN, VISA.VI_ASRL_END_TERMCHAR)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the next SYST:ERR? entry, or an empty string when the connection is closed or the
    ''' query could not be sent.
    ''' </summary>
    Private Function VISAError(ByRef Instr As Form1.InstrumentConnection) As String
        Dim Response As String = String.Empty

        Try

            If Instr.IsOpen Then
                VISAWrite(Instr, "SYST:ERR?" + ControlChars.Lf)
                ' VISAWrite leaves Instr.Status at 0 only when the write went through. Otherwise
                ' an AbortException is raised, caught below and reported.
                If Instr.Status = 0 Then
                    VISARead(Instr, Response)
                    Return Response
                End If

                Throw New AbortException(Instr.Description + " VISA Error" + ControlChars.CrLf + VISAStatusText(Instr))
            Else
                ' Abort if there is no open connection
                MessageBox.Show("No connection open", "Connection Error", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As Exception
            ProgramLogging(ex.ToString)
            MessageBox.Show("Connection error", "VISA Error", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return String.Empty
        End Try

        Return String.Empty

    End Function

    ''' <summary>
    ''' Returns True only for an error-queue entry starting with "0". Any other reply, including the
    ''' empty string VISAError gives on failure, is raised to the caller as an SCPIException, while
    ''' other exceptions are only logged and the result is False.
    ''' </summary>
    Private Function VISAOk(ByRef Instr As Form1.InstrumentConnection) As Boolean
        Dim Response As String
        Dim NoError As Boolean = False

        Try

            ' Check for VISA errors
            Response = VISAError(Instr)
            ' "0,\"No error\"" starts with "0". A reply such as "-113,\"Undefined header\"" does
            ' not and becomes the exception's text.
            If Response.StartsWith("0") Then
                NoError = True
            Else
                ' Process SCPI errors (this can raise exceptions)
                Throw New SCPIException(Response)
            End If

        Catch ex As SCPIException
            ' Report SCPI write errors
            Throw ex

        Catch ex As Exception
            ProgramLogging(ex.ToString)

        End Try

        Return NoError
    End Function

    ''' <summary>
    ''' Reads and discards queued error entries. For example Val("-113,\"Undefined header\"") is
    ''' -113, so the loop goes on, while Val("0,\"No error\"") is 0 and ends it.
    ''' </summary>
    Private Sub FlushVISAErrorQueue(ByRef Instr As Form1.InstrumentConnection)
        Dim Response As String = String.Empty

        Try

            If Instr.IsOpen Then

                ' SYST:ERR? returns one queued entry per call, so it is asked repeatedly until an
                ' entry with code 0 (no error) comes back or a read fails.
                Do
                    ' A write or read failure sets Instr.Status to something other than
                    ' VI_SUCCESS, which also ends the loop.
                    VISAWrite(Instr, "SYST:ERR?" + ControlChars.Lf)
                    VISARead(Instr, Response)
                Loop Until Instr.Status <> VISA.VI_SUCCESS OrElse Val(Response) = 0
            Else
                ' Abort if there is no open connection
                MessageBox.Show("No connection open", "Connection Error", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If


        Catch ex As Exception
            ProgramLogging(ex.ToString)
            MessageBox.Show("Connection error", String.Empty, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Write-then-read with no error-queue check and no status result. Failures show up only as
    ''' message boxes and an empty string.
    ''' </summary>
    Private Function VISAQuery(ByRef Instr As Form1.InstrumentConnection, ByVal QueryCommand As String) As String
        Dim Response As String = String.Empty

        VISAWrite(Instr, QueryCommand + ControlChars.Lf)
        VISARead(Instr, Response)

        Return Response

    End Function

    ''' <summary>
    ''' Sets whether END is asserted with the last byte of each write. The attribute value is passed
    ''' as a Short, 1 or 0.
    ''' </summary>
    Private Function VISASendEndEn(ByRef Instr As Form1.InstrumentConnection, ByVal Enable As Boolean) As Boolean
        If Enable Then
            Instr.Status = VISA.viSetAttribute(Instr.InstrumentHandle, VISA.VI_ATTR_SEND_END_EN, CShort(1))
        Else
            Instr.Status = VISA.viSetAttribute(Instr.InstrumentHandle, VISA.VI_ATTR_SEND_END_EN, CShort(0))
        End If

        Return Instr.Status = 0
    End Function

    ''' <summary>
    ''' A closed connection is left untouched. Otherwise the handle is released, the Disconnect
    ''' button is turned off and IsOpen is cleared, so later VISAWrite and VISARead calls refuse the
    ''' connection.
    ''' </summary>
    Private Sub VISAClose(ByRef Instr As Form1.InstrumentConnection)
        If Instr.IsOpen Then
            Instr.Status = VISA.viClose(Instr.InstrumentHandle)
            Me.DisconnectButton.Enabled = False
            Instr.IsOpen = False
        End If
    End Sub


    '**************************************************
    ' SCPI Wrapper
    '**************************************************

    Private Function SCPIWrite(ByRef Instr As Form1.InstrumentConnection, _
                               ByVal Message As String) As Boolean
        ' Write command and check for SCPI error
        VISAWrite(Instr, Message + ControlChars.Lf)
        ' Each checked write costs an extra SYST:ERR? round trip. The result reflects the error
        ' queue, not the write status.
        Return VISAOk(Instr)
    End Function

    Private Function SCPIQuery(ByRef Instr As Form1.InstrumentConnection, _
                               ByVal Message As String, _
                               ByRef Response As String) As Boolean
        ' Write command and check for SCPI error
        ' The reply is read before SYST:ERR? is sent, otherwise the pending answer would be taken
        ' as the error-queue reply.
        VISAWrite(Instr, Message + ControlChars.Lf)
        VISARead(Instr, Response)
        Return VISAOk(Instr)
    End Function

    Private Sub SCPIWriteNC(ByRef Instr As Form1.InstrumentConnection, _
                           ByVal Message As String)
        ' Write without SCPI error check

        VISAWrite(Instr, Message + ControlChars.Lf)

    End Sub

    ''' <summary>
    ''' Same exchange as VISAQuery, used where a SYST:ERR? round trip is not wanted.
    ''' </summary>
    Private Function SCPIQueryNC(ByRef Instr As Form1.InstrumentConnection, _
                                  ByVal Message As String) As String
        'Write without SCPI error check
        Dim Response As String = ""
        VISAWrite(Instr, Message + ControlChars.Lf)
        VISARead(Instr, Response)
        Return Response
    End Function


    '**************************************************
    ' Definitions and functions for NGP100
    '**************************************************

    Private Sub findVISASection(ByVal Session As Integer,
                    ByRef Instr As Form1.InstrumentConnection,
                    ByVal deviceType As String,
                    ByRef Address() As String,
                    ByRef Ident() As String)
        Dim n As Integer
        Dim k As Integer
        Dim Findnext As Integer
        Dim uId As String
        Dim connectionID As System.Text.StringBuilder = New System.Text.StringBuilder(255)
        ' Address and Ident must already be arrays. If either is Nothing, both are left as they
        ' are and nothing is searched.
        If Address Is Nothing Then
            Exit Sub
        End If
        If Ident Is Nothing Then
            Exit Sub
        End If
        ' Both arrays are emptied, then grown by one slot for each matching resource, so
        ' Address(i) and Ident(i) always describe the same resource.
        ReDim Address(-1)
        ReDim Ident(-1)
        ' The search pattern is the deviceType prefix followed by "?*INSTR". For example "GPIB"
        ' matches every GPIB instrument resource. n receives the number of matches and
        ' connectionID receives the first one.
        Instr.Status = VISA.viFindRsrc(Session, deviceType & "?*INSTR", Findnext, n, connectionID)
        If (n > 0) Then
            ' The first match comes from viFindRsrc and each later one from viFindNext at the end
            ' of the loop. Splitting on ":" turns every "::" into an empty field, so res(2) is the
            ' first address part.
            For k = 0 To n - 1
                If Instr.Status = 0 Then
                    Dim connectionF As String = connectionID.ToString()
                    Dim res As String() = connectionF.Split(":"c)
                    If res(0).Contains(deviceType) Then
                        ReDim Preserve Address(Address.Length)
                        ReDim Preserve Ident(Ident.Length)
                        ' "GPIB0::5::INSTR" splits into 5 fields and opens "GPIB0::5::INSTR".
                        ' "GPIB0::5::0::INSTR" splits into 7 fields, and its secondary address 0
                        ' becomes 96, giving "GPIB0::5::96::INSTR".
                        If deviceType.Contains("GPIB") And res.Length > 4 Then
                            Address(Address.Length - 1) = res(2)
                            If res.Length > 6 Then
                                uId = res(0) + "::" + Address(Address.Length - 1).ToString() + "::" + (Val(res(4)) + 96).ToString() + "::INSTR" 'Try SCPI++
                            Else
                                uId = res(0) + "::" + Address(Address.Length - 1).ToString() + "::INSTR" 'Try SCPI
                            End If
                        Else
                            ' Other resources are opened as found. The address joins the middle
                            ' fields, so "TCPIP0::host::inst0::INSTR" gives "host::inst0".
                            uId = connectionF
                            Address(Address.Length - 1) = res(2)
                            For j As Integer = 3 To res.Length - 3
                                Address(Address.Length - 1) += ":" + res(j)
                            Next
                        End If
                        ' OpenVISA does its own identification, may add the resource to the combo
                        ' list and may update the form. The *IDN? reply stored in Ident comes from
                        ' the second query below.
                        OpenVISA(Instr, uId, 1000)
                        If Instr.Status = 0 Then
                            VISAWrite(Instr, "*IDN?" + ControlChars.Lf)
                            ' Resources that split into more than four fields get a 500 ms pause
                            ' before the reply is read.
                            If res.Length > 4 Then Delay(500)
                            VISARead(Instr, Ident(Ident.Length - 1))
                            VISAClose(Instr)
                        End If
                    End If
                End If
                ' viFindNext is called only while more matches remain, each time with a fresh
                ' 255-character buffer.
                If (k < n - 1) Then
                    connectionID = New System.Text.StringBuilder(255)
                    Instr.Status = VISA.viFindNext(Findnext, connectionID)
                End If
            Next
            ' The find list handle from viFindRsrc is released once all matches have been visited.
            VISA.viClose(Findnext)
        End If
    End Sub

End Class
