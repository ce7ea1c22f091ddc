' Handles the events of a settings form and gathers its values into a saved configuration. Picking
' an entry in lstOption shows the matching panel and hides the others. Check boxes and Yes/No
' combo boxes turn their dependent controls on or off. The alert list, test email, folder pickers
' and wallpaper launch each have their own handlers. SaveCurrentConfiguration copies every control
' into the shared NewConfigurationData and passes it to SaveConfiguration, and
' btnApplyWallpaper_Click runs it before starting the wallpaper program.
Imports UA
Imports UA.Module1

Partial Public Class frmConfiguration
    Inherits System.Windows.Forms.Form

#Region "Event Procedures: Configuration : Configuration"

    ''' <summary>
    ''' Shows the panel whose caption matches the selected list text and hides every other Panel
    ''' placed directly on the form.
    ''' </summary>
    Private Sub lstOption_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstOption.SelectedIndexChanged
        Dim pnlName As String

        ' SelectedIndex is -1 while the list is being cleared or refilled, so nothing is changed
        ' then.
        If lstOption.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' The captions must match the list entries exactly. If the text matches none of them,
        ' pnlName stays Nothing and the loop below hides every panel.
        If lstOption.Text = "Application Update" Then
            pnlName = pnlAppUpdate.Name
            pnlAppUpdate.Visible = True
        ElseIf lstOption.Text = "ISP" Then
            pnlName = pnlISP.Name
            pnlISP.Visible = True
        ElseIf lstOption.Text = "ISP Plan" Then
            pnlName = pnlISPPlan.Name
            pnlISPPlan.Visible = True
        ElseIf lstOption.Text = "Network Card" Then
            pnlName = pnlNIC.Name
            pnlNIC.Visible = True
        ElseIf lstOption.Text = "Update Interval" Then
            pnlName = pnlUpdateInterval.Name
            pnlUpdateInterval.Visible = True
        ElseIf lstOption.Text = "Proxy" Then
            pnlName = pnlProxy.Name
            pnlProxy.Visible = True
        ElseIf lstOption.Text = "Logging" Then
            pnlName = pnlLogging.Name
            pnlLogging.Visible = True
        ElseIf lstOption.Text = "Data Export" Then
            pnlName = pnlDataExport.Name
            pnlDataExport.Visible = True
        ElseIf lstOption.Text = "Image Export" Then
            pnlName = pnlImageExport.Name
            pnlImageExport.Visible = True
        ElseIf lstOption.Text = "Alerts" Then
            pnlName = pnlAlerts.Name
            pnlAlerts.Visible = True
        ElseIf lstOption.Text = "Display" Then
            pnlName = pnlDisplay.Name
            pnlDisplay.Visible = True
        ElseIf lstOption.Text = "UA Icon" Then
            pnlName = pnlUATrayIcon.Name
            pnlUATrayIcon.Visible = True
        ElseIf lstOption.Text = "UA Wallpaper" Then
            pnlName = pnlUAWallpaper.Name
            pnlUAWallpaper.Visible = True
        ElseIf lstOption.Text = "Vista Gadget" Then
            pnlName = pnlVistaGadget.Name
            pnlVistaGadget.Visible = True
        End If

        'disable all other panels
        For Each obj As Object In Me.Controls
            ' The test needs the exact Panel type, so controls derived from Panel are left alone.
            ' Me.Controls also holds only top-level controls, so panels nested inside another
            ' container are never hidden here.
            If obj.GetType Is GetType(Panel) Then
                If CType(obj, Panel).Name <> pnlName Then
                    CType(obj, Panel).Visible = False
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Saves the settings first and launches the wallpaper program only if the save returns True,
    ''' so a failed validation launches nothing.
    ''' </summary>
    Private Sub btnApplyWallpaper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyWallpaper.Click

        'save current configuration
        If SaveCurrentConfiguration() = False Then
            Exit Sub
        End If

        'launch uawallpaper
        If UnixDetected() = False Then 'windows
            ' On Windows the executable in the startup folder is run directly. On Unix it is
            ' passed as the argument to mono.
            NewShell(Application.StartupPath, Application.StartupPath & System.IO.Path.DirectorySeparatorChar & "uawallpaper.exe", "", False, False)
        Else 'unix
            NewShell(Application.StartupPath, "mono", "uawallpaper.exe", False, False)
        End If

    End Sub

    ''' <summary>
    ''' Owner-draws each colour entry: the entry's text, then a swatch made of a black frame with
    ''' the entry's colour inside it.
    ''' </summary>
    Private Sub lstUsageColourValue_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstUsageColourValue.DrawItem

        Dim currentBrush As SolidBrush

        e.DrawBackground()

        ' Returns after painting only the background when the list is empty, because reading
        ' Items(e.Index) would fail.
        If lstUsageColourValue.Items.Count = 0 Then Exit Sub

        e.Graphics.DrawString(CType(lstUsageColourValue.Items(e.Index), UsageColourValue).ToString, e.Font, Brushes.Black, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))

        currentBrush = New SolidBrush(Color.Black)
        ' The black rectangle is 30 px wide, starts 35 px in and is inset 1 px top and bottom. The
        ' colour fill below is inset 1 px more on each side, which leaves a 1 px black border. For
        ' example, a 16 px item gives a 14 px high frame and a 12 px high fill.
        e.Graphics.FillRectangle(currentBrush, e.Bounds.Left + 35, e.Bounds.Top + 1, 30, e.Bounds.Height - 2)
        ' Each brush is disposed right after use because one is made for every item drawn.
        currentBrush.Dispose()

        ' Value is converted to an Integer and read as a packed ARGB value by Color.FromArgb.
        currentBrush = New SolidBrush(Color.FromArgb(CType(CType(lstUsageColourValue.Items(e.Index), UsageColourValue).Value, Integer)))
        e.Graphics.FillRectangle(currentBrush, e.Bounds.Left + 36, e.Bounds.Top + 2, 28, e.Bounds.Height - 4)
        currentBrush.Dispose()

        e.DrawFocusRectangle()

    End Sub

