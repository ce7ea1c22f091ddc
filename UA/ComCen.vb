' Fetches a ComCen service's usage with one GET request that carries the login in its query
' string, and reads the reply as key=value lines. Traffic figures go into ISPReturnData in one of
' two ways, chosen by OffpeakAvailable. A charged excess is then worked out from the inbound
' total. After ProcessISPData the constructor builds the graph and text lists from ISPReturnData
' and finally calls ProcessAlerts. A login failure or any exception is reported only through
' ErrorMessage, never thrown to the caller.
Imports System.Text
Imports System.Net

Public Class ComCen
    ''' <summary>
    ''' Callers read the results, and any ErrorMessage, from this object after the constructor
    ''' returns.
    ''' </summary>
    Public ISPReturnData As New ISPReturnData()
    ''' <summary>
    ''' Used only for the single usage request, with a new container for each instance.
    ''' </summary>
    Dim CookieContainer As New Net.CookieContainer()

    Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, ISPReturnData)

            ' Username and password are URL-encoded into the query string, but the connection type
            ' and service number are appended as they are.
            Dim Page As String = ISPGet("https://lounge.comcen.com.au/dump/services.stats.usage.php?username=" + Net.WebUtility.UrlEncode(ConfigurationData.Username) + "&password=" + Net.WebUtility.UrlEncode(ConfigurationData.Password) + "&connectionType=" + ConfigurationData.ISPConnectionType + "&serviceNumber=" + ConfigurationData.ISPServiceNo, CookieContainer, CredentialCache.DefaultCredentials, "")

            ' When DebugISP is set, the raw response overwrites debug.htm in the app data folder
            ' and is written as ASCII.
            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() + "debug.htm", Page, False, System.Text.Encoding.ASCII)

            ' InStr is 1-based and returns 0 when the text is absent, so > 0 means the marker was
            ' found. Leaving here skips ProcessISPData, the display lists and the alerts.
            If InStr(Page, "Invalid Username/password") > 0 Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If

            Dim Excess As Boolean = False
            Dim ExcessType As String
            ' Splitting on line feed and then trimming each line also drops any trailing carriage
            ' return.
            Dim Lines() As String = Page.Split(Chr(10))
            Dim Pair() As String
            Dim Line1 As String
            Dim PeakUp As Single
            Dim PeakDown As Single
            Dim OffPeakUp As Single
            Dim OffPeakDown As Single
            Dim MaxDataUp As Integer
            Dim MaxDataDown As Integer
            Dim MaxDataOPUp As Integer
            Dim MaxDataOPDown As Integer
            Dim MaxDataP As Integer
            Dim MaxDataOP As Integer
            Dim ExcessCost As Single
            Dim ExcessCharge As Single
            Dim PeakTotal As Single
            Dim oPeakTotal As Single

            For Each Line1 In Lines
                If Line1 <> "" Then
                    ' The limit of 2 keeps any further = inside the value, so "a=b=c" gives "a"
                    ' and "b=c". A line with no = gives one element, which has no effect unless it
                    ' names a key whose branch reads Pair(1).
                    Pair = (Line1.Trim.Split(New Char() {"="c}, 2))

                    ' Keys with empty branches are recognised and ignored. Unknown keys fall
                    ' through with no effect, and a repeated key keeps its last value.
                    If Pair(0) = "usagePeriodStart" Then
                    ElseIf Pair(0) = "usagePeriodEnd" Then
                    ElseIf Pair(0) = "inboundPeak" Then
                        ' These string-to-Single assignments throw on non-numeric text, while
                        ' the Val keys below give 0.
                        PeakDown = Pair(1)
                    ElseIf Pair(0) = "outboundPeak" Then
                        PeakUp = Pair(1)
                    ElseIf Pair(0) = "inboundOffPeak" Then
                        OffPeakDown = Pair(1)
                    ElseIf Pair(0) = "outboundOffPeak" Then
                        OffPeakUp = Pair(1)
                    ElseIf Pair(0) = "dataLimitTotal" Then
                    ElseIf Pair(0) = "dataLimitUp" Then
                        MaxDataUp = Val(Pair(1))
                    ElseIf Pair(0) = "dataLimitDown" Then
                        MaxDataDown = Val(Pair(1))
                    ElseIf Pair(0) = "dataLimitOpUp" Then
                        MaxDataOPUp = Val(Pair(1))
                    ElseIf Pair(0) = "dataLimitOpDown" Then
                        MaxDataOPDown = Val(Pair(1))
                    ElseIf Pair(0) = "dataLimitP" Then
                        MaxDataP = Val(Pair(1))
                    ElseIf Pair(0) = "dataLimitOP" Then
                        MaxDataOP = Val(Pair(1))
                    ElseIf Pair(0) = "excessType" Then
                        ExcessType = Pair(1)
                    ElseIf Pair(0) = "excessCost" Then
                        ExcessCharge = Val(Pair(1))
                    ElseIf Pair(0) = "offPeakPeriodStart" Then
                    ElseIf Pair(0) = "offPeakPeriodEnd" Then
                    ElseIf Pair(0) = "lastUpdated" Then
                        ' Read with the invariant culture, whatever the machine's calendar. The text
                        ' must match this pattern exactly, or ParseExact throws.
                        ISPReturnData.LastUpdated = DateTime.ParseExact(Pair(1), "yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
                    ElseIf Pair(0) = "inboundTotal" Then
                        PeakTotal = Val(Pair(1))
                    ElseIf Pair(0) = "outboundTotal" Then
                        oPeakTotal = Val(Pair(1))
                    End If
                End If
            Next

            ' With off-peak tracked, the directional peak and off-peak figures are kept. Otherwise
            ' the inbound and outbound totals are stored as the peak download and upload.
            If ConfigurationData.OffpeakAvailable Then
                ISPReturnData.PeakDownload = PeakDown
                ISPReturnData.PeakUpload = PeakUp
                ISPReturnData.OffpeakDownload = OffPeakDown
                ISPReturnData.OffpeakUpload = OffPeakUp
            Else
                ISPReturnData.PeakDownload = PeakTotal
                ISPReturnData.PeakUpload = oPeakTotal
            End If

            ' ExcessType stays Nothing when the key is absent, so this test is false and no excess
            ' line is added.
            If ExcessType = "charged" Then
                Excess = True
                ' The inbound total is measured against the peak limit, floored at zero. For
                ' example, 12000 used with limit "10000" and rate "0.01" gives (12000 - 10000) *
                ' 0.01 = 20, shown later as $20.00.
                ExcessCost = Math.Max(PeakTotal - CSng(Val(ConfigurationData.PeakUsageLimit)), 0) * CSng(Val(ConfigurationData.ExcessRate))
            End If

            ' The lists below read fields such as DaysUsed and the remaining descriptions from
            ' ISPReturnData after this call. An error recorded here stops the constructor before
            ' any list is built.
            ProcessISPData(ConfigurationData, ISPReturnData)

            If ISPReturnData.ErrorMessage <> "" Then Exit Sub

            If Not ConfigurationData.OffpeakAvailable Then
                ' Percentages are truncated to one decimal place: 2345 MB of "10000" gives
                ' Floor(234.5) / 10 = 23.4, shown as 23.4%.
                ISPReturnData.GraphItemList.Add(New GraphItem("Downloads " & Format(Math.Floor((ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit)) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), False))
            Else
                ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor((ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit)) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), ISPReturnData.PeakNow))
                ISPReturnData.GraphItemList.Add(New GraphItem("Offpeak " & Format(Math.Floor((ISPReturnData.OffpeakDownload / Val(ConfigurationData.OffpeakUsageLimit)) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.OffpeakDownload & " MB)", ISPReturnData.OffpeakDownload, Val(ConfigurationData.OffpeakUsageLimit), ISPReturnData.OffpeakNow))
            End If

            ' Days elapsed is rounded through "#0": 10 days used and 20 left gives 33.3, shown as
            ' 33%.
            ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format((ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft)) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))

            If Not ConfigurationData.OffpeakAvailable Then
                ISPReturnData.TextItemList.Add(New TextItem("D/L Left :", ISPReturnData.PeakUsageRemainingDescription))
                ISPReturnData.TextItemList.Add(New TextItem("D/L Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))
                ISPReturnData.TextItemList.Add(New TextItem("U/L :", ISPReturnData.PeakUpload & " MB"))
            Else
                ISPReturnData.TextItemList.Add(New TextItem("Peak Left :", ISPReturnData.PeakUsageRemainingDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Peak Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Peak U/L :", ISPReturnData.PeakUpload & " MB"))
                ISPReturnData.TextItemList.Add(New TextItem("Offpeak D/L Left :", ISPReturnData.OffpeakUsageRemainingDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Offpeak Avg. Left :", ISPReturnData.OffpeakUsageRemainingPerDayDescription))
                ISPReturnData.TextItemList.Add(New TextItem("Offpeak U/L :", ISPReturnData.OffpeakUpload & " MB"))
            End If

            If Excess Then
                ISPReturnData.TextItemList.Add(New TextItem("Excess Cost :", "$" + Format(ExcessCost, "#0.00")))
            End If

            ' The shaped line appears only when either limit is set to "Shaped". The
            ' non-short-circuit Or evaluates both sides.
            If ConfigurationData.PeakReached = "Shaped" Or ConfigurationData.OffpeakReached = "Shaped" Then
                If ISPReturnData.ShapedNow = False Then
                    ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "NO"))
                Else
                    ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "YES"))
                End If
            End If

            ' Runs last, after every list entry above has been added.
            ProcessAlerts(ConfigurationData, ISPReturnData)

        Catch ex As Exception
            ' Any failure, including a malformed lastUpdated, ends up here as ErrorMessage. The
            ' lists stay as far as they had been built.
            ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub

End Class
