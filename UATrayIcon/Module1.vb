Imports UA
Imports System.Threading
Imports System.IO
''' <summary>
''' Runs the tray icon process. An "Install" argument only grants the current user full control of
''' the application data folder; otherwise it builds the tray menu, loads the saved configuration
''' and starts two thread-pool timers. The ISP timer starts HandleThread on a new thread, which
''' fetches usage, logs it, redraws the 16 by 16 tray icon with a percentage or colour and saves the
''' configuration. The NIC timer samples adapter byte totals each second, draws bars on the icon's
''' top and bottom rows and rewrites the tooltip. Both timers share ISPReturnData, the NIC totals
''' and HIcon, and both stop working once AppClosingFlag is set. Configuration, reports and updates
''' run as separate programs through NewShell.
''' </summary>
Module Module1
    '-------------------------------------------------------------------------------
    ' Application: Usage Agent
    ' FileName   : Module1.vb
    ' Summary    : The main module, handles initialisation, config loading
    ' and timers responible for updating data.
    '-------------------------------------------------------------------------------

    'Public variables, expect these to be changed constantly
    Private icoUA As New Icon(GetType(Module1).Assembly.GetManifestResourceStream("UATrayIcon.ua16x16.ico"))
    ''' <summary>
    ''' Application data folder; the install branch in Main secures the same folder through
    ''' GetAppDataPath.
    ''' </summary>
    Private AppDataPath As String = UA.Module1.GetAppDataPath
    Public ISPReturnData As UA.ISPReturnData 'Holds the latest ISPReturnData
    Public LastISPReturnData As UA.ISPReturnData 'Holds the previous ISPReturnData value
    Public NewConfigurationData As New ConfigurationData 'The new config used ONLY in this app
    Public ShowBackgroundSave As Boolean 'Did they orignially have show background ticked off or on

    'NIC usage variables
    Public NicValueDown As New PerformanceCounter()
    ''' <summary>
    ''' Both counters are set up in Main and read by tmrNic_tick; their RawValue is a running byte
    ''' total, so speeds come from the difference between two reads.
    ''' </summary>
    Public NicValueUp As New PerformanceCounter()
    ''' <summary>
    ''' Latest totals read by tmrNic_tick; HandleThread also passes them to WriteLog and uses them
    ''' for the speed part of the tooltip.
    ''' </summary>
    Public NicUsageDown As Double
    Public NicUsageUp As Double
    ''' <summary>
    ''' Totals from the previous NIC tick, about one second earlier, so current minus last gives the
    ''' bytes moved in that second.
    ''' </summary>
    Public LastNicUsageDown As Double
    Public LastNicUsageUp As Double
    ''' <summary>
    ''' Counts consecutive NIC ticks with no traffic in either direction, capped at 2; at 2
    ''' tmrNic_tick stops redrawing the icon and tooltip until traffic resumes.
    ''' </summary>
    Public ZeroUpdateCount As Integer
    ''' <summary>
    ''' Frees a native icon handle; needed because Bitmap.GetHicon makes a new handle each call and
    ''' Icon.FromHandle does not take ownership of it.
    ''' </summary>
    Public Declare Auto Function DestroyIcon Lib "User32.dll" (ByVal hIcon As IntPtr) As Integer
    ''' <summary>
    ''' The handle most recently given to the tray icon on Windows; each redraw destroys it before
    ''' making the next, so drawn handles do not pile up across redraws.
    ''' </summary>
    Private HIcon As IntPtr

    'Mono: the drawn bitmap becomes the tray icon, then the previous drawn one is let go
    Private Sub SetUnixIcon(ByVal NewBitmap As Bitmap)
        ' On Mono the new handle is wrapped directly and the replaced icon is disposed, except the
        ' shared resource icon icoUA, which later redraws still draw from.
        Dim OldIcon As Icon = nfiUsage.Icon
        nfiUsage.Icon = Icon.FromHandle(NewBitmap.GetHicon)
        If OldIcon IsNot Nothing AndAlso OldIcon IsNot icoUA Then OldIcon.Dispose()
    End Sub

    'Flags
    Public AppStartingFlag As Boolean = True
    ''' <summary>
    ''' Set by ExitSelect; HandleThread and tmrNic_tick check it so timer work that fires during
    ''' shutdown returns without touching the disposed tray icon.
    ''' </summary>
    Public AppClosingFlag As Boolean = False
    Private RebuildfrmStats As Boolean = False

    'Our main datafields
    Private frmAbout As UA.frmAbout
    ''' <summary>
    ''' FormClosed sets this to Nothing when the window closes, so ShowStats, the timers and
    ''' ResetLocation test it for Nothing before use.
    ''' </summary>
    Public NewfrmStats As frmStats 'We don't want to overwrite an open form
    ''' <summary>
    ''' Created at module load; Main sets its icon, menu and handlers, and the timer callbacks and
    ''' HandleThread redraw its Icon and Text from their own threads.
    ''' </summary>
    Friend WithEvents nfiUsage As New NotifyIcon

    'the menu item
    Public notifyiconMnu As ContextMenu

    'Timers
    Public tmrISPUsage As System.Threading.Timer
    ''' <summary>
    ''' Both timers are created stopped in Main and started only after the configuration loads;
    ''' ShowConfig stops them again.
    ''' </summary>
    Public tmrNic As System.Threading.Timer

