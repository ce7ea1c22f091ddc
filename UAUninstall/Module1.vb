' Uninstalls the UA components on Windows by undoing what setup registered, then starting the
' Windows Installer removal of the product. Auto-start values, shutdown-script entries, scheduled
' tasks and the sidebar gadget folder are removed in that order, and msiexec is started last.
' Errors in task and gadget removal are swallowed so the later steps still run.
Imports Microsoft.Win32
Imports TaskScheduler
Imports System.IO
Imports UA

Module Module1
    Sub main()
        If UnixDetected() = False Then
            'Removing from auto-start entry
            Dim regKey As RegistryKey
            ' Opened writable (True) because values are deleted from this per-machine logon Run
            ' key.
            regKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
            ' Format turns a missing value into an empty string, so DeleteValue, which throws for
            ' a missing name, runs only when the value exists.
            If Not (Format(regKey.GetValue("UATrayIcon"), "") = "") Then regKey.DeleteValue("UATrayIcon")
            If Not (Format(regKey.GetValue("UAWallpaper"), "") = "") Then regKey.DeleteValue("UAWallpaper")
            regKey.Close()

            'Removing Shutdown Script entries
            Dim ScriptsPathLocalMachine As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Group Policy\State\Machine\Scripts"
            Dim ScriptsPathLocalMachineGP As String = "SOFTWARE\Policies\Microsoft\Windows\System\Scripts"
            ' The same executable path is removed from both the Group Policy state key and the
            ' policies key.
            RemoveShutdownScript(Application.StartupPath & Path.DirectorySeparatorChar & "UAShutdownUpdate.exe", ScriptsPathLocalMachine, "")
            RemoveShutdownScript(Application.StartupPath & Path.DirectorySeparatorChar & "UAShutdownUpdate.exe", ScriptsPathLocalMachineGP, "")

            'Ensure Task Sched entries are removed on Windows 7
            Dim objSchedule As ScheduledTasks = Nothing
            Try
                objSchedule = New ScheduledTasks
                Dim SchedTaskList() As String = objSchedule.GetTaskNames()
                Dim i As Int32
                For i = 0 To SchedTaskList.Length - 1
                    Dim SchedTask As String = SchedTaskList(i)
                    ' Prefix match, so UAWallpaper and UAWallpaper2 would both be deleted.
                    If SchedTask.StartsWith("UAWallpaper") Then
                        objSchedule.DeleteTask(SchedTask)
                    End If
                Next
            Catch ex As Exception

            Finally
                ' objSchedule stays Nothing if the constructor threw, so Dispose is skipped then.
                If Not objSchedule Is Nothing Then
                    objSchedule.Dispose()
                End If
            End Try

            'Removing gadget folder
            If VistaDetected() Then
                Dim SidebarGadgetsPath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & Path.DirectorySeparatorChar & "Microsoft" & Path.DirectorySeparatorChar & "Windows Sidebar" & Path.DirectorySeparatorChar & "Gadgets" & Path.DirectorySeparatorChar
                Try
                    ' Deletes the folder with all its contents; any error, such as the folder
                    ' being absent, is ignored.
                    My.Computer.FileSystem.DeleteDirectory(SidebarGadgetsPath & "UsageAgent.Gadget", FileIO.DeleteDirectoryOption.DeleteAllContents)
                Catch ex As Exception
                End Try
            End If

            ' Shell returns without waiting, so msiexec removes the product by its code in the
            ' background with reduced UI (/qr).
            Shell("msiexec /x {F2979728-5C01-4D39-8974-DBC579C3BD49} /qr", AppWinStyle.Hide)
        End If
    End Sub
End Module
