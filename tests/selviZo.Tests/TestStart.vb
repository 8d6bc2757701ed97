''' <summary>
''' The program is started once per test run as a new user starts it: a fresh settings folder,
''' the language window answered with English, and the main window made (its constructor runs the
''' start sequence up to the window itself). The main window is shown by MainWindowTests.
''' </summary>
Public Module TestStart
    Private Started As Boolean
    Public SettingsFolder As String
    Public LanguageWindowShown As Boolean

    Public Sub EnsureStarted()
        If Started Then Exit Sub
        Started = True
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "selviZo.Tests." & Process.GetCurrentProcess().Id)
        IO.Directory.CreateDirectory(Folder)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Folder)
        ' Mono's file dialogs open on the desktop folder and stop on a warning box when it is missing.
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", IO.Path.Combine(Folder, "Desktop"))
        IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        SettingsFolder = IO.Path.Combine(Folder, "selviZo")
        Using T As New Timer With {.Interval = 50}
            AddHandler T.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If TypeOf f Is frmLanguageSelection Then
                                           LanguageWindowShown = True
                                           CType(f, frmLanguageSelection).Button1.PerformClick()
                                           Exit For
                                       End If
                                   Next
                               End Sub
            T.Start()
            Global_frmMain = New frmMain
        End Using
    End Sub

    ''' <summary>
    ''' The sound as the main window's Load starts it, unless it runs, and the help window it makes.
    ''' </summary>
    Public Sub EnsureAudio()
        EnsureStarted()
        If Global_Synth Is Nothing Then InitAudio(0)
        If Global_frmHelp Is Nothing Then Global_frmHelp = New frmHelp
    End Sub

    ''' <summary>
    ''' Starts the sound again with the output device writing to OutWav (Nothing: discarded).
    ''' </summary>
    Public Sub RestartAudio(ByVal OutWav As String)
        StopAudio()
        Environment.SetEnvironmentVariable("SELVIZO_AUDIO_OUT", OutWav)
        EnsureAudio()
    End Sub

    ''' <summary>
    ''' Stops the sound as the exit does, and leaves a fresh channel table as at program start.
    ''' </summary>
    Public Sub StopAudio()
        EnsureStarted()
        If Global_Synth IsNot Nothing Then UnloadAudio()
        Global_Synth = Nothing
        Global_MidiObj = New Midi_Class
    End Sub

    ''' <summary>
    ''' Lets the window messages run for Ms milliseconds, or until Done returns True.
    ''' </summary>
    Public Sub Pump(ByVal Ms As Integer, Optional ByVal Done As Func(Of Boolean) = Nothing)
        Dim Sw As Stopwatch = Stopwatch.StartNew
        While Sw.ElapsedMilliseconds < Ms AndAlso (Done Is Nothing OrElse Not Done())
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
    End Sub
End Module

''' <summary>
''' The main window's tests close it, which ends the program's shared note thread and frees the
''' audio, so their collection runs after every other one.
''' </summary>
Public Class MainWindowLastOrderer
    Implements ITestCollectionOrderer

    Public Function OrderTestCollections(ByVal testCollections As IEnumerable(Of Abstractions.ITestCollection)) As IEnumerable(Of Abstractions.ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return testCollections.OrderBy(Function(c) c.DisplayName.Contains("MainWindowTests"))
    End Function
End Class
