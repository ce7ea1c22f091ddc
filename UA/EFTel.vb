''' <summary>
''' Posts the login to the EFTel toolbox, which answers with the usage page, and fills
''' ISPReturnData. Errors are reported in ISPReturnData.ErrorMessage, not thrown.
''' </summary>
Public Class EFTel
    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New Net.CookieContainer

    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, ISPReturnData)

            Dim Response As String = ISPPost("https://toolbox.eftel.com.au/usage.php", "username=" & Net.WebUtility.UrlEncode(ConfigurationData.Username) & "&password=" & Net.WebUtility.UrlEncode(ConfigurationData.Password) & "&action=usage", CookieContainer, Net.CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded", "")
            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", Response, False, System.Text.Encoding.ASCII)
            If Response.Contains("Authentication failed") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If

            ' Figures are in bold after their labels, in MB.
            ISPReturnData.PeakDownload = Val(ExtractText(Response, "Peak download:", 0, "<b>", "</b>", 1))
            ISPReturnData.PeakUpload = Val(ExtractText(Response, "Peak upload:", 0, "<b>", "</b>", 1))
            ISPReturnData.OffpeakDownload = Val(ExtractText(Response, "Off-peak download:", 0, "<b>", "</b>", 1))
            ISPReturnData.OffpeakUpload = Val(ExtractText(Response, "Off-peak upload:", 0, "<b>", "</b>", 1))
            AddUsageItems(ConfigurationData, ISPReturnData)
        Catch ex As Exception
            ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub
End Class
