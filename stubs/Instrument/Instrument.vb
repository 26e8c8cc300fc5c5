' Stand-in for the instrument: a DC power supply of the TORNETRA/NGx family played on a loopback TCP port
' (127.0.0.1 only), written for NorteVan so the program can be run without the real device. It answers the SCPI
' that NorteVan sends (shared/specs/visa-instrument.md, Parts 2 and 3) from its own simulated state.
Option Strict On
Option Infer On

''' <summary>A SCPI error to queue; the command that raised it gives no reply.</summary>
Friend Class ScpiEx
    Inherits Exception
    Public ReadOnly Code As Integer
    Public Sub New(code As Integer, text As String)
        MyBase.New(text)
        Me.Code = code
    End Sub
End Class

''' <summary>One output: settings, simulated load and its fast logger.</summary>
Friend Class Channel
    Public SetV As Double, Limit As Double = 1, Load As Double = 10, Output As Boolean = True
    Public FState As Integer                 ' fast log: 0 Off, 1 Armed, 2 Recording
    Public ArmT, StartT As Double            ' Stopwatch seconds
    Public Sent As Long, Overflow As Boolean
    Public Rate As Double = 1000, Token As String = "S001K", TrigSetting As String = "0"

    ''' <summary>Output off: 0/0. Open load: set voltage, no current. Else CV while V/R is within the limit, else CC.</summary>
    Public Sub Measure(ByRef v As Double, ByRef i As Double)
        If Not Output Then
            v = 0 : i = 0
        ElseIf Load <= 0 Then
            v = SetV : i = 0
        ElseIf SetV / Load <= Limit Then
            v = SetV : i = SetV / Load
        Else
            i = Limit : v = Limit * Load
        End If
    End Sub

    ''' <summary>Records produced since the start of the recording and not yet sent.</summary>
    Public Function Waiting(t As Double) As Long
        If FState <> 2 Then Return 0
        Return CLng(Math.Floor((t - StartT) * Rate)) - Sent
    End Function

    ''' <summary>Records in one set: a quarter second's worth, at least two, so that the sets of a run are equally long.</summary>
    Public Function SetSize() As Long
        Return Math.Max(2L, CLng(Math.Floor(Rate / 4)))
    End Function
End Class

''' <summary>The whole instrument state. Every public member is called under Program.Gate.</summary>
Friend Class Instrument
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private Const MaxRecords As Long = 4194304
    Private Shared ReadOnly LongNames As New Dictionary(Of String, String) From {
        {"STATUS", "STAT"}, {"OPERATION", "OPER"}, {"QUESTIONABLE", "QUES"}, {"INSTRUMENT", "INST"}, {"ISUMMARY", "ISUM"},
        {"EVENT", "EVEN"}, {"CONDITION", "COND"}, {"ENABLE", "ENAB"}, {"PTRANSITION", "PTR"}, {"NTRANSITION", "NTR"},
        {"SENSE", "SENS"}, {"CURRENT", "CURR"}, {"VOLTAGE", "VOLT"}, {"RANGE", "RANG"}, {"APPROACH", "APPR"},
        {"THRESHOLD", "THR"}, {"MINIMUM", "MIN"}, {"SRATE", "SRAT"}, {"TARGET", "TARG"}, {"TRIGGERED", "TRIG"},
        {"TRIGGER", "TRIG"}, {"SOURCE", "SOUR"}, {"STATE", "STAT"}, {"MEASURE", "MEAS"}, {"OUTPUT", "OUTP"},
        {"SELECT", "SEL"}, {"SYSTEM", "SYST"}, {"ERROR", "ERR"}, {"COUNT", "COUN"}, {"DURATION", "DUR"},
        {"INTERVAL", "INT"}, {"INTERPOLATION", "INT"}, {"STIME", "STIM"}, {"SCALAR", "SCAL"}, {"SIMULATION", "SIM"},
        {"POWER", "POW"}}
    ' Headers that only store a value for their query. Kinds: N number, B boolean, D date-time list, T text
    ' (T:A|B = must start with one of these words).
    Private Shared ReadOnly Kinds As New Dictionary(Of String, String) From {
        {"LOG:INT", "N"}, {"LOG:MODE", "T:UNL|COUN|DUR|SPAN"}, {"LOG:COUN", "N"}, {"LOG:DUR", "N"}, {"LOG:STIM", "D"},
        {"SENS:CURR:RANG", "N"}, {"SENS:CURR:RANG:AUTO", "B"}, {"SENS:CURR:RANG:AUTO:UP:APPR", "T:TOP|STEP"},
        {"SENS:CURR:RANG:AUTO:UP:THR", "N"}, {"SENS:CURR:RANG:AUTO:DOWN:THR", "N"}, {"SENS:CURR:RANG:AUTO:DOWN:MIN", "N"},
        {"FLOG:DTIME", "N"}, {"FLOG:INT", "T:PAR|NON|LVAL|LIN"}, {"FLOG:TARG", "T"}, {"OUTP:SEL", "B"}, {"TRIG", "B"},
        {"TRIG:SOUR", "T"}, {"TRIG:SOUR:DIO:PIN", "T"}}

    Public ReadOnly Model, Serial, Version, Folder As String
    Private ReadOnly Chans As Channel()
    Private ReadOnly Store As New Dictionary(Of String, String)
    Private ReadOnly Errors As New List(Of String)
    Private ReadOnly Sw As Stopwatch = Stopwatch.StartNew()
    Private ClockOffset As TimeSpan = TimeSpan.Zero
    Private Sel As Integer = 1

    ' Standard log: 0 Off, 1 Armed, 2 WaitStart, 3 Recording.
    Private LState As Integer, LArmT, LWaitT, LStartT, LEndT, LInt As Double
    Private LWaitClock, LStartClock As DateTime, LRows, LLimit As Long, LFile As String = "", LTrig As String = "0"

    Public Sub New(model As String, serial As String, version As String, channels As Integer, folder As String)
        Me.Model = model : Me.Serial = serial : Me.Version = version : Me.Folder = folder
        Chans = New Channel(channels - 1) {}
        For k = 0 To channels - 1
            Chans(k) = New Channel With {.SetV = 5 + k}
        Next
        Dim defaults = {"LOG:INT", "1", "LOG:MODE", "UNL", "LOG:COUN", "10", "LOG:DUR", "60", "LOG:STIM", DateList(Clock(), True),
            "SENS:CURR:RANG", "10", "SENS:CURR:RANG:AUTO", "1", "SENS:CURR:RANG:AUTO:UP:APPR", "TOP",
            "SENS:CURR:RANG:AUTO:UP:THR", "2E-05", "SENS:CURR:RANG:AUTO:DOWN:THR", "1.5E-03", "SENS:CURR:RANG:AUTO:DOWN:MIN", "1E-03",
            "FLOG:DTIME", "1E-04", "FLOG:INT", "LINEAR", "FLOG:TARG", "SCPI", "OUTP:SEL", "1", "TRIG", "0",
            "TRIG:SOUR", "DIO", "TRIG:SOUR:DIO:PIN", "EXT"}
        For k = 0 To defaults.Length - 1 Step 2
            Store(defaults(k)) = defaults(k + 1)
        Next
    End Sub

    Public ReadOnly Property Channels As Integer
        Get
            Return Chans.Length
        End Get
    End Property

    Private Function Tick() As Double
        Return Sw.Elapsed.TotalSeconds
    End Function

    Private Function Clock() As DateTime
        Return DateTime.Now + ClockOffset
    End Function

    Private Shared Function DateList(d As DateTime, withTime As Boolean) As String
        Dim s = String.Format(Inv, "{0},{1},{2}", d.Year, d.Month, d.Day)
        Return If(withTime, s & String.Format(Inv, ",{0},{1},{2}", d.Hour, d.Minute, d.Second), s)
    End Function

    Private Shared Function Fmt(x As Double) As String
        Return x.ToString("0.000000E+00", Inv)
    End Function

    Private Sub Push(code As Integer, text As String)
        If Errors.Count >= 16 Then
            Errors(15) = "-350,""Queue overflow"""
        Else
            Errors.Add(code.ToString(Inv) & ",""" & text & """")
        End If
    End Sub

    ' ---------------------------------------------------------------- message handling

    ''' <summary>Runs one LF-terminated message; returns the reply bytes (LF included) or Nothing.</summary>
    Public Function Execute(msg As String) As Byte()
        Dim replies As New List(Of Byte())
        For Each part In SplitParts(msg.TrimEnd(ChrW(13)))
            Dim p = part.Trim()
            If p = "" Then Continue For
            Dim r As Object = Nothing
            Try
                Advance()
                r = RunOne(p)
            Catch ex As ScpiEx
                Push(ex.Code, ex.Message)
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                Push(-300, "Device-specific error")
            End Try
            If TypeOf r Is String Then
                replies.Add(Encoding.Latin1.GetBytes(DirectCast(r, String)))
            ElseIf r IsNot Nothing Then
                replies.Add(DirectCast(r, Byte()))
            End If
        Next
        If replies.Count = 0 Then Return Nothing
        Dim ms As New MemoryStream()
        For k = 0 To replies.Count - 1
            If k > 0 Then ms.WriteByte(59) ' ;
            ms.Write(replies(k), 0, replies(k).Length)
        Next
        ms.WriteByte(10)
        Return ms.ToArray()
    End Function

    ''' <summary>Splits on ';' outside single or double quotes.</summary>
    Private Shared Function SplitParts(msg As String) As List(Of String)
        Dim parts As New List(Of String), sb As New StringBuilder(), quote As Char = Nothing
        For Each c In msg
            If quote <> Nothing Then
                If c = quote Then quote = Nothing
                sb.Append(c)
            ElseIf c = "'"c OrElse c = """"c Then
                quote = c : sb.Append(c)
            ElseIf c = ";"c Then
                parts.Add(sb.ToString()) : sb.Clear()
            Else
                sb.Append(c)
            End If
        Next
        parts.Add(sb.ToString())
        Return parts
    End Function

    ''' <summary>Canonical header: short node names, optional nodes dropped. key keeps suffixes, pat does not.</summary>
    Private Shared Sub Canon(head As String, ByRef key As String, ByRef pat As String, ByRef sfx As Integer)
        Dim names As New List(Of String), sufs As New List(Of String)
        For Each raw In head.ToUpperInvariant().Split(":"c)
            Dim nm = raw, sf = ""
            If Not raw.StartsWith("*") Then
                nm = raw.TrimEnd("0123456789".ToCharArray())
                sf = raw.Substring(nm.Length)
                Dim shortName As String = Nothing
                If LongNames.TryGetValue(nm, shortName) Then nm = shortName
            End If
            names.Add(nm) : sufs.Add(sf)
        Next
        Dim i = 0
        While i < names.Count
            Dim prev = If(i > 0, names(i - 1), "")
            Dim n = names(i)
            Dim drop = (i = 0 AndAlso n = "SOUR" AndAlso names.Count > 1) OrElse n = "SCAL" OrElse n = "DC" OrElse n = "NEXT" OrElse
                (n = "STAT" AndAlso (prev = "OUTP" OrElse prev = "FLOG" OrElse prev = "LOG")) OrElse (n = "SEL" AndAlso prev = "INST")
            If drop Then names.RemoveAt(i) : sufs.RemoveAt(i) Else i += 1
        End While
        key = String.Join(":", names.Select(Function(x, k) x & sufs(k)))
        pat = String.Join(":", names)
        sfx = 0
        For Each s In sufs
            If s <> "" Then Integer.TryParse(s, sfx)
        Next
    End Sub

    Private Function RunOne(p As String) As Object
        Dim sp = p.IndexOfAny({" "c, ChrW(9)})
        Dim head = If(sp < 0, p, p.Substring(0, sp))
        Dim arg = If(sp < 0, "", p.Substring(sp + 1).Trim())
        If head.StartsWith(":") Then head = head.Substring(1)
        Dim q = head.EndsWith("?")
        If q Then head = head.Substring(0, head.Length - 1)
        Dim key = "", pat = "", sfx = 0
        Canon(head, key, pat, sfx)
        Return Dispatch(pat & If(q, "?", ""), key, sfx, q, arg)
    End Function

    ' ---------------------------------------------------------------- parameters

    Private Shared Function Need(arg As String) As String
        If arg = "" Then Throw New ScpiEx(-109, "Missing parameter")
        Return arg
    End Function

    Private Shared Function Num(arg As String) As Double
        Dim v As Double
        ' Only a plain number in invariant format parses. The SCPI keywords MIN, MAX and DEF and
        ' any unit suffix are rejected here with -224, whereas a SCPI instrument accepts them in
        ' numeric parameters.
        If Not Double.TryParse(Need(arg), NumberStyles.Float, Inv, v) OrElse Double.IsNaN(v) Then Throw New ScpiEx(-224, "Illegal parameter value")
        Return v
    End Function

    Private Shared Function Bool(arg As String) As Boolean
        Select Case Need(arg).ToUpperInvariant()
            Case "1", "ON" : Return True
            Case "0", "OFF" : Return False
        End Select
        Throw New ScpiEx(-224, "Illegal parameter value")
    End Function

    Private Shared Function Ints(arg As String, count As Integer) As Integer()
        Dim items = Need(arg).Split(","c)
        If items.Length <> count Then Throw New ScpiEx(-224, "Illegal parameter value")
        Dim r(count - 1) As Integer
        For k = 0 To count - 1
            If Not Integer.TryParse(items(k).Trim(), NumberStyles.Integer, Inv, r(k)) Then Throw New ScpiEx(-224, "Illegal parameter value")
        Next
        Return r
    End Function

    Private Shared Function MakeDate(f As Integer(), withTime As Boolean) As DateTime
        Try
            Return If(withTime, New DateTime(f(0), f(1), f(2), f(3), f(4), f(5)), New DateTime(f(0), f(1), f(2)))
        Catch ex As ArgumentOutOfRangeException
            Throw New ScpiEx(-222, "Data out of range")
        End Try
    End Function

    Private Shared Function Unquote(s As String) As String
        s = s.Trim()
        If s.Length >= 2 AndAlso (s(0) = "'"c OrElse s(0) = """"c) AndAlso s(s.Length - 1) = s(0) Then s = s.Substring(1, s.Length - 2)
        Return s
    End Function

    Private Function ChanNo(n As Integer) As Integer
        If n < 1 OrElse n > Chans.Length Then Throw New ScpiEx(-222, "Data out of range")
        Return n
    End Function

    ''' <summary>Empty: the selected channel; else a list such as (@1,3) or (@1:2).</summary>
    Private Function ChanList(arg As String) As List(Of Integer)
        Dim r As New List(Of Integer)
        If arg = "" Then r.Add(Sel) : Return r
        Dim s = arg.Replace(" ", "")
        If Not s.StartsWith("(@") OrElse Not s.EndsWith(")") Then Throw New ScpiEx(-224, "Illegal parameter value")
        For Each item In s.Substring(2, s.Length - 3).Split(","c)
            Dim ends = item.Split(":"c).Select(Function(x) Ints(x, 1)(0)).ToArray()
            If ends.Length > 2 Then Throw New ScpiEx(-224, "Illegal parameter value")
            Dim a = ends(0), b = ends(ends.Length - 1)
            For n = a To b Step If(b >= a, 1, -1)
                r.Add(ChanNo(n))
            Next
        Next
        Return r
    End Function

    Private Shared Function Block(data As Byte()) As Byte()
        Dim len = data.Length.ToString(Inv)
        Dim head = Encoding.ASCII.GetBytes("#" & len.Length.ToString(Inv) & len)
        Dim r(head.Length + data.Length - 1) As Byte
        Buffer.BlockCopy(head, 0, r, 0, head.Length)
        Buffer.BlockCopy(data, 0, r, head.Length, data.Length)
        Return r
    End Function

    ' ---------------------------------------------------------------- commands

    Private Function Dispatch(cmd As String, key As String, sfx As Integer, q As Boolean, arg As String) As Object
        Dim t = Tick()
        Dim ch = Chans(Sel - 1)
        Select Case cmd
            Case "*IDN?" : Return $"NorteVan,{Model},1234.5678K02/{Serial},{Version}"
            ' Gives the same fixed option string for every model, while IEEE 488.2 defines *OPT?
            ' as the list of options the instrument actually has installed.
            Case "*OPT?" : Return "K103"
            ' Clears only the error queue and the overflow flags. The operation event answers
            ' below are recomputed from the state on every query, so *CLS cannot clear them,
            ' unlike SCPI event registers, which *CLS resets.
            Case "*CLS"
                Errors.Clear()
                For Each c In Chans : c.Overflow = False : Next
            Case "*STB?" : Return If(Chans.Any(Function(c) Ready(c, t)), "128", "0")
            ' Empty body: every command here runs to completion before its reply is built, so
            ' nothing is ever pending for *WAI to wait on, as overlapped commands would be under
            ' IEEE 488.2.
            Case "*WAI"
            Case "*TRG" : FireLog() : FireFlog()
            Case "SYST:ERR?"
                If Errors.Count = 0 Then Return "0,""No error"""
                Dim e = Errors(0) : Errors.RemoveAt(0) : Return e
            Case "SYST:TIME"
                Dim f = Ints(arg, 3), c = Clock()
                ClockOffset = MakeDate({c.Year, c.Month, c.Day, f(0), f(1), f(2)}, True) - DateTime.Now
            Case "SYST:TIME?"
                Dim c = Clock() : Return String.Format(Inv, "{0},{1},{2}", c.Hour, c.Minute, c.Second)
            Case "SYST:DATE"
                Dim f = Ints(arg, 3)
                ClockOffset = MakeDate(f, False) + Clock().TimeOfDay - DateTime.Now
            Case "SYST:DATE?" : Return DateList(Clock(), False)

            ' ---- channel selection, settings, measurement
            Case "INST"
                Dim s = Need(arg).ToUpperInvariant()
                If s.StartsWith("OUTP") Then s = s.Substring(4) Else If s.StartsWith("OUT") Then s = s.Substring(3)
                Sel = ChanNo(Ints(s, 1)(0))
            Case "INST?" : Return "OUT" & Sel.ToString(Inv)
            Case "VOLT"
                Dim v = Num(arg)
                If v < 0 OrElse v > 100 Then Throw New ScpiEx(-222, "Data out of range")
                ch.SetV = v
            Case "VOLT?" : Return Fmt(ch.SetV)
            Case "CURR"
                Dim v = Num(arg)
                If v < 0 OrElse v > 50 Then Throw New ScpiEx(-222, "Data out of range")
                ch.Limit = v
            Case "CURR?" : Return Fmt(ch.Limit)
            Case "OUTP" : ch.Output = Bool(arg)
            Case "OUTP?" : Return If(ch.Output, "1", "0")
            Case "SIM:LOAD"
                If Need(arg).ToUpperInvariant() = "OPEN" Then ch.Load = 0 : Return Nothing
                Dim r = Num(arg)
                If r < 0 Then Throw New ScpiEx(-222, "Data out of range")
                ch.Load = r
            Case "SIM:LOAD?" : Return If(ch.Load <= 0, "OPEN", Fmt(ch.Load))
            Case "MEAS:VOLT?", "MEAS:CURR?", "MEAS:POW?"
                Dim vals As New List(Of String)
                For Each n In ChanList(arg)
                    Dim v, i As Double
                    Chans(n - 1).Measure(v, i)
                    vals.Add(Fmt(If(cmd = "MEAS:VOLT?", v, If(cmd = "MEAS:CURR?", i, v * i))))
                Next
                Return String.Join(",", vals)

            ' ---- standard logging
            Case "LOG"
                If Bool(arg) Then
                    If LState < 2 Then StartLog()
                Else
                    LState = 0
                End If
            Case "LOG?" : Return If(LState >= 2, "1", "0")
            Case "LOG:TRIG"
                If Bool(arg) Then
                    LState = 1 : LArmT = t : LTrig = "1"
                Else
                    If LState = 1 Then LState = 0
                    LTrig = "0"
                End If
            Case "LOG:TRIG?" : Return LTrig
            Case "DATA:LIST?"
                Dim names = Directory.GetFiles(Folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal).ToList()
                If names.Count = 0 Then Return """"""
                Return String.Join(",", names.Select(Function(f) """" & f & """"))
            Case "DATA:DATA?"
                Dim name = Unquote(arg)
                name = name.Substring(name.LastIndexOfAny({"/"c, "\"c}) + 1)
                Dim found = If(name = "", Nothing, Directory.GetFiles(Folder).FirstOrDefault(
                    Function(f) String.Equals(Path.GetFileName(f), name, StringComparison.OrdinalIgnoreCase)))
                If found Is Nothing Then
                    Push(-256, "File name not found")
                    Return Block(Array.Empty(Of Byte)())
                End If
                Using fs As New FileStream(found, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
                    Dim data(CInt(fs.Length) - 1) As Byte
                    fs.ReadExactly(data, 0, data.Length)
                    Return Block(data)
                End Using

            ' ---- fast logging (selected channel)
            Case "FLOG"
                If Bool(arg) Then
                    StartFlog(ch, t)
                Else
                    ch.FState = 0
                End If
            Case "FLOG?" : Return If(ch.FState = 2, "1", "0")
            Case "FLOG:TRIG"
                If Bool(arg) Then
                    ch.FState = 1 : ch.ArmT = t : ch.TrigSetting = "1"
                Else
                    If ch.FState = 1 Then ch.FState = 0
                    ch.TrigSetting = "0"
                End If
            Case "FLOG:TRIG?" : Return ch.TrigSetting
            Case "FLOG:SRAT"
                Dim tok = Need(arg).ToUpperInvariant()
                Dim body = If(tok.StartsWith("S"), tok.Substring(1), "")
                If body = "" OrElse Not Char.IsDigit(body(0)) OrElse body.Count(Function(c) c = "K"c) > 1 OrElse
                    Not body.All(Function(c) Char.IsDigit(c) OrElse c = "K"c) Then Throw New ScpiEx(-224, "Illegal parameter value")
                Dim rate = Math.Round(Double.Parse(body.Replace("K", "."), NumberStyles.Float, Inv) * If(body.Contains("K"c), 1000, 1), 6)
                If rate < 1 OrElse rate > 500000 Then Throw New ScpiEx(-224, "Illegal parameter value")
                ch.Token = tok : ch.Rate = rate
                If ch.FState = 2 Then StartFlog(ch, t)
            Case "FLOG:SRAT?" : Return ch.Token
            Case "FLOG:DATA?" : Return Block(FlogSet(ch, t))

            ' ---- status registers (derived from the state)
            Case "STAT:OPER:EVEN?" : Return If(Chans.Any(Function(c) Ready(c, t)), "8192", "0")
            Case "STAT:OPER:COND?"
                If LState = 1 AndAlso t - LArmT >= 1 Then FireLog()
                Return If(LState >= 2, "1024", "0")
            ' EVEN? and COND? give the same bits, computed from the current fast-log state, and
            ' reading EVEN? clears nothing. A SCPI event register instead latches transitions and
            ' is cleared when queried.
            Case "STAT:OPER:INST:EVEN?", "STAT:OPER:INST:COND?"
                Dim sum = 0
                For k = 0 To Chans.Length - 1
                    If Ready(Chans(k), t) Then sum += 1 << (k + 1)
                Next
                Return sum.ToString(Inv)
            Case "STAT:OPER:INST:ISUM:EVEN?", "STAT:OPER:INST:ISUM:COND?"
                Dim c = RegChan(sfx)
                Return If(c IsNot Nothing AndAlso Ready(c, t), "4096", "0")
            Case "STAT:QUES:INST:ISUM:COND?"
                Dim c = RegChan(sfx)
                If c IsNot Nothing AndAlso c.FState = 1 AndAlso t - c.ArmT >= 1 Then FireFlog()
                Return If(c IsNot Nothing AndAlso c.FState = 2, "4096", "0")
            Case "STAT:QUES:INST:ISUM:EVEN?"
                Dim c = RegChan(sfx)
                If c Is Nothing OrElse Not c.Overflow Then Return "0"
                c.Overflow = False : Return "2048"
            Case Else
                Return Generic(cmd.TrimEnd("?"c), key, q, arg)
        End Select
        Return Nothing
    End Function

    ''' <summary>Set-and-query headers whose value only has to come back (plus status enable/transition registers).</summary>
    Private Function Generic(pat As String, key As String, q As Boolean, arg As String) As Object
        Dim kind As String = Nothing
        If Not Kinds.TryGetValue(pat, kind) Then
            ' Enable and transition registers are only stored and echoed back. Nothing in *STB? or
            ' the event queries is filtered by them, whereas in SCPI status reporting they decide
            ' which condition changes reach the event and summary bits.
            If pat.StartsWith("STAT:") AndAlso (pat.EndsWith(":ENAB") OrElse pat.EndsWith(":PTR") OrElse pat.EndsWith(":NTR")) Then
                kind = "N"
            Else
                Throw New ScpiEx(-113, "Undefined header")
            End If
        End If
        If q Then
            Dim v As String = Nothing
            Return If(Store.TryGetValue(key, v), v, "0")
        End If
        Dim value = Unquote(Need(arg))
        If kind = "N" Then
            Num(value)
        ElseIf kind = "B" Then
            value = If(Bool(value), "1", "0")
        ElseIf kind = "D" Then
            MakeDate(Ints(value, 6), True)
        ElseIf kind.StartsWith("T:") Then
            Dim u = value.ToUpperInvariant()
            If Not kind.Substring(2).Split("|"c).Any(Function(w) u.StartsWith(w)) Then Throw New ScpiEx(-224, "Illegal parameter value")
        End If
        Store(key) = value
        Return Nothing
    End Function

    Private Function RegChan(sfx As Integer) As Channel
        Dim n = If(sfx = 0, 1, sfx)
        Return If(n >= 1 AndAlso n <= Chans.Length, Chans(n - 1), Nothing)
    End Function

    ' ---------------------------------------------------------------- fast log

    Private Shared Function Ready(c As Channel, t As Double) As Boolean
        Return c.FState = 2 AndAlso c.Waiting(t) >= c.SetSize()
    End Function

    Private Shared Sub StartFlog(c As Channel, t As Double)
        c.FState = 2 : c.StartT = t : c.Sent = 0
    End Sub

    ''' <summary>The external trigger: every armed fast log starts recording now.</summary>
    Private Sub FireFlog()
        Dim t = Tick()
        For Each c In Chans
            If c.FState = 1 Then StartFlog(c, t)
        Next
    End Sub

    ''' <summary>All records waiting on the channel as float32 LE (V, I) pairs; older ones dropped past 32 MiB.</summary>
    Private Shared Function FlogSet(c As Channel, t As Double) As Byte()
        If c.FState <> 2 Then Return Array.Empty(Of Byte)()
        Dim n = c.Waiting(t)
        If n > MaxRecords Then c.Sent += n - MaxRecords : n = MaxRecords : c.Overflow = True
        n = Math.Max(0, Math.Min(n, c.SetSize()))
        c.Sent += n
        Dim data(CInt(n * 8) - 1) As Byte
        If n = 0 Then Return data
        Dim v, i As Double
        c.Measure(v, i)
        Buffer.BlockCopy(BitConverter.GetBytes(CSng(v)), 0, data, 0, 4)
        Buffer.BlockCopy(BitConverter.GetBytes(CSng(i)), 0, data, 4, 4)
        If Not BitConverter.IsLittleEndian Then Array.Reverse(data, 0, 4) : Array.Reverse(data, 4, 4)
        ' The buffer is filled by repeatedly copying the first 8 bytes, so every record in the set
        ' repeats the one measurement taken at query time. A logging instrument instead holds one
        ' sample per record, taken at the sample rate.
        Dim filled = 8
        While filled < data.Length
            Dim len = Math.Min(filled, data.Length - filled)
            Buffer.BlockCopy(data, 0, data, filled, len)
            filled += len
        End While
        Return data
    End Function

    ' ---------------------------------------------------------------- standard log

    ''' <summary>LOG ON or a fired trigger: SPAN with a later start time waits for it, anything else records now.</summary>
    Private Sub StartLog()
        Dim clk = Clock()
        If ModeTok() = "SPA" Then
            Dim st As DateTime
            Try
                st = MakeDate(Ints(Store("LOG:STIM"), 6), True)
            Catch ex As ScpiEx
                st = clk
            End Try
            If st > clk Then
                LState = 2 : LWaitClock = st : LWaitT = Tick() + (st - clk).TotalSeconds
                Return
            End If
        End If
        BeginRecording(Tick(), clk)
    End Sub

    Private Sub FireLog()
        If LState = 1 Then StartLog()
    End Sub

    Private Function ModeTok() As String
        Dim m = Store("LOG:MODE").ToUpperInvariant()
        Return If(m.Length >= 3, m.Substring(0, 3), m)
    End Function

    Private Function StoredNum(key As String, fallback As Double) As Double
        Dim v As Double
        Return If(Double.TryParse(Store(key), NumberStyles.Float, Inv, v), v, fallback)
    End Function

    Private Sub BeginRecording(t As Double, clk As DateTime)
        LInt = Math.Max(0.001, StoredNum("LOG:INT", 1))
        LStartT = t : LStartClock = clk : LRows = 0
        Dim modeName As String
        Select Case ModeTok()
            Case "COU"
                LLimit = CLng(Math.Max(0, Math.Floor(StoredNum("LOG:COUN", 10))))
                LEndT = t + LLimit * LInt : modeName = "Count"
            Case "DUR", "SPA"
                Dim dur = Math.Max(0, StoredNum("LOG:DUR", 60))
                LLimit = CLng(Math.Ceiling(dur / LInt - 0.000000001))
                LEndT = t + dur : modeName = If(ModeTok() = "DUR", "Duration", "Span")
            Case Else
                LLimit = Long.MaxValue : LEndT = Double.PositiveInfinity : modeName = "Unlimited"
        End Select
        Dim baseName = "log-" & clk.ToString("yyyyMMdd'T'HHmmss", Inv)
        LFile = Path.Combine(Folder, baseName & ".csv")
        Dim k = 2
        While File.Exists(LFile)
            LFile = Path.Combine(Folder, baseName & "_" & k.ToString(Inv) & ".csv") : k += 1
        End While
        Dim sb As New StringBuilder()
        sb.Append("#Device," & Model & vbCrLf & "#Serial No.," & Serial & vbCrLf & "#Version," & Version & vbCrLf)
        sb.Append("#Format,LOG" & vbCrLf & "#Date," & clk.ToString("yyyy-MM-dd", Inv) & vbCrLf)
        sb.Append("#Start Time," & clk.ToString("HH:mm:ss", Inv) & vbCrLf)
        sb.Append("#Logging Interval[s]," & LInt.ToString(Inv) & vbCrLf & "#Mode," & modeName & vbCrLf & "Timestamp")
        For n = 1 To Chans.Length
            sb.Append(String.Format(Inv, ",U{0}[V],I{0}[A],P{0}[W]", n))
        Next
        sb.Append(vbCrLf)
        File.WriteAllText(LFile, sb.ToString(), Encoding.ASCII)
        LState = 3
    End Sub

    ''' <summary>Brings the standard log up to now: start a waiting run, append due rows, finish at the end.</summary>
    Public Sub Advance()
        Dim t = Tick()
        If LState = 2 AndAlso t >= LWaitT Then BeginRecording(LWaitT, LWaitClock)
        If LState <> 3 Then Return
        Dim upto = Math.Min(t, LEndT)
        Dim last = CLng(Math.Min(Math.Floor((upto - LStartT) / LInt + 0.000000001), LLimit - 1.0))
        If last >= LRows Then
            Dim sb As New StringBuilder()
            Dim vals(Chans.Length - 1) As String
            For n = 0 To Chans.Length - 1
                Dim v, i As Double
                Chans(n).Measure(v, i)
                vals(n) = Fmt(v) & "," & Fmt(i) & "," & Fmt(v * i)
            Next
            ' All rows appended in one call carry the values measured now, not at their own
            ' timestamps. A setting change therefore shows up in the file only from the next
            ' Advance on, unlike a logger that measures at each interval.
            Dim row = "," & String.Join(",", vals) & vbCrLf
            For k = LRows To last
                sb.Append(LStartClock.AddTicks(CLng(Math.Round(k * LInt * 10000000.0))).ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)).Append(row)
            Next
            File.AppendAllText(LFile, sb.ToString(), Encoding.ASCII)
            LRows = last + 1
        End If
        If t >= LEndT Then LState = 0
    End Sub
End Class

Module Program
    Private ReadOnly Gate As New Object()
    Private Dev As Instrument
    Private Ticker As Timer

    ' Model -> serial, version, channel count (the *IDN? table of the spec).
    Private ReadOnly Models As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase) From {
        {"TORNETRA202", {"100202", "3.040.000 1A", "2"}}, {"NGU401", {"100401", "3.040.000 1A", "1"}},
        {"NGU411", {"100411", "3.040.000 1A", "1"}}, {"NGL202", {"100212", "2.000.000 1A", "2"}},
        {"NGP804", {"100804", "2.000.000 1A", "4"}}, {"NGE103B", {"100103", "1.000.000 1A", "3"}},
        {"NGC102B", {"100102", "1.000.000 1A", "2"}}, {"NGA102", {"100112", "1.000.000 1A", "2"}}}

    Function Main(args As String()) As Integer
        Dim port = 5025, model = "TORNETRA202", k = 0
        While k < args.Length
            Dim a = args(k).ToLowerInvariant()
            If (a = "--port" OrElse a = "--model") AndAlso k + 1 < args.Length Then
                If a = "--port" AndAlso Not Integer.TryParse(args(k + 1), port) Then Return Usage("bad port " & args(k + 1))
                If a = "--model" Then model = args(k + 1)
                k += 2
            Else
                Return Usage("unknown argument " & args(k))
            End If
        End While
        Dim info As String() = Nothing
        If Not Models.TryGetValue(model, info) Then Return Usage("unknown model " & model)
        model = Models.Keys.First(Function(m) String.Equals(m, model, StringComparison.OrdinalIgnoreCase))

        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        port = DirectCast(listener.LocalEndpoint, IPEndPoint).Port
        Dim folder = Path.Combine(Path.GetTempPath(), "nortevan-instrument-" & port.ToString(CultureInfo.InvariantCulture))
        Directory.CreateDirectory(folder)
        Dev = New Instrument(model, info(0), info(1), CInt(info(2)), folder)
        ' Keeps log files growing and finishing on time between connections too.
        Ticker = New Timer(Sub(s)
                               SyncLock Gate
                                   Try
                                       Dev.Advance()
                                   Catch ex As IOException
                                   End Try
                               End SyncLock
                           End Sub, Nothing, 100, 100)
        Console.WriteLine($"LISTENING 127.0.0.1:{port} {model} channels={Dev.Channels}")
        Console.Out.Flush()
        Do
            Dim client = listener.AcceptTcpClient()
            Dim th As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            th.Start()
        Loop
    End Function

    Private Function Usage(problem As String) As Integer
        Console.Error.WriteLine(problem)
        Console.Error.WriteLine("usage: NorteVan.Instrument [--port N] [--model " & String.Join("|", Models.Keys) & "]")
        Return 2
    End Function

    ''' <summary>One connection: LF-terminated messages in, replies out, commands run under the global lock.</summary>
    Private Sub Serve(client As TcpClient)
        Try
            client.NoDelay = True
            Using stream = client.GetStream()
                Dim buf(65535) As Byte, pending As New MemoryStream()
                Do
                    Dim n = stream.Read(buf, 0, buf.Length)
                    If n <= 0 Then Exit Do
                    For i = 0 To n - 1
                        If buf(i) <> 10 Then pending.WriteByte(buf(i)) : Continue For
                        Dim msg = Encoding.Latin1.GetString(pending.GetBuffer(), 0, CInt(pending.Length))
                        pending.SetLength(0)
                        Dim reply As Byte()
                        SyncLock Gate
                            reply = Dev.Execute(msg)
                        End SyncLock
                        If reply IsNot Nothing Then stream.Write(reply, 0, reply.Length)
                    Next
                Loop
            End Using
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
        Finally
            client.Close()
        End Try
    End Sub
End Module
