''' <summary>J0: the start, the copy-protection check, and the tree filled from the store.</summary>
Public Class StartTests
    <Fact>
    Public Sub ProgramStartedAsReadmeSaysEndsAtTheCopyProtectionCheck()
        ' Runs the built program under mono from its own folder, with MONO_IOMAP=all and a Russian
        ' UTF-8 locale. It must finish within 120000 ms, two minutes, with exit code 1, the end
        ' the test name gives to the copy-protection check.
        Dim psi As New ProcessStartInfo("mono", "WindowsApplication2.exe") With {.WorkingDirectory = ProgramDir, .UseShellExecute = False}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("LANG") = "ru_RU.UTF-8"
        Using p = Process.Start(psi)
            Assert.True(p.WaitForExit(120000))
            Assert.Equal(1, p.ExitCode)
        End Using
    End Sub

    Private Function Items(ByVal nodes As TreeNodeCollection) As String()
        ' Packs text, tag, icon and selected icon into one string, such as "Жилой дом|O1|1|9", so
        ' a single comparison checks all four.
        Return nodes.Cast(Of TreeNode).Select(Function(n) n.Text & "|" & CStr(n.Tag) & "|" & n.ImageIndex & "|" & n.SelectedImageIndex).ToArray()
    End Function

    <Fact>
    Public Sub MainWindowFillsTheTreeFromTheStoreWithTheBinLast()
        Dim f = Start("Sample")
        Assert.Same(f, frmM)
        Assert.Equal({"Объекты 2015|P|0|4", "Корзина|P|0|4"}, Items(f.TreeDB.Nodes))
        Dim folder = f.TreeDB.Nodes(0)
        Assert.Equal({"Смета на кровлю|L2|2|5", "Жилой дом|O1|1|9", "Квартал 5|S1|11|12"}, Items(folder.Nodes))
        Assert.Equal({"Смета на фундамент|L1|3|10"}, Items(folder.Nodes(1).Nodes))
        ' Items in the bin keep their tag with an x in front, as "xL3" shows.
        Assert.Equal({"Старая смета|xL3|2|5"}, Items(f.TreeDB.Nodes(1).Nodes))
    End Sub
End Class
