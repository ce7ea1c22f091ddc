Imports System.IO
Imports System.Reflection
Imports UA
Imports Xunit

''' <summary>
''' Settings file, log records and text export of UA's Module1, each in a scratch data folder.
''' </summary>
Public Class ModuleTests
    Inherits DataFolderTest

    ' Gives every public field a value other than its default.
    Private Shared Sub Fill(ByVal Target As Object)
        ' The field counter makes every value distinct. If the third field is a String it gets its
        ' name followed by " 3"; if it is an Integer it gets 1003.
        Dim i As Integer = 0
        For Each Field As FieldInfo In Target.GetType().GetFields()
            i += 1
            If Field.FieldType Is GetType(String) Then Field.SetValue(Target, Field.Name & " " & i)
            ' Booleans are flipped from whatever the constructor set, so each differs from its
            ' starting value. Fields of other types are left as they are.
            If Field.FieldType Is GetType(Boolean) Then Field.SetValue(Target, Not CBool(Field.GetValue(Target)))
            If Field.FieldType Is GetType(Integer) Then Field.SetValue(Target, 1000 + i)
        Next
    End Sub

    ''' <summary>
    ''' Compares every public field. ListBox and ArrayList fields are compared item by item: strings
    ''' by value, and other items field by field through recursion.
    ''' </summary>
    Private Shared Sub AssertSameFields(ByVal Expected As Object, ByVal Actual As Object)
        For Each Field As FieldInfo In Expected.GetType().GetFields()
            Dim e As Object = Field.GetValue(Expected), a As Object = Field.GetValue(Actual)
            If TypeOf e Is ListBox OrElse TypeOf e Is ArrayList Then
                Dim eItems As IList = If(TypeOf e Is ListBox, CType(e, ListBox).Items, CType(e, IList))
                Dim aItems As IList = If(TypeOf a Is ListBox, CType(a, ListBox).Items, CType(a, IList))
                Assert.Equal(eItems.Count, aItems.Count)
                For j As Integer = 0 To eItems.Count - 1
                    If TypeOf eItems(j) Is String Then Assert.Equal(eItems(j), aItems(j)) Else AssertSameFields(eItems(j), aItems(j))
                Next
            Else
                ' The shared Equals copes with Nothing on either side, and the failure message
                ' names the field along with both values.
                Assert.True(Equals(e, a), Field.Name & ": " & Convert.ToString(e) & " <> " & Convert.ToString(a))
            End If
        Next
    End Sub

    <Fact>
    Public Sub SavedConfigurationLoadsBackEveryField()
        Dim Saved As New ConfigurationData
        Fill(Saved)
        Saved.ExportPath = Nothing
        Saved.AlertValue.Items.AddRange(New Object() {"80%", "95%"})
        Saved.IconISPUsageColourValue.Items.Add(New UsageColourValue(10, "-16744448"))
        Saved.IconISPUsageColourValue.Items.Add(New UsageColourValue(85, "-65536"))
        ' One wallpaper form of each type, 0 and 1, is added so both kinds go through the save and
        ' load.
        For Each FormType As Integer In {0, 1}
            Dim Form As New WallpaperFormData(FormType)
            Fill(Form)
            Saved.WallpaperFormList.Add(Form)
        Next

        Assert.True(SaveConfiguration(Saved, True, 0, 0))
        Dim Loaded As New ConfigurationData
        Assert.True(LoadConfiguration(Loaded))

        AssertSameFields(Saved, Loaded)
    End Sub

    <Fact>
    Public Sub MissingOrUnreadableConfigurationLoadsFalse()
        Dim Loaded As New ConfigurationData
        Assert.False(LoadConfiguration(Loaded))
        ' A missing file loads as False, yet still leaves the default alert thresholds in place.
        Assert.NotEqual(0, Loaded.AlertValue.Items.Count)

        ' Truncated XML also loads as False instead of raising an exception.
        File.WriteAllText(GetAppDataPath() & "usageagent.cfg", "<ConfigurationData><UpdateInterval>soon")
        Assert.False(LoadConfiguration(New ConfigurationData))
    End Sub

    ' Reads the last record at the offsets frmReports uses.
    Private Shared Function ReadRecord(ByVal RecordFromEnd As Integer) As Object()
        ' FileShare.ReadWrite lets the file open even while the log is held open for writing.
        Using LogStream As New FileStream(GetAppDataPath() & "usageagent.log", FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Dim LogReader As New BinaryReader(LogStream)
            ' Each record is 54 bytes: two Int32s plus six Bytes (14), four Singles (16), two
            ' Doubles (16) and two Singles (8). A RecordFromEnd of 2 seeks to the second-last
            ' record.
            LogStream.Seek(-54 * RecordFromEnd, SeekOrigin.End)
            Return New Object() {LogReader.ReadInt32(), LogReader.ReadByte(), LogReader.ReadByte(), LogReader.ReadByte(),
                LogReader.ReadInt32(), LogReader.ReadByte(), LogReader.ReadByte(), LogReader.ReadByte(),
                LogReader.ReadSingle(), LogReader.ReadSingle(), LogReader.ReadSingle(), LogReader.ReadSingle(),
                LogReader.ReadDouble(), LogReader.ReadDouble(), LogReader.ReadSingle(), LogReader.ReadSingle()}
        End Using
    End Function

    <Fact>
    Public Sub LogRecordsReadBackAtReportOffsetsAndNothingRepeatsTheISPFigures()
        Dim Fetched As New ISPReturnData
        Fetched.LastUpdated = New Date(2008, 3, 14, 9, 26, 53)
        Fetched.PeakDownload = 1234.5
        Fetched.PeakUpload = 321.25
        Fetched.OffpeakDownload = 50
        Fetched.OffpeakUpload = 7.5

        WriteLog(Fetched, True, 1000000, 500000)
        ' Passing Nothing as the fetched data makes this record carry the previous record's ISP
        ' figures.
        WriteLog(Nothing, True, 1102400, 520480)

        ' Two records of 54 bytes each make 108 bytes.
        Assert.Equal(108L, New FileInfo(GetAppDataPath() & "usageagent.log").Length)
        Dim First As Object() = ReadRecord(2), Second As Object() = ReadRecord(1)
        ' The first Int32 is the date the record was written, not the date of the ISP update.
        Assert.Equal(CInt(Format(Now, "yyyyMMdd")), First(0))
        ' The first record's KB figures are 0 because there are no previous counters. The second
        ' record's are (1102400 - 1000000) / 1024 = 100 and (520480 - 500000) / 1024 = 20.
        Assert.Equal(New Object() {20080314, CByte(9), CByte(26), CByte(53), 1234.5F, 321.25F, 50.0F, 7.5F, 1000000.0, 500000.0, 0F, 0F},
                     First.Skip(4).ToArray())
        ' The NIC Singles are the KB since the previous record's counters.
        Assert.Equal(New Object() {20080314, CByte(9), CByte(26), CByte(53), 1234.5F, 321.25F, 50.0F, 7.5F, 1102400.0, 520480.0, 100.0F, 20.0F},
                     Second.Skip(4).ToArray())
    End Sub

    <Fact>
    Public Sub TextExportWritesChosenFieldsWithDescriptorsAndNotations()
        Dim Fetched As New ISPReturnData
        Fetched.PeakDownload = 1500
        Fetched.PeakUpload = 200
        Fetched.DaysUsed = 10
        Fetched.DaysLeft = 20
        Fetched.ShapedNow = True
        Dim Settings As New ConfigurationData
        Settings.PeakUsageLimit = "5000"
        Settings.ExportDownload = True
        Settings.ExportAverage = True
        Settings.ExportAverageRemaining = True
        Settings.ExportShaped = True
        Settings.ExportDescriptors = True
        Settings.ExportNotations = True

        ExportTextLog(Fetched, Settings)
        ' The average is 1500 MB over 10 days used, which is 150. The remaining average is (5000 -
        ' 1500) over 20 days left, which is 175.
        Assert.Equal({"ISP Download: 1500 MB", "ISP Average: 150 MB/Day", "ISP Average Remaining: 175 MB/Day", "ISP Shaped: YES"},
                     File.ReadAllLines(Settings.ExportPath & "isp.txt"))

        Settings.ExportDescriptors = False
        Settings.ExportNotations = False
        ExportTextLog(Fetched, Settings)
        ' Without descriptors and notations, only the bare values remain, one per line.
        Assert.Equal({"1500", "150", "175", "YES"}, File.ReadAllLines(Settings.ExportPath & "isp.txt"))
    End Sub

    <Fact>
    Public Sub AlertSortOrdersByNumberNotText()
        Dim Alerts As New ListBox
        Alerts.Items.AddRange(New Object() {"90%", "100%", "5%", "50%"})
        AlertSort(Alerts)
        ' Sorted as text, 100% would come before 5%; sorted by number, the order is 5, 50, 90,
        ' 100.
        Assert.Equal(New Object() {"5%", "50%", "90%", "100%"}, Alerts.Items.Cast(Of Object).ToArray())
    End Sub

    <Fact>
    Public Sub ProxyPortMustBeDigitsOnly()
        Assert.True(TestIsNumeric("8080"))
        Assert.False(TestIsNumeric("80.5"))
        ' A decimal point fails, and so does an empty string.
        Assert.False(TestIsNumeric(""))
    End Sub

End Class
