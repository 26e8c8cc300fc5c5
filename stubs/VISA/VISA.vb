' Stand-in for the VISA I/O library: it reaches only instruments on this machine (127.0.0.0/8) over plain TCP.
Option Strict On

''' <summary>
''' The VISA calls NorteVan makes (Form1.Visa, Form1.Helpers) over loopback TCP. INSTR and SOCKET resources carry plain
''' SCPI; a per-session parser marks message ends (END) itself, so definite-length blocks may contain LF.
''' Discovery finds nothing; other interfaces are not found, without any network traffic.
''' </summary>
Public Module VISA

    Public Const VI_SUCCESS As Integer = 0
    Public Const VI_SUCCESS_TERM_CHAR As Integer = &H3FFF0005
    Public Const VI_SUCCESS_MAX_CNT As Integer = &H3FFF0006
    Public Const VI_ATTR_TMO_VALUE As Integer = &H3FFF001A
    Public Const VI_ATTR_SEND_END_EN As Integer = &H3FFF0016
    Public Const VI_ATTR_ASRL_END_IN As Integer = &H3FFF00B3
    Public Const VI_ASRL_END_NONE As Integer = 0
    Public Const VI_ASRL_END_TERMCHAR As Integer = 2
    Public Const VI_NO_LOCK As Integer = 0

    Private Const VI_ERROR_INV_OBJECT As Integer = &HBFFF000E
    Private Const VI_ERROR_RSRC_NFOUND As Integer = &HBFFF0011
    Private Const VI_ERROR_INV_RSRC_NAME As Integer = &HBFFF0012
    Private Const VI_ERROR_TMO As Integer = &HBFFF0015
    Private Const VI_ERROR_NSUP_ATTR As Integer = &HBFFF001D
    Private Const VI_ERROR_IO As Integer = &HBFFF003E
    Private Const VI_ERROR_FILE_ACCESS As Integer = &HBFFF00A1
    Private Const VI_ERROR_CONN_LOST As Integer = &HBFFF00A6

    Private Const DefaultInstrPort As Integer = 5025
    Private Const InstrPortVariable As String = "NORTEVAN_VISA_INSTR_PORT"
    Private Const DefaultTimeoutMs As Integer = 2000
    Private Const LF As Byte = 10

    ''' <summary>States of the message-end parser (see the spec's "Message ends").</summary>
    Private Enum ParseState
        MsgStart
        BlkDigit
        BlkLen
        BlkData
        Text
    End Enum

    ''' <summary>A resource manager (Socket is Nothing) or an instrument session.</summary>
    Private NotInheritable Class Session
        Public Manager As Integer
        Public Socket As Socket
        Public TimeoutMs As Integer = DefaultTimeoutMs
        Public ReadOnly Buffer(8191) As Byte
        Public BufPos As Integer
        Public BufLen As Integer
        Public PeerClosed As Boolean
        Public State As ParseState = ParseState.MsgStart
        Public Digits As Integer
        Public BlockLeft As Long
        Public IsManager As Boolean
    End Class

    Private ReadOnly Sessions As New Dictionary(Of Integer, Session)
    Private LastHandle As Integer

    Private Function AddSession(s As Session) As Integer
        SyncLock Sessions
            LastHandle += 1
            Sessions.Add(LastHandle, s)
            Return LastHandle
        End SyncLock
    End Function

    Private Function Find(vi As Integer) As Session
        Dim s As Session = Nothing
        SyncLock Sessions
            Sessions.TryGetValue(vi, s)
        End SyncLock
        Return s
    End Function

    Public Function viOpenDefaultRM(ByRef sesn As Integer) As Integer
        sesn = AddSession(New Session() With {.IsManager = True})
        Return VI_SUCCESS
    End Function

    ''' <summary>
    ''' Finds nothing for any expression in this stub: findList and retCount come back 0 with
    ''' VI_ERROR_RSRC_NFOUND, unlike VISA, which returns the resources matching the expression.
    ''' </summary>
    Public Function viFindRsrc(sesn As Integer, expr As String, ByRef findList As Integer, ByRef retCount As Integer,
                               desc As StringBuilder) As Integer
        findList = 0
        retCount = 0
        If desc IsNot Nothing Then desc.Clear()
        Return VI_ERROR_RSRC_NFOUND
    End Function

    ''' <summary>
    ''' Reports no further resource for any find list, where VISA would return the next match.
    ''' </summary>
    Public Function viFindNext(findList As Integer, desc As StringBuilder) As Integer
        If desc IsNot Nothing Then desc.Clear()
        Return VI_ERROR_RSRC_NFOUND
    End Function

    ''' <summary>
    ''' In this stub, accessMode is ignored, so a lock request such as exclusive access has no
    ''' effect, unlike VISA. Only TCPIP resources whose host is a 127.x.x.x literal are opened. An
    ''' INSTR resource gets a plain TCP socket on one port rather than VISA's LAN instrument
    ''' protocols.
    ''' </summary>
    Public Function viOpen(sesn As Integer, rsrcName As String, accessMode As Integer, openTimeout As Integer,
                           ByRef vi As Integer) As Integer
        Dim rm = Find(sesn)
        If rm Is Nothing OrElse Not rm.IsManager Then Return VI_ERROR_INV_OBJECT
        Dim address As IPAddress = Nothing
        Dim port As Integer
        Dim status = ParseResource(rsrcName, address, port)
        If status <> VI_SUCCESS Then Return status

        Dim client As New TcpClient(AddressFamily.InterNetwork)
        Try
            Dim pending = client.BeginConnect(address, port, Nothing, Nothing)
            Dim waitMs = If(openTimeout > 0, openTimeout, DefaultTimeoutMs)
            If Not pending.AsyncWaitHandle.WaitOne(waitMs) Then
                client.Close()
                Return VI_ERROR_RSRC_NFOUND
            End If
            client.EndConnect(pending)
            client.NoDelay = True
        Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
            client.Close()
            Return VI_ERROR_RSRC_NFOUND
        End Try
        vi = AddSession(New Session() With {.Manager = sesn, .Socket = client.Client})
        Return VI_SUCCESS
    End Function

    ''' <summary>
    ''' Maps TCPIP[n]::host[::device]::INSTR (port from NORTEVAN_VISA_INSTR_PORT, default 5025) and
    ''' TCPIP[n]::host::port::SOCKET. The host must be a literal IPv4 address in 127.0.0.0/8.
    ''' </summary>
    Private Function ParseResource(name As String, ByRef address As IPAddress, ByRef port As Integer) As Integer
        If name Is Nothing OrElse name.Trim().Length = 0 Then Return VI_ERROR_INV_RSRC_NAME
        Dim parts = name.Trim().Split({"::"}, StringSplitOptions.None)
        Dim board = parts(0).ToUpperInvariant()
        If Not board.StartsWith("TCPIP", StringComparison.Ordinal) Then Return VI_ERROR_RSRC_NFOUND
        If Not AllDigits(board.Substring(5), True) Then Return VI_ERROR_INV_RSRC_NAME
        Dim kind = parts(parts.Length - 1).ToUpperInvariant()
        If kind = "INSTR" AndAlso (parts.Length = 3 OrElse parts.Length = 4) Then
            port = DefaultInstrPort
            Dim envPort As Integer
            If Integer.TryParse(Environment.GetEnvironmentVariable(InstrPortVariable), envPort) AndAlso
               envPort > 0 AndAlso envPort < 65536 Then port = envPort
        ElseIf kind = "SOCKET" AndAlso parts.Length = 4 Then
            If Not AllDigits(parts(2), False) OrElse parts(2).Length > 5 Then Return VI_ERROR_INV_RSRC_NAME
            port = Integer.Parse(parts(2))
            If port < 1 OrElse port > 65535 Then Return VI_ERROR_INV_RSRC_NAME
        Else
            Return VI_ERROR_INV_RSRC_NAME
        End If
        If parts(1).Length = 0 Then Return VI_ERROR_INV_RSRC_NAME
        address = LoopbackAddress(parts(1))
        If address Is Nothing Then Return VI_ERROR_RSRC_NFOUND
        Return VI_SUCCESS
    End Function

    ''' <summary>A dotted-quad literal in 127.0.0.0/8, or Nothing (names are never resolved).</summary>
    Private Function LoopbackAddress(host As String) As IPAddress
        Dim octets = host.Split("."c)
        If octets.Length <> 4 Then Return Nothing
        Dim bytes(3) As Byte
        For i = 0 To 3
            If octets(i).Length > 3 OrElse Not AllDigits(octets(i), False) Then Return Nothing
            Dim value = Integer.Parse(octets(i))
            If value > 255 Then Return Nothing
            bytes(i) = CByte(value)
        Next
        If bytes(0) <> 127 Then Return Nothing
        Return New IPAddress(bytes)
    End Function

    Private Function AllDigits(text As String, allowEmpty As Boolean) As Boolean
        If text.Length = 0 Then Return allowEmpty
        For Each c In text
            If c < "0"c OrElse c > "9"c Then Return False
        Next
        Return True
    End Function

    Public Function viClose(vi As Integer) As Integer
        Dim toClose As New List(Of Session)
        SyncLock Sessions
            Dim s As Session = Nothing
            If Not Sessions.TryGetValue(vi, s) Then Return VI_ERROR_INV_OBJECT
            Sessions.Remove(vi)
            If s.IsManager Then
                For Each pair In New List(Of KeyValuePair(Of Integer, Session))(Sessions)
                    If Not pair.Value.IsManager AndAlso pair.Value.Manager = vi Then
                        Sessions.Remove(pair.Key)
                        toClose.Add(pair.Value)
                    End If
                Next
            Else
                toClose.Add(s)
            End If
        End SyncLock
        For Each s In toClose
            Try
                s.Socket.Close()
            Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
            End Try
        Next
        Return VI_SUCCESS
    End Function

    Public Function viSetAttribute(vi As Integer, attrName As Integer, attrValue As Integer) As Integer
        Dim s = Find(vi)
        If s Is Nothing Then Return VI_ERROR_INV_OBJECT
        Select Case attrName
            Case VI_ATTR_TMO_VALUE
                s.TimeoutMs = attrValue
                Return VI_SUCCESS
            ' Accepted but ignored here: nothing marks the end of written data. VISA uses this
            ' attribute to decide whether to assert END with the last byte written.
            Case VI_ATTR_SEND_END_EN
                Return VI_SUCCESS
            ' Every other attribute is refused with VI_ERROR_NSUP_ATTR, including
            ' VI_ATTR_ASRL_END_IN, which is declared above and which VISA supports for serial
            ' sessions.
            Case Else
                Return VI_ERROR_NSUP_ATTR
        End Select
    End Function

    Public Function viStatusDesc(vi As Integer, status As Integer, desc As StringBuilder) As Integer
        Dim text As String
        Select Case status
            Case VI_SUCCESS : text = "VI_SUCCESS: Operation completed successfully"
            Case VI_SUCCESS_TERM_CHAR : text = "VI_SUCCESS_TERM_CHAR: The specified termination character was read"
            Case VI_SUCCESS_MAX_CNT : text = "VI_SUCCESS_MAX_CNT: The number of bytes read is equal to the count"
            Case VI_ERROR_INV_OBJECT : text = "VI_ERROR_INV_OBJECT: The given session or object reference is invalid"
            Case VI_ERROR_RSRC_NFOUND : text = "VI_ERROR_RSRC_NFOUND: Insufficient location information or resource not present"
            Case VI_ERROR_INV_RSRC_NAME : text = "VI_ERROR_INV_RSRC_NAME: Invalid resource reference specified"
            Case VI_ERROR_TMO : text = "VI_ERROR_TMO: Timeout expired before operation completed"
            Case VI_ERROR_NSUP_ATTR : text = "VI_ERROR_NSUP_ATTR: The specified attribute is not supported"
            Case VI_ERROR_IO : text = "VI_ERROR_IO: Could not perform operation because of I/O error"
            Case VI_ERROR_FILE_ACCESS : text = "VI_ERROR_FILE_ACCESS: An error occurred while trying to open the file"
            Case VI_ERROR_CONN_LOST : text = "VI_ERROR_CONN_LOST: The connection for the given session has been lost"
            Case Else : text = "Unknown status 0x" & status.ToString("X8")
        End Select
        If desc IsNot Nothing Then
            desc.Clear()
            desc.Append(text)
        End If
        Return VI_SUCCESS
    End Function

    Public Function viWrite(vi As Integer, buf() As Byte, count As Integer, ByRef retCount As Integer) As Integer
        retCount = 0
        Dim s = Find(vi)
        If s Is Nothing OrElse s.IsManager Then Return VI_ERROR_INV_OBJECT
        If count < 0 OrElse (count > 0 AndAlso (buf Is Nothing OrElse count > buf.Length)) Then Return VI_ERROR_IO
        SyncLock s
            Try
                Dim sent = 0
                While sent < count
                    ' Bytes go out exactly as given, with no END signalled. The instrument
                    ' therefore sees a message end only if the data carry one, such as a trailing
                    ' LF.
                    sent += s.Socket.Send(buf, sent, count - sent, SocketFlags.None)
                End While
            Catch ex As SocketException
                Return SocketStatus(ex)
            Catch ex As ObjectDisposedException
                Return VI_ERROR_CONN_LOST
            End Try
        End SyncLock
        retCount = count
        Return VI_SUCCESS
    End Function

    Public Function viRead(vi As Integer, buf() As Byte, count As Integer, ByRef retCount As Integer) As Integer
        retCount = 0
        Dim s = Find(vi)
        If s Is Nothing OrElse s.IsManager Then Return VI_ERROR_INV_OBJECT
        If buf Is Nothing Then Return VI_ERROR_IO
        SyncLock s
            Return Receive(s, Math.Min(count, buf.Length), buf, Nothing, retCount)
        End SyncLock
    End Function

    Public Function viReadToFile(vi As Integer, filename As String, count As Integer, ByRef retCount As Integer) As Integer
        retCount = 0
        Dim s = Find(vi)
        If s Is Nothing OrElse s.IsManager Then Return VI_ERROR_INV_OBJECT
        Dim file As FileStream
        Try
            file = New FileStream(filename, FileMode.Create, FileAccess.Write, FileShare.Read)
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse
                                   TypeOf ex Is ArgumentException OrElse TypeOf ex Is NotSupportedException OrElse
                                   TypeOf ex Is Security.SecurityException
            Return VI_ERROR_FILE_ACCESS
        End Try
        Using file
            SyncLock s
                Dim status = Receive(s, count, Nothing, file, retCount)
                Try
                    file.Flush()
                Catch ex As IOException
                    Return VI_ERROR_FILE_ACCESS
                End Try
                Return status
            End SyncLock
        End Using
    End Function

    ''' <summary>
    ''' Delivers up to count bytes into buf or file, stopping after a byte that carries END.
    ''' END: VI_SUCCESS; count bytes without END: VI_SUCCESS_MAX_CNT; no byte for the session timeout
    ''' since the last progress: VI_ERROR_TMO; peer gone: VI_ERROR_CONN_LOST. retCount holds the bytes delivered.
    ''' </summary>
    Private Function Receive(s As Session, count As Integer, buf() As Byte, file As Stream, ByRef retCount As Integer) As Integer
        Dim n = 0
        Dim sinceProgress = Stopwatch.StartNew()
        Try
            While n < count
                If s.BufPos >= s.BufLen Then
                    Dim status = Refill(s, sinceProgress)
                    If status <> VI_SUCCESS Then Return status
                    Continue While
                End If
                Dim b = s.Buffer(s.BufPos)
                If file Is Nothing Then buf(n) = b Else file.WriteByte(b)
                s.BufPos += 1
                n += 1
                ' END is inferred from the data by IsEnd and no termination-character setting is
                ' consulted. VISA instead takes END from the transport for INSTR sessions.
                If IsEnd(s, b) Then Return VI_SUCCESS
            End While
            Return VI_SUCCESS_MAX_CNT
        Catch ex As IOException
            Return VI_ERROR_FILE_ACCESS
        Finally
            retCount = n
        End Try
    End Function

    ''' <summary>Waits for more bytes from the socket, for at most the rest of the session timeout.</summary>
    Private Function Refill(s As Session, sinceProgress As Stopwatch) As Integer
        If s.PeerClosed Then Return VI_ERROR_CONN_LOST
        Try
            Dim waitUs As Integer = -1
            If s.TimeoutMs >= 0 Then
                Dim leftMs = Math.Max(0L, s.TimeoutMs - sinceProgress.ElapsedMilliseconds)
                waitUs = CInt(Math.Min(leftMs * 1000L, Integer.MaxValue))
            End If
            If Not s.Socket.Poll(waitUs, SelectMode.SelectRead) Then Return VI_ERROR_TMO
            Dim got = s.Socket.Receive(s.Buffer, 0, s.Buffer.Length, SocketFlags.None)
            If got = 0 Then
                s.PeerClosed = True
                Return VI_ERROR_CONN_LOST
            End If
            s.BufPos = 0
            s.BufLen = got
            sinceProgress.Restart()
            Return VI_SUCCESS
        Catch ex As SocketException
            If ex.SocketErrorCode = SocketError.TimedOut OrElse ex.SocketErrorCode = SocketError.WouldBlock Then Return VI_ERROR_TMO
            s.PeerClosed = True
            Return SocketStatus(ex)
        Catch ex As ObjectDisposedException
            s.PeerClosed = True
            Return VI_ERROR_CONN_LOST
        End Try
    End Function

    Private Function SocketStatus(ex As SocketException) As Integer
        Select Case ex.SocketErrorCode
            Case SocketError.ConnectionReset, SocketError.ConnectionAborted, SocketError.Shutdown,
                 SocketError.NotConnected, SocketError.Disconnecting
                Return VI_ERROR_CONN_LOST
            Case Else
                Return VI_ERROR_IO
        End Select
    End Function

    ''' <summary>Runs the message-end parser over one delivered byte; True when that byte carries END.</summary>
    Private Function IsEnd(s As Session, b As Byte) As Boolean
        Select Case s.State
            Case ParseState.MsgStart
                If b = AscW("#"c) Then
                    s.State = ParseState.BlkDigit
                    Return False
                End If
                If b = LF Then Return True
                s.State = ParseState.Text
                Return False
            Case ParseState.BlkDigit
                If b >= AscW("1"c) AndAlso b <= AscW("9"c) Then
                    s.Digits = b - AscW("0"c)
                    s.BlockLeft = 0
                    s.State = ParseState.BlkLen
                    Return False
                End If
            Case ParseState.BlkLen
                If b >= AscW("0"c) AndAlso b <= AscW("9"c) Then
                    s.BlockLeft = s.BlockLeft * 10 + (b - AscW("0"c))
                    s.Digits -= 1
                    If s.Digits = 0 Then s.State = If(s.BlockLeft = 0, ParseState.Text, ParseState.BlkData)
                    Return False
                End If
            Case ParseState.BlkData
                s.BlockLeft -= 1
                If s.BlockLeft = 0 Then s.State = ParseState.Text
                Return False
        End Select
        ' Text, and a malformed block header, which reads on as text: LF ends the message.
        If b = LF Then
            s.State = ParseState.MsgStart
            Return True
        End If
        s.State = ParseState.Text
        Return False
    End Function

End Module
