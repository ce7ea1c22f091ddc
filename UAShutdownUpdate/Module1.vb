' Records a network adapter's running totals of bytes received and sent, but only after a chain of
' guard checks has passed. Main quits early if another copy is running, the host is Unix, or the
' configuration file is missing or not validated. When NIC collection is enabled, it reads two
' performance counters for the configured adapter and hands both totals to WriteLog. Every
' exception is caught, so failures end the run silently.
Imports UA
Imports UA.Module1

Module Module1

    Dim NewConfigurationData As New ConfigurationData
    Dim AppDataPath As String = UA.Module1.GetAppDataPath()

    Dim NicValueDown As New Diagnostics.PerformanceCounter
    Dim NicValueUp As New Diagnostics.PerformanceCounter
    Dim NicUsageDown As Double
    Dim NicUsageUp As Double

    Sub Main()

        Try
            Dim prcs As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName("UAShutdownUpdate")

            ' GetProcessesByName includes this process, so a length above one means another copy
            ' is already running.
            If prcs.Length > 1 Then End

            prcs = Nothing

            If UnixDetected() Then
                MessageBox.Show("UAShutdownUpdate is not yet supported under Mono.", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End
            End If

            If My.Computer.FileSystem.FileExists(AppDataPath & "usageagent.cfg") = False Then End

            If LoadConfiguration(NewConfigurationData) = True Then

                If NewConfigurationData.ISPValidated = False Then

                    End

                End If

                If NewConfigurationData.RetrieveNICData = True Then
                    RegEnablePerfCounter()


                    Try
                        NicValueDown.CategoryName = "Network Interface"
                        NicValueDown.CounterName = "Bytes Received/sec"
                        NicValueDown.MachineName = "."

                        NicValueUp.CategoryName = "Network Interface"
                        NicValueUp.CounterName = "Bytes Sent/sec"
                        NicValueUp.MachineName = "."

                        ' The configured adapter name must match a Network Interface counter
                        ' instance name exactly.
                        NicValueDown.InstanceName = NewConfigurationData.NICName
                        NicValueUp.InstanceName = NewConfigurationData.NICName

                        ' RawValue gives the cumulative byte count rather than a per-second rate,
                        ' so no second sample is needed.
                        NicUsageDown = NicValueDown.RawValue
                        NicUsageUp = NicValueUp.RawValue
                        WriteLog(Nothing, NewConfigurationData.RetrieveNICData, NicUsageDown, NicUsageUp)


                    Catch ex As Exception
                        ' An unavailable category or an unmatched adapter name ends up here and
                        ' clears the collection flag.
                        NewConfigurationData.RetrieveNICData = False
                    End Try

                End If
            End If
        Catch ex As Exception

        End Try


    End Sub

End Module
