<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStats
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
        Me.components = New System.ComponentModel.Container
        Me.pnlNICGraph = New System.Windows.Forms.Panel
        Me.lblCurrentDownRate = New System.Windows.Forms.Label
        Me.lblCurrentUpRate = New System.Windows.Forms.Label
        Me.pbxNicGraph = New System.Windows.Forms.PictureBox
        Me.btnNicGraph = New System.Windows.Forms.Button
        Me.pbxUsage = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblError = New System.Windows.Forms.Label
        Me.pnlNICGraph.SuspendLayout()
        CType(Me.pbxNicGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxUsage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlNICGraph
        '
        Me.pnlNICGraph.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlNICGraph.BackColor = System.Drawing.Color.Transparent
        Me.pnlNICGraph.Controls.Add(Me.pbxNicGraph)
        Me.pnlNICGraph.Controls.Add(Me.lblCurrentDownRate)
        Me.pnlNICGraph.Controls.Add(Me.lblCurrentUpRate)
        Me.pnlNICGraph.Controls.Add(Me.btnNicGraph)
        Me.pnlNICGraph.Location = New System.Drawing.Point(0, 282)
        Me.pnlNICGraph.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.pnlNICGraph.Name = "pnlNICGraph"
        Me.pnlNICGraph.Size = New System.Drawing.Size(225, 72)
        Me.pnlNICGraph.TabIndex = 52
        '
        'lblCurrentDownRate
        '
        Me.lblCurrentDownRate.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblCurrentDownRate.AutoSize = True
        Me.lblCurrentDownRate.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrentDownRate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentDownRate.ForeColor = System.Drawing.Color.White
        Me.lblCurrentDownRate.Location = New System.Drawing.Point(18, 1)
        Me.lblCurrentDownRate.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblCurrentDownRate.Name = "lblCurrentDownRate"
        Me.lblCurrentDownRate.Size = New System.Drawing.Size(75, 13)
        Me.lblCurrentDownRate.TabIndex = 15
        Me.lblCurrentDownRate.Text = "D/L: 0.00 kB/s"
        '
        'lblCurrentUpRate
        '
        Me.lblCurrentUpRate.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblCurrentUpRate.AutoSize = True
        Me.lblCurrentUpRate.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrentUpRate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentUpRate.ForeColor = System.Drawing.Color.White
        Me.lblCurrentUpRate.Location = New System.Drawing.Point(132, 1)
        Me.lblCurrentUpRate.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblCurrentUpRate.Name = "lblCurrentUpRate"
        Me.lblCurrentUpRate.Size = New System.Drawing.Size(75, 13)
        Me.lblCurrentUpRate.TabIndex = 14
        Me.lblCurrentUpRate.Text = "U/L: 0.00 kB/s"
        '
        'pbxNicGraph
        '
        Me.pbxNicGraph.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxNicGraph.BackColor = System.Drawing.Color.Black
        Me.pbxNicGraph.Location = New System.Drawing.Point(5, 15)
        Me.pbxNicGraph.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.pbxNicGraph.Name = "pbxNicGraph"
        Me.pbxNicGraph.Size = New System.Drawing.Size(216, 52)
        Me.pbxNicGraph.TabIndex = 85
        Me.pbxNicGraph.TabStop = False
        '
        'btnNicGraph
        '
        Me.btnNicGraph.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.btnNicGraph.BackColor = System.Drawing.Color.Black
        Me.btnNicGraph.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnNicGraph.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNicGraph.ForeColor = System.Drawing.Color.Red
        Me.btnNicGraph.ImageIndex = 0
        Me.btnNicGraph.Location = New System.Drawing.Point(96, 2)
        Me.btnNicGraph.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.btnNicGraph.Name = "btnNicGraph"
        Me.btnNicGraph.Size = New System.Drawing.Size(30, 11)
        Me.btnNicGraph.TabIndex = 84
        Me.btnNicGraph.UseVisualStyleBackColor = False
        '
        'pbxUsage
        '
        Me.pbxUsage.BackColor = System.Drawing.Color.Magenta
        Me.pbxUsage.Location = New System.Drawing.Point(0, 0)
        Me.pbxUsage.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.pbxUsage.Name = "pbxUsage"
        Me.pbxUsage.Size = New System.Drawing.Size(225, 280)
        Me.pbxUsage.TabIndex = 78
        Me.pbxUsage.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'lblError
        '
        Me.lblError.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblError.BackColor = System.Drawing.Color.White
        Me.lblError.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.ForeColor = System.Drawing.Color.Salmon
        Me.lblError.Location = New System.Drawing.Point(0, 0)
        Me.lblError.Margin = New System.Windows.Forms.Padding(0)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(225, 280)
        Me.lblError.TabIndex = 82
        Me.lblError.Text = "Error"
        Me.lblError.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmStats
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Magenta
        Me.ClientSize = New System.Drawing.Size(225, 353)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.pnlNICGraph)
        Me.Controls.Add(Me.pbxUsage)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStats"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Usage Agent"
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.Magenta
        Me.pnlNICGraph.ResumeLayout(False)
        Me.pnlNICGraph.PerformLayout()
        CType(Me.pbxNicGraph, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxUsage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlNICGraph As System.Windows.Forms.Panel
    Friend WithEvents lblCurrentDownRate As System.Windows.Forms.Label
    Friend WithEvents lblCurrentUpRate As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pbxUsage As System.Windows.Forms.PictureBox
    Friend WithEvents btnNicGraph As System.Windows.Forms.Button
    Friend WithEvents pbxNicGraph As System.Windows.Forms.PictureBox
    Friend WithEvents lblError As System.Windows.Forms.Label
End Class
