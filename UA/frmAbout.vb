''' <summary>
''' The about box of every Usage Agent program.
''' </summary>
Public Class frmAbout
    Inherits Form

    Private lblProduct As New Label
    Private lblVersion As New Label
    Private WithEvents btnOK As New Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        lblProduct.Text = "Usage Agent"
        lblProduct.Font = New Font("Tahoma", 12, FontStyle.Bold)
        lblProduct.SetBounds(12, 12, 260, 24)
        ' The version of the program that shows the box.
        lblVersion.Text = "Version " & Application.ProductVersion
        lblVersion.SetBounds(12, 40, 260, 20)
        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnOK.SetBounds(197, 68, 75, 23)

        Me.Name = "frmAbout"
        Me.Text = "About Usage Agent"
        Me.ClientSize = New Size(284, 103)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.AcceptButton = btnOK
        Me.CancelButton = btnOK
        Me.Controls.AddRange(New Control() {lblProduct, lblVersion, btnOK})
    End Sub

    ''' <summary>
    ''' DialogResult.OK already closes the box when it is shown modally, and Close also closes it
    ''' when it is shown modelessly.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
