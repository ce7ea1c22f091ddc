Imports ua
Partial Public Class frmConfiguration
	Inherits System.Windows.Forms.Form
End Class
