Public Class StartTests
    <Fact>
    Public Sub StartsAndSavesSettingsOnExit()
        App.NewAppData()
        Using Device As New Instrument()
            Dim Main = App.Start()
            Assert.True(Directory.Exists(App.WorkingFolder))
            UI.Run(Sub() Main.TORNETRAResourceComboBox.Text = Device.Resource)
            App.Close()
            Dim Lines = File.ReadAllLines(Path.Combine(App.WorkingFolder, "settings.sup"))
            Assert.Equal("RS_1GP122_SETUP", Lines(0))
            Assert.Contains(Device.Resource, Lines)
        End Using
    End Sub
End Class

Public Class DataFolderTests
    <Fact>
    Public Sub BrowseSetsTheDataFolder()
        App.NewAppData()
        Dim Chosen = Path.Combine(App.AppData, "data")
        Directory.CreateDirectory(Chosen)
        Dim Main = App.Start()
        UI.FileAnswers.Enqueue(Chosen)
        UI.Run(Sub() Main.BrowseWorkingFolderButton.PerformClick())
        Assert.Equal(Chosen, UI.Run(Function() Main.DataFolderComboBox.Text))
        App.Close()
    End Sub
End Class
