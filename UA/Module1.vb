Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Xml
Imports Microsoft.Win32

''' <summary>
''' Shared members of every Usage Agent part: platform, settings, log and export, form helpers.
''' </summary>
Public Module Module1

    ''' <summary>
    ''' Kinds of wallpaper panel held in WallpaperFormData.FormType.
    ''' </summary>
    Public Enum WallpaperFormType
        ImageForm = 0
        WebForm = 1
    End Enum

    Public DebugISP As Boolean = False

    ''' <summary>
    ''' The user's application-data folder plus UsageAgent, ending with a separator.
    ''' </summary>
    Public Function GetAppDataPath() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & Path.DirectorySeparatorChar & "UsageAgent" & Path.DirectorySeparatorChar
    End Function

    Public Function UnixDetected() As Boolean
        Return Environment.OSVersion.Platform = PlatformID.Unix OrElse Environment.OSVersion.Platform = PlatformID.MacOSX
    End Function

    ''' <summary>
    ''' Windows Vista or later.
    ''' </summary>
    Public Function VistaDetected() As Boolean
        Return UnixDetected() = False AndAlso Environment.OSVersion.Version.Major >= 6
    End Function

    ''' <summary>
    ''' Starts a program in the given folder, waiting for it to end when bolWaitForExit is set.
    ''' </summary>
    Public Sub NewShell(ByVal strWorkingDirectory As String, ByVal strFileName As String, ByVal strArguments As String, ByVal bolWaitForExit As Boolean, ByVal bolMaximized As Boolean)
        Dim NewStartInfo As New ProcessStartInfo(strFileName, strArguments)
        NewStartInfo.WorkingDirectory = strWorkingDirectory
        ' Under Mono the program is found on the PATH ("mono", the wallpaper command).
        NewStartInfo.UseShellExecute = Not UnixDetected()
        If bolMaximized Then NewStartInfo.WindowStyle = ProcessWindowStyle.Maximized

        Dim NewProcess As Process = Process.Start(NewStartInfo)
        If bolWaitForExit AndAlso NewProcess IsNot Nothing Then NewProcess.WaitForExit()
    End Sub

    ''' <summary>
    ''' Windows: switches the network interface performance counters back on when they were
    ''' disabled in the registry. Needs administrator rights; failures are ignored.
    ''' </summary>
    Public Sub RegEnablePerfCounter()
        If UnixDetected() Then Exit Sub
        Try
            Dim regKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\Tcpip\Performance", True)
            If regKey Is Nothing Then Exit Sub
            If Val(Format(regKey.GetValue("Disable Performance Counters"), "")) <> 0 Then regKey.SetValue("Disable Performance Counters", 0, RegistryValueKind.DWord)
            regKey.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Windows: removes the shutdown script entries (strKeyPath\Shutdown\n\m) that run strScript
    ''' with strParameters, and a script group left empty.
    ''' </summary>
    Public Sub RemoveShutdownScript(ByVal strScript As String, ByVal strKeyPath As String, ByVal strParameters As String)
        If UnixDetected() Then Exit Sub
        Try
            Dim ShutdownKey As RegistryKey = Registry.LocalMachine.OpenSubKey(strKeyPath & "\Shutdown", True)
            If ShutdownKey Is Nothing Then Exit Sub
            For Each GroupName As String In ShutdownKey.GetSubKeyNames()
                Dim GroupKey As RegistryKey = ShutdownKey.OpenSubKey(GroupName, True)
                For Each ScriptName As String In GroupKey.GetSubKeyNames()
                    Dim ScriptKey As RegistryKey = GroupKey.OpenSubKey(ScriptName)
                    Dim bolMatch As Boolean = String.Equals(Format(ScriptKey.GetValue("Script"), ""), strScript, StringComparison.OrdinalIgnoreCase) _
                        AndAlso Format(ScriptKey.GetValue("Parameters"), "") = strParameters
                    ScriptKey.Close()
                    If bolMatch Then GroupKey.DeleteSubKeyTree(ScriptName)
                Next
                Dim bolEmpty As Boolean = GroupKey.SubKeyCount = 0
                GroupKey.Close()
                If bolEmpty Then ShutdownKey.DeleteSubKeyTree(GroupName)
            Next
            ShutdownKey.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads usageagent.cfg into NewConfigurationData and applies its proxy setting. Returns False
    ''' when the file is missing or unreadable; a missing file gives the default alert and colour
    ''' lists.
    ''' </summary>
    Public Function LoadConfiguration(ByRef NewConfigurationData As ConfigurationData) As Boolean
        Dim strFile As String = GetAppDataPath() & "usageagent.cfg"
        If File.Exists(strFile) = False Then
            SetDefaultAlertValue(NewConfigurationData.AlertValue)
            SetDefaultUsageColourValue(NewConfigurationData.IconISPUsageColourValue)
            Return False
        End If
        Try
            Dim ConfigDocument As New XmlDocument
            ConfigDocument.PreserveWhitespace = True
            ConfigDocument.Load(strFile)
            ReadFields(ConfigDocument.DocumentElement, NewConfigurationData)
        Catch ex As Exception
            Return False
        End Try
        ' The update check and the wallpaper's web images go through the proxy too; a proxy name
        ' that is no host name leaves the requests as they were.
        Try
            SetProxy(NewConfigurationData)
        Catch ex As UriFormatException
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Writes usageagent.cfg. bolStateOnly is set by the programs that only keep their state
    ''' (tray icon, UAImage); otherwise, on Windows, the start-up entries and the Vista gadget
    ''' (intX by intY) are brought in line with the settings.
    ''' </summary>
    Public Function SaveConfiguration(ByVal NewConfigurationData As ConfigurationData, ByVal bolStateOnly As Boolean, ByVal intX As Integer, ByVal intY As Integer) As Boolean
        Try
            Directory.CreateDirectory(GetAppDataPath())
            Dim WriterSettings As New XmlWriterSettings
            WriterSettings.Indent = True
            Using ConfigWriter As XmlWriter = XmlWriter.Create(GetAppDataPath() & "usageagent.cfg", WriterSettings)
                ConfigWriter.WriteStartElement("ConfigurationData")
                WriteFields(ConfigWriter, NewConfigurationData)
                ConfigWriter.WriteEndElement()
            End Using
        Catch ex As Exception
            Return False
        End Try

        If bolStateOnly = False AndAlso UnixDetected() = False Then
            ' Needs administrator rights, as UAUninstall does; the settings are saved either way.
            Try
                Dim regKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
                SetRunEntry(regKey, "UATrayIcon", "UATrayIcon.exe", NewConfigurationData.IconWindowsStartup)
                SetRunEntry(regKey, "UAWallpaper", "UAWallpaper.exe", NewConfigurationData.WallpaperWindowsStartup)
                regKey.Close()
            Catch ex As Exception
            End Try
            If VistaDetected() Then SaveGadget(NewConfigurationData.VistaGadgetEnable, intX, intY)
        End If
        Return True
    End Function

    Private Sub SetRunEntry(ByVal regKey As RegistryKey, ByVal strName As String, ByVal strProgram As String, ByVal bolEnabled As Boolean)
        If bolEnabled Then
            regKey.SetValue(strName, """" & Application.StartupPath & Path.DirectorySeparatorChar & strProgram & """")
        ElseIf Not (Format(regKey.GetValue(strName), "") = "") Then
            regKey.DeleteValue(strName)
        End If
    End Sub

    ''' <summary>
    ''' The sidebar gadget UAUninstall removes: a page showing uaimage.png at intX by intY.
    ''' </summary>
    Private Sub SaveGadget(ByVal bolEnabled As Boolean, ByVal intX As Integer, ByVal intY As Integer)
        Dim GadgetPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Microsoft\Windows Sidebar\Gadgets\UsageAgent.Gadget")
        Try
            If bolEnabled = False Then
                If Directory.Exists(GadgetPath) Then Directory.Delete(GadgetPath, True)
                Exit Sub
            End If
            Directory.CreateDirectory(GadgetPath)
            File.WriteAllText(Path.Combine(GadgetPath, "gadget.xml"), "<?xml version=""1.0"" encoding=""utf-8"" ?><gadget><name>Usage Agent</name><version>1.0.0.0</version>" & _
                "<hosts><host name=""sidebar""><base type=""HTML"" apiVersion=""1.0.0"" src=""UsageAgent.html"" /><permissions>Full</permissions><platform minPlatformVersion=""1.0"" /></host></hosts></gadget>")
            Dim strImage As String = "file:///" & Replace(GetAppDataPath() & "uaimage.png", "\", "/")
            File.WriteAllText(Path.Combine(GadgetPath, "UsageAgent.html"), "<html><head><style>body{margin:0;width:" & intX & "px;height:" & intY & "px}</style>" & _
                "<script>setInterval(function(){document.getElementById('usage').src='" & strImage & "?'+new Date().getTime();},60000);</script></head>" & _
                "<body><img id=""usage"" src=""" & strImage & """ /></body></html>")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' One element per public field: list items as Item elements, Nothing as null="true".
    ''' </summary>
    Private Sub WriteFields(ByVal NewWriter As XmlWriter, ByVal NewObject As Object)
        For Each NewField As FieldInfo In NewObject.GetType().GetFields(BindingFlags.Public Or BindingFlags.Instance)
            Dim NewValue As Object = NewField.GetValue(NewObject)
            NewWriter.WriteStartElement(NewField.Name)
            If NewValue Is Nothing Then
                NewWriter.WriteAttributeString("null", "true")
            ElseIf TypeOf NewValue Is ListBox OrElse TypeOf NewValue Is ArrayList Then
                Dim Items As IEnumerable = If(TypeOf NewValue Is ListBox, CType(NewValue, ListBox).Items, CType(NewValue, IEnumerable))
                For Each Item As Object In Items
                    NewWriter.WriteStartElement("Item")
                    If TypeOf Item Is String Then NewWriter.WriteString(CStr(Item)) Else WriteFields(NewWriter, Item)
                    NewWriter.WriteEndElement()
                Next
            Else
                NewWriter.WriteString(Convert.ToString(NewValue, CultureInfo.InvariantCulture))
            End If
            NewWriter.WriteEndElement()
        Next
    End Sub

    Private Sub ReadFields(ByVal NewElement As XmlElement, ByVal NewObject As Object)
        For Each NewField As FieldInfo In NewObject.GetType().GetFields(BindingFlags.Public Or BindingFlags.Instance)
            Dim FieldElement As XmlElement = NewElement(NewField.Name)
            If FieldElement Is Nothing Then Continue For
            If FieldElement.GetAttribute("null") = "true" Then
                NewField.SetValue(NewObject, Nothing)
            ElseIf NewField.FieldType Is GetType(ListBox) Then
                ' A new list, so a form's ListBox once assigned to the field is left alone.
                Dim NewListBox As New ListBox
                For Each Item As XmlElement In FieldElement.SelectNodes("Item")
                    If NewField.Name = "IconISPUsageColourValue" Then
                        NewListBox.Items.Add(New UsageColourValue(CInt(Item("Percentage").InnerText), Item("Value").InnerText))
                    Else
                        NewListBox.Items.Add(Item.InnerText)
                    End If
                Next
                NewField.SetValue(NewObject, NewListBox)
            ElseIf NewField.FieldType Is GetType(ArrayList) Then
                Dim NewList As New ArrayList
                For Each Item As XmlElement In FieldElement.SelectNodes("Item")
                    Dim NewFormData As New WallpaperFormData(WallpaperFormType.ImageForm)
                    ReadFields(Item, NewFormData)
                    NewList.Add(NewFormData)
                Next
                NewField.SetValue(NewObject, NewList)
            Else
                NewField.SetValue(NewObject, Convert.ChangeType(FieldElement.InnerText, NewField.FieldType, CultureInfo.InvariantCulture))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Appends one 54-byte record to usageagent.log (layout in frmReports). Nothing repeats the
    ''' previous record's ISP figures. The NIC counters are byte totals; the two Singles hold the KB
    ''' since the previous record, as frmReports shows them divided by 1024 as MB.
    ''' </summary>
    Public Sub WriteLog(ByVal NewISPReturnData As ISPReturnData, ByVal bolNIC As Boolean, ByVal dblNICDown As Double, ByVal dblNICUp As Double)
        Using LogStream As New FileStream(GetAppDataPath() & "usageagent.log", FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite)
            Dim ISPFigures(22) As Byte
            Dim dblLastDown, dblLastUp As Double
            Dim LogReader As New BinaryReader(LogStream)
            Dim LogWriter As New BinaryWriter(LogStream)

            ' Whole records only: a torn tail is overwritten.
            Dim lngEnd As Long = LogStream.Length - LogStream.Length Mod 54
            If lngEnd >= 54 Then
                LogStream.Seek(lngEnd - 54 + 7, SeekOrigin.Begin)
                ISPFigures = LogReader.ReadBytes(23)
                dblLastDown = LogReader.ReadDouble()
                dblLastUp = LogReader.ReadDouble()
            End If

            LogStream.Seek(lngEnd, SeekOrigin.Begin)
            Dim RecordTime As Date = Now
            LogWriter.Write(CInt(Format(RecordTime, "yyyyMMdd")))
            LogWriter.Write(CByte(RecordTime.Hour))
            LogWriter.Write(CByte(RecordTime.Minute))
            LogWriter.Write(CByte(RecordTime.Second))
            If NewISPReturnData Is Nothing Then
                LogWriter.Write(ISPFigures)
            Else
                With NewISPReturnData
                    LogWriter.Write(CInt(Format(.LastUpdated, "yyyyMMdd")))
                    LogWriter.Write(CByte(.LastUpdated.Hour))
                    LogWriter.Write(CByte(.LastUpdated.Minute))
                    LogWriter.Write(CByte(.LastUpdated.Second))
                    LogWriter.Write(.PeakDownload)
                    LogWriter.Write(.PeakUpload)
                    LogWriter.Write(.OffpeakDownload)
                    LogWriter.Write(.OffpeakUpload)
                End With
            End If
            If bolNIC = False Then
                dblNICDown = 0
                dblNICUp = 0
            End If
            LogWriter.Write(dblNICDown)
            LogWriter.Write(dblNICUp)
            LogWriter.Write(NICSince(dblNICDown, dblLastDown))
            LogWriter.Write(NICSince(dblNICUp, dblLastUp))
            LogWriter.Flush()
        End Using
    End Sub

    ''' <summary>
    ''' KB counted since the previous counter; a counter that went back (restart) counts from 0.
    ''' </summary>
    Private Function NICSince(ByVal dblNow As Double, ByVal dblLast As Double) As Single
        If dblNow = 0 OrElse dblLast = 0 Then Return 0
        If dblNow < dblLast Then Return CSng(dblNow / 1024)
        Return CSng((dblNow - dblLast) / 1024)
    End Function

    ''' <summary>
    ''' Writes isp.txt in ExportPath: one line per chosen field, in the order of the configuration
    ''' window, with its descriptor and notation when those are chosen.
    ''' </summary>
    Public Sub ExportTextLog(ByVal NewISPReturnData As ISPReturnData, ByVal NewConfigurationData As ConfigurationData)
        Dim ExportText As New System.Text.StringBuilder
        With NewISPReturnData
            Dim sngLimit As Single = CSng(Val(NewConfigurationData.PeakUsageLimit))
            Dim sngRemaining As Single = sngLimit - .PeakDownload
            If NewConfigurationData.ExportDownload Then AddExportLine(ExportText, NewConfigurationData, "ISP Download", Format(.PeakDownload, "0.##"), "MB")
            If NewConfigurationData.ExportRemaining Then AddExportLine(ExportText, NewConfigurationData, "ISP Download Remaining", Format(sngRemaining, "0.##"), "MB")
            If NewConfigurationData.ExportAverage Then AddExportLine(ExportText, NewConfigurationData, "ISP Average", Format(If(.DaysUsed > 0, .PeakDownload / .DaysUsed, .PeakDownload), "0.##"), "MB/Day")
            If NewConfigurationData.ExportAverageRemaining Then AddExportLine(ExportText, NewConfigurationData, "ISP Average Remaining", Format(If(.DaysLeft > 0, sngRemaining / .DaysLeft, sngRemaining), "0.##"), "MB/Day")
            If NewConfigurationData.ExportPlanLimit Then AddExportLine(ExportText, NewConfigurationData, "ISP Plan Limit", Format(sngLimit, "0.##"), "MB")
            If NewConfigurationData.ExportTime Then AddExportLine(ExportText, NewConfigurationData, "ISP Update Time", Format(.LastUpdated, "yyyy-MM-dd HH:mm:ss"), "")
            If NewConfigurationData.ExportShaped Then AddExportLine(ExportText, NewConfigurationData, "ISP Shaped", If(.ShapedNow, "YES", "NO"), "")
            If NewConfigurationData.ExportUpload Then AddExportLine(ExportText, NewConfigurationData, "ISP Upload", Format(.PeakUpload, "0.##"), "MB")
        End With
        File.WriteAllText(Path.Combine(NewConfigurationData.ExportPath, "isp.txt"), ExportText.ToString())
    End Sub

    Private Sub AddExportLine(ByVal ExportText As System.Text.StringBuilder, ByVal NewConfigurationData As ConfigurationData, ByVal strDescriptor As String, ByVal strValue As String, ByVal strNotation As String)
        If NewConfigurationData.ExportDescriptors Then ExportText.Append(strDescriptor & ": ")
        ExportText.Append(strValue)
        If NewConfigurationData.ExportNotations AndAlso strNotation <> "" Then ExportText.Append(" " & strNotation)
        ExportText.AppendLine()
    End Sub

    ''' <summary>
    ''' Enables every child control of a container, nested ones too; the callers then switch back off
    ''' what must stay off.
    ''' </summary>
    Public Sub EnableControlChildren(ByVal NewControl As Control)
        For Each ChildControl As Control In NewControl.Controls
            ChildControl.Enabled = True
            EnableControlChildren(ChildControl)
        Next
    End Sub

    ''' <summary>
    ''' Disables every child control of a container, its own check box included; the callers enable
    ''' that one again.
    ''' </summary>
    Public Sub DisableControlChildren(ByVal NewControl As Control)
        For Each ChildControl As Control In NewControl.Controls
            ChildControl.Enabled = False
        Next
    End Sub

    ''' <summary>
    ''' True for a non-empty string of digits only, such as a port number.
    ''' </summary>
    Public Function TestIsNumeric(ByVal strValue As String) As Boolean
        If String.IsNullOrEmpty(strValue) Then Return False
        For Each NewChar As Char In strValue
            If Char.IsDigit(NewChar) = False Then Return False
        Next
        Return True
    End Function

    Public Function IsValidEmail(ByVal strEmail As String) As Boolean
        Return strEmail IsNot Nothing AndAlso Regex.IsMatch(strEmail, "^[^@\s]+@[^@\s]+\.[^@\s]+$")
    End Function

    ''' <summary>
    ''' Sorts the "NN%" alert items by their number, lowest first, keeping the selected item.
    ''' </summary>
    Public Sub AlertSort(ByVal NewListBox As ListBox)
        Dim SelectedItem As Object = NewListBox.SelectedItem
        Dim Items As New List(Of String)
        For Each Item As Object In NewListBox.Items
            Items.Add(CStr(Item))
        Next
        Items.Sort(Function(a, b) Val(a).CompareTo(Val(b)))
        NewListBox.Items.Clear()
        NewListBox.Items.AddRange(Items.ToArray())
        If SelectedItem IsNot Nothing Then NewListBox.SelectedItem = SelectedItem
    End Sub

    Public Sub SetDefaultAlertValue(ByVal NewListBox As ListBox)
        NewListBox.Items.Clear()
        NewListBox.Items.AddRange(New Object() {"50%", "75%", "90%", "100%"})
    End Sub

    ''' <summary>
    ''' Ascending percentages; the tray icon takes the colour of the highest one reached.
    ''' </summary>
    Public Sub SetDefaultUsageColourValue(ByVal NewListBox As ListBox)
        NewListBox.Items.Clear()
        NewListBox.Items.Add(New UsageColourValue(0, Format(Color.LimeGreen.ToArgb, "")))
        NewListBox.Items.Add(New UsageColourValue(75, Format(Color.Orange.ToArgb, "")))
        NewListBox.Items.Add(New UsageColourValue(90, Format(Color.Red.ToArgb, "")))
    End Sub

End Module
