''' <summary>
''' Posts the login to the Netspace usage meter, which answers in XML, and fills ISPReturnData.
''' Errors are reported in ISPReturnData.ErrorMessage, not thrown.
''' </summary>
Public Class Netspace
    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New Net.CookieContainer

    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, ISPReturnData)

            Dim Response As String = ISPPost("https://usage.netspace.net.au/usage-meter/adslusage", "username=" & ConfigurationData.Username & "&password=" & ConfigurationData.Password & "&version=2", CookieContainer, Net.CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded", "")
            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", Response, False, System.Text.Encoding.ASCII)

            If Response.Contains("Authentication Failed") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If
            Dim UsageXMLDoc As New Xml.XmlDocument
            UsageXMLDoc.LoadXml(Response)

            ISPReturnData.PeakDownload = Val(GetElementsByTagName(UsageXMLDoc, "PeakDownload"))
            ISPReturnData.PeakUpload = Val(GetElementsByTagName(UsageXMLDoc, "PeakUpload"))
            ISPReturnData.OffpeakDownload = Val(GetElementsByTagName(UsageXMLDoc, "OffPeakDownload"))
            ISPReturnData.OffpeakUpload = Val(GetElementsByTagName(UsageXMLDoc, "OffPeakUpload"))
            ISPReturnData.LastUpdated = Now

            ' The items below read the remaining and per-day values it fills; stop if it reports an
            ' error.
            ProcessISPData(ConfigurationData, ISPReturnData)
            If ISPReturnData.ErrorMessage <> "" Then Exit Sub

            If ConfigurationData.OffpeakAvailable Then
                ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), ISPReturnData.PeakNow))
                ISPReturnData.GraphItemList.Add(New GraphItem("Offpeak " & Format(Math.Floor(ISPReturnData.OffpeakDownload / Val(ConfigurationData.OffpeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.OffpeakDownload & " MB)", ISPReturnData.OffpeakDownload, Val(ConfigurationData.OffpeakUsageLimit), ISPReturnData.OffpeakNow))
            Else
                ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), False))
            End If
            ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))

            ISPReturnData.TextItemList.Add(New TextItem("Peak Left :", ISPReturnData.PeakUsageRemainingDescription))
            ISPReturnData.TextItemList.Add(New TextItem("Peak Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))
            If ConfigurationData.OffpeakAvailable Then
                ISPReturnData.TextItemList.Add(New TextItem("Offpeak D/L Left :", ISPReturnData.OffpeakUsageRemainingDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Offpeak Avg. Left :", ISPReturnData.OffpeakUsageRemainingPerDayDescription))
            End If
            ISPReturnData.TextItemList.Add(New TextItem("Uploads :", ISPReturnData.PeakUpload + ISPReturnData.OffpeakUpload & " MB"))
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