#Region " Shell Handling"
    ''' <summary>
    ''' Windows Forms expects its UI thread to be a single-threaded apartment, and Application.Run
    ''' at the end of Main runs the message loop on this thread.
    ''' </summary>
    <STAThread()> _
    Public Sub Main(ByVal args() As String)
        'Main handler for routines.

        Try
            ' An "Install" first argument only prepares folder permissions and returns without
            ' showing any icon; any other argument is ignored.
            If Not args Is Nothing Then
                If args.Length > 0 Then
                    If args(0) = "Install" Then
                        'We need to setup some Permissions
                        'This set permissions on non-required folder. Not very nice, but allows apps to
                        'Run without error when being used.
                        Dim oDI As New IO.DirectoryInfo(GetAppDataPath)
                        If Directory.Exists(oDI.FullName) = False Then
                            Directory.CreateDirectory(oDI.FullName)
                        End If

                        ' The rule grants the current Windows user FullControl, inherited by files
                        ' and subfolders, so the configuration and log files created later in this
                        ' folder are writable by that user.
                        Dim pSettings As System.Security.AccessControl.DirectorySecurity = oDI.GetAccessControl()
                        pSettings.AddAccessRule(New System.Security.AccessControl.FileSystemAccessRule(System.Security.Principal.WindowsIdentity.GetCurrent().User, System.Security.AccessControl.FileSystemRights.FullControl, System.Security.AccessControl.InheritanceFlags.ObjectInherit Or System.Security.AccessControl.InheritanceFlags.ContainerInherit, System.Security.AccessControl.PropagationFlags.None, System.Security.AccessControl.AccessControlType.Allow))
                        oDI.SetAccessControl(pSettings)
                        Exit Sub 'No need to continue
                    End If
                End If
            End If

            ' The process list includes this process, so a count above one means another tray icon
            ' is already running; the check depends on the executable keeping the name UATrayIcon.
            Dim pgSelf As Process() = Process.GetProcessesByName("UATrayIcon")
            If (pgSelf.Length > 1) Then 'Processes running.
                'This will warn them here, no need to have two icons.!
                End
            End If
            pgSelf = Nothing
            nfiUsage.Icon = icoUA
            ' The tooltip is left unset under Mono here; HandleThread also writes the usage
            ' tooltip only on Windows, while the failure text and the NIC tooltip are set on both.
            If UnixDetected() = False Then
                nfiUsage.Text = "Usage Agent"
            End If
            nfiUsage.Visible = True

            'Setup their context menus.
            Dim contextMenuItems(12) As MenuItem
            ' Menu positions are used by index elsewhere: 0 gates Usage, 2 (Refresh) is disabled
            ' by ShowConfig and checked by ShowStats, 3 (Reports) follows LogEnabled, so
            ' reordering the array changes those checks.
            contextMenuItems(0) = New MenuItem("Current Usage", New EventHandler(AddressOf Usage))
            contextMenuItems(0).DefaultItem = True
            contextMenuItems(1) = New MenuItem("Reset Window Location", New EventHandler(AddressOf ResetLocation))
            contextMenuItems(2) = New MenuItem("Refresh ISP Usage", New EventHandler(AddressOf RefreshISPNow))
            contextMenuItems(2).Visible = False
            contextMenuItems(3) = New MenuItem("Reports", New EventHandler(AddressOf Reports))
            contextMenuItems(3).Visible = False
            contextMenuItems(4) = New MenuItem("Configure", New EventHandler(AddressOf ConfigureAccount))
            contextMenuItems(5) = New MenuItem("-")
            contextMenuItems(6) = New MenuItem("Open ISP Usage Home", New EventHandler(AddressOf OpenMyUsage))
            contextMenuItems(7) = New MenuItem("Open Usage Agent Home", New EventHandler(AddressOf OpenUsageAgent))
            contextMenuItems(8) = New MenuItem("-")
            contextMenuItems(9) = New MenuItem("Check for new version", New EventHandler(AddressOf CheckNewVersion))
            contextMenuItems(10) = New MenuItem("About", New EventHandler(AddressOf About))
            contextMenuItems(11) = New MenuItem("-")
            contextMenuItems(12) = New MenuItem("Shutdown Usage Agent", New EventHandler(AddressOf ExitSelect))

            'Assign context menu
            notifyiconMnu = New ContextMenu(contextMenuItems)
            nfiUsage.ContextMenu = notifyiconMnu
            ' A double-click acts like the default Current Usage item and toggles the statistics
            ' window.
            AddHandler nfiUsage.DoubleClick, AddressOf Usage

            notifyiconMnu.MenuItems(3).Visible = False 'Disable this until they load up their config!

            'Startup timers
            tmrISPUsage = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf tmrISP_tick), Nothing, System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite)
            ' Timeout.Infinite for both due time and period creates the timers without firing;
            ' Change starts them later.
            tmrNic = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf tmrNic_tick), Nothing, System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite)

            ' When the file cannot be loaded the timers stay stopped and only the configuration
            ' program is launched.
            If LoadConfiguration(NewConfigurationData) = True Then
                If NewConfigurationData.ISPValidated = False Then
                    'Currently never ever validated.
                    MessageBox.Show("The connection to your ISP has not been validated. You must validate prior to running Usage Agent. Please re-run UA Configuration.", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End
                End If

                'We must save what they originally had with ShowBackground
                ShowBackgroundSave = NewConfigurationData.ShowBackground
                ' The user's own value is kept in ShowBackgroundSave and put back only around each
                ' SaveConfiguration call, so the file keeps the user's choice while the running
                ' copy holds True.
                NewConfigurationData.ShowBackground = True 'We must set it to true! It is saved in SaveConfiguration if we're unticking
                If NewConfigurationData.RetrieveNICData = True Then
                    'If NICRetrieraeData is true, add perfmonitors
                    Try
                        ' The outer Catch reports a failure of RegEnablePerfCounter to the user;
                        ' the inner one quietly turns NIC monitoring off if a counter property
                        ' cannot be set.
                        RegEnablePerfCounter()
                        Try
                            NicValueDown.CategoryName = "Network Interface"
                            NicValueDown.CounterName = "Bytes Received/sec"
                            NicValueDown.MachineName = "."
                            NicValueUp.CategoryName = "Network Interface"
                            NicValueUp.CounterName = "Bytes Sent/sec"
                            NicValueUp.MachineName = "."
                            NicValueDown.InstanceName = NewConfigurationData.NICName
                            NicValueUp.InstanceName = NewConfigurationData.NICName
                        Catch ex As Exception
                            NewConfigurationData.RetrieveNICData = False
                        End Try
                    Catch ex As Exception
                        NewConfigurationData.RetrieveNICData = False
                        ''Errored!
                        MessageBox.Show("There was an error attempting to find your NIC's. Disabling NIC Monitoring.", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                End If

                If NewConfigurationData.RetrieveNICData = True Then
                    ' The NIC timer fires at once and then every 1000 ms, so each delta in
                    ' tmrNic_tick is about one second of traffic; the half-second pause gives its
                    ' first sample a head start on the ISP timer.
                    tmrNic.Change(0, 1000)
                    System.Threading.Thread.Sleep(500)
                End If

                notifyiconMnu.MenuItems(3).Visible = NewConfigurationData.LogEnabled

                ' Due time 0 fetches at once; UpdateInterval is in minutes, e.g. 15 gives a 900000
                ' ms period. A value of 0 makes the period 0, which System.Threading.Timer treats
                ' as firing only once.
                tmrISPUsage.Change(0, NewConfigurationData.UpdateInterval * 60000)
                notifyiconMnu.MenuItems(2).Visible = True 'Refresh ISP

                If NewConfigurationData.IconStatsShowStartup Then ShowStats()  'This will also enable menu!
                'If it's a flag change, allow the program to start up with their other settings.
                If NewConfigurationData.CheckVersionOnStartup Then CheckVersionSUB(True)

            Else
                MessageBox.Show("Error reading config file. Please re-enter your details.", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' ShowConfig stops the timers and disables Refresh before launching the
                ' configuration program.
                ShowConfig() 'Disable menu until done.
            End If

            'Start application
            System.Windows.Forms.Application.Run()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End
        End Try
    End Sub

    Public Sub Usage(ByVal sender As Object, ByVal e As EventArgs)
        ' Acts only while the Current Usage item is enabled; ShowStats then opens or closes the
        ' window.
        If notifyiconMnu.MenuItems(0).Enabled = True Then ShowStats()
    End Sub

    Public Sub ConfigureAccount(ByVal sender As Object, ByVal e As EventArgs)
        ShowConfig()
    End Sub

    Public Sub About(ByVal sender As Object, ByVal e As EventArgs)
        ' One About window at a time: FormClosed clears the field when it closes, so the next
        ' click creates a new one; otherwise the open one is brought forward.
        If IsNothing(frmAbout) = True Then
            frmAbout = New UA.frmAbout
            AddHandler frmAbout.Closed, AddressOf FormClosed
            frmAbout.Show()
        Else
            frmAbout.Visible = True
            frmAbout.Activate()
        End If
    End Sub

    Public Sub Reports(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If UnixDetected() = False Then
                ' Reports run as a separate program from the application folder; under Mono the
                ' executable is passed to the mono runtime as its argument.
                NewShell(Application.StartupPath, Application.StartupPath & Path.DirectorySeparatorChar & "uareports.exe", "", False, False)
            Else
                NewShell(Application.StartupPath, "mono", "uareports.exe", False, False)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    Public Sub ShowConfig()
        'Shows the configuration form
        Try
            ' Both timers stop while the configuration program runs, and disabling Refresh also
            ' makes ShowStats return without opening the window.
            tmrISPUsage.Change(System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite) 'Disable timer (no show background)
            tmrNic.Change(System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite) 'Disable timer (no show background)
            notifyiconMnu.MenuItems(2).Enabled = False
            If NewfrmStats IsNot Nothing Then
                If NewfrmStats.Visible = True Then NewfrmStats.Close()
            End If

            If UnixDetected() = False Then
                NewShell(Application.StartupPath, Application.StartupPath & Path.DirectorySeparatorChar & "uaconfiguration.exe", "", False, True)
            Else
                NewShell(Application.StartupPath, "mono", "uaconfiguration.exe", False, False)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Public Sub OpenMyUsage(ByVal sender As Object, ByVal e As EventArgs)
        'Spawns ISP's webpage
        Dim ISPHomePage As String = GetISPHomePage(NewConfigurationData.ISPName)
        ' The home page comes from the ISP name in the loaded configuration.
        If UnixDetected() Then NewShell(Application.StartupPath, "xdg-open", ISPHomePage, False, False) Else Process.Start(ISPHomePage) 'Mono does not open web addresses itself
    End Sub

    Public Sub OpenUsageAgent(ByVal sender As Object, ByVal e As EventArgs)
        'Spawns UA's homepage
        If UnixDetected() Then NewShell(Application.StartupPath, "xdg-open", "http://usageagent.example/", False, False) Else Process.Start("http://usageagent.example/")
    End Sub

    Public Sub CheckNewVersion(ByVal sender As Object, ByVal e As EventArgs)
        CheckVersionSUB(False) 'This will load Usage AGent up specified!
    End Sub

    Public Sub CheckVersionSUB(ByVal bolNewOnly As Boolean)
        Dim param As String = ""
        ' The -silent switch is passed only for the startup check; the menu item runs the updater
        ' without it. Under Mono the switch is joined to the program name in one argument string,
        ' leaving a trailing space when it is empty.
        If bolNewOnly = True Then param = "-silent"
        If UnixDetected() = False Then
            NewShell(Application.StartupPath, Application.StartupPath & Path.DirectorySeparatorChar & "uaupdate.exe", param, False, False)
        Else
            NewShell(Application.StartupPath, "mono", "uaupdate.exe " & param, False, False)
        End If
    End Sub
#End Region

    'Following functions relivibed to be as RAM light as possible.
    Public Sub ShowStats()
        'Shows the usage form
        If notifyiconMnu.MenuItems(2).Enabled = False Then Exit Sub ' We are proccessing grab!

        'Sanity check
        If NewConfigurationData.ShowISPGraph = False _
            And NewConfigurationData.ShowISPStats = False _
            And NewConfigurationData.ShowNICStats = False _
            And (NewConfigurationData.RetrieveNICData = False _
            Or NewConfigurationData.IconShowNICGraph = False) Then
            ' If every section would be hidden (ISP graph, ISP stats and NIC stats off, and no NIC
            ' graph), all are turned back on so the window is never empty; the change is in memory
            ' until the next save.
            NewConfigurationData.ShowISPGraph = True
            NewConfigurationData.ShowISPStats = True
            NewConfigurationData.ShowNICStats = True
            NewConfigurationData.IconShowNICGraph = True
        End If
        ' The window toggles: with none it is created, a hidden one is closed and replaced, a
        ' visible one is closed; FormClosed then clears NewfrmStats.
        If IsNothing(NewfrmStats) = True Then
            NewfrmStats = New frmStats
            AddHandler NewfrmStats.Closed, AddressOf FormClosed
            NewfrmStats.Show()
        Else
            If NewfrmStats.Visible = False Then
                NewfrmStats.Close()
                NewfrmStats = New frmStats
                AddHandler NewfrmStats.Closed, AddressOf FormClosed
                NewfrmStats.Show()
            Else
                NewfrmStats.Close()
            End If
        End If
    End Sub

    Public Sub ExitSelect(ByVal sender As Object, ByVal e As EventArgs)
        'Exits software
        AppClosingFlag = True 'Set closing flag
        NewConfigurationData.ShowBackground = ShowBackgroundSave 'This will stop possible errors in UA Configuration.
        SaveConfiguration(NewConfigurationData, True, 0, 0) 'This is setup so that if we are changing the background setting only we need to save.
        ' Due time 0 with an infinite period allows one last immediate tick and no repeats;
        ' AppClosingFlag, set first, makes that tick's HandleThread return at once. tmrNic keeps
        ' ticking, but its ticks also return on the flag.
        tmrISPUsage.Change(0, System.Threading.Timeout.Infinite) 'Stops it running again
        ' Disposing removes the tray icon before the message loop ends.
        nfiUsage.Dispose()
        Application.Exit()
    End Sub

    Public Sub RefreshISPNow(ByVal sender As Object, ByVal e As EventArgs)
        'Refresh the ISP
        RetrieveISPStats()
    End Sub

    Public Sub ResetLocation(ByVal sender As Object, ByVal e As EventArgs)
        ' Centres on the working area using the frmStats size, e.g. a 1280-pixel-wide area and a
        ' 300-pixel form give 490. The values are stored in the configuration, and an open window
        ' is moved at once.
        NewConfigurationData.IconStartX = ((SystemInformation.WorkingArea.Width) - frmStats.Width) / 2
        NewConfigurationData.IconStartY = ((SystemInformation.WorkingArea.Height) - frmStats.Height) / 2
        If NewfrmStats IsNot Nothing Then
            NewfrmStats.Location = New Point(NewConfigurationData.IconStartX, NewConfigurationData.IconStartY)
        End If
    End Sub

    Public Sub FormClosed(ByVal sender As Object, ByVal e As EventArgs)
        'Form closes so others can open
        If CType(sender, Form).Name = "frmAbout" Then frmAbout = Nothing
        If CType(sender, Form).Name = "frmStats" Then NewfrmStats = Nothing
    End Sub

    Public Sub tmrISP_tick(ByVal state As Object)
        'Retrieves ISP Stats with timer. 
        If IsNothing(NewfrmStats) = False Then
            NewfrmStats.ShowError = True
        End If
        Try
            ' Runs on a thread-pool thread; nothing is fetched while the username or password is
            ' empty.
            If NewConfigurationData.Username <> "" And NewConfigurationData.Password <> "" Then
                RetrieveISPStats()
            End If
        Catch ex1 As Exception
            MessageBox.Show(ex1.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Public Sub RetrieveISPStats()
        ' Marks the data as updating (1) unless the last fetch failed (3), so a failure state is
        ' kept during the retry; HandleThread turns a stored 1 back into 2.
        If IsNothing(ISPReturnData) = False AndAlso ISPReturnData.Status <> 3 Then
            ISPReturnData.Status = 1 'Updating status.
        End If

        If IsNothing(NewfrmStats) = False Then
            NewfrmStats.ShowError = True
        End If
        Try
            'Notification of retrieving stats
            Dim ISPThread As New ThreadStart(AddressOf HandleThread)
            ' Each call starts a new named thread running HandleThread, so neither the timer
            ' thread nor the menu click waits for the network fetch.
            Dim ISPProcess As New Thread(ISPThread)
            ISPProcess.Name = "UsageAgent ISP Update"
            ISPProcess.Start() ' /*Thank you multithreading.*/
        Catch ex1 As Exception
            MessageBox.Show(ex1.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Public Sub HandleThread()
        'This is our routine to handle the backgroundworker
        Try
            ' Returns at once when shutting down, which covers the last tick scheduled by
            ' ExitSelect.
            If AppClosingFlag = True Then Exit Sub
            If AppStartingFlag = True Then
                ' The start-up delay runs only on the first fetch and only for 1 to 60 seconds,
                ' e.g. 30 sleeps 30000 ms; other values give no delay.
                If NewConfigurationData.IconUpdateDelay > 0 And NewConfigurationData.IconUpdateDelay < 61 Then
                    'If they have a delay enabled, delay!
                    System.Threading.Thread.Sleep(NewConfigurationData.IconUpdateDelay * 1000)
                End If
                AppStartingFlag = False
            End If

            'This adds an ellipse to state we are updating.
            Dim TempIcon As Icon = CType(nfiUsage.Icon.Clone, Icon)
            ' The icon is cloned so the undecorated one can be put back after the fetch; a yellow
            ' dot with a black rim is drawn in the top-right 6-pixel square (x 9 to 15) while the
            ' fetch runs.
            Dim TempBitmap As Bitmap = Bitmap.FromHicon(TempIcon.Handle)
            Dim g As Graphics = Graphics.FromImage(TempBitmap)
            Dim intCurrentISPUsage As Integer
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.FillEllipse(Brushes.Yellow, New Rectangle(9, 0, 6, 6))
            g.DrawEllipse(Pens.Black, New Rectangle(9, 0, 6, 6))
            If UnixDetected() = False Then
                ' The previous drawn handle is destroyed before a new one is made from the bitmap.
                DestroyIcon(HIcon)
                HIcon = TempBitmap.GetHicon
                nfiUsage.Icon = Icon.FromHandle(HIcon)
            Else
                SetUnixIcon(TempBitmap)
            End If

            'This detirmines if we're showing statusses
            If Not ISPReturnData Is Nothing Then
                'Store last ISPReturnData
                LastISPReturnData = ISPReturnData
                ' The stored copy serves as the last good result, so a status of 1 (updating) left
                ' by RetrieveISPStats is turned back into 2.
                If LastISPReturnData.Status = 1 Then LastISPReturnData.Status = 2
            End If

            ' Blocking network call; the user may shut down meanwhile, so the closing flag is
            ' checked again after it.
            ISPReturnData = New ISPData(NewConfigurationData).ISPReturnData
            'We may have closed whilst updating!
            If AppClosingFlag = True Then
                Exit Sub
            End If

            ' Logging and text export happen only when the fetch reports no error message.
            If ISPReturnData.ErrorMessage = "" Then
                If NewConfigurationData.LogEnabled = True Then
                    WriteLog(ISPReturnData, NewConfigurationData.RetrieveNICData, NicUsageDown, NicUsageUp) 'Gets log params
                End If
                If NewConfigurationData.ExportTextLog = True Then
                    ExportTextLog(ISPReturnData, NewConfigurationData) 'Exports textlog params
                End If
            End If

            ' Restores the clone taken before the yellow dot was drawn.
            nfiUsage.Icon = TempIcon 'Set back to original
            'Check for retrieval downfalls
            If Not LastISPReturnData Is Nothing Then
                ' A failure (3) after a result that was not a failure is hidden by reusing the
                ' last data with ShowWarning set. The reused data has status 2, so later failures
                ' keep reusing it; status 3 reaches the code below only when there was no earlier
                ' data or it had also failed.
                If LastISPReturnData.Status <> 3 And ISPReturnData.Status = 3 Then
                    ISPReturnData = LastISPReturnData 'Load in the last good thing
                    ISPReturnData.ShowWarning = True
                End If
            End If

            ' On failure the tooltip shows Unknown and, with NIC monitoring on, the latest speeds;
            ' the default icon is restored and the method returns before the configuration save.
            If ISPReturnData.Status = 3 Then
                'We didn't detect any Internet connection, don't display 
                nfiUsage.Text = "Unknown"
                ' Speeds are in KB per second: a 2560-byte delta gives 2.50, and 153600 gives
                ' 150.00, cut to "150."; the whole tooltip is cut to 63 characters, the
                ' NotifyIcon.Text limit.
                If NewConfigurationData.RetrieveNICData = True Then nfiUsage.Text = Left(nfiUsage.Text & vbLf & "Down: " & Left(Format((NicUsageDown - LastNicUsageDown) / 1024, "0.00"), 4) & _
        " | Up: " & Left(Format(((NicUsageUp - LastNicUsageUp)) / 1024, "0.00"), 4), 63)
                nfiUsage.Icon = icoUA 'Set back to original
                g.Dispose()
                TempBitmap.Dispose()
                Exit Sub
            End If

            If UnixDetected() = False Then
                ' The tooltip shows peak or off-peak remaining figures depending on OffpeakNow;
                ' under Mono this text is not set here.
                If ISPReturnData.OffpeakNow = False Then
                    nfiUsage.Text = Left(ISPReturnData.PeakUsageRemainingDescription & " Remaining" & vbLf & _
                    ISPReturnData.PeakUsageRemainingPerDayDescription, 63)
                Else
                    nfiUsage.Text = Left(ISPReturnData.OffpeakUsageRemainingDescription & " Remaining" & vbLf & _
                    ISPReturnData.OffpeakUsageRemainingPerDayDescription, 63)
                End If
                If NewConfigurationData.RetrieveNICData = True Then nfiUsage.Text = Left(nfiUsage.Text & vbLf & "Down: " & Left(Format((NicUsageDown - LastNicUsageDown) / 1024, "0.00"), 4) & _
        " | Up: " & Left(Format(((NicUsageUp - LastNicUsageUp)) / 1024, "0.00"), 4), 63)
            End If
            If ISPReturnData.OffpeakNow = False Then
                ' The usage is floored to a whole number, e.g. 87.9 becomes 87; Convert.ToInt16
                ' throws OverflowException above 32767, which reaches the general Catch and shows
                ' a message.
                intCurrentISPUsage = Convert.ToInt16(Math.Floor(ISPReturnData.PeakUsageValue))
            Else
                intCurrentISPUsage = Convert.ToInt16(Math.Floor(ISPReturnData.OffpeakUsageValue))
            End If
            If NewConfigurationData.IconTrayISPColour = True Then
                'Load our colours and stuff
                Dim bolFound As Boolean = False
                Dim tempUsageColourValue As UsageColourValue
                ' Walks the colour list from its last entry back to the first and takes the first
                ' entry whose Percentage is at or below the usage; e.g. entries 0, 50, 80 in that
                ' order with usage 65 skip 80 and pick 50. No match leaves the icon transparent.
                For intX As Integer = NewConfigurationData.IconISPUsageColourValue.Items.Count - 1 To 0 Step -1
                    tempUsageColourValue = CType(NewConfigurationData.IconISPUsageColourValue.Items(intX), UsageColourValue)
                    If intCurrentISPUsage >= tempUsageColourValue.Percentage Then
                        g.Clear(Color.FromArgb(CInt(tempUsageColourValue.Value)))
                        bolFound = True
                        Exit For
                    End If
                Next
                If bolFound = False Then g.Clear(Color.Transparent)
            Else
                If NewConfigurationData.IconTrayISPUsage = True Then
                    ' With no colour but a number to draw, the clone is cleared so the number is
                    ' drawn on a blank icon.
                    g.Clear(Color.Transparent)
                End If
            End If
            ' Without the number, a colour background gets the resource icon drawn back over it;
            ' otherwise the plain resource icon is shown and the bitmap goes unused.
            If NewConfigurationData.IconTrayISPUsage = False Then
                If NewConfigurationData.IconTrayISPColour = True Then
                    'We need to draw the UA icon back on
                    g.DrawImageUnscaled(icoUA.ToBitmap, 0, 0)
                    If UnixDetected() = False Then
                        DestroyIcon(HIcon)
                        HIcon = TempBitmap.GetHicon
                        nfiUsage.Icon = Icon.FromHandle(HIcon)
                    Else
                        SetUnixIcon(TempBitmap)
                    End If
                Else
                    nfiUsage.Icon = icoUA
                End If
            Else
                Dim intLeft As Integer
                Dim fntFont As Font
                Dim fntSize As Single
                Dim scbBrush As SolidBrush
                ' Three or more digits, e.g. 100, use 7-point text and one or two digits use
                ' 9-point, both scaled by 96 over the screen DPI; at 120 DPI, 9 becomes 7.2.
                If intCurrentISPUsage.ToString.Length > 2 Then
                    fntSize = 7 * (96 / GetDPI())
                Else
                    fntSize = 9 * (96 / GetDPI())
                End If


                fntFont = New Font("Arial", fntSize, FontStyle.Bold)
                scbBrush = New SolidBrush(Color.Black)
                'Working out spacing into the centre
                intLeft = -(g.MeasureString(intCurrentISPUsage.ToString, fntFont, 1000, StringFormat.GenericTypographic).Width) / 2
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

                If intCurrentISPUsage.ToString.Length > 2 Then
                    'Draw outline
                    g.DrawString(intCurrentISPUsage.ToString, fntFont, scbBrush, intLeft + 9, 3, System.Drawing.StringFormat.GenericTypographic)
                    g.DrawString(intCurrentISPUsage.ToString, fntFont, scbBrush, intLeft + 8, 3, System.Drawing.StringFormat.GenericTypographic)
                    g.DrawString(intCurrentISPUsage.ToString, fntFont, scbBrush, intLeft + 7, 3, System.Drawing.StringFormat.GenericTypographic)
                    g.DrawString(intCurrentISPUsage.ToString, fntFont, scbBrush, intLeft + 9, 1, System.Drawing.StringFormat.GenericTypographic)
                    g.DrawString(intCurrentISPUsage.ToString, fntFont, scbBrush, intLeft + 8, 1, System.Drawing.StringFormat.GenericTypographic)
                    g.DrawString(intCurrentISPUsage.ToString, fntFont, scbBrush, intLeft + 7, 1, System.Drawing.StringFormat.GenericTypographic)
                    g.DrawString(intCurrentISPUsage.ToString, fntFont, scbBrush, intLeft + 9, 2, System.Drawing.StringFormat.GenericTypographic)
                    g.DrawString(intCurrentISPUsage.ToString, fntFont, scbBrush, intLeft + 7, 2, System.Drawing.StringFormat.GenericTypographic)

                    ''Draw centre
                    g.DrawString(intCurrentISPUsage.ToString, fntFont, Brushes.White, intLeft + 8, 2, System.Drawing.StringFormat.GenericTypographic)
                Else
                    'Draw outline
                    g.DrawString(intCurrentISPUsage.ToString, fntFont, scbBrush, intLeft + 9, 2, System.Drawing.StringFormat.GenericTypographic)
                    ' Same outline one pixel higher for shorter numbers: black around x 8, y 1,
                    ' then white at that centre.
                    g.DrawString(intCurrentISPUsage.ToString, fntFont, scbBrush, intLeft + 8, 2, System.Drawing.StringFormat.GenericTypographic)
                    g.DrawString(intCurrentISPUsage.ToString, fntFont, scbBrush, intLeft + 7, 2, System.Drawing.StringFormat.GenericTypographic)
                    g.DrawString(intCurrentISPUsage.ToString, fntFont, scbBrush, intLeft + 9, 0, System.Drawing.StringFormat.GenericTypographic)
                    g.DrawString(intCurrentISPUsage.ToString, fntFont, scbBrush, intLeft + 8, 0, System.Drawing.StringFormat.GenericTypographic)
                    g.DrawString(intCurrentISPUsage.ToString, fntFont, scbBrush, intLeft + 7, 0, System.Drawing.StringFormat.GenericTypographic)
                    g.DrawString(intCurrentISPUsage.ToString, fntFont, scbBrush, intLeft + 9, 1, System.Drawing.StringFormat.GenericTypographic)
                    g.DrawString(intCurrentISPUsage.ToString, fntFont, scbBrush, intLeft + 7, 1, System.Drawing.StringFormat.GenericTypographic)

                    ''Draw centre
                    g.DrawString(intCurrentISPUsage.ToString, fntFont, Brushes.White, intLeft + 8, 1, System.Drawing.StringFormat.GenericTypographic)
                End If

                If UnixDetected() = False Then
                    DestroyIcon(HIcon)
                    HIcon = TempBitmap.GetHicon
                    nfiUsage.Icon = Icon.FromHandle(HIcon)
                Else
                    SetUnixIcon(TempBitmap)
                End If
                fntFont.Dispose()
                scbBrush.Dispose()
            End If
            g.Dispose()
            TempBitmap.Dispose()
            ' The user's ShowBackground is put back only for the save, then forced to True again
            ' for the running copy.
            NewConfigurationData.ShowBackground = ShowBackgroundSave 'Set back so if it's been unticked it won't be now!
            SaveConfiguration(NewConfigurationData, True, 0, 0)
            NewConfigurationData.ShowBackground = True 'Set back so it doesn't cause accidental flickering
            'Seems data has been updated correctly. Update last update datatime.
            If Not IsNothing(NewfrmStats) Then
                If NewfrmStats.Visible = True Then NewfrmStats.dteLastUpdated = Now() 'Only update if visible. it'll update the second it opens in the load event. Saving update it time
            End If
        Catch ex1 As ArgumentException

        Catch ex1 As Exception
            MessageBox.Show(ex1.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            ' Runs after every fetch, including the early returns, to collect the bitmaps,
            ' graphics and icons the redraws leave behind.
            GC.WaitForPendingFinalizers()
            GC.Collect()
        End Try
    End Sub

    Public Sub tmrNic_tick(ByVal state As Object)
        'tmrNic timer tick, update NIC graphs
        Try
            ' Ticks every second on a thread-pool thread; does nothing once NIC monitoring has
            ' been turned off or the app is closing.
            If NewConfigurationData.RetrieveNICData = False Then Exit Sub
            If AppClosingFlag = True Then Exit Sub

            'Updates the perfoemance counters, as with ATMs they don't interegrate.
            LastNicUsageDown = NicUsageDown
            LastNicUsageUp = NicUsageUp
            ' RawValue is the running byte total, so the previous total is kept first and the
            ' speed is the difference between the two.
            NicUsageDown = NicValueDown.RawValue
            NicUsageUp = NicValueUp.RawValue

            'Doing sanity checks. 
            If LastNicUsageDown = 0 Then
                ' On the first tick the previous total is still 0, so it is set to the current
                ' total, making the first delta 0 instead of the whole total since the counter
                ' started.
                LastNicUsageDown = NicUsageDown
                LastNicUsageUp = NicUsageUp
            End If
            ' Two idle ticks in a row stop the redraw: idle, idle gives 1 then 2, and the second
            ' skips drawing; any traffic resets the count to 0.
            If (NicUsageDown - LastNicUsageDown) = 0 And (NicUsageUp - LastNicUsageUp) = 0 Then
                ZeroUpdateCount = ZeroUpdateCount + 1
                If ZeroUpdateCount > 2 Then ZeroUpdateCount = 2
            Else
                ZeroUpdateCount = 0
            End If

            If ZeroUpdateCount < 2 Then
                'Only draw to icon if latest Nic update is more than 0
                'This will happen is showing ISP background
                If NewConfigurationData.IconTrayNICGraph = True Then
                    'This gets the icon, and computes back into bitmap so we could draw on
                    Dim TempBitmap As Bitmap = nfiUsage.Icon.ToBitmap
                    ' Draws over the current tray icon, which may already hold the ISP number or
                    ' colour from HandleThread.
                    Dim g As Graphics = Graphics.FromImage(TempBitmap)
                    Dim intCurrentISPUsage As Integer
                    Dim NicBrushColour As Color
                    Dim scbNicBrush As SolidBrush = Nothing
                    If Not ISPReturnData Is Nothing Then 'Draw behind
                        ' With good ISP data the top and bottom two-pixel rows are cleared to the
                        ' usage colour (same lookup as in HandleThread) or to transparent, erasing
                        ' the previous bars.
                        If ISPReturnData.Status = 2 Then
                            If ISPReturnData.OffpeakNow = False Then
                                intCurrentISPUsage = Convert.ToInt16(Math.Floor(ISPReturnData.PeakUsageValue))
                            Else
                                intCurrentISPUsage = Convert.ToInt16(Math.Floor(ISPReturnData.OffpeakUsageValue))
                            End If
                            If NewConfigurationData.IconTrayISPColour = True Then
                                'Load our colours and stuff
                                Dim bolFound As Boolean = False
                                Dim tempUsageColourValue As UsageColourValue
                                For intX As Integer = NewConfigurationData.IconISPUsageColourValue.Items.Count - 1 To 0 Step -1
                                    tempUsageColourValue = CType(NewConfigurationData.IconISPUsageColourValue.Items(intX), UsageColourValue)
                                    If intCurrentISPUsage >= tempUsageColourValue.Percentage Then
                                        NicBrushColour = Color.FromArgb(CInt(tempUsageColourValue.Value))
                                        bolFound = True
                                        Exit For
                                    End If
                                Next
                                If bolFound = False Then NicBrushColour = Color.Transparent
                            Else
                                NicBrushColour = Color.Transparent
                            End If
                            g.SetClip(New Rectangle(0, 0, 16, 2))
                            g.Clear(NicBrushColour)
                            g.ResetClip()
                            g.SetClip(New Rectangle(0, 14, 16, 2))
                            g.Clear(NicBrushColour)
                            g.ResetClip()
                        End If
                    End If

                    ''Add bits on top (up)
                    Dim dblPixels As Double
                    If NicUsageUp - LastNicUsageUp > 0 Then
                        ' Bar width is the share of the configured capacity scaled to 16 pixels
                        ' and clamped to 1..16; e.g. a 32768-byte delta with capacity 64 gives
                        ' 32768 / 65536 * 16 = 8 pixels. Upload is dark red on rows 0 and 1.
                        dblPixels = (NicUsageUp - LastNicUsageUp) / (NewConfigurationData.IconNICCapacityUp * 1024) * 16
                        If dblPixels < 1 Then dblPixels = 1
                        If dblPixels > 16 Then dblPixels = 16
                        scbNicBrush = New SolidBrush(Color.DarkRed)
                        g.FillRectangle(scbNicBrush, 0, 0, CInt(dblPixels), 2)
                        scbNicBrush.Dispose()
                    End If

                    'Download
                    If NicUsageDown - LastNicUsageDown > 0 Then
                        ' Download uses the same scale on rows 14 and 15 in dark green.
                        dblPixels = (NicUsageDown - LastNicUsageDown) / (NewConfigurationData.IconNICCapacityDown * 1024) * 16
                        If dblPixels < 1 Then dblPixels = 1
                        If dblPixels > 16 Then dblPixels = 16
                        scbNicBrush = New SolidBrush(Color.DarkGreen)
                        g.FillRectangle(scbNicBrush, 0, 14, CInt(dblPixels), 2)
                        scbNicBrush.Dispose()
                    End If

                    If UnixDetected() = False Then
                        DestroyIcon(HIcon)
                        HIcon = TempBitmap.GetHicon
                        nfiUsage.Icon = Icon.FromHandle(HIcon)
                    Else
                        SetUnixIcon(TempBitmap)
                    End If

                    g.Dispose()
                    TempBitmap.Dispose()
                End If

                ' Each ISP line ends with a line feed so the NIC line can be appended; any status
                ' but 2 shows Unknown, and before the first fetch the text starts empty.
                If Not ISPReturnData Is Nothing Then
                    'ISP Usage
                    If ISPReturnData.Status = 2 Then
                        If ISPReturnData.OffpeakNow = False Then
                            nfiUsage.Text = ISPReturnData.PeakUsageRemainingDescription & " Remaining" & vbLf & _
                            ISPReturnData.PeakUsageRemainingPerDayDescription & vbLf
                        Else
                            nfiUsage.Text = ISPReturnData.OffpeakUsageRemainingDescription & " Remaining" & vbLf & _
                            ISPReturnData.OffpeakUsageRemainingPerDayDescription & vbLf
                        End If
                    Else
                        nfiUsage.Text = "Unknown" & vbLf
                    End If
                Else
                    nfiUsage.Text = "" 'Nothing yet! oops!
                End If

                'NIC Usage
                nfiUsage.Text = Left(nfiUsage.Text & "Down: " & Left(Format((NicUsageDown - LastNicUsageDown) / 1024, "0.00"), 4) & _
        " | Up: " & Left(Format(((NicUsageUp - LastNicUsageUp)) / 1024, "0.00"), 4), 63)
            End If

        Catch ex As ArgumentException
        Catch ex1 As InvalidOperationException
            ' An InvalidOperationException from the counters, such as an adapter that no longer
            ' exists, turns NIC monitoring off, stops this timer and tells the user;
            ' ArgumentException above is ignored.
            NewConfigurationData.RetrieveNICData = False 'Bad Coding decision. Reset back.
            tmrNic.Change(System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite) 'Disable timer (no show background)
            MessageBox.Show("Usage Agent can no longer find your Network Card. This can occur if your NIC configuration has changed. All NIC reporting has been disabled. Please re-choose your NIC from the Configuration Form.", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex1 As Exception
            ' Any other error also disables NIC monitoring and stops the timer, showing the error
            ' text.
            NewConfigurationData.RetrieveNICData = False 'Bad Coding decision. Reset back.
            tmrNic.Change(System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite) 'Disable timer (no show background)
            MessageBox.Show(ex1.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

End Module
