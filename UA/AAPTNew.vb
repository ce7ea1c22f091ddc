''' <summary>
''' Signs in to the newer AAPT account pages and reads the usage summary into ISPReturnData.
''' Errors are reported in ISPReturnData.ErrorMessage, not thrown.
''' </summary>
Public Class AAPTNew
    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New Net.CookieContainer

    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, ISPReturnData)

            ' The sign-in sets the session cookie that the usage page needs.
            Dim Response As String = ISPPost("https://myaccount.aapt.com.au/login.do", "username=" & Net.WebUtility.UrlEncode(ConfigurationData.Username) & "&password=" & Net.WebUtility.UrlEncode(ConfigurationData.Password), CookieContainer, Net.CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded", "")
            If Response.Contains("username or password you entered is incorrect") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If
            Response = ISPGet("https://myaccount.aapt.com.au/usage.do", CookieContainer, Net.CredentialCache.DefaultCredentials, "https://myaccount.aapt.com.au/login.do")
            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", Response, False, System.Text.Encoding.ASCII)

            ' The summary rows are labelled, and the figure is the next cell, in MB.
            ISPReturnData.PeakDownload = Val(ExtractText(Response, ">Peak Downloads<", 0, "<td>", "</td>", 1))
            ISPReturnData.PeakUpload = Val(ExtractText(Response, ">Peak Uploads<", 0, "<td>", "</td>", 1))
            ISPReturnData.OffpeakDownload = Val(ExtractText(Response, ">Off Peak Downloads<", 0, "<td>", "</td>", 1))
            ISPReturnData.OffpeakUpload = Val(ExtractText(Response, ">Off Peak Uploads<", 0, "<td>", "</td>", 1))
            AddUsageItems(ConfigurationData, ISPReturnData)
        Catch ex As Exception
            ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub
End Class
