''' <summary>
''' Fetches a single usage total, split into download and upload, from the provider's customer-data
''' pages. It uses HTTP Basic credentials and a login_id scraped from the first response. Sizes may
''' arrive in MB or GB and are normalised to MB, and upload is optionally folded into the counted
''' total. ProcessISPData runs before any graph or text rows are built, and exceptions end up as
''' text in ErrorMessage.
''' </summary>
Public Class Cirrus
    Public ISPReturnData As New ISPReturnData
    Dim CookieContainer As New System.Net.CookieContainer
    Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, ISPReturnData)

            Dim Cache As New System.Net.CredentialCache
            Cache.Add(New Uri("https://cms.cirruscomms.com.au/custdata/login.php3"), "Basic", New System.Net.NetworkCredential(ConfigurationData.Username, ConfigurationData.Password))

            Dim RecvData As String = ISPGet("https://cms.cirruscomms.com.au/custdata/login.php3", CookieContainer, Cache, "")

            ' An empty body from the login page is the only login-failure signal checked here.
            If RecvData = "" Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If

            Dim LoginID As String = ExtractText(RecvData, "login_id", 0, "=", """", 1)

            If LoginID = "" Then
                ISPReturnData.ErrorMessage = "Could not determine Login ID"
                Exit Sub
            Else
                RecvData = ISPGet("https://cms.cirruscomms.com.au/custdata/time-block-list.php3?login_id=" & LoginID, CookieContainer, Cache, "")
            End If

            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", RecvData, False, System.Text.Encoding.ASCII)
            ' The usage text is the run after B<BR> up to the next tag, with &nbsp; turned into
            ' spaces so the down and up markers can be found by their leading space.
            Dim Usage As String = ExtractText(RecvData, "B<BR>", 0, "", "<", 1)
            Usage = Replace(Usage, "&nbsp;", " ")

            ' Download is the text after the opening parenthesis up to " down", and upload is the
            ' text after the slash up to " up"; each keeps its unit suffix for the checks below.
            Dim PeakDown As String = ExtractText(Usage, "(", 0, "", " down", 1)
            Dim PeakUp As String = ExtractText(Usage, "/", 0, "", " up", 1)
            ISPReturnData.PeakDownload = Val(PeakDown)
            ' Sizes ending in GB are scaled to MB: 1.5GB reads as 1.5 and becomes 1500, while an
            ' MB value is left as read.
            If PeakDown.EndsWith("GB") Then ISPReturnData.PeakDownload *= 1000
            ISPReturnData.PeakUpload = Val(PeakUp)
            If PeakUp.EndsWith("GB") Then ISPReturnData.PeakUpload *= 1000

            ' When uploads count toward the quota they are added into PeakDownload, so everything
            ' after, including ProcessISPData, sees the total: 1500 down plus 200 up gives 1700.
            If ConfigurationData.UploadCounted Then ISPReturnData.PeakDownload += ISPReturnData.PeakUpload

            ISPReturnData.LastUpdated = Now
            ProcessISPData(ConfigurationData, ISPReturnData)
            If ISPReturnData.ErrorMessage <> "" Then Exit Sub

            ' This provider has one quota, so the peak figures carry the whole usage, and the last
            ' argument is fixed at False rather than taken from PeakNow.
            ISPReturnData.GraphItemList.Add(New GraphItem("Usage " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), False))
            ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))

            ISPReturnData.TextItemList.Add(New TextItem("Usage Left :", ISPReturnData.PeakUsageRemainingDescription))
            ISPReturnData.TextItemList.Add(New TextItem("Usage Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))

            If ConfigurationData.UploadCounted Then
                ' Subtracting the upload undoes the addition above so this row shows downloads
                ' alone: 1700 minus 200 gives 1500.
                ISPReturnData.TextItemList.Add(New TextItem("Downloads :", ISPReturnData.PeakDownload - ISPReturnData.PeakUpload & " MB"))
            Else
                ISPReturnData.TextItemList.Add(New TextItem("Downloads :", ISPReturnData.PeakDownload & " MB"))
            End If

            ISPReturnData.TextItemList.Add(New TextItem("Uploads :", ISPReturnData.PeakUpload & " MB"))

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
