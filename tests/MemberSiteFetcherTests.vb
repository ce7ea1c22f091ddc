Imports UA
Imports Xunit

Public Class MemberSiteFetcherTests

    ' Accounts of stubs/isp/accounts.json, read through the ISP stand-in.
    Private Shared Function Config(isp As String, user As String, password As String) As ConfigurationData
        Dim port As String = Environment.GetEnvironmentVariable("ISP_STUB_PORT")
        Dim cfg As New ConfigurationData
        cfg.ISPName = isp
        cfg.Username = user
        cfg.Password = password
        cfg.ProxyConnect = True
        cfg.ProxyName = "127.0.0.1"
        cfg.ProxyPort = If(String.IsNullOrEmpty(port), "18080", port)
        cfg.PeakUsageLimit = "20000"
        cfg.OffpeakUsageLimit = "40000"
        cfg.OffpeakStartHour = "2"
        cfg.OffpeakEndHour = "8"
        Return cfg
    End Function

    <Theory>
    <InlineData("iSage", "1040217", "sage-pass", 2345.67)>
    <InlineData("Optus", "jsmith@optusnet.com.au", "zoo-pass", 4321.5)>
    <InlineData("Primus", "pjones", "prim-pass", 3456.78)>
    <InlineData("Soul", "sbrown", "soul-pass", 5678.9)>
    <InlineData("Spin", "swhite", "spin-pass", 6789.01)>
    <InlineData("SuperNerd", "ngreen", "nerd-pass", 1234.56)>
    <InlineData("TPG", "tblack", "tpg-pass", 7890.12)>
    <InlineData("Webshield", "wgrey", "shield-pass", 890.12)>
    <InlineData("Westnet", "wred", "west-pass", 12345.6)>
    <InlineData("Telstra", "bpuser@bigpond.com", "bp-pass", 3642.6)>
    Public Sub FetcherReadsTheAccountsUsage(isp As String, user As String, password As String, download As Double)
        Dim ret As ISPReturnData = New ISPData(Config(isp, user, password)).ISPReturnData
        Assert.Equal("", ret.ErrorMessage)
        Assert.Equal(2, ret.Status)
        Assert.Equal(download, CDbl(ret.PeakDownload), 1)
        Assert.NotEmpty(ret.GraphItemList)
        Assert.NotEmpty(ret.TextItemList)
    End Sub

    <Theory>
    <InlineData("iSage", "1040217", "Login Failed")>
    <InlineData("Optus", "jsmith@optusnet.com.au", "Login Failed")>
    <InlineData("Primus", "pjones", "Login Failed")>
    <InlineData("Soul", "sbrown", "Login Failed")>
    <InlineData("Spin", "swhite", "Login Failed")>
    <InlineData("SuperNerd", "ngreen", "Login Failed")>
    <InlineData("TPG", "tblack", "Login Failed")>
    <InlineData("Webshield", "wgrey", "Login Failed")>
    <InlineData("Westnet", "wred", "Login Failed")>
    <InlineData("Telstra", "bpuser@bigpond.com", "username or password is incorrect")>
    Public Sub WrongPasswordFailsWithTheFetchersMessage(isp As String, user As String, message As String)
        Dim ret As ISPReturnData = New ISPData(Config(isp, user, "wrong")).ISPReturnData
        Assert.Equal(3, ret.Status)
        Assert.Contains(message, ret.ErrorMessage)
    End Sub

End Class
