''' <summary>
''' Signs in to the provider's member site with a form post, selects the first DSL service on the
''' usage page, and reads peak, off-peak and several extra traffic counters from the result. Figures
''' are read in GB and scaled to MB before ProcessISPData runs. Graph rows, text rows and alerts
''' follow only if ProcessISPData leaves ErrorMessage empty. Any exception is caught and its message
''' put in ErrorMessage, which callers check after construction.
''' </summary>
Public Class Blitz
    Public ISPReturnData As New ISPReturnData

    Dim CookieContainer As New System.Net.CookieContainer
    Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, ISPReturnData)

            ' Both values are URL-encoded so characters such as & or = in a password do not split
            ' the form fields.
            Dim PostData As String = "edit[name]=" & Net.WebUtility.UrlEncode(ConfigurationData.Username) & "&edit[pass]=" & Net.WebUtility.UrlEncode(ConfigurationData.Password)
            Dim RecvData As String = ISPPost("https://members.blitzip.com.au/user/login?destination=blog%2F1", PostData, CookieContainer, System.Net.CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded", "")

            ' Failure is detected only by this message text; any other page returned is treated as
            ' a successful login.
            If RecvData.Contains("Incorrect username or password") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If

            Dim PageData As String = ISPGet("https://members.blitzip.com.au/broadband/custusage", CookieContainer, System.Net.CredentialCache.DefaultCredentials, "https://members.blitzip.com.au/broadband/custusage")

            ' The value of the first option in the DSL select list is taken, and any quotes left
            ' around it are stripped; an empty result means the page did not have the expected
            ' form.
            Dim DSLID As String = ExtractText(PageData, "id=""edit-dsl_id""><option value", 0, "=", ">", 1).Replace("""", "")
            If DSLID = "" Then
                ISPReturnData.ErrorMessage = "Error Parsing Website"
                Exit Sub
            End If

            ' The hidden token from the same form is sent back with the chosen service in the
            ' selection post below.
            Dim DSLToken As String = ExtractText(PageData, "[token]"" value", 0, "=""", """", 1).Replace("""", "")

            If DSLID <> "" Then
                PostData = "edit[dsl_id]=" & DSLID & "&edit[token]=" & DSLToken & "&op=Select"
                RecvData = ISPPost("https://members.blitzip.com.au/broadband/custusage", PostData, CookieContainer, System.Net.CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded", "")

                If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", RecvData, False, System.Text.Encoding.ASCII)
                ' Logging out happens after the usage page is already held in RecvData, so the
                ' parsing that follows does not depend on the session.
                ISPGet("https://members.blitzip.com.au/logout", CookieContainer, System.Net.CredentialCache.DefaultCredentials, "")

                ' Val reads the leading number and yields 0 when the text is missing; multiplying
                ' by 1000 turns GB into MB, so 12.5 becomes 12500.
                ISPReturnData.PeakDownload = CSng(Val(ExtractText(RecvData, "Monthly Peak Usage:", 0, "<b>", " ", 1))) * 1000
                ISPReturnData.OffpeakDownload = CSng(Val(ExtractText(RecvData, "Monthly Off-Peak Usage:", 0, "<b>", " ", 1))) * 1000

                ' These extra counters are shown only as text rows and are never added to the peak
                ' or off-peak totals.
                Dim Pipe As Single = CSng(Val(ExtractText(RecvData, "<td>PIPE</td>", 0, "<td>", " ", 1))) * 1000
                Dim News As Single = CSng(Val(ExtractText(RecvData, "Usenet News Usage:", 0, "<td>", " ", 1))) * 1000
                Dim NewsExcess As Single = CSng(Val(ExtractText(RecvData, "Usenet News Excess:", 0, "<td>", " ", 1))) * 1000
                Dim KoalaGaming As Single = CSng(Val(ExtractText(RecvData, "<td>Koala Gaming Network</td>", 0, "<td>", " ", 1))) * 1000
                Dim KoalaVoIP As Single = CSng(Val(ExtractText(RecvData, "<td>Koala VoIP</td>", 0, "<td>", " ", 1))) * 1000
                ' The timestamp comes from the page's own Last Update Time text rather than the
                ' local clock.
                ISPReturnData.LastUpdated = ExtractText(RecvData, "Last Update Time:", 0, "<b>", "</b>", 1)

                ProcessISPData(ConfigurationData, ISPReturnData)
                If ISPReturnData.ErrorMessage <> "" Then Exit Sub

                ' The same truncation to one decimal applies here: 4999 MB of a 10000 MB limit
                ' gives 499.9, floored to 499, shown as 49.9%.
                ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, ConfigurationData.PeakUsageLimit, ISPReturnData.PeakNow))
                ' Off-peak has no quota in this provider's display: its graph maximum is 0 and its
                ' label carries no percentage.
                ISPReturnData.GraphItemList.Add(New GraphItem("Offpeak (" & ISPReturnData.OffpeakDownload & " MB)", ISPReturnData.OffpeakDownload, 0, ISPReturnData.OffpeakNow))
                ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))

                ISPReturnData.TextItemList.Add(New TextItem("Peak Left :", ISPReturnData.PeakUsageRemainingDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Peak Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))

                ISPReturnData.TextItemList.Add(New TextItem("Pipe:", Pipe & " MB"))
                ISPReturnData.TextItemList.Add(New TextItem("News:", News & " MB"))
                ISPReturnData.TextItemList.Add(New TextItem("News Excess:", NewsExcess & " MB"))
                ISPReturnData.TextItemList.Add(New TextItem("Koala Gaming:", KoalaGaming & " MB"))
                ISPReturnData.TextItemList.Add(New TextItem("Koala VoIP:", KoalaVoIP & " MB"))

                If Not ISPReturnData.ShapedNow Then
                    ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "NO"))
                Else
                    ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "YES"))
                End If
            End If

            ProcessAlerts(ConfigurationData, ISPReturnData)
        Catch ex As Exception
            ' Exceptions from the requests or the parsing stop here without being rethrown.
            ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub
End Class
