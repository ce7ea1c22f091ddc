' Scrapes a dodo account's usage from its web pages. It posts the login form, fetches the usage
' page and then requests logout, all through one cookie container so the later requests carry the
' cookies set at login. Values are cut from the HTML with ExtractText in one of two layouts,
' chosen by PeakUnlimited. Limited plans also get an excess charge worked out from the peak and
' off-peak totals. After ProcessISPData the constructor builds the graph and text lists and calls
' ProcessAlerts, and any exception ends up in ErrorMessage.
Imports System
Imports System.Text
Imports System.Net

Public Class dodo
    Public ISPReturnData As New ISPReturnData()
    ''' <summary>
    ''' Shared by the login, usage and logout requests, so cookies set by the login are sent with
    ''' the two later requests.
    ''' </summary>
    Dim CookieContainer As New Net.CookieContainer()

    Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, ISPReturnData)

            ' Stays empty on unlimited plans. For limited plans it becomes "0" and then holds the
            ' running excess as text.
            Dim ExcessString As String = ""
            Dim Excess As Double
            Dim PeakUsage As Integer
            Dim OffpeakUsage As Integer
            ' The user ID and password are form-encoded. The imageField2 coordinates stand in
            ' for the image-button click that a browser sends with the form.
            Dim LoginString As String = "txtUserID=" & Net.WebUtility.UrlEncode(ConfigurationData.Username) & "&txtUserPWD=" & Net.WebUtility.UrlEncode(ConfigurationData.Password) & "&imageField2.x=34&imageField2.y=13"
            Dim LoginResult As String = ISPPost("https://secure.dodo.com.au/DodoAccountManagement/Login/Login.aspx", LoginString, CookieContainer, CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded", "")

            ' The check looks at the text of the returned page. Leaving here skips the usage fetch
            ' and the logout.
            If LoginResult.Contains("Login Failed") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If

            Dim Page As String = ISPGet("https://secure.dodo.com.au/DodoAccountManagement/usage.aspx", CookieContainer, CredentialCache.DefaultCredentials, "")
            ' Logout is requested only after the usage page has been fetched, and its response is
            ' discarded.
            ISPGet("https://secure.dodo.com.au/DodoAccountManagement/login/logout.aspx", CookieContainer, CredentialCache.DefaultCredentials, "")

            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() + "debug.htm", Page, False, System.Text.Encoding.ASCII)

            If ConfigurationData.PeakUnlimited Then
                ' Unlimited plans read from the page's "Total:" marker. The upload call differs
                ' only in its offset argument of 17.
                ISPReturnData.PeakDownload = Val(ExtractText(Page, "Total:", 0, "<b>", "</b>", 1))
                ISPReturnData.PeakUpload = Val(ExtractText(Page, "Total:", 17, "<b>", "</b>", 1))
            Else
                ' CInt rounds the parsed number to the nearest integer, with halves going to the
                ' even value, so 1234.5 becomes 1234.
                ISPReturnData.PeakDownload = CInt(Val(ExtractText(Page, "_ctl0_lblDSLDailyOnPeakDownload", 0, ">", "<", 1)))
                ISPReturnData.PeakUpload = CInt(Val(ExtractText(Page, "_ctl0_lblDSLDailyOnPeakUploaded", 0, ">", "<", 1)))
                ' The peak and off-peak totals go into locals rather than into ISPReturnData. They
                ' drive the excess, the graphs and the percentages below.
                PeakUsage = Val(ExtractText(Page, "_ctl0_lblDSLDailyOnPeakTotal", 0, "<b>", "<", 1))
                ISPReturnData.OffpeakDownload = CInt(Val(ExtractText(Page, "_ctl0_lblDSLDailyOffPeakDownLoaded", 0, ">", "<", 1)))
                ISPReturnData.OffpeakUpload = CInt(Val(ExtractText(Page, "_ctl0_lblDSLDailyOffPeakUploaded", 0, ">", "<", 1)))
                OffpeakUsage = Val(ExtractText(Page, "_ctl0_lblDSLDailyOffPeakTotal", 0, "<b>", "<", 1))

                ExcessString = "0"
                ' For example, 12000 MB against limit "10000" at rate "0.02" gives (12000 - 10000)
                ' * 0.02 = 40, stored as "40".
                If PeakUsage > Val(ConfigurationData.PeakUsageLimit) Then
                    Excess = (PeakUsage - Val(ConfigurationData.PeakUsageLimit)) * Val(ConfigurationData.ExcessRate)
                    ExcessString = Excess.ToString()
                End If
                If OffpeakUsage > Val(ConfigurationData.OffpeakUsageLimit) Then
                    ' Off-peak excess is added to whatever ExcessString already holds, which is
                    ' "0" when peak use stayed within its limit.
                    Excess = Val(ExcessString) + (OffpeakUsage - Val(ConfigurationData.OffpeakUsageLimit)) * Val(ConfigurationData.ExcessRate)
                    ExcessString = Excess.ToString()
                End If
            End If

            ' The page's own timestamp is not read, so the time of the fetch is reported instead.
            ISPReturnData.LastUpdated = Now()

            ProcessISPData(ConfigurationData, ISPReturnData)

            If ISPReturnData.ErrorMessage <> "" Then Exit Sub

            If ConfigurationData.PeakUnlimited Then
                ' Unlimited graphs pass 0 as their limit and carry no peak or off-peak flag.
                ISPReturnData.GraphItemList.Add(New GraphItem("Downloads " & ISPReturnData.PeakDownload & " (Unlimited)", ISPReturnData.PeakDownload, 0, False))
                ISPReturnData.GraphItemList.Add(New GraphItem("Uploads " & ISPReturnData.PeakUpload & " (Unlimited)", ISPReturnData.PeakUpload, 0, False))
                ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format((ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft)) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))
                ISPReturnData.TextItemList.Add(New TextItem("D/L Left :", "Unlimited"))
                ISPReturnData.TextItemList.Add(New TextItem("U/L Left :", "Unlimited"))
            Else
                ' These graphs use the scraped totals, not PeakDownload, shown as a percentage of
                ' the configured limit and truncated to one decimal place.
                ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor((PeakUsage / Val(ConfigurationData.PeakUsageLimit)) * 1000) / 10, "#0.0") & "% (" & PeakUsage & " MB)", PeakUsage, Val(ConfigurationData.PeakUsageLimit), ISPReturnData.PeakNow))
                ISPReturnData.GraphItemList.Add(New GraphItem("Offpeak " & Format(Math.Floor((OffpeakUsage / Val(ConfigurationData.OffpeakUsageLimit)) * 1000) / 10, "#0.0") & "% (" & OffpeakUsage & " MB)", OffpeakUsage, Val(ConfigurationData.OffpeakUsageLimit), ISPReturnData.OffpeakNow))
                ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format((ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft)) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))

                ISPReturnData.TextItemList.Add(New TextItem("Peak Left :", ISPReturnData.PeakUsageRemainingDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Peak Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Offpeak D/L Left :", ISPReturnData.OffpeakUsageRemainingDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Offpeak Avg. Left :", ISPReturnData.OffpeakUsageRemainingPerDayDescription))

                ' Caps the charge: with ExcessMaxCharge "30", an excess of 40 is replaced by the
                ' text "30".
                If Val(ExcessString) > Val(ConfigurationData.ExcessMaxCharge) Then ExcessString = ConfigurationData.ExcessMaxCharge

                ' In this branch the shaped state is always shown, whatever the reached settings
                ' are.
                If ISPReturnData.ShapedNow = False Then
                    ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "NO"))
                Else
                    ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "YES"))
                End If

                ' The excess is shown as the plain text of the Double, not rounded to cents.
                ISPReturnData.TextItemList.Add(New TextItem("Excess Cost :", "$" + ExcessString))
            End If

            ProcessAlerts(ConfigurationData, ISPReturnData)

        Catch ex As Exception
            ' Exceptions from a request or a parse end up here as ErrorMessage rather than
            ' escaping the constructor.
            ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub

End Class
