' Handles the configuration form's start-up and its About, Save and Close buttons. On load it
' stops a second running copy, adjusts which options show for the detected platform, and fills the
' combo boxes with fixed ranges, installed fonts and network interface names. It then passes
' NewConfigurationData to LoadConfiguration and copies each field onto its control. Save calls
' SaveCurrentConfiguration and clears ChangeMade, which Close checks before discarding edits.
' Close can also run validation, and it restarts a running UATrayIcon process before the form
' closes.
Imports System.Globalization
Imports System.IO
Imports UA

Partial Public Class frmConfiguration
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The lists must be filled before the saved settings are applied, because most fields are
    ''' restored with FindStringExact or SelectedIndex against those lists, and a value that is not
    ''' found falls back to a default index.
    ''' </summary>
    Private Sub frmConfiguration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim NicList() As String
        Dim Nic As String
        Dim PerfNic As PerformanceCounterCategory
        Dim TempProcess() As Process

        ' GetProcessesByName includes this process itself, so a length above one means another
        ' copy is already running, and End stops this one at once.
        TempProcess = Process.GetProcessesByName("UAConfiguration")

        If TempProcess.Length > 1 Then End

        TempProcess = Nothing

        If UnixDetected() = False Then
            grbUnixCommand.Visible = False
            ' Off Unix, any culture other than en-AU brings up a prompt. Answering Yes opens the
            ' Windows regional settings panel and ends the program, so the form is never shown in
            ' that case.
            If CultureInfo.CurrentCulture.Name <> "en-AU" Then
                Dim Response As DialogResult
                Response = MessageBox.Show("Your regional settings are not set to Australia. This may affect Usage Agent. Do you want to set this now?", "Usage Agent", MessageBoxButtons.YesNo)
                If Response = DialogResult.Yes Then
                    Process.Start("control.exe", "international")
                    End
                End If
            End If
        End If

        ' On Unix the startup checkboxes and every network card option are hidden and forced off,
        ' and the Network Card page is removed. cboNIC is filled only off Unix, so the NIC
        ' retrieval setting is never restored here.
        If UnixDetected() = True Then
            chkIconWindowsStartup.Visible = False
            chkWallpaperWindowsStartup.Visible = False

            chkRetrieveNICData.Checked = False
            chkRetrieveNICData.Enabled = False
            ' IndexOf returns -1 for an absent entry and RemoveAt(-1) throws, so lstOption must
            ' contain exactly "Network Card"; the same holds for "Vista Gadget" below.
            lstOption.Items.RemoveAt(lstOption.Items.IndexOf("Network Card"))
            grbNicGraph.Visible = False

            chkIconWindowsStartup.Checked = False
            chkIconWindowsStartup.Visible = False
            chkShowNICGraph.Checked = False
            chkShowNICGraph.Visible = False
            chkIconNicGraph.Checked = False
            chkIconNicGraph.Visible = False
            chkShowNICStats.Checked = False
            chkShowNICStats.Visible = False

        End If
        If VistaDetected() = False Then lstOption.Items.RemoveAt(lstOption.Items.IndexOf("Vista Gadget"))

        RegEnablePerfCounter()

        'Populates the ISP combobox
        ComboAddISP(cboISP)

        If UnixDetected() = False Then
            Try
                'Retrieve available Network Cards
                PerfNic = New PerformanceCounterCategory("Network Interface")

                ' Every instance name of the Network Interface category becomes a cboNIC entry
                ' except names containing "Loopback interface". If none remain, cboNIC stays empty
                ' and the saved NIC choice is skipped later.
                NicList = PerfNic.GetInstanceNames()
                For Each Nic In NicList
                    If Nic.Contains("Loopback interface") = False Then cboNIC.Items.Add(Nic)
                Next Nic

            Catch err As System.NotImplementedException
                ' NotImplementedException is caught before the general handler so that it gets its
                ' own message. Both paths uncheck and lock NIC data retrieval.
                chkRetrieveNICData.Checked = False
                chkRetrieveNICData.Enabled = False

                MessageBox.Show("Network card support is not yet available on this platform. Disabling NIC Monitoring.", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Catch err As Exception
                chkRetrieveNICData.Checked = False
                chkRetrieveNICData.Enabled = False


                MessageBox.Show("There was an error attempting to find your Networks Card(s). Disabling NIC Monitoring. If your running MS Vista with User Account Protection enabled, you may need to make the current user a member of the ""Performance Monitors Users"" group.", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try


        End If


        ' cboUpdateDelay holds 0 and then 5 to 60. cboUpdateInterval holds the 56 values from 5 to
        ' 60, followed by the 11 values 120, 180 and so on up to 720.
        cboUpdateDelay.Items.Add(0)
        For SecsLoop = 5 To 60
            cboUpdateDelay.Items.Add(SecsLoop)
            cboUpdateInterval.Items.Add(SecsLoop)
        Next SecsLoop
        cboUpdateDelay.SelectedIndex = 0
        For SecsLoop = 120 To 12 * 60 Step 60
            cboUpdateInterval.Items.Add(SecsLoop)
        Next SecsLoop
        ' Index 19 is the twentieth entry, 5 + 19 = 24, so 24 is the default interval. This
        ' depends on the first loop starting at 5.
        cboUpdateInterval.SelectedIndex = 19


        'Populate fonts available
        Dim FontName As FontFamily

        ' Verdana is preselected when it is installed. A saved font replaces it further down only
        ' if its name is in this list.
        For Each FontName In FontFamily.Families
            cboFont.Items.Add(FontName.Name)
            If FontName.Name = "Verdana" Then cboFont.Text = "Verdana"
        Next

        ' Starting selections; the saved configuration read below overwrites each of them.
        cboConnectionType.SelectedIndex = 0
        cboPeakUnlimited.SelectedIndex = 0
        cboPeakReached.SelectedIndex = 0
        cboOffpeakAvailable.SelectedIndex = 1
        cboOffpeakTimeZone.SelectedIndex = 0
        cboOffpeakUnlimited.SelectedIndex = 0
        cboOffpeakWeekendsUnlimited.SelectedIndex = 0
        cboOffpeakReached.SelectedIndex = 1
        cboOffpeakAvailableAfterPeakReached.SelectedIndex = 1
        cboUploadCounted.SelectedIndex = 0
        cboUploadAvailable.SelectedIndex = 0
        cboWAIXAvailable.SelectedIndex = 0
        cboExcessApplicable.SelectedIndex = 0
        cboRolloverDay.SelectedIndex = 0

        cboFontSize.SelectedIndex = 0

        'Ensure the appdata folder exists
        Try
            ' A failure to create the application data folder shows the full exception text and
            ' ends the program.
            If My.Computer.FileSystem.DirectoryExists(AppDataPath) = False Then My.Computer.FileSystem.CreateDirectory(AppDataPath)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End Try

        Dim LoadSuccess As Boolean

        ' NewConfigurationData is the source for every control below, and btnClose_Click reads and
        ' changes it as well.
        LoadSuccess = LoadConfiguration(NewConfigurationData)

        chkCheckVersionOnStartup.Checked = NewConfigurationData.CheckVersionOnStartup
        chkSendStats.Checked = NewConfigurationData.SendStats

        'Populate the screen
        If cboISP.FindStringExact(NewConfigurationData.ISPName) <> -1 Then
            ' FindStringExact returns -1 when no item matches, so an unknown saved ISP name falls
            ' back to the first entry.
            cboISP.SelectedIndex = cboISP.FindStringExact(NewConfigurationData.ISPName)
        Else
            cboISP.SelectedIndex = 0
        End If

        txtUsername.Text = NewConfigurationData.Username
        txtPassword.Text = NewConfigurationData.Password
        cboConnectionType.Text = NewConfigurationData.ISPConnectionType
        txtServiceNo.Text = NewConfigurationData.ISPServiceNo
        ' Boolean flags become list positions. In Visual Basic CInt(True) is -1, so Math.Abs gives
        ' 1 for True and 0 for False, which selects the second or first entry.
        cboPeakUnlimited.SelectedIndex = Math.Abs(CInt(NewConfigurationData.PeakUnlimited))
        txtPeakLimit.Text = NewConfigurationData.PeakUsageLimit
        cboPeakReached.Text = NewConfigurationData.PeakReached
        cboOffpeakAvailable.SelectedIndex = Math.Abs(CInt(NewConfigurationData.OffpeakAvailable))
        txtOffpeakStartHour.Text = NewConfigurationData.OffpeakStartHour
        txtOffpeakEndHour.Text = NewConfigurationData.OffpeakEndHour
        cboOffpeakTimeZone.Text = NewConfigurationData.OffpeakTimeZone
        cboOffpeakUnlimited.SelectedIndex = Math.Abs(CInt(NewConfigurationData.OffpeakUnlimited))
        txtOffpeakLimit.Text = NewConfigurationData.OffpeakUsageLimit
        cboOffpeakWeekendsUnlimited.SelectedIndex = Math.Abs(CInt(NewConfigurationData.OffpeakWeekendsUnlimited))
        cboOffpeakReached.Text = NewConfigurationData.OffpeakReached
        cboOffpeakAvailableAfterPeakReached.SelectedIndex = Math.Abs(CInt(NewConfigurationData.OffpeakAvailableAfterPeakReached))
        cboUploadCounted.SelectedIndex = Math.Abs(CInt(NewConfigurationData.UploadCounted))
        cboUploadAvailable.SelectedIndex = Math.Abs(CInt(NewConfigurationData.UploadAvailable))
        cboWAIXAvailable.SelectedIndex = Math.Abs(CInt(NewConfigurationData.WAIXAvailable))
        cboExcessApplicable.SelectedIndex = Math.Abs(CInt(NewConfigurationData.ExcessApplicable))
        txtExcessRate.Text = NewConfigurationData.ExcessRate
        txtExcessMaxCharge.Text = NewConfigurationData.ExcessMaxCharge
        cboRolloverDay.Text = NewConfigurationData.RolloverDay
        ' RetrieveNICData and the chosen card are restored only when at least one card was listed.
        ' Otherwise the checkbox keeps its earlier state.
        If cboNIC.Items.Count > 0 Then chkRetrieveNICData.Checked = NewConfigurationData.RetrieveNICData

        If cboNIC.Items.Count > 0 Then
            If cboNIC.FindStringExact(NewConfigurationData.NICName) <> -1 Then
                cboNIC.SelectedIndex = cboNIC.FindStringExact(NewConfigurationData.NICName)
            Else
                cboNIC.SelectedIndex = 0
            End If
        End If

        ' A saved interval of 300 matches the item "300" and is selected. A value missing from the
        ' list, such as 90, falls back to index 19, which is the 24 entry.
        If cboUpdateInterval.FindStringExact(NewConfigurationData.UpdateInterval.ToString) <> -1 Then
            cboUpdateInterval.SelectedIndex = cboUpdateInterval.FindStringExact(NewConfigurationData.UpdateInterval.ToString)
        Else
            cboUpdateInterval.SelectedIndex = 19
        End If
        ' ProxyConnect is compared with the string "True", and any other text selects a direct
        ' connection.
        If NewConfigurationData.ProxyConnect = "True" Then rdbProxy.Checked = True Else rdbDirect.Checked = True
        txtProxyName.Text = NewConfigurationData.ProxyName
        txtProxyPort.Text = NewConfigurationData.ProxyPort
        txtProxyLogin.Text = NewConfigurationData.ProxyLogin
        txtProxyPassword.Text = NewConfigurationData.ProxyPassword

        chkEnableLogging.Checked = NewConfigurationData.LogEnabled
        chkExportTextLog.Checked = NewConfigurationData.ExportTextLog
        chkExportDescriptors.Checked = NewConfigurationData.ExportDescriptors
        chkExportNotations.Checked = NewConfigurationData.ExportNotations
        chkExportDownload.Checked = NewConfigurationData.ExportDownload
        chkExportRemaining.Checked = NewConfigurationData.ExportRemaining
        chkExportAverage.Checked = NewConfigurationData.ExportAverage
        chkExportAverageRemaining.Checked = NewConfigurationData.ExportAverageRemaining
        chkExportPlanLimit.Checked = NewConfigurationData.ExportPlanLimit
        chkExportShaped.Checked = NewConfigurationData.ExportShaped
        chkExportTime.Checked = NewConfigurationData.ExportTime
        chkExportUpload.Checked = NewConfigurationData.ExportUpload
        txtExportPath.Text = NewConfigurationData.ExportPath
        chkExportImage.Checked = NewConfigurationData.ExportImage
        chkExportHTML.Checked = NewConfigurationData.ExportHTML
        chkExportLocalHTMLPath.Checked = NewConfigurationData.ExportLocalHTMLPath
        txtExportImagePath.Text = NewConfigurationData.ExportImagePath

        chkEnableAlerts.Checked = NewConfigurationData.AlertEnable
        chkAlertDialog.Checked = NewConfigurationData.AlertDialog
        chkAlertEmail.Checked = NewConfigurationData.AlertEmail

        'populate list box
        lstAlert.Items.Clear()
        For Each AlertValue As String In NewConfigurationData.AlertValue.Items
            lstAlert.Items.Add(AlertValue)
        Next
        txtMailTo.Text = NewConfigurationData.AlertMailTo
        txtMailServer.Text = NewConfigurationData.AlertMailServer

        ' The saved font is applied only on an exact name match; otherwise the Verdana default
        ' stays. If Verdana was absent too, the text is empty and the first font is chosen.
        For Each Item As String In cboFont.Items
            If Item = NewConfigurationData.Font Then
                cboFont.Text = NewConfigurationData.Font
                Exit For
            End If
        Next

        If cboFont.Text = "" Then cboFont.SelectedIndex = 0

        cboFontSize.Text = NewConfigurationData.FontSize.ToString
        ' Opacity is stored as a fraction, so 0.8 shows as "80%". Val returns 0 for empty or
        ' non-numeric text, and that case is shown as 100%.
        If Val(NewConfigurationData.Opacity) = 0 Then
            cboOpacity.Text = 100 & "%"
        Else
            cboOpacity.Text = Val(NewConfigurationData.Opacity) * 100 & "%"
        End If
        chkShowISPGraph.Checked = NewConfigurationData.ShowISPGraph
        chkShowISPStats.Checked = NewConfigurationData.ShowISPStats
        chkShowNICStats.Checked = NewConfigurationData.ShowNICStats

        lstUsageColourValue.Items.Clear()
        For Each ColourValue As Object In NewConfigurationData.IconISPUsageColourValue.Items
            lstUsageColourValue.Items.Add(ColourValue)
        Next
        chkShowBackground.Checked = NewConfigurationData.ShowBackground
        ' Colours are stored as ARGB integers and shown as the back colours of the two picture
        ' boxes.
        pbxBackgroundColour.BackColor = Color.FromArgb(CType(NewConfigurationData.BackColour, Integer))
        pbxForegroundColour.BackColor = Color.FromArgb(CType(NewConfigurationData.ForeColour, Integer))

        chkIconWindowsStartup.Checked = NewConfigurationData.IconWindowsStartup
        If cboUpdateDelay.FindStringExact(NewConfigurationData.IconUpdateDelay.ToString) <> -1 Then
            cboUpdateDelay.SelectedIndex = cboUpdateDelay.FindStringExact(NewConfigurationData.IconUpdateDelay.ToString)
        Else
            cboUpdateDelay.SelectedIndex = 0
        End If
        chkStatsShowStartup.Checked = NewConfigurationData.IconStatsShowStartup
        chkShowNICGraph.Checked = NewConfigurationData.IconShowNICGraph
        chkTopMost.Checked = NewConfigurationData.IconStatsTopmost
        txtXPos.Text = NewConfigurationData.IconStartX.ToString
        txtYPos.Text = NewConfigurationData.IconStartY.ToString
        txtCapacityDown.Text = NewConfigurationData.IconNICCapacityDown.ToString
        txtCapacityUp.Text = NewConfigurationData.IconNICCapacityUp.ToString
        chkIconISPUsage.Checked = NewConfigurationData.IconTrayISPUsage
        chkIconISPColour.Checked = NewConfigurationData.IconTrayISPColour
        chkIconNicGraph.Checked = NewConfigurationData.IconTrayNICGraph
        chkWallpaperEnable.Checked = NewConfigurationData.WallpaperEnable
        chkWallpaperWindowsStartup.Checked = NewConfigurationData.WallpaperWindowsStartup

        ' Each wallpaper form is listed, and btnAddISPForm is disabled as soon as any one of them
        ' is an image form.
        For Each Form As WallpaperFormData In NewConfigurationData.WallpaperFormList
            lstForm.Items.Add(Form)
            If Form.FormType = WallpaperFormType.ImageForm Then btnAddISPForm.Enabled = False
        Next

        txtWallpaperUnixCommand.Text = NewConfigurationData.WallpaperUnixCommand
        txtWallpaperUnixCommandArgs.Text = NewConfigurationData.WallpaperUnixCommandArgs

        ' The wallpaper checkbox handler is run once by hand with Nothing as sender and arguments,
        ' after all the wallpaper fields have been filled.
        chkWallpaperEnable_CheckedChanged(Nothing, Nothing)

        chkEnableVistaGadget.Checked = NewConfigurationData.VistaGadgetEnable


        ' The first option page is selected last, after the platform checks above have already
        ' trimmed lstOption.
        lstOption.SelectedIndex = 0
        Return
    End Sub
    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        ' The About form is shown modally, so this handler waits until it closes.
        Dim frmAboutDialog As New UA.frmAbout

        frmAboutDialog.ShowDialog()
    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' ChangeMade is cleared only when SaveCurrentConfiguration returns True, so a failed save
        ' still brings up the unsaved-changes prompt on close.
        If SaveCurrentConfiguration() = True Then
            MessageBox.Show("Configuration Saved!", "Usage Agent Configuration", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ChangeMade = False
        End If
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Answering No keeps the form open, and Yes continues without saving.
        If ChangeMade = True Then
            Dim Response As DialogResult

            Response = MessageBox.Show("Your changes have not been saved. Continue exit?", "Usage Agent", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Response = DialogResult.No Then Exit Sub
        End If

        If NewConfigurationData.ISPValidated = False Then
            Dim Response As DialogResult

            Response = MessageBox.Show("The connection to your ISP has not been validated. You must validate prior to running Usage Agent. Validate now?", "Usage Agent", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Response = DialogResult.Yes Then
                ' The five alert counters are reset before validation. If ValidateGeneral(True)
                ' returns False the form stays open, and declining validation still lets the form
                ' close.
                NewConfigurationData.Alert1Count = 0
                NewConfigurationData.Alert2Count = 0
                NewConfigurationData.Alert3Count = 0
                NewConfigurationData.Alert4Count = 0
                NewConfigurationData.Alert5Count = 0

                If ValidateGeneral(True) = False Then
                    Exit Sub
                Else
                    MessageBox.Show("Settings have been validated", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        End If

        Dim TempProcess() As Process
        TempProcess = Process.GetProcessesByName("UATrayIcon")

        ' Only the first UATrayIcon process found is killed. After a 500 ms pause, uatrayicon.exe
        ' is started from the application folder, directly on Windows or through mono on Unix. If
        ' none was running, nothing is started.
        If TempProcess.Length > 0 Then
            TempProcess(0).Kill()
            Threading.Thread.Sleep(500)
            If UnixDetected() = False Then
                NewShell(Application.StartupPath, Application.StartupPath & Path.DirectorySeparatorChar & "uatrayicon.exe", "", False, False)
            Else
                NewShell(Application.StartupPath, "mono", "uatrayicon.exe", False, False)
            End If
        End If
        TempProcess = Nothing

        ' Reached after a successful validation, after declining validation, or when the
        ' configuration was already validated.
        Close()
    End Sub

End Class
