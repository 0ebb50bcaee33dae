Imports Personality_Builder

Public Class RecentFilesTests
    <Fact>
    Public Sub AddingAFileAgainMovesItToTheEndAndTrimsTheOldest()
        Dim Dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()))
        Dim Files = Enumerable.Range(1, 3).Select(Function(I) New FileInfo(Path.Combine(Dir.FullName, "F" & I & ".d4"))).ToList()
        Files.ForEach(Sub(F) File.WriteAllText(F.FullName, ""))
        ' Length 2 caps the list at two entries. Traced: F1 gives [F1]; F2 gives [F1, F2]; F1
        ' again moves to the end, giving [F2, F1]; F3 drops the oldest, giving [F1, F3].
        Dim Recent As New RecentFilesCls With {.Length = 2}
        Dim Refreshes = 0
        AddHandler Recent.Refresh, Sub() Refreshes += 1

        Recent.Add(Files(0))
        Recent.Add(Files(1))
        Recent.Add(Files(0))
        Recent.Add(Files(2))
        ' This file was never written, so the test expects it to stay out of the list and raise no
        ' Refresh. That is why four of the five adds count as refreshes.
        Recent.Add(New FileInfo(Path.Combine(Dir.FullName, "missing.d4")))

        Assert.Equal({"F1.d4", "F3.d4"}, Recent.Cast(Of FileInfo).Select(Function(F) F.Name).ToArray())
        Assert.Equal(4, Refreshes)
    End Sub
End Class
