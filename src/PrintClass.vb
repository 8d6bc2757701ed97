' Builds a print page as HTML in its own temp folder and shows it in the preview form's browser.
' Body collects HTML fragments: AddTabFile replaces it, and AddPicture appends an img tag for a
' picture the caller has already saved at PictureFilePath. Every change rewrites index.html from
' Head, Body and Closure, then reloads the preview. SaveAsHtml writes a copy elsewhere, pointing
' img sources at a sibling folder and copying the numbered images into it.
Imports System.IO

Public Class PrintClass
    Private workPath As String
    Private Enabled As Boolean = True
    ''' <summary>
    ''' Index of the next picture. Pictures 1 through ImageIndexCounter - 1 exist in workPath.
    ''' </summary>
    Private ImageIndexCounter As Integer = 1
    Private Body As String
    ''' <summary>
    ''' PageTitle is a placeholder that is replaced with Title each time the page is written.
    ''' </summary>
    Private Head As String = "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" + vbCrLf + "<html>" + vbCrLf + "<head>" + vbCrLf + _
        vbTab + "<title>PageTitle</title>" + vbCrLf + _
        "</head>" + vbCrLf + "<body>"
    Private Closure As String = "</body></html>"

    Private wTitle As String = "Guitar and Bass"
    Public Property Title() As String
        Get
            Return wTitle
        End Get
        Set(ByVal Value As String)
            wTitle = Value
            ' Setting the title rewrites and reloads the page at once.
            SaveAndUpdateFile()
        End Set
    End Property

    Public ReadOnly Property PictureFilePath() As String
        Get
            ' Callers save the picture here before calling AddPicture, which points its img tag at
            ' the same index and then advances it. With the counter at 1, this is image1.png, and
            ' the next picture becomes image2.png.
            ' Joined with the system separator: GDI+ writes this file and the browser reads the
            ' page, and neither maps "\" on Linux.
            Return Path.Combine(workPath, "image" & ImageIndexCounter & ".png")
        End Get
    End Property

    Public Sub New()
        workPath = My.Computer.FileSystem.SpecialDirectories.Temp
        Dim i As Integer
        ' Picks the first gab_print_N folder that does not exist yet, with N from 0 to 10000, so
        ' each instance keeps its own images. If every name is taken, workPath stays the temp
        ' folder itself, and creating it succeeds.
        For i = 0 To 10000
            Dim NewWorkPath As String = Path.Combine(workPath, "gab_print_" + CStr(i))
            If Not Directory.Exists(NewWorkPath) Then
                workPath = NewWorkPath
                Exit For
            End If
        Next
        Try
            Directory.CreateDirectory(workPath)
        Catch ex As Exception
            Enabled = False
            MsgBox("Error creating temporary folder. Print function will be disabled", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Resets state without writing the page, so the caller must write it afterward.
    ''' </summary>
    Public Sub ClearFile()
        wTitle = "Guitar and Bass"
        ImageIndexCounter = 1
        Body = ""
    End Sub
    Public Sub AddTabFile(ByVal HtmlCode As String)

        ' Asks before replacing a non-empty body. Answering No leaves the title, body and counter
        ' unchanged.
        If Body <> "" Then
            If MsgBox("This will erase all the contents in the print window" + vbCrLf + "Continue ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "Print") = MsgBoxResult.No Then Exit Sub
        End If
        ClearFile()
        Body = HtmlCode

        SaveAndUpdateFile()

    End Sub

    Public Sub AddPicture(ByVal Caption As String, ByVal ImageWidth As Integer, ByVal ImageHeight As Integer)
        ' The caption is inserted as-is. The src is relative, so it resolves against index.html in
        ' workPath. With the counter at 2, this appends image2.png, and the counter becomes 3.
        Body &= "<P>" & Caption & "<br>" & vbCrLf & _
                "<img src=""image" & ImageIndexCounter & ".png"" width=" & ImageWidth & " height=" & _
                ImageHeight & " border=0 ></P>" & vbCrLf
        ImageIndexCounter += 1

        SaveAndUpdateFile()

    End Sub

    Private Sub SaveAndUpdateFile()
        Dim HtmlPath As String = Path.Combine(workPath, "index.html")

        Try
            ' A failed write is only reported. The browser still navigates to whatever file is on
            ' disk.
            File.WriteAllText(HtmlPath, Replace(Head, "PageTitle", Title) + Me.Body + Me.Closure)
        Catch ex As Exception
            MsgBox("Error saving page: " + vbCrLf + ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Dim WP As frmPrintPreview = Global_frmMain.GetPrintPreviewForm()
        ' Navigating again makes the browser load the rewritten file.
        WP.WebBrowser1.Navigate("file://" + HtmlPath)

    End Sub

    Public Sub ClearAll()
        ' Unlike ClearFile, this keeps the title and writes the empty page at once.
        ImageIndexCounter = 1
        Body = ""
        SaveAndUpdateFile()
    End Sub

    Public Function SaveAsHtml(ByVal FilePath As String) As Boolean
        Dim FolderPath As String = System.IO.Path.GetDirectoryName(FilePath)
        Dim FileTitle As String = System.IO.Path.GetFileNameWithoutExtension(FilePath)
        ' For C:\out\report.html, images go to "C:\out\report - files". If that folder is taken,
        ' they go to the first free name from _1 to _100, and the function returns False if all of
        ' those are taken.
        Dim ImageFolderPath As String = FolderPath + "\" + FileTitle + " - files"

        If ImageIndexCounter > 0 Then
            If Directory.Exists(ImageFolderPath) Then
                Dim ok As Boolean = False
                Dim i As Integer
                For i = 1 To 100
                    If Not Directory.Exists(ImageFolderPath & "_" & i) Then
                        ImageFolderPath = ImageFolderPath & "_" & i
                        ok = True
                        Exit For
                    End If
                Next
                If Not ok Then
                    MsgBox("Error creating image folder", MsgBoxStyle.Critical)
                    Return False
                End If
            End If

            Directory.CreateDirectory(ImageFolderPath)
        End If

        ' Save html
        Dim TempBody As String = Replace(Head, "PageTitle", Title) + _
                Replace(Me.Body, "<img src=""", "<img src=""" + System.IO.Path.GetFileName(ImageFolderPath) + "/") + Me.Closure

        Try
            File.WriteAllText(FilePath, TempBody)
        Catch ex As Exception
            MsgBox("Error creating file: " + FilePath, MsgBoxStyle.Critical)
            Return False
        End Try

        ' Save images
        Try
            Dim i As Integer

            ' A failed copy skips the remaining images and shows a message, but the function still
            ' returns True.
            For i = 1 To ImageIndexCounter - 1
                System.IO.File.Copy(workPath & "\image" & i & ".png", ImageFolderPath & "\image" & i & ".png")
            Next
        Catch ex As Exception
            MsgBox("Error saving images", MsgBoxStyle.Exclamation)
        End Try

        Return True
    End Function

End Class
