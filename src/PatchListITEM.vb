''' <summary>
''' One entry of the Jam band guitar and bass sound lists. PatchN is the GM program (0-based) and
''' PatchBank the bank (0, or 256/768 for the HQ sounds).
''' </summary>
Public Class PatchListITEM
    Public Title As String
    Public PatchN As Integer
    Public PatchBank As Integer
    Public DLSFile As String

    Public Sub New(ByVal Title As String, ByVal PatchN As Integer, ByVal PatchBank As Integer, Optional ByVal DLSFile As String = "")
        Me.Title = Title
        Me.PatchN = PatchN
        Me.PatchBank = PatchBank
        Me.DLSFile = DLSFile
    End Sub
End Class
