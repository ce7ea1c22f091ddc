Imports System.IO
Imports UA
Imports Xunit

''' <summary>
''' The tray icon's fetch (HandleThread, run by the timer and both Refresh items) through the ISP
''' stand-in: the new figures are logged and exported, a failed fetch keeps the last good ones.
''' The stats window's redraw timer.
''' </summary>
Public Class TrayTests
    Inherits DataFolderTest

    Public Sub New()
        UATrayIcon.Module1.NewConfigurationData = ISPTests.StubConfiguration("westnet")
        UATrayIcon.Module1.NewConfigurationData.ExportTextLog = True
        UATrayIcon.Module1.NewConfigurationData.ExportDownload = True
        UATrayIcon.Module1.nfiUsage.Icon = New System.Drawing.Icon(GetType(UATrayIcon.Module1).Assembly.GetManifestResourceStream("UATrayIcon.ua16x16.ico"))
    End Sub

    Private Function LogLength() As Long
        Dim LogFile As New FileInfo(GetAppDataPath() & "usageagent.log")
        Return If(LogFile.Exists, LogFile.Length, 0)
    End Function

    <Fact>
    Public Sub FetchReplacesTheFiguresLogsAndExportsThem()
        Dim Old As New ISPReturnData With {.Status = 2}
        UATrayIcon.Module1.ISPReturnData = Old
        UATrayIcon.Module1.HandleThread()
        Dim Fetched As ISPReturnData = UATrayIcon.Module1.ISPReturnData
        Assert.NotSame(Old, Fetched)
        Assert.Equal(2, Fetched.Status)
        Assert.Equal(12345.6, CDbl(Fetched.PeakDownload), 1)
        Assert.Equal(54, LogLength())
        Assert.Contains("12345.6", File.ReadAllText(GetAppDataPath() & "isp.txt"))
    End Sub

    <Fact>
    Public Sub FailedFetchKeepsTheLastGoodFiguresWithTheWarning()
        Dim LastGood As New ISPReturnData With {.Status = 1, .PeakDownload = 100}
        UATrayIcon.Module1.ISPReturnData = LastGood
        UATrayIcon.Module1.NewConfigurationData.ProxyPort = "1" ' nothing listens there
        UATrayIcon.Module1.HandleThread()
        Assert.Same(LastGood, UATrayIcon.Module1.ISPReturnData)
        Assert.True(LastGood.ShowWarning)
        Assert.Equal(2, LastGood.Status)
        Assert.Equal(0, LogLength())
    End Sub

    ' The timer's fetch (on a thread of its own) after a failed one: the failure's empty figures
    ' are not kept as the last good ones.
    <Fact>
    Public Sub FetchAfterAFailedFetchStaysFailed()
        UATrayIcon.Module1.ISPReturnData = New ISPReturnData With {.Status = 3}
        UATrayIcon.Module1.NewConfigurationData.ProxyPort = "1" ' nothing listens there
        UATrayIcon.Module1.nfiUsage.Text = ""
        UATrayIcon.Module1.RetrieveISPStats()
        Dim Until As Date = Now.AddSeconds(20)
        Do Until UATrayIcon.Module1.nfiUsage.Text = "Unknown" Or Now > Until
            Threading.Thread.Sleep(50)
        Loop
        Assert.Equal(3, UATrayIcon.Module1.ISPReturnData.Status)
    End Sub

    ' A redraw that fails every time (an upload capacity of zero) stops the stats window's timer
    ' after its message; the message boxes are closed as soon as they show.
    <Fact>
    Public Sub StatsWindowStopsItsTimerWhenARedrawFails()
        UATrayIcon.Module1.ISPReturnData = Nothing
        UATrayIcon.Module1.NewConfigurationData.RetrieveNICData = True
        UATrayIcon.Module1.NewConfigurationData.IconNICCapacityUp = 0
        Using Stats As New UATrayIcon.frmStats, Closer As New Timer With {.Interval = 100, .Enabled = True}
            AddHandler Closer.Tick, Sub()
                                        For Each Box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                            If Box IsNot Stats Then Box.Close()
                                        Next
                                    End Sub
            Stats.Show()
            Dim Until As Date = Now.AddSeconds(3)
            Do While Now < Until
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            Assert.False(Stats.Timer1.Enabled)
        End Using
    End Sub

End Class
