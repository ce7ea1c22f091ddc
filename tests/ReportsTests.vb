Imports System.IO
Imports System.Windows.Forms
Imports UA
Imports Xunit

''' <summary>
''' UAReports' detailed, daily and monthly tabs over a log written by WriteLog, offpeak hours 2 to 8.
''' </summary>
Public Class ReportsTests
    Inherits DataFolderTest

    ' WriteLog stamps records with today, so each is moved to its date and hour afterwards.
    Private Shared Sub Log(ByVal LogDate As Integer, ByVal LogHour As Byte, ByVal PeakDownload As Single, ByVal NICDownKB As Double, Optional ByVal PeakUpload As Single = 0)
        ' WriteLog appends a 54-byte record; the NIC figure is given here in KB and is passed
        ' multiplied by 1024.
        Dim Fetched As New ISPReturnData
        Fetched.PeakDownload = PeakDownload
        Fetched.PeakUpload = PeakUpload
        WriteLog(Fetched, True, NICDownKB * 1024, 1024)
        Using LogStream As New FileStream(GetAppDataPath() & "usageagent.log", FileMode.Open)
            ' Records are 54 bytes each, so 54 back from the end is the start of the record just
            ' appended, where the Integer date and then the Byte hour are overwritten.
            LogStream.Seek(-54, SeekOrigin.End)
            Dim LogWriter As New BinaryWriter(LogStream)
            LogWriter.Write(LogDate)
            LogWriter.Write(LogHour)
        End Using
    End Sub

    ' Answers Yes to each message box the action shows.
    Private Shared Sub Answer(ByVal Action As Action)
        ' A Forms timer ticks on the UI message loop, so it fires while a modal box shown by
        ' Action is pumping messages. ToArray snapshots OpenForms first, because setting
        ' DialogResult closes a box and changes that collection.
        Dim Answerer As New Timer With {.Interval = 300, .Enabled = True}
        AddHandler Answerer.Tick, Sub()
                                      For Each Box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                          If Box.Modal Then Box.DialogResult = DialogResult.Yes
                                      Next
                                  End Sub
        Action()
        ' Disposing stops the timer, so it cannot answer boxes shown by later steps.
        Answerer.Dispose()
    End Sub

    Private Shared Function Cells(ByVal Grid As DataGridView, ByVal RowIndex As Integer, ParamArray Columns() As Integer) As String()
        Return Columns.Select(Function(c) CStr(Grid.Rows(RowIndex).Cells(c).Value)).ToArray()
    End Function

    <Fact>
    Public Sub ReportTabsSumTheLogPeakAndOffpeakApart()
        Dim Settings As New ConfigurationData
        Settings.OffpeakStartHour = "2"
        Settings.OffpeakEndHour = "8"
        SaveConfiguration(Settings, True, 0, 0)
        ' Each record's NIC figure grows on the one before. Hour 3 on the 28th is inside the
        ' 2-to-8 window, so its rise of 3048 − 1000 = 2048 KB is the 2.00 MB offpeak. The hour-12
        ' rise of 4072 − 3048 = 1024 KB is the 1.00 MB peak.
        Log(20261127, 10, 100, 1000)
        Log(20261128, 3, 150, 3048)
        Log(20261128, 12, 180, 4072)
        ' Hour 1 on the 1st is outside offpeak and adds nothing (4072 − 4072). The noon rise of
        ' 4584 − 4072 = 512 KB gives the 1st's 0.50 MB.
        Log(20261201, 1, 5, 4072, 1)
        Log(20261201, 12, 30, 4584, 3)

        Using Reports As New UAReports.frmReports
            Reports.Show()
            ' The 1st has no day before it, so its Detailed totals are its newest figures.
            Assert.Equal({"Totals", "30.00 MB", "3.00 MB"}, Cells(Reports.dgvDetailed, 3, 0, 2, 3))
            Reports.TabControl1.SelectedIndex = 1
            ' Newest day first; a day is its last figure less the day before's, but not on the 1st.
            Assert.Equal(5, Reports.dgvDaily.Rows.Count)
            Assert.Equal({Format(New Date(2026, 12, 1), ""), "30 MB", "0.50 MB", "0.00 MB"}, Cells(Reports.dgvDaily, 0, 0, 1, 3, 7))
            ' The 28th's peak is 180 − 100 = 80 MB.
            Assert.Equal({Format(New Date(2026, 11, 28), ""), "80 MB", "1.00 MB", "2.00 MB"}, Cells(Reports.dgvDaily, 1, 0, 1, 3, 7))
            Assert.Equal({"100 MB", "0.00 MB"}, Cells(Reports.dgvDaily, 2, 1, 3))
            ' Daily totals sum the days, 30 + 80 + 100 = 210 MB, and the NIC rises, 0.50 + 1.00 =
            ' 1.50 MB peak and 2.00 MB offpeak.
            Assert.Equal({"Totals", "210 MB", "1.50 MB", "2.00 MB"}, Cells(Reports.dgvDaily, 4, 0, 1, 3, 7))

            Reports.TabControl1.SelectedIndex = 2
            Assert.Equal(4, Reports.dgvMonthly.Rows.Count)
            Assert.Equal({Format(New Date(2026, 12, 1), "MMM yyyy"), "30 MB", "0.50 MB"}, Cells(Reports.dgvMonthly, 0, 0, 1, 3))
            ' November shows its last figure, 180 MB, not a sum of its days.
            Assert.Equal({Format(New Date(2026, 11, 1), "MMM yyyy"), "180 MB", "1.00 MB", "2.00 MB"}, Cells(Reports.dgvMonthly, 1, 0, 1, 3, 7))
            Assert.Equal({"Totals", "210 MB", "1.50 MB", "2.00 MB"}, Cells(Reports.dgvMonthly, 3, 0, 1, 3, 7))
        End Using
    End Sub

    ' The logger goes on writing while the reports are open.
    <Fact>
    Public Sub DeleteAndDailyTabFollowRecordsLoggedAfterTheFormOpened()
        SaveConfiguration(New ConfigurationData, True, 0, 0)
        Log(20261127, 10, 100, 1000)
        Log(20261128, 3, 150, 3048)
        Log(20261128, 12, 180, 4072)

        Using Reports As New UAReports.frmReports
            Reports.Show()
            ' This record is written after the form loaded its rows, yet the delete and the daily
            ' tab must both take it in.
            Log(20261129, 1, 200, 4584)
            Reports.dgvDetailed.CurrentCell = Reports.dgvDetailed.Rows(1).Cells(2)
            Assert.Equal("150 MB", Reports.dgvDetailed.CurrentCell.Value)
            ' Any box the delete shows is answered Yes. This removes the 150 MB record of the
            ' 28th, so the file keeps the 100, 180 and 200 MB records at offsets 0, 54 and 108,
            ' with peak download 14 bytes into each.
            Answer(AddressOf Reports.btnDelete.PerformClick)
            Answer(Sub() Reports.TabControl1.SelectedIndex = 1)
            ' 200 − 180 = 20 MB proves that the record logged after opening is read and that the
            ' deleted 150 MB figure plays no part.
            Assert.Equal({Format(New Date(2026, 11, 29), ""), "20 MB"}, Cells(Reports.dgvDaily, 0, 0, 1))
        End Using
        Dim Logged As Byte() = File.ReadAllBytes(GetAppDataPath() & "usageagent.log")
        Assert.Equal({100.0F, 180.0F, 200.0F}, {0, 54, 108}.Select(Function(Start) BitConverter.ToSingle(Logged, Start + 14)))
    End Sub

End Class
