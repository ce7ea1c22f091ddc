' Reads usage from a monthly page fetched through the Usage helper and turns it into graph and
' text items, covering ordinary plans and wireless plans counted in data or in hours. The
' constructor picks the plan kind from the allowance and plan-name cells, parses usage into
' PeakDownload (megabytes, or decimal hours), works out an extra cost for a wireless plan over its
' limit, then runs ProcessISPData and builds display items. For hour-based plans it replaces the
' remaining-usage descriptions with ConvertToTime text after ProcessISPData has set them. Any
' exception ends up as ErrorMessage.
Imports System.Net
Imports System.Text
Imports BigPondUsage.Usage

Public Class Telstra

    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New CookieContainer

    Public Sub New(ByVal ConfigurationData As ConfigurationData)

        Try

            SetRolloverDate(ConfigurationData, ISPReturnData)

            Dim Usage As BigPondUsage.Usage
            Usage = New BigPondUsage.Usage(ConfigurationData.Username, ConfigurationData.Password)
            ' Only element 1 of what GetHtml returns is parsed; an empty result is treated as a
            ' helper failure.
            Usage.BrowseToPage("monthly")

            Dim strResponse As String = Usage.GetHtml()(1)
            If DebugISP = True Then
                My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", strResponse, False, System.Text.Encoding.ASCII)
            End If
            If strResponse = "" Then
                ISPReturnData.ErrorMessage = "Unknown Error in BigPondUsage Class"
                Exit Sub
            End If

            Dim bolWirelessPlan As Boolean = False ' Assume that a non-wireless account has not just been switched to a wireless plan SR1471587
            Dim bolHoursKb As Boolean = False ' Assume that Kb usage is being shown by Telstra, not hours and minutes.
            Dim wirelessOneDollarPerMB As Single
            Dim wirelessPerMBAfterOneDollarHit As Single
            Dim strAdditionalCost As String = "$0"
            Dim strText As String

            ' An allowance given in "hours per month" switches every later parse and label to
            ' hours.
            strText = ExtractText(strResponse, "Monthly Plan Allowance", 0, "<td>", "</td>")
            strText = Replace(strText, ",", "")
            If strText.ToLower.Contains("hours per month") Then bolHoursKb = True

            strText = ExtractText(strResponse, "Current Plan", 0, "<td>", "</td>")
            ' The plan name picks the overage rate: a laptop plan uses 9.6 when counted in hours
            ' or 0.3 otherwise, and any other wireless plan uses 0.15.
            If strText.ToLower.Contains("wireless") Then ' If the account was a wireless account when originally set up
                bolWirelessPlan = True
                If strText.ToLower.Contains("laptop") Then
                    If bolHoursKb = True Then
                        wirelessOneDollarPerMB = 9.6F
                    Else
                        wirelessPerMBAfterOneDollarHit = 0.3F
                    End If
                Else
                    wirelessPerMBAfterOneDollarHit = 0.15F
                End If
            End If

            ' Val stops at a comma, so commas go first; otherwise "1,234 MB" would read as 1.
            strText = ExtractText(strResponse, "Current Account Usage", 0, "<strong>", "</strong>")
            strText = Replace(strText, ",", "")
            If bolWirelessPlan = True Then
                If bolHoursKb = True Then
                    Dim usageParts As String()
                    ' Hour-based usage arrives as h:m:s: "12:30:36" gives 12 + 0.5 + 0.01 = 12.51
                    ' hours. Fewer than three parts throws, and the Catch turns that into
                    ' ErrorMessage.
                    usageParts = strText.Split(":".ToCharArray())
                    Dim hoursUsed As Integer = Val(usageParts(0))
                    Dim minsUsed As Integer = Val(usageParts(1))
                    Dim secsUsed As Integer = Val(usageParts(2))
                    ISPReturnData.PeakDownload = hoursUsed + ((minsUsed / 60) + (secsUsed / 60 / 60))
                Else
                    ' Val keeps the leading number and the unit is checked separately: "2.5 GB"
                    ' becomes 2500, while a megabyte figure stays as is.
                    ISPReturnData.PeakDownload = Val(strText)
                    If InStr(strText, "GB") > 0 Then ISPReturnData.PeakDownload = Val(ISPReturnData.PeakDownload) * 1000
                End If
            Else
                ISPReturnData.PeakDownload = Val(strText)
                If InStr(strText, "GB") > 0 Then ISPReturnData.PeakDownload = Val(ISPReturnData.PeakDownload) * 1000
            End If

            strText = ExtractText(strResponse, "Current Bill Period", 0, "bottom" & Chr(34) & ">", " - ")
            ISPReturnData.LastUpdated = Now


            ' strAdditionalCost stays "$0" unless usage is over the limit. Three hours over at
            ' 9.6 shows "$28.80".
            If bolWirelessPlan = True Then 'If account is a wireless account
                ' The cost is the usage above the limit times the chosen rate.
                If ISPReturnData.PeakDownload > Val(ConfigurationData.PeakUsageLimit) Then
                    If bolHoursKb = True Then
                        strAdditionalCost = "$" & Format(((ISPReturnData.PeakDownload - Val(ConfigurationData.PeakUsageLimit)) * wirelessOneDollarPerMB), "#0.00")
                    Else
                        ' Unlike the hours branch, plain ToString gives no fixed number of decimal
                        ' places.
                        strAdditionalCost = "$" & ((ISPReturnData.PeakDownload - Val(ConfigurationData.PeakUsageLimit)) * wirelessPerMBAfterOneDollarHit).ToString
                    End If
                End If
            End If
            ' Runs after the cost is worked out; an error it sets stops before any display items.
            ProcessISPData(ConfigurationData, ISPReturnData)

            If ISPReturnData.ErrorMessage <> "" Then Exit Sub

            ' Only hour-based wireless usage is labelled through ConvertToTime; data plans,
            ' wireless or not, show megabytes with the floored one-decimal percentage.
            If bolWirelessPlan = False Then ' Normal account
                ISPReturnData.GraphItemList.Add(New GraphItem("Usage " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), False))
            ElseIf bolHoursKb = True Then
                ISPReturnData.GraphItemList.Add(New GraphItem("Usage " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ConvertToTime(ISPReturnData.PeakDownload) & ")", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), False))
            Else ' Wireless account
                ISPReturnData.GraphItemList.Add(New GraphItem("Usage " & Format(Math.Floor(ISPReturnData.PeakDownload / Val(ConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & ISPReturnData.PeakDownload & " MB)", ISPReturnData.PeakDownload, Val(ConfigurationData.PeakUsageLimit), False))
            End If
            ISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(ISPReturnData.DaysUsed / (ISPReturnData.DaysUsed + ISPReturnData.DaysLeft) * 100, "#0") & "% (" & ISPReturnData.DaysUsed & " Days)", ISPReturnData.DaysUsed, ISPReturnData.DaysUsed + ISPReturnData.DaysLeft, False))
            ' Ordinary plans get a Usage Delta row only when that text is non-empty, plus a
            ' shaping row; wireless plans get no shaping row but an Additional Cost row.
            If bolWirelessPlan = False Then ' Normal account
                ISPReturnData.TextItemList.Add(New TextItem("Usage Left :", ISPReturnData.PeakUsageRemainingDescription))
                If Not String.IsNullOrEmpty(ISPReturnData.UsageDeltaDescription) Then
                    ISPReturnData.TextItemList.Add(New TextItem("Usage Delta :", ISPReturnData.UsageDeltaDescription))
                End If
                ISPReturnData.TextItemList.Add(New TextItem("Usage Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))
                If ISPReturnData.ShapedNow = False Then
                    ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "NO"))
                Else
                    ISPReturnData.TextItemList.Add(New TextItem("Shaped :", "YES"))
                End If
            Else ' Wireless account
                If bolHoursKb = True Then
                    ' With no days left, the per-day figure is the whole remainder, which avoids
                    ' dividing by zero.
                    ISPReturnData.PeakUsageRemainingDescription = ConvertToTime(CSng(Val(ConfigurationData.PeakUsageLimit)) - ISPReturnData.PeakDownload)
                    If ISPReturnData.DaysLeft > 0 Then
                        ISPReturnData.PeakUsageRemainingPerDayDescription = ConvertToTime((CSng(Val(ConfigurationData.PeakUsageLimit)) - ISPReturnData.PeakDownload) / ISPReturnData.DaysLeft) & "/Day (" & ISPReturnData.DaysLeft & " Days)"
                    Else
                        ISPReturnData.PeakUsageRemainingPerDayDescription = ConvertToTime(CSng(Val(ConfigurationData.PeakUsageLimit)) - ISPReturnData.PeakDownload) & " /Day (" & ISPReturnData.DaysLeft & " Days)"
                    End If
                    ' These replacements give the per-day text a colon form: "2hr 30min 36sec/Day
                    ' (5 Days)" becomes "2:30:36hr/Day (5 Days)". The Time Left row keeps the
                    ' hr/min/sec form.
                    ISPReturnData.PeakUsageRemainingPerDayDescription = Replace(ISPReturnData.PeakUsageRemainingPerDayDescription, "hr ", ":")
                    ISPReturnData.PeakUsageRemainingPerDayDescription = Replace(ISPReturnData.PeakUsageRemainingPerDayDescription, "min ", ":")
                    ISPReturnData.PeakUsageRemainingPerDayDescription = Replace(ISPReturnData.PeakUsageRemainingPerDayDescription, "sec", "hr")
                    ISPReturnData.TextItemList.Add(New TextItem("Time Left :", ISPReturnData.PeakUsageRemainingDescription))
                    ISPReturnData.TextItemList.Add(New TextItem("Time Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))
                Else
                    ISPReturnData.TextItemList.Add(New TextItem("Usage Left :", ISPReturnData.PeakUsageRemainingDescription))
                    ISPReturnData.TextItemList.Add(New TextItem("Usage Avg. Left :", ISPReturnData.PeakUsageRemainingPerDayDescription))
                End If
                ISPReturnData.TextItemList.Add(New TextItem("Additional Cost :", strAdditionalCost))
            End If


            ProcessAlerts(ConfigurationData, ISPReturnData)

        Catch ex As Exception

            ISPReturnData.ErrorMessage = ex.Message

        End Try

    End Sub

    ''' <summary>
    ''' Converts decimal hours to text, e.g. 2.51 gives "2hr 30min 36sec". Seconds are rounded to
    ''' the nearest whole second, while hours and minutes are floored; a rounded-up 60sec carries
    ''' into the minutes. A negative value reads as its size after a minus sign.
    ''' </summary>
    Public Function ConvertToTime(ByVal DecTime As Single) As String
        ' Recursing on the size keeps the floor steps below working on a non-negative value.
        If DecTime < 0 Then Return "-" & ConvertToTime(-DecTime)
        Dim t_hrs As Integer = Math.Floor(DecTime)
        Dim t_minsDec As Single = (DecTime - t_hrs) * 60
        Dim t_mins As Integer = Math.Floor(t_minsDec)
        Dim t_secsDec As Double = (DecTime - t_hrs - (t_mins / 60)) * 60 * 60
        Dim t_secs As Integer = t_secsDec
        If t_secs = 60 Then t_secs = 0 : t_mins += 1
        ' The carries can cascade: 1.99999 gives 1hr 59min and 59.96sec, which rounds to 60,
        ' carries to 60min and then to "2hr 0min 0sec".
        If t_mins = 60 Then t_mins = 0 : t_hrs += 1
        Return t_hrs & "hr " & t_mins & "min " & t_secs & "sec"
    End Function

End Class
