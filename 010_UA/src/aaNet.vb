''' <summary>
''' Signs in to the aaNet member pages and reads the month's usage table into ISPReturnData.
''' Errors are reported in ISPReturnData.ErrorMessage, not thrown.
''' </summary>
Public Class aaNet
    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New Net.CookieContainer

    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, ISPReturnData)

            ' The sign-in sets the session cookie that the usage page needs.
            Dim Response As String = ISPPost("https://members.aanet.com.au/login.php", "username=" & ConfigurationData.Username & "&password=" & ConfigurationData.Password, CookieContainer, Net.CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded", "")
            If Response.Contains("Login incorrect") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If
            Response = ISPGet("https://members.aanet.com.au/usage.php", CookieContainer, Net.CredentialCache.DefaultCredentials, "https://members.aanet.com.au/login.php")
            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", Response, False, System.Text.Encoding.ASCII)

            ' Each figure sits in its own cell, in MB.
            ISPReturnData.PeakDownload = Val(ExtractText(Response, "id=""peakdown""", 0, ">", "<", 1))
            ISPReturnData.PeakUpload = Val(ExtractText(Response, "id=""peakup""", 0, ">", "<", 1))
            ISPReturnData.OffpeakDownload = Val(ExtractText(Response, "id=""offpeakdown""", 0, ">", "<", 1))
            ISPReturnData.OffpeakUpload = Val(ExtractText(Response, "id=""offpeakup""", 0, ">", "<", 1))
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
