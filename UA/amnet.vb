''' <summary>
''' Logs into the provider's ASP.NET member site with a form post, scrapes usage figures from the
''' usage details page, and fills ISPReturnData with graph bars, text lines and a shaped flag. The
''' constructor runs in a fixed order: SetRolloverDate, a GET of the login page, a POST carrying
''' that page's view state, a GET of the usage page, logoff, scraping, ProcessISPData, the derived
''' items, and finally ProcessAlerts. The per-instance CookieContainer carries the session across
''' all of these requests. Errors, including exceptions, end up in ISPReturnData.ErrorMessage
''' instead of being thrown.
''' </summary>
Public Class amnet
    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New Net.CookieContainer

    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        ' The peering usage and its limits are kept in locals, and both come from the page, while
        ' the main peak and offpeak bars use the configured limits; in the single-period case the
        ' offpeak pair stays 0.
        Dim PeakPL As Single
        Dim OffPeakPL As Single
        Dim PeakLimit As Single
        Dim OffPeakLimit As Single
        Dim HTMLout As String
        Dim PostData As String

        Try
            'determine next rollover date
            Call SetRolloverDate(ConfigurationData, ISPReturnData)

            '===============================================
            'login used
            HTMLout = ISPGet("https://myaccount.amnet.com.au/ClientLogin.aspx", CookieContainer, Net.CredentialCache.DefaultCredentials, "")

            Dim ViewState As String
            ' The __VIEWSTATE value from the login page just fetched is passed through
            ' EncodeHexString and echoed back, so the POST must follow that GET on the same
            ' CookieContainer.
            ViewState = EncodeHexString(ExtractText(HTMLout, "__VIEWSTATE", 0, "value=""", """", 1))
            ' The field names already carry %24 in escaped form; the username and password are
            ' UrlEncoded so characters such as & or = cannot split the body.
            PostData = "__EVENTTARGET=&__EVENTARGUMENT=" & _
                "&__VIEWSTATE=" & ViewState & _
                "&ctl00%24MemberToolsContent%24HiddenField_Redirect=" & _
                "&ctl00%24MemberToolsContent%24txtUsername=" + Net.WebUtility.UrlEncode(ConfigurationData.Username) + _
                "&ctl00%24MemberToolsContent%24txtPassword=" + Net.WebUtility.UrlEncode(ConfigurationData.Password) + _
                "&ctl00%24MemberToolsContent%24btnLogin=Login"

            HTMLout = ISPPost("https://myaccount.amnet.com.au/ClientLogin.aspx", PostData, CookieContainer, Net.CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded", "")

            ' A failed login is recognised only by this error text on the post response; any other
            ' page goes on to the usage fetch.
            If HTMLout.Contains("The following error(s) occured") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If
            '===============================================

            HTMLout = ISPGet("https://myaccount.amnet.com.au/DSLUsageDetails.aspx", CookieContainer, Net.CredentialCache.DefaultCredentials, "")
            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", HTMLout, False, System.Text.Encoding.ASCII)
            ' Logoff is sent right after the usage page arrives and its response is discarded; the
            ' parsing below uses the text already held.
            Call ISPGet("https://myaccount.amnet.com.au/ClientLogoff.aspx", CookieContainer, Net.CredentialCache.DefaultCredentials, "")

            If Not ConfigurationData.OffpeakAvailable Then
                ' Page figures are multiplied by 1000, so 12.5 becomes 12500, to match the MB
                ' labels. The peering call below differs only in its 200 argument.
                ISPReturnData.PeakDownload = CSng(Val(ExtractText(HTMLout, "Total usage:", 0, "<b>", " ", 1))) * 1000
                PeakPL = CSng(Val(ExtractText(HTMLout, "Total usage:", 200, "<b>", " ", 1))) * 1000
                PeakLimit = CSng(Val(ExtractText(HTMLout, "ctl00_MemberToolsContent_CustomerPlanDetails1_allowances_ctl00_value", 0, ">", "<", 1))) * 1000
            Else
                ' All four figures share one marker and are told apart by the last argument: 1 is
                ' peak, 2 offpeak, 3 peak peering and 4 offpeak peering. Any change to that order
                ' on the page shifts all four.
                ISPReturnData.PeakDownload = CSng(Val(ExtractText(HTMLout, "border-top:2px solid #000;border-bottom:2px solid #000;""><b", 0, ">", " ", 1))) * 1000
                ISPReturnData.OffpeakDownload = CSng(Val(ExtractText(HTMLout, "border-top:2px solid #000;border-bottom:2px solid #000;""><b", 0, ">", " ", 2))) * 1000
                PeakPL = CSng(Val(ExtractText(HTMLout, "border-top:2px solid #000;border-bottom:2px solid #000;""><b", 0, ">", " ", 3))) * 1000
                OffPeakPL = CSng(Val(ExtractText(HTMLout, "border-top:2px solid #000;border-bottom:2px solid #000;""><b", 0, ">", " ", 4))) * 1000
                ' The peering limits come from the allowance elements numbered ctl00 and ctl03.
                PeakLimit = CSng(Val(ExtractText(HTMLout, "ctl00_MemberToolsContent_CustomerPlanDetails1_allowances_ctl00_value", 0, ">", "<", 1))) * 1000
                OffPeakLimit = CSng(Val(ExtractText(HTMLout, "ctl00_MemberToolsContent_CustomerPlanDetails1_allowances_ctl03_value", 0, ">", "<", 1))) * 1000
            End If
            ' The timestamp is the time of the fetch; no update time is read from the page.
            ISPReturnData.LastUpdated = Now()

            ' OffpeakNow, PeakNow and the remaining-usage descriptions read below are not set in
            ' this class, so this call must come before them.
            Call ProcessISPData(ConfigurationData, ISPReturnData)

            If ISPReturnData.ErrorMessage <> "" Then Exit Sub

            'work out if we have gone over our offpeak limit
            If Not ConfigurationData.OffpeakAvailable Then
                ' Shaping needs peering strictly above its limit, so equal is not shaped; plain
                ' peak and offpeak download do not affect the flag here.
                If PeakPL > PeakLimit Then ISPReturnData.ShapedNow = True
            Else

                ' With off-peak available, only the current period's peering counts, and
                ' OffpeakNow picks which pair is compared.
                If ISPReturnData.OffpeakNow = True Then
                    If OffPeakPL > OffPeakLimit Then ISPReturnData.ShapedNow = True
                Else
                    If PeakPL > PeakLimit Then ISPReturnData.ShapedNow = True
                End If
            End If

            If Not ConfigurationData.OffpeakAvailable Then
                'create our graphitems
                ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), False))
                ' The peering percent uses the scraped PeakLimit: 12000 of 30000 gives "40.0%".
                ISPReturnData.GraphItemList.Add(New GraphItem("Peak Peering " & Format(Math.Floor(PeakPL / PeakLimit * 1000) / 10, "#0.0") & "% (" & PeakPL & " MB)", PeakPL, PeakLimit, False))
            Else
                ' The last argument receives PeakNow or OffpeakNow here, so each bar carries
                ' whether its period is current; the single-period branch passes False.
                ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), ISPReturnData.PeakNow))
                ISPReturnData.GraphItemList.Add(New GraphItem("Peak Peering " & Format(Math.Floor(PeakPL / PeakLimit * 1000) / 10, "#0.0") & "% (" & PeakPL & " MB)", PeakPL, PeakLimit, ISPReturnData.PeakNow))
                ISPReturnData.GraphItemList.Add(New GraphItem("Offpeak " & Format(Math.Floor(ISPReturnData.OffpeakDownload / Val(ConfigurationData.OffpeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.OffpeakDownload & " MB)", ISPReturnData.OffpeakDownload, Val(ConfigurationData.OffpeakUsageLimit), ISPReturnData.OffpeakNow))
                ISPReturnData.GraphItemList.Add(New GraphItem("Offpeak Peering " & Format(Math.Floor(OffPeakPL / OffPeakLimit * 1000) / 10, "#0.0") & "% (" & OffPeakPL & " MB)", OffPeakPL, OffPeakLimit, ISPReturnData.OffpeakNow))
            End If
            ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))

            ' These descriptions are shown as ProcessISPData left them.
            ISPReturnData.TextItemList.Add(New TextItem("Peak Left :", ISPReturnData.PeakUsageRemainingDescription))
            ISPReturnData.TextItemList.Add(New TextItem("Peak Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))
            If ConfigurationData.OffpeakAvailable = True Then
                ISPReturnData.TextItemList.Add(New TextItem("Offpeak D/L Left :", ISPReturnData.OffpeakUsageRemainingDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Offpeak Avg. Left :", ISPReturnData.OffpeakUsageRemainingPerDayDescription))
            End If
            ' With a 30000 limit, 12000 used and 12 days left, this gives "18000 MB", then "1500
            ' MB/Day (12 Days)"; with 0 days the whole remainder is shown.
            ISPReturnData.TextItemList.Add(New TextItem("Pk Peer Left :", CStr(PeakLimit - PeakPL) & " MB"))
            If ISPReturnData.DaysLeft > 0 Then
                ISPReturnData.TextItemList.Add(New TextItem("Pk Peer Av Left :", CStr(CInt((PeakLimit - PeakPL) / ISPReturnData.DaysLeft)) & " MB/Day (" & ISPReturnData.DaysLeft & " Days)"))
            Else
                ISPReturnData.TextItemList.Add(New TextItem("Pk Peer Av Left :", CStr(CInt(PeakLimit - PeakPL)) & " MB/Day (" & ISPReturnData.DaysLeft & " Days)"))
            End If
            If ConfigurationData.OffpeakAvailable = True Then
                ISPReturnData.TextItemList.Add(New TextItem("OfPk Peer Left :", CStr(OffPeakLimit - OffPeakPL) & " MB"))
                If ISPReturnData.DaysLeft > 0 Then
                    ISPReturnData.TextItemList.Add(New TextItem("OfPk Peer Av Left :", CStr(CInt((OffPeakLimit - OffPeakPL) / ISPReturnData.DaysLeft)) & " MB/Day (" & ISPReturnData.DaysLeft & " Days)"))
                Else
                    ISPReturnData.TextItemList.Add(New TextItem("OfPk Peer Av Left :", CStr(CInt(OffPeakLimit - OffPeakPL)) & " MB/Day (" & ISPReturnData.DaysLeft & " Days)"))
                End If
            End If

            If ISPReturnData.ShapedNow = False Then
                ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "NO"))
            Else
                ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "YES"))
            End If

            ' Alerts are handled by the shared ProcessAlerts, after all items are built.
            Call ProcessAlerts(ConfigurationData, ISPReturnData)
        Catch ex As Exception
            ' Any exception from the requests or the parsing becomes the ErrorMessage; items
            ' already added stay in the lists.
            ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub
End Class
