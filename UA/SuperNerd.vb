' Fetches the current period's usage from a provider's members area and turns it into graph and
' text items for display. The constructor works in a fixed order: SetRolloverDate, since the
' requested date range comes from RolloverDate; a form login; a page read to find the service
' number; a dated usage query; logout; then parsing, ProcessISPData, display items and
' ProcessAlerts. Any failure, including a caught exception, reaches the caller as
' ISPReturnData.ErrorMessage.
Imports System.Text
Imports System.Net

Public Class SuperNerd

    Public ISPReturnData As New ISPReturnData
    ''' <summary>
    ''' Passed to every ISPPost and ISPGet call so cookies returned by the login go out with the
    ''' later requests.
    ''' </summary>
    Private CookieContainer As New CookieContainer

    Public Sub New(ByVal ConfigurationData As ConfigurationData)

        Try

            SetRolloverDate(ConfigurationData, ISPReturnData)

            ' Credentials are URL-encoded so an & or = in a password cannot split the form fields.
            Dim strPostData As String = "username=" & Net.WebUtility.UrlEncode(ConfigurationData.Username) & "&password=" & Net.WebUtility.UrlEncode(ConfigurationData.Password) & "&login=Enter&my_account_login="
            Dim strResponse As String = ISPPost("https://www.supernerd.com.au/index2.cfm?action=members&type=account", strPostData, CookieContainer, CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded")

            ' Login failure is recognised only by this text in the reply; any other page counts as
            ' logged in.
            If strResponse.Contains("Error Message") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If

            strResponse = ISPGet("https://www.supernerd.com.au/index2.cfm?action=members&type=account&page=members_usage", CookieContainer, CredentialCache.DefaultCredentials)
            Dim txtSelect As String = ExtractText(strResponse, "<select name=" & Chr(34) & "selected_rgid" & Chr(34), 0, ">", "</select>")
            Dim txtServiceNo As String = ""
            Dim intStart As Integer = 1
            Dim intEnd As Integer = 0
            ' Walks each option in turn. The opening tag is 15 characters, so the text starts just
            ' after its quote, and adding 9 skips past "</option>". For an option 123">Home ADSL,
            ' the lowercased text contains "dsl", and the part before the first quote, "123",
            ' becomes the service number. The first match wins.
            Do
                intStart = InStr(intStart, txtSelect, "<option value=" & Chr(34), CompareMethod.Text)
                If intStart = 0 Then Exit Do
                intEnd = InStr(intStart + 14, txtSelect, "</option>", CompareMethod.Text)
                If intEnd = 0 Then Exit Do
                Dim txtOption As String = Mid(txtSelect, intStart + 15, intEnd - intStart - 15).ToLower
                If txtOption.Contains("dsl") Then
                    txtServiceNo = Left(txtOption, InStr(txtOption, Chr(34), CompareMethod.Binary) - 1)
                    Exit Do
                End If
                intStart = intEnd + 9
                If intStart > Len(txtSelect) + 1 Then Exit Do
            Loop
            If txtServiceNo = "" Then
                ISPReturnData.ErrorMessage = "Unable to determine serivce number"
                Exit Sub
            End If

            ' The range runs from the rollover date to the day before the same date next month,
            ' e.g. 15 Mar to 14 Apr; AddMonths clamps at month end, so a 31 Jan rollover ends 27
            ' Feb in a non-leap year.
            strPostData = "selected_rgid=" & txtServiceNo & "&start_day=" & ISPReturnData.RolloverDate.Day & "&start_month=" & ISPReturnData.RolloverDate.Month & "&start_year=" & ISPReturnData.RolloverDate.Year & "&end_day=" & ISPReturnData.RolloverDate.AddMonths(1).AddDays(-1).Day & "&end_month=" & ISPReturnData.RolloverDate.AddMonths(1).AddDays(-1).Month & "&end_year=" & ISPReturnData.RolloverDate.AddMonths(1).AddDays(-1).Year & "&Submit=Submit"
            strResponse = ISPPost("https://www.supernerd.com.au/index2.cfm?action=members&type=account&page=members_usage", strPostData, CookieContainer, CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded")
            If DebugISP = True Then
                My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", strResponse, False, System.Text.Encoding.ASCII)
            End If
            ' The usage page is already held in strResponse, so logging out before parsing loses
            ' nothing; the reply is ignored.
            ISPGet("https://www.supernerd.com.au/index2.cfm?action=members&type=account&page=log_out", CookieContainer, CredentialCache.DefaultCredentials)

            ' Commas are stripped because Val stops at the first one, so "1,234" would read as 1.
            ISPReturnData.PeakDownload = Val(Replace(ExtractText(strResponse, "Total ", 0, ":", "MB"), ",", ""))
            ISPReturnData.LastUpdated = Now
            ProcessISPData(ConfigurationData, ISPReturnData)

            ' An error set by ProcessISPData stops here, before any display items or alerts.
            If ISPReturnData.ErrorMessage <> "" Then Exit Sub

            ' The percentage is floored to one decimal: 1234 MB of a 5000 limit gives 246.8,
            ' floored to 246, shown as "Peak 24.6% (1234 MB)". The days figure below rounds
            ' instead: 10 used and 20 left shows 33%.
            ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), False))
            ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))
            ISPReturnData.TextItemList.Add(New TextItem("Peak Left :", ISPReturnData.PeakUsageRemainingDescription))
            ISPReturnData.TextItemList.Add(New TextItem("Peak Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))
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
