''' <summary>
''' Fetches the current month's usage row from the provider's self-service page with one GET that
''' carries the credentials, and fills ISPReturnData from it. Bold cells in that row supply peak
''' and, when configured, offpeak upload and download figures. These are then passed to
''' ProcessISPData, turned into graph and text items, and handed to ProcessAlerts. Errors end up in
''' ISPReturnData.ErrorMessage.
''' </summary>
Public Class Soul
    Public ISPReturnData As New UA.ISPReturnData
    ''' <summary>
    ''' No earlier page is fetched to seed this container, so the single request starts with no
    ''' cookies.
    ''' </summary>
    Private CookieContainer As New Net.CookieContainer()

    Public Sub New(ByVal ConfigurationData As UA.ConfigurationData)
        Const UsageUrl As String = "https://service.mysoul.com.au/selfservice.cgi?session=login&sessionType=usage&username="
        Dim Response As String
        Dim MonthRow As String

        Try
            SetRolloverDate(ConfigurationData, ISPReturnData) 'Sets the rollover date.
            ' Credentials travel URL-encoded in the query string of this one request, with no
            ' separate login or logout step.
            Response = ISPGet(UsageUrl & Net.WebUtility.UrlEncode(ConfigurationData.Username) & "&domain=mysoul.com.au&password=" & Net.WebUtility.UrlEncode(ConfigurationData.Password), CookieContainer, Net.CredentialCache.DefaultCredentials, "") 'Gets page using cookies stored in cookie container.
            If DebugISP Then My.Computer.FileSystem.WriteAllText(UA.GetAppDataPath() & "debug.htm", Response, False, System.Text.Encoding.ASCII)
            ' Either error phrase on the page counts as a failed login.
            If InStr(Response, "Incorrect password") > 0 Or InStr(Response, "User not found") > 0 Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If
            ' The format ">MMM yyyy" gives ">" followed by the abbreviated month name in the
            ' current culture and the four-digit year, and this is used to locate the current
            ' month's row.
            MonthRow = ExtractText(Response, Format(Now, ">MMM yyyy"), 0, "</TD>", "</TD></TR><TR>", 1)
            ' Bold cells are read by occurrence: the first is peak upload, the second peak
            ' download, and the third and fourth are offpeak upload and download.
            ISPReturnData.PeakUpload = Val(ExtractText(MonthRow, "<B>", 0, "", "</B>", 1))
            ISPReturnData.PeakDownload = Val(ExtractText(MonthRow, "<B>", 0, "", "</B>", 2))
            ' Offpeak figures stay unset when the plan has no offpeak period.
            If ConfigurationData.OffpeakAvailable Then
                ISPReturnData.OffpeakUpload = Val(ExtractText(MonthRow, "<B>", 0, "", "</B>", 3))
                ISPReturnData.OffpeakDownload = Val(ExtractText(MonthRow, "<B>", 0, "", "</B>", 4))
            End If
            ISPReturnData.LastUpdated = Now
            ' Must run before the items are built, since they read the day counts, the Now flags
            ' and the remaining-usage descriptions. If it sets an error, the constructor stops
            ' without adding items.
            ProcessISPData(ConfigurationData, ISPReturnData)
            If ISPReturnData.ErrorMessage <> "" Then
                Exit Sub
            End If
            If ConfigurationData.OffpeakAvailable Then
                ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Int(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), ISPReturnData.PeakNow))
                ISPReturnData.GraphItemList.Add(New GraphItem("Offpeak " & Format(Int(ISPReturnData.OffpeakDownload / Val(ConfigurationData.OffpeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.OffpeakDownload & " MB)", ISPReturnData.OffpeakDownload, Val(ConfigurationData.OffpeakUsageLimit), ISPReturnData.OffpeakNow))
            Else
                ' Without offpeak, the peak bar's last argument is always False instead of
                ' PeakNow.
                ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Int(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), False))
            End If
            ' The elapsed share is days used over days used plus days left, so 15 of 30 gives 50%.
            ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))
            ISPReturnData.TextItemList.Add(New TextItem("Peak Left :", ISPReturnData.PeakUsageRemainingDescription))
            ISPReturnData.TextItemList.Add(New TextItem("Peak Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))
            If ConfigurationData.OffpeakAvailable Then
                ISPReturnData.TextItemList.Add(New TextItem("Offpeak D/L Left :", ISPReturnData.OffpeakUsageRemainingDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Offpeak Avg. Left :", ISPReturnData.OffpeakUsageRemainingPerDayDescription))
            End If
            If Not ISPReturnData.ShapedNow Then
                ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "NO"))
            Else
                ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "YES"))
            End If
            ProcessAlerts(ConfigurationData, ISPReturnData)
        Catch ex As Exception
            ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub
End Class
