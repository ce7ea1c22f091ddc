Imports BigPondUsage
Imports Xunit

Public Class BigPondUsageTests

    <Fact>
    Public Sub FiguresReadBeforeAnyDownloadThrowNotDownloaded()
        Dim usage As New Usage("user", "secret")
        Dim ex = Assert.Throws(Of UsageNotDownloadedException)(Function() usage.AccountNumber)
        Assert.Contains("has not been downloaded", ex.Message)
    End Sub

End Class
