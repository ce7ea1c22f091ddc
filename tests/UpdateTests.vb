Imports System.Diagnostics
Imports System.IO
Imports System.Web.Script.Serialization
Imports UA
Imports Xunit

''' <summary>
''' UAUpdate against the update site of the ISP stand-in: with -silent it ends at once when the
''' site's version is not newer, and waits on the what's-new question when it is.
''' </summary>
Public Class UpdateTests

    Private Function RunSilentCheck(ByVal strSiteVersion As String) As Boolean
        Dim accountsFile As String = Path.Combine(FindStubFolder(), "accounts.json")
        Dim original As String = File.ReadAllText(accountsFile)
        Dim dataFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim previous As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Try
            Dim accounts = ISPTests.Accounts()
            accounts("update")("version") = strSiteVersion
            File.WriteAllText(accountsFile, New JavaScriptSerializer().Serialize(accounts))

            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", dataFolder)
            Dim cfg As ConfigurationData = ISPTests.StubConfiguration("adam")
            Assert.True(SaveConfiguration(cfg, True, 0, 0))

            Dim start As New ProcessStartInfo("mono", "UAUpdate.exe -silent")
            start.WorkingDirectory = Path.GetDirectoryName(GetType(UpdateTests).Assembly.Location)
            start.UseShellExecute = False
            Using update As Process = Process.Start(start)
                Dim ended As Boolean = update.WaitForExit(15000)
                If Not ended Then update.Kill()
                Return ended
            End Using
        Finally
            File.WriteAllText(accountsFile, original)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", previous)
            If Directory.Exists(dataFolder) Then Directory.Delete(dataFolder, True)
        End Try
    End Function

    Private Function FindStubFolder() As String
        Dim folder As New DirectoryInfo(Path.GetDirectoryName(GetType(UpdateTests).Assembly.Location))
        Do Until Directory.Exists(Path.Combine(folder.FullName, "stubs", "isp"))
            folder = folder.Parent
        Loop
        Return Path.Combine(folder.FullName, "stubs", "isp")
    End Function

    <Fact>
    Public Sub OlderSiteVersionEndsSilently()
        Assert.True(RunSilentCheck("0.9.0"))
    End Sub

    <Fact>
    Public Sub NewerSiteVersionAsksToOpenTheDownloadPage()
        Assert.False(RunSilentCheck("1.1.0"))
    End Sub

End Class
