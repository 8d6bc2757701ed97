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
