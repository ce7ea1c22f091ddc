' Checks the configuration form's settings and keeps its dependent controls in step.
' ValidateGeneral goes through the ISP, plan, network card, proxy, update interval and display
' pages in a fixed order. At the first problem it warns, switches lstOption to that page and
' focuses the control. When every check passes it may save, builds an ISPData from
' NewConfigurationData, and sets ISPValidated only when the result has Status 2 and no error text.
' Checkbox and radio handlers enable or disable related controls, and the list buttons open
' frmColourValue or frmAdd as modal dialogs with this form as FormParent.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.IO.File
Imports UA
Partial Public Class frmConfiguration
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only from the final successful branch; every other path keeps the False set
    ''' below. SaveConfig decides whether SaveCurrentConfiguration runs around the ISP check, and
    ''' btnAddISPForm and btnEditForm rely on the ISPReturnData this leaves behind.
    ''' </summary>
    Function ValidateGeneral(Optional ByVal SaveConfig As Boolean = True) As Boolean

        ' Cleared before any check, so a failure anywhere, including the ISP check itself, leaves
        ' the configuration marked unvalidated.
        NewConfigurationData.ISPValidated = False
        ValidateGeneral = False

        ' The ElseIf chain reports only the first problem found; later fields are not looked at
        ' until that one is corrected.
        If cboISP.Text = "" Then
            MessageBox.Show("ISP Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            lstOption.SelectedItem = "ISP"
            cboISP.Focus()
        ElseIf txtUsername.Text = "" Then
            MessageBox.Show("Login Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            lstOption.SelectedItem = "ISP"
            txtUsername.Focus()
        ElseIf txtPassword.Text = "" Then
            MessageBox.Show("Password Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            lstOption.SelectedItem = "ISP"
            txtPassword.Focus()
        ElseIf txtServiceNo.Visible And txtServiceNo.Text = "" Then
            MessageBox.Show("Service Number Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            lstOption.SelectedItem = "ISP"
            txtServiceNo.Focus()
        Else
            If cboPeakUnlimited.Text = "No" Then
                If txtPeakLimit.Text = "" Then
                    MessageBox.Show("Peak Limit Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    lstOption.SelectedItem = "ISP Plan"
                    txtPeakLimit.Focus()
                    Exit Function
                End If
                ' Val then CInt normalises the entry and writes it back, e.g. "1500.6" becomes
                ' 1501. Text with no leading number, such as "abc", becomes 0 and then fails the
                ' next test.
                txtPeakLimit.Text = CInt(Val(txtPeakLimit.Text)).ToString
                ' Anything under 10 is refused with a message asking for megabytes, e.g. 5 fails
                ' and 10 passes.
                If Val(txtPeakLimit.Text) < 10 Then
                    MessageBox.Show("Peak Limit Required in Megabytes", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    lstOption.SelectedItem = "ISP Plan"
                    txtPeakLimit.Focus()
                    Exit Function
                End If
            End If
            If cboOffpeakAvailable.Text = "Yes" Then
                ' Hours must fall from 0 to under 24. The upper bound is checked on the entry
                ' rounded to a whole hour, as it is kept.
                If (txtOffpeakStartHour.Text = "") Or (Val(txtOffpeakStartHour.Text) < 0) Or (CInt(Val(txtOffpeakStartHour.Text)) >= 24) Then
                    MessageBox.Show("Valid Offpeak Start Time Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    lstOption.SelectedItem = "ISP Plan"
                    txtOffpeakStartHour.Focus()
                    Exit Function
                End If
                ' Written back as a whole hour, e.g. 23.4 becomes 23; 23.6 never reaches this
                ' line, because CInt gives 24 and the test above rejects it.
                txtOffpeakStartHour.Text = CInt(Val(txtOffpeakStartHour.Text)).ToString
                ' Same rules as the start hour. Start and end are not compared, so a span such as
                ' 22 to 8 is accepted.
                If txtOffpeakEndHour.Text = "" Or Val(txtOffpeakEndHour.Text) < 0 Or CInt(Val(txtOffpeakEndHour.Text)) >= 24 Then
                    MessageBox.Show("Valid Offpeak End Time Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    lstOption.SelectedItem = "ISP Plan"
                    txtOffpeakEndHour.Focus()
                    Exit Function
                End If
                txtOffpeakEndHour.Text = CInt(Val(txtOffpeakEndHour.Text)).ToString
                ' The offpeak limit is checked only when offpeak is available and not unlimited,
                ' with the same rounding and minimum of 10 as the peak limit.
                If cboOffpeakUnlimited.Text = "No" Then
                    If txtOffpeakLimit.Text = "" Then
                        MessageBox.Show("Offpeak Limit Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        lstOption.SelectedItem = "ISP Plan"
                        txtOffpeakLimit.Focus()
                        Exit Function
                    End If
                    txtOffpeakLimit.Text = CInt(Val(txtOffpeakLimit.Text)).ToString
                    If Val(txtOffpeakLimit.Text) < 10 Then
                        MessageBox.Show("Offpeak Limit Required in Megabytes", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        lstOption.SelectedItem = "ISP Plan"
                        txtOffpeakLimit.Focus()
                        Exit Function
                    End If
                End If
            End If

            ' Rate and maximum charge must be positive only when excess applies. Val of an empty
            ' string is 0, so blank entries also fail the <= 0 test.
            If cboExcessApplicable.Text = "Yes" AndAlso (txtExcessRate.Text = "" Or Val(txtExcessRate.Text) <= 0) Then
                MessageBox.Show("Valid Excess Rate Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                lstOption.SelectedItem = "ISP Plan"
                txtExcessRate.Focus()
            ElseIf cboExcessApplicable.Text = "Yes" AndAlso (txtExcessMaxCharge.Text = "" Or Val(txtExcessMaxCharge.Text) <= 0) Then
                MessageBox.Show("Valid Maximum Excess Charge Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                lstOption.SelectedItem = "ISP Plan"
                txtExcessMaxCharge.Focus()
            ElseIf cboRolloverDay.Text = "" Or Val(cboRolloverDay.Text) < 1 Or Val(cboRolloverDay.Text) > 31 Then
                MessageBox.Show("Valid Rollover Day Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                lstOption.SelectedItem = "ISP Plan"
                cboRolloverDay.Focus()
            ElseIf chkRetrieveNICData.Checked And cboNIC.Text = "" Then
                MessageBox.Show("NIC Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                lstOption.SelectedItem = "Network Card"
                cboNIC.Focus()
            ElseIf rdbProxy.Checked And txtProxyName.Text = "" Then
                MessageBox.Show("HTTP PROXY Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                lstOption.SelectedItem = "Proxy"
                txtProxyName.Focus()
            ElseIf rdbProxy.Checked And txtProxyPort.Text = "" Then
                MessageBox.Show("PROXY PORT Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                lstOption.SelectedItem = "Proxy"
                txtProxyPort.Focus()
            ElseIf rdbProxy.Checked AndAlso Not TestIsNumeric(txtProxyPort.Text) Then
                MessageBox.Show("Invalid PROXY PORT", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                lstOption.SelectedItem = "Proxy"
                txtProxyPort.Focus()
            ElseIf cboUpdateInterval.Text = "" Then
                MessageBox.Show("Update Interval Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                lstOption.SelectedItem = "Update Interval"
                cboUpdateInterval.Focus()
            ElseIf chkIconISPColour.Checked And lstUsageColourValue.Items.Count = 0 Then
                MessageBox.Show("ISP Usage Colour Value Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                lstOption.SelectedItem = "Display"
                lstUsageColourValue.Focus()
            ElseIf cboFont.Text = "" Then
                MessageBox.Show("FONT Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                lstOption.SelectedItem = "Display"
                cboFont.Focus()
            ElseIf cboOpacity.Text = "" Then
                MessageBox.Show("FORM OPACITY Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                lstOption.SelectedItem = "Display"
                cboOpacity.Focus()
            ElseIf chkShowISPGraph.Checked = False And chkShowISPStats.Checked = False And chkShowNICStats.Checked = False Then
                MessageBox.Show("At least ONE form object must be shown", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                lstOption.SelectedItem = "Display"
                chkShowISPGraph.Focus()
            Else
                ' The wait cursor covers the save and the ISPData construction, and is restored
                ' before any result message appears.
                Cursor = Cursors.WaitCursor
                ' This first save happens while NewConfigurationData.ISPValidated is still False;
                ' the second save below runs only after it has been set True.
                If SaveConfig Then SaveCurrentConfiguration()
                ' Stored in the form's ISPReturnData, which CalculateFormSize later reads when
                ' sizing an image form.
                ISPReturnData = New ISPData(NewConfigurationData).ISPReturnData
                Cursor = Cursors.Default
                ' A status other than 2 or any error text counts as failure. The message shows
                ' ErrorMessage, which is blank when only the status is wrong.
                If ISPReturnData.Status <> 2 Or ISPReturnData.ErrorMessage <> "" Then ' 2: OK
                    MessageBox.Show(ISPReturnData.ErrorMessage, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    NewConfigurationData.ISPValidated = True
                    If SaveConfig Then SaveCurrentConfiguration()
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Download and upload capacities are checked only while NIC data retrieval is on. Val of empty
    ''' or non-numeric text is 0, so "0.5" or "" fails and "1" passes. Unlike ValidateGeneral, this
    ''' does not switch lstOption; failures return the False set below.
    ''' </summary>
    Function ValidateIcon() As Boolean

        ValidateIcon = False

        If Not chkRetrieveNICData.Checked Then 'Check network capacity if network page is displayed
            Return True
        ElseIf Val(txtCapacityDown.Text) < 1 Then
            MessageBox.Show("Valid Download Capacity Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtCapacityDown.Focus()
        ElseIf Val(txtCapacityUp.Text) < 1 Then
            MessageBox.Show("Valid Upload Capacity Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtCapacityUp.Focus()
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Casts the selected item to UA.ISP and shows the connection type and service number fields
    ''' only for the exact names ComCen and Spin.
    ''' </summary>
    Private Sub cboISP_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboISP.SelectedIndexChanged

        If CType(cboISP.SelectedItem, UA.ISP).Name = "ComCen" Or CType(cboISP.SelectedItem, UA.ISP).Name = "Spin" Then
            lblConnectionType.Visible = True
            cboConnectionType.Visible = True
            lblServiceNo.Visible = True
            txtServiceNo.Visible = True
        Else
            lblConnectionType.Visible = False
            cboConnectionType.Visible = False
            lblServiceNo.Visible = False
            txtServiceNo.Visible = False
        End If

        ' A new ISP clears ISPValidated only while the combo is visible; selection changes while
        ' it is hidden leave the flag as it was.
        If cboISP.Visible Then NewConfigurationData.ISPValidated = False

    End Sub

    ''' <summary>
    ''' NIC stats can be enabled only when both NIC retrieval and logging are on;
    ''' chkEnableLogging_CheckedChanged applies the same rule when logging changes.
    ''' </summary>
    Private Sub chkRetrieveNICData_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRetrieveNICData.CheckedChanged
        If chkRetrieveNICData.Checked Then
            cboNIC.Enabled = True
            chkIconNicGraph.Enabled = True
            EnableControlChildren(grbNicGraph)
            If chkEnableLogging.Checked Then chkShowNICStats.Enabled = True Else chkShowNICStats.Enabled = False
        Else
            cboNIC.Enabled = False
            chkIconNicGraph.Enabled = False
            DisableControlChildren(grbNicGraph)
            chkShowNICStats.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' All proxy labels and fields are enabled or disabled together, to match the radio button.
    ''' </summary>
    Private Sub rdbProxy_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdbProxy.CheckedChanged
        If rdbProxy.Checked = False Then
            lblProxyName.Enabled = False
            lblProxyPort.Enabled = False
            lblProxyLogin.Enabled = False
            lblProxyPassword.Enabled = False
            txtProxyLogin.Enabled = False
            txtProxyName.Enabled = False
            txtProxyPassword.Enabled = False
            txtProxyPort.Enabled = False
        Else
            lblProxyName.Enabled = True
            lblProxyPort.Enabled = True
            lblProxyLogin.Enabled = True
            lblProxyPassword.Enabled = True
            txtProxyLogin.Enabled = True
            txtProxyName.Enabled = True
            txtProxyPassword.Enabled = True
            txtProxyPort.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Toggles the descriptor, notation and export path controls with the text log checkbox.
    ''' </summary>
    Private Sub chkExportTextLog_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExportTextLog.CheckedChanged
        If chkExportTextLog.Checked Then
            chkExportDescriptors.Enabled = True
            chkExportNotations.Enabled = True
            EnableControlChildren(grbExport)
            EnableControlChildren(grbExportPath)
        Else
            chkExportDescriptors.Enabled = False
            chkExportNotations.Enabled = False
            DisableControlChildren(grbExport)
            DisableControlChildren(grbExportPath)
            ' Set back to enabled after the group calls, so the box that turns the export options
            ' on stays usable.
            chkExportTextLog.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Does nothing without a selection. It fills the dialog from the selected UsageColourValue;
    ''' nothing is read back here after ShowDialog, so any change has to come through FormParent.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnEdit.Click

        If lstUsageColourValue.SelectedIndex = -1 Then Exit Sub

		Dim objfrmColourValue As New frmColourValue
		objfrmColourValue.EditFlag = True
		objfrmColourValue.FormParent = Me
		With CType(lstUsageColourValue.SelectedItem, UA.UsageColourValue)
            objfrmColourValue.txtPercentage.Text = .Percentage.ToString
            objfrmColourValue.ColourValue = .Value
            objfrmColourValue.pbxColour.BackColor = System.Drawing.Color.FromArgb(CInt(.Value)) 'Read an integer to set color
		End With
		objfrmColourValue.ShowDialog()
		' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
		objfrmColourValue.Dispose()

	End Sub

	''' <summary>
	''' Removes the selected entry and selects the first remaining one, so Edit and Delete still
	''' have a target. An empty list keeps SelectedIndex at -1.
	''' </summary>
	Private Sub btnDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnDelete.Click

		If lstUsageColourValue.SelectedIndex = -1 Then Exit Sub

		lstUsageColourValue.Items.RemoveAt(lstUsageColourValue.SelectedIndex)

		If lstUsageColourValue.Items.Count > 0 Then lstUsageColourValue.SelectedIndex = 0

	End Sub

	''' <summary>
	''' Opens the colour value dialog with EditFlag False and nothing prefilled, with this form as
	''' its parent.
	''' </summary>
	Private Sub btnAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAdd.Click

		Dim objfrmColourValue As New frmColourValue
		objfrmColourValue.EditFlag = False
		objfrmColourValue.FormParent = Me
		objfrmColourValue.ShowDialog()
		objfrmColourValue.Dispose()

	End Sub

	Private Sub btnDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnDefault.Click

		Dim Reply As DialogResult

        Reply = MessageBox.Show("Are you sure you want to replace the existing colours with the default values?", "Usage Agent", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If Reply = System.Windows.Forms.DialogResult.Yes Then
            SetDefaultUsageColourValue(lstUsageColourValue)
            lstUsageColourValue.Refresh()
        End If

        ' Runs whatever the answer was, so even after No the first entry ends up selected.
        If lstUsageColourValue.Items.Count > 0 Then lstUsageColourValue.SelectedIndex = 0

    End Sub

    Private Sub lstUsageColourValue_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstUsageColourValue.DoubleClick
        ' The edit handler ignores its arguments, so Nothing is passed for both.
        btnEdit_Click(Nothing, Nothing)
    End Sub

    Private Sub btnBackgroundColour_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBackgroundColour.Click
        ' The dialog starts at the current colour; Cancel leaves the picture box unchanged.
        ColorDialog1.Color = pbxBackgroundColour.BackColor
        Dim Reply As DialogResult = ColorDialog1.ShowDialog()
        If Reply = System.Windows.Forms.DialogResult.OK Then
            pbxBackgroundColour.BackColor = ColorDialog1.Color
        End If
	End Sub

    Private Sub btnForegroundColour_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnForegroundColour.Click
        ' Works like the background button, but for the foreground colour picture box.
        ColorDialog1.Color = pbxForegroundColour.BackColor
        Dim Reply As DialogResult = ColorDialog1.ShowDialog()
        If Reply = System.Windows.Forms.DialogResult.OK Then
            pbxForegroundColour.BackColor = ColorDialog1.Color
        End If
	End Sub

	Private Sub btnGenerateImage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnGenerateImage.Click

		' The image tool is started only after a successful save.
		If Not SaveCurrentConfiguration() Then Exit Sub

		' Uses the startup path, and either runs uaimage.exe there by its full path or runs mono
		' with uaimage.exe as its argument.
		If Not UnixDetected() Then
			NewShell(Application.StartupPath, Application.StartupPath & Path.DirectorySeparatorChar & "uaimage.exe", "", False, False)
		Else
			NewShell(Application.StartupPath, "mono", "uaimage.exe", False, False)
		End If

	End Sub

	Private Sub btnValidateDisplay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnValidateDisplay.Click

        ' ValidateGeneral shows its own warnings, so only success needs a message here. The
        ' default SaveConfig also saves the configuration.
        If Not ValidateGeneral() Then
        Else
            MessageBox.Show("Settings have been validated", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
	End Sub

    Private Sub chkShowBackground_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkShowBackground.CheckedChanged
        If chkShowBackground.Checked = False Then
            Label14.Enabled = False
            pbxBackgroundColour.Enabled = False
            btnBackgroundColour.Enabled = False
        Else
            Label14.Enabled = True
            pbxBackgroundColour.Enabled = True
            btnBackgroundColour.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Disables every export control first, then re-enables them by state: the export log box needs
    ''' logging, and its options also need the box ticked.
    ''' </summary>
    Private Sub chkEnableLogging_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnableLogging.CheckedChanged
        chkExportTextLog.Enabled = False
        chkExportDescriptors.Enabled = False
        chkExportNotations.Enabled = False
        DisableControlChildren(grbExport)
        DisableControlChildren(grbExportPath)
        If chkEnableLogging.Checked Then
            ' Uses the same NIC stats rule as chkRetrieveNICData_CheckedChanged, seen from the
            ' logging side.
            If chkRetrieveNICData.Checked Then chkShowNICStats.Enabled = True Else chkShowNICStats.Enabled = False
            chkExportTextLog.Enabled = True
            If chkExportTextLog.Checked Then
                chkExportTextLog.Enabled = True
                chkExportDescriptors.Enabled = True
                chkExportNotations.Enabled = True
                EnableControlChildren(grbExport)
                EnableControlChildren(grbExportPath)
            Else
                chkExportDescriptors.Enabled = False
                chkExportNotations.Enabled = False
                DisableControlChildren(grbExport)
                DisableControlChildren(grbExportPath)
                chkExportTextLog.Enabled = True
            End If
        Else
            chkShowNICStats.Enabled = False
        End If
    End Sub

    Private Sub btnAddISPForm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAddISPForm.Click

        ' An image form needs a successful validation first, so ISPReturnData is current for
        ' CalculateFormSize.
        If Not ValidateGeneral() Then Exit Sub

        ' The Point carries the width in X and the height in Y; both prefill the dialog's size
        ' fields.
        Dim Size As Point = CalculateFormSize(NewConfigurationData, ISPReturnData)

        Dim objfrmAdd As New frmAdd
        objfrmAdd.EditFlag = False
        objfrmAdd.FormParent = Me
        ' FormType 0 marks an ISP form and 1 a web image form, matching the WallpaperFormType.ImageForm test
        ' in btnEditForm_Click.
        objfrmAdd.FormType = WallpaperFormType.ImageForm
        objfrmAdd.txtFormWidth.Text = Size.X.ToString
        objfrmAdd.txtFormHeight.Text = Size.Y.ToString
        objfrmAdd.ShowDialog()
        objfrmAdd.Dispose()

    End Sub

    Private Sub btnAddWebForm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAddWebForm.Click

        ' A web form needs no validation, and its size fields are left as the dialog sets them.
        Dim objfrmAdd As New frmAdd
        objfrmAdd.EditFlag = False
        objfrmAdd.FormParent = Me
        objfrmAdd.FormType = WallpaperFormType.WebForm
        objfrmAdd.ShowDialog()
        objfrmAdd.Dispose()

    End Sub

    ''' <summary>
    ''' Image entries are revalidated and resized from the current checkboxes, so their stored Width
    ''' and Height are not shown. Web entries copy every stored field into the dialog. X and Y are
    ''' copied for both kinds.
    ''' </summary>
    Private Sub btnEditForm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnEditForm.Click

        If lstForm.SelectedIndex = -1 Then
        Else
            Dim objfrmAdd As New frmAdd
            objfrmAdd.EditFlag = True
            objfrmAdd.FormParent = Me
            If CType(lstForm.SelectedItem, UA.WallpaperFormData).FormType = WallpaperFormType.ImageForm Then
                If Not ValidateGeneral() Then
                    ' The dialog was created before the check, so it is disposed here when
                    ' validation fails.
                    objfrmAdd.Dispose()
                    Exit Sub
                Else
                    objfrmAdd.FormType = WallpaperFormType.ImageForm
                    'Tick off newly chosen objects, if the user has been back to the other pages
                    LoadConfiguration(NewConfigurationData)
                    NewConfigurationData.ShowISPGraph = chkShowISPGraph.Checked
                    NewConfigurationData.ShowISPStats = chkShowISPStats.Checked
                    NewConfigurationData.RetrieveNICData = chkRetrieveNICData.Checked
                    NewConfigurationData.ShowNICStats = chkShowNICStats.Checked
                    ' Calculated from NewConfigurationData after the four flags above have been
                    ' overwritten from the checkboxes.
                    Dim Size As Point = CalculateFormSize(NewConfigurationData, ISPReturnData)
                    objfrmAdd.txtFormWidth.Text = Size.X.ToString
                    objfrmAdd.txtFormHeight.Text = Size.Y.ToString
                End If
            Else
                objfrmAdd.FormType = WallpaperFormType.WebForm
                objfrmAdd.chkShowLabel.Checked = CType(lstForm.SelectedItem, UA.WallpaperFormData).ShowLabel
                objfrmAdd.txtLabel.Text = CType(lstForm.SelectedItem, UA.WallpaperFormData).Label
                objfrmAdd.txtImageURL.Text = CType(lstForm.SelectedItem, UA.WallpaperFormData).URL
                objfrmAdd.chkImageStretch.Checked = CType(lstForm.SelectedItem, UA.WallpaperFormData).StretchImage
                objfrmAdd.chkImageAspectRatio.Checked = CType(lstForm.SelectedItem, UA.WallpaperFormData).MaintainAspectRatio
                objfrmAdd.chkImageZoom.Checked = CType(lstForm.SelectedItem, UA.WallpaperFormData).Zoom
                ' Option Strict Off lets these stored values go into Text properties through
                ' implicit conversion.
                objfrmAdd.txtZoomX.Text = CType(lstForm.SelectedItem, UA.WallpaperFormData).ZoomX
                objfrmAdd.txtZoomY.Text = CType(lstForm.SelectedItem, UA.WallpaperFormData).ZoomY
                objfrmAdd.txtZoomWidth.Text = CType(lstForm.SelectedItem, UA.WallpaperFormData).ZoomWidth
                objfrmAdd.txtZoomHeight.Text = CType(lstForm.SelectedItem, UA.WallpaperFormData).ZoomHeight
                objfrmAdd.chkShowBackground.Checked = CType(lstForm.SelectedItem, UA.WallpaperFormData).ShowBackground
                objfrmAdd.pbxBackgroundColour.BackColor = System.Drawing.Color.FromArgb(CType(lstForm.SelectedItem, UA.WallpaperFormData).BackColour) 'Read an integer to set color
                objfrmAdd.pbxForegroundColour.BackColor = System.Drawing.Color.FromArgb(CType(lstForm.SelectedItem, UA.WallpaperFormData).ForeColour) 'Read an integer to set color
                objfrmAdd.txtOpacity.Text = CType(lstForm.SelectedItem, UA.WallpaperFormData).Opacity
                objfrmAdd.txtFormWidth.Text = CType(lstForm.SelectedItem, UA.WallpaperFormData).Width
                objfrmAdd.txtFormHeight.Text = CType(lstForm.SelectedItem, UA.WallpaperFormData).Height
            End If
            objfrmAdd.txtX.Text = CType(lstForm.SelectedItem, UA.WallpaperFormData).X
            objfrmAdd.txtY.Text = CType(lstForm.SelectedItem, UA.WallpaperFormData).Y
            objfrmAdd.ShowDialog()
            objfrmAdd.Dispose()
        End If

    End Sub

    Private Sub btnDeleteForm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnDeleteForm.Click

        If lstForm.SelectedIndex = -1 Then Exit Sub

        ' After removing the entry, the list is scanned for any remaining ImageForm entry.
        lstForm.Items.RemoveAt(lstForm.SelectedIndex)

        Dim HasISPForms As Boolean = False
        For Each objwallpaperformdata As UA.WallpaperFormData In lstForm.Items
            If objwallpaperformdata.FormType = WallpaperFormType.ImageForm Then
                HasISPForms = True
                Exit For
            End If
        Next

        ' btnAddISPForm stays disabled while an image form remains and is enabled once the last
        ' one is deleted.
        If HasISPForms Then btnAddISPForm.Enabled = False Else btnAddISPForm.Enabled = True

        If lstForm.Items.Count > 0 Then lstForm.SelectedIndex = 0

        ' Marks the configuration as changed; the colour value delete does not set this flag.
        ChangeMade = True

    End Sub

    Private Sub lstForm_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstForm.DoubleClick

        ' Double-clicking a form entry opens it for editing; the edit handler ignores its
        ' arguments.
        btnEditForm_Click(Nothing, Nothing)

    End Sub

End Class
