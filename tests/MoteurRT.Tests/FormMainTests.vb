Imports System.Diagnostics
Imports System.IO
Imports Xunit

Public Class FormMainTests

    ' FormMain ends the process itself (Environment.Exit in FormClosing), so the program is
    ' started as a user starts it: mono MoteurRT.exe <dossier> [mode] [sensibilité] [/S], on the
    ' display of the test run (xvfb-run), with MONO_IOMAP=all for its "\" paths.
    Private Shared Function RunMoteurRT(arguments As String) As Integer
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Dim info As New ProcessStartInfo("mono", "MoteurRT.exe " & arguments)
        info.WorkingDirectory = folder
        ' EnvironmentVariables only reaches the child process when UseShellExecute is False, so
        ' MONO_IOMAP depends on this line.
        info.UseShellExecute = False
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(info)
            ' A run that hangs fails the test after two minutes instead of blocking the whole test
            ' run.
            Assert.True(p.WaitForExit(120000), "MoteurRT.exe did not end")
            Return p.ExitCode
        End Using
    End Function

    Private Shared Function NewProjectFolder(name As String) As String
        Dim folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name)
        ' Removing an earlier folder first means a Sortie.xml or logrt.txt left by a previous run
        ' can never make the assertions pass.
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Exemple", "Entree.xml"), Path.Combine(folder, "Entree.xml"))
        Return folder
    End Function

    <Fact>
    Public Sub Run_OnTheExampleFolder_WritesOutputsAndLog_AndExitsZero()
        Dim folder As String = NewProjectFolder("projet_thb")

        ' The folder is quoted so a path with spaces stays one argument; the second argument is
        ' the mode, 0 here.
        Dim code As Integer = RunMoteurRT("""" & folder & """ 0")

        Assert.Equal(0, code)
        Assert.True(File.Exists(Path.Combine(folder, "Sortie.xml")))
        Dim log As String = File.ReadAllText(Path.Combine(folder, "logrt.txt"))
        Assert.Contains("(Th-B) : ", log)
        Assert.Contains("Points", log)
    End Sub

    <Fact>
    Public Sub Run_WithSaveOption_OnlyRewritesTheInput()
        Dim folder As String = NewProjectFolder("projet_s")

        ' Mode 3, sensibilité 0 and /S; with /S the run is expected to write EntreeM.xml.
        Dim code As Integer = RunMoteurRT("""" & folder & """ 3 0 /S")

        Assert.Equal(0, code)
        Assert.True(File.Exists(Path.Combine(folder, "EntreeM.xml")))
        ' No Sortie.xml shows that the /S run stopped after rewriting the input and did no
        ' calculation.
        Assert.False(File.Exists(Path.Combine(folder, "Sortie.xml")))
    End Sub

End Class
