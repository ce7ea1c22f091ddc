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
    Inherits DataFolderTest

    ''' <summary>
    ''' Sets the stub site's advertised version, runs UAUpdate -silent under mono and returns
    ''' whether it exited within 15 seconds. A process still running is the one waiting on the
    ''' what's-new question.
    ''' </summary>
    Private Function RunSilentCheck(ByVal strSiteVersion As String) As Boolean
        ' The accounts file is read first so that Finally restores it for other tests, whether the
        ' run passes or throws.
        Dim original As String = File.ReadAllText(ISPTests.AccountsFile())
        Try
            Dim accounts = ISPTests.Accounts()
            accounts("update")("version") = strSiteVersion
            File.WriteAllText(ISPTests.AccountsFile(), New JavaScriptSerializer().Serialize(accounts))
            Assert.True(SaveConfiguration(ISPTests.StubConfiguration("adam"), True, 0, 0))

            Dim start As New ProcessStartInfo("mono", "UAUpdate.exe -silent")
            ' UAUpdate.exe is looked up next to the test assembly.
            start.WorkingDirectory = Path.GetDirectoryName(GetType(UpdateTests).Assembly.Location)
            start.UseShellExecute = False
            Using update As Process = Process.Start(start)
                Dim ended As Boolean = update.WaitForExit(15000)
                ' A process left waiting is killed so that it does not outlive the test.
                If Not ended Then update.Kill()
                Return ended
            End Using
        Finally
            File.WriteAllText(ISPTests.AccountsFile(), original)
        End Try
    End Function

    <Theory>
    <InlineData("0.9.0")>
    <InlineData("1.0.0.0")>
    Public Sub OlderOrSameSiteVersionEndsSilently(ByVal strSiteVersion As String)
        Assert.True(RunSilentCheck(strSiteVersion))
    End Sub

    <Theory>
    <InlineData("1.1.0")>
    <InlineData("2.0")>
    Public Sub NewerSiteVersionAsksToOpenTheDownloadPage(ByVal strSiteVersion As String)
        ' False means the process was still waiting after 15 seconds.
        Assert.False(RunSilentCheck(strSiteVersion))
    End Sub

End Class
