''' <summary>
''' A small window that shows one alert message.
''' </summary>
Public Class frmMessage
    Inherits Form

    Public lblMessage As New Label
    Private WithEvents btnOK As New Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        lblMessage.SetBounds(12, 12, 320, 48)
        btnOK.Text = "OK"
        btnOK.SetBounds(257, 68, 75, 23)

        Me.Name = "frmMessage"
        Me.Text = "Usage Agent"
        Me.ClientSize = New Size(344, 103)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        ' Alerts come from programs without a window of their own, so the message stays on top.
        Me.TopMost = True
        Me.AcceptButton = btnOK
        Me.Controls.AddRange(New Control() {lblMessage, btnOK})
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
