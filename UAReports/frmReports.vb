' Shows a usage log of fixed-size binary records in three grids, and lets the user edit, delete
' and purge those records. GetUniqueLogDate scans the file into a sorted list of logged dates.
' maketable (the daily and monthly tabs) and the date combo box both index by that list, so it is
' rebuilt before either reads records. RefreshDetailed walks the file backwards for the date
' picked in cboDate, fills dgvDetailed and stores each row's byte offset in RowId. btnDelete_Click
' and dgvDetailed_CellValueChanged use RowId to find the record to drop or overwrite, then call
' RefreshDetailed again. In every report, the same off-peak rule from the loaded configuration
' decides which pair of columns a record's last two values count toward.
Option Explicit On


Imports UA.Module1

''' <summary>
''' Every reader and writer here treats a record as 54 bytes: an Int32 date as yyyyMMdd, hour,
''' minute and second bytes, an Int32, three more time bytes, four Singles, two Doubles and two
''' Singles. The seeks by 9, 14, 16, 50, 54, 58 and 108 all follow from that layout, so a change to
''' it must reach each of them.
''' </summary>
Public Class frmReports

    ''' <summary>
    ''' Folder prefix joined directly to file names such as usageagent.log, usageagent.cfg and
    ''' usageagent_temp.log.
    ''' </summary>
    Private AppDataPath As String = GetAppDataPath()
    ''' <summary>
    ''' Distinct logged dates as boxed Integers in yyyyMMdd form, sorted ascending by
    ''' GetUniqueLogDate. maketable sizes its arrays from this list and finds each record's slot
    ''' with BinarySearch, which needs that ascending order.
    ''' </summary>
    Private LogDateArray As New ArrayList
    ''' <summary>
    ''' For each detail row of dgvDetailed, in the same order, the byte offset of the record from
    ''' the start of the file, so records appended since the grid was filled do not move it.
    ''' </summary>
    Private RowId As New ArrayList
    ''' <summary>
    ''' Filled by LoadConfiguration in Load. Its off-peak start hour, end hour and usage limit are
    ''' read through Val in all three reports.
    ''' </summary>
    Private NewConfigurationData As New UA.ConfigurationData
    Private BoldFont As New Font("Tahoma", 8.25, FontStyle.Bold)
    ''' <summary>
    ''' Starts True, so dgvDetailed_CellValueChanged writes nothing to the file until the first
    ''' RefreshDetailed has finished filling the grid.
    ''' </summary>
    Private FormInitialising As Boolean = True

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        Dim NewAbout As New UA.frmAbout
        NewAbout.ShowDialog()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' maketable acts only on index 1 (daily) and index 2 (monthly), so selecting index 0 or 3
        ' calls it to no effect.
        If TabControl1.SelectedIndex > 3 Then
            Exit Sub
        Else
            maketable()
        End If
    End Sub

    Private Sub cboMonths_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMonths.SelectedIndexChanged
        ' Index 0 is the blank first item added in Load, so the purge button is enabled only once
        ' a real period is chosen.
        If cboMonths.SelectedIndex < 1 Then
            btnPurge.Enabled = False
        Else
            btnPurge.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the daily or monthly report for the selected tab by reading the log from its newest
    ''' record back to its oldest. It keeps, per date or month, the newest reading of the four
    ''' cumulative values, and sums the last two Singles of each record into an off-peak or normal
    ''' pair.
    ''' </summary>
    Sub maketable()
        Try
            Cursor = Cursors.WaitCursor

            ' Nine columns: the label followed by eight usage columns, reused for every row
            ' including the blank and totals rows.
            Dim row(8) As String
            Dim i, x As Integer
            Dim DownloadKB(), DownloadMB(), UploadKB(), UploadMB(), DownloadKBOffpeak(), DownloadMBOffpeak(), UploadKBOffpeak(), UploadMBOffpeak() As Single
            Dim SumHourDownloadMB, SumHourUploadMB, SumHourDownloadKB, SumHourUploadKB, SumHourDownloadMBOffpeak, SumHourUploadMBOffpeak, SumHourDownloadKBOffpeak, SumHourUploadKBOffpeak As Single
            Dim HourDownloadMB, HourUploadMB, HourDownloadKB, HourUploadKB As Single
            ' Kept as text so an unset slot can be told apart from a real reading of zero. Each
            ' holds the newest value seen for its date or month.
            Dim LastDownloadMB(), LastUploadMB(), LastDownloadKB(), LastUploadKB() As String

            'daily + totals of daily
            If TabControl1.SelectedIndex = 1 Then
                ' DoEvents lets the cleared grid and the wait cursor be painted before the file is
                ' read.
                dgvDaily.Rows.Clear()
                Application.DoEvents()
                ' Dates logged since the form loaded are read in too.
                GetUniqueLogDate()
                ' Every per-date array has one slot per entry of LogDateArray, so slot i is for
                ' the date at LogDateArray(i).
                ReDim LastDownloadKB(LogDateArray.Count - 1)
                ReDim DownloadKB(LogDateArray.Count - 1)
                ReDim LastDownloadMB(LogDateArray.Count - 1)
                ReDim DownloadMB(LogDateArray.Count - 1)

                ReDim LastUploadKB(LogDateArray.Count - 1)
                ReDim UploadKB(LogDateArray.Count - 1)
                ReDim LastUploadMB(LogDateArray.Count - 1)
                ReDim UploadMB(LogDateArray.Count - 1)


                ReDim DownloadKBOffpeak(LogDateArray.Count - 1)
                ReDim DownloadMBOffpeak(LogDateArray.Count - 1)

                ReDim UploadKBOffpeak(LogDateArray.Count - 1)
                ReDim UploadMBOffpeak(LogDateArray.Count - 1)


                ' FileShare.ReadWrite allows the file to stay open for writing elsewhere while it
                ' is read here.
                Dim filestr As New System.IO.FileStream(AppDataPath & "usageagent.log", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                Dim LogReader As New System.IO.BinaryReader(filestr)
                ' Reading starts at the start of the last record, so records come newest first.
                filestr.Seek(-54, IO.SeekOrigin.End)

                Dim Datetxt As Integer
                Do While filestr.Position >= 0

                    Dim LogHour As Integer

                    Datetxt = LogReader.ReadInt32() 'Get Date

                    LogHour = LogReader.ReadByte 'Get Hour
                    ' This finds the date's slot in the ascending LogDateArray; the list was
                    ' rebuilt just above from this same file.
                    i = LogDateArray.BinarySearch(Datetxt) 'Get Position

                    ' Skips the minute and second bytes, the Int32 and the three further time
                    ' bytes (2 + 4 + 3 = 9), landing on the four Singles.
                    filestr.Seek(9, IO.SeekOrigin.Current)

                    HourDownloadMB = LogReader.ReadSingle()
                    HourUploadMB = LogReader.ReadSingle()
                    HourDownloadKB = LogReader.ReadSingle()
                    HourUploadKB = LogReader.ReadSingle()

                    ' Because the scan runs backwards, the first record met for a date is that
                    ' date's newest, so only that one is kept.
                    If LastDownloadMB(i) = "" Then
                        LastDownloadMB(i) = Format(HourDownloadMB)
                    End If
                    If LastUploadMB(i) = "" Then
                        LastUploadMB(i) = Format(HourUploadMB)
                    End If
                    If LastDownloadKB(i) = "" Then
                        LastDownloadKB(i) = Format(HourDownloadKB)
                    End If
                    If LastUploadKB(i) = "" Then
                        LastUploadKB(i) = Format(HourUploadKB)
                    End If

                    ' Skips the two Doubles (16 bytes), leaving the position at the last two
                    ' Singles of the record.
                    filestr.Seek(16, IO.SeekOrigin.Current)

                    Dim Offpeak As Boolean = False

                    'DefaultOffpeakStartHour, DefaultOffpeakEndHour, DefaultOffpeakUsageLimit
                    If Val(NewConfigurationData.OffpeakStartHour) <> 0 Or Val(NewConfigurationData.OffpeakEndHour) <> 0 Then
                        If LogHour >= Val(NewConfigurationData.OffpeakStartHour) And LogHour < Val(NewConfigurationData.OffpeakEndHour) Then
                            If Val(NewConfigurationData.OffpeakUsageLimit) = 0 Then
                                Offpeak = True
                            Else
                                ' When a limit is set, a record still counts as off-peak only
                                ' while its third cumulative value is below the limit. With a
                                ' limit of 500, a reading of 499 qualifies and 500 does not.
                                If HourDownloadKB < Val(NewConfigurationData.OffpeakUsageLimit) Then
                                    Offpeak = True
                                Else
                                    Offpeak = False
                                End If
                            End If
                        Else
                            Offpeak = False
                        End If
                    End If

                    ' The record's last two Singles go to the off-peak pair or to the normal pair;
                    ' each record adds to exactly one of the two.
                    If Offpeak = True Then
                        DownloadKBOffpeak(i) += LogReader.ReadSingle()
                        UploadKBOffpeak(i) += LogReader.ReadSingle()
                    Else
                        DownloadMBOffpeak(i) += LogReader.ReadSingle()
                        UploadMBOffpeak(i) += LogReader.ReadSingle()
                    End If

                    ' After a full read, the position is at the end of the current record. Going
                    ' back 108 lands on the start of the previous record, which exists only if the
                    ' current record starts at 54 or later.
                    If filestr.Position >= 108 Then
                        filestr.Seek(-108, IO.SeekOrigin.Current) 'Skip back one record
                    Else
                        Exit Do
                    End If

                Loop

                'Close Log file
                LogReader.Close()
                filestr.Close()

                dgvDaily.SuspendLayout()

                ' Walks the dates newest first, so the grid lists the latest day at the top.
                For i = LogDateArray.Count - 1 To 0 Step -1

                    ' An empty format string gives the general date form, which Load also uses for
                    ' cboDate items.
                    row(0) = Format(Date.ParseExact(LogDateArray.Item(i).ToString, "yyyyMMdd", Nothing), "")

                    ' The stored values are cumulative. On the first of a month, or for the oldest
                    ' logged date, the day's newest value is its usage. Otherwise the usage is the
                    ' difference from the previous logged date in the list, not necessarily the
                    ' calendar day before. Example: newest reading 120 today and 100 on the prior
                    ' logged date gives 20.
                    If Microsoft.VisualBasic.Right(LogDateArray.Item(i).ToString, 2) = "01" Or i = 0 Then
                        DownloadMB(i) = CSng(LastDownloadMB(i))
                        UploadMB(i) = CSng(LastUploadMB(i))
                        DownloadKB(i) = CSng(LastDownloadKB(i))
                        UploadKB(i) = CSng(LastUploadKB(i))
                    Else
                        ' Val turns the stored text back into numbers; an unset slot gives 0.
                        DownloadMB(i) = Val(LastDownloadMB(i)) - Val(LastDownloadMB(i - 1))
                        UploadMB(i) = Val(LastUploadMB(i)) - Val(LastUploadMB(i - 1))
                        DownloadKB(i) = Val(LastDownloadKB(i)) - Val(LastDownloadKB(i - 1))
                        UploadKB(i) = Val(LastUploadKB(i)) - Val(LastUploadKB(i - 1))
                    End If

                    row(1) = DownloadMB(i) & " MB"
                    row(2) = UploadMB(i) & " MB"
                    ' The summed last two Singles are divided by 1024 for display. For example, a
                    ' sum of 2048 is shown as 2.00 MB.
                    row(3) = Format(DownloadMBOffpeak(i) / 1024, "0.00") & " MB"
                    row(4) = Format(UploadMBOffpeak(i) / 1024, "0.00") & " MB"
                    row(5) = DownloadKB(i) & " MB"
                    row(6) = UploadKB(i) & " MB"
                    row(7) = Format(DownloadKBOffpeak(i) / 1024, "0.00") & " MB"
                    row(8) = Format(UploadKBOffpeak(i) / 1024, "0.00") & " MB"
                    dgvDaily.Rows.Add(row)

                    ' Bold cell fonts are set only when UnixDetected is False.
                    If UnixDetected() = False Then
                        dgvDaily.Rows(dgvDaily.Rows.Count - 1).Cells(0).Style.Font = BoldFont
                    End If

                Next i

                'Add blank line and column headers to totals
                row(0) = ""
                row(1) = ""
                row(2) = ""
                row(3) = ""
                row(4) = ""
                row(5) = ""
                row(6) = ""
                row(7) = ""
                row(8) = ""
                dgvDaily.Rows.Add(row)

                'Add Totals
                row(0) = "Totals"
                ' Totals add every date's derived daily usage and its off-peak and normal sums,
                ' across all dates in the log.
                For x = 0 To LogDateArray.Count - 1
                    SumHourDownloadMB += DownloadMB(x)
                    SumHourUploadMB += UploadMB(x)
                    SumHourDownloadKB += DownloadKB(x)
                    SumHourUploadKB += UploadKB(x)
                    SumHourDownloadMBOffpeak += DownloadMBOffpeak(x)
                    SumHourUploadMBOffpeak += UploadMBOffpeak(x)
                    SumHourDownloadKBOffpeak += DownloadKBOffpeak(x)
                    SumHourUploadKBOffpeak += UploadKBOffpeak(x)

                Next
                row(1) = SumHourDownloadMB & " MB"
                row(2) = SumHourUploadMB & " MB"
                row(3) = Format(SumHourDownloadMBOffpeak / 1024, "0.00") & " MB"
                row(4) = Format(SumHourUploadMBOffpeak / 1024, "0.00") & " MB"
                row(5) = SumHourDownloadKB & " MB"
                row(6) = SumHourUploadKB & " MB"
                row(7) = Format(SumHourDownloadKBOffpeak / 1024, "0.00") & " MB"
                row(8) = Format(SumHourUploadKBOffpeak / 1024, "0.00") & " MB"

                dgvDaily.Rows.Add(row)

                'Bold Total row
                For i = 0 To 8
                    If UnixDetected() = False Then
                        dgvDaily.Rows(dgvDaily.Rows.Count - 1).Cells(i).Style.Font = BoldFont
                    End If
                Next

                dgvDaily.ResumeLayout()
                dgvDaily.Invalidate()

            ElseIf TabControl1.SelectedIndex = 2 Then

                ' The monthly branch groups records by the first six digits of the date (year and
                ' month), using the same backward scan.
                dgvMonthly.Rows.Clear()
                Application.DoEvents()
                GetUniqueLogDate()
                Dim MonthArray As New ArrayList
                Dim Month As String = ""
                Dim PrevMonth As String = ""

                'Get the unique months
                For x = 0 To LogDateArray.Count - 1

                    Month = Microsoft.VisualBasic.Left(LogDateArray.Item(x).ToString, 6)
                    If x = 0 Then
                        MonthArray.Add(Month)
                    Else
                        If Month <> PrevMonth Then
                            MonthArray.Add(Month)
                        End If
                    End If

                    PrevMonth = Month

                Next x

                'Add last of day on last loop for totals
                If MonthArray.Count > 0 And Month <> PrevMonth Then
                    LogDateArray.Add(Month)
                End If

                ' The monthly arrays are sized by the number of months, with slot i matching
                ' MonthArray(i).
                ReDim LastDownloadMB(MonthArray.Count - 1)
                ReDim LastUploadMB(MonthArray.Count - 1)
                ReDim DownloadMBOffpeak(MonthArray.Count - 1)
                ReDim UploadMBOffpeak(MonthArray.Count - 1)

                ReDim LastDownloadKB(MonthArray.Count - 1)
                ReDim LastUploadKB(MonthArray.Count - 1)
                ReDim DownloadKBOffpeak(MonthArray.Count - 1)
                ReDim UploadKBOffpeak(MonthArray.Count - 1)

                Dim filestr As New System.IO.FileStream(AppDataPath & "usageagent.log", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                Dim LogReader As New System.IO.BinaryReader(filestr)
                filestr.Seek(-54, IO.SeekOrigin.End)

                Dim Datetxt As Integer
                Dim MonthKey As String

                Do While filestr.Position >= 0

                    Dim LogHour As Integer


                    Datetxt = LogReader.ReadInt32() 'Get Date
                    ' The month key is the yyyyMM text prefix of the record's date. It matches the
                    ' strings stored in MonthArray, which BinarySearch compares as text in
                    ' ascending order.
                    MonthKey = Microsoft.VisualBasic.Left(Datetxt.ToString, 6)
                    LogHour = LogReader.ReadByte 'Get Hour
                    i = MonthArray.BinarySearch(MonthKey) 'Get Position

                    filestr.Seek(9, IO.SeekOrigin.Current)

                    HourDownloadMB = LogReader.ReadSingle()
                    HourUploadMB = LogReader.ReadSingle()
                    HourDownloadKB = LogReader.ReadSingle()
                    HourUploadKB = LogReader.ReadSingle()

                    ' The first record met for a month in the backward scan is its newest, and its
                    ' cumulative values are shown as that month's usage.
                    If LastDownloadMB(i) = "" Then
                        LastDownloadMB(i) = Format(HourDownloadMB)
                    End If
                    If LastUploadMB(i) = "" Then
                        LastUploadMB(i) = Format(HourUploadMB)
                    End If
                    If LastDownloadKB(i) = "" Then
                        LastDownloadKB(i) = Format(HourDownloadKB)
                    End If
                    If LastUploadKB(i) = "" Then
                        LastUploadKB(i) = Format(HourUploadKB)
                    End If

                    filestr.Seek(16, IO.SeekOrigin.Current)
                    Dim Offpeak As Boolean = False

                    'DefaultOffpeakStartHour, DefaultOffpeakEndHour, DefaultOffpeakUsageLimit
                    If Val(NewConfigurationData.OffpeakStartHour) <> 0 Or Val(NewConfigurationData.OffpeakEndHour) <> 0 Then
                        If LogHour >= Val(NewConfigurationData.OffpeakStartHour) And LogHour < Val(NewConfigurationData.OffpeakEndHour) Then
                            If Val(NewConfigurationData.OffpeakUsageLimit) = 0 Then
                                Offpeak = True
                            Else
                                If HourDownloadKB < Val(NewConfigurationData.OffpeakUsageLimit) Then
                                    Offpeak = True
                                Else
                                    Offpeak = False
                                End If
                            End If
                        Else
                            Offpeak = False
                        End If
                    End If

                    If Offpeak = True Then
                        DownloadKBOffpeak(i) += LogReader.ReadSingle()
                        UploadKBOffpeak(i) += LogReader.ReadSingle()
                    Else
                        DownloadMBOffpeak(i) += LogReader.ReadSingle()
                        UploadMBOffpeak(i) += LogReader.ReadSingle()
                    End If
                    If filestr.Position >= 108 Then
                        filestr.Seek(-108, IO.SeekOrigin.Current) 'Skip back one record
                    Else
                        Exit Do
                    End If

                Loop

                'Close Log file
                LogReader.Close()
                filestr.Close()

                dgvMonthly.SuspendLayout()
                ' The grid is cleared again here, just before it is refilled.
                dgvMonthly.Rows.Clear()


                For i = MonthArray.Count - 1 To 0 Step -1

                    ' Appending "01" turns the yyyyMM key into the first day of that month, shown
                    ' as an abbreviated month name and year.
                    row(0) = Format(Date.ParseExact(MonthArray.Item(i).ToString & "01", "yyyyMMdd", Nothing), "MMM yyyy")
                    ' Unlike the daily tab, the monthly values are shown directly, with no
                    ' subtraction between months.
                    row(1) = LastDownloadMB(i) & " MB"
                    row(2) = LastUploadMB(i) & " MB"
                    row(3) = Format(DownloadMBOffpeak(i) / 1024, "0.00") & " MB"
                    row(4) = Format(UploadMBOffpeak(i) / 1024, "0.00") & " MB"
                    row(5) = LastDownloadKB(i) & " MB"
                    row(6) = LastUploadKB(i) & " MB"
                    row(7) = Format(DownloadKBOffpeak(i) / 1024, "0.00") & " MB"
                    row(8) = Format(UploadKBOffpeak(i) / 1024, "0.00") & " MB"
                    dgvMonthly.Rows.Add(row)

                    If UnixDetected() = False Then
                        dgvMonthly.Rows(dgvMonthly.Rows.Count - 1).Cells(0).Style.Font = BoldFont
                    End If

                Next i

                'Add blank line and column headers to totals
                row(0) = ""
                row(1) = ""
                row(2) = ""
                row(3) = ""
                row(4) = ""
                row(5) = ""
                row(6) = ""
                row(7) = ""
                row(8) = ""
                dgvMonthly.Rows.Add(row)

                'Add Totals
                row(0) = "Totals"
                For x = 0 To MonthArray.Count - 1
                    ' These slots hold text, which is converted to Single as it is added.
                    SumHourDownloadMB += LastDownloadMB(x)
                    SumHourUploadMB += LastUploadMB(x)
                    SumHourDownloadKB += LastDownloadKB(x)
                    SumHourUploadKB += LastUploadKB(x)
                    SumHourDownloadMBOffpeak += DownloadMBOffpeak(x)
                    SumHourUploadMBOffpeak += UploadMBOffpeak(x)
                    SumHourDownloadKBOffpeak += DownloadKBOffpeak(x)
                    SumHourUploadKBOffpeak += UploadKBOffpeak(x)

                Next
                row(1) = SumHourDownloadMB & " MB"
                row(2) = SumHourUploadMB & " MB"
                row(3) = Format(SumHourDownloadMBOffpeak / 1024, "0.00") & " MB"
                row(4) = Format(SumHourUploadMBOffpeak / 1024, "0.00") & " MB"
                row(5) = SumHourDownloadKB & " MB"
                row(6) = SumHourUploadKB & " MB"
                row(7) = Format(SumHourDownloadKBOffpeak / 1024, "0.00") & " MB"
                row(8) = Format(SumHourUploadKBOffpeak / 1024, "0.00") & " MB"

                dgvMonthly.Rows.Add(row)

                'Bold Total row
                For i = 0 To 8
                    If UnixDetected() = False Then
                        dgvMonthly.Rows(dgvMonthly.Rows.Count - 1).Cells(i).Style.Font = BoldFont
                    End If
                Next

                dgvMonthly.ResumeLayout()
                dgvMonthly.Invalidate()


            End If

            ' Leaving here still runs the Finally block, so the cursor is always restored.
            Exit Sub
        Catch ex As Exception
            ' FileClose closes files opened through the Visual Basic FileOpen functions, not the
            ' FileStream objects opened above.
            FileClose()
            MessageBox.Show(ex.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub cboDate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDate.SelectedIndexChanged
        ' A new date in cboDate rebuilds the detailed grid; this also fires when Load or
        ' btnPurge_Click set SelectedIndex.
        RefreshDetailed()

    End Sub

    ''' <summary>
    ''' Fills dgvDetailed with every record for the date in cboDate, newest first. It then adds a
    ''' baseline row from the previous day's newest record, a blank row and a totals row. RowId is
    ''' rebuilt alongside, so index n gives the file offset of grid row n, for record rows only.
    ''' </summary>
    Sub RefreshDetailed()

        Try
            dgvDetailed.Rows.Clear()

            Cursor = Cursors.WaitCursor

            ' This keeps dgvDetailed_CellValueChanged from writing back to the file while rows are
            ' added; the Finally block clears it.
            FormInitialising = True

            Application.DoEvents()

            ' The date text is turned into the same yyyyMMdd integer stored in each record, so the
            ' two can be compared directly.
            Dim SelectedDate As Integer = (Format(CDate(cboDate.Text), "yyyyMMdd"))
            ' This is the calendar day before, not the previous logged date.
            Dim PreviousDate As Integer = (Format(CDate(cboDate.Text).AddDays(-1), "yyyyMMdd"))
            Dim DateFound As Boolean = False

            Dim row(9) As String
            Dim DateRowCount As Integer

            Dim DownloadMB, UploadMB, DownloadKB, UploadKB, DownloadNIC, UploadNIC As Single
            Dim DayStartDownloadMB, DayStartUploadMB, DayStartDownloadKB, DayStartUploadKB As Double
            Dim DayEndDownloadMB, DayEndUploadMB, DayEndDownloadKB, DayEndUploadKB As Double
            Dim SumHourDownloadMBOffpeak, SumHourUploadMBOffpeak, SumHourDownloadKBOffpeak, SumHourUploadKBOffpeak As Double

            Dim filestr As New System.IO.FileStream(AppDataPath & "usageagent.log", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            Dim LogReader As New System.IO.BinaryReader(filestr)

            dgvDetailed.SuspendLayout()
            RowId.Clear()

            ' The scan starts at the start of the last record and moves back through the file.
            filestr.Seek(-54, IO.SeekOrigin.End)

            Dim ISPHour, ISPMinute, ISPSecond, PreviousHour, PreviousMinute, PreviousSecond, Datetxt As Integer
            Dim CurrentHour, CurrentSeconds, CurrentMinute As Byte
            Dim PreviousISPHour, PreviousISPMinute, PreviousISPSecond As Byte
            Dim PreviousDownloadMB, PreviousDownloadKB, PreviousUploadMB, PreviousUploadKB As Single
            Dim Offpeak As Boolean

            Do While filestr.Position >= 0

                Datetxt = LogReader.ReadInt32() 'Get Date

                ' Records of the selected date are read in full, so the position ends at the next
                ' record's start.
                If Datetxt = SelectedDate Then
                    CurrentHour = LogReader.ReadByte
                    CurrentMinute = LogReader.ReadByte
                    CurrentSeconds = LogReader.ReadByte
                    ' The unnamed Int32 is read and discarded.
                    LogReader.ReadInt32()

                    ISPHour = LogReader.ReadByte
                    ISPMinute = LogReader.ReadByte
                    ISPSecond = LogReader.ReadByte

                    DownloadMB = LogReader.ReadSingle()
                    UploadMB = LogReader.ReadSingle()
                    DownloadKB = LogReader.ReadSingle()
                    UploadKB = LogReader.ReadSingle()

                    ' The two Doubles are read and discarded; only the last two Singles are shown.
                    LogReader.ReadDouble()
                    LogReader.ReadDouble()
                    DownloadNIC = LogReader.ReadSingle()
                    UploadNIC = LogReader.ReadSingle()

                    ' The position is now at the end of the record, so subtracting 54 gives its
                    ' start offset, which is what RowId stores.
                    RowId.Add(filestr.Position - 54)
                    row(0) = Format(CurrentHour, "00") & ":" & Format(CurrentMinute, "00") & ":" & Format(CurrentSeconds, "00")
                    row(1) = Format(ISPHour, "00") & ":" & Format(ISPMinute, "00") & ":" & Format(ISPSecond, "00")

                    Offpeak = False
                    'DefaultOffpeakStartHour, DefaultOffpeakEndHour, DefaultOffpeakUsageLimit
                    If Val(NewConfigurationData.OffpeakStartHour) <> 0 Or Val(NewConfigurationData.OffpeakEndHour) <> 0 Then
                        If CurrentHour >= Val(NewConfigurationData.OffpeakStartHour) And CurrentHour < Val(NewConfigurationData.OffpeakEndHour) Then
                            If Val(NewConfigurationData.OffpeakUsageLimit) = 0 Then
                                Offpeak = True
                            Else
                                If DownloadKB < Val(NewConfigurationData.OffpeakUsageLimit) Then
                                    Offpeak = True
                                Else
                                    Offpeak = False
                                End If
                            End If
                        Else
                            Offpeak = False
                        End If
                    End If

                    ' The last two Singles fill columns 4 and 5 for normal records, or columns 8
                    ' and 9 for off-peak ones. The unused pair shows "-", which
                    ' dgvDetailed_CellValueChanged later tests to tell which pair holds the
                    ' values.
                    If Offpeak = True Then

                        row(4) = "-"
                        row(5) = "-"
                        row(8) = Format(DownloadNIC / 1024, "0.00") & " MB"
                        row(9) = Format(UploadNIC / 1024, "0.00") & " MB"

                        SumHourDownloadKBOffpeak += DownloadNIC
                        SumHourUploadKBOffpeak += UploadNIC
                    Else
                        row(4) = Format(DownloadNIC / 1024, "0.00") & " MB"
                        row(5) = Format(UploadNIC / 1024, "0.00") & " MB"

                        row(8) = "-"
                        row(9) = "-"
                        SumHourDownloadMBOffpeak += DownloadNIC
                        SumHourUploadMBOffpeak += UploadNIC
                    End If

                    'Get first value of day
                    DateRowCount += 1
                    If DateRowCount = 1 Then
                        DayStartDownloadMB = DownloadMB
                        DayStartUploadMB = UploadMB
                        DayStartDownloadKB = DownloadKB
                        DayStartUploadKB = UploadKB
                    End If

                    row(2) = DownloadMB & " MB"
                    row(3) = UploadMB & " MB"
                    row(6) = DownloadKB & " MB"
                    row(7) = UploadKB & " MB"
                    ' These are overwritten on each matching record, ending at the oldest, and are
                    ' then replaced below by the baseline values.
                    DayEndDownloadMB = DownloadMB
                    DayEndUploadMB = UploadMB
                    DayEndDownloadKB = DownloadKB
                    DayEndUploadKB = UploadKB

                    dgvDetailed.Rows.Add(row)
                    If UnixDetected() = False Then
                        dgvDetailed.Rows(dgvDetailed.Rows.Count - 1).Cells(0).Style.Font = BoldFont
                    End If

                    ' The "-" pair is made read-only so only the pair in use can be edited.
                    If Offpeak = True Then
                        dgvDetailed.Rows(dgvDetailed.Rows.Count - 1).Cells(4).ReadOnly = True
                        dgvDetailed.Rows(dgvDetailed.Rows.Count - 1).Cells(5).ReadOnly = True
                    Else
                        dgvDetailed.Rows(dgvDetailed.Rows.Count - 1).Cells(8).ReadOnly = True
                        dgvDetailed.Rows(dgvDetailed.Rows.Count - 1).Cells(9).ReadOnly = True
                    End If

                    ' The position is at the end of the record, so going back 108 reaches the
                    ' previous record's start.
                    If filestr.Position >= 108 Then
                        filestr.Seek(-108, IO.SeekOrigin.Current) 'Skip back one record
                    Else
                        Exit Do
                    End If

                ElseIf DateFound = False And Datetxt = PreviousDate Then
                    'Get previous day's end usage
                    DateFound = True

                    PreviousHour = LogReader.ReadByte
                    PreviousMinute = LogReader.ReadByte
                    PreviousSecond = LogReader.ReadByte
                    LogReader.ReadInt32()
                    PreviousISPHour = LogReader.ReadByte
                    PreviousISPMinute = LogReader.ReadByte
                    PreviousISPSecond = LogReader.ReadByte
                    PreviousDownloadMB = LogReader.ReadSingle()
                    PreviousUploadMB = LogReader.ReadSingle()
                    PreviousDownloadKB = LogReader.ReadSingle()
                    PreviousUploadKB = LogReader.ReadSingle()
                    Exit Do
                Else
                    ' Only the 4-byte date was read here, so going back 58 (4 + 54) reaches the
                    ' previous record's start.
                    If filestr.Position >= 58 Then
                        filestr.Seek(-58, IO.SeekOrigin.Current) 'Skip back one record
                    Else
                        Exit Do

                    End If

                End If

            Loop

            'Close Log file
            LogReader.Close()
            filestr.Close()

            ' On the first of a month no baseline row is added, and each total is the day's
            ' newest value itself.
            If Format(CDate(cboDate.Text), "dd") = "01" Then
                DayEndDownloadMB = 0
                DayEndUploadMB = 0
                DayEndDownloadKB = 0
                DayEndUploadKB = 0
            Else
                ' If the previous calendar day has no records, these values are still 0. The
                ' baseline row then shows 00:00:00 and 0 MB, and the totals equal the day's newest
                ' values.
                row(0) = Format(PreviousHour, "00") & ":" & Format(PreviousMinute, "00") & ":" & Format(PreviousSecond, "00")
                row(1) = Format(PreviousISPHour, "00") & ":" & Format(PreviousISPMinute, "00") & ":" & Format(PreviousISPSecond, "00")
                row(2) = PreviousDownloadMB & " MB"
                DayEndDownloadMB = PreviousDownloadMB
                row(3) = PreviousUploadMB & " MB"
                DayEndUploadMB = PreviousUploadMB
                row(4) = "-"
                row(5) = "-"
                row(6) = PreviousDownloadKB & " MB"
                DayEndDownloadKB = PreviousDownloadKB
                row(7) = PreviousUploadKB & " MB"
                DayEndUploadKB = PreviousUploadKB

                row(8) = "-"
                row(9) = "-"

                dgvDetailed.Rows.Add(row)

                ' The baseline row has no RowId entry, so it is kept read-only.
                dgvDetailed.Rows(dgvDetailed.Rows.Count - 1).ReadOnly = True
                If UnixDetected() = False Then
                    dgvDetailed.Rows(dgvDetailed.Rows.Count - 1).Cells(0).Style.Font = BoldFont
                End If
            End If

            'Add blank line and column headers to totals
            row(0) = ""
            row(1) = ""
            row(2) = ""
            row(3) = ""
            row(4) = ""
            row(5) = ""
            row(6) = ""
            row(7) = ""
            row(8) = ""
            row(9) = ""
            ' This blank row separates the records from the totals row and cannot be edited.
            dgvDetailed.Rows.Add(row)
            dgvDetailed.Rows(dgvDetailed.Rows.Count - 1).ReadOnly = True

            'Add Totals
            row(0) = "Totals"
            ' The date is shown in the second cell of the totals row.
            row(1) = cboDate.Text
            ' The total is the newest reading of the day minus the previous day's newest reading.
            ' Example: 150 less 100 is shown as 50.00 MB; on the first of a month it is 150 less
            ' 0.
            row(2) = Format(DayStartDownloadMB - DayEndDownloadMB, "0.00") & " MB"
            row(3) = Format(DayStartUploadMB - DayEndUploadMB, "0.00") & " MB"
            ' The off-peak and normal sums of the last two Singles are divided by 1024, as in
            ' maketable.
            row(4) = Format(SumHourDownloadMBOffpeak / 1024, "0.00") & " MB"
            row(5) = Format(SumHourUploadMBOffpeak / 1024, "0.00") & " MB"

            row(6) = Format(DayStartDownloadKB - DayEndDownloadKB, "0.00") & " MB"
            row(7) = Format(DayStartUploadKB - DayEndUploadKB, "0.00") & " MB"

            row(8) = Format(SumHourDownloadKBOffpeak / 1024, "0.00") & " MB"
            row(9) = Format(SumHourUploadKBOffpeak / 1024, "0.00") & " MB"


            dgvDetailed.Rows.Add(row)
            dgvDetailed.Rows(dgvDetailed.Rows.Count - 1).ReadOnly = True

            'Bold Total row
            For i As Integer = 0 To 9
                If UnixDetected() = False Then
                    dgvDetailed.Rows(dgvDetailed.Rows.Count - 1).Cells(i).Style.Font = BoldFont
                End If
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            dgvDetailed.ResumeLayout()
            dgvDetailed.Invalidate()
            Cursor = Cursors.Default
            ' Editing is allowed again only after the grid has been fully rebuilt.
            FormInitialising = False
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds LogDateArray from the log file as ascending, distinct yyyyMMdd integers. An empty
    ''' file leaves the list empty.
    ''' </summary>
    Sub GetUniqueLogDate()
        Dim LastDatetxt As Integer
        Dim Datetxt As Integer
        Dim Count As Integer
        Dim TempArray As New ArrayList

        Dim filestr As New System.IO.FileStream(AppDataPath & "usageagent.log", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        Dim LogReader As New System.IO.BinaryReader(filestr)
        ' The scan runs forward, reading only the 4-byte date of each record.
        Do While filestr.Position < filestr.Length
            Datetxt = LogReader.ReadInt32() 'Get Date
            If Count = 0 Then
                TempArray.Add(Datetxt)
            Else
                If Datetxt <> LastDatetxt Then
                    TempArray.Add(Datetxt)
                End If
            End If

            LastDatetxt = Datetxt
            ' This skips the other 50 bytes of the record, landing on the next record's date.
            filestr.Seek(50, IO.SeekOrigin.Current)
            Count += 1

        Loop

        If Count > 1 And Datetxt <> LastDatetxt Then
            TempArray.Add(Datetxt)
        End If

        LogReader.Close()
        filestr.Close()
        ' Adjacent repeats were dropped in the first pass. Sorting puts any remaining repeats side
        ' by side so the second pass can drop them.
        TempArray.Sort()
        LogDateArray.Clear()

        Datetxt = Nothing
        LastDatetxt = Nothing
        'Add unique dates
        For i As Integer = TempArray.Count - 1 To 0 Step -1
            Datetxt = TempArray(i)

            If i = TempArray.Count - 1 Then
                LogDateArray.Add(Datetxt)
            Else
                If Datetxt <> LastDatetxt Then
                    LogDateArray.Add(Datetxt)
                End If
            End If

            LastDatetxt = Datetxt
        Next

        If TempArray.Count > 0 And Datetxt <> LastDatetxt Then
            LogDateArray.Add(Datetxt)
        End If

        ' The final sort puts the dates back in ascending order for BinarySearch in maketable.
        LogDateArray.Sort()
    End Sub

    Private Sub frmReports_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The process list includes this instance, so more than one entry means another copy is
        ' running, and this one ends.
        Dim AllInstances() As Process = Process.GetProcessesByName("UAReports")
        If AllInstances.Length > 1 Then
            End
        End If
        AllInstances = Nothing

        Try
            ' Both the log and the configuration file must exist; otherwise the program ends after
            ' a message.
            If Dir(AppDataPath & "usageagent.log") = "" Then
                MessageBox.Show("Cannot find usageagent.log. UATrayIcon, UAWallpaper or UAImage must be run first before logs can be reviewed.", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End
            End If

            If Dir(AppDataPath & "usageagent.cfg") = "" Then
                MessageBox.Show("Cannot find usageagent.cfg. UATrayIcon, UAWallpaper or UAImage must be run first before logs can be reviewed.", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End
            End If

            ' The off-peak settings must be loaded before any report is built.
            LoadConfiguration(NewConfigurationData)

            ' Mono draws no cell text in a row lower than the (substituted) font's line plus the
            ' cell margins, and 17 is lower than that.
            If UnixDetected() = True Then
                dgvDetailed.RowTemplate.Height = dgvDetailed.DefaultCellStyle.Font.Height + 7
                dgvDaily.RowTemplate.Height = dgvDetailed.RowTemplate.Height
                dgvMonthly.RowTemplate.Height = dgvDetailed.RowTemplate.Height
            End If

            ' The order of these items fixes the SelectedIndex values that btnPurge_Click tests: 1
            ' Now, 2 This Month, 3 Last Month, 4 6 Months and 5 12 Months.
            cboMonths.Items.Add("")
            cboMonths.Items.Add("Now")
            cboMonths.Items.Add("This Month")
            cboMonths.Items.Add("Last Month")
            cboMonths.Items.Add("6 Months")
            cboMonths.Items.Add("12 Months")


            GetUniqueLogDate()

            cboDate.Items.Clear()
            ' Dates are listed newest first, so index 0 is the latest logged day.
            For i As Integer = LogDateArray.Count - 1 To 0 Step -1
                cboDate.Items.Add(Format(Date.ParseExact(LogDateArray.Item(i).ToString, "yyyyMMdd", Nothing), ""))
            Next i

            If cboDate.Items.Count > 0 Then
                ' Setting the index raises cboDate_SelectedIndexChanged, which fills the detailed
                ' grid.
                cboDate.SelectedIndex = 0
            End If

            'set bold Font

            dgvDetailed.ColumnHeadersDefaultCellStyle.Font = BoldFont
            dgvDaily.ColumnHeadersDefaultCellStyle.Font = BoldFont
            dgvMonthly.ColumnHeadersDefaultCellStyle.Font = BoldFont

            ' This builds the report of whichever tab is selected; only tabs 1 and 2 produce
            ' output.
            maketable()

        Catch ex As UnauthorizedAccessException
            ' This message covers an UnauthorizedAccessException from any of the file work above.
            MessageBox.Show("Cannot lock the Log file. Please try again.", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    Private Sub btnPurge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPurge.Click
        ' Answering No leaves the log unchanged.
        If MessageBox.Show("Are you sure you want to clear all records older than " & cboMonths.Text & "?", "Usage Agent", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If

        Try
            Dim CutOffDate As Date
            Dim CutOffLogDate As Integer
            ' "Now" deletes the whole log, and the program ends, since no records are left to
            ' show.
            If cboMonths.SelectedIndex = 1 Then
                Kill(AppDataPath & "usageagent.log")
                Windows.Forms.MessageBox.Show("Records Deleted!" & vbCrLf & vbCrLf & "As there are no records, UAReports will now close. Please restart once the logfile has been re-created.", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End
            End If

            ' The cutoff starts at the first day of the current month, which is what "This Month"
            ' keeps.
            CutOffDate = Date.ParseExact((Date.Now.Year & Format(Date.Now.Month, "00") & "01"), "yyyyMMdd", Nothing)
            If cboMonths.SelectedIndex = 2 Then

            ElseIf cboMonths.SelectedIndex = 3 Then
                ' The other periods move the cutoff back whole months. "6 Months" goes back 5 so
                ' the current month is one of the six: if the current month is the 8th, records
                ' from the 3rd month on are kept.
                CutOffDate = CutOffDate.AddMonths(-1)
            ElseIf cboMonths.SelectedIndex = 4 Then
                CutOffDate = CutOffDate.AddMonths(-5)
            ElseIf cboMonths.SelectedIndex = 5 Then
                CutOffDate = CutOffDate.AddMonths(-11)
            End If


            ' The cutoff becomes a yyyyMM01 integer, comparable with each record's date.
            CutOffLogDate = CInt(Format(CutOffDate, "yyyyMM01"))

            Dim filestr As New System.IO.FileStream(AppDataPath & "usageagent.log", IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)
            Dim LogReader As New System.IO.BinaryReader(filestr)
            Dim filestrTemp As New System.IO.FileStream(AppDataPath & "usageagent_temp.log", IO.FileMode.Create, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)
            Dim LogWriter As New System.IO.BinaryWriter(filestrTemp)

            Dim Datetxt As Integer

            Do While filestr.Position < filestr.Length
                Datetxt = LogReader.ReadInt32() 'Get Date

                ' Records dated on or after the cutoff are copied to the temp file; older ones are
                ' skipped.
                If Datetxt >= CutOffLogDate Then
                    ' Each field is written with the overload for its own type, so the copy keeps
                    ' the 54-byte layout exactly.
                    LogWriter.Write(Datetxt)
                    LogWriter.Write(LogReader.ReadByte)
                    LogWriter.Write(LogReader.ReadByte)
                    LogWriter.Write(LogReader.ReadByte)
                    LogWriter.Write(LogReader.ReadInt32)
                    LogWriter.Write(LogReader.ReadByte)
                    LogWriter.Write(LogReader.ReadByte)
                    LogWriter.Write(LogReader.ReadByte)
                    LogWriter.Write(LogReader.ReadSingle)
                    LogWriter.Write(LogReader.ReadSingle)
                    LogWriter.Write(LogReader.ReadSingle)
                    LogWriter.Write(LogReader.ReadSingle)

                    LogWriter.Write(LogReader.ReadDouble)
                    LogWriter.Write(LogReader.ReadDouble)
                    LogWriter.Write(LogReader.ReadSingle)
                    LogWriter.Write(LogReader.ReadSingle)
                Else
                    ' This skips the rest of an older record (54 less the 4 date bytes already
                    ' read).
                    filestr.Seek(50, IO.SeekOrigin.Current)
                End If

            Loop

            'Close Log file
            LogReader.Close()
            filestr.Close()
            filestrTemp.Close()
            LogWriter.Close()
            ' The temp file replaces the log and is then deleted.
            FileCopy(AppDataPath & "usageagent_temp.log", AppDataPath & "usageagent.log")
            Kill(AppDataPath & "usageagent_temp.log")

            ' The date list and combo box are rebuilt, since whole days may have been removed.
            GetUniqueLogDate()
            cboDate.Items.Clear()
            For i As Integer = LogDateArray.Count - 1 To 0 Step -1
                ' The items are rebuilt from the purged file as in Load, so CDate reads them back.
                cboDate.Items.Add(Format(Date.ParseExact(LogDateArray.Item(i).ToString, "yyyyMMdd", Nothing), ""))
            Next i

            If cboDate.Items.Count > 0 Then
                ' Selecting the newest remaining date refreshes the detailed grid through its
                ' SelectedIndexChanged handler.
                cboDate.SelectedIndex = 0
            Else
                ' No record is left, so none stays on show to be edited or deleted.
                dgvDetailed.Rows.Clear()
                btnDelete.Enabled = False
            End If


            cboDate.Refresh()
            Windows.Forms.MessageBox.Show("Records Deleted!", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub dgvDetailed_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvDetailed.SelectionChanged
        If dgvDetailed.SelectedCells.Count > 0 Then
            ' Delete is allowed only on the record rows, above the baseline, blank and totals rows.
            If dgvDetailed.SelectedCells(0).RowIndex >= 0 And dgvDetailed.SelectedCells(0).RowIndex < RowId.Count Then
                btnDelete.Enabled = True
            Else
                btnDelete.Enabled = False
            End If
        Else
            btnDelete.Enabled = False
        End If
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' The last grid row, the totals row, is never deleted.
        If dgvDetailed.CurrentCell.RowIndex > dgvDetailed.Rows.Count - 2 Then
            Exit Sub
        End If

        Try
            ' On Unix the selection is checked here too, and anything outside the record rows is
            ' refused.
            If UnixDetected() = True Then
                If dgvDetailed.SelectedCells.Count > 0 Then
                    If dgvDetailed.SelectedCells(0).RowIndex >= 0 And dgvDetailed.SelectedCells(0).RowIndex < RowId.Count Then

                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            End If

            Dim RowNumber As Integer = dgvDetailed.CurrentCell.RowIndex

            ' The whole row is highlighted while the confirmation is shown; the Finally block
            ' restores cell selection.
            dgvDetailed.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            dgvDetailed.Rows(RowNumber).Selected = True

            If MessageBox.Show("Are you sure you want to delete this row?", "Usage Agent", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If

            ' RowId holds offsets only for record rows, so RowNumber must be one of them.
            Dim LogRowId As Integer = RowId(RowNumber)

            Try
                Dim filestr As New System.IO.FileStream(AppDataPath & "usageagent.log", IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)
                Dim LogReader As New System.IO.BinaryReader(filestr)
                ' Everything except the chosen record is copied into this temp file.
                Dim filestrTemp As New System.IO.FileStream(AppDataPath & "usageagent_temp.log", IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Write)
                Dim LogWriter As New System.IO.BinaryWriter(filestrTemp)

                ' This is the byte offset of the record. Example: 10 records (540 bytes) and
                ' LogRowId 378 copy bytes 0 to 377, skip 378 to 431 and copy 432 to 539.
                LogWriter.Write(LogReader.ReadBytes(LogRowId))

                ' Skips the 54-byte record being deleted.
                filestr.Seek(54, IO.SeekOrigin.Current)
                ' ReadBytes returns only the bytes that remain, so asking for more than the rest
                ' of the file still copies exactly the remainder.
                LogWriter.Write(LogReader.ReadBytes(filestr.Length - (LogRowId - 54)))

                'Close Log file
                LogReader.Close()
                LogWriter.Close()
                filestr.Close()

                ' The log is replaced even if the copy failed part way, because the exception is
                ' caught just below.
                FileCopy(AppDataPath & "usageagent_temp.log", AppDataPath & "usageagent.log")
                Kill(AppDataPath & "usageagent_temp.log")
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

            ' Rebuilding the grid shifts later rows up, so the same row index now shows the next
            ' older record.
            RefreshDetailed()
            dgvDetailed.SelectionMode = DataGridViewSelectionMode.CellSelect
            dgvDetailed.Rows(RowNumber).Selected = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ' Cell selection is restored whether or not the delete went ahead.
            dgvDetailed.SelectionMode = DataGridViewSelectionMode.CellSelect
        End Try
    End Sub

    Private Sub dgvDetailed_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetailed.CellValueChanged
        ' No write-back is done while RefreshDetailed fills the grid, on Unix, or for the last
        ' row.
        If FormInitialising = True Then
            Exit Sub
        End If

        If UnixDetected() = True Then
            Exit Sub
        End If

        If e.RowIndex > dgvDetailed.Rows.Count - 2 Then
            Exit Sub
        End If

        Try
            ' The record's start offset in the file is looked up through RowId.
            Dim LogRowId As Integer = RowId(e.RowIndex)

            Dim DownloadMB, UploadMB, DownloadKB, UploadKB As Single
            ' Val reads the leading number, so a cell showing "123.4 MB" gives 123.4.
            DownloadMB = Val(dgvDetailed.Rows(e.RowIndex).Cells(2).Value.ToString())
            UploadMB = Val(dgvDetailed.Rows(e.RowIndex).Cells(3).Value.ToString())
            DownloadKB = Val(dgvDetailed.Rows(e.RowIndex).Cells(6).Value.ToString())
            UploadKB = Val(dgvDetailed.Rows(e.RowIndex).Cells(7).Value.ToString())

            ' The cells are rewritten in the standard "value MB" form.
            dgvDetailed.Rows(e.RowIndex).Cells(2).Value = DownloadMB.ToString() & " MB"
            dgvDetailed.Rows(e.RowIndex).Cells(3).Value = UploadMB.ToString() & " MB"
            dgvDetailed.Rows(e.RowIndex).Cells(6).Value = DownloadKB.ToString() & " MB"
            dgvDetailed.Rows(e.RowIndex).Cells(7).Value = UploadKB.ToString() & " MB"

            Dim DownloadMBOffpeak, UploadMBOffpeak, NICValue As Single

            ' A "-" in column 4 marks an off-peak record, whose last two values are in columns 8
            ' and 9.
            If dgvDetailed.Rows(e.RowIndex).Cells(4).Value.ToString = "-" Then
                DownloadMBOffpeak = Val(dgvDetailed.Rows(e.RowIndex).Cells(8).Value.ToString())
                UploadMBOffpeak = Val(dgvDetailed.Rows(e.RowIndex).Cells(9).Value.ToString())

                dgvDetailed.Rows(e.RowIndex).Cells(8).Value = DownloadMBOffpeak.ToString() & " MB"
                dgvDetailed.Rows(e.RowIndex).Cells(9).Value = UploadMBOffpeak.ToString() & " MB"

            Else
                DownloadMBOffpeak = Val(dgvDetailed.Rows(e.RowIndex).Cells(4).Value.ToString())
                UploadMBOffpeak = Val(dgvDetailed.Rows(e.RowIndex).Cells(5).Value.ToString())

                dgvDetailed.Rows(e.RowIndex).Cells(4).Value = DownloadMBOffpeak.ToString() & " MB"
                dgvDetailed.Rows(e.RowIndex).Cells(5).Value = UploadMBOffpeak.ToString() & " MB"

            End If

            Dim filestr As New System.IO.FileStream(AppDataPath & "usageagent.log", IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)
            Dim LogWriter As New System.IO.BinaryWriter(filestr)
            ' The seek lands 14 bytes into the record (4 + 3 + 4 + 3), at the first of the four
            ' cumulative Singles.
            filestr.Seek(LogRowId, IO.SeekOrigin.Begin)
            filestr.Seek(14, IO.SeekOrigin.Current) 'Skip to date, get usage

            LogWriter.Write(DownloadMB)
            LogWriter.Write(UploadMB)
            LogWriter.Write(DownloadKB)
            LogWriter.Write(UploadKB)
            ' The two Doubles are left unchanged.
            filestr.Seek(16, IO.SeekOrigin.Current)

            If DownloadMBOffpeak = 0 Then
                NICValue = 0
            Else
                ' The shown MB value is scaled back by 1024 and rounded to two decimals, so 1.5 is
                ' stored as 1536. A zero is written as 0 directly.
                NICValue = Format(DownloadMBOffpeak * 1024, "#.##")
            End If
            LogWriter.Write(NICValue)

            If UploadMBOffpeak = 0 Then
                NICValue = 0
            Else
                NICValue = Format(UploadMBOffpeak * 1024, "#.##")
            End If
            LogWriter.Write(NICValue)

            LogWriter.Close()
            filestr.Close()

            ' The grid is reloaded so the totals and baseline rows reflect the edited record.
            RefreshDetailed()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
End Class
