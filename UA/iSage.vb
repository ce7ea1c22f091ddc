' Logs in to the provider's members site in the constructor, scrapes peak and optional off-peak
' usage for the current period, and stores it in ISPReturnData. All requests share one
' CookieContainer, so the order is fixed: login POST, a GET to confirm the session, the services
' page for the u_uid value, the usage POST for the period so far, then logout. ProcessISPData runs
' on the parsed figures, and bars, rows and alerts follow only if it reports no error.
Imports System.Net
Imports System.Text

Public Class iSage
    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New CookieContainer
    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, Me.ISPReturnData)

            Dim strData As String
            strData = "user_name=" + Net.WebUtility.UrlEncode(ConfigurationData.Username) + "&password=" + Net.WebUtility.UrlEncode(ConfigurationData.Password) + "&submit=Login"
            Dim strResults As String
            ' The login reply is discarded; this call matters for the session cookies it leaves in
            ' CookieContainer, which every later request depends on.
            ISPPost("https://www.isage.net.au/members/index.php", strData, CookieContainer, CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded", "")

            strResults = ISPGet("https://www.isage.net.au/members/index.php", CookieContainer, CredentialCache.DefaultCredentials, "")
            ' Success is judged by the members page: if it still shows the login prompt, the
            ' session was not accepted.
            If strResults.Contains("Enter your account number and password") Then
                Me.ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If

            strResults = ISPGet("https://www.isage.net.au/members/index.php?cmd=services", CookieContainer, CredentialCache.DefaultCredentials, "")
            Dim strUUID As String
            strUUID = Trim(ExtractText(strResults, "&u_uid", 0, "=", Chr(34), 1))
            ' The usage request cannot be built without the u_uid value, so an empty one stops
            ' here instead of posting a bad query.
            If strUUID = "" Then
                Me.ISPReturnData.ErrorMessage = "Error parsing website"
                Exit Sub
            End If

            Dim dtmStartDate As Date
            ' The period starts on RolloverDay of this month, or of last month if that day is
            ' still ahead. For example, day 15 while today is the 10th gives last month's 15th. On
            ' the rollover day itself, midnight is before Now, so the period starts today. A day
            ' past the end of a month falls on that month's last day.
            dtmStartDate = MonthDay(Now, CInt(Val(ConfigurationData.RolloverDay)))
            If dtmStartDate > Now Then dtmStartDate = MonthDay(Now.AddMonths(-1), CInt(Val(ConfigurationData.RolloverDay)))

            ' Asks for usage from the period start to today, with day and month padded to two
            ' digits: a start on day 5 of month 3 sends f_day=05&f_month=03.
            strData = "cmd=services&u_uid=" & strUUID & "&mode=dsl_usage&chk_usage=yes&f_day=" & Format(dtmStartDate.Day, "00") & "&f_month=" & Format(dtmStartDate.Month, "00") & "&f_year=" & dtmStartDate.Year & "&t_day=" & Format(Now.Day, "00") & "&t_month=" & Format(Now.Month, "00") & "&t_year=" & Now.Year & "&report_type=summary&Submit=Submit"
            strResults = ISPPost("https://www.isage.net.au/members/index.php", strData, CookieContainer, CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded", "")

            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() + "debug.htm", strResults, False, System.Text.Encoding.ASCII)
            ' Logout happens after the usage reply is held in strResults and before parsing; any
            ' earlier Exit Sub or exception skips it.
            ISPGet("https://www.isage.net.au/members/logout.php", CookieContainer, CredentialCache.DefaultCredentials, "")

            ' Commas are removed first because Val stops at the first character it can't read:
            ' Val("1,234.5") gives 1, while "1234.5" gives 1234.5. Text that doesn't start with a
            ' number gives 0.
            Me.ISPReturnData.PeakDownload = Val(Replace(ExtractText(strResults, "Peak Incoming Data:", 0, "> ", " ", 1), ",", ""))
            Me.ISPReturnData.PeakUpload = Val(Replace(ExtractText(strResults, "Peak Outgoing Data:", 0, "> ", " ", 1), ",", ""))

            ' Off-peak figures are read only for plans that have them; otherwise both fields stay
            ' as they were.
            If ConfigurationData.OffpeakAvailable Then
                Me.ISPReturnData.OffpeakDownload = Val(Replace(ExtractText(strResults, "Off-Peak Incoming:", 0, "> ", " ", 1), ",", ""))
                Me.ISPReturnData.OffpeakUpload = Val(Replace(ExtractText(strResults, "Off-Peak Outgoing:", 0, "> ", " ", 1), ",", ""))
            End If

            Me.ISPReturnData.LastUpdated = Now

            ProcessISPData(ConfigurationData, Me.ISPReturnData)

            If Me.ISPReturnData.ErrorMessage <> "" Then Exit Sub

            If ConfigurationData.OffpeakAvailable Then
                ' The percentage is truncated to one decimal: 12345 of 50000 gives 246.9, floored
                ' to 246, shown as 24.6%. The last argument passes the PeakNow or OffpeakNow flag.
                Me.ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(Me.ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000.0) / 10, "#0.0") & "% (" & Me.ISPReturnData.PeakDownload & " MB)", Me.ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), Me.ISPReturnData.PeakNow))
                Me.ISPReturnData.GraphItemList.Add(New GraphItem("Offpeak " & Format(Math.Floor(Me.ISPReturnData.OffpeakDownload / Val(ConfigurationData.OffpeakUsageLimit) * 1000.0) / 10, "#0.0") & "% (" & Me.ISPReturnData.OffpeakDownload & " MB)", Me.ISPReturnData.OffpeakDownload, Val(ConfigurationData.OffpeakUsageLimit), Me.ISPReturnData.OffpeakNow))
            Else
                ' Without off-peak there is one bar, and its flag is always False.
                Me.ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(Me.ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000.0) / 10, "#0.0") & "% (" & Me.ISPReturnData.PeakDownload & " MB)", Me.ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), False))
            End If

            ' The days percentage is rounded by the format: 10 used and 20 left gives 33.3, shown
            ' as 33%.
            Me.ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(Me.ISPReturnData.DaysUsed / (Me.ISPReturnData.DaysUsed + Me.ISPReturnData.DaysLeft) * 100, "#0") & "% (" & Me.ISPReturnData.DaysUsed & " Days)", Me.ISPReturnData.DaysUsed, Me.ISPReturnData.DaysUsed + Me.ISPReturnData.DaysLeft, False))

            Me.ISPReturnData.TextItemList.Add(New TextItem("Usage Left :", Me.ISPReturnData.PeakUsageRemainingDescription))
            Me.ISPReturnData.TextItemList.Add(New TextItem("Usage Avg. Left :", Me.ISPReturnData.PeakUsageRemainingPerDayDescription))
            Me.ISPReturnData.TextItemList.Add(New TextItem("Downloads :", Me.ISPReturnData.PeakDownload & " MB"))
            Me.ISPReturnData.TextItemList.Add(New TextItem("Uploads :", Me.ISPReturnData.PeakUpload & " MB"))
            If Me.ISPReturnData.ShapedNow = False Then
                Me.ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "NO"))
            Else
                Me.ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "YES"))
            End If

            ProcessAlerts(ConfigurationData, Me.ISPReturnData)
        Catch ex As Exception
            ' Any exception, including a failed request, ends up here, so errors reach callers
            ' only through ErrorMessage.
            Me.ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub
End Class
