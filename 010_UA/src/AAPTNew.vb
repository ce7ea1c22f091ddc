''' <summary>
''' Signs in to the newer AAPT account pages and reads the usage summary into ISPReturnData.
''' Errors are reported in ISPReturnData.ErrorMessage, not thrown.
''' </summary>
Public Class AAPTNew
    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New Net.CookieContainer

    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, ISPReturnData)

            ' The sign-in sets the session cookie that the usage page needs.
            Dim Response As String = ISPPost("https://myaccount.aapt.com.au/login.do", "username=" & ConfigurationData.Username & "&password=" & ConfigurationData.Password, CookieContainer, Net.CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded", "")
            If Response.Contains("username or password you entered is incorrect") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If
            Response = ISPGet("https://myaccount.aapt.com.au/usage.do", CookieContainer, Net.CredentialCache.DefaultCredentials, "https://myaccount.aapt.com.au/login.do")
            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", Response, False, System.Text.Encoding.ASCII)

            ' The summary rows are labelled, and the figure is the next cell, in MB.
            ISPReturnData.PeakDownload = Val(ExtractText(Response, ">Peak Downloads<", 0, "<td>", "</td>", 1))
            ISPReturnData.PeakUpload = Val(ExtractText(Response, ">Peak Uploads<", 0, "<td>", "</td>", 1))
            ISPReturnData.OffpeakDownload = Val(ExtractText(Response, ">Off Peak Downloads<", 0, "<td>", "</td>", 1))
            ISPReturnData.OffpeakUpload = Val(ExtractText(Response, ">Off Peak Uploads<", 0, "<td>", "</td>", 1))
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
