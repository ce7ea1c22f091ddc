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
        Dim Fetched As New ISPReturnData
        Fetched.PeakDownload = PeakDownload
        Fetched.PeakUpload = PeakUpload
        WriteLog(Fetched, True, NICDownKB * 1024, 1024)
        Using LogStream As New FileStream(GetAppDataPath() & "usageagent.log", FileMode.Open)
            LogStream.Seek(-54, SeekOrigin.End)
            Dim LogWriter As New BinaryWriter(LogStream)
            LogWriter.Write(LogDate)
            LogWriter.Write(LogHour)
        End Using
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
        Log(20261127, 10, 100, 1000)
        Log(20261128, 3, 150, 3048)
        Log(20261128, 12, 180, 4072)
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
            Assert.Equal({Format(New Date(2026, 11, 28), ""), "80 MB", "1.00 MB", "2.00 MB"}, Cells(Reports.dgvDaily, 1, 0, 1, 3, 7))
            Assert.Equal({"100 MB", "0.00 MB"}, Cells(Reports.dgvDaily, 2, 1, 3))
            Assert.Equal({"Totals", "210 MB", "1.50 MB", "2.00 MB"}, Cells(Reports.dgvDaily, 4, 0, 1, 3, 7))

            Reports.TabControl1.SelectedIndex = 2
            Assert.Equal(4, Reports.dgvMonthly.Rows.Count)
            Assert.Equal({Format(New Date(2026, 12, 1), "MMM yyyy"), "30 MB", "0.50 MB"}, Cells(Reports.dgvMonthly, 0, 0, 1, 3))
            Assert.Equal({Format(New Date(2026, 11, 1), "MMM yyyy"), "180 MB", "1.00 MB", "2.00 MB"}, Cells(Reports.dgvMonthly, 1, 0, 1, 3, 7))
            Assert.Equal({"Totals", "210 MB", "1.50 MB", "2.00 MB"}, Cells(Reports.dgvMonthly, 3, 0, 1, 3, 7))
        End Using
    End Sub

End Class
