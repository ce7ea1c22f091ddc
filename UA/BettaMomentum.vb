''' <summary>
''' Logs in to the provider's customer-data site with HTTP Basic credentials, reads the peak and
''' off-peak megabyte totals for the current period, and turns them into graph and text rows on
''' ISPReturnData. The constructor does all the work in a fixed order: SetRolloverDate runs first,
''' then the usage figures are stored, then ProcessISPData runs on them. The display items and
''' alerts are added only if ProcessISPData leaves ErrorMessage empty. Any exception ends the
''' constructor with its message in ErrorMessage, so callers check that field after construction.
''' </summary>
Public Class BettaMomentum
    Public ISPReturnData As New ISPReturnData
    ''' <summary>
    ''' One container per instance, handed to both requests below so they share whatever cookies the
    ''' site sets.
    ''' </summary>
    Dim CookieContainer As New System.Net.CookieContainer
    Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, ISPReturnData)

            Dim Cache As New System.Net.CredentialCache
            ' CredentialCache matches by URI prefix, so registering the folder lets both the login
            ' page and the usage page under it receive the same Basic credentials.
            Cache.Add(New Uri("https://tarka.momentuminternet.com.au/custdata/"), "Basic", New System.Net.NetworkCredential(ConfigurationData.Username, ConfigurationData.Password))

            Dim RecvData As String = ISPGet("https://tarka.momentuminternet.com.au/custdata/login.php3", CookieContainer, Cache, "")
            ' The login page links to the usage page with a login_id query value, and that value
            ' is cut out of the link; without it the usage URL cannot be built, so the run stops
            ' with an error.
            Dim LoginID As String = ExtractText(RecvData, "dialin-usage.php3?login_id", 0, "=", """", 1)
            If LoginID = "" Then
                ISPReturnData.ErrorMessage = "Couldn't determine Login ID"
                Exit Sub
            End If

            RecvData = ISPGet("https://tarka.momentuminternet.com.au/custdata/time-block-list.php3?login_id=" & LoginID, CookieContainer, Cache, "")
            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", RecvData, False, System.Text.Encoding.ASCII)
            ' This call and the next differ only in their last argument, 1 for off-peak and 2 for
            ' peak, so swapping them would swap which figure lands in which field.
            ISPReturnData.OffpeakDownload = ExtractText(RecvData, "End of period:", 0, "<BR>", "MB", 1)
            ISPReturnData.PeakDownload = ExtractText(RecvData, "End of period:", 0, "<BR>", "MB", 2)
            ISPReturnData.LastUpdated = Now

            ProcessISPData(ConfigurationData, ISPReturnData)
            If ISPReturnData.ErrorMessage <> "" Then Exit Sub

            ' Flooring the ratio times 1000 and dividing by 10 truncates to one decimal: 12345 MB
            ' of a 20000 MB limit gives 617.25, floored to 617, shown as 61.7%.
            ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, CSng(Val(ConfigurationData.PeakUsageLimit)), ISPReturnData.PeakNow))
            ISPReturnData.GraphItemList.Add(New GraphItem("Offpeak " & Format(Math.Floor(ISPReturnData.OffpeakDownload / Val(ConfigurationData.OffpeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.OffpeakDownload & " MB)", ISPReturnData.OffpeakDownload, CSng(Val(ConfigurationData.OffpeakUsageLimit)), ISPReturnData.OffpeakNow))
            ' The #0 format rounds the elapsed share to a whole number: 10 days used and 20 left
            ' gives 33.3, shown as 33%.
            ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))

            ISPReturnData.TextItemList.Add(New TextItem("Peak Left :", ISPReturnData.PeakUsageRemainingDescription))
            ISPReturnData.TextItemList.Add(New TextItem("Peak Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))

            ISPReturnData.TextItemList.Add(New TextItem("Offpeak D/L Left :", ISPReturnData.OffpeakUsageRemainingDescription))
            ISPReturnData.TextItemList.Add(New TextItem("Offpeak Avg. Left :", ISPReturnData.OffpeakUsageRemainingPerDayDescription))

            If Not ISPReturnData.ShapedNow Then
                ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "NO"))
            Else
                ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "YES"))
            End If

            ProcessAlerts(ConfigurationData, ISPReturnData)
        Catch ex As Exception
            ISPReturnData.ErrorMessage = ex.Message
            Exit Sub
        End Try
    End Sub

End Class
