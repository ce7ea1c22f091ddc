' Dialog that adds or edits one wallpaper form entry in the parent configuration window's list.
' The caller sets EditFlag, FormParent and FormType before showing it, because the Load handler
' reads FormType to choose which tabs appear. btnOK checks the inputs and writes them into a
' WallpaperFormData. In add mode it appends a new item to the parent's lstForm; in edit mode it
' updates the selected item. It then sets the parent's ChangeMade flag. The other handlers fill or
' enable fields as the user works: opacity presets, screen position presets, colour pickers and
' the URL scheme prefix.
Imports UA

Public Class frmAdd
    ''' <summary>
    ''' False means btnOK builds and appends a new item. True means it updates the item at
    ''' lstForm.SelectedIndex, so an item must be selected.
    ''' </summary>
    Public EditFlag As Boolean
    ''' <summary>
    ''' Cast to frmConfiguration on every use, so the caller must pass that form type or the cast
    ''' throws.
    ''' </summary>
    Public FormParent As Form
    ''' <summary>
    ''' Chooses the tab layout in Load and which fields btnOK writes; ImageForm and WebForm are the
    ''' two cases handled.
    ''' </summary>
    Public FormType As Integer

    Dim AppDataPath As String = GetAppDataPath()

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure, showing a warning and switching to the
    ''' tab that holds the field. Web-only fields on tab 0 come first, then size and position on tab
    ''' 1. Nothing is written until every check passes.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim newFormData, AFormData As WallpaperFormData

        If FormType = WallpaperFormType.WebForm Then 'web image

            If txtImageURL.Text = "" Or txtImageURL.Text = "http://" Then
                MessageBox.Show("URL Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                TabControl1.SelectedIndex = 0 'switch to main tab
                txtImageURL.Focus()
                Exit Sub
            End If

            If txtLabel.Text = "" Then
                MessageBox.Show("LABEL Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                TabControl1.SelectedIndex = 0 'switch to main tab
                txtLabel.Focus()
                Exit Sub
            End If

            If txtOpacity.Text = "" Then
                MessageBox.Show("FORM OPACITY Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                TabControl1.SelectedIndex = 0 'switch to main tab
                txtOpacity.Focus()
                Exit Sub
            ElseIf Val(txtOpacity.Text) < 0 Or Val(txtOpacity.Text) > 1 Then
                MessageBox.Show("Invalid value for OPACITY. Must be between 0 and 1", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                TabControl1.SelectedIndex = 0 'switch to main tab
                txtOpacity.Focus()
                Exit Sub
            End If

        End If

        ' Size and position are required for both form types, even when the size boxes are
        ' disabled for the image form.
        If txtFormWidth.Text = "" Then
            MessageBox.Show("FORM WIDTH Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TabControl1.SelectedIndex = 1
            txtFormWidth.Focus()
            Exit Sub
        End If

        If txtFormHeight.Text = "" Then
            MessageBox.Show("FORM HEIGHT Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TabControl1.SelectedIndex = 1
            txtFormHeight.Focus()
            Exit Sub
        End If

        If txtX.Text = "" Then
            MessageBox.Show("X FORM POSITION Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TabControl1.SelectedIndex = 1
            txtX.Focus()
            Exit Sub
        End If

        If txtY.Text = "" Then
            MessageBox.Show("Y FORM POSITION Required", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TabControl1.SelectedIndex = 1
            txtY.Focus()
            Exit Sub
        End If

        If EditFlag = False Then 'new item

            If FormType = WallpaperFormType.ImageForm Then 'isp form
                newFormData = New WallpaperFormData(WallpaperFormType.ImageForm)
            Else 'web image form
                newFormData = New WallpaperFormData(WallpaperFormType.WebForm)
                newFormData.ShowLabel = chkShowLabel.Checked
                newFormData.Label = txtLabel.Text
                newFormData.URL = txtImageURL.Text
                newFormData.StretchImage = chkImageStretch.Checked
                newFormData.MaintainAspectRatio = chkImageAspectRatio.Checked
                newFormData.Zoom = chkImageZoom.Checked
                ' Numbers go through Val and back to text, so stored values are normalised: "
                ' 12px" is saved as "12" and "abc" as "0".
                newFormData.ZoomX = Val(txtZoomX.Text).ToString
                newFormData.ZoomY = Val(txtZoomY.Text).ToString
                newFormData.ZoomWidth = Val(txtZoomWidth.Text).ToString
                newFormData.ZoomHeight = Val(txtZoomHeight.Text).ToString
                newFormData.ShowBackground = chkShowBackground.Checked
                ' Colours are stored as the signed ARGB integer in text form; opaque white, for
                ' example, is saved as "-1".
                newFormData.BackColour = Format(pbxBackgroundColour.BackColor.ToArgb(), "")
                newFormData.ForeColour = Format(pbxForegroundColour.BackColor.ToArgb(), "")
                newFormData.Opacity = Val(txtOpacity.Text).ToString
            End If

            newFormData.Width = Val(txtFormWidth.Text).ToString
            newFormData.Height = Val(txtFormHeight.Text).ToString
            newFormData.X = Val(txtX.Text).ToString
            newFormData.Y = Val(txtY.Text).ToString

            ' The new item goes to the end of the parent's list; its shown text comes from however
            ' the list displays WallpaperFormData.
            CType(FormParent, frmConfiguration).lstForm.Items.Add(newFormData)
            ' Only the standard panel turns off its own Add button, so the list holds at most one.
            If FormType = WallpaperFormType.ImageForm Then CType(FormParent, frmConfiguration).btnAddISPForm.Enabled = False

        Else 'we are in edit mode

            ' The selected item is changed in place rather than replaced with a new object.
            AFormData = CType(FormParent, frmConfiguration).lstForm.Items(CType(FormParent, frmConfiguration).lstForm.SelectedIndex)

            If FormType = WallpaperFormType.ImageForm Then 'isp form
                ' For an image form only the type and the size and position fields are rewritten,
                ' so any web fields already on the item stay as they were.
                AFormData.FormType = WallpaperFormType.ImageForm
            Else 'web image form
                AFormData.ShowLabel = chkShowLabel.Checked
                AFormData.Label = txtLabel.Text
                AFormData.URL = txtImageURL.Text
                AFormData.StretchImage = chkImageStretch.Checked
                AFormData.MaintainAspectRatio = chkImageAspectRatio.Checked
                AFormData.Zoom = chkImageZoom.Checked
                AFormData.ZoomX = Val(txtZoomX.Text).ToString
                AFormData.ZoomY = Val(txtZoomY.Text).ToString
                AFormData.ZoomWidth = Val(txtZoomWidth.Text).ToString
                AFormData.ZoomHeight = Val(txtZoomHeight.Text).ToString
                AFormData.ShowBackground = chkShowBackground.Checked
                AFormData.BackColour = Format(pbxBackgroundColour.BackColor.ToArgb(), "")
                AFormData.ForeColour = Format(pbxForegroundColour.BackColor.ToArgb(), "")
                AFormData.Opacity = Val(txtOpacity.Text).ToString
            End If

            AFormData.Width = Val(txtFormWidth.Text).ToString
            AFormData.Height = Val(txtFormHeight.Text).ToString
            AFormData.X = Val(txtX.Text).ToString
            AFormData.Y = Val(txtY.Text).ToString

            ' Assigning the item back to its own slot makes the list box read the item's display
            ' text again, so the edited label shows.
            CType(FormParent, frmConfiguration).lstForm.Items(CType(FormParent, frmConfiguration).lstForm.SelectedIndex) = AFormData
        End If

        CType(FormParent, frmConfiguration).lstForm.Refresh()
        ' Tells the parent that its list differs from what was loaded.
        CType(FormParent, frmConfiguration).ChangeMade = True

        Me.Close()

    End Sub

    Private Sub cboOpacity_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOpacity.SelectedIndexChanged

        ' Turns a percentage choice into the 0 to 1 fraction that btnOK requires, for example "75"
        ' becomes "0.75".
        txtOpacity.Text = (Val(cboOpacity.Text) / 100).ToString

    End Sub

    Private Sub btnForegroundColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForegroundColor.Click

        ' The dialog opens on the current swatch colour, and a cancelled dialog leaves the swatch
        ' unchanged. ColorDialog1 is shared with the background picker.
        ColorDialog1.Color = pbxForegroundColour.BackColor

        Dim result As DialogResult = ColorDialog1.ShowDialog()

        If result = Windows.Forms.DialogResult.OK Then
            pbxForegroundColour.BackColor = ColorDialog1.Color
        End If

    End Sub

    Private Sub btnBackgroundColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackgroundColour.Click

        ColorDialog1.Color = pbxBackgroundColour.BackColor

        Dim result As DialogResult = ColorDialog1.ShowDialog()

        If result = Windows.Forms.DialogResult.OK Then
            pbxBackgroundColour.BackColor = ColorDialog1.Color
        End If

    End Sub

    Private Sub cboPosition_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPosition.SelectedIndexChanged

        ' Val reads the size boxes, so an empty or non-numeric box counts as 0.
        Dim formWidth As Integer = Val(txtFormWidth.Text), formHeight As Integer = Val(txtFormHeight.Text)

        ' A web form with its label shown is treated as 15 pixels taller, so the label stays on
        ' screen when the form is aligned to the bottom or centre.
        If FormType = WallpaperFormType.WebForm And chkShowLabel.Checked = True Then 'web image
            formHeight = formHeight + 15
        End If

        ' Positions are worked out from the primary screen's working area and the sizes typed so
        ' far. Changing the size later does not move the form again. Any index outside 0 to 8
        ' leaves X and Y unchanged.
        If cboPosition.SelectedIndex = 0 Then 'top left
            txtX.Text = "0"
            txtY.Text = "0"
        ElseIf cboPosition.SelectedIndex = 1 Then 'top center
            txtX.Text = ((Windows.Forms.SystemInformation.WorkingArea.Width / 2) - (formWidth / 2)).ToString
            txtY.Text = "0"
        ElseIf cboPosition.SelectedIndex = 2 Then 'top right
            txtX.Text = (Windows.Forms.SystemInformation.WorkingArea.Width - formWidth).ToString
            txtY.Text = "0"
        ElseIf cboPosition.SelectedIndex = 3 Then 'center left
            txtX.Text = "0"
            ' "/" divides as floating point, so odd sizes give half pixels. For example, a height
            ' of 300 plus 15 for the label in a 1040-high area gives Y = 520 - 157.5 = "362.5".
            txtY.Text = ((Windows.Forms.SystemInformation.WorkingArea.Height / 2) - (formHeight / 2)).ToString
        ElseIf cboPosition.SelectedIndex = 4 Then 'center center
            txtX.Text = ((Windows.Forms.SystemInformation.WorkingArea.Width / 2) - (formWidth / 2)).ToString
            txtY.Text = ((Windows.Forms.SystemInformation.WorkingArea.Height / 2) - (formHeight / 2)).ToString
        ElseIf cboPosition.SelectedIndex = 5 Then 'center right
            txtX.Text = (Windows.Forms.SystemInformation.WorkingArea.Width - formWidth).ToString
            txtY.Text = ((Windows.Forms.SystemInformation.WorkingArea.Height / 2) - (formHeight / 2)).ToString
        ElseIf cboPosition.SelectedIndex = 6 Then 'bottom left
            txtX.Text = "0"
            txtY.Text = (Windows.Forms.SystemInformation.WorkingArea.Height - formHeight).ToString
        ElseIf cboPosition.SelectedIndex = 7 Then 'bottom center
            txtX.Text = ((Windows.Forms.SystemInformation.WorkingArea.Width / 2) - (formWidth / 2)).ToString
            txtY.Text = (Windows.Forms.SystemInformation.WorkingArea.Height - formHeight).ToString
        ElseIf cboPosition.SelectedIndex = 8 Then 'bottom right
            txtX.Text = (Windows.Forms.SystemInformation.WorkingArea.Width - formWidth).ToString
            txtY.Text = (Windows.Forms.SystemInformation.WorkingArea.Height - formHeight).ToString
        End If

    End Sub

    Private Sub txtImageURL_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImageURL.LostFocus

        If txtImageURL.Text.StartsWith("http://") = False And txtImageURL.Text.StartsWith("https://") = False Then
            txtImageURL.Text = "http://" & txtImageURL.Text
        End If

    End Sub

    Private Sub chkImageZoom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImageZoom.CheckedChanged

        If chkImageZoom.Checked = True Then
            ' The zoom region boxes inside grbZoom can be edited only while zoom is ticked. They
            ' are still read and saved by btnOK either way.
            EnableControlChildren(grbZoom)
        Else
            DisableControlChildren(grbZoom)
        End If

    End Sub

    Private Sub chkShowBackground_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowBackground.CheckedChanged

        ' The colour swatch, its button and its caption are greyed out together while the
        ' background is hidden.
        If chkShowBackground.Checked = False Then
            'background colour disabled
            Label14.Enabled = False
            pbxBackgroundColour.Enabled = False
            btnBackgroundColour.Enabled = False
        Else
            'background colour enabled
            Label14.Enabled = True
            pbxBackgroundColour.Enabled = True
            btnBackgroundColour.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' The screen's working-area size is shown so the user can choose a form size and position that
    ''' fit.
    ''' </summary>
    Private Sub frmAdd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lblWidth.Text = "Width: " & Windows.Forms.SystemInformation.WorkingArea.Width
        lblHeight.Text = "Height: " & Windows.Forms.SystemInformation.WorkingArea.Height

        If FormType = WallpaperFormType.ImageForm Then 'isp form
            ' The tabs are cleared and added again so the tab order matches the tab indexes that
            ' btnOK switches to. The image form gets only the details tab, and its width and
            ' height cannot be edited.
            Me.TabControl1.TabPages.Clear()
            Me.TabControl1.TabPages.Add(Me.tpDetails)

            txtFormWidth.Enabled = False
            txtFormHeight.Enabled = False
        Else 'web image form
            Me.TabControl1.TabPages.Clear()
            Me.TabControl1.TabPages.Add(Me.tpWebImage)
            ' The web layout puts the web image tab at index 0 and the details tab at index 1,
            ' which matches the tab switching in btnOK's checks.
            Me.TabControl1.TabPages.Add(Me.tpDetails)

            grbFormSize.Enabled = True
            txtFormWidth.Enabled = True
            txtFormHeight.Enabled = True
        End If

    End Sub

End Class
