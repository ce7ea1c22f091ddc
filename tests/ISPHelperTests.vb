Imports UA
Imports Xunit

' Tests share the data folder (uaimage.png) and the process-wide proxy, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Exercises the rollover, usage, alert, text extraction and mail helpers of UA with hand-built
''' data.
''' </summary>
Public Class ISPHelperTests

    <Fact>
    Public Sub RolloverDayTodayIsTheRolloverDateWithNoDaysLeft()
        Dim cfg As New ConfigurationData With {.RolloverDay = Today.Day.ToString}
        Dim ret As New ISPReturnData
        SetRolloverDate(cfg, ret)
        ' A rollover day of today makes today the rollover date, with no days left. The days used
        ' are the whole span since the same day last month: 31 after a 31-day month, 28 after a
        ' 28-day one.
        Assert.Equal(Today, ret.RolloverDate)
        Assert.Equal(0.0F, ret.DaysLeft)
        Assert.Equal(CSng((Today - Today.AddMonths(-1)).TotalDays), ret.DaysUsed)
    End Sub

    <Fact>
    Public Sub RolloverDayPassedMovesToNextMonth()
        Dim cfg As New ConfigurationData With {.RolloverDay = Today.AddDays(-1).Day.ToString}
        Dim ret As New ISPReturnData
        SetRolloverDate(cfg, ret)
        Assert.True(ret.RolloverDate > Today)
        Assert.Equal(1.0F, ret.DaysUsed)
        Assert.Equal(CSng((ret.RolloverDate - Today).TotalDays), ret.DaysLeft)
    End Sub

    <Fact>
    Public Sub UsageGivesPercentRemainingAndPerDay()
        Dim cfg As New ConfigurationData With {.PeakUsageLimit = "4000", .OffpeakAvailable = False}
        Dim ret As New ISPReturnData With {.PeakDownload = 3642.6F, .DaysUsed = 24, .DaysLeft = 6}
        ProcessISPData(cfg, ret)
        ' 3642.6 of 4000 is 91.065%, which is 91.1 to one place. The remaining 357.4 over 6 days
        ' is 59.57 a day, shown as 60. Format uses the culture's decimal sign, so the expected
        ' text is built with it too.
        Assert.Equal(91.1, ret.PeakUsageValue, 1)
        Assert.Equal(Format(357.4, "") & " MB", ret.PeakUsageRemainingDescription)
        Assert.Equal("60 MB/Day (6 Days)", ret.PeakUsageRemainingPerDayDescription)
        Assert.True(ret.PeakNow)
        Assert.False(ret.ShapedNow)
    End Sub

    <Fact>
    Public Sub NoDaysLeftShowsTheWholeRemainderPerDay()
        Dim cfg As New ConfigurationData With {.PeakUsageLimit = "1000", .OffpeakAvailable = False}
        Dim ret As New ISPReturnData With {.PeakDownload = 400, .DaysUsed = 30, .DaysLeft = 0}
        ProcessISPData(cfg, ret)
        ' With 0 days left, the whole 600 MB remaining is shown per day rather than being divided
        ' by zero.
        Assert.Equal("600 MB/Day (0 Days)", ret.PeakUsageRemainingPerDayDescription)
    End Sub

    <Fact>
    Public Sub LimitReachedIsShapedOnlyWhenThePlanShapes()
        Dim cfg As New ConfigurationData With {.PeakUsageLimit = "1000", .OffpeakAvailable = False, .PeakReached = "Charged"}
        Dim ret As New ISPReturnData With {.PeakDownload = 1000}
        ProcessISPData(cfg, ret)
        Assert.False(ret.ShapedNow)
        cfg.PeakReached = "Shaped"
        ' The same data, sitting exactly at its 1000 MB limit, becomes shaped only once
        ' PeakReached is Shaped.
        ProcessISPData(cfg, ret)
        Assert.True(ret.ShapedNow)
    End Sub

    <Fact>
    Public Sub DuringOffpeakHoursOffpeakShapingApplies()
        ' The off-peak window starts this hour and ends two hours later, wrapping past midnight
        ' through Mod 24 (a start at hour 23 ends at 1).
        Dim cfg As New ConfigurationData With {.PeakUsageLimit = "1000", .PeakReached = "Shaped", .OffpeakAvailable = True, _
            .OffpeakStartHour = Now.Hour.ToString, .OffpeakEndHour = ((Now.Hour + 2) Mod 24).ToString, .OffpeakUsageLimit = "4000", .OffpeakReached = "Shaped"}
        Dim ret As New ISPReturnData With {.PeakDownload = 1000, .OffpeakDownload = 3642.6F, .DaysLeft = 10}
        ProcessISPData(cfg, ret)
        Assert.True(ret.OffpeakNow)
        Assert.False(ret.PeakNow)
        Assert.True(ret.PeakShaped)
        ' Peak is at its limit and marked shaped, yet ShapedNow follows the current off-peak
        ' period, which is at 3642.6 of 4000. The remaining 357.4 over 10 days gives 36 a day.
        Assert.False(ret.ShapedNow)
        Assert.Equal(91.1, ret.OffpeakUsageValue, 1)
        Assert.Equal(Format(357.4, "") & " MB", ret.OffpeakUsageRemainingDescription)
        Assert.Equal("36 MB/Day (10 Days)", ret.OffpeakUsageRemainingPerDayDescription)
    End Sub

    <Fact>
    Public Sub AlertsRaiseEachThresholdOnce()
        Dim cfg As New ConfigurationData With {.AlertEnable = True, .OffpeakAvailable = True}
        cfg.AlertValue.Items.AddRange(New Object() {"50%", "80%", "90%"})
        Dim ret As New ISPReturnData With {.PeakUsageValue = 85, .OffpeakUsageValue = 55}
        IO.Directory.CreateDirectory(GetAppDataPath())
        ProcessAlerts(cfg, ret)
        ' A second call with the same figures adds nothing. 85 passes 50% and 80%, and 55 passes
        ' only 50%, which gives counts of 2 and 1.
        ProcessAlerts(cfg, ret)
        IO.File.Delete(GetAppDataPath() & "uaimage.png")
        Assert.Equal(2, cfg.Alert1Count)
        Assert.Equal(1, cfg.Alert2Count)
    End Sub

    <Fact>
    Public Sub ExtractTextTakesOffsetAndOccurrence()
        Dim page As String = "<td headers='planDataU'>12</td><td headers='planDataD'>34</td>"
        Assert.Equal("12", ExtractText(page, "<td headers='planDataU'", 0, ">", "<", 1))
        ' An offset of 20 moves the search past the first cell's '>', so the read returns the
        ' second cell's 34.
        Assert.Equal("34", ExtractText(page, "<td headers='planDataU'", 20, ">", "<", 1))
        ' An empty start string reads from just after the marker, and occurrence 2 takes the
        ' second <B>. A marker that is not found gives an empty string.
        Assert.Equal("2", ExtractText("<B>1</B><B>2</B>", "<B>", 0, "", "</B>", 2))
        Assert.Equal("", ExtractText(page, "<B>", 0, "", "</B>", 1))
    End Sub

    <Fact>
    Public Sub SendMailFailureReturnsFalse()
        ' Loopback port 1 normally refuses the connection, so the send fails and returns False
        ' instead of throwing.
        Assert.False(SendMail("127.0.0.1:1", "user@example.com", "Subject", "Body", False))
    End Sub

End Class
