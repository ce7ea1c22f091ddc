''' <summary>
''' Reads the OntheNet members' usage page, behind Basic authentication, into ISPReturnData.
''' Errors are reported in ISPReturnData.ErrorMessage, not thrown.
''' </summary>
Public Class OntheNet
    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New Net.CookieContainer

    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, ISPReturnData)

            Dim Creds As New Net.CredentialCache
            Creds.Add(New Uri("https://members.onthenet.com.au/usage/"), "Basic", New Net.NetworkCredential(ConfigurationData.Username, ConfigurationData.Password))
            Dim Response As String = ISPGet("https://members.onthenet.com.au/usage/", CookieContainer, Creds, "")
            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", Response, False, System.Text.Encoding.ASCII)

            If Response = "" Or Response.Contains("Access Denied") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If

            ' Each figure sits in its own cell, in MB.
            ISPReturnData.PeakDownload = Val(ExtractText(Response, "class=""peak-down""", 0, ">", "<", 1))
            ISPReturnData.PeakUpload = Val(ExtractText(Response, "class=""peak-up""", 0, ">", "<", 1))
            ISPReturnData.OffpeakDownload = Val(ExtractText(Response, "class=""offpeak-down""", 0, ">", "<", 1))
            ISPReturnData.OffpeakUpload = Val(ExtractText(Response, "class=""offpeak-up""", 0, ">", "<", 1))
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
