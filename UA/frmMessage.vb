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

    ''' <summary>
    ''' Shows the message without waiting. Alerts also come from threads that pump no messages
    ''' (a worker thread, or a Sub Main about to end), so there the window runs on a thread of
    ''' its own until OK closes it.
    ''' </summary>
    Public Shadows Sub Show()
        If Application.MessageLoop Then
            MyBase.Show()
        Else
            Dim MessageThread As New Threading.Thread(Sub() Application.Run(Me))
            MessageThread.SetApartmentState(Threading.ApartmentState.STA)
            MessageThread.Start()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
