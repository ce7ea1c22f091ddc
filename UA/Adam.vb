''' <summary>
''' Fetches an account's usage XML over HTTP basic authentication, turns its totals into graph bars,
''' text lines and a shaped flag on ISPReturnData, and raises threshold alerts. All work happens in
''' the constructor in a fixed order: SetRolloverDate, then the fetch and parse, then
''' ProcessISPData, then the derived figures, then the alert loop. Callers read the public
''' ISPReturnData afterwards and must check its ErrorMessage, because failures, including any
''' exception, are reported there rather than thrown. The alert counters on the passed
''' ConfigurationData are incremented in place, so reusing that object suppresses alerts that have
''' already fired.
''' </summary>
Public Class Adam
    ''' <summary>
    ''' Result holder filled by the constructor; after a failure it may be only partly filled, with
    ''' ErrorMessage set.
    ''' </summary>
    Public ISPReturnData As New ISPReturnData
    ''' <summary>
    ''' Cookie store created per instance and handed to ISPGet, so no cookies carry over between
    ''' instances.
    ''' </summary>
    Private CookieContainer As New Net.CookieContainer

    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            'determine next rollover date
            Call SetRolloverDate(ConfigurationData, ISPReturnData)

            Dim Creds As New Net.CredentialCache
            ' Basic credentials are registered for exactly the URL fetched on the next line, so
            ' the credential cache matches that request.
            Creds.Add(New Uri("https://members.adam.com.au/um1.6/usage.xml"), "Basic", New System.Net.NetworkCredential(ConfigurationData.Username, ConfigurationData.Password))

            Dim UsageHTML As String
            UsageHTML = ISPGet("https://members.adam.com.au/um1.6/usage.xml", CookieContainer, Creds, "")

            ' With DebugISP on, the raw response overwrites debug.htm in the app data folder;
            ' ASCII encoding does not keep non-ASCII characters.
            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", UsageHTML, False, System.Text.Encoding.ASCII)

            ' The raw text is checked before LoadXml, so this page is reported as "Login Failed"
            ' instead of through the exception handler.
            If UsageHTML.Contains("Your login attempt failed") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If
            Dim UsageXMLDoc As New Xml.XmlDocument
            UsageXMLDoc.LoadXml(UsageHTML)

            ' Val reads only the leading number of the text and gives 0 when the text does not
            ' start with one.
            ISPReturnData.PeakDownload = Val(GetElementsByTagName(UsageXMLDoc, "MegabytesDownloadedTotal"))
            ISPReturnData.PeakUpload = Val(GetElementsByTagName(UsageXMLDoc, "MegabytesUploadedTotal"))
            Dim Externald As Single = Val(GetElementsByTagName(UsageXMLDoc, "MegabytesDownloadedExternal"))
            ' Local download is total download minus external, e.g. 20000 total and 12345 external
            ' gives 7655 MB local.
            Dim Locald As Single = ISPReturnData.PeakDownload - CSng(Val(GetElementsByTagName(UsageXMLDoc, "MegabytesDownloadedExternal")))
            Dim newsgroupd As Single = Val(GetElementsByTagName(UsageXMLDoc, "MegabytesNewsgroupTotal"))
            ' The quota is held as an Integer, and CInt rounds the parsed value, so 1500.6 becomes
            ' 1501.
            Dim newsgroupl As Integer = CInt(Val(GetElementsByTagName(UsageXMLDoc, "NewsgroupQuota")))
            ' CDate parses with the current culture; text it cannot read throws and ends in the
            ' Catch below.
            ISPReturnData.LastUpdated = CDate(GetElementsByTagName(UsageXMLDoc, "LastUpdate"))

            ' Runs only after the raw figures and LastUpdated are set; a non-empty ErrorMessage it
            ' leaves stops the constructor before any items are added.
            Call ProcessISPData(ConfigurationData, ISPReturnData)
            If ISPReturnData.ErrorMessage <> "" Then Exit Sub

            ' Shaped when total download, upload or local download reaches the peak limit; any one
            ' is enough, and nothing here sets the flag back to False.
            If ISPReturnData.PeakDownload >= Val(ConfigurationData.PeakUsageLimit) Then ISPReturnData.ShapedNow = True
            If ISPReturnData.PeakUpload >= Val(ConfigurationData.PeakUsageLimit) Then ISPReturnData.ShapedNow = True
            If Locald >= Val(ConfigurationData.PeakUsageLimit) Then ISPReturnData.ShapedNow = True

            ' The percent is truncated to one decimal: 12345 of 25000 gives 493.8, floored to 493,
            ' then /10 gives "External 49.3% (12345 MB)". External, local and upload bars all
            ' measure against PeakUsageLimit.
            ISPReturnData.GraphItemList.Add(New GraphItem("External " & Format(Math.Floor(Externald / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & Externald & " MB)", Externald, Val(ConfigurationData.PeakUsageLimit), False))
            ISPReturnData.GraphItemList.Add(New GraphItem("Local " & Format(Math.Floor(Locald / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & Locald & " MB)", Locald, Val(ConfigurationData.PeakUsageLimit), False))
            ISPReturnData.GraphItemList.Add(New GraphItem("Uploads " & Format(Math.Floor(ISPReturnData.PeakUpload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakUpload & " MB)", ISPReturnData.PeakUpload, Val(ConfigurationData.PeakUsageLimit), False))
            ' The newsgroup bar measures against the quota read from the XML, not the configured
            ' limit.
            ISPReturnData.GraphItemList.Add(New GraphItem("Newsgroups " & Format(Math.Floor(newsgroupd / newsgroupl * 1000) / 10, "#0.0") & "% (" & newsgroupd & " MB)", newsgroupd, newsgroupl, False))
            ' "#0" rounds to a whole percent: 10 days used and 20 left gives "33% (10 Days)".
            ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))

            ' Set from external usage only, so the external alert below compares the external
            ' share, e.g. 12345 / 25000 * 100 = 49.38.
            ISPReturnData.PeakUsageValue = Externald / CSng(Val(ConfigurationData.PeakUsageLimit)) * 100
            ISPReturnData.PeakUsageRemainingDescription = (Val(ConfigurationData.PeakUsageLimit) - Externald).ToString & " MB"
            If ISPReturnData.DaysLeft > 0 Then
                ' CInt rounds the daily figure: (25000 - 12345) / 20 = 632.75 gives "633 MB/Day
                ' (20 Days)".
                ISPReturnData.PeakUsageRemainingPerDayDescription = CStr(CInt((Val(ConfigurationData.PeakUsageLimit) - Externald) / ISPReturnData.DaysLeft)) & " MB/Day (" & ISPReturnData.DaysLeft & " Days)"
            Else
                ' With no days left the whole remainder is shown as the daily figure, which avoids
                ' dividing by zero.
                ISPReturnData.PeakUsageRemainingPerDayDescription = CStr(CInt(Val(ConfigurationData.PeakUsageLimit) - Externald)) & " MB/Day (" & ISPReturnData.DaysLeft & " Days)"
            End If
            ISPReturnData.TextItemList.Add(New TextItem("External Left :", ISPReturnData.PeakUsageRemainingDescription))
            ISPReturnData.TextItemList.Add(New TextItem("External Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))
            ' Local and upload lines follow the same pattern as the external ones, against the
            ' same PeakUsageLimit.
            ISPReturnData.TextItemList.Add(New TextItem("Local D/L Left :", (Val(ConfigurationData.PeakUsageLimit) - Locald).ToString & " MB"))
            If ISPReturnData.DaysLeft > 0 Then
                ISPReturnData.TextItemList.Add(New TextItem("Local Avg. Left :", CStr(CInt((Val(ConfigurationData.PeakUsageLimit) - Locald) / ISPReturnData.DaysLeft)) & " MB/Day (" & ISPReturnData.DaysLeft & " Days)"))
            Else
                ISPReturnData.TextItemList.Add(New TextItem("Local Avg. Left :", CStr(CInt(Val(ConfigurationData.PeakUsageLimit) - Locald)) & " MB/Day (" & ISPReturnData.DaysLeft & " Days)"))
            End If

            ISPReturnData.TextItemList.Add(New TextItem("U/L Left :", (Val(ConfigurationData.PeakUsageLimit) - ISPReturnData.PeakUpload).ToString & " MB"))
            If ISPReturnData.DaysLeft > 0 Then
                ISPReturnData.TextItemList.Add(New TextItem("U/L Avg. Left :", CStr(CInt((Val(ConfigurationData.PeakUsageLimit) - ISPReturnData.PeakUpload) / ISPReturnData.DaysLeft)) & " MB/Day (" & ISPReturnData.DaysLeft & " Days)"))
            Else
                ISPReturnData.TextItemList.Add(New TextItem("U/L Avg. Left :", CStr(CInt(Val(ConfigurationData.PeakUsageLimit) - ISPReturnData.PeakUpload)) & " MB/Day (" & ISPReturnData.DaysLeft & " Days)"))
            End If

            If ISPReturnData.ShapedNow = False Then
                ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "NO"))
            Else
                ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "YES"))
            End If

            ' The whole alert block is skipped unless AlertEnable is set.
            If ConfigurationData.AlertEnable = True Then
                Dim MessageForm As frmMessage
                Dim intPosition As Integer = 0
                ' Thresholds are checked in list order, and intPosition is the 1-based position.
                ' Percentages pass through CInt, which rounds, so 79.6% already meets an 80
                ' threshold.
                For Each strAlertValue As String In ConfigurationData.AlertValue.Items
                    intPosition += 1

                    'external
                    If Math.Floor(CInt(ISPReturnData.PeakUsageValue)) >= CInt(Val(strAlertValue)) Then
                        ' Alert1Count records how many external thresholds have already fired, and
                        ' one is raised only when its position is past that count. With thresholds
                        ' 50, 80, 100 and 85% usage from a count of 0, positions 1 and 2 both fire
                        ' and the count ends at 2, so the next run fires nothing until 100 is
                        ' reached.
                        If ConfigurationData.Alert1Count < intPosition Then
                            ConfigurationData.Alert1Count += 1
                            ' CreateImageFile runs once for each threshold that fires, before the
                            ' message is shown or mailed.
                            CreateImageFile(ConfigurationData, ISPReturnData)

                            Dim strSubject As String
                            Dim strMessage As String
                            strSubject = "You've used " & strAlertValue & " of your external data allowance."
                            strMessage = "You've reached " & strAlertValue & " of your maximum external data allowance for this month."
                            ' Dialog and email are independent switches, so both, one or neither
                            ' may run; each fired threshold opens its own form.
                            If ConfigurationData.AlertDialog = True Then
                                MessageForm = New frmMessage
                                MessageForm.lblMessage.Text = strMessage
                                MessageForm.Show()
                            End If
                            If ConfigurationData.AlertEmail = True Then SendMail(ConfigurationData.AlertMailServer, ConfigurationData.AlertMailTo, strSubject, strMessage, False)
                        End If
                    End If
                    'local
                    If Math.Floor(CInt(Math.Floor(Locald / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10)) >= CInt(Val(strAlertValue)) Then
                        If ConfigurationData.Alert2Count < intPosition Then
                            ConfigurationData.Alert2Count += 1
                            CreateImageFile(ConfigurationData, ISPReturnData)

                            Dim strSubject As String
                            Dim strMessage As String
                            strSubject = "You've used " & strAlertValue & " of your local data allowance."
                            strMessage = "You've reached " & strAlertValue & " of your maximum local data allowance for this month."
                            If ConfigurationData.AlertDialog = True Then
                                MessageForm = New frmMessage
                                MessageForm.lblMessage.Text = strMessage
                                MessageForm.Show()
                            End If
                            If ConfigurationData.AlertEmail = True Then SendMail(ConfigurationData.AlertMailServer, ConfigurationData.AlertMailTo, strSubject, strMessage, False)
                        End If
                    End If
                    'upload
                    If Math.Floor(CInt(Math.Floor(ISPReturnData.PeakUpload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10)) >= CInt(Val(strAlertValue)) Then
                        If ConfigurationData.Alert3Count < intPosition Then
                            ConfigurationData.Alert3Count += 1
                            CreateImageFile(ConfigurationData, ISPReturnData)

                            Dim strSubject As String
                            Dim strMessage As String
                            strSubject = "You've used " & strAlertValue & " of your upload data allowance."
                            strMessage = "You've reached " & strAlertValue & " of your maximum upload data allowance for this month."
                            If ConfigurationData.AlertDialog = True Then
                                MessageForm = New frmMessage
                                MessageForm.lblMessage.Text = strMessage
                                MessageForm.Show()
                            End If
                            If ConfigurationData.AlertEmail = True Then SendMail(ConfigurationData.AlertMailServer, ConfigurationData.AlertMailTo, strSubject, strMessage, False)
                        End If
                    End If
                    'newsgroup
                    If newsgroupl > 0 AndAlso Math.Floor(CInt(Math.Floor(newsgroupd / newsgroupl * 1000) / 10)) >= CInt(Val(strAlertValue)) Then
                        If ConfigurationData.Alert4Count < intPosition Then
                            ConfigurationData.Alert4Count += 1
                            CreateImageFile(ConfigurationData, ISPReturnData)

                            Dim strSubject As String
                            Dim strMessage As String
                            strSubject = "You've used " & strAlertValue & " of your newsgroups data allowance."
                            strMessage = "You've reached " & strAlertValue & " of your maximum newsgroups data allowance for this month."
                            If ConfigurationData.AlertDialog = True Then
                                MessageForm = New frmMessage
                                MessageForm.lblMessage.Text = strMessage
                                MessageForm.Show()
                            End If
                            If ConfigurationData.AlertEmail = True Then SendMail(ConfigurationData.AlertMailServer, ConfigurationData.AlertMailTo, strSubject, strMessage, False)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any exception, whether network, XML parse or date, becomes the ErrorMessage; items
            ' already added stay in the lists.
            ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub
End Class
