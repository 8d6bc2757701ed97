''' <summary>
''' Types notes into the chord finder and checks its result list: C E G must list C and not None,
''' while C C# D must put None first.
''' </summary>
Public Class ChordFinderTests

    <Fact>
    Public Sub NotesInGiveMatchingChordNames()
        EnsureStarted()
        Using frm As New frmChordFinder
            If Global_frmHelp Is Nothing Then Global_frmHelp = New frmHelp
            frm.Show()
            Dim Results As ListBox = frm.ListBox1
            frm.TextBox1.Text = "C E G"
            Dim Names As List(Of String) = Results.Items.Cast(Of Object).Select(Function(x) x.ToString).ToList
            Assert.Contains("C", Names)
            Assert.DoesNotContain("None", Names)

            frm.TextBox1.Text = "C C# D"
            Assert.Equal("None", Results.Items(0).ToString)
        End Using
    End Sub

End Class
