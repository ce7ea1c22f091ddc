' Logs in to the provider's member site, downloads the usage page and fills ISPReturnData with
' usage figures, graph items and text items for display. All work happens in the constructor,
' which runs in a fixed order: rollover date, login post, usage fetch, plan-dependent parsing,
' ProcessISPData, item building, then ProcessAlerts. The cookie container links the login to the
' usage request. Any failure is reported through ISPReturnData.ErrorMessage and ends the
' constructor early, rather than being thrown to the caller.
Imports System.IO
Public Class Optus
    ''' <summary>
    ''' Result object read by the caller after construction; it is filled even on failure, with
    ''' ErrorMessage set.
    ''' </summary>
    Public ISPReturnData As New ISPReturnData
    ''' <summary>
    ''' Holds the session cookies set by the login post so the later usage request is made as the
    ''' logged-in user.
    ''' </summary>
    Dim CookieContainer As New Net.CookieContainer
    Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, ISPReturnData)
            Dim FirstPart As String = ConfigurationData.Username.ToLower.Replace("@optusnet.com.au", "")
            Dim PostData As String = "spEntityID=https://optussmartsafe.optus.com.au/shibboleth&j_username=" + Net.WebUtility.UrlEncode(FirstPart) + "&j_password=" + Net.WebUtility.UrlEncode(ConfigurationData.Password) + "&j_principal_type=ISP&j_security_check=true&rememberMe=on"
            ' The reply is checked only for the failure text below; a successful login is inferred
            ' from the absence of that text.
            Dim Postreply As String = ISPPost("https://idp.optusnet.com.au/idp/optus/Authn/Service/ISP", PostData, CookieContainer, System.Net.CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded", "")
            ' While a debugger is attached this check is skipped, and the page read below is
            ' replaced by a local file's contents.
            If Postreply.Contains("Invalid username or password") And Not Debugger.IsAttached Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If
            Dim webreply As String = ISPGet("https://memberservices.optuszoo.com.au/myusage/", CookieContainer, System.Net.CredentialCache.DefaultCredentials, "")
            If Debugger.IsAttached Then
                Dim file As New System.IO.StreamReader("D:\temp\OptusOldPlan.txt")
                webreply = file.ReadToEnd
                file.Close()
            End If

            ' With DebugISP on, the raw page is saved as ASCII in the app data folder, which helps
            ' when the markup changes.
            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug_usage.htm", webreply, False, System.Text.Encoding.ASCII)
            Dim Plan As String = ExtractText(webreply, "Current Plan:", 0, "<i>", "<", 1)
            Dim lastupdated As String
            If Plan <> "" Then
                If Plan.Contains("Fusion") Then
                    ' Val returns 0 for text that does not start with a number, so a missing cell
                    ' gives zero usage rather than an error.
                    ISPReturnData.PeakUpload = Val(ExtractText(webreply, "<td headers='planDataU'", 0, ">", "<", 1))
                    ' Reads the same header marker as the upload line but with offset 20 instead
                    ' of 0.
                    ISPReturnData.PeakDownload = Val(ExtractText(webreply, "<td headers='planDataU'", 20, ">", "<", 1))
                    lastupdated = ExtractText(webreply, "Last Update:", 0, "<td >", "  ", 1)
                    ' ParseExact throws if the extracted text does not match the pattern exactly;
                    ' the Catch turns that into ErrorMessage.
                    ISPReturnData.LastUpdated = DateTime.ParseExact(lastupdated, "dd MMM yy hh:mmtt", Globalization.CultureInfo.InvariantCulture)
                ElseIf Plan.Contains("GB monthly data usage") Or (Plan.Contains("'yes'") And Plan <> "'yes' Power") Then
                    ISPReturnData.PeakUpload = Val(ExtractText(webreply, "<td headers='planDataU'", 0, ">", "<", 1))
                    ISPReturnData.PeakDownload = Val(ExtractText(webreply, "<td headers='planDataU'", 20, ">", "<", 1))
                    lastupdated = Trim(ExtractText(webreply, "Last Update:", 0, "<td >", " AET", 1))
                    ISPReturnData.LastUpdated = DateTime.ParseExact(lastupdated, "dd MMM yy hh:mmtt", Globalization.CultureInfo.InvariantCulture)

                Else
                    ' Remaining plans report separate peak and offpeak figures, and upload is not
                    ' read.
                    ISPReturnData.PeakDownload = Val(ExtractText(webreply, "<td headers='planDataU'", 0, ">", "<", 3))
                    ISPReturnData.OffpeakDownload = Val(ExtractText(webreply, "<td headers='yesDataU'", 0, ">", "<", 1))
                    lastupdated = ExtractText(webreply, "Last Update:", 0, "<td >", "  ", 1)
                    ISPReturnData.LastUpdated = DateTime.ParseExact(lastupdated, "dd MMM yy hh:mmtt", Globalization.CultureInfo.InvariantCulture)
                End If

            Else
                Plan = ExtractText(webreply, "Current Plan:", 0, "plan"">", "<", 1)
                If Plan.Contains("Fusion") Then
                    ISPReturnData.PeakUpload = Val(ExtractText(webreply, "<th>Upload</th>", 0, "<td>", "<", 1))
                    ' Download is found by locating the cell whose text equals the upload value
                    ' and then taking the next cell's value.
                    ISPReturnData.PeakDownload = Val(ExtractText(webreply, "<td>" & ExtractText(webreply, "<th>Upload</th>", 0, "<td>", "<", 1) & "</td>", 0, "<td>", "<", 1))
                    lastupdated = ExtractText(webreply, "Last Update:", 0, "update"">", " AET", 1)
                    ISPReturnData.LastUpdated = DateTime.ParseExact(lastupdated, "dd MMM yy hh:mmtt", Globalization.CultureInfo.InvariantCulture)
                Else
                    ' Neither layout produced a recognised plan, so nothing further is computed.
                    ISPReturnData.ErrorMessage = "Error parsing website"
                    Exit Sub
                End If
            End If
            ' Runs before any graph or text item is built; if it leaves an ErrorMessage, the
            ' constructor stops before adding items.
            ProcessISPData(ConfigurationData, ISPReturnData)
            If ISPReturnData.ErrorMessage <> "" Then Exit Sub

            If Plan.Contains("Fusion") Or Plan.Contains("GB monthly data usage") Or (Plan.Contains("'yes'") And Plan <> "'yes' Power") Then

                ' The percentage is truncated to one decimal, not rounded. For example, 12345 MB
                ' of a 50000 limit gives 0.2469 × 1000 = 246.9, floored to 246, then /10 = 24.6%.
                ISPReturnData.GraphItemList.Add(New GraphItem("Usage " & Format(Math.Floor((ISPReturnData.PeakDownload + ISPReturnData.PeakUpload) / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload + ISPReturnData.PeakUpload & " MB)", ISPReturnData.PeakDownload + ISPReturnData.PeakUpload, Val(ConfigurationData.PeakUsageLimit), False))
            Else
                ' The OffpeakAvailable setting, not the parsed page, decides whether an offpeak
                ' bar is shown.
                If ConfigurationData.OffpeakAvailable Then
                    ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), ISPReturnData.PeakNow))
                    ISPReturnData.GraphItemList.Add(New GraphItem("Offpeak " & Format(Math.Floor(ISPReturnData.OffpeakDownload / Val(ConfigurationData.OffpeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.OffpeakDownload & " MB)", ISPReturnData.OffpeakDownload, Val(ConfigurationData.OffpeakUsageLimit), ISPReturnData.OffpeakNow))
                Else
                    ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), False))
                End If
            End If
            ' Format "#0" rounds to a whole percent. For example, 10 days used and 20 left gives
            ' 10/30 × 100 = 33.3, shown as "33% (10 Days)".
            ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft) * 100, "#0") + "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))
            If Plan.Contains("Fusion") Or Plan.Contains("GB monthly data usage") Or (Plan.Contains("'yes'") And Plan <> "'yes' Power") Then
                ISPReturnData.TextItemList.Add(New TextItem("Usage Left :", ISPReturnData.PeakUsageRemainingDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Usage Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Downloads :", ISPReturnData.PeakDownload & " MB"))
                ISPReturnData.TextItemList.Add(New TextItem("Uploads :", ISPReturnData.PeakUpload & " MB"))
            Else
                ISPReturnData.TextItemList.Add(New TextItem("Peak Left :", ISPReturnData.PeakUsageRemainingDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Peak Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))
                If ConfigurationData.OffpeakAvailable Then
                    ISPReturnData.TextItemList.Add(New TextItem("Offpeak Left :", ISPReturnData.OffpeakUsageRemainingDescription))
                    ISPReturnData.TextItemList.Add(New TextItem("Offpeak Avg. Left :", ISPReturnData.OffpeakUsageRemainingPerDayDescription))
                End If
            End If
            If Not ISPReturnData.ShapedNow Then
                ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "NO"))
            Else
                ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "YES"))
            End If

            ' Called last, so it sees the fully populated return data.
            ProcessAlerts(ConfigurationData, ISPReturnData)
        Catch ex As Exception
            ' Any exception, including a date parse failure or a network error from ISPPost or
            ' ISPGet, ends up as the error message.
            ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub
End Class
