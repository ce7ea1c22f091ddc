''' <summary>
''' A small window that shows one alert message.
''' </summary>
Public Class frmMessage
    Inherits Form

    Public lblMessage As New Label

End Class
