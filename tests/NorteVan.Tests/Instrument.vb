Imports System.Net.Sockets

''' <summary>
''' The stand-in instrument (stubs/Instrument) as a child process on a free loopback port.
''' </summary>
Public Class Instrument
    Implements IDisposable

    Private ReadOnly Process As Process
    Public ReadOnly Port As Integer

    Public Sub New(Optional ByVal Model As String = "TORNETRA202")
        Dim Dll = Path.Combine(Root, "stubs/Instrument/bin/Debug/net10.0/NorteVan.Instrument.dll")
        Dim Info As New ProcessStartInfo("dotnet", """" & Dll & """ --port 0 --model " & Model) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Process = Process.Start(Info)
        Dim Line = Process.StandardOutput.ReadLine()
        Port = CInt(Line.Split(" "c)(1).Split(":"c)(1))
    End Sub

    ''' <summary>The VISA resource that reaches this instrument.</summary>
    Public ReadOnly Property Resource As String
        Get
            Return "TCPIP::127.0.0.1::" & Port & "::SOCKET"
        End Get
    End Property

    ''' <summary>Sends commands to the instrument over a connection of its own, beside the program's; returns the last reply.</summary>
    Public Function Query(ByVal ParamArray Commands() As String) As String
        Dim Reply As String = ""
        Using Client As New TcpClient("127.0.0.1", Port)
            Dim Stream = Client.GetStream
            Dim Reader As New StreamReader(Stream, Text.Encoding.ASCII)
            For Each Line In Commands
                Dim Bytes = Text.Encoding.ASCII.GetBytes(Line & vbLf)
                Stream.Write(Bytes, 0, Bytes.Length)
                If Line.Contains("?") Then Reply = Reader.ReadLine()
            Next
        End Using
        Return Reply
    End Function

    ''' <summary>The repository's root folder.</summary>
    Public Shared ReadOnly Property Root As String
        Get
            Dim Folder = AppDomain.CurrentDomain.BaseDirectory
            Do Until File.Exists(Path.Combine(Folder, "README.md"))
                Folder = Path.GetDirectoryName(Folder.TrimEnd("/"c))
            Loop
            Return Folder
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Process.HasExited Then Process.Kill()
        Process.Dispose()
    End Sub
End Class
