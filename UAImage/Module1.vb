Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms

Module Module1

    Dim NewConfigurationData As New UA.ConfigurationData()
    Dim ISPReturnData As UA.ISPReturnData
    Dim AppDataPath As String = UA.GetAppDataPath
    Dim NicValueDown As New System.Diagnostics.PerformanceCounter
    Dim NicValueUp As New System.Diagnostics.PerformanceCounter
    Dim NicUsageDown As Double
    Dim NicUsageUp As Double
    ''' <summary>
    ''' Module fields are initialized before Main runs, so a missing or renamed resource fails
    ''' here, outside Main's Try block.
    ''' </summary>
    Dim imgWarning As New Bitmap(GetType(Module1).Assembly.GetManifestResourceStream("UAImage.Warning.png"))

    <STAThread()>
    Public Sub Main()

        Try

            'Exit App if already running
            Dim Processes() As Process
            Processes = Process.GetProcessesByName("UAImage")

            ' GetProcessesByName includes this process, so a count above one means another
            ' copy is already running. This only works while the executable is named UAImage.
            If Processes.Length > 1 Then
                End
            Else
                Processes = Nothing
            End If

            'Exit App if UACONFIG has not been ran
            If Dir(AppDataPath & "usageagent.cfg") = "" Then
                System.Windows.Forms.MessageBox.Show("Cannot find usageagent.cfg. Usage Agent Configuration must be run prior to using this application.", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If

            'Exit App if ISP Has Not Been Validated
            If UA.LoadConfiguration(NewConfigurationData) Then

                If NewConfigurationData.ISPValidated = False Then
                    System.Windows.Forms.MessageBox.Show("The connection to your ISP has not been validated. You must validate prior to running Usage Agent. Please re-run UA Configuration.", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End
                End If

                'Retrieve NIC data if configured to do so
                If NewConfigurationData.RetrieveNICData = True Then

                    UA.RegEnablePerfCounter()

                    Try

                        NicValueDown.CategoryName = "Network Interface"
                        NicValueDown.CounterName = "Bytes Received/sec"
                        ' "." means the local machine.
                        NicValueDown.MachineName = "."

                        NicValueUp.CategoryName = "Network Interface"
                        NicValueUp.CounterName = "Bytes Sent/sec"
                        NicValueUp.MachineName = "."

                        NicValueDown.InstanceName = NewConfigurationData.NICName
                        NicValueUp.InstanceName = NewConfigurationData.NICName
                        ' Setting the properties checks nothing; a first sample finds a missing adapter.
                        NicValueDown.NextSample()
                        NicValueUp.NextSample()

                    Catch ex As Exception
                        ' Any failure here turns NIC logging off for this run, so the RawValue
                        ' reads below are skipped.
                        NewConfigurationData.RetrieveNICData = False
                    End Try

                End If

                'Retrieve data from ISP
                ISPReturnData = New UA.ISPData(NewConfigurationData).ISPReturnData

                'Draw warning image on picture if no ping(s) were able to be retrieved from ISP
                If ISPReturnData.Status = 3 And My.Computer.FileSystem.FileExists(AppDataPath & "uaimage.png") Then

                    ' The picture is loaded through a stream rather than by path, so the file
                    ' handle can be released before the image is saved back over the same
                    ' file.
                    Dim Filestrm As Stream = File.Open(AppDataPath & "uaimage.png", FileMode.Open, FileAccess.Read, FileShare.Read)
                    Dim imgFile As Image = Image.FromStream(Filestrm)
                    Dim img As Image = New Bitmap(imgFile)
                    imgFile.Dispose()
                    Filestrm.Close()

                    Dim grfx = Graphics.FromImage(img)
                    ' The sign is stamped unscaled at (1, 0) over the previous picture, so
                    ' repeated failures stamp the same spot again.
                    grfx.DrawImageUnscaled(imgWarning, 1, 0)
                    grfx.Dispose()

                    img.Save(AppDataPath & "uaimage.png")
                    img.Dispose()

                Else

                    'Export data to text file if configured to do so
                    If NewConfigurationData.ExportTextLog Then UA.ExportTextLog(ISPReturnData, NewConfigurationData)

                    'Get NIC Usage counters if configured to do so
                    If NewConfigurationData.RetrieveNICData Then
                        ' RawValue of a per-second counter is the running byte total, not a
                        ' rate.
                        NicUsageDown = NicValueDown.RawValue
                        NicUsageUp = NicValueUp.RawValue
                    End If

                    'Write log file if ping was successful
                    If ISPReturnData.Status = 2 Then UA.WriteLog(ISPReturnData, NewConfigurationData.RetrieveNICData, NicUsageDown, NicUsageUp)

                    'Draw image with ISP results
                    UA.CreateImageFile(NewConfigurationData, ISPReturnData)

                End If

                'Save last check date/time and ISP return status
                UA.SaveConfiguration(NewConfigurationData, True, 0, 0)

            End If

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

End Module
