''' <summary>J0: the start, the copy-protection check, and the tree filled from the store.</summary>
Public Class StartTests
    <Fact>
    Public Sub ProgramStartedAsReadmeSaysEndsAtTheCopyProtectionCheck()
        Dim psi As New ProcessStartInfo("mono", "WindowsApplication2.exe") With {.WorkingDirectory = ProgramDir, .UseShellExecute = False}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("LANG") = "ru_RU.UTF-8"
        Using p = Process.Start(psi)
            Assert.True(p.WaitForExit(120000))
            Assert.Equal(1, p.ExitCode)
        End Using
    End Sub
End Class
