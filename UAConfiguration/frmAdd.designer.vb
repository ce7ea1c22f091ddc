<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdd
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdd))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tpWebImage = New System.Windows.Forms.TabPage
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.chkImageStretch = New System.Windows.Forms.CheckBox
        Me.chkImageAspectRatio = New System.Windows.Forms.CheckBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.txtImageURL = New System.Windows.Forms.TextBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.chkShowLabel = New System.Windows.Forms.CheckBox
        Me.txtLabel = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.grbZoom = New System.Windows.Forms.GroupBox
        Me.chkImageZoom = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtZoomX = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtZoomY = New System.Windows.Forms.TextBox
        Me.txtZoomWidth = New System.Windows.Forms.TextBox
        Me.txtZoomHeight = New System.Windows.Forms.TextBox
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.chkShowBackground = New System.Windows.Forms.CheckBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.btnForegroundColor = New System.Windows.Forms.Button
        Me.pbxForegroundColour = New System.Windows.Forms.PictureBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.btnBackgroundColour = New System.Windows.Forms.Button
        Me.pbxBackgroundColour = New System.Windows.Forms.PictureBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtOpacity = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cboOpacity = New System.Windows.Forms.ComboBox
        Me.tpDetails = New System.Windows.Forms.TabPage
        Me.grbFormSize = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtFormWidth = New System.Windows.Forms.TextBox
        Me.txtFormHeight = New System.Windows.Forms.TextBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.lblHeight = New System.Windows.Forms.Label
        Me.lblWidth = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtY = New System.Windows.Forms.TextBox
        Me.txtX = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboPosition = New System.Windows.Forms.ComboBox
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.TabControl1.SuspendLayout()
        Me.tpWebImage.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.grbZoom.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.pbxForegroundColour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxBackgroundColour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.tpDetails.SuspendLayout()
        Me.grbFormSize.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(405, 401)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(96, 22)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(303, 401)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(96, 22)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpWebImage)
        Me.TabControl1.Controls.Add(Me.tpDetails)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(12, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(10, 3)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(493, 385)
        Me.TabControl1.TabIndex = 3
        '
        'tpWebImage
        '
        Me.tpWebImage.Controls.Add(Me.GroupBox8)
        Me.tpWebImage.Controls.Add(Me.GroupBox6)
        Me.tpWebImage.Controls.Add(Me.GroupBox5)
        Me.tpWebImage.Controls.Add(Me.grbZoom)
        Me.tpWebImage.Controls.Add(Me.GroupBox7)
        Me.tpWebImage.Controls.Add(Me.GroupBox2)
        Me.tpWebImage.Location = New System.Drawing.Point(4, 22)
        Me.tpWebImage.Name = "tpWebImage"
        Me.tpWebImage.Padding = New System.Windows.Forms.Padding(3)
        Me.tpWebImage.Size = New System.Drawing.Size(485, 359)
        Me.tpWebImage.TabIndex = 3
        Me.tpWebImage.Text = "Web Image"
        Me.tpWebImage.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.chkImageStretch)
        Me.GroupBox8.Controls.Add(Me.chkImageAspectRatio)
        Me.GroupBox8.Location = New System.Drawing.Point(243, 64)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(224, 81)
        Me.GroupBox8.TabIndex = 32
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Image Aspect Ratio"
        '
        'chkImageStretch
        '
        Me.chkImageStretch.Location = New System.Drawing.Point(10, 23)
        Me.chkImageStretch.Name = "chkImageStretch"
        Me.chkImageStretch.Size = New System.Drawing.Size(204, 18)
        Me.chkImageStretch.TabIndex = 7
        Me.chkImageStretch.Text = "Stretch Image to Fit Form"
        '
        'chkImageAspectRatio
        '
        Me.chkImageAspectRatio.Location = New System.Drawing.Point(10, 46)
        Me.chkImageAspectRatio.Name = "chkImageAspectRatio"
        Me.chkImageAspectRatio.Size = New System.Drawing.Size(216, 18)
        Me.chkImageAspectRatio.TabIndex = 8
        Me.chkImageAspectRatio.Text = "Maintain Aspect Ratio on Stretch"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtImageURL)
        Me.GroupBox6.Location = New System.Drawing.Point(13, 6)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(454, 52)
        Me.GroupBox6.TabIndex = 31
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Image URL"
        '
        'txtImageURL
        '
        Me.txtImageURL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtImageURL.Location = New System.Drawing.Point(14, 20)
        Me.txtImageURL.MaxLength = 0
        Me.txtImageURL.Name = "txtImageURL"
        Me.txtImageURL.Size = New System.Drawing.Size(430, 21)
        Me.txtImageURL.TabIndex = 2
        Me.txtImageURL.Text = "http://"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.chkShowLabel)
        Me.GroupBox5.Controls.Add(Me.txtLabel)
        Me.GroupBox5.Controls.Add(Me.Label13)
        Me.GroupBox5.Location = New System.Drawing.Point(13, 64)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(224, 81)
        Me.GroupBox5.TabIndex = 30
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Label"
        '
        'chkShowLabel
        '
        Me.chkShowLabel.Location = New System.Drawing.Point(14, 23)
        Me.chkShowLabel.Name = "chkShowLabel"
        Me.chkShowLabel.Size = New System.Drawing.Size(147, 16)
        Me.chkShowLabel.TabIndex = 1
        Me.chkShowLabel.Text = "Show Label on Form"
        '
        'txtLabel
        '
        Me.txtLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLabel.Location = New System.Drawing.Point(55, 45)
        Me.txtLabel.MaxLength = 50
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.Size = New System.Drawing.Size(148, 21)
        Me.txtLabel.TabIndex = 0
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(11, 48)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(36, 13)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "Label:"
        '
        'grbZoom
        '
        Me.grbZoom.Controls.Add(Me.chkImageZoom)
        Me.grbZoom.Controls.Add(Me.Label12)
        Me.grbZoom.Controls.Add(Me.Label11)
        Me.grbZoom.Controls.Add(Me.txtZoomX)
        Me.grbZoom.Controls.Add(Me.Label10)
        Me.grbZoom.Controls.Add(Me.Label9)
        Me.grbZoom.Controls.Add(Me.txtZoomY)
        Me.grbZoom.Controls.Add(Me.txtZoomWidth)
        Me.grbZoom.Controls.Add(Me.txtZoomHeight)
        Me.grbZoom.Location = New System.Drawing.Point(13, 151)
        Me.grbZoom.Name = "grbZoom"
        Me.grbZoom.Size = New System.Drawing.Size(224, 158)
        Me.grbZoom.TabIndex = 29
        Me.grbZoom.TabStop = False
        Me.grbZoom.Text = "Zoom"
        '
        'chkImageZoom
        '
        Me.chkImageZoom.Location = New System.Drawing.Point(14, 20)
        Me.chkImageZoom.Name = "chkImageZoom"
        Me.chkImageZoom.Size = New System.Drawing.Size(160, 18)
        Me.chkImageZoom.TabIndex = 24
        Me.chkImageZoom.Text = "Zoom Into Image"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(11, 45)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(17, 13)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "X:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(11, 73)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(17, 13)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Y:"
        '
        'txtZoomX
        '
        Me.txtZoomX.Enabled = False
        Me.txtZoomX.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZoomX.Location = New System.Drawing.Point(65, 43)
        Me.txtZoomX.MaxLength = 50
        Me.txtZoomX.Name = "txtZoomX"
        Me.txtZoomX.Size = New System.Drawing.Size(128, 21)
        Me.txtZoomX.TabIndex = 10
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(11, 101)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(39, 13)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "Width:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(11, 129)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(42, 13)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Height:"
        '
        'txtZoomY
        '
        Me.txtZoomY.Enabled = False
        Me.txtZoomY.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZoomY.Location = New System.Drawing.Point(65, 71)
        Me.txtZoomY.MaxLength = 50
        Me.txtZoomY.Name = "txtZoomY"
        Me.txtZoomY.Size = New System.Drawing.Size(128, 21)
        Me.txtZoomY.TabIndex = 11
        '
        'txtZoomWidth
        '
        Me.txtZoomWidth.Enabled = False
        Me.txtZoomWidth.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZoomWidth.Location = New System.Drawing.Point(65, 99)
        Me.txtZoomWidth.MaxLength = 50
        Me.txtZoomWidth.Name = "txtZoomWidth"
        Me.txtZoomWidth.Size = New System.Drawing.Size(128, 21)
        Me.txtZoomWidth.TabIndex = 12
        '
        'txtZoomHeight
        '
        Me.txtZoomHeight.Enabled = False
        Me.txtZoomHeight.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZoomHeight.Location = New System.Drawing.Point(65, 127)
        Me.txtZoomHeight.MaxLength = 50
        Me.txtZoomHeight.Name = "txtZoomHeight"
        Me.txtZoomHeight.Size = New System.Drawing.Size(128, 21)
        Me.txtZoomHeight.TabIndex = 13
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.chkShowBackground)
        Me.GroupBox7.Controls.Add(Me.Label15)
        Me.GroupBox7.Controls.Add(Me.btnForegroundColor)
        Me.GroupBox7.Controls.Add(Me.pbxForegroundColour)
        Me.GroupBox7.Controls.Add(Me.Label14)
        Me.GroupBox7.Controls.Add(Me.btnBackgroundColour)
        Me.GroupBox7.Controls.Add(Me.pbxBackgroundColour)
        Me.GroupBox7.Location = New System.Drawing.Point(243, 151)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(224, 108)
        Me.GroupBox7.TabIndex = 28
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Form Colours"
        '
        'chkShowBackground
        '
        Me.chkShowBackground.Location = New System.Drawing.Point(12, 20)
        Me.chkShowBackground.Name = "chkShowBackground"
        Me.chkShowBackground.Size = New System.Drawing.Size(192, 18)
        Me.chkShowBackground.TabIndex = 36
        Me.chkShowBackground.Text = "Show Form Background"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(9, 80)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(67, 13)
        Me.Label15.TabIndex = 35
        Me.Label15.Text = "Foreground:"
        '
        'btnForegroundColor
        '
        Me.btnForegroundColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnForegroundColor.Location = New System.Drawing.Point(154, 75)
        Me.btnForegroundColor.Name = "btnForegroundColor"
        Me.btnForegroundColor.Size = New System.Drawing.Size(60, 22)
        Me.btnForegroundColor.TabIndex = 1
        Me.btnForegroundColor.Text = "Change"
        '
        'pbxForegroundColour
        '
        Me.pbxForegroundColour.BackColor = System.Drawing.Color.White
        Me.pbxForegroundColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbxForegroundColour.Location = New System.Drawing.Point(95, 77)
        Me.pbxForegroundColour.Name = "pbxForegroundColour"
        Me.pbxForegroundColour.Size = New System.Drawing.Size(40, 20)
        Me.pbxForegroundColour.TabIndex = 34
        Me.pbxForegroundColour.TabStop = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Enabled = False
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(9, 49)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(67, 13)
        Me.Label14.TabIndex = 32
        Me.Label14.Text = "Background:"
        '
        'btnBackgroundColour
        '
        Me.btnBackgroundColour.Enabled = False
        Me.btnBackgroundColour.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackgroundColour.Location = New System.Drawing.Point(154, 44)
        Me.btnBackgroundColour.Name = "btnBackgroundColour"
        Me.btnBackgroundColour.Size = New System.Drawing.Size(60, 22)
        Me.btnBackgroundColour.TabIndex = 0
        Me.btnBackgroundColour.Text = "Change"
        '
        'pbxBackgroundColour
        '
        Me.pbxBackgroundColour.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.pbxBackgroundColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbxBackgroundColour.Enabled = False
        Me.pbxBackgroundColour.Location = New System.Drawing.Point(95, 46)
        Me.pbxBackgroundColour.Name = "pbxBackgroundColour"
        Me.pbxBackgroundColour.Size = New System.Drawing.Size(40, 20)
        Me.pbxBackgroundColour.TabIndex = 31
        Me.pbxBackgroundColour.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtOpacity)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.cboOpacity)
        Me.GroupBox2.Location = New System.Drawing.Point(243, 265)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(224, 84)
        Me.GroupBox2.TabIndex = 27
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Form Opacity"
        '
        'txtOpacity
        '
        Me.txtOpacity.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOpacity.Location = New System.Drawing.Point(96, 56)
        Me.txtOpacity.MaxLength = 50
        Me.txtOpacity.Name = "txtOpacity"
        Me.txtOpacity.Size = New System.Drawing.Size(118, 21)
        Me.txtOpacity.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(9, 60)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 13)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Value:"
        '
        'cboOpacity
        '
        Me.cboOpacity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOpacity.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOpacity.Items.AddRange(New Object() {"100%", "90%", "80%", "70%", "60%", "50%", "40%", "30%", "20%", "10%"})
        Me.cboOpacity.Location = New System.Drawing.Point(12, 24)
        Me.cboOpacity.Name = "cboOpacity"
        Me.cboOpacity.Size = New System.Drawing.Size(202, 21)
        Me.cboOpacity.TabIndex = 0
        '
        'tpDetails
        '
        Me.tpDetails.Controls.Add(Me.grbFormSize)
        Me.tpDetails.Controls.Add(Me.GroupBox4)
        Me.tpDetails.Controls.Add(Me.GroupBox1)
        Me.tpDetails.Location = New System.Drawing.Point(4, 22)
        Me.tpDetails.Name = "tpDetails"
        Me.tpDetails.Size = New System.Drawing.Size(485, 359)
        Me.tpDetails.TabIndex = 2
        Me.tpDetails.Text = "Form Details"
        Me.tpDetails.UseVisualStyleBackColor = True
        '
        'grbFormSize
        '
        Me.grbFormSize.Controls.Add(Me.Label4)
        Me.grbFormSize.Controls.Add(Me.Label3)
        Me.grbFormSize.Controls.Add(Me.txtFormWidth)
        Me.grbFormSize.Controls.Add(Me.txtFormHeight)
        Me.grbFormSize.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbFormSize.Location = New System.Drawing.Point(130, 121)
        Me.grbFormSize.Name = "grbFormSize"
        Me.grbFormSize.Size = New System.Drawing.Size(224, 84)
        Me.grbFormSize.TabIndex = 0
        Me.grbFormSize.TabStop = False
        Me.grbFormSize.Text = "Form Size"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "Width:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 13)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "Height:"
        '
        'txtFormWidth
        '
        Me.txtFormWidth.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFormWidth.Location = New System.Drawing.Point(100, 24)
        Me.txtFormWidth.MaxLength = 50
        Me.txtFormWidth.Name = "txtFormWidth"
        Me.txtFormWidth.Size = New System.Drawing.Size(104, 21)
        Me.txtFormWidth.TabIndex = 0
        Me.txtFormWidth.Text = "210"
        '
        'txtFormHeight
        '
        Me.txtFormHeight.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFormHeight.Location = New System.Drawing.Point(100, 52)
        Me.txtFormHeight.MaxLength = 50
        Me.txtFormHeight.Name = "txtFormHeight"
        Me.txtFormHeight.Size = New System.Drawing.Size(104, 21)
        Me.txtFormHeight.TabIndex = 1
        Me.txtFormHeight.Text = "248"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblHeight)
        Me.GroupBox4.Controls.Add(Me.lblWidth)
        Me.GroupBox4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(130, 31)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(224, 84)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Current Screen WorkingArea"
        '
        'lblHeight
        '
        Me.lblHeight.AutoSize = True
        Me.lblHeight.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeight.Location = New System.Drawing.Point(12, 56)
        Me.lblHeight.Name = "lblHeight"
        Me.lblHeight.Size = New System.Drawing.Size(42, 13)
        Me.lblHeight.TabIndex = 22
        Me.lblHeight.Text = "Height:"
        '
        'lblWidth
        '
        Me.lblWidth.AutoSize = True
        Me.lblWidth.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWidth.Location = New System.Drawing.Point(12, 28)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(39, 13)
        Me.lblWidth.TabIndex = 21
        Me.lblWidth.Text = "Width:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtY)
        Me.GroupBox1.Controls.Add(Me.txtX)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cboPosition)
        Me.GroupBox1.Location = New System.Drawing.Point(130, 211)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(224, 116)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Form Position"
        '
        'txtY
        '
        Me.txtY.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtY.Location = New System.Drawing.Point(92, 84)
        Me.txtY.MaxLength = 50
        Me.txtY.Name = "txtY"
        Me.txtY.Size = New System.Drawing.Size(112, 21)
        Me.txtY.TabIndex = 2
        '
        'txtX
        '
        Me.txtX.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtX.Location = New System.Drawing.Point(92, 56)
        Me.txtX.MaxLength = 50
        Me.txtX.Name = "txtX"
        Me.txtX.Size = New System.Drawing.Size(112, 21)
        Me.txtX.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(17, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Y:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "X:"
        '
        'cboPosition
        '
        Me.cboPosition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPosition.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPosition.Items.AddRange(New Object() {"Top Left", "Top Center", "Top Right", "Center Left", "Center Center", "Center Right", "Bottom Left", "Bottom Center", "Bottom Right"})
        Me.cboPosition.Location = New System.Drawing.Point(12, 24)
        Me.cboPosition.Name = "cboPosition"
        Me.cboPosition.Size = New System.Drawing.Size(192, 21)
        Me.cboPosition.TabIndex = 0
        '
        'ColorDialog1
        '
        Me.ColorDialog1.AnyColor = True
        Me.ColorDialog1.FullOpen = True
        '
        'frmAdd
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(516, 432)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdd"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Usage Agent Configuration"
        Me.TabControl1.ResumeLayout(False)
        Me.tpWebImage.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.grbZoom.ResumeLayout(False)
        Me.grbZoom.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.pbxForegroundColour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxBackgroundColour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tpDetails.ResumeLayout(False)
        Me.grbFormSize.ResumeLayout(False)
        Me.grbFormSize.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpWebImage As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents chkImageStretch As System.Windows.Forms.CheckBox
    Friend WithEvents chkImageAspectRatio As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents txtImageURL As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents chkShowLabel As System.Windows.Forms.CheckBox
    Friend WithEvents txtLabel As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents grbZoom As System.Windows.Forms.GroupBox
    Friend WithEvents chkImageZoom As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtZoomX As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtZoomY As System.Windows.Forms.TextBox
    Friend WithEvents txtZoomWidth As System.Windows.Forms.TextBox
    Friend WithEvents txtZoomHeight As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents chkShowBackground As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btnForegroundColor As System.Windows.Forms.Button
    Friend WithEvents pbxForegroundColour As System.Windows.Forms.PictureBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents btnBackgroundColour As System.Windows.Forms.Button
    Friend WithEvents pbxBackgroundColour As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtOpacity As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboOpacity As System.Windows.Forms.ComboBox
    Friend WithEvents tpDetails As System.Windows.Forms.TabPage
    Friend WithEvents grbFormSize As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtFormWidth As System.Windows.Forms.TextBox
    Friend WithEvents txtFormHeight As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblHeight As System.Windows.Forms.Label
    Friend WithEvents lblWidth As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtY As System.Windows.Forms.TextBox
    Friend WithEvents txtX As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboPosition As System.Windows.Forms.ComboBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
End Class