#End Region
#Region "Event Procedures: Configuration : Data Export"

    Private Sub btnFolderDialog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFolderDialog.Click

        Dim fbd As New FolderBrowserDialog()
        ' The dialog opens at the user's Documents folder rather than at the current export path.
        fbd.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Dim result As DialogResult = fbd.ShowDialog

        ' The path box changes only on OK, so Cancel keeps the previous export path.
        If result = DialogResult.OK Then
            txtExportPath.Text = fbd.SelectedPath
        End If
        fbd.Dispose()

    End Sub

#End Region
#Region "Event Procedures: Configuration : Desktop Wallpaper"

    ''' <summary>
    ''' Turns the wallpaper editing controls on or off together with the enable box.
    ''' </summary>
    Private Sub chkWallpaperEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWallpaperEnable.CheckedChanged

        If chkWallpaperEnable.Checked = True Then
            chkWallpaperWindowsStartup.Enabled = True
            lstForm.Enabled = True

            Dim ISPFormExists As Boolean = False
            ' Looks for a form of type ImageForm. If one is already in the list, the add-ISP
            ' button stays disabled, so this button can add only one such form.
            For Each item As WallpaperFormData In Me.lstForm.Items
                If item.FormType = WallpaperFormType.ImageForm Then
                    ISPFormExists = True
                    Exit For
                End If
            Next

            If ISPFormExists Then
                Me.btnAddISPForm.Enabled = False
            Else
                Me.btnAddISPForm.Enabled = True
            End If

            Me.btnAddWebForm.Enabled = True
            Me.btnEditForm.Enabled = True
            Me.btnDeleteForm.Enabled = True

            Me.btnApplyWallpaper.Enabled = True

            Me.txtWallpaperUnixCommand.Enabled = True
        Else
            chkWallpaperWindowsStartup.Enabled = False
            lstForm.Enabled = False
            btnAddISPForm.Enabled = False
            btnAddWebForm.Enabled = False
            btnEditForm.Enabled = False
            btnDeleteForm.Enabled = False

            btnApplyWallpaper.Enabled = False

            txtWallpaperUnixCommand.Enabled = False
        End If

    End Sub

#End Region
#Region "Event Procedures: Configuration : UA Tray Icon"

    ''' <summary>
    ''' Runs the general checks and then the icon checks, and shows the success message only when
    ''' both pass. Each check is expected to report its own failure.
    ''' </summary>
    Private Sub btnValidateIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidateIcon.Click

        If Me.ValidateGeneral(True) = False Then
            Exit Sub
        End If

        If Me.ValidateIcon() = False Then
            Exit Sub
        End If

        'icon check
        MessageBox.Show("Icon settings have been validated", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

    End Sub

#End Region
#Region "Event Procedures: Configuration : Image Export"

    Private Sub btnSetImageExportPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetImageExportPath.Click

        Dim fbd As New FolderBrowserDialog()
        fbd.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Dim result As DialogResult = fbd.ShowDialog

        If result = DialogResult.OK Then
            txtExportImagePath.Text = fbd.SelectedPath
        End If
        fbd.Dispose()

    End Sub

    ''' <summary>
    ''' The HTML options and the image path group are usable only while image export is checked.
    ''' </summary>
    Private Sub chkExportImage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExportImage.CheckedChanged

        If chkExportImage.Checked = True Then
            chkExportHTML.Enabled = True
            chkExportLocalHTMLPath.Enabled = True

            EnableControlChildren(grbExportImagePath)
        Else
            chkExportHTML.Enabled = False
            chkExportLocalHTMLPath.Enabled = False

            DisableControlChildren(grbExportImagePath)
        End If

    End Sub

