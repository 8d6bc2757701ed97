''' <summary>
''' Collects the paths of files matching one or more patterns in a folder and all its subfolders.
''' GetFiles first fills DirList through the recursive GetFolders, then searches each listed folder
''' top-level only with each pattern and appends the hits to FilesResult.
''' </summary>
Public Class Util_GetFilesClass

    Dim DirList As Collection  ' Dir list with ALL SubDirs
    Public FilesResult As Collection    ' Files with Extension result list
    '
    Public Sub New()
        FilesResult = New Collection
        DirList = New Collection
    End Sub

    ''' <summary>
    ''' FilesResult is never cleared, so repeated calls accumulate, and overlapping patterns such as
    ''' *.mid and *.* list a file twice.
    ''' </summary>
    Public Sub GetFiles(ByVal DirPath As String, ByVal Extension() As String)
        Dim wColl As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        DirList.Clear()
        GetFolders(DirPath)
        ' The root is added after its subfolders, so its files come last.
        DirList.Add(DirPath)
        For Each DirName As String In DirList
            For J As Integer = Extension.GetLowerBound(0) To Extension.GetUpperBound(0)
                Try
                    wColl = My.Computer.FileSystem.GetFiles(DirName, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, _
                                                     Extension(J))
                Catch ex As Exception
                    wColl = Nothing
                End Try

                If Not wColl Is Nothing Then
                    For Each wFileName As String In wColl
                        FilesResult.Add(wFileName)
                    Next
                End If
            Next
        Next
    End Sub
    Private Sub GetFolders(ByVal wPath As String)
        Dim FilePath As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Try
            FilePath = Microsoft.VisualBasic.FileIO.FileSystem.GetDirectories(wPath)
        Catch ex As Exception
            Return
        End Try
        For Each Extracted As String In FilePath
            DirList.Add(Extracted)
            GetFolders(Extracted)
        Next
    End Sub
End Class
