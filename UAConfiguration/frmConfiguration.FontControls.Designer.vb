Partial Class frmConfiguration
#Region "Windows Form Designer generated code "

	Friend WithEvents cboFont As System.Windows.Forms.ComboBox
	Friend WithEvents lblFontPreview As System.Windows.Forms.Label
	Friend WithEvents cboFontSize As System.Windows.Forms.ComboBox
#End Region 
End Class
