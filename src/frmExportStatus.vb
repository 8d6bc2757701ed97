''' <summary>
''' Shows the progress of a Jam band export. The export runs on the UI thread, so each update
''' repaints the form itself.
''' </summary>
Public Class frmExportStatus
    Inherits System.Windows.Forms.Form

    Private WithEvents wMBPlayer As MidiBand.MB_Player

    Public Sub New()
        InitializeComponent()

        Label1.Text = MultiLNG_Class.GetCaption("frmExportStatus.Label1.Text", "Exporting...", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmExportStatus.Text", "Export", "", "", "", "")
    End Sub

    Public Property MBPlayer() As MidiBand.MB_Player
        Get
            Return wMBPlayer
        End Get
        Set(ByVal value As MidiBand.MB_Player)
            wMBPlayer = value
        End Set
    End Property

    Private Sub wMBPlayer_Export_UpdateStatus(ByVal Percent As Integer) Handles wMBPlayer.Export_UpdateStatus
        ProgressBar1.Value = util_Class.FixBound(Percent, 0, 100)
        Me.Refresh()
    End Sub

End Class
