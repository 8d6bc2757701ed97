''' <summary>
''' Asks for a username and key, accepts them if either validity check passes, and then saves them
''' to reg.dat in the settings folder before closing with OK. The constructor localizes every
''' caption through MultiLNG_Class.GetCaption, with the English text as the fallback. Callers read
''' the public Username and Key fields once the dialog has closed.
''' </summary>
Public Class frmKeyDialog

    Private Const AppTitle As String = "Guitar and bass"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        OK_Button.Text = MultiLNG_Class.GetCaption("frmKeyDialog.OK_Button.Text", "OK", "", "", "", "")
        Cancel_Button.Text = MultiLNG_Class.GetCaption("frmKeyDialog.Cancel_Button.Text", "Cancel", "", "", "", "")
        Label1.Text = MultiLNG_Class.GetCaption("frmKeyDialog.Label1.Text", "Please insert your username and key:", "", "", "", "")
        Label2.Text = MultiLNG_Class.GetCaption("frmKeyDialog.Label2.Text", "Username:", "", "", "", "")
        Label3.Text = MultiLNG_Class.GetCaption("frmKeyDialog.Label3.Text", "Key:", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmKeyDialog.Text", "Welcome", "", "", "", "")


    End Sub

    ''' <summary>
    ''' Username and Key are set on every OK click, before validation, so after a rejected key they
    ''' still hold that input; rely on them only when DialogResult is OK.
    ''' </summary>
    Public Username As String
    Public Key As String

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Me.Username = Trim(TextBox1.Text)
        Me.Key = Trim(TextBox2.Text)

        ' Passing either check is enough: the first uses both username and key, the second only
        ' the key.
        If (user_Class.ValidKey_AGP2(Me.Username, Me.Key) OrElse user_Class.ValidKey(Me.Key)) Then
            MsgBox(MultiLNG_Class.GetCaption("frmKeyDialog.Message2", "Thanks for buying ", "", "", "", "") & "Guitar and bass !", MsgBoxStyle.Information)

            ' This is set before the file is written, so it keeps the name even if saving fails.
            Global_UserName = Me.Username
            Dim FF As Integer = FreeFile()

            Try

                Try

                    ' Errors here are ignored; if the folder is still missing, FileOpen fails
                    ' below and the outer handler reports it.
                    Dim DirPath As String = util_Class.GetAbsolutePath(My.Settings.SettingsPath, False)

                    If Not System.IO.Directory.Exists(DirPath) Then
                        System.IO.Directory.CreateDirectory(DirPath)
                    End If

                Catch ex As Exception

                End Try

                Dim RegFilePath As String = util_Class.GetPath(My.Settings.SettingsPath, "reg.dat")
                If System.IO.File.Exists(RegFilePath) Then
                    System.IO.File.Delete(RegFilePath)
                End If

                ' The file holds the trimmed username on the first line and the key on the second.
                FileOpen(FF, RegFilePath, OpenMode.Output, OpenAccess.Write)
                PrintLine(FF, Me.Username)
                PrintLine(FF, Me.Key)
                FileClose(FF)
            Catch ex As Exception
                ' After this message the dialog still closes with OK, because the key was already
                ' accepted.
                MsgBox(MultiLNG_Class.GetCaption("frmKeyDialog.Message5", "Error saving key", "", "", "", ""))
            End Try
        Else
            MsgBox(MultiLNG_Class.GetCaption("frmKeyDialog.Message6", "Invalid Key", "", "", "", ""), MsgBoxStyle.Exclamation)
            ' Leaving here keeps the dialog open so the user can retry.
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmKeyDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToScreen()
    End Sub

End Class
