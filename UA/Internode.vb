' Gets an account's usage from the provider's usage API inside the constructor and stores the
' result in ISPReturnData. A single form POST sends the URL-encoded credentials. The reply is
' either a fixed failure string or space-separated text whose first field becomes the peak
' download. ProcessISPData then runs on the filled record, and graph bars, text rows and alerts
' are added only if it leaves ErrorMessage empty.
Imports System.Net
Imports System.Text

Public Class Internode
    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New CookieContainer
    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, Me.ISPReturnData)

            Dim strData As String
            strData = "username=" + Net.WebUtility.UrlEncode(ConfigurationData.Username) + "&password=" + Net.WebUtility.UrlEncode(ConfigurationData.Password)
            Dim strResults As String
            strResults = ISPPost("https://customer-webtools-api.internode.on.net/cgi-bin/padsl-usage", strData, Me.CookieContainer, CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded", "")

            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() + "debug.htm", strResults, False, System.Text.Encoding.ASCII)

            ' Only this exact reply counts as a failed login; any other text, even an empty one,
            ' is parsed as usage.
            If strResults = "Authentication failed" Then
                Me.ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If

            Dim strSplit() As String
            strSplit = strResults.Split(" "c)

            Me.ISPReturnData.PeakDownload = strSplit(0)
            Me.ISPReturnData.LastUpdated = Now

            ProcessISPData(ConfigurationData, Me.ISPReturnData)

            If Me.ISPReturnData.ErrorMessage <> "" Then Exit Sub

            ' Floor keeps one decimal without rounding up: 12345 MB of a 50000 limit gives 246.9,
            ' floored to 246, shown as 24.6%.
            Me.ISPReturnData.GraphItemList.Add(New GraphItem("Downloads " & Format(Math.Floor(Me.ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000.0) / 10, "#0.0") & "% (" & Me.ISPReturnData.PeakDownload & " MB)", Me.ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), False))

            Me.ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(Me.ISPReturnData.DaysUsed / (Me.ISPReturnData.DaysUsed + Me.ISPReturnData.DaysLeft) * 100, "#0") & "% (" & Me.ISPReturnData.DaysUsed & " Days)", Me.ISPReturnData.DaysUsed, Me.ISPReturnData.DaysUsed + Me.ISPReturnData.DaysLeft, False))

            Me.ISPReturnData.TextItemList.Add(New TextItem("D/L Left :", Me.ISPReturnData.PeakUsageRemainingDescription))
            Me.ISPReturnData.TextItemList.Add(New TextItem("D/L Avg. Left :", Me.ISPReturnData.PeakUsageRemainingPerDayDescription))

            If Me.ISPReturnData.ShapedNow = False Then
                Me.ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "NO"))
            Else
                Me.ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "YES"))
            End If

            ProcessAlerts(ConfigurationData, Me.ISPReturnData)
        Catch ex As Exception
            Me.ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub
End Class
