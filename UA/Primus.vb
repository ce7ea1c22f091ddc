''' <summary>
''' Logs in to the provider's web toolbox, reads the usage page for the billing period that contains
''' today, and fills ISPReturnData with figures, graph items and text items. All work happens in the
''' constructor. The login page is fetched first, then the credentials are posted, then the usage
''' and logout pages are requested, all through one CookieContainer. The first current period is
''' parsed, passed to ProcessISPData, turned into display items and then handed to ProcessAlerts.
''' Failures are reported through ISPReturnData.ErrorMessage rather than thrown.
''' </summary>
Public Class Primus
    Public ISPReturnData As New UA.ISPReturnData
    ''' <summary>
    ''' Shared by every request in the constructor, so the cookies set by the login page and the
    ''' credential post are sent with the usage and logout requests.
    ''' </summary>
    Private CookieContainer As New Net.CookieContainer()

    Public Sub New(ByVal ConfigurationData As UA.ConfigurationData)
        Const LoginUrl As String = "https://toolbox.iprimus.com.au/formslogin.asp"
        Const VerifyUrl As String = "https://toolbox.iprimus.com.au/verifpwd.asp"
        Const UsageUrl As String = "https://toolbox.iprimus.com.au/UsageOverall.asp"
        Const LogoutUrl As String = "https://toolbox.iprimus.com.au/logout.asp"
        Dim Response As String
        Dim Response2 As String
        Dim PostData As String
        Dim TimeOffsetSpan As TimeSpan
        Dim OffsetDate As DateTime
        Dim TimeOffsetMinutes As String
        Dim ContentStart As Integer
        Dim ContentEnd As Integer
        Dim UsageStart As Date
        Dim UsageEnd As Date

        Try
            SetRolloverDate(ConfigurationData, ISPReturnData) 'Sets the rollover date.
            ISPGet(LoginUrl, CookieContainer, Net.CredentialCache.DefaultCredentials, "") 'Get the login page to add cookies to cookiecontainer.
            TimeOffsetSpan = TimeSpan.FromMilliseconds(TimeOffsetSpan.Milliseconds)
            OffsetDate = New Date(1900, 1, 1)
            OffsetDate += TimeOffsetSpan
            ' This is the local UTC offset in minutes less 60, taken at the date in
            ' OffsetDate. At UTC+10 it is 600 - 60 = 540, which is posted as "-540".
            TimeOffsetMinutes = CInt(TimeZone.CurrentTimeZone.GetUtcOffset(OffsetDate).TotalMinutes - 60).ToString
            ' Username and password are URL-encoded so characters such as & or = cannot split the
            ' form fields.
            PostData = "Username=" & Net.WebUtility.UrlEncode(ConfigurationData.Username) & "&password=" & Net.WebUtility.UrlEncode(ConfigurationData.Password) & "&submit=Login&URL=&timezoneoffset=-" & TimeOffsetMinutes
            Response = ISPPost(VerifyUrl, PostData, CookieContainer, Net.CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded", "") 'Posts login, and stores response and any cookies.
            If Response.Contains("<H3>Login</H3>") Then
                'Login page loaded, instead of link to proceed, we are still in login page due to invalid username or password
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If
            Response2 = ISPGet(UsageUrl, CookieContainer, Net.CredentialCache.DefaultCredentials, "") 'Gets page using cookies stored in cookie container.
            If DebugISP Then My.Computer.FileSystem.WriteAllText(UA.GetAppDataPath() & "debug.htm", Response2, False, System.Text.Encoding.ASCII)
            ' Logout runs before parsing because the usage HTML is already held in Response2, so
            ' the parsing needs no open session.
            ISPGet(LogoutUrl, CookieContainer, Net.CredentialCache.DefaultCredentials, "") 'Clears cookies and probably helps close the connection.
            ' An empty usage page skips parsing and adds no items.
            If Response2 <> "" Then
                Dim lastStart As Integer = 1
                ContentStart = 0
                ContentEnd = 0
                Dim gotLast As Boolean = False
                ' Each pass takes one "Period from" header, which ends at the next "/b>".
                ' lastStart then moves to that end, so the search never returns to a header it has
                ' already seen.
                While InStr(lastStart, Response2, "Period from") > 0
                    ' Get the start of our match within this source.
                    ContentStart = InStr(lastStart, Response2, "Period from")

                    ' Get the "end" of our match.
                    ContentEnd = InStr(ContentStart, Response2, "/b>")

                    Response = Mid(Response2, ContentStart, ContentEnd - ContentStart)
                    UsageStart = UA.ExtractText(Response, ", ", 0, "", " to ", 1)
                    UsageEnd = UA.ExtractText(Response, " to ", 0, ", ", "<", 1)
                    ' The period is current when it started before now and now is before the day
                    ' after its end, which keeps the end date inclusive. For example, an end date
                    ' at midnight on the 30th still matches until midnight on the 31st.
                    If UsageStart < Now And UsageEnd.AddDays(1) > Now Then
                        ' The slice is widened to the next "<input name=" so it takes in the table
                        ' cells that hold the upload and download figures.
                        ContentEnd = InStr(ContentStart, Response2, "<input name=")
                        Response = Mid(Response2, ContentStart, ContentEnd - ContentStart)
                        ' Val reads the leading number, so "1234.5 MB" gives 1234.5 and text with
                        ' no number gives 0.
                        ISPReturnData.PeakUpload = Val(ExtractText(Response, "m&nbsp;</td>", 0, ">", " ", 1))
                        ISPReturnData.PeakDownload = Val(ExtractText(Response, "m&nbsp;</td><td class=""clsTableBody"">", 0, "Body"">", " ", 1))
                        ISPReturnData.LastUpdated = Now
                        ' Must run before the items below are built, since they read DaysUsed,
                        ' DaysLeft, PeakNow and ShapedNow. If it sets an error, the constructor
                        ' stops without adding items.
                        ProcessISPData(ConfigurationData, ISPReturnData)
                        If ISPReturnData.ErrorMessage <> "" Then Exit Sub
                        ' Int(used / limit * 1000) / 10 truncates to one decimal. For example,
                        ' 4567 MB of a 10000 MB limit gives 4567, then 456.7, which is shown as
                        ' 45.6%.
                        ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Int(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), ISPReturnData.PeakNow))
                        ' This is the share of the period elapsed, so 12 days used out of 12 + 18
                        ' gives 40%.
                        ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))
                        ISPReturnData.TextItemList.Add(New TextItem("Usage Left :", ISPReturnData.PeakUsageRemainingDescription))
                        ISPReturnData.TextItemList.Add(New TextItem("Usage Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))
                        ISPReturnData.TextItemList.Add(New TextItem("Downloads :", ISPReturnData.PeakDownload & " MB"))
                        ISPReturnData.TextItemList.Add(New TextItem("Uploads :", ISPReturnData.PeakUpload & " MB"))
                        If Not ISPReturnData.ShapedNow Then
                            ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "NO"))
                        Else
                            ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "YES"))
                        End If
                        ProcessAlerts(ConfigurationData, ISPReturnData)
                        ' Only the first current period is reported.
                        Exit Sub
                    End If
                    lastStart = ContentEnd
                End While
                ' Reached only when no period on the page contains the current time.
                ISPReturnData.ErrorMessage = "Error Parsing Website"
            End If
        Catch ex As Exception
            ' Network and parsing exceptions become ErrorMessage, so callers check ISPReturnData
            ' instead of catching.
            ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub
End Class
