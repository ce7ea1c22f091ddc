' Refreshes the font preview label whenever a size is picked, using the selected font name and
' size.
Option Strict Off
Option Explicit On
Imports UA.Module1
Imports System.Drawing
Imports Microsoft.Win32.Registry
Partial Public Class frmConfiguration
    Inherits System.Windows.Forms.Form


	Private Sub cboFontSize_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFontSize.SelectedIndexChanged
		
		' Any exception, such as non-numeric size text, is ignored and the preview keeps its
		' previous font.
		Try
			' The size is scaled by 96 divided by GetDPI, so size 12 with GetDPI returning 120
			' becomes 9.6.
			lblFontPreview.Font = New Font(cboFont.Text, CInt(cboFontSize.Text) * (96 / GetDPI), FontStyle.Regular)
		Catch ex As Exception
			
		End Try
	End Sub
End Class
