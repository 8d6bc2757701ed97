''' <summary>
''' Lets the user pick a recording device and watch its live spectrum before saving the choice. Load
''' fills the list from the BASS record-device enumeration behind a leading "Default" entry, and
''' each selection switches capture to that device through AudioInput. Timer1 copies FFT data into
''' CurFFT whenever new input arrives, and Panel1's paint handler draws it over a red-to-yellow
''' gradient. Button1 stores the chosen device name, Button2 switches capture back to the saved
''' device index, and closing the form shuts the input and disposes the brush.
''' </summary>
Public Class frmAudioInputSetup
    Dim AudioInput As New AudioInputClass

    ''' <summary>
    ''' Environment.TickCount at the last FFT read; Timer1 measures input silence from it.
    ''' </summary>
    Dim PrevInputTimeMS As Integer
    ''' <summary>
    ''' The paint handler reads only bins 1 to 201 of this array.
    ''' </summary>
    Dim CurFFT(2048) As Single

    Dim wBrush As System.Drawing.Drawing2D.LinearGradientBrush

    Private Sub frmAudioInputSetup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        AudioInput.CloseInput()
        If wBrush IsNot Nothing Then
            wBrush.Dispose()
            wBrush = Nothing
        End If
    End Sub

    Private Sub frmAudioInputSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        wBrush = New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, Panel1.Height), Color.Red, Color.Yellow)

        '--Add Devices
        Dim CurDevice As Integer
        Dim CurDeviceInfo As New BASSMain.BASS_DEVICEINFO
        Dim CurDeviceName As String

        ListBox1.Items.Add("Default")
        ' CurDevice starts at 0, and the loop ends when BASS reports no device at that number.
        Do While BASSMain.BASS_RecordGetDeviceInfo(CurDevice, CurDeviceInfo)
            CurDeviceName = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(CurDeviceInfo.name)
            ListBox1.Items.Add(CurDeviceName)
            CurDevice += 1
        Loop

        If ListBox1.Items.Count > 0 Then
            ' The saved device is restored only if its name is still listed; otherwise "Default"
            ' is selected.
            If Settings.AppSettings.Audio.InputDevice <> "" AndAlso ListBox1.Items.Contains(Settings.AppSettings.Audio.InputDevice) Then
                ListBox1.SelectedItem = Settings.AppSettings.Audio.InputDevice
            Else
                ListBox1.SelectedIndex = 0
            End If
        End If

        Label1.Text = MultiLNG_Class.GetCaption("frmAudioInputSetup.Label1.Text", "Input Device", "", "", "", "")
        Label2.Text = MultiLNG_Class.GetCaption("frmAudioInputSetup.Label2.Text", "Click on a device to select it", "", "", "", "")
        Label3.Text = MultiLNG_Class.GetCaption("frmAudioInputSetup.Label3.Text", "Input signal", "", "", "", "")

        Button1.Text = MultiLNG_Class.GetCaption("frmAudioInputSetup.Button1.Text", "Set", "", "", "", "")
        Button2.Text = MultiLNG_Class.GetCaption("frmAudioInputSetup.Button2.Text", "Cancel", "", "", "", "")

        Me.Text = MultiLNG_Class.GetCaption("frmAudioInputSetup.Text", "Audio Input Setup", "", "", "", "")

    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedItem IsNot Nothing Then
            ' List index 0 ("Default") becomes device -1, and list index 3 becomes device 2.
            AudioInput.SETUP_ChangeStartInput(ListBox1.SelectedIndex - 1)
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If AudioInput.NewInputAvailable Then
            AudioInput.GetInput_FFT(CurFFT)
            Panel1.Invalidate()
            PrevInputTimeMS = Environment.TickCount
        Else
            ' After more than 1000 ms without new input, the bins are zeroed so the display falls
            ' to the floor. The cleared range covers every bin that is painted.
            If Environment.TickCount - PrevInputTimeMS > 1000 Then
                Array.Clear(CurFFT, 0, 2047)
                Panel1.Invalidate()
            End If
        End If
    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        e.Graphics.FillRectangle(wBrush, Panel1.ClientRectangle)

        Dim Y As Integer
        Dim DBRange As Integer = 60
        Dim FinalFreq As Integer = 200

        Dim DBscale As Double '--Pixels per DB
        Dim Freqscale As Double '--Freq per point
        Dim Amp As Double

        ' For example, a panel 120 px high and 400 px wide gives 2 px per dB and 0.5 bins per
        ' pixel.
        DBscale = Panel1.ClientRectangle.Height / DBRange
        Freqscale = FinalFreq / Panel1.ClientRectangle.Width

        For X As Integer = 0 To Panel1.ClientRectangle.Width
            ' The +1 skips bin 0, and X = Width reads bin 201.
            Amp = CurFFT(CInt(X * Freqscale + 1))
            If Amp <> 0 Then
                ' For example, an amplitude of 0.1 gives -20 dB, which becomes 40 after the shift
                ' and a bar 80 px tall in a 120 px panel. Levels below -60 dB clamp to 0.
                Amp = 20 * System.Math.Log10(Amp)
            Else
                Amp = -DBRange
            End If

            Amp += DBRange
            If Amp < 0 Then Amp = 0

            Y = X

            ' Gray is painted from the level up to the top, so only the gradient below the level
            ' stays visible.
            e.Graphics.DrawLine(Pens.Gray, Y, CInt(Panel1.ClientRectangle.Height - Amp * DBscale), Y, 0)

        Next X

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Cancel restores capture to the saved device index without touching the settings.
        AudioInput.SETUP_ChangeStartInput(Settings.AppSettings.Audio.InputDeviceIndex)
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ListBox1.SelectedItem IsNot Nothing Then
            Dim SelectedDevice As String = ListBox1.SelectedItem
            ' Only the device name is written here, to both the current and next-run settings.
            Settings.AppSettings.Audio.InputDevice = SelectedDevice
            Settings.AppSettings.NextRun_Audio.InputDevice = SelectedDevice
        Else
            MsgBox(MultiLNG_Class.GetCaption("frmAudioInputSetup.Message2", "Please select a Device", "", "", "", ""))
        End If
        ' The form closes even when nothing is selected, after the prompt.
        Me.Close()

    End Sub


End Class
