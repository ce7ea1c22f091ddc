''' <summary>
''' Reads exetel wireless usage from the members' XML usage meter and fills ISPReturnData. Errors
''' are reported in ISPReturnData.ErrorMessage, not thrown.
''' </summary>
Public Class exetelwireless
    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New Net.CookieContainer

    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, ISPReturnData)

            Dim Response As String = ISPGet("https://www.exetel.com.au/members/wireless_usagemeter_xml.php?username=" & ConfigurationData.Username & "&password=" & ConfigurationData.Password, CookieContainer, Net.CredentialCache.DefaultCredentials, "")
            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", Response, False, System.Text.Encoding.ASCII)

            If Response.Contains("Invalid Login") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If
            Dim UsageXMLDoc As New Xml.XmlDocument
            UsageXMLDoc.LoadXml(Response)

            ISPReturnData.PeakDownload = Val(GetElementsByTagName(UsageXMLDoc, "peak_download"))
            ISPReturnData.PeakUpload = Val(GetElementsByTagName(UsageXMLDoc, "peak_upload"))
            ISPReturnData.OffpeakDownload = Val(GetElementsByTagName(UsageXMLDoc, "offpeak_download"))
            ISPReturnData.OffpeakUpload = Val(GetElementsByTagName(UsageXMLDoc, "offpeak_upload"))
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
