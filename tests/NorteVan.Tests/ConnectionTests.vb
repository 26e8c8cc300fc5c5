''' <summary>
''' Finding, connecting and remote-controlling an instrument from the main window,
''' against the stand-in instrument on a loopback port.
''' </summary>
Public Class ConnectionTests
    ''' <summary>Runs Act on the next shown form of type T (a modal dialog included), from the UI thread.</summary>
    Private Shared Sub WhenShown(Of T As Form)(ByVal Act As Action(Of T))
        Dim Tick As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler Tick.Tick, Sub()
                                  Dim F = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(X) X.Visible)
                                  If F Is Nothing Then Return
                                  Tick.Dispose()
                                  Act(F)
                              End Sub
        Tick.Start()
    End Sub

    ''' <summary>Starts the program over a fresh working folder, pointed at the instrument.</summary>
    Private Shared Function StartWith(ByVal Device As Instrument) As NorteVan.Form1
        App.NewAppData()
        Dim Main = App.Start()
        UI.Run(Sub() Main.TORNETRAResourceComboBox.Text = Device.Resource)
        UI.TakeMessages()
        Return Main
    End Function

    ''' <summary>Types the text into the SCPI box and clicks the button, as the user does; returns the response box.</summary>
    Private Shared Function Send(ByVal Main As NorteVan.Form1, ByVal Text As String, ByVal Button As Button) As String
        Return UI.Run(Function()
                          Main.CommandComboBox.Text = Text
                          Button.PerformClick()
                          Return Main.TORNETRAResponseTextBox.Text
                      End Function)
    End Function

    <Fact>
    Public Sub FindScansAndReportsNoDevices()
        Using Device As New Instrument()
            Dim Main = StartWith(Device)
            Try
                UI.Run(Sub() Main.FindTORNETRAButton.PerformClick())
                Assert.Equal({"No NGx devices found."}, UI.TakeMessages())
                UI.Run(Sub()
                           Dim Notice = Application.OpenForms.OfType(Of NorteVan.Announcement)().Last()
                           Assert.Equal("Scanning for Devices ....", Notice.InfoText)
                           Assert.False(Notice.Visible)
                           Notice.Close()
                       End Sub)
                Assert.Equal(Device.Resource, UI.Run(Function() Main.TORNETRAResourceComboBox.Text))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The picker as FindInstrument fills it: a lone GPIB device preselected, two USB devices. A plain OK
    ''' takes the preselected device; a pick in another list takes that one instead.
    ''' </summary>
    <Fact>
    Public Sub PickerTakesThePreselectedOrThePickedDevice()
        Dim Choose = Function(ByVal PickUSB As Boolean)
                         Return UI.Run(Function()
                                           Using Dialog As New NorteVan.InstConn With {
                                                   .GPIBAddresses = {"5"}, .GBIBIdentStrings = {"NorteVan,NGU401,1234.5678K02/100401,3.040.000 1A"},
                                                   .USBAddresses = {"0x0AAD::0x0197::1", "0x0AAD::0x0197::2"}, .USBIdentStrings = {"a", "b"},
                                                   .SelectedGPIBIndex = 0}
                                               WhenShown(Of NorteVan.InstConn)(Sub(D)
                                                                                   If PickUSB Then D.USBListBox.SelectedIndex = 1
                                                                                   D.OkButton.PerformClick()
                                                                               End Sub)
                                               Assert.Equal(DialogResult.OK, Dialog.ShowDialog())
                                               Return {Dialog.ConnectionType, Dialog.SelectedGPIBIndex.ToString, Dialog.SelectedUSBAddress}
                                           End Using
                                       End Function)
                     End Function
        Assert.Equal({"GPIB", "0", ""}, Choose(False))
        Assert.Equal({"USB", "-1", "0x0AAD::0x0197::2"}, Choose(True))
    End Sub

    <Theory>
    <InlineData("TORNETRA202", "1234.5678K02", "100202", "3.040.000 1A", True, 2)>
    <InlineData("NGE103B", "1234.5678K02", "100103", "1.000.000 1A", False, 3)>
    Public Sub ConnectIdentifiesAndAdaptsToTheModel(ByVal Model As String, ByVal Order As String, ByVal Serial As String, ByVal Version As String, ByVal Fast As Boolean, ByVal Channels As Integer)
        Using Device As New Instrument(Model)
            Dim Main = StartWith(Device)
            Try
                UI.Run(Sub() Main.Button1.PerformClick())
                Assert.Empty(UI.TakeMessages())
                UI.Run(Sub()
                           Assert.Equal(Model, Main.InstrumentTypeTextBox.Text)
                           Assert.Equal(Order, Main.OrderNoTextBox.Text)
                           Assert.Equal(Serial, Main.SerialTextBox.Text)
                           Assert.Equal(Version, Main.SoftwareTextBox.Text)
                           Assert.Equal("K103", Main.OptionsTextBox.Text)
                           Assert.Equal("TCP/IP", Main.InterfaceTextBox.Text)
                           Assert.StartsWith("NorteVan," & Model & ",", Main.TORNETRAResponseTextBox.Text)
                           Assert.Equal(Fast, Main.FastSpeedRadioButton.Enabled)
                           Assert.Equal(Fast, Main.StandardSpeedRadioButton.Enabled)
                           Assert.Equal(Not Fast, Main.DataCollectionRadioButton.Checked)
                           Main.DataCollectionRadioButton.Checked = True
                           Assert.Equal({True, Channels >= 3, False}, {Main.DCCh2CheckBox.Enabled, Main.DCCh3CheckBox.Enabled, Main.DCCh4CheckBox.Enabled})
                           Assert.Equal(Model & "  " & Serial & "  |  " & Device.Resource, Main.TORNETRAResourceComboBox.Items(0))
                           Assert.False(Main.DisconnectButton.Enabled)
                       End Sub)
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ''' <summary>Established connections the instrument holds (server side of its port), from /proc/net/tcp.</summary>
    Private Shared Function Connections(ByVal Device As Instrument) As Integer
        Dim Port = ":" & Device.Port.ToString("X4")
        Return File.ReadAllLines("/proc/net/tcp").Skip(1).
            Select(Function(L) L.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)).
            Count(Function(F) F(1).EndsWith(Port) AndAlso F(3) = "01")
    End Function

    <Fact>
    Public Sub ReconnectsAtTheNextStart()
        Using Device As New Instrument("NGU401")
            StartWith(Device)
            UI.Run(Sub() NorteVan.My.MyProject.Forms.Form1.ReconnectCheckBox.Checked = True)
            App.Close()
            Dim Main = App.Start()
            Try
                Assert.Empty(UI.TakeMessages())
                Assert.Equal("NGU401", UI.Run(Function() Main.InstrumentTypeTextBox.Text))
                Assert.Equal(0, Connections(Device))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ConnectsByIPAddress()
        Using Device As New Instrument()
            Dim Main = StartWith(Device)
            Environment.SetEnvironmentVariable("NORTEVAN_VISA_INSTR_PORT", Device.Port.ToString)
            Try
                Dim HostAccepted As Boolean = True
                UI.Run(Sub()
                           WhenShown(Of NorteVan.IPConn)(Sub(D)
                                                             D.ResourceString = "TCPIP0::rs-instrument.local::inst0::INSTR"
                                                             HostAccepted = D.OkButton.Enabled
                                                             D.ResourceString = "TCPIP0::127.0.0.1::inst0::INSTR"
                                                             D.OkButton.PerformClick()
                                                         End Sub)
                           Main.IPButton.PerformClick()
                       End Sub)
                Assert.False(HostAccepted)
                Assert.Empty(UI.TakeMessages())
                Assert.Equal("TORNETRA202", UI.Run(Function() Main.InstrumentTypeTextBox.Text))
                Assert.Equal("TORNETRA202  100202  |  TCPIP0::127.0.0.1::inst0::INSTR", UI.Run(Function() Main.TORNETRAResourceComboBox.Items(0)))
            Finally
                Environment.SetEnvironmentVariable("NORTEVAN_VISA_INSTR_PORT", Nothing)
                App.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PicksAResourceFromTheHistory()
        Using First As New Instrument(), Second As New Instrument("NGC102B")
            Dim Main = StartWith(First)
            Try
                UI.Run(Sub()
                           Main.Button1.PerformClick()
                           Main.TORNETRAResourceComboBox.Text = Second.Resource
                           Main.Button1.PerformClick()
                           Assert.Equal("NGC102B", Main.InstrumentTypeTextBox.Text)
                           Main.TORNETRAResourceComboBox.SelectedIndex = 0
                       End Sub)
                Assert.Empty(UI.TakeMessages())
                Assert.Equal("TORNETRA202", UI.Run(Function() Main.InstrumentTypeTextBox.Text))
                Assert.True(UI.Run(Function() Main.StandardSpeedRadioButton.Enabled And Main.FastSpeedRadioButton.Enabled))
                Assert.Equal(0, Connections(First))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    ''' <summary>Writes a script file and runs it through the Script "..." and "Run" buttons; returns the RunSCPI window.</summary>
    Private Shared Function RunScript(ByVal Main As NorteVan.Form1, ByVal ParamArray Lines As String()) As NorteVan.RunSCPI
        Dim Script = Path.Combine(App.AppData, "test.scpi")
        File.WriteAllLines(Script, Lines)
        UI.FileAnswers.Enqueue(Script)
        Return UI.Run(Function()
                          Main.BrowseScriptButton.PerformClick()
                          Main.RunScriptButton.PerformClick()
                          Return Application.OpenForms.OfType(Of NorteVan.RunSCPI)().Single()
                      End Function)
    End Function

    <Fact>
    Public Sub RunsAScriptIntoTheRunSCPIWindow()
        Using Device As New Instrument()
            Dim Main = StartWith(Device)
            Try
                Dim Window = RunScript(Main, "# set and read back", "", "VOLT 4", "wait 300", "VOLT?", "FOO")
                UI.Run(Sub()
                           Assert.Equal("TORNETRA202 100202", Window.Title)
                           Dim Rows = Window.ResultDataGridView.Rows.Cast(Of DataGridViewRow)().Select(Function(R) String.Join("|", R.Cells.Cast(Of DataGridViewCell)().Skip(1).Select(Function(C) C.Value))).ToList()
                           Assert.Equal({"VOLT 4||Ok|", "VOLT?|4.000000E+00|Ok|", "FOO||SCPI Err|-113,""Undefined header"""}, Rows)
                           Dim Times = Window.ResultDataGridView.Rows.Cast(Of DataGridViewRow)().Select(Function(R) TimeSpan.Parse(CStr(R.Cells(0).Value))).ToList()
                           Assert.True(Times(1) - Times(0) >= TimeSpan.FromMilliseconds(300))
                           Window.Close()
                       End Sub)
                Assert.Empty(UI.TakeMessages())
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DisconnectClosesTheOpenConnection()
        Using Device As New Instrument()
            Dim Main = StartWith(Device)
            Try
                RunScript(Main, "VOLT 4")
                UI.Run(Sub() Application.OpenForms.OfType(Of NorteVan.RunSCPI)().Single().Close())
                Assert.Equal(1, Connections(Device))
                Assert.True(UI.Run(Function() Main.DisconnectButton.Enabled))
                UI.Run(Sub() Main.DisconnectButton.PerformClick())
                Assert.False(UI.Run(Function() Main.DisconnectButton.Enabled))
                Assert.True(UI.WaitFor(Function() Connections(Device) = 0, 2000))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SendsCommandsAndKeepsTheirHistory()
        Using Device As New Instrument()
            Dim Main = StartWith(Device)
            Try
                For Each Line In {"VOLT 3", "CURR 0.5", "VOLT 3"}
                    Assert.Equal("", Send(Main, Line, Main.TORNETRASndCommandButton))
                Next
                Assert.Equal("3.000000E+00", Send(Main, "VOLT?", Main.TORNETRASndCommandButton))
                Assert.Empty(UI.TakeMessages())
                Assert.Equal({"CURR 0.5", "VOLT 3", "VOLT?"}, UI.Run(Function() Main.CommandComboBox.Items.Cast(Of String)().ToArray()))
                Assert.Equal(0, Connections(Device))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SendsAQueryAndLogsTheTraffic()
        Using Device As New Instrument()
            Dim Main = StartWith(Device)
            Try
                Send(Main, "CURR 0.25", Main.TORNETRASndCommandButton)
                Assert.Equal("2.500000E-01", Send(Main, "CURR", Main.TORNETRASndQueryButton))
                Assert.Empty(UI.TakeMessages())
                UI.Run(Sub()
                           Assert.Equal("CURR?", Main.CommandComboBox.Text)
                           Assert.Equal({"CURR 0.25", "CURR?"}, Main.CommandComboBox.Items.Cast(Of String)().ToArray())
                           Dim Traffic = Main.ProtocolComboBox.Items.Cast(Of String)().Select(Function(L) L.Substring(15).TrimEnd(ControlChars.Lf)).ToList()
                           Assert.Contains("-->TORNETRA CURR?", Traffic)
                           Assert.Contains("<--TORNETRA 2.500000E-01", Traffic)
                           Assert.DoesNotContain(Traffic, Function(L) L.Contains("*IDN?"))
                       End Sub)
                For I = 1 To 14
                    Send(Main, "VOLT " & I, Main.TORNETRASndCommandButton)
                Next
                UI.Run(Sub()
                           Assert.Equal(64, Main.ProtocolComboBox.Items.Count)
                           Assert.EndsWith("<--TORNETRA 0,""No error""", Main.ProtocolComboBox.Text)
                       End Sub)
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ErrorQueryReportsAMistake()
        Using Device As New Instrument()
            Dim Main = StartWith(Device)
            Try
                Send(Main, "FOO", Main.TORNETRASndCommandButton)
                Assert.StartsWith("NorteVan.Form1+SCPIException: -113,""Undefined header""", UI.TakeMessages().Single())
                ' The failed send closes its session too.
                Assert.True(UI.WaitFor(Function() Connections(Device) = 0, 2000))
                UI.Run(Sub() Main.TORNETRAErrButton.PerformClick())
                Assert.Empty(UI.TakeMessages())
                Assert.Equal("0,""No error""", UI.Run(Function() Main.TORNETRAResponseTextBox.Text))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SetsTheInstrumentClockToThePC()
        Using Device As New Instrument()
            Dim Main = StartWith(Device)
            Try
                Send(Main, "SYST:DATE 2001,2,3", Main.TORNETRASndCommandButton)
                Send(Main, "SYST:TIME 4,5,6", Main.TORNETRASndCommandButton)
                UI.Run(Sub() Main.TORNETRATimeSetButton.PerformClick())
                Dim Now = Date.Now
                Dim DateText = Send(Main, "SYST:DATE?", Main.TORNETRASndQueryButton)
                Dim TimeText = Send(Main, "SYST:TIME?", Main.TORNETRASndQueryButton)
                Assert.Empty(UI.TakeMessages())
                Assert.Equal(Now.Year & "," & Now.Month & "," & Now.Day, DateText)
                Dim T = TimeText.Split(","c).Select(Function(X) CInt(X)).ToArray()
                Assert.True(Math.Abs((New TimeSpan(T(0), T(1), T(2)) - Now.TimeOfDay).TotalSeconds) < 3)
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub BlacklistRefusesListedCommands()
        Using Device As New Instrument()
            App.NewAppData()
            Directory.CreateDirectory(App.WorkingFolder)
            File.WriteAllLines(Path.Combine(App.WorkingFolder, "prohibit.txt"), {"TORNETRA_PROHIBIT", "", "syst:time", "*RST"})
            Dim Main = App.Start()
            UI.Run(Sub() Main.TORNETRAResourceComboBox.Text = Device.Resource)
            UI.TakeMessages()
            Try
                Send(Main, "SYST:TIME 1,2,3", Main.TORNETRASndCommandButton)
                Send(Main, "*rst", Main.TORNETRASndQueryButton)
                Assert.Equal({"Command blocked by blacklist!", "Command blocked by blacklist!"}, UI.TakeMessages())
                Assert.Equal(0, UI.Run(Function() Main.ProtocolComboBox.Items.Count))
                Send(Main, "VOLT 2", Main.TORNETRASndCommandButton)
                Assert.Empty(UI.TakeMessages())
                Assert.Equal({"VOLT 2"}, UI.Run(Function() Main.CommandComboBox.Items.Cast(Of String)().ToArray()))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub WebVNCAndFTPButtonsOpenTheInstrumentsURLs()
        ' Stand-ins for the browser and explorer.exe on the PATH, where Process.Start looks them up
        ' (a URL as a path below one folder); each records the name it ran under and its arguments.
        Dim Bin = Path.Combine(Path.GetTempPath(), "nortevan-open-" & Guid.NewGuid.ToString("N"))
        Dim Calls = Path.Combine(Bin, "calls")
        Dim Folders = {Path.Combine(Bin, "1"), Path.Combine(Bin, "2"), Path.Combine(Bin, "3")}
        Dim Programs = {Path.Combine(Folders(0), "http:", "127.0.0.1"), Path.Combine(Folders(1), "http:", "127.0.0.1", "common", "novnc", "vnc_lite.html?port=5900"), Path.Combine(Folders(2), "explorer.exe")}
        For Each Program In Programs
            Directory.CreateDirectory(Path.GetDirectoryName(Program))
            File.WriteAllText(Program, "#!/bin/sh" & vbLf & "echo ""$0 $*"" >> '" & Calls & "'" & vbLf)
            Process.Start("chmod", "+x """ & Program & """").WaitForExit()
        Next
        Dim OldPath = Environment.GetEnvironmentVariable("PATH")
        Using Device As New Instrument()
            Dim Main = StartWith(Device)
            Try
                Environment.SetEnvironmentVariable("PATH", String.Join(":", Folders) & ":" & OldPath)
                UI.Run(Sub()
                           Main.Button1.PerformClick()
                           Main.LXIButton.PerformClick()
                           Main.VNCButton.PerformClick()
                           Main.FTPButton.PerformClick()
                       End Sub)
                Assert.True(UI.WaitFor(Function() File.Exists(Calls) AndAlso File.ReadAllLines(Calls).Length = 3, 5000))
                Assert.Equal({"1/http://127.0.0.1 ", "2/http://127.0.0.1/common/novnc/vnc_lite.html?port=5900 ", "3/explorer.exe ftp://TORNETRA202:100202@127.0.0.1"},
                             File.ReadAllLines(Calls).Select(Function(L) L.Substring(Bin.Length + 1)).OrderBy(Function(L) L))
            Finally
                Environment.SetEnvironmentVariable("PATH", OldPath)
                App.Close()
                Directory.Delete(Bin, True)
            End Try
        End Using
    End Sub
End Class
