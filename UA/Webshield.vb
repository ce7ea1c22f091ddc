''' <summary>
''' Downloads one account's usage from the Webshield service as CSV and turns it into ISPReturnData
''' for display. The constructor does all the work in order: it sets the rollover date, downloads
''' and parses the upload and download figures, runs ProcessISPData, then builds graph and text
''' items and calls ProcessAlerts. The caller reads ISPReturnData afterwards, and a non-empty
''' ErrorMessage marks failure. Any exception, such as a reply too short to hold field 2, is caught
''' and its message is stored there.
''' </summary>
Public Class Webshield

    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New Net.CookieContainer

    Sub New(ByVal ConfigurationData As ConfigurationData)
        Try

            SetRolloverDate(ConfigurationData, ISPReturnData)

            Dim HTML As String = ISPGet("https://custusage.webshield.net.au/?username=" & Net.WebUtility.UrlEncode(ConfigurationData.Username) & "&password=" & Net.WebUtility.UrlEncode(ConfigurationData.Password) & "&format=csv", CookieContainer, Net.CredentialCache.DefaultCredentials, "")

            If DebugISP Then
                My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", HTML, False, System.Text.Encoding.ASCII)
            End If

            ' BadLogin

            If HTML.Contains("Incorrect UserName") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If

            ' Single quotes are stripped before splitting, so a quoted field such as '340' parses
            ' as 340. Field 0 is ignored, field 1 is upload and field 2 is download.
            HTML = Replace(HTML, "'", "")
            Dim Splitdata As String() = HTML.Split(","c)

            ISPReturnData.PeakUpload = CSng(Splitdata(1))
            ISPReturnData.PeakDownload = CSng(Splitdata(2))
            ISPReturnData.LastUpdated = Now

            ProcessISPData(ConfigurationData, ISPReturnData)

            If ISPReturnData.ErrorMessage <> "" Then Exit Sub

            ' The percentage is truncated, not rounded, to one decimal: 1234 MB of a 5000 limit
            ' gives Floor(246.8)/10 = 24.6%.
            ISPReturnData.GraphItemList.Add(New GraphItem("Downloads " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, CSng(Val(ConfigurationData.PeakUsageLimit)), False))

            ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))

            ISPReturnData.TextItemList.Add(New TextItem("D/L Left :", ISPReturnData.PeakUsageRemainingDescription))
            ISPReturnData.TextItemList.Add(New TextItem("D/L Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))

            ISPReturnData.TextItemList.Add(New TextItem("U/L:", ISPReturnData.PeakUpload & " MB"))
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
