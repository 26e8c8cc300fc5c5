''' <summary>
''' Drives the main form end to end: each test starts the program, works its controls on the UI
''' thread through UI.Run, and closes it again in a Finally block. StartTests sets controls, closes
''' so that settings.sup is written, edits one value in that file, restarts, and checks that every
''' control comes back and that the file is written out again. DataFolderTests checks that folders
''' picked through queued dialog answers make up the data folder history, and that a deleted folder
''' falls back to the working folder. OpenFolderTests puts an executable script named explorer.exe
''' first on PATH and reads back the arguments that the open buttons pass to it.
''' </summary>
Public Class StartTests
    ''' <summary>The settings file the program wrote.</summary>
    Private Shared Function Settings() As String()
        ' Read this only after a session has closed, because the settings are saved when the
        ' program closes.
        Return File.ReadAllLines(Path.Combine(App.WorkingFolder, "settings.sup"))
    End Function

    ''' <summary>Starts Form1, runs the action on the UI thread with it, and closes it again (settings saved).</summary>
    Private Shared Sub Session(ByVal Action As Action(Of NorteVan.Form1))
        Dim Main = App.Start()
        Try
            UI.Run(Sub() Action(Main))
        Finally
            ' Runs even when an assertion inside the action fails, so the next session or test
            ' never finds the program still open.
            App.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RestoresTheSessionSavedOnExit()
        App.NewAppData()
        Const Resource = "TCPIP::127.0.0.1::5025::SOCKET"
        Session(Sub(Main)
                    Assert.True(Directory.Exists(App.WorkingFolder))
                    Main.TORNETRAResourceComboBox.Text = Resource
                    Main.TabControl1.SelectedIndex = 1
                    Main.StandardSpeedRadioButton.Checked = True
                    Main.LoggingCh1CheckBox.Checked = False
                    Main.LoggingCh2CheckBox.Checked = True
                    Main.LoggingCh3CheckBox.Checked = True
                    Main.LoggingCh4CheckBox.Checked = True
                    Main.ChartLengthNumericUpDown.Value = 2000
                    Main.ModesTable.Rows.Add("Sleep", "0", "0.001")
                    Main.ModesTable.Rows.Add("Active", "0.001", "1")
                End Sub)
        Dim Saved = Settings()
        Assert.Equal("RS_1GP122_SETUP", Saved(0))
        Assert.Contains(Resource, Saved)
        ' An autorange upshift threshold of 100 ms (the default 20 µs is followed by the downshift 1.5 ms).
        Saved(Enumerable.Range(0, Saved.Length - 1).Single(Function(N) Saved(N) = "2E-05" AndAlso Saved(N + 1) = "0.0015")) = "0.1"
        File.WriteAllLines(Path.Combine(App.WorkingFolder, "settings.sup"), Saved)

        ' Written before the second start, so the prohibit list is already in place for the send
        ' below.
        File.WriteAllLines(Path.Combine(App.WorkingFolder, "prohibit.txt"), {"TORNETRA_PROHIBIT", "*RST"})
        Session(Sub(Main)
                    Assert.Equal(Resource, Main.TORNETRAResourceComboBox.Text)
                    Assert.Equal(1, Main.TabControl1.SelectedIndex)
                    Assert.True(Main.StandardSpeedRadioButton.Checked)
                    Assert.False(Main.LoggingCh1CheckBox.Checked)
                    Assert.True(Main.LoggingCh2CheckBox.Checked)
                    Assert.True(Main.LoggingCh3CheckBox.Checked)
                    Assert.True(Main.LoggingCh4CheckBox.Checked)
                    Assert.Equal(2000D, Main.ChartLengthNumericUpDown.Value)
                    Assert.Equal({"Sleep|0|0.001", "Active|0.001|1"},
                                 Main.ModesTable.Rows.Cast(Of DataRow).Select(Function(R) String.Join("|", R.ItemArray)))
                    Main.TabControl1.SelectedIndex = 0
                    ' Typed in lower case while the list holds "*RST", so the message expected
                    ' below shows that the check ignores case.
                    Main.CommandComboBox.Text = "*rst"
                    Main.TORNETRASndCommandButton.PerformClick()
                End Sub)
        Assert.Equal({"Command blocked by blacklist!"}, UI.TakeMessages())
        ' Past the tab index, what was read back is written again unchanged, the unset dead time (NaN) included.
        Assert.Equal(Saved.Skip(2), Settings().Skip(2))
    End Sub
End Class

Public Class DataFolderTests
    <Fact>
    Public Sub BrowsedFoldersMakeTheHistory()
        App.NewAppData()
        Dim First = Path.Combine(App.AppData, "first"), Second = Path.Combine(App.AppData, "second")
        Directory.CreateDirectory(First)
        Directory.CreateDirectory(Second)
        Dim Main = App.Start()
        Try
            ' Each browse click opens one dialog, and the dialogs take these answers in queue
            ' order, so First is picked first.
            UI.FileAnswers.Enqueue(First)
            UI.FileAnswers.Enqueue(Second)
            UI.Run(Sub() Main.BrowseWorkingFolderButton.PerformClick())
            UI.Run(Sub() Main.BrowseWorkingFolderButton.PerformClick())
            UI.Run(Sub()
                       Assert.Equal(Second, Main.DataFolderComboBox.Text)
                       ' DataDirectory carries a trailing backslash that the combo box text does
                       ' not.
                       Assert.Equal(Second & "\", Main.DataDirectory)
                       Assert.Equal({First, Second}, Main.DataFolderComboBox.Items.Cast(Of String))
                       Main.DataFolderComboBox.SelectedIndex = 0
                       Assert.Equal(First & "\", Main.DataDirectory)
                   End Sub)
        Finally
            App.Close()
        End Try
        ' A saved data folder that is gone falls back to the working folder; the history stays.
        Directory.Delete(First)
        ' Restart after First is gone, so the saved data folder no longer exists at load time.
        Main = App.Start()
        Try
            UI.Run(Sub()
                       Assert.Equal(Main.WorkingFolderTextBox.Text, Main.DataFolderComboBox.Text)
                       Assert.Equal({First, Second}, Main.DataFolderComboBox.Items.Cast(Of String))
                   End Sub)
        Finally
            App.Close()
        End Try
    End Sub
End Class

Public Class OpenFolderTests
    <Fact>
    Public Sub OpenStartsExplorerWithTheFolder()
        App.NewAppData()
        ' A stand-in explorer.exe on the PATH writes down the arguments it is started with.
        Dim Bin = Path.Combine(App.AppData, "bin"), Args = Path.Combine(App.AppData, "args")
        Dim Data = Path.Combine(App.AppData, "data")
        Directory.CreateDirectory(Bin)
        Directory.CreateDirectory(Data)
        ' A shell script that appends each of its arguments, one per line, to the args file.
        File.WriteAllText(Path.Combine(Bin, "explorer.exe"), "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" >> '" & Args & "'" & vbLf)
        ' Waits for chmod to finish, so the script is executable before any button can start it.
        Process.Start("chmod", "+x " & Path.Combine(Bin, "explorer.exe")).WaitForExit()
        Dim OldPath = Environment.GetEnvironmentVariable("PATH")
        ' Unix PATH separator; Bin goes first, so this script is found before any other
        ' explorer.exe.
        Environment.SetEnvironmentVariable("PATH", Bin & ":" & OldPath)
        Dim Main = App.Start()
        Try
            UI.FileAnswers.Enqueue(Data)
            UI.Run(Sub() Main.BrowseWorkingFolderButton.PerformClick())
            UI.Run(Sub() Main.OpenWorkingFolderButton.PerformClick())
            ' The script runs as its own process, so its output shows up only some time after the
            ' click.
            Assert.True(UI.WaitFor(Function() File.Exists(Args)))
            UI.Run(Sub() Main.OpenDataFolderButton.PerformClick())
            ' The second run appends to the args file, so two lines mean both clicks have run.
            Assert.True(UI.WaitFor(Function() File.ReadAllLines(Args).Length = 2))
            ' One argument each: the folder without its trailing backslash.
            Assert.Equal({UI.Run(Function() Main.WorkingFolderTextBox.Text), Data}, File.ReadAllLines(Args))
        Finally
            ' Restored inside Finally, so a failed assertion does not leave the changed PATH in
            ' place for later tests.
            Environment.SetEnvironmentVariable("PATH", OldPath)
            App.Close()
        End Try
    End Sub
End Class
