''' <summary>
''' Starts the program's main window as the program does (the default instance Form1 of My.Forms,
''' shown on the UI thread) over a fresh working folder, and closes it again (which saves the
''' settings, as on exit).
''' </summary>
Public Module App
    ''' <summary>The folder that stands for %APPDATA% in the current test.</summary>
    Public AppData As String

    ''' <summary>The program's working folder, %APPDATA%\VelreFen\1GP122.</summary>
    Public ReadOnly Property WorkingFolder As String
        Get
            Return Path.Combine(AppData, "VelreFen", "1GP122")
        End Get
    End Property

    ''' <summary>A new, empty %APPDATA%; files put into WorkingFolder before Start are read by the program.</summary>
    Public Sub NewAppData()
        AppData = Path.Combine(Path.GetTempPath(), "nortevan-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(AppData)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", AppData)
    End Sub

    ''' <summary>Shows Form1 (its Load runs) and returns it.</summary>
    Public Function Start() As NorteVan.Form1
        If AppData Is Nothing Then NewAppData()
        Return UI.Run(Function()
                          Dim Main = NorteVan.My.MyProject.Forms.Form1
                          Main.Show()
                          Application.DoEvents()
                          Return Main
                      End Function)
    End Function

    ''' <summary>Closes the windows the test left open, then Form1 as the user does (settings saved).</summary>
    Public Sub Close()
        UI.Run(Sub()
                   Dim Main = NorteVan.My.MyProject.Forms.Form1
                   For Each F In Application.OpenForms.Cast(Of Form).Where(Function(W) W IsNot Main AndAlso W.Visible AndAlso W.TopLevel).ToList
                       F.Close()
                   Next
                   Main.Close()
                   Main.Dispose()
               End Sub)
    End Sub
End Module
