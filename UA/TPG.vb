' Reads peak and, when present, offpeak usage from a provider's account page and turns them into
' graph and text items. The constructor runs SetRolloverDate first, logs in with a form post,
' fetches the usage page and logs out, all through one CookieContainer so the session carries
' across requests. It then runs ProcessISPData, builds display items and calls ProcessAlerts. Any
' exception ends up as ErrorMessage.
Imports System.Text
Imports System.Net

Public Class TPG

    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New CookieContainer

    Public Sub New(ByVal ConfigurationData As ConfigurationData)

        Try

            SetRolloverDate(ConfigurationData, ISPReturnData)

            Dim strPostData As String = "check_username=" & Net.WebUtility.UrlEncode(ConfigurationData.Username) & "&password=" & Net.WebUtility.UrlEncode(ConfigurationData.Password) & "&Submit=GO%21"
            Dim strResponse As String = ISPPost("https://cyberstore.tpg.com.au/your_account/index.php", strPostData, CookieContainer, CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded")

            ' Only this exact text marks a failed login; anything else continues to the usage
            ' page.
            If strResponse.Contains("Invalid username or customer ID or password") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If

            strResponse = ISPGet("https://cyberstore.tpg.com.au/your_account/index.php?function=checkaccountusage", CookieContainer, CredentialCache.DefaultCredentials)
            If DebugISP = True Then
                My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", strResponse, False, System.Text.Encoding.ASCII)
            End If

            ' Val reads only the leading number after any spaces, so "1234 MB" gives 1234 and text
            ' without leading digits gives 0.
            ISPReturnData.PeakDownload = Val(ExtractText(strResponse, "Download used:", 0, " ", " "))
            ' Offpeak is parsed only when its label is on the page; otherwise OffpeakDownload
            ' keeps the value it already had.
            If strResponse.Contains("Off-Peak Download used:") Then ISPReturnData.OffpeakDownload = Val(ExtractText(strResponse, "Off-Peak Download used:", 0, " ", " "))
            ISPReturnData.LastUpdated = Now

            ' Both figures are parsed by now, so logging out before ProcessISPData loses nothing.
            ISPGet("https://cyberstore.tpg.com.au/your_account/index.php?function=logout", CookieContainer, CredentialCache.DefaultCredentials)
            ProcessISPData(ConfigurationData, ISPReturnData)

            If ISPReturnData.ErrorMessage <> "" Then Exit Sub

            ' With offpeak configured, each bar passes PeakNow or OffpeakNow as its last argument,
            ' while a single peak bar passes False. Both use the floored one-decimal percentage,
            ' e.g. 2500 of 10000 shows "25.0%".
            If ConfigurationData.OffpeakAvailable = True Then
                ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), ISPReturnData.PeakNow))
                ISPReturnData.GraphItemList.Add(New GraphItem("Offpeak " & Format(Math.Floor(ISPReturnData.OffpeakDownload / Val(ConfigurationData.OffpeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.OffpeakDownload & " MB)", ISPReturnData.OffpeakDownload, Val(ConfigurationData.OffpeakUsageLimit), ISPReturnData.OffpeakNow))
            Else
                ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), False))
            End If
            ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))
            ISPReturnData.TextItemList.Add(New TextItem("Peak Left :", ISPReturnData.PeakUsageRemainingDescription))
            ISPReturnData.TextItemList.Add(New TextItem("Peak Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))
            ' Offpeak text rows follow the same configuration switch as the offpeak bar above.
            If ConfigurationData.OffpeakAvailable = True Then
                ISPReturnData.TextItemList.Add(New TextItem("Offpeak D/L Left :", ISPReturnData.OffpeakUsageRemainingDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Offpeak Avg. Left :", ISPReturnData.OffpeakUsageRemainingPerDayDescription))
            End If
            If ISPReturnData.ShapedNow = False Then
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
