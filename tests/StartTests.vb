' Starts the built program under mono as its own process with no licence set up. It uses xdotool
' to find the window titled exactly "Nuts 'n' Bolts" and press Return on it, then checks that the
' process ends with code 0.
Imports System.Diagnostics

Public Class StartTests
    Private Function Shell(file As String, args As String) As Process
        Dim info As New ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        ' MONO_IOMAP=all lets mono resolve Windows-style paths, with backslashes or a different
        ' letter case.
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(info)
    End Function

    <Fact>
    Public Sub WithoutLicenceShowsDialog1AndCloses()
        Dim exe As String = GetType(frmNNB).Assembly.Location
        Using program As Process = Shell("mono", """" & exe & """")
            ' --sync makes xdotool wait until a matching visible window exists, and the first line
            ' it prints is that window's id.
            Dim search As Process = Shell("xdotool", "search --sync --onlyvisible --name ""^Nuts 'n' Bolts$""")
            Assert.True(search.WaitForExit(60000), "Dialog1 was not shown")
            Dim window As String = search.StandardOutput.ReadLine
            Assert.False(program.HasExited)
            Shell("xdotool", "windowfocus --sync " & window & " key Return").WaitForExit(10000)
            Assert.True(program.WaitForExit(30000), "The program did not end after OK")
            Assert.Equal(0, program.ExitCode)
        End Using
    End Sub
End Class
