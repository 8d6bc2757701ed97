''' <summary>
''' The program's default objects are made once per test run, as the start sequence makes them,
''' with the user settings in a fresh temporary folder.
''' </summary>
Public Module TestStart
    Private Started As Boolean

    Public Sub EnsureStarted()
        If Started Then Exit Sub
        Started = True
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "selviZo.Tests." & Process.GetCurrentProcess().Id)
        IO.Directory.CreateDirectory(Folder)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Folder)
        MainModule.InitDefaultObjs()
    End Sub
End Module
