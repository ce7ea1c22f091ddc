<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReports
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReports))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cboMonths = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnPurge = New System.Windows.Forms.Button
        Me.tbpManage = New System.Windows.Forms.TabPage
        Me.btnAbout = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbpDetailed = New System.Windows.Forms.TabPage
        Me.dgvDetailed = New System.Windows.Forms.DataGridView
        Me.btnDelete = New System.Windows.Forms.Button
        Me.cboDate = New System.Windows.Forms.ComboBox
        Me.tbpDaily = New System.Windows.Forms.TabPage
        Me.dgvDaily = New System.Windows.Forms.DataGridView
        Me.btnClose = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tbpMonthly = New System.Windows.Forms.TabPage
        Me.dgvMonthly = New System.Windows.Forms.DataGridView
        Me.colMonth = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMSumISPPeakDL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMSumISPPeakUL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMSumPeakNICDL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMSumNICPeakUL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMSumISPOffpeakDL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMSumISPOffpeakUL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMSumNICOffpeakDL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMSumNICOffpeakUL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSumISPPeakDL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSumISPPeakUL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSumNICPeakDL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSumNICPeakUL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSumISPOffpeakDL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSumISPOffpeakUL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSumNICOffpeakDL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSumNICOffpeakUL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colTime = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colISPTime = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colISPPeakDL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colISPPeakUL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colNICPeakDL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colNICPeakUL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colISPOffpeakDL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colISPOffpeakUL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colNICOffpeakDL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colNICOffpeakUL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GroupBox1.SuspendLayout()
        Me.tbpManage.SuspendLayout()
        Me.tbpDetailed.SuspendLayout()
        CType(Me.dgvDetailed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpDaily.SuspendLayout()
        CType(Me.dgvDaily, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.tbpMonthly.SuspendLayout()
        CType(Me.dgvMonthly, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GroupBox1.Controls.Add(Me.cboMonths)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.btnPurge)
        Me.GroupBox1.Location = New System.Drawing.Point(186, 145)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(281, 140)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Log Options"
        '
        'cboMonths
        '
        Me.cboMonths.Location = New System.Drawing.Point(27, 63)
        Me.cboMonths.Name = "cboMonths"
        Me.cboMonths.Size = New System.Drawing.Size(227, 21)
        Me.cboMonths.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Clear logs older than:"
        '
        'btnPurge
        '
        Me.btnPurge.Enabled = False
        Me.btnPurge.Location = New System.Drawing.Point(95, 104)
        Me.btnPurge.Name = "btnPurge"
        Me.btnPurge.Size = New System.Drawing.Size(92, 21)
        Me.btnPurge.TabIndex = 1
        Me.btnPurge.Text = "Purge!"
        '
        'tbpManage
        '
        Me.tbpManage.Controls.Add(Me.GroupBox1)
        Me.tbpManage.Location = New System.Drawing.Point(4, 22)
        Me.tbpManage.Name = "tbpManage"
        Me.tbpManage.Size = New System.Drawing.Size(652, 430)
        Me.tbpManage.TabIndex = 3
        Me.tbpManage.Text = "Manage Logs"
        Me.tbpManage.Visible = False
        '
        'btnAbout
        '
        Me.btnAbout.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAbout.Location = New System.Drawing.Point(500, 474)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(82, 22)
        Me.btnAbout.TabIndex = 28
        Me.btnAbout.Text = "About"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(346, 408)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Date:"
        '
        'tbpDetailed
        '
        Me.tbpDetailed.Controls.Add(Me.dgvDetailed)
        Me.tbpDetailed.Controls.Add(Me.btnDelete)
        Me.tbpDetailed.Controls.Add(Me.Label2)
        Me.tbpDetailed.Controls.Add(Me.cboDate)
        Me.tbpDetailed.Location = New System.Drawing.Point(4, 22)
        Me.tbpDetailed.Name = "tbpDetailed"
        Me.tbpDetailed.Size = New System.Drawing.Size(652, 430)
        Me.tbpDetailed.TabIndex = 2
        Me.tbpDetailed.Text = "Detailed Report"
        '
        'dgvDetailed
        '
        Me.dgvDetailed.AllowUserToAddRows = False
        Me.dgvDetailed.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.dgvDetailed.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDetailed.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.Navy
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetailed.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.dgvDetailed.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetailed.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colTime, Me.colISPTime, Me.colISPPeakDL, Me.colISPPeakUL, Me.colNICPeakDL, Me.colNICPeakUL, Me.colISPOffpeakDL, Me.colISPOffpeakUL, Me.colNICOffpeakDL, Me.colNICOffpeakUL})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDetailed.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvDetailed.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDetailed.GridColor = System.Drawing.Color.Gainsboro
        Me.dgvDetailed.Location = New System.Drawing.Point(0, 0)
        Me.dgvDetailed.MultiSelect = False
        Me.dgvDetailed.Name = "dgvDetailed"
        Me.dgvDetailed.RowHeadersVisible = False
        Me.dgvDetailed.RowTemplate.Height = 17
        Me.dgvDetailed.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvDetailed.Size = New System.Drawing.Size(653, 397)
        Me.dgvDetailed.TabIndex = 6
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnDelete.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnDelete.Location = New System.Drawing.Point(487, 404)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(163, 20)
        Me.btnDelete.TabIndex = 5
        Me.btnDelete.Text = "Delete Row"
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'cboDate
        '
        Me.cboDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDate.Location = New System.Drawing.Point(385, 403)
        Me.cboDate.MaxDropDownItems = 20
        Me.cboDate.Name = "cboDate"
        Me.cboDate.Size = New System.Drawing.Size(96, 21)
        Me.cboDate.TabIndex = 3
        '
        'tbpDaily
        '
        Me.tbpDaily.Controls.Add(Me.dgvDaily)
        Me.tbpDaily.Location = New System.Drawing.Point(4, 22)
        Me.tbpDaily.Name = "tbpDaily"
        Me.tbpDaily.Size = New System.Drawing.Size(652, 430)
        Me.tbpDaily.TabIndex = 0
        Me.tbpDaily.Text = "Daily Report"
        Me.tbpDaily.Visible = False
        '
        'dgvDaily
        '
        Me.dgvDaily.AllowUserToAddRows = False
        Me.dgvDaily.AllowUserToDeleteRows = False
        Me.dgvDaily.AllowUserToResizeColumns = False
        Me.dgvDaily.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.dgvDaily.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvDaily.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvDaily.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDaily.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colDate, Me.colSumISPPeakDL, Me.colSumISPPeakUL, Me.colSumNICPeakDL, Me.colSumNICPeakUL, Me.colSumISPOffpeakDL, Me.colSumISPOffpeakUL, Me.colSumNICOffpeakDL, Me.colSumNICOffpeakUL})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDaily.DefaultCellStyle = DataGridViewCellStyle5
        Me.dgvDaily.GridColor = System.Drawing.Color.Gainsboro
        Me.dgvDaily.Location = New System.Drawing.Point(0, 0)
        Me.dgvDaily.MultiSelect = False
        Me.dgvDaily.Name = "dgvDaily"
        Me.dgvDaily.ReadOnly = True
        Me.dgvDaily.RowHeadersVisible = False
        Me.dgvDaily.RowTemplate.Height = 17
        Me.dgvDaily.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvDaily.Size = New System.Drawing.Size(653, 427)
        Me.dgvDaily.TabIndex = 1
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(587, 474)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(82, 22)
        Me.btnClose.TabIndex = 27
        Me.btnClose.Text = "Close"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tbpDetailed)
        Me.TabControl1.Controls.Add(Me.tbpDaily)
        Me.TabControl1.Controls.Add(Me.tbpMonthly)
        Me.TabControl1.Controls.Add(Me.tbpManage)
        Me.TabControl1.Location = New System.Drawing.Point(9, 10)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(10, 3)
        Me.TabControl1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(660, 456)
        Me.TabControl1.TabIndex = 29
        '
        'tbpMonthly
        '
        Me.tbpMonthly.Controls.Add(Me.dgvMonthly)
        Me.tbpMonthly.Location = New System.Drawing.Point(4, 22)
        Me.tbpMonthly.Name = "tbpMonthly"
        Me.tbpMonthly.Size = New System.Drawing.Size(652, 430)
        Me.tbpMonthly.TabIndex = 1
        Me.tbpMonthly.Text = "Monthly Report"
        Me.tbpMonthly.Visible = False
        '
        'dgvMonthly
        '
        Me.dgvMonthly.AllowUserToAddRows = False
        Me.dgvMonthly.AllowUserToDeleteRows = False
        Me.dgvMonthly.AllowUserToResizeColumns = False
        Me.dgvMonthly.AllowUserToResizeRows = False
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.WhiteSmoke
        Me.dgvMonthly.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvMonthly.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvMonthly.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMonthly.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colMonth, Me.colMSumISPPeakDL, Me.colMSumISPPeakUL, Me.colMSumPeakNICDL, Me.colMSumNICPeakUL, Me.colMSumISPOffpeakDL, Me.colMSumISPOffpeakUL, Me.colMSumNICOffpeakDL, Me.colMSumNICOffpeakUL})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvMonthly.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgvMonthly.GridColor = System.Drawing.Color.Gainsboro
        Me.dgvMonthly.Location = New System.Drawing.Point(0, 0)
        Me.dgvMonthly.MultiSelect = False
        Me.dgvMonthly.Name = "dgvMonthly"
        Me.dgvMonthly.ReadOnly = True
        Me.dgvMonthly.RowHeadersVisible = False
        Me.dgvMonthly.RowTemplate.Height = 17
        Me.dgvMonthly.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvMonthly.Size = New System.Drawing.Size(653, 427)
        Me.dgvMonthly.TabIndex = 3
        '
        'colMonth
        '
        Me.colMonth.Frozen = True
        Me.colMonth.HeaderText = "Month"
        Me.colMonth.Name = "colMonth"
        Me.colMonth.ReadOnly = True
        Me.colMonth.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colMSumISPPeakDL
        '
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.PowderBlue
        Me.colMSumISPPeakDL.DefaultCellStyle = DataGridViewCellStyle9
        Me.colMSumISPPeakDL.HeaderText = "Sum ISP Peak D/L"
        Me.colMSumISPPeakDL.Name = "colMSumISPPeakDL"
        Me.colMSumISPPeakDL.ReadOnly = True
        Me.colMSumISPPeakDL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colMSumISPPeakUL
        '
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.colMSumISPPeakUL.DefaultCellStyle = DataGridViewCellStyle7
        Me.colMSumISPPeakUL.HeaderText = "Sum ISP Peak U/L"
        Me.colMSumISPPeakUL.Name = "colMSumISPPeakUL"
        Me.colMSumISPPeakUL.ReadOnly = True
        Me.colMSumISPPeakUL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colMSumPeakNICDL
        '
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.PowderBlue
        Me.colMSumPeakNICDL.DefaultCellStyle = DataGridViewCellStyle10
        Me.colMSumPeakNICDL.HeaderText = "Sum NIC Peak D/L"
        Me.colMSumPeakNICDL.Name = "colMSumPeakNICDL"
        Me.colMSumPeakNICDL.ReadOnly = True
        Me.colMSumPeakNICDL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colMSumNICPeakUL
        '
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.colMSumNICPeakUL.DefaultCellStyle = DataGridViewCellStyle13
        Me.colMSumNICPeakUL.HeaderText = "Sum NIC Peak U/L"
        Me.colMSumNICPeakUL.Name = "colMSumNICPeakUL"
        Me.colMSumNICPeakUL.ReadOnly = True
        Me.colMSumNICPeakUL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colMSumISPOffpeakDL
        '
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.PowderBlue
        Me.colMSumISPOffpeakDL.DefaultCellStyle = DataGridViewCellStyle11
        Me.colMSumISPOffpeakDL.HeaderText = "Sum ISP Offpeak D/L"
        Me.colMSumISPOffpeakDL.Name = "colMSumISPOffpeakDL"
        Me.colMSumISPOffpeakDL.ReadOnly = True
        Me.colMSumISPOffpeakDL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colMSumISPOffpeakUL
        '
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.colMSumISPOffpeakUL.DefaultCellStyle = DataGridViewCellStyle14
        Me.colMSumISPOffpeakUL.HeaderText = "Sum ISP Offpeak U/L"
        Me.colMSumISPOffpeakUL.Name = "colMSumISPOffpeakUL"
        Me.colMSumISPOffpeakUL.ReadOnly = True
        Me.colMSumISPOffpeakUL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colMSumNICOffpeakDL
        '
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.PowderBlue
        Me.colMSumNICOffpeakDL.DefaultCellStyle = DataGridViewCellStyle12
        Me.colMSumNICOffpeakDL.HeaderText = "Sum NIC Offpeak D/L"
        Me.colMSumNICOffpeakDL.Name = "colMSumNICOffpeakDL"
        Me.colMSumNICOffpeakDL.ReadOnly = True
        Me.colMSumNICOffpeakDL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colMSumNICOffpeakUL
        '
        DataGridViewCellStyle15.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.colMSumNICOffpeakUL.DefaultCellStyle = DataGridViewCellStyle15
        Me.colMSumNICOffpeakUL.HeaderText = "Sum NIC Offpeak U/L"
        Me.colMSumNICOffpeakUL.Name = "colMSumNICOffpeakUL"
        Me.colMSumNICOffpeakUL.ReadOnly = True
        Me.colMSumNICOffpeakUL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colDate
        '
        Me.colDate.Frozen = True
        Me.colDate.HeaderText = "Date"
        Me.colDate.Name = "colDate"
        Me.colDate.ReadOnly = True
        Me.colDate.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colSumISPPeakDL
        '
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.PowderBlue
        Me.colSumISPPeakDL.DefaultCellStyle = DataGridViewCellStyle16
        Me.colSumISPPeakDL.HeaderText = "Sum ISP Peak D/L"
        Me.colSumISPPeakDL.Name = "colSumISPPeakDL"
        Me.colSumISPPeakDL.ReadOnly = True
        Me.colSumISPPeakDL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colSumISPPeakUL
        '
        DataGridViewCellStyle17.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.colSumISPPeakUL.DefaultCellStyle = DataGridViewCellStyle17
        Me.colSumISPPeakUL.HeaderText = "Sum ISP Peak U/L"
        Me.colSumISPPeakUL.Name = "colSumISPPeakUL"
        Me.colSumISPPeakUL.ReadOnly = True
        Me.colSumISPPeakUL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colSumNICPeakDL
        '
        DataGridViewCellStyle18.BackColor = System.Drawing.Color.PowderBlue
        Me.colSumNICPeakDL.DefaultCellStyle = DataGridViewCellStyle18
        Me.colSumNICPeakDL.HeaderText = "Sum NIC Peak D/L"
        Me.colSumNICPeakDL.Name = "colSumNICPeakDL"
        Me.colSumNICPeakDL.ReadOnly = True
        Me.colSumNICPeakDL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colSumNICPeakUL
        '
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.colSumNICPeakUL.DefaultCellStyle = DataGridViewCellStyle19
        Me.colSumNICPeakUL.HeaderText = "Sum NIC Peak U/L"
        Me.colSumNICPeakUL.Name = "colSumNICPeakUL"
        Me.colSumNICPeakUL.ReadOnly = True
        Me.colSumNICPeakUL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colSumISPOffpeakDL
        '
        DataGridViewCellStyle21.BackColor = System.Drawing.Color.PowderBlue
        Me.colSumISPOffpeakDL.DefaultCellStyle = DataGridViewCellStyle21
        Me.colSumISPOffpeakDL.HeaderText = "Sum ISP Offpeak D/L"
        Me.colSumISPOffpeakDL.Name = "colSumISPOffpeakDL"
        Me.colSumISPOffpeakDL.ReadOnly = True
        Me.colSumISPOffpeakDL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colSumISPOffpeakUL
        '
        DataGridViewCellStyle37.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.colSumISPOffpeakUL.DefaultCellStyle = DataGridViewCellStyle37
        Me.colSumISPOffpeakUL.HeaderText = "Sum ISP Offpeak U/L"
        Me.colSumISPOffpeakUL.Name = "colSumISPOffpeakUL"
        Me.colSumISPOffpeakUL.ReadOnly = True
        Me.colSumISPOffpeakUL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colSumNICOffpeakDL
        '
        DataGridViewCellStyle22.BackColor = System.Drawing.Color.PowderBlue
        Me.colSumNICOffpeakDL.DefaultCellStyle = DataGridViewCellStyle22
        Me.colSumNICOffpeakDL.HeaderText = "Sum NIC Offpeak D/L"
        Me.colSumNICOffpeakDL.Name = "colSumNICOffpeakDL"
        Me.colSumNICOffpeakDL.ReadOnly = True
        Me.colSumNICOffpeakDL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colSumNICOffpeakUL
        '
        DataGridViewCellStyle23.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.colSumNICOffpeakUL.DefaultCellStyle = DataGridViewCellStyle23
        Me.colSumNICOffpeakUL.HeaderText = "Sum NIC Offpeak U/L"
        Me.colSumNICOffpeakUL.Name = "colSumNICOffpeakUL"
        Me.colSumNICOffpeakUL.ReadOnly = True
        Me.colSumNICOffpeakUL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colTime
        '
        Me.colTime.Frozen = True
        Me.colTime.HeaderText = "Time"
        Me.colTime.Name = "colTime"
        Me.colTime.ReadOnly = True
        Me.colTime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colISPTime
        '
        Me.colISPTime.HeaderText = "ISP Time"
        Me.colISPTime.Name = "colISPTime"
        Me.colISPTime.ReadOnly = True
        Me.colISPTime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colISPPeakDL
        '
        DataGridViewCellStyle24.BackColor = System.Drawing.Color.PowderBlue
        Me.colISPPeakDL.DefaultCellStyle = DataGridViewCellStyle24
        Me.colISPPeakDL.HeaderText = "ISP Peak D/L"
        Me.colISPPeakDL.Name = "colISPPeakDL"
        Me.colISPPeakDL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colISPPeakUL
        '
        DataGridViewCellStyle25.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.colISPPeakUL.DefaultCellStyle = DataGridViewCellStyle25
        Me.colISPPeakUL.HeaderText = "ISP Peak U/L"
        Me.colISPPeakUL.Name = "colISPPeakUL"
        Me.colISPPeakUL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colNICPeakDL
        '
        DataGridViewCellStyle26.BackColor = System.Drawing.Color.PowderBlue
        Me.colNICPeakDL.DefaultCellStyle = DataGridViewCellStyle26
        Me.colNICPeakDL.HeaderText = "NIC Peak D/L"
        Me.colNICPeakDL.Name = "colNICPeakDL"
        Me.colNICPeakDL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colNICPeakUL
        '
        DataGridViewCellStyle27.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.colNICPeakUL.DefaultCellStyle = DataGridViewCellStyle27
        Me.colNICPeakUL.HeaderText = "NIC Peak U/L"
        Me.colNICPeakUL.Name = "colNICPeakUL"
        Me.colNICPeakUL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colISPOffpeakDL
        '
        DataGridViewCellStyle28.BackColor = System.Drawing.Color.PowderBlue
        Me.colISPOffpeakDL.DefaultCellStyle = DataGridViewCellStyle28
        Me.colISPOffpeakDL.HeaderText = "ISP Offpeak D/L"
        Me.colISPOffpeakDL.Name = "colISPOffpeakDL"
        Me.colISPOffpeakDL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colISPOffpeakUL
        '
        DataGridViewCellStyle29.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.colISPOffpeakUL.DefaultCellStyle = DataGridViewCellStyle29
        Me.colISPOffpeakUL.HeaderText = "ISP Offpeak U/L"
        Me.colISPOffpeakUL.Name = "colISPOffpeakUL"
        Me.colISPOffpeakUL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colNICOffpeakDL
        '
        DataGridViewCellStyle30.BackColor = System.Drawing.Color.PowderBlue
        Me.colNICOffpeakDL.DefaultCellStyle = DataGridViewCellStyle30
        Me.colNICOffpeakDL.HeaderText = "NIC Offpeak D/L"
        Me.colNICOffpeakDL.Name = "colNICOffpeakDL"
        Me.colNICOffpeakDL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colNICOffpeakUL
        '
        DataGridViewCellStyle36.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.colNICOffpeakUL.DefaultCellStyle = DataGridViewCellStyle36
        Me.colNICOffpeakUL.HeaderText = "NIC Offpeak U/L"
        Me.colNICOffpeakUL.Name = "colNICOffpeakUL"
        Me.colNICOffpeakUL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'frmReports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(679, 504)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(473, 400)
        Me.Name = "frmReports"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Usage Agent Reports"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tbpManage.ResumeLayout(False)
        Me.tbpDetailed.ResumeLayout(False)
        Me.tbpDetailed.PerformLayout()
        CType(Me.dgvDetailed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpDaily.ResumeLayout(False)
        CType(Me.dgvDaily, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.tbpMonthly.ResumeLayout(False)
        CType(Me.dgvMonthly, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboMonths As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnPurge As System.Windows.Forms.Button
    Friend WithEvents tbpManage As System.Windows.Forms.TabPage
    Friend WithEvents btnAbout As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbpDetailed As System.Windows.Forms.TabPage
    Friend WithEvents tbpDaily As System.Windows.Forms.TabPage
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tbpMonthly As System.Windows.Forms.TabPage
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents cboDate As System.Windows.Forms.ComboBox
    Friend WithEvents dgvDetailed As System.Windows.Forms.DataGridView
    Friend WithEvents dgvDaily As System.Windows.Forms.DataGridView
    Friend WithEvents dgvMonthly As System.Windows.Forms.DataGridView
    Friend WithEvents colMonth As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMSumISPPeakDL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMSumISPPeakUL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMSumPeakNICDL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMSumNICPeakUL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMSumISPOffpeakDL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMSumISPOffpeakUL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMSumNICOffpeakDL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMSumNICOffpeakUL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSumISPPeakDL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSumISPPeakUL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSumNICPeakDL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSumNICPeakUL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSumISPOffpeakDL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSumISPOffpeakUL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSumNICOffpeakDL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSumNICOffpeakUL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colISPTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colISPPeakDL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colISPPeakUL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNICPeakDL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNICPeakUL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colISPOffpeakDL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colISPOffpeakUL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNICOffpeakDL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNICOffpeakUL As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
