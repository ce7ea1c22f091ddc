''' <summary>
''' Reads the provider's plain-text usage dump, which is a list of key=value lines, and fills
''' ISPReturnData. The credentials, connection type and service number go in the query string of one
''' GET. Each recognised key is copied into a local; the locals then set the peak and offpeak
''' figures or the totals, depending on OffpeakAvailable, and an excess charge when the plan is
''' charged. ProcessISPData then derives the period values, graph and text items are built, and
''' ProcessAlerts runs last. Any exception becomes ISPReturnData.ErrorMessage.
''' </summary>
Public Class Spin
    Public ISPReturnData As New UA.ISPReturnData
    Private CookieContainer As New Net.CookieContainer()

    Public Sub New(ByVal ConfigurationData As UA.ConfigurationData)
        Dim Response As String
        Dim userdatalimit As Integer
        Dim userdatalimitup As Integer
        Dim userdatalimitdown As Integer
        Dim userdatalimitopup As Integer
        Dim userdatalimitopdown As Integer
        Dim userdatalimitp As Integer
        Dim userdatalimitopp As Integer
        Dim userchargetype As String
        Dim userchargerate As Single
        Dim userpeakdl As Single
        Dim userpeakul As Single
        Dim useropdl As Single
        Dim useropul As Single
        Dim usertotaldl As Single
        Dim usertotalul As Single

        Try
            SetRolloverDate(ConfigurationData, ISPReturnData) 'Sets the rollover date.
            ' Username and password are URL-encoded, while the connection type and service number
            ' are appended as they stand.
            Response = ISPGet("https://my.spin.net.au/dump/services.stats.usage.php?username=" & Net.WebUtility.UrlEncode(ConfigurationData.Username) & "&password=" & Net.WebUtility.UrlEncode(ConfigurationData.Password) & "&connectionType=" & ConfigurationData.ISPConnectionType & "&serviceNumber=" & ConfigurationData.ISPServiceNo, CookieContainer, Net.CredentialCache.DefaultCredentials, "") 'Gets page using cookies stored in cookie container.
            If DebugISP Then My.Computer.FileSystem.WriteAllText(UA.GetAppDataPath() & "debug.htm", Response, False, System.Text.Encoding.ASCII)
            If InStr(Response, "Invalid Username/password") > 0 Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If
            Dim Excess As Boolean = False
            Dim field() As String

            ' Splitting on line feed alone leaves any carriage return on each line, and Trim
            ' removes it before the key is compared.
            For Each line As String In Response.Split(vbLf)
                If Not line = "" Then
                    ' A split limit of 2 keeps any "=" inside a value as part of that value.
                    field = line.Trim().Split(New Char() {"="c}, 2)
                    ' Keys with empty branches are recognised but ignored, and unknown keys fall
                    ' through untouched.
                    If field(0) = "usagePeriodStart" Then
                    ElseIf field(0) = "usagePeriodEnd" Then
                    ElseIf field(0) = "inboundPeak" Then
                        ' Each value converts implicitly to Single or Integer. A non-numeric value
                        ' throws, and the catch turns that into ErrorMessage.
                        userpeakdl = field(1)
                    ElseIf field(0) = "outboundPeak" Then
                        userpeakul = field(1)
                    ElseIf field(0) = "inboundOffPeak" Then
                        useropdl = field(1)
                    ElseIf field(0) = "outboundOffPeak" Then
                        useropul = field(1)
                    ElseIf field(0) = "dataLimitTotal" Then
                        userdatalimit = field(1)
                    ElseIf field(0) = "dataLimitUp" Then
                        userdatalimitup = field(1)
                    ElseIf field(0) = "dataLimitDown" Then
                        userdatalimitdown = field(1)
                    ElseIf field(0) = "dataLimitOpUp" Then
                        userdatalimitopup = field(1)
                    ElseIf field(0) = "dataLimitOpDown" Then
                        userdatalimitopdown = field(1)
                    ElseIf field(0) = "dataLimitP" Then
                        userdatalimitp = field(1)
                    ElseIf field(0) = "dataLimitOP" Then
                        userdatalimitopp = field(1)
                    ElseIf field(0) = "excessType" Then
                        userchargetype = field(1)
                    ElseIf field(0) = "excessCost" Then
                        userchargerate = field(1)
                    ElseIf field(0) = "offPeakPeriodStart" Then
                    ElseIf field(0) = "offPeakPeriodEnd" Then
                    ElseIf field(0) = "lastUpdated" Then
                        ' The text converts implicitly to a date, so it must parse in the current
                        ' culture or the catch reports the failure.
                        ISPReturnData.LastUpdated = field(1)
                    ElseIf field(0) = "inboundTotal" Then
                        usertotaldl = field(1)
                    ElseIf field(0) = "outboundTotal" Then
                        usertotalul = field(1)
                    End If
                End If
            Next
            ' With offpeak, the peak and offpeak counters are reported separately. Without it, the
            ' inbound and outbound totals are reported as peak usage.
            If ConfigurationData.OffpeakAvailable Then
                ISPReturnData.PeakDownload = userpeakdl
                ISPReturnData.PeakUpload = userpeakul
                ISPReturnData.OffpeakDownload = useropdl
                ISPReturnData.OffpeakUpload = useropul
            Else
                ISPReturnData.PeakDownload = usertotaldl
                ISPReturnData.PeakUpload = usertotalul
            End If
            ' ExcessCost stays 0 unless the plan is charged, and it is shown only when Excess is
            ' set.
            Dim ExcessCost As Single
            ' The charge is total download above dataLimitTotal times excessCost, floored at 0.
            ' For example, 12500 against a limit of 10000 at 0.15 gives 2500 × 0.15 = 375, shown
            ' as "$375.00". Totals are used here even when offpeak is tracked.
            If userchargetype = "charged" Then
                Excess = True
                ExcessCost = Math.Max(usertotaldl - userdatalimit, 0) * userchargerate
            End If

            ' Must run before the items are built, since they read its derived fields. An error
            ' here stops the constructor before any item is added.
            ProcessISPData(ConfigurationData, ISPReturnData)
            If ISPReturnData.ErrorMessage <> "" Then
                Exit Sub
            End If

            If ConfigurationData.OffpeakAvailable = False Then
                ' Without offpeak the bar is labelled Downloads, because PeakDownload holds the
                ' total, and its last argument is False.
                ISPReturnData.GraphItemList.Add(New GraphItem("Downloads " & Format(Int(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), False))
            Else
                ISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Int(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), ISPReturnData.PeakNow))
                ISPReturnData.GraphItemList.Add(New GraphItem("Offpeak " & Format(Int(ISPReturnData.OffpeakDownload / Val(ConfigurationData.OffpeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.OffpeakDownload & " MB)", ISPReturnData.OffpeakDownload, Val(ConfigurationData.OffpeakUsageLimit), ISPReturnData.OffpeakNow))
            End If
            ' The elapsed share is days used over days used plus days left, so 10 of 31 gives 32%.
            ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))

            If ConfigurationData.OffpeakAvailable = False Then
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
                ISPReturnData.TextItemList.Add(New TextItem("Excess Cost :", "$" & Format(ExcessCost, "#0.00")))
            End If
            ' The shaped row appears only when the configured action for the peak or offpeak limit
            ' is "Shaped". Otherwise shaping is not reported at all.
            If ConfigurationData.PeakReached = "Shaped" Or ConfigurationData.OffpeakReached = "Shaped" Then
                If Not ISPReturnData.ShapedNow Then
                    ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "NO"))
                Else
                    ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "YES"))
                End If
            End If
            ProcessAlerts(ConfigurationData, ISPReturnData)
        Catch ex As Exception
            ' Network, conversion and parsing exceptions all become ErrorMessage, so callers check
            ' ISPReturnData instead of catching.
            ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub
End Class