#End Region
#Region "Event Procedures: Configuration : Alerts"

    ''' <summary>
    ''' Only the recipient address is checked before sending. The server text is passed as it is.
    ''' </summary>
    Private Sub btnSendTestEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendTestEmail.Click

        If IsValidEmail(txtMailTo.Text) = True Then
            Me.Cursor = Cursors.WaitCursor

            ' The success box appears only when SendMail returns True. The cursor is restored on
            ' both outcomes.
            If SendMail(txtMailServer.Text, txtMailTo.Text, "Usage Agent Test Email", "Success!", True) = True Then
                MessageBox.Show("Email Sent!", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

            Me.Cursor = Cursors.Default
        Else
            MessageBox.Show("Invalid Email", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Turning alerts on enables everything in the group, including the email group, so the email
    ''' group is disabled again if email alerts are off.
    ''' </summary>
    Private Sub chkEnableAlerts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableAlerts.CheckedChanged

        If chkEnableAlerts.Checked = True Then
            EnableControlChildren(grbAlerts)
            If chkAlertEmail.Checked = False Then
                grbEmail.Enabled = False
            End If
        Else
            DisableControlChildren(grbAlerts)
            ' The enable box is enabled again after the group is disabled, so the user can still
            ' switch alerts back on.
            chkEnableAlerts.Enabled = True
        End If

    End Sub

    Private Sub chkAlertEmail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAlertEmail.CheckedChanged

        If chkAlertEmail.Checked = True Then
            grbEmail.Enabled = True
        Else
            grbEmail.Enabled = False
        End If

    End Sub

    Private Sub btnAddAlert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddAlert.Click

        Dim input As Integer

        ' Val reads the leading number of the reply, so "50%" gives 50. Cancel, an empty reply or
        ' text with no number gives 0 and returns with no message. The Double is rounded on
        ' assignment to Integer, so 50.6 becomes 51.
        input = Val(InputBox("Enter a Percentage value between 1 and 100", "Usage Agent"))
        If input = 0 Then
            Exit Sub
        End If

        ' Only 1 to 100 is accepted. Negatives and values over 100 show the error. Duplicate
        ' percentages are not rejected, and IndexOf then selects the first equal entry.
        If input > 0 And input <= 100 Then
            lstAlert.Items.Add(input & "%")
            lstAlert.SelectedIndex = lstAlert.Items.IndexOf(input & "%")

            ' The new entry is selected before the list is sorted.
            AlertSort(lstAlert)
        Else
            MessageBox.Show("Invalid Value", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

    Private Sub btnEditAlert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditAlert.Click

        Dim input As Integer

        If lstAlert.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' The prompt is prefilled with the current value without its percent sign, for example
        ' "75%" becomes "75". The same Val and 0 rules as adding apply.
        input = Val(InputBox("Enter a Percentage value between 1 and 100", "Usage Agent", Val(lstAlert.SelectedItem.ToString).ToString))
        If input = 0 Then
            Exit Sub
        End If

        If input > 0 And input <= 100 Then
            ' The edited entry replaces the selected one in place before the list is sorted again.
            lstAlert.Items(lstAlert.SelectedIndex) = input & "%"

            AlertSort(lstAlert)
        Else
            MessageBox.Show("Invalid Value", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

    Private Sub btnDeleteAlert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteAlert.Click

        If lstAlert.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' After removing an entry, the first remaining entry is selected so the edit and delete
        ' buttons still have a target.
        lstAlert.Items.RemoveAt(lstAlert.SelectedIndex)
        If lstAlert.Items.Count > 0 Then
            lstAlert.SelectedIndex = 0
        End If

    End Sub

    Private Sub lstAlert_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAlert.DoubleClick

        ' Reuses the edit handler. Passing Nothing is fine because that handler does not read
        ' sender or e.
        btnEditAlert_Click(Nothing, Nothing)

    End Sub

    Private Sub btnDefaultAlert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultAlert.Click

        Dim response As DialogResult

        response = MessageBox.Show("Are you sure you want to replace the existing alerts with the default values?", "Usage Agent", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If response = Windows.Forms.DialogResult.Yes Then
            ' Replaces the alert list only after the user confirms with Yes.
            SetDefaultAlertValue(lstAlert)
            lstAlert.Refresh()
            lstAlert.SelectedIndex = 0
        End If

    End Sub

#End Region
#Region "Event Procedures: Configuration : Vista Gadget"

    Private Sub cboWDM_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWDM.SelectedIndexChanged

        ' Fills in a sample wallpaper command and arguments for the chosen desktop. Every sample
        ' points at uawallpaper.png under AppDataPath, joined with no separator added. "None" and
        ' "Other" clear both boxes, and any other text leaves them as they are.
        If cboWDM.Text = "KDE 3.x" Then
            txtWallpaperUnixCommand.Text = "/opt/kde3/bin/dcop"
            txtWallpaperUnixCommandArgs.Text = "kdesktop KBackgroundIface setWallpaper " & Me.AppDataPath & "uawallpaper.png 1" 'sample <Position> = 0: Zoom to fill aspect, 1: Center, 2: Tiled, 3: Scaled to fill screen, possibly ignoring aspect
        ElseIf cboWDM.Text = "Gnome" Then
            txtWallpaperUnixCommand.Text = "/opt/gnome/bin/gconftool-2"
            txtWallpaperUnixCommandArgs.Text = "-t str --set /desktop/gnome/background/picture_options ""centered"" --set /desktop/gnome/background/picture_filename " & Me.AppDataPath & "uawallpaper.png" ' sample <Position> = "centered": Centered, "none": Zoom to fill aspect, "scaled": Scaled to fill screen, possibly ignoring aspect, "stretched": Scaled to fill screen, without ignoring aspect, "wallpaper": Tiled, "zoom": Zoomed to fill screen without cropping
        ElseIf cboWDM.Text = "None" Then
            txtWallpaperUnixCommand.Text = ""
            txtWallpaperUnixCommandArgs.Text = ""
        ElseIf cboWDM.Text = "xsetbg" Then
            txtWallpaperUnixCommand.Text = "xsetbg"
            txtWallpaperUnixCommandArgs.Text = Me.AppDataPath & "uawallpaper.png" 'sample <Position> =  -fullscreen

            'To specify was wallpaper method you want to use add one of the following options after xsetbg:
            '   Xinerama  -random -fullscreen -tiled -shadow -shide -scale
            'These options are Xinerama (only use if you use Xinerama), -random (randomly show pictures ignoring order in file), -fullscreen (take up full screen), -tiled (take up the background by tiling) -shadow (Puts shadow behind front picture images), -shide (used with shadow) and -scale (scales the pictures to fit screen)
        ElseIf cboWDM.Text = "Other" Then
            txtWallpaperUnixCommand.Text = ""
            txtWallpaperUnixCommandArgs.Text = ""
        End If

    End Sub

#End Region
#Region "Event Procedures: Configuration : ISP Plan"

    Private Sub txtPeakLimit_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPeakLimit.KeyPress

        ' Accepts digits and backspace (character 8) and drops every other key. Char.IsNumber also
        ' accepts non-ASCII numeric characters, and pasted text does not go through this filter.
        If Char.IsNumber(e.KeyChar) Or e.KeyChar = Chr(8) Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

    Private Sub txtOffpeakStartHour_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOffpeakStartHour.KeyPress

        ' Uses the same digit-and-backspace filter as the peak limit box.
        If Char.IsNumber(e.KeyChar) Or e.KeyChar = Chr(8) Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

    Private Sub txtOffpeakEndHour_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOffpeakEndHour.KeyPress

        ' Uses the same digit-and-backspace filter as the peak limit box.
        If Char.IsNumber(e.KeyChar) Or e.KeyChar = Chr(8) Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

    Private Sub txtOffpeakLimit_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOffpeakLimit.KeyPress

        ' Uses the same digit-and-backspace filter as the peak limit box.
        If Char.IsNumber(e.KeyChar) Or e.KeyChar = Chr(8) Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

    Private Sub txtExcessRate_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtExcessRate.KeyPress

        ' Also accepts "." for a decimal rate. The number of dots is not limited here.
        If Char.IsNumber(e.KeyChar) Or e.KeyChar = "." Or e.KeyChar = Chr(8) Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

    Private Sub cboOffpeakAvailable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOffpeakAvailable.SelectedIndexChanged

        ' Only the exact text "Yes" enables the off-peak group. Any other text, including an empty
        ' one, disables it.
        If cboOffpeakAvailable.Text = "Yes" Then
            EnableControlChildren(grbOffpeak)
        Else
            DisableControlChildren(grbOffpeak)
        End If

    End Sub

    Private Sub cboExcessApplicable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboExcessApplicable.SelectedIndexChanged

        ' The charge fields can be used only when excess charges apply.
        If cboExcessApplicable.Text = "Yes" Then
            EnableControlChildren(grbCharges)
        Else
            DisableControlChildren(grbCharges)
        End If

    End Sub

    Private Sub cboPeakUnlimited_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPeakUnlimited.SelectedIndexChanged
        ' An unlimited peak plan has no limit and no action at the limit, so both controls are
        ' disabled.
        If cboPeakUnlimited.Text = "Yes" Then
            txtPeakLimit.Enabled = False
            cboPeakReached.Enabled = False
        Else
            txtPeakLimit.Enabled = True
            cboPeakReached.Enabled = True
        End If
    End Sub

    Private Sub cboOffpeakUnlimited_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOffpeakUnlimited.SelectedIndexChanged

        ' An unlimited off-peak plan turns off all four controls that depend on an off-peak limit.
        If cboOffpeakUnlimited.Text = "Yes" Then
            txtOffpeakLimit.Enabled = False
            cboOffpeakWeekendsUnlimited.Enabled = False
            cboOffpeakReached.Enabled = False
            cboOffpeakAvailableAfterPeakReached.Enabled = False
        Else
            txtOffpeakLimit.Enabled = True
            cboOffpeakWeekendsUnlimited.Enabled = True
            cboOffpeakReached.Enabled = True
            cboOffpeakAvailableAfterPeakReached.Enabled = True
        End If

    End Sub

#End Region

    'Validate variables not needed for Application Option
    Public Function SaveCurrentConfiguration() As Boolean
        '*** Configuration : General ***
        NewConfigurationData.CheckVersionOnStartup = chkCheckVersionOnStartup.Checked
        ' Each section copies its controls into NewConfigurationData in the form's order.
        NewConfigurationData.SendStats = Me.chkSendStats.Checked

        '*** Configuration : ISP ***
        NewConfigurationData.ISPName = Me.cboISP.Text
        NewConfigurationData.Username = Me.txtUsername.Text
        NewConfigurationData.Password = Me.txtPassword.Text
        NewConfigurationData.ISPConnectionType = Me.cboConnectionType.Text
        NewConfigurationData.ISPServiceNo = Me.txtServiceNo.Text

        '*** Configuration : ISP Plan ***
        NewConfigurationData.PeakUnlimited = IIf(Me.cboPeakUnlimited.SelectedIndex = 0, False, True)

        NewConfigurationData.PeakUsageLimit = Me.txtPeakLimit.Text
        NewConfigurationData.PeakReached = Me.cboPeakReached.Text
        NewConfigurationData.OffpeakAvailable = IIf(Me.cboOffpeakAvailable.SelectedIndex = 0, False, True)
        ' Val and ToString rewrite the hour as a plain number: "07" becomes "7", and "" or text
        ' with no number becomes "0".
        NewConfigurationData.OffpeakStartHour = Val(txtOffpeakStartHour.Text).ToString
        NewConfigurationData.OffpeakEndHour = Val(txtOffpeakEndHour.Text).ToString

        NewConfigurationData.OffpeakTimeZone = Me.cboOffpeakTimeZone.Text

        NewConfigurationData.OffpeakUnlimited = IIf(Me.cboOffpeakUnlimited.SelectedIndex = 0, False, True)

        NewConfigurationData.OffpeakUsageLimit = Me.txtOffpeakLimit.Text
        NewConfigurationData.OffpeakWeekendsUnlimited = IIf(Me.cboOffpeakWeekendsUnlimited.SelectedIndex = 0, False, True)
        NewConfigurationData.OffpeakReached = Me.cboOffpeakReached.Text
        NewConfigurationData.OffpeakAvailableAfterPeakReached = IIf(Me.cboOffpeakAvailableAfterPeakReached.SelectedIndex = 0, False, True)
        NewConfigurationData.UploadCounted = IIf(Me.cboUploadCounted.SelectedIndex = 0, False, True)
        NewConfigurationData.UploadAvailable = IIf(Me.cboUploadAvailable.SelectedIndex = 0, False, True)

        NewConfigurationData.WAIXAvailable = IIf(Me.cboWAIXAvailable.SelectedIndex = 0, False, True)

        NewConfigurationData.ExcessApplicable = IIf(Me.cboExcessApplicable.SelectedIndex = 0, False, True)

        NewConfigurationData.ExcessRate = Me.txtExcessRate.Text
        NewConfigurationData.ExcessMaxCharge = Me.txtExcessMaxCharge.Text
        NewConfigurationData.RolloverDay = Me.cboRolloverDay.Text

        '*** Configuration : Network Card ***
        NewConfigurationData.RetrieveNICData = chkRetrieveNICData.Checked
        NewConfigurationData.NICName = Me.cboNIC.Text

        '*** Configuration : Update Interval ***
        NewConfigurationData.UpdateInterval = Me.cboUpdateInterval.Text

        '*** Configuration : Proxy ***
        NewConfigurationData.ProxyConnect = rdbProxy.Checked
        NewConfigurationData.ProxyName = txtProxyName.Text
        NewConfigurationData.ProxyPort = txtProxyPort.Text
        NewConfigurationData.ProxyLogin = txtProxyLogin.Text
        NewConfigurationData.ProxyPassword = txtProxyPassword.Text

        '*** Configuration : Logging ***
        NewConfigurationData.LogEnabled = chkEnableLogging.Checked

        '*** Configuration : Data Export ***
        NewConfigurationData.ExportTextLog = chkExportTextLog.Checked
        NewConfigurationData.ExportDescriptors = chkExportDescriptors.Checked
        NewConfigurationData.ExportNotations = chkExportNotations.Checked
        NewConfigurationData.ExportDownload = chkExportDownload.Checked
        NewConfigurationData.ExportRemaining = chkExportRemaining.Checked
        NewConfigurationData.ExportAverage = chkExportAverage.Checked
        NewConfigurationData.ExportAverageRemaining = chkExportAverageRemaining.Checked
        NewConfigurationData.ExportPlanLimit = chkExportPlanLimit.Checked
        NewConfigurationData.ExportShaped = chkExportShaped.Checked
        NewConfigurationData.ExportTime = chkExportTime.Checked
        NewConfigurationData.ExportUpload = chkExportUpload.Checked
        NewConfigurationData.ExportPath = txtExportPath.Text

        '*** Configuration : Image Export ***
        NewConfigurationData.ExportImage = chkExportImage.Checked
        NewConfigurationData.ExportHTML = chkExportHTML.Checked
        NewConfigurationData.ExportLocalHTMLPath = chkExportLocalHTMLPath.Checked
        NewConfigurationData.ExportImagePath = txtExportImagePath.Text

        '*** Configuration : Alerts ***
        NewConfigurationData.AlertEnable = chkEnableAlerts.Checked
        NewConfigurationData.AlertDialog = chkAlertDialog.Checked
        NewConfigurationData.AlertEmail = chkAlertEmail.Checked
        ' The list box itself is assigned here, not a list of its values.
        NewConfigurationData.AlertValue = lstAlert
        NewConfigurationData.AlertMailTo = txtMailTo.Text
        NewConfigurationData.AlertMailServer = txtMailServer.Text

        '*** Configuration : Display ***
        NewConfigurationData.Font = cboFont.Text
        ' The size list holds whole numbers only, so CInt always gets a number here.
        NewConfigurationData.FontSize = CInt(cboFontSize.Text)
        ' The percentage is stored as a fraction, so "80" becomes "0.8". The decimal sign follows
        ' the current culture.
        NewConfigurationData.Opacity = (Val(cboOpacity.Text) / 100).ToString

        '*** Configuration : UA Icon ***
        NewConfigurationData.ShowISPGraph = chkShowISPGraph.Checked
        NewConfigurationData.ShowISPStats = chkShowISPStats.Checked
        NewConfigurationData.ShowNICStats = chkShowNICStats.Checked

        ' The colour list box is assigned whole, as with the alert list.
        NewConfigurationData.IconISPUsageColourValue = lstUsageColourValue

        NewConfigurationData.ShowBackground = chkShowBackground.Checked
        ' Colours are stored as the signed ARGB integer in text form. Opaque black, for example,
        ' gives "-16777216".
        NewConfigurationData.BackColour = Format(pbxBackgroundColour.BackColor.ToArgb, "")
        NewConfigurationData.ForeColour = Format(pbxForegroundColour.BackColor.ToArgb, "")
        NewConfigurationData.IconWindowsStartup = chkIconWindowsStartup.Checked
        NewConfigurationData.IconUpdateDelay = CInt(cboUpdateDelay.Text)
        NewConfigurationData.IconStatsShowStartup = chkStatsShowStartup.Checked
        NewConfigurationData.IconShowNICGraph = chkShowNICGraph.Checked
        NewConfigurationData.IconStatsTopmost = chkTopMost.Checked
        ' A position or capacity box that holds no number stops the save with False, before CInt
        ' could throw on it.
        For Each Box As TextBox In New TextBox() {txtXPos, txtYPos, txtCapacityDown, txtCapacityUp}
            ' IsNumeric accepts decimals, so "1.5" passes and CInt later rounds it to 2.
            ' Everything copied above is already in NewConfigurationData even when this check
            ' stops the save.
            If Not IsNumeric(Box.Text) Then
                MessageBox.Show("Valid Number Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Selecting "UA Icon" fires lstOption_SelectedIndexChanged, which shows the icon
                ' panel so the focused box can be seen.
                lstOption.SelectedItem = "UA Icon"
                Box.Focus()
                Exit Function
            End If
        Next
        NewConfigurationData.IconStartX = CInt(txtXPos.Text)
        NewConfigurationData.IconStartY = CInt(txtYPos.Text)
        NewConfigurationData.IconNICCapacityDown = CInt(txtCapacityDown.Text)
        NewConfigurationData.IconNICCapacityUp = CInt(txtCapacityUp.Text)
        NewConfigurationData.IconTrayISPUsage = chkIconISPUsage.Checked
        NewConfigurationData.IconTrayISPColour = chkIconISPColour.Checked
        NewConfigurationData.IconTrayNICGraph = chkIconNicGraph.Checked

        '*** Configuration : UA Wallpaper ***
        NewConfigurationData.WallpaperEnable = Me.chkWallpaperEnable.Checked
        NewConfigurationData.WallpaperWindowsStartup = Me.chkWallpaperWindowsStartup.Checked

        ' The stored form list is cleared and refilled, so forms deleted from lstForm are dropped
        ' from the configuration.
        NewConfigurationData.WallpaperFormList.Clear()
        For Each item As WallpaperFormData In lstForm.Items
            NewConfigurationData.WallpaperFormList.Add(item)
        Next

        NewConfigurationData.WallpaperUnixCommand = txtWallpaperUnixCommand.Text
        NewConfigurationData.WallpaperUnixCommandArgs = txtWallpaperUnixCommandArgs.Text

        '*** Configuration : Vista Gadget ***
        NewConfigurationData.VistaGadgetEnable = Me.chkEnableVistaGadget.Checked

        If NewConfigurationData.VistaGadgetEnable = True Then
            ' A failed general check leaves the function with its default result, False, and
            ' nothing is saved.
            If ValidateGeneral(False) = False Then Exit Function

            ' With the gadget on, the image file is written first. Then the form size worked out
            ' from the same data is passed to SaveConfiguration as a point.
            CreateImageFile(NewConfigurationData, ISPReturnData)

            Dim pos As Point = CalculateFormSize(NewConfigurationData, ISPReturnData)
            SaveCurrentConfiguration = SaveConfiguration(NewConfigurationData, False, pos.X, pos.Y)
        Else
            ' Without the gadget, 0, 0 is passed instead of a calculated size. In both branches
            ' the function returns whatever SaveConfiguration returns.
            SaveCurrentConfiguration = SaveConfiguration(NewConfigurationData, False, 0, 0)
        End If
    End Function

    Private Sub cboUploadCounted_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUploadCounted.SelectedIndexChanged

        ' Upload availability only applies when upload is counted, so it is enabled only for
        ' "Yes".
        If cboUploadCounted.Text = "Yes" Then
            cboUploadAvailable.Enabled = True
        Else
            cboUploadAvailable.Enabled = False
        End If

    End Sub

    Private Sub txtRolloverDate_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        ' Uses the same digit-and-backspace filter as the plan limit boxes.
        If Char.IsNumber(e.KeyChar) Or e.KeyChar = Chr(8) Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

    Private Sub cboFont_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFont.SelectedIndexChanged

        ' Any failure, such as size text that is not a number, is caught silently and the preview
        ' keeps its previous font.
        Try
            ' The preview size is scaled by 96 / GetDPI. Size 10 at 120 DPI gives 10 × 0.8 = 8,
            ' and at 96 DPI the size is unchanged.
            Me.lblFontPreview.Font = New Font(Me.cboFont.Text, CInt(Me.cboFontSize.Text) * (96 / GetDPI), System.Drawing.FontStyle.Regular)
        Catch ex As Exception

        End Try

    End Sub

End Class
