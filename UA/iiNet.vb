' Reads an account's usage from the provider's toolbox service in the constructor and stores it in
' ISPReturnData. One GET both logs in and returns the usage, with the credentials in the query
' string. The reply decides the plan type: single-usage plans yield a usage and a freezone figure,
' and other plans yield peak, off-peak and freezone figures. After ProcessISPData, the bars and
' text rows follow that plan type, and alerts run last.
Imports System.Net
Imports System.Text

Public Class iiNet
    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New CookieContainer
    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, Me.ISPReturnData)

            Dim strResults As String
            ' Credentials are URL-encoded in the query string, so a password containing & or =
            ' does not break the parameters.
            strResults = ISPGet("https://toolbox.iinet.net.au/cgi-bin/new/volume_usage_xml.cgi?username=" + Net.WebUtility.UrlEncode(ConfigurationData.Username) + "&action=login&password=" + Net.WebUtility.UrlEncode(ConfigurationData.Password), Me.CookieContainer, CredentialCache.DefaultCredentials, "")

            ' A failed login is recognised by this text in the reply. The check runs before the
            ' debug dump, so failed replies are not saved.
            If strResults.Contains("XML Parsing Error") Then
                Me.ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If

            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() + "debug.htm", strResults, False, System.Text.Encoding.ASCII)

            Dim Freezone As Single
            Dim PlanPeakOffpeak As Boolean
            ' Starts as a peak/off-peak plan; only the non-free marker below switches to the
            ' single-usage layout.
            PlanPeakOffpeak = True

            ' ToLower makes the marker check case-insensitive. Both branches take the first figure
            ' after the Total marker as usage. The second figure is freezone on single-usage
            ' plans, but off-peak download on other plans, where freezone comes from the third.
            If strResults.ToLower.Contains("non-free") Then
                PlanPeakOffpeak = False
                Me.ISPReturnData.PeakDownload = Val(ExtractText(strResults, "<B>Total</B>", 40, "<B>", "</B>", 1))
                ' Freezone is held only in this local and shown as text; it never goes into a
                ' download field or to ProcessISPData.
                Freezone = Val(ExtractText(strResults, "<B>Total</B>", 55, "<B>", "</B>", 1))
            Else
                Me.ISPReturnData.PeakDownload = Val(ExtractText(strResults, "<B>Total</B>", 40, "<B>", "</B>", 1))
                Me.ISPReturnData.OffpeakDownload = Val(ExtractText(strResults, "<B>Total</B>", 55, "<B>", "</B>", 1))
                Freezone = Val(ExtractText(strResults, "<B>Total</B>", 110, "<B>", "</B>", 1))
            End If

            Me.ISPReturnData.LastUpdated = Now

            ProcessISPData(ConfigurationData, Me.ISPReturnData)

            ' Bars and rows are built only from a record that ProcessISPData accepted; with an
            ' error set, the result holds the figures but no items.
            If Me.ISPReturnData.ErrorMessage <> "" Then Exit Sub

            If PlanPeakOffpeak Then
                Me.ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(Me.ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000.0) / 10, "#0.0") & "% (" & Me.ISPReturnData.PeakDownload & " MB)", Me.ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), Me.ISPReturnData.PeakNow))
                Me.ISPReturnData.GraphItemList.Add(New GraphItem("Offpeak " & Format(Math.Floor(Me.ISPReturnData.OffpeakDownload / Val(ConfigurationData.OffpeakUsageLimit) * 1000.0) / 10, "#0.0") & "% (" & Me.ISPReturnData.OffpeakDownload & " MB)", Me.ISPReturnData.OffpeakDownload, Val(ConfigurationData.OffpeakUsageLimit), Me.ISPReturnData.OffpeakNow))
            Else
                ' Single-usage plans get one bar labelled Usage, still flagged with PeakNow;
                ' OffpeakDownload is never set for them.
                Me.ISPReturnData.GraphItemList.Add(New GraphItem("Usage " & Format(Math.Floor(Me.ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000.0) / 10, "#0.0") & "% (" & Me.ISPReturnData.PeakDownload & " MB)", Me.ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), Me.ISPReturnData.PeakNow))
            End If

            Me.ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(Me.ISPReturnData.DaysUsed / (Me.ISPReturnData.DaysUsed + Me.ISPReturnData.DaysLeft) * 100, "#0") & "% (" & Me.ISPReturnData.DaysUsed & " Days)", Me.ISPReturnData.DaysUsed, Me.ISPReturnData.DaysUsed + Me.ISPReturnData.DaysLeft, False))

            If PlanPeakOffpeak Then
                Me.ISPReturnData.TextItemList.Add(New TextItem("Peak Left :", Me.ISPReturnData.PeakUsageRemainingDescription))
                Me.ISPReturnData.TextItemList.Add(New TextItem("Peak Avg. Left :", Me.ISPReturnData.PeakUsageRemainingPerDayDescription))
                Me.ISPReturnData.TextItemList.Add(New TextItem("Offpeak D/L Left :", Me.ISPReturnData.OffpeakUsageRemainingDescription))
                Me.ISPReturnData.TextItemList.Add(New TextItem("Offpeak Avg. Left :", Me.ISPReturnData.OffpeakUsageRemainingPerDayDescription))
            Else
                Me.ISPReturnData.TextItemList.Add(New TextItem("Usage Left :", Me.ISPReturnData.PeakUsageRemainingDescription))
                Me.ISPReturnData.TextItemList.Add(New TextItem("Usage Avg. Left :", Me.ISPReturnData.PeakUsageRemainingPerDayDescription))
            End If

            ' The freezone row is shown for both plan types, after the usage rows.
            Me.ISPReturnData.TextItemList.Add(New TextItem("Freezone :", Freezone & " MB"))
            If Me.ISPReturnData.ShapedNow = False Then
                Me.ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "NO"))
            Else
                Me.ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "YES"))
            End If

            ProcessAlerts(ConfigurationData, Me.ISPReturnData)
        Catch ex As Exception
            ' Exceptions stop here, so callers must check ErrorMessage rather than catch.
            Me.ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub
End Class
