Imports UA
Imports Xunit

Public Class MemberSiteFetcherTests

    <Theory>
    <InlineData("isage", "Login Failed")>
    <InlineData("optus", "Login Failed")>
    <InlineData("primus", "Login Failed")>
    <InlineData("soul", "Login Failed")>
    <InlineData("spin", "Login Failed")>
    <InlineData("supernerd", "Login Failed")>
    <InlineData("tpg", "Login Failed")>
    <InlineData("webshield", "Login Failed")>
    <InlineData("westnet", "Login Failed")>
    <InlineData("telstra", "username or password is incorrect")>
    Public Sub WrongPasswordFailsWithTheFetchersMessage(ByVal ispName As String, ByVal message As String)
        Dim cfg As ConfigurationData = ISPTests.StubConfiguration(ispName)
        cfg.Password &= "wrong"

        Dim ret As ISPReturnData = New ISPData(cfg).ISPReturnData

        ' Status 3 marks a failed fetch, and each fetcher puts its own sign-on message in
        ' ErrorMessage.
        Assert.Equal(3, ret.Status)
        Assert.Contains(message, ret.ErrorMessage)
    End Sub

    ' The text item with this label, or Nothing.
    Private Shared Function Text(ByVal ret As ISPReturnData, ByVal label As String) As String
        ' Returns the first item whose label matches. A missing row gives Nothing, which the
        ' assert then reports as a plain mismatch.
        For Each item As TextItem In ret.TextItemList
            If item.Label = label Then Return item.Data
        Next
        Return Nothing
    End Function

    ' The Basic credentials go inside TLS: the proxy is first asked for a tunnel to the https port.
    <Fact>
    Public Sub BettaMomentumSignsOnThroughATunnel()
        ' Port 0 lets the system pick a free port. This listener stands in as the proxy, and its
        ' port is written into the configuration.
        Dim proxy As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        proxy.Start()
        Dim cfg As ConfigurationData = ISPTests.StubConfiguration("bettamomentum")
        cfg.ProxyPort = CType(proxy.LocalEndpoint, Net.IPEndPoint).Port.ToString
        ' The fetch runs on its own task because it blocks on the proxy while the test reads its
        ' request.
        Dim fetch = Threading.Tasks.Task.Run(Function() New ISPData(cfg).ISPReturnData)
        Dim accept = proxy.AcceptTcpClientAsync()
        Assert.True(accept.Wait(30000))
        ' Only the first request line is read. Disposing the client drops the connection, and the
        ' fetch must then end within 30 seconds, whatever its result.
        Using client As Net.Sockets.TcpClient = accept.Result, reader As New IO.StreamReader(client.GetStream())
            Assert.StartsWith("CONNECT tarka.momentuminternet.com.au:443 ", reader.ReadLine())
        End Using
        proxy.Stop()
        Assert.True(fetch.Wait(30000))
    End Sub

    ' comcen's plan is charged: 13086.4 MB in all against 12000 MB at $0.10 a MB.
    <Fact>
    Public Sub ComCenChargedPlanOverTheLimitShowsTheExcessCost()
        Dim cfg As ConfigurationData = ISPTests.StubConfiguration("comcen")
        cfg.ExcessRate = "0.1"

        Dim ret As ISPReturnData = New ISPData(cfg).ISPReturnData

        Assert.Equal("", ret.ErrorMessage)
        ' 13086.4 - 12000 leaves 1086.4 MB over the limit, which at 0.1 a MB comes to $108.64.
        Assert.Equal("$108.64", Text(ret, "Excess Cost :"))
    End Sub

    ' amnet's offpeak peering is over its limit, its peak peering is not.
    <Fact>
    Public Sub AmnetIsShapedByThePeeringOfTheCurrentPeriod()
        Dim cfg As ConfigurationData = ISPTests.StubConfiguration("amnet")
        cfg.OffpeakStartHour = CStr(Now.Hour)
        ' An off-peak window starting this hour, wrapping past midnight if needed, makes the
        ' current period off-peak, and off-peak peering is the one over its limit.
        cfg.OffpeakEndHour = CStr((Now.Hour + 2) Mod 24)

        Dim ret As ISPReturnData = New ISPData(cfg).ISPReturnData

        Assert.Equal("", ret.ErrorMessage)
        Assert.True(ret.OffpeakNow)
        Assert.Equal("YES", Text(ret, "Shaped :"))
    End Sub

    ' The period start is worked out whatever the culture's calendar and date separator, for a
    ' rollover day that some months lack.
    <Fact>
    Public Sub ISageReadsTheUsageUnderAnotherDateCulture()
        Dim cfg As ConfigurationData = ISPTests.StubConfiguration("isage")
        cfg.RolloverDay = "31"
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' A rollover day of 31 is missing from some months, and ar-SA uses a non-Gregorian
        ' calendar, so the period start is worked out under both at once.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ar-SA")
        Try
            Dim ret As ISPReturnData = New ISPData(cfg).ISPReturnData

            Assert.Equal("", ret.ErrorMessage)
            Assert.Equal(2345.67, CDbl(ret.PeakDownload), 1)
        Finally
            ' The culture is restored in Finally so later tests run under the original culture
            ' even when an assert fails.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    ' ComCen's update time is read as written, whatever the culture's calendar.
    <Fact>
    Public Sub ComCenUpdateTimeReadsUnderAnotherCalendar()
        Dim cfg As ConfigurationData = ISPTests.StubConfiguration("comcen")
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("th-TH")
        Try
            Dim ret As ISPReturnData = New ISPData(cfg).ISPReturnData

            Assert.Equal("", ret.ErrorMessage)
            ' th-TH counts years in the Buddhist era, so the time is formatted with the invariant
            ' culture to make the comparison independent of culture.
            Assert.Equal(CStr(ISPTests.Accounts()("comcen")("last_update")), ret.LastUpdated.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    ' adam's feed gives a newsgroup quota of 0.
    <Fact>
    Public Sub AdamWithoutANewsgroupQuotaChecksTheAlerts()
        Dim cfg As ConfigurationData = ISPTests.StubConfiguration("adam")
        cfg.AlertEnable = True
        ' With alerts on and a 90% threshold, the fetch must finish with no error even though the
        ' quota is 0.
        cfg.AlertValue.Items.Add("90%")

        Dim ret As ISPReturnData = New ISPData(cfg).ISPReturnData

        Assert.Equal("", ret.ErrorMessage)
    End Sub

End Class
