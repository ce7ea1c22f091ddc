Imports BigPondUsage
Imports Xunit

Public Class BigPondUsageTests

    Private Shared Function StubPort() As Integer
        Dim port As String = Environment.GetEnvironmentVariable("ISP_STUB_PORT")
        Return If(String.IsNullOrEmpty(port), 18080, CInt(port))
    End Function

    <Fact>
    Public Sub FiguresReadBeforeAnyDownloadThrowNotDownloaded()
        Dim usage As New Usage("user", "secret")
        ' A Function lambda is needed here because a property read yields a value. The throw comes
        ' before any DownloadUsage call.
        Dim ex = Assert.Throws(Of UsageNotDownloadedException)(Function() usage.AccountNumber)
        Assert.Contains("has not been downloaded", ex.Message)
    End Sub

    <Fact>
    Public Sub DownloadUsageSignsOnAndReadsThePages()
        ' The telstra account of stubs/isp/accounts.json, whose password holds &, +, %, a space and #.
        Dim usage As New Usage("bpuser@bigpond.com", CStr(ISPTests.Accounts()("telstra")("password")))
        usage.SetProxy("127.0.0.1", StubPort())
        usage.DownloadUsage()
        Assert.Equal("BigPond Elite Broadband 12GB", usage.Plan)
        Assert.Equal(12000.0, usage.UsageAllowance)
        ' The total of 3642.6 is the downloaded 3210.5 plus the uploaded 432.1, and each figure is
        ' compared to two decimal places.
        Assert.Equal(3642.6, usage.CurrentUsage, 2)
        Assert.Equal(3210.5, usage.CurrentDownloadedUsage, 2)
        Assert.Equal(432.1, usage.CurrentUploadedUsage, 2)
    End Sub

    <Fact>
    Public Sub WrongPasswordThrowsUsageDownloadException()
        Dim usage As New Usage("bpuser@bigpond.com", "wrong")
        usage.SetProxy("127.0.0.1", StubPort())
        Dim ex = Assert.Throws(Of UsageDownloadException)(Sub() usage.DownloadUsage())
        Assert.IsType(Of UserNamePasswordException)(ex.InnerException)
        ' BrowseToPage signs on the same way, so the bad password fails there too, wrapped in the
        ' same exception.
        ex = Assert.Throws(Of UsageDownloadException)(Sub() usage.BrowseToPage("myusage"))
        Assert.IsType(Of UserNamePasswordException)(ex.InnerException)

        ' The right password, given afterwards, is the one the next sign-on uses.
        usage.Password = CStr(ISPTests.Accounts()("telstra")("password"))
        usage.DownloadUsage()
        Assert.Equal(3642.6, usage.CurrentUsage, 2)
    End Sub

End Class
