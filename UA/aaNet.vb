''' <summary>
''' Signs in to the aaNet member pages and reads the month's usage table into ISPReturnData.
''' Errors are reported in ISPReturnData.ErrorMessage, not thrown.
''' </summary>
Public Class aaNet
    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New Net.CookieContainer

    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, ISPReturnData)

            ' The sign-in sets the session cookie that the usage page needs.
            Dim Response As String = ISPPost("https://members.aanet.com.au/login.php", "username=" & Net.WebUtility.UrlEncode(ConfigurationData.Username) & "&password=" & Net.WebUtility.UrlEncode(ConfigurationData.Password), CookieContainer, Net.CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded", "")
            If Response.Contains("Login incorrect") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If
            Response = ISPGet("https://members.aanet.com.au/usage.php", CookieContainer, Net.CredentialCache.DefaultCredentials, "https://members.aanet.com.au/login.php")
            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", Response, False, System.Text.Encoding.ASCII)

            ' Each figure sits in its own cell, in MB.
            ISPReturnData.PeakDownload = Val(ExtractText(Response, "id=""peakdown""", 0, ">", "<", 1))
            ISPReturnData.PeakUpload = Val(ExtractText(Response, "id=""peakup""", 0, ">", "<", 1))
            ISPReturnData.OffpeakDownload = Val(ExtractText(Response, "id=""offpeakdown""", 0, ">", "<", 1))
            ISPReturnData.OffpeakUpload = Val(ExtractText(Response, "id=""offpeakup""", 0, ">", "<", 1))
            AddUsageItems(ConfigurationData, ISPReturnData)
        Catch ex As Exception
            ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub
End Class
