''' <summary>
''' Downloads one account's peak and off-peak usage from the Westnet XML web service and turns it
''' into ISPReturnData for display. The constructor runs every step in order: it sets the rollover
''' date, downloads, checks for a failed login, parses the XML, runs ProcessISPData, then builds
''' graph and text items and calls ProcessAlerts. The caller reads ISPReturnData afterwards, and a
''' non-empty ErrorMessage marks failure. Any exception, including malformed XML rejected by
''' LoadXml, is caught and its message is stored there.
''' </summary>
Public Class Westnet

    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New Net.CookieContainer

    Sub New(ByVal ConfigurationData As ConfigurationData)
        Try

            SetRolloverDate(ConfigurationData, ISPReturnData)

            Dim Downloaded As String = ISPGet("https://secure1.wn.com.au//webservices/customer/ADSLUsage/adslxmlusage.asmx/getUsage?username=" & Net.WebUtility.UrlEncode(ConfigurationData.Username) & "&password=" & Net.WebUtility.UrlEncode(ConfigurationData.Password), CookieContainer, Net.CredentialCache.DefaultCredentials, "")
            If DebugISP Then
                ' The raw reply overwrites debug.htm rather than appending to it, and ASCII
                ' encoding turns any non-ASCII character into '?'.
                My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", Downloaded, False, System.Text.Encoding.ASCII)
            End If

            ' A nil element in the reply is taken to mean the login was rejected, so no XML
            ' parsing is attempted.
            If Downloaded.Contains("xsi:nil=""true""") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If

            Dim xdoc As New System.Xml.XmlDocument
            xdoc.LoadXml(Downloaded)

            ' Thousands separators are removed before Val, so "1,234.5" becomes 1234.5. Val yields
            ' 0 for non-numeric text instead of throwing.
            ISPReturnData.PeakDownload = CSng(Val(Replace(GetElementsByTagName(xdoc, "peakused"), ",", "")))
            ISPReturnData.OffpeakDownload = CSng(Val(Replace(GetElementsByTagName(xdoc, "offpeakused"), ",", "")))
            ISPReturnData.LastUpdated = Now

            ProcessISPData(ConfigurationData, ISPReturnData)

            If ISPReturnData.ErrorMessage <> "" Then Exit Sub


            ' The peak and off-peak bars pass PeakNow and OffpeakNow as their last argument, where
            ' the days bar passes False.
            ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, CSng(Val(ConfigurationData.PeakUsageLimit)), ISPReturnData.PeakNow))
            ISPReturnData.GraphItemList.Add(New GraphItem("Offpeak " & Format(Math.Floor(ISPReturnData.OffpeakDownload / Val(ConfigurationData.OffpeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.OffpeakDownload & " MB)", ISPReturnData.OffpeakDownload, CSng(Val(ConfigurationData.OffpeakUsageLimit)), ISPReturnData.OffpeakNow))
            ' Format rounds here: 10 days used and 20 left gives 33.33, which is shown as 33%.
            ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))

            ISPReturnData.TextItemList.Add(New TextItem("Peak Left :", ISPReturnData.PeakUsageRemainingDescription))
            ISPReturnData.TextItemList.Add(New TextItem("Peak Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))

            ISPReturnData.TextItemList.Add(New TextItem("Offpeak D/L Left :", ISPReturnData.OffpeakUsageRemainingDescription))
            ISPReturnData.TextItemList.Add(New TextItem("Offpeak Avg. Left :", ISPReturnData.OffpeakUsageRemainingPerDayDescription))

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
