' Logs into an ISP's web portal, scrapes the current month's usage figures, and fills a public
' ISPReturnData object that callers read once construction finishes. All the work happens in the
' G_node constructor, in this order: set the rollover date, post the login form, read the services
' page for the plan type and record id, fetch the metering page, parse the figures, run
' ProcessISPData, build graph and text items, log out, and process alerts. One cookie container
' carries the session across every request. Any exception ends up as ErrorMessage. GraphItem is
' the plain record each graph bar is built from.
Imports System.Net

Public Class G_node
    ''' <summary>
    ''' Result object that callers inspect after construction; ErrorMessage being non-empty signals
    ''' failure.
    ''' </summary>
    Public ISPReturnData As New ISPReturnData

    ''' <summary>
    ''' Shared by the login, services, metering and logout requests so the session cookie set at
    ''' login is sent on each later call.
    ''' </summary>
    Private CookieContainer As New CookieContainer

    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, ISPReturnData)

            ' Login 
            Dim strPostData = ("username=" & Net.WebUtility.UrlEncode(ConfigurationData.Username) & "&password=" & Net.WebUtility.UrlEncode(ConfigurationData.Password))
            ' Credentials are URL-encoded so characters like & or = in a password cannot break the
            ' form body.
            Dim strResults = ISPPost("https://www.g-node.com.au/login.asp", strPostData, CookieContainer, CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded", "")
            ' Failure is detected only by this text in the returned page; any other wording is
            ' treated as a successful login.
            If strResults.Contains("Incorrect username or password") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If

            ' Get Service List
            Dim strPage = ISPGet("https://www.g-node.com.au/services.asp", CookieContainer, CredentialCache.DefaultCredentials, "")

            ' Get service Type
            Dim strServiceType = LCase(ExtractText(strPage, "Plan:", 0, ">", "<", 1))

            ' Get Broadband service ID
            If strServiceType = "" Then
                ' With no plan text found, the constructor returns with ErrorMessage left as is,
                ' so no metering, logout or alerts happen.
                Exit Sub
            End If

            Dim strServiceID = ExtractText(strPage, "recordID", 0, "=", """", 1)

            Dim strValue As String

            ' The plan text was lowercased above, so any plan beginning with g or G takes this
            ' branch; every other plan takes the economy branch.
            If strServiceType.StartsWith("g") Then
                strPage = ISPGet("https://www.g-node.com.au/metering.asp?recordID=" & strServiceID, CookieContainer, CredentialCache.DefaultCredentials, "")
                ' When debugging is on, the raw metering page overwrites debug.htm in the app data
                ' folder.
                If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", strPage, False, System.Text.Encoding.ASCII)

                strValue = ExtractText(strPage, "All Traffic:", 0, """right"">", "B", 1)
                ISPReturnData.PeakUpload = Val(strValue)
                If ISPReturnData.PeakUpload <> 0 Then
                    ' Scales the parsed number by 1000 before it is shown as MB, e.g. 2.5 becomes
                    ' 2500. The zero check does not change the result.
                    ISPReturnData.PeakUpload = Val(ISPReturnData.PeakUpload) * 1000
                End If

                strValue = ExtractText(strPage, "<b>Off Net (Metered / Shaped):</b>", 50, """right""><b>", "B", 1)
                ISPReturnData.PeakDownload = Val(strValue)
                If ISPReturnData.PeakDownload <> 0 Then
                    ISPReturnData.PeakDownload = Val(ISPReturnData.PeakDownload) * 1000
                End If

                strValue = ExtractText(strPage, "All Traffic:", 50, """right"">", "B", 1)
                ISPReturnData.OffpeakDownload = Val(strValue)
                If ISPReturnData.OffpeakDownload <> 0 Then
                    ISPReturnData.OffpeakDownload = Val(ISPReturnData.OffpeakDownload) * 1000
                    ' Offpeak is derived as total traffic minus peak download, e.g. 12 scaled to
                    ' 12000, minus a peak of 4000, gives 8000. It is only computed when the total
                    ' is non-zero.
                    ISPReturnData.OffpeakDownload = Val(ISPReturnData.OffpeakDownload) - Val(ISPReturnData.PeakDownload)
                End If

                ISPReturnData.LastUpdated = Now()

                ' The items below read DaysUsed, DaysLeft, PeakNow, OffpeakNow, ShapedNow and the
                ' remaining-usage descriptions, none of which this constructor assigns, so this
                ' call must come first.
                ProcessISPData(ConfigurationData, ISPReturnData)
                If ISPReturnData.ErrorMessage <> "" Then Exit Sub

                ' Populate Graph Variables
                ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), ISPReturnData.PeakNow))
                ' A MaxValue of 0 marks the offpeak bar as having no limit.
                ISPReturnData.GraphItemList.Add(New GraphItem("Offpeak Unlimited (" & ISPReturnData.OffpeakDownload & " MB)", ISPReturnData.OffpeakDownload, 0, ISPReturnData.OffpeakNow))

                ' For example, 10 days used and 20 left gives "Days Elapsed 33% (10 Days)" with a
                ' maximum of 30.
                ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))

                ' Populate Extra details
                ISPReturnData.TextItemList.Add(New TextItem("Peak Left :", ISPReturnData.PeakUsageRemainingDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Peak Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Peak U/L:", ISPReturnData.PeakUpload & " MB"))
                If Not ISPReturnData.ShapedNow Then
                    ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "NO"))
                Else
                    ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "YES"))
                End If
            Else ' Economy plan = different stat page and capped rather than shaped
                strPage = ISPGet("https://www.g-node.com.au/metering.asp?recordID=" & strServiceID, CookieContainer, CredentialCache.DefaultCredentials, "")
                If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", strPage, False, System.Text.Encoding.ASCII)

                strValue = ExtractText(strPage, "Monthly Total:", 0, """right"">", "B", 1)
                ISPReturnData.PeakUpload = Val(strValue)


                If ISPReturnData.PeakUpload <> 0 Then
                    ' Economy figures are scaled by 1000 only when the extracted text ends in G;
                    ' otherwise the parsed number is kept as is.
                    If strValue.EndsWith("G") Then ISPReturnData.PeakUpload = Val(ISPReturnData.PeakUpload) * 1000
                End If

                ' Uses the same label as the upload figure, but with offset 50 instead of 0.
                strValue = ExtractText(strPage, "Monthly Total:", 50, """right"">", "B", 1)
                ISPReturnData.PeakDownload = Val(strValue)
                If ISPReturnData.PeakDownload <> 0 Then
                    If strValue.EndsWith("G") Then ISPReturnData.PeakDownload = Val(ISPReturnData.PeakDownload) * 1000
                End If

                ISPReturnData.LastUpdated = Now()

                ' OffpeakDownload is not assigned in this branch, so the offpeak graph item shows
                ' whatever value ISPReturnData already holds.
                ProcessISPData(ConfigurationData, ISPReturnData)
                If ISPReturnData.ErrorMessage <> "" Then Exit Sub

                ' Populate Graph Variables
                ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), ISPReturnData.PeakNow))
                ISPReturnData.GraphItemList.Add(New GraphItem("Offpeak Unlimited (" & ISPReturnData.OffpeakDownload & " MB)", ISPReturnData.OffpeakDownload, 0, ISPReturnData.OffpeakNow))

                ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))

                ' Populate Extra details
                ISPReturnData.TextItemList.Add(New TextItem("Peak Left :", ISPReturnData.PeakUsageRemainingDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Peak Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Peak U/L:", ISPReturnData.PeakUpload & " MB"))
                If Not ISPReturnData.ShapedNow Then
                    ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "NO"))
                Else
                    ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "YES"))
                End If

            End If

            '   Logoff 
            ISPGet("https://www.g-node.com.au/logout.asp", CookieContainer, CredentialCache.DefaultCredentials, "")

            ' Alerts are evaluated only after a full successful pass, including logout.
            ProcessAlerts(ConfigurationData, ISPReturnData)
        Catch ex As Exception
            ' Any failure becomes the error message, and graph or text items added before the
            ' failure remain in the lists.
            ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub
End Class

''' <summary>
''' One bar for the usage graph: a label, a current value, a maximum, and whether to draw the
''' current-period indicator.
''' </summary>
Public Class GraphItem
    Public Label As String
    Public MaxValue As Single
    Public Value As Single
    ''' <summary>
    ''' The constructor always overwrites this default.
    ''' </summary>
    Public DrawIndicator As Boolean = False
    Public Sub New(ByVal strLabel As String, ByVal sngValue As Single, ByVal sngMaxValue As Single, ByVal bolDrawIndicator As Boolean)
        Label = strLabel
        Value = sngValue
        MaxValue = sngMaxValue
        DrawIndicator = bolDrawIndicator
    End Sub
End Class
